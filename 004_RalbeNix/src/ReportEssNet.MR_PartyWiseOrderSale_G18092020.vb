Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

    Public Sub MR_PartyWiseOrderSale_G18092020(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        On Error Resume Next
        Dim vRecord As Object
        Dim obj As New clsPmsErrorLog
        Dim oConn As New ADODB.Connection
        oConn.Open(constring)
        Dim SqlStr As String
        Dim MyRow As Integer
        Dim MyCol As Integer
        Dim mysrno As Integer
        Dim MyTotPVAmt As Double
        Dim MyUsTotPVAmt As Double
        Dim MytdTotAdcost As Double
        Dim MytdtotAvgCost As Double
        Dim MytdTotGodQty As Double
        Dim MytdTotCtn As Double
        Dim MytdTotCst As Double
        Dim MytdTotRate As Double
        Dim MytdTotqty As Double
        Dim MyTotAmt As Double
        Dim MyTotFAmt As Double
        Dim partyordamt As Double
        Dim MyOrdQty As Double
        Dim mypnm As Long
        Dim rs1, rs2, Rs3, rs4, rs5 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        Rs3 = New ADODB.Recordset
        rs4 = New ADODB.Recordset
        rs5 = New ADODB.Recordset
        Dim MyFlag1, MyFlag2, MyFlag3 As Boolean
        MyFlag1 = False
        MyFlag2 = False
        MyFlag3 = False

        SqlStr = ""

        myform.text = "Party Wise Order And Sale Report"

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)

        myform.Label3.Text = "Party Wise Order And Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If vRecord = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.MSHFlexGrid1.Cols = 8
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / ORD NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr / ORD DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY / PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "ORDER QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "REMARKS")

        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        myform.MSHFlexGrid1.set_ColWidth(1, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

        myform.MSHFlexGrid1.set_ColWidth(2, 5)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)

        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

        myform.MSHFlexGrid1.set_ColWidth(6, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

        myform.MSHFlexGrid1.set_ColWidth(7, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)

        JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")


        'Report Start Here
        '-------------------------------------
        Dim MyFdate1 As Object
        MyFdate1 = ""
        MyRow = 2
        MyCol = 0
        MytdTotqty = 0
        MytdTotRate = 0
        MyTotAmt = 0
        MyTotFAmt = 0
        MytdtotAvgCost = 0.0
        MytdTotAdcost = 0
        MyTotPVAmt = 0
        MyUsTotPVAmt = 0
        partyordamt = 0
        MytdTotCst = 0

        Dim MyOrdSql As Object
        Dim MySaleSql As Object
        Dim MyRateSql As Object

        MyOrdSql = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, " & _
      "party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, " & _
      "Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno " & _
      "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "

        rs4 = Nothing
        rs4 = New ADODB.Recordset
        rs4.Open(MyOrdSql, oConn, CursorTypeEnum.adOpenStatic)

        Rs3 = Nothing
        Rs3 = New ADODB.Recordset
        Rs3.Open(MyOrdSql, oConn, CursorTypeEnum.adOpenStatic)

        MySaleSql = "select '2' as type,product.pno1,product.pname," & _
       "'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy," & _
       "sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, " & _
       "party.city,district.districtname ,sale.csno from " & _
       "(((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno " & _
       "where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"

        SqlStr = "Select type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty2,sum(relqty) as relqty2,sum(amt) as amt2,sum(relamt) as relamt2 from (" & MyOrdSql & " union all " & MySaleSql & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ")" & " group by type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno order by partyy,pname,invdate,type,csno"

        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(SqlStr, oConn, CursorTypeEnum.adOpenStatic)

        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
            oConn.Close()
            Exit Sub
        End If

        MyRateSql = "Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, party.city,district.districtname,last(OrderIndetail.rate) As ratee,OrderIn.sno " & _
      "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 " & _
      "WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ")" & _
      "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname,Product.pname, OrderIn.Date, OrderIn.sno"

        rs5 = Nothing
        rs5 = New ADODB.Recordset
        rs5.Open(MyRateSql, oConn, CursorTypeEnum.adOpenStatic)

        Dim vpartynm As String, vPcode As String
        Dim vpname As Object, vpname1 As Object
        Dim myitem As Object
        Dim PtyID As Object
        Dim rep As Object
        mysrno = rs5.RecordCount

        'bind detail of bill in grid
        '-----------------------------
        If rs1.State = ObjectStateEnum.adStateOpen Then
            If rs1.RecordCount > 0 Then
                While Not rs1.EOF

                    If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                        oConn.Close()
                        Exit Sub
                    End If

                    vpartynm = rs1.Fields("partyy").value

                    If vpartynm <> vPcode Then

                        If rep > 2 Then
                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, "Total")

                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 3
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            If MytdTotqty.ToString.Contains(".") Then
                                MytdTotqty = Format(Val(MytdTotqty), "########0.0#")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 3, MytdTotqty)

                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 4
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            If MytdTotRate.ToString.Contains(".") Then
                                MytdTotRate = Format(Val(MytdTotRate), "########0.0#")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 4, MytdTotRate)

                            MyRow = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        End If
                        rep = 0

                        myform.MSHFlexGrid1.Row = MyRow
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, rs1.Fields("partyy").Value)

                        myform.MSHFlexGrid1.Row = MyRow
                        myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 1, IIf(IsDBNull(rs1.Fields("districtname").Value), "", rs1.Fields("districtname").Value))

                        myform.MSHFlexGrid1.Row = MyRow
                        myform.MSHFlexGrid1.Col = 2
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 2, rs1.Fields("city").Value)

                        MyRow = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        partyordamt = 0
                        MytdTotCst = 0

                        MyOrdQty += MyCol
                        MyCol = 0
                        MytdTotqty = 0
                        MytdTotGodQty = 0
                        MytdTotCtn = 0
                        MytdTotRate = 0
                        mypnm = 0
                        MytdtotAvgCost = 0
                        MytdTotAdcost = 0
                    End If

                    vPcode = rs1.Fields("partyy").Value

                    PtyID = rs1.Fields("pcode").Value
                    vpname1 = rs1.Fields("pcode").Value & "|" & rs1.Fields("pname").Value

                    If vpname1 <> vpname Then

                        If rep > 2 Then
                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, "Total")

                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 3
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            If MytdTotqty.ToString.Contains(".") Then
                                MytdTotqty = Format(Val(MytdTotqty), "########0.0#")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 3, MytdTotqty)

                            myform.MSHFlexGrid1.Row = MyRow
                            myform.MSHFlexGrid1.Col = 4
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            If MytdTotRate.ToString.Contains(".") Then
                                MytdTotRate = Format(Val(MytdTotRate), "########0.0#")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 4, MytdTotRate)

                            MyRow = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        End If

                        myform.MSHFlexGrid1.Row = MyRow
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, rs1.Fields("pname").Value)

                        MyRow = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        partyordamt = 0
                        MytdTotCst = 0
                        rep = 0
                        MytdTotRate = 0
                        MytdTotqty = 0
                    End If

                    vpname = rs1.Fields("pcode").Value & "|" & rs1.Fields("pname").Value


                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, " " & rs1.Fields("invno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 1, Format(rs1.Fields("invdate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 2, rs1.Fields("pname").Value)

                    myitem = ""
                    myitem = rs1.Fields("qty2").Value

                    If myitem.ToString.Contains(".") Then
                        myitem = Format(Val(myitem), "########0.0#")
                    End If

                    If rs1.Fields("type").Value = 1 Then

                        rs5.Filter = "partyy='" & Replace("" & rs1.Fields("partyy").Value, "'", "''") & "' and pno1=" & rs1.Fields("pno1").Value & " and invno='" & rs1.Fields("invno").Value & "'"
                        If rs5.State = ObjectStateEnum.adStateOpen Then
                            If rs5.RecordCount > 0 Then

                                If Not IsDBNull(rs5.Fields("ratee").Value) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 6, Format(Val(rs5.Fields("ratee").Value), "########0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 6, 0)
                                End If

                            End If
                        End If

                        rs5.Filter = FilterGroupEnum.adFilterNone

                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 3, Val(myitem))

                        MytdTotqty = MytdTotqty + Val(myitem)

                        partyordamt = partyordamt + Val(myitem)

                        If partyordamt.ToString.Contains(".") Then
                            partyordamt = Format(Val(partyordamt), "########0.0#")
                        End If

                        If (NeVal = 1) Then
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 5, partyordamt)
                        Else
                            If partyordamt > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(MyRow, 5, partyordamt)
                            End If
                        End If

                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(MyRow, 4, Val(myitem))
                        MytdTotRate = MytdTotRate + Val(myitem)
                        partyordamt = partyordamt - Val(myitem)
                        If partyordamt.ToString.Contains(".") Then
                            partyordamt = Format(Val(partyordamt), "########0.0#")
                        End If

                        If (NeVal = 1) Then
                            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 5, partyordamt)
                        Else
                            If partyordamt > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(MyRow, 5, partyordamt)
                            End If
                        End If

                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(MyRow, 7, rs1.Fields("narration").Value.ToString)

                    If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                        oConn.Close()
                        Exit Sub
                    End If

                    rep = rep + 1

                    MyRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    rs1.MoveNext()
                End While

            Else
                JK_CloseProgressbar()
                MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
                oConn.Close()
                Exit Sub

            End If

        Else
            JK_CloseProgressbar()
            MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
            oConn.Close()
            Exit Sub

        End If

        If rep > 2 Then

            myform.MSHFlexGrid1.Row = MyRow
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 0, "Total")

            myform.MSHFlexGrid1.Row = MyRow
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            If MytdTotqty.ToString.Contains(".") Then
                MytdTotqty = Format(Val(MytdTotqty), "########0.0#")
            End If

            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 3, MytdTotqty)

            myform.MSHFlexGrid1.Row = MyRow
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            If MytdTotRate.ToString.Contains(".") Then
                MytdTotRate = Format(Val(MytdTotRate), "########0.0#")
            End If

            myform.MSHFlexGrid1.set_TextMatrix(MyRow, 4, MytdTotRate)

            MyRow = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If


        myform.MSHFlexGrid1.set_ColPosition(2, myform.MSHFlexGrid1.Cols - 1)
        myform.MSHFlexGrid1.Cols = myform.MSHFlexGrid1.Cols - 1

        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
            oConn.Close()
            Exit Sub
        End If

        JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid$(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        oConn.Close()
        rs4 = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs5 = Nothing
        GC.Collect()

    End Sub

End Class
