Imports System.Drawing

Partial Public Class ReportEssNet

    Public Sub AllPartyPendingOrder_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String)
        On Error Resume Next
        Dim mycon As New ADODB.Connection
        mycon.Open(constring)
        Dim i As Integer
        Dim strSql As String
        Dim str2 As String
        Dim ss As Double, totqty As Double, yyy As Double
        Dim totqty1, relfqty As Double, relftotqty As Double
        Dim totamt, relfamt As Double
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim yy As String, qty1 As Double, tt As String
        Dim aa, ppc As String
        Dim cnt2 As Integer
        Dim amtt, rratee As Double
        Dim grtot1 As Double
        Dim eofstatus As Boolean = False
        strSql = ""


        Dim formx = myform
        myform.Show()
        myform.Text = "Pending Order ALL Party Pending Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, [Single]), FontStyle.Bold)
        myform.Label3.Text = "ALL Party Pending Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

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
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)


        myform.MSHFlexGrid1.set_ColWidth(1, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)


        myform.MSHFlexGrid1.set_ColWidth(2, 2700)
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




        JK_Modprogress.JK_ShowProgressbar("All Party Pending Order ", "Preparing...", myform, 0, 0)

        i = 2
        Dim alt As Integer = 0
        relfqty = 0
        relfamt = 0
        relftotqty = 0
        totqty = 0
        totamt = 0
        totqty1 = 0
        amtt = 0
        rratee = 0


        strSql = "Select Product.pno1,Product.pname,OrderIn.sno, " _
                & "OrderIn.Date,party.pcode, party.pname As partyy," _
                & " Sum(OrderIndetail.quantity) As qty, " _
                & "Sum(OrderIndetail.ReleaseQty) As relqty, " _
                & "Sum(OrderIndetail.amount) As amt, " _
                & "Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, " _
                & "party.city,district.districtname FROM (((OrderIn " _
                & "LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " _
                & "LEFT JOIN party On OrderIn.pcode = party.pcode) " _
                & "LEFT JOIN district On party.partydistrict = district.districtno)" _
                & "left join product On orderindetail.pno1=product.pno1 " _
                & "WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# " _
                & "And #" & p_Dt2 & "# " _
                & "And party.pcode In (" & P_TPROD1 & ") " _
                & " And orderindetail.pno1 In(" & Rsource1 & ")" _
                & "GROUP BY Product.pno1,Product.pname,OrderIn.sno, " _
                & "OrderIn.Date,party.pcode, party.pname, party.city,district.districtname " _
                & "ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"

        rs2 = Nothing
        rs2 = New ADODB.Recordset
        rs2.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)


        strSql = _
                 "Select Product.pno1,Product.pname,OrderIn.sno, " _
                 & "OrderIn.Date,party.pcode, party.pname As partyy," _
                 & " party.city,district.districtname," _
                 & "last(OrderIndetail.rate) As ratee FROM (((OrderIn " _
                 & "LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " _
                 & "LEFT JOIN party On OrderIn.pcode = party.pcode) " _
                 & "LEFT JOIN district On party.partydistrict = district.districtno)" _
                 & "left join product On orderindetail.pno1=product.pno1 " _
                 & "WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# " _
                 & "And #" & p_Dt2 & "# " _
                 & "And party.pcode In (" & P_TPROD1 & ") " _
                 & " And orderindetail.pno1 In(" & Rsource1 & ")" _
                 & "GROUP BY Product.pno1,Product.pname,OrderIn.sno, " _
                 & "OrderIn.Date,party.pcode, party.pname, party.city,district.districtname " _
                 & "ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"

        rs4 = Nothing
        rs4 = New ADODB.Recordset
        rs4.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)

        cnt2 = rs4.RecordCount
        While Not rs2.EOF
            If JK_Modprogress.JK_ReSetProgressbar("All Party Pending Order ", "Preparing...", 0, 0) = True Then mycon.Close() : Exit Sub
            yy = ""
            tt = ""
            ppc = ""
            aa = ""
            yy = Format(rs2.Fields("Date").Value, "MM/dd/yyyy")
            tt = rs2.Fields("sno").Value
            ppc = rs2.Fields("pname").Value
            aa = rs2.Fields("pcode").Value
            qty1 = 0

            strSql = "Select top 1 orderin.sno,orderin.Date" _
                    & " from ((orderin left join orderindetail On orderin.sno=orderindetail.sno)" _
                    & "left join product On orderindetail.pno1=product.pno1)" _
                    & "left join party On orderin.pcode=party.pcode where orderin.sno <>" & rs2.Fields("sno").Value _
                    & " And orderin.sno > " & rs2.Fields("sno").Value & " And orderindetail.pno1 In(" & Rsource1 & ") " _
                    & " And orderin.pcode In(" & aa & ")group by orderin.sno,orderin.Date " _
                    & " order by orderin.sno"

            rs3 = Nothing
            rs3 = New ADODB.Recordset
            rs3.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)

            strSql = "Select OrderIn.sno,product.pname, sum(ReleaseQty) As qty" _
                    & " from ((orderindetail left join product On product.pno1=OrderIndetail.pno1)" _
                    & "left join OrderIn On OrderIn.sno=OrderIndetail.sno)left join party On orderin.pcode=party.pcode" _
                    & " where orderin.sno In ( " & rs2.Fields("sno").Value _
                    & ") And OrderIn.Date between  # " & p_Dt1 & "# And # " & p_Dt2 _
                    & "# And product.pno1 In (" & rs2.Fields("pno1").Value & ") " _
                    & "And party.pcode In (" & aa & ") group by OrderIn.sno,product.pname" _
                    & " order by product.pname,OrderIn.sno"

            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)

            If Not IsDBNull(rs1.Fields("qty").Value) And Val(rs1.Fields("qty").Value) > 0 Then
                qty1 = IIf(IsDBNull(rs1.Fields("qty").Value), 0, rs1.Fields("qty").Value)
            End If
            If JK_Modprogress.JK_ReSetProgressbar("All Party Pending Order ", "Preparing...", 0, 0) = True Then mycon.Close() : Exit Sub
            If (Val(rs1.Fields("qty").Value) < 1) Then
                If Not rs3.EOF Then
                    strSql = "Select sale.invno,sale.invdate,product.pname,sum(saledetail.quantity) As qty,party.pname As pparty" _
                    & " from ((sale left join saledetail On sale.invno=saledetail.invno)" _
                    & " left join product On saledetail.pno1=product.pno1)left join party On sale.pcode=party.pcode" _
                    & " where (sale.orderno = '" & LTrim(RTrim(Str(tt))) & "' or sale.orderno like '" & LTrim(RTrim(Str(tt))) & ",%' or sale.orderno like '%," & LTrim(RTrim(Str(tt))) & "' or sale.orderno like '%," & LTrim(RTrim(Str(tt))) & ",%') and  sale.invdate >= #" & yy & "# and sale.invdate <=#" _
                    & Format(CDate(rs3.Fields("date").Value), "MM/dd/yyyy") & "# and product.pno1 in (" & rs2.Fields("PNO1").Value _
                    & ") and party.pcode in (" & aa & ") group by sale.invno,sale.invdate,product.pname,party.pname  " _
                    & " order by product.pname,sale.invno"
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(rs1.Fields("qty").Value) Then
                        qty1 = IIf(IsDBNull(rs1.Fields("qty").Value), 0, rs1.Fields("qty").Value)
                    End If
                Else
                    strSql = "select sale.invno,sale.invdate,product.pname,sum(saledetail.quantity) as qty,party.pname as pparty" _
                    & " from ((sale left join saledetail on sale.invno=saledetail.invno)" _
                    & " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode" _
                    & " where sale.orderno = '" & LTrim(RTrim(Str(tt))) & "' and  product.pno1 in (" & rs2.Fields("PNO1").Value _
                    & ") and party.pcode in (" & aa & ") group by sale.invno,sale.invdate,product.pname,party.pname   " _
                    & " union select transferout.invno,transferout.invdate,product.pname,sum(transferoutdetail.quantity) as qty,party.pname as pparty" _
                    & " from ((transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno)" _
                    & " left join product on transferoutdetail.pno1=product.pno1)left join party on transferout.pcode=party.pcode" _
                    & " where transferout.orderno = '" & LTrim(RTrim(Str(tt))) & "' and  product.pno1 in (" & rs2.Fields("PNO1").Value _
                    & ") and party.pcode in (" & aa & ") group by transferout.invno,transferout.invdate,product.pname,party.pname  " _
                    & " order by pname,invno"


                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(strSql, mycon, ADODB.CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(rs1.Fields("qty").Value) Then
                        qty1 = IIf(IsDBNull(rs1.Fields("qty").Value), 0, rs1.Fields("qty").Value)
                    End If

                End If

            End If
            If rs1.EOF = True Then
                qty1 = 0
            Else

                qty1 = 0
                While Not rs1.EOF
                    qty1 = qty1 + IIf(IsDBNull(rs1.Fields("qty").Value), 0, rs1.Fields("qty").Value)
                    rs1.MoveNext()
                End While


            End If
            If JK_Modprogress.JK_ReSetProgressbar("All Party Pending Order ", "Preparing...", 0, 0) = True Then mycon.Close() : Exit Sub
            If (Val(rs2.Fields("qty").Value) > Val(qty1)) Then
                Dim str1 As String
                str1 = (rs2.Fields("partyy").Value)
                If str1 <> str2 Then
                    If alt > 1 Then
                        myform.MSHFlexGrid1.Row = i
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(i, 0, "Total : " & Val(alt))
                        myform.MSHFlexGrid1.Row = i
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(i, 3, totqty1)
                        myform.MSHFlexGrid1.Row = i
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(i, 4, relfqty)
                        myform.MSHFlexGrid1.Row = i
                        myform.MSHFlexGrid1.Col = 5
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(i, 5, IIf(totqty1 - relfqty >= 0, totqty1 - relfqty, 0))
                        i = i + 1


                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    End If
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 0, rs2.Fields("partyy").Value)
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 1, IIf(IsDBNull(rs2.Fields("districtname").Value), "", rs2.Fields("districtname").Value))
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs2.Fields("city").Value)

                    i = i + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    grtot1 = grtot1 + alt
                    alt = 0
                    totqty1 = 0
                    relfqty = 0
                    totamt = 0
                    relfamt = 0
                End If
                str2 = rs2.Fields("partyy").Value
            End If
            If JK_Modprogress.JK_ReSetProgressbar("All Party Pending Order ", "Preparing...", 0, 0) = True Then mycon.Close() : Exit Sub
            ss = IIf(Val(qty1) > Val(rs2.Fields("qty").Value), 0, rs2.Fields("qty").Value - qty1)
            If (Val(rs2.Fields("qty").Value) > Val(qty1)) Then

                myform.MSHFlexGrid1.set_TextMatrix(i, 0, "S-ORDER - " & rs2.Fields("sno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 1, Format((rs2.Fields("date").Value), "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs2.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, rs2.Fields("qty").Value)
                totqty1 = totqty1 + rs2.Fields("qty").Value
                totqty = totqty + rs2.Fields("qty").Value
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, qty1)
                relfqty = relfqty + qty1
                relftotqty = relftotqty + qty1
                myform.MSHFlexGrid1.set_TextMatrix(i, 5, ss)
                yyy = yyy + Val(ss)

                If Not IsDBNull(rs4.Fields("ratee").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, Val(rs4.Fields("ratee").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, 0)
                End If
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                i = i + 1
                alt = alt + 1

            End If
            rs2.MoveNext()
            If cnt2 > 0 Then
                rs4.MoveNext()
            End If
            eofstatus = False
        End While
        If JK_Modprogress.JK_ReSetProgressbar("All Party Pending Order ", "Preparing...", 0, 0) = True Then mycon.Close() : Exit Sub
        If Not IsNothing(rs2) Then
            If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
            rs2 = Nothing
        End If
        If Not IsNothing(rs3) Then
            If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
            rs3 = Nothing
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
            rs1 = Nothing
        End If
        grtot1 = grtot1 + alt

        If alt > 1 Then
            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "Total : " & Val(alt))
            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 3, totqty1)

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 4, relfqty)

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 5, IIf(totqty1 - relfqty >= 0, totqty1 - relfqty, 0))


            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            i = i + 1

        End If
        If Not IsNothing(rs4) Then
            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then rs4.Close()
            rs4 = Nothing
        End If
        i = i + 1


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 0, "GRAND TOTAL : " & Val(grtot1))


        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 3, totqty)


        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 4, relftotqty)


        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 5, yyy)


        myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1

        JK_Modprogress.JK_CloseProgressbar()

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        formx = Nothing
        mycon.Close()
        rs2 = Nothing
        rs1 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        GC.Collect()

    End Sub


End Class
