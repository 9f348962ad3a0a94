Imports System.Drawing
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

    Public Sub MR_PartyWiseOrderSale_RemarksColmnAdded31122019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        On Error Resume Next
        Dim str, PrvPcode, SaleFlag, w As Object
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim LastItem, qrysale, PrvItem As String
        Dim sqlstr1 As String
        Dim fh As Integer
        Dim J As Double
        Dim R As Integer
        Dim I As Double
        Dim TotAmt, tot, TotSale, TotAmt1, tot1 As Double
        Dim rst1 As New ADODB.Recordset
        Dim rst2 As New ADODB.Recordset
        Dim rst3 As New ADODB.Recordset
        Dim rst4 As New ADODB.Recordset
        Dim bl As Boolean = False
        PrvItem = ""
        myform.Show()
        myform.Text = "Party Wise Order And Sale Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.Label3.Text = "Party Wise Order And Sale Report " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / ORD NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr / ORD DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY / PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "ORDER QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
        myform.MSHFlexGrid1.set_ColWidth(0, 2300)
        myform.MSHFlexGrid1.set_ColAlignment(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

        myform.MSHFlexGrid1.set_ColWidth(1, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

        myform.MSHFlexGrid1.set_ColWidth(2, 2700)
        myform.MSHFlexGrid1.set_ColAlignment(2, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(3, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

        myform.MSHFlexGrid1.set_ColWidth(6, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(6, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")

        str = "" : R = 2 : fh = 0 : tot = 0.0 : TotSale = 0.0 : TotAmt1 = 0.0 : tot1 = 0.0
        sqlstr1 = "Select Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname" & _
                " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN party On OrderIn.pcode = party.pcode)" & _
                " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                " WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ") " & _
                " And orderindetail.pno1 In(" & Rsource1 & ")" & _
                "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"
        rst3 = Nothing
        rst3 = New ADODB.Recordset
        rst3.Open(sqlstr1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        sqlstr1 = "Select Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname As partyy, party.city,district.districtname,last(OrderIndetail.rate) As ratee" & _
               " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
               " LEFT JOIN party On OrderIn.pcode = party.pcode)" & _
               " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
               " WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ") " & _
              " And orderindetail.pno1 In(" & Rsource1 & ")" & _
               "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"
        rst4 = Nothing
        rst4 = New ADODB.Recordset
        rst4.Open(sqlstr1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Dim C As Integer
        C = rst4.RecordCount
        While Not rst3.EOF
            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            Dim mydate1, sno, pname, partyy As String
            Dim pcd As Object
            mydate1 = "" : pcd = "" : sno = "" : pname = "" : partyy = ""
            mydate1 = Format(CDate(rst3.Fields("Date").Value), "MM/dd/yy")
            sno = rst3.Fields("sno").Value
            pname = rst3.Fields("pname").Value
            partyy = rst3.Fields("pcode").Value
            TotAmt = 0.0
            LastItem = rst3.Fields("partyy").Value

            If LastItem <> PrvItem Then
                If R > 2 Then
                    '///// 10/09/2020 for sale
                    qrysale = "select sale.invno,sale.invdate,product.pno1,product.pname,sum(saledetail.quantity+saledetail.freequantity) as qty,party.pname as pparty,sale.csno" & _
                                    " from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)" & _
                                    "left join party on sale.pcode=party.pcode where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# and  product.pno1 in (" & str & ")" & _
                                    " and party.pcode in (" & PrvPcode & ")" & _
                                    " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname order by sale.invdate,sale.csno  "

                    ''SALE DET////////////////////////////
                    rst1 = Nothing
                    rst1 = New ADODB.Recordset
                    rst1.Open(qrysale, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If rst1.State = 1 Then
                        If rst1.RecordCount > 0 Then
                            While Not rst1.EOF
                                fh = 2
                                SaleFlag = 2
                                myform.MSHFlexGrid1.set_TextMatrix(R, 0, "SALE - " & rst1.Fields("invno").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(R, 1, Format(rst1.Fields("invdate").Value, "dd/MM/yy"))
                                myform.MSHFlexGrid1.set_TextMatrix(R, 2, rst1.Fields("pname").Value)
                                w = ""
                                w = rst1.Fields("qty").Value
                                If w.ToString.Contains(".") Then
                                    w = Format(Val(w), "########0.0#")
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(R, 4, w)
                                TotAmt = TotAmt + Val(w)
                                tot1 = tot1 + Val(w)
                                R = myform.MSHFlexGrid1.Rows
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                rst1.MoveNext()
                            End While
                        End If
                    End If
                End If
                TotSale = TotSale + TotAmt
                str = ""
                PrvPcode = 0
                TotAmt = 0.0
            End If
            If LastItem <> PrvItem Then
                If fh > 0 Then
                    myform.MSHFlexGrid1.Row = R
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(R, 0, "Total")

                    myform.MSHFlexGrid1.Row = R
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(R, 3, Format(tot, "########0.00"))
                    myform.MSHFlexGrid1.Row = R
                    myform.MSHFlexGrid1.Col = 4
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(R, 4, Format(TotSale, "########0.00"))
                    myform.MSHFlexGrid1.Row = R
                    myform.MSHFlexGrid1.Col = 5
                    myform.MSHFlexGrid1.CellFontBold = True
                    If NeVal = 0 Then
                        If Val(tot - TotSale) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(Val(tot - TotSale), "########0.00"))
                            I = I + Val(tot - TotSale)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(R, 5, 0)

                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(Val(tot - TotSale), "########0.00"))
                        I = I + Val(tot - TotSale)

                    End If
                    R = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                myform.MSHFlexGrid1.Row = R
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(R, 0, rst3.Fields("partyy").Value)

                myform.MSHFlexGrid1.Row = R
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                'new added code 04-03-2014
                myform.MSHFlexGrid1.set_TextMatrix(R, 1, IIf(IsDBNull(rst3.Fields("districtname").Value), "", rst3.Fields("districtname").Value))
                'new added code 04-03-2014

                myform.MSHFlexGrid1.Row = R
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(R, 2, rst3.Fields("city").Value)

                R = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                J = J + fh
                fh = 0
                tot = 0.0
                TotSale = 0.0
            End If
            PrvItem = rst3.Fields("partyy").Value
            PrvPcode = rst3.Fields("pcode").Value
            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            myform.MSHFlexGrid1.set_TextMatrix(R, 0, "S-ORD- " & rst3.Fields("sno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(R, 1, Format(rst3.Fields("date").Value, "dd/MM/yy"))
            myform.MSHFlexGrid1.set_TextMatrix(R, 2, rst3.Fields("pname").Value)
            If str = "" Then
                str = CStr(rst3.Fields("pno1").Value)
            Else
                str = str & "," & CStr(rst3.Fields("pno1").Value)
            End If
            w = ""
            w = rst3.Fields("qty").Value
            If w.ToString.Contains(".") Then
                w = Format(Val(w), "########0.0#")
            End If
            myform.MSHFlexGrid1.set_TextMatrix(R, 3, w)
            tot = tot + Val(w)
            TotAmt1 = TotAmt1 + Val(w)
            If Not IsDBNull(rst4.Fields("ratee").Value) Then

                myform.MSHFlexGrid1.set_TextMatrix(R, 6, Format(Val(rst4.Fields("ratee").Value), "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(R, 6, 0)
            End If

            R = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            fh = fh + 1
            rst3.MoveNext()
            If C > 0 Then
                rst4.MoveNext()
            End If
            bl = False
        End While

        '///// 10/09/2020 for last sale
        If R > 2 Then
            qrysale = "select sale.invno,sale.invdate,product.pno1,product.pname,sum(saledetail.quantity+saledetail.freequantity) as qty,party.pcode,party.pname as pparty,sale.csno" & _
                            " from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)" & _
                            "left join party on sale.pcode=party.pcode where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# and  product.pno1 in (" & str & ")" & _
                            " and party.pcode in (" & PrvPcode & ")" & _
                            " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode order by sale.invdate,sale.csno  "

            ''SALE DET////////////////////////////
            rst1 = Nothing
            rst1 = New ADODB.Recordset
            rst1.Open(qrysale, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If rst1.State = 1 Then
                If rst1.RecordCount > 0 Then
                    While Not rst1.EOF
                        SaleFlag = 2
                        myform.MSHFlexGrid1.set_TextMatrix(R, 0, "SALE - " & rst1.Fields("invno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(R, 1, Format(rst1.Fields("invdate").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(R, 2, rst1.Fields("pname").Value)
                        w = ""
                        w = rst1.Fields("qty").Value
                        If w.ToString.Contains(".") Then
                            w = Format(Val(w), "########0.0#")
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(R, 4, w)
                        TotAmt = TotAmt + Val(w)
                        tot1 = tot1 + Val(w)
                        R = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        rst1.MoveNext()
                    End While
                    TotSale = TotSale + TotAmt
                End If
            End If
        End If
        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
        If IsNothing(rst3) = False Then
            If rst3.State = 1 Then rst3.Close()
            rst3 = Nothing
        End If

        If IsNothing(rst2) = False Then
            If rst2.State = 1 Then rst2.Close()
            rst2 = Nothing
        End If

        If IsNothing(rst1) = False Then
            If rst1.State = 1 Then rst1.Close()
            rst1 = Nothing
        End If
        J = J + fh
        If fh > 0 Then
            myform.MSHFlexGrid1.Row = R
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(R, 0, "Total")
            myform.MSHFlexGrid1.Row = R
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(R, 3, Format(tot, "########0.00"))
            myform.MSHFlexGrid1.Row = R
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(R, 4, Format(TotSale, "########0.00"))
            myform.MSHFlexGrid1.Row = R
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            If NeVal = 0 Then
                If Val(tot - TotSale) > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(Val(tot - TotSale), "########0.00"))
                    I = I + Val(tot - TotSale)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(R, 5, 0)

                End If
            Else
                myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(Val(tot - TotSale), "########0.00"))
                I = I + Val(tot - TotSale)

            End If
            R = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If
        If IsNothing(rst4) = False Then
            If rst4.State = 1 Then rst4.Close()
            rst4 = Nothing
        End If
        R = R + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = R
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(R, 0, "GRAND TOTAL")

        myform.MSHFlexGrid1.Row = R
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(R, 3, Format(TotAmt1, "########0.00"))
        myform.MSHFlexGrid1.Row = R
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(R, 4, Format(tot1, "########0.00"))
        myform.MSHFlexGrid1.Row = R
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        If NeVal = 0 Then
            If I > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(I, "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(R, 5, 0)
            End If
        Else
            myform.MSHFlexGrid1.set_TextMatrix(R, 5, Format(I, "########0.00"))

        End If
        myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1

        JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        cn.Close()
        rst3 = Nothing
        rst1 = Nothing
        rst2 = Nothing
        rst4 = Nothing
        GC.Collect()
        Exit Sub
    End Sub
End Class
