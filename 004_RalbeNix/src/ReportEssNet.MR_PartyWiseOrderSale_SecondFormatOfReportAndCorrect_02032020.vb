Partial Public Class ReportEssNet

    Public Sub MR_PartyWiseOrderSale_SecondFormatOfReportAndCorrect_02032020(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        On Error Resume Next
        Dim w, sqla, sqlc, J1, I1, G1, H1, sale_key, cur_sale_key, sqld, cur_pcode, L1, K1, sale_flag, r_or_qty As Object
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim party_name, sqlb, cur_party, M1, cur_date, N1, O1 As String
        Dim cnt1, r, t As Integer
        Dim r_ord_qty, total_orderqty, total_pending_qty, r_ord_amt, total_amt, r_pending_qty1, t_order_qty, total_iss, total_ord, total_party, t_pending_qty As Double
        Dim ds, ds1 As New ADODB.Recordset
        Dim ds2, ds3 As New ADODB.Recordset
        Dim experr = False

        sqlb = ""
        myform.Text = "Party Wise Order And Sale Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.Text = "Party Wise Order And Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If NeVal = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.MSHFlexGrid1.set_Cols(8)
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
        myform.MSHFlexGrid1.set_ColWidth(7, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)

        JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")

        w = ""
        cnt1 = 2
        r = 0
        total_ord = 0.0
        total_orderqty = 0.0
        total_pending_qty = 0.0
        t_order_qty = 0.0
        r_ord_amt = 0.0
        r_pending_qty1 = 0.0
        total_amt = 0.0
        total_iss = 0.0
        sqla = "Select Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, " & _
               "Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, " & _
               "party.city,district.districtname FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
               "LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 " & _
               "WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ")" & _
               "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"
        'Get Ord
        ds1 = Nothing
        ds1 = New ADODB.Recordset
        ds1.Open(sqla, cn, ADODB.CursorTypeEnum.adOpenStatic)


        sqlc = "Select Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, " & _
               "party.city,district.districtname,last(OrderIndetail.rate) As ratee FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
               "LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 " & _
               "WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ")" & _
               "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, OrderIn.Date, OrderIn.sno, Product.pno1"
        'Get Ord
        ds3 = Nothing
        ds3 = New ADODB.Recordset
        ds3.Open(sqlc, cn, ADODB.CursorTypeEnum.adOpenStatic)

        t = ds3.RecordCount

        J1 = ""
        I1 = ""
        G1 = ""
        H1 = ""
        sale_key = ""
        cur_sale_key = ""
        While ds1.EOF = False

            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then cn.Close() : Exit Sub

            cur_date = ""
            sqld = ""
            O1 = ""
            N1 = ""
            M1 = ""
            cur_date = Format(ds1.Fields("Date").Value, "MM/dd/yy")
            O1 = ds1.Fields("sno").Value
            N1 = ds1.Fields("pname").Value
            M1 = ds1.Fields("pcode").Value 'party code
            r_ord_qty = 0.0

            party_name = ds1.Fields("partyy").Value

            If party_name <> cur_party Then
                If cnt1 > 2 Then
                    sqlb = "select sale.invno,sale.invdate,product.pno1,product.pname,sum(saledetail.quantity+saledetail.freequantity) as qty,party.pname as pparty,sale.csno,sale.REMARKS " & _
                           "from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party " & _
                           "on sale.pcode=party.pcode where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# and  product.pno1 in (" & w & ") and party.pcode in (" & cur_pcode & ") " & _
                           "group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,sale.REMARKS order by sale.invdate,sale.csno  "
                    If ds.State = 1 Then ds.Close()
                    ds = Nothing
                    ds = New ADODB.Recordset
                    ds.Open(sqlb, cn, ADODB.CursorTypeEnum.adOpenStatic)
                    If ds.State = 1 Then
                        If ds.RecordCount > 0 Then
                            L1 = ""
                            K1 = ""
                            sale_key = ""
                            cur_sale_key = ""
                            While ds.EOF = False
                                r = 2
                                sale_flag = 2
                                sale_key = "SALE - " & ds.Fields("invno").Value
                                If sale_key <> cur_sale_key Then
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "SALE - " & ds.Fields("invno").Value)
                                End If
                                cur_sale_key = "SALE - " & ds.Fields("invno").Value
                                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 1, Format(ds.Fields("invdate").Value, "dd/MM/yy"))

                                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 2, ds.Fields("pname").Value)

                                L1 = ds.Fields("invno").Value
                                If L1 <> K1 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 7, LTrim(ds.Fields("REMARKS").Value.ToString))
                                End If
                                K1 = ds.Fields("invno").Value
                                r_or_qty = ""
                                r_or_qty = ds.Fields("qty").Value
                                If r_or_qty.ToString.Contains(".") Then
                                    r_or_qty = Format(Val(r_or_qty), "########0.0#")
                                End If

                                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 4, r_or_qty)

                                r_ord_qty = r_ord_qty + Val(r_or_qty)
                                t_order_qty = t_order_qty + Val(r_or_qty)

                                cnt1 = myform.MSHFlexGrid1.Rows
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                                ds.MoveNext()

                            End While
                        End If
                    End If
                End If
                total_orderqty = total_orderqty + r_ord_qty
                w = ""
                cur_pcode = 0
                r_ord_qty = 0.0
            End If

            If party_name <> cur_party Then
                If r > 0 Then
                    myform.MSHFlexGrid1.Row = cnt1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "Total")

                    myform.MSHFlexGrid1.Row = cnt1
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 3, Format(total_ord, "########0.00"))

                    myform.MSHFlexGrid1.Row = cnt1
                    myform.MSHFlexGrid1.Col = 4
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 4, Format(total_orderqty, "########0.00"))

                    myform.MSHFlexGrid1.Row = cnt1
                    myform.MSHFlexGrid1.Col = 5
                    myform.MSHFlexGrid1.CellFontBold = True
                    If NeVal = 0 Then
                        If Val(total_ord - total_orderqty) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(Val(total_ord - total_orderqty), "########0.00"))

                            t_pending_qty = t_pending_qty + Val(total_ord - total_orderqty)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, 0)
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(Val(total_ord - total_orderqty), "########0.00"))

                        t_pending_qty = t_pending_qty + Val(total_ord - total_orderqty)
                    End If
                    cnt1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                myform.MSHFlexGrid1.Row = cnt1
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, ds1.Fields("partyy").Value)

                myform.MSHFlexGrid1.Row = cnt1
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 1, IIf(IsDBNull(ds1.Fields("districtname").Value), "", ds1.Fields("districtname").Value))

                myform.MSHFlexGrid1.Row = cnt1
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 2, ds1.Fields("city").Value)

                cnt1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                total_party = total_party + r
                r = 0
                total_ord = 0.0
                total_orderqty = 0.0
                r_ord_amt = 0.0
                r_pending_qty1 = 0.0
            End If
            cur_party = ds1.Fields("partyy").Value
            cur_pcode = ds1.Fields("pcode").Value 'party code

            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then cn.Close() : Exit Sub

            G1 = "S-ORD- " & ds1.Fields("sno").Value
            If G1 <> H1 Then
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "S-ORD- " & ds1.Fields("sno").Value)
            End If
            H1 = "S-ORD- " & ds1.Fields("sno").Value

            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 1, Format(ds1.Fields("date").Value, "dd/MM/yy"))

            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 2, ds1.Fields("pname").Value)


            J1 = "S-ORD- " & ds1.Fields("sno").Value
            If J1 <> I1 Then
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 7, ds1.Fields("Narration").Value.ToString)
            End If
            I1 = "S-ORD- " & ds1.Fields("sno").Value

            If w = "" Then
                w = CStr(ds1.Fields("pno1").Value)
            Else
                w = w & "," & CStr(ds1.Fields("pno1").Value)
            End If

            r_or_qty = ""
            r_or_qty = ds1.Fields("qty").Value

            If r_or_qty.ToString.Contains(".") Then
                r_or_qty = Format(Val(r_or_qty), "########0.0#")
            End If

            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 3, r_or_qty)

            total_ord = total_ord + Val(r_or_qty)
            total_pending_qty = total_pending_qty + Val(r_or_qty)

            If Not IsDBNull(ds3.Fields("ratee").Value) Then

                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 6, Format(Val(ds3.Fields("ratee").Value), "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 6, 0)

            End If

            cnt1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            r = r + 1

            ds1.MoveNext()
            If t > 0 Then
                ds3.MoveNext()
            End If
            experr = False
        End While


        If cnt1 > 2 Then
            sqlb = "select sale.invno,sale.invdate,product.pno1,product.pname,sum(saledetail.quantity+saledetail.freequantity) as qty,party.pcode,party.pname as pparty,sale.csno,sale.REMARKS " & _
                           "from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party " & _
                           "on sale.pcode=party.pcode where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# and  product.pno1 in (" & w & ") and party.pcode in (" & cur_pcode & ") " & _
                           "group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode,sale.REMARKS order by sale.invdate,sale.csno  "


            If ds.State = 1 Then ds.Close()
            ds = Nothing
            ds = New ADODB.Recordset
            ds.Open(sqlb, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If ds.State = 1 Then
                If ds.RecordCount > 0 Then
                    L1 = ""
                    K1 = ""
                    sale_key = ""
                    cur_sale_key = ""
                    While ds.EOF = False
                        sale_flag = 2
                        sale_key = "SALE - " & ds.Fields("invno").Value
                        If sale_key <> cur_sale_key Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "SALE - " & ds.Fields("invno").Value)
                        End If
                        cur_sale_key = "SALE - " & ds.Fields("invno").Value
                        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 1, Format(ds.Fields("invdate").Value, "dd/MM/yy"))

                        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 2, ds.Fields("pname").Value)

                        L1 = ds.Fields("invno").Value
                        If L1 <> K1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 7, LTrim(ds.Fields("REMARKS").Value.ToString))
                        End If
                        K1 = ds.Fields("invno").Value
                        r_or_qty = ""
                        r_or_qty = ds.Fields("qty").Value
                        If r_or_qty.ToString.Contains(".") Then
                            r_or_qty = Format(Val(r_or_qty), "########0.0#")
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 4, r_or_qty)

                        r_ord_qty = r_ord_qty + Val(r_or_qty)
                        t_order_qty = t_order_qty + Val(r_or_qty)

                        cnt1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                        ds.MoveNext()

                    End While
                    total_orderqty = total_orderqty + r_ord_qty
                End If
            End If
        End If


        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then cn.Close() : Exit Sub

        If Not IsNothing(ds1) Then
            If ds1.State = 1 Then ds1.Close()
            ds1 = Nothing
        End If
        If Not IsNothing(ds2) Then
            If ds2.State = 1 Then ds2.Close()
            ds2 = Nothing
        End If
        If Not IsNothing(ds) Then
            If ds.State = 1 Then ds.Close()
            ds = Nothing
        End If


        total_party = total_party + r

        If r > 0 Then
            myform.MSHFlexGrid1.Row = cnt1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "Total")

            myform.MSHFlexGrid1.Row = cnt1
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 3, Format(total_ord, "########0.00"))

            myform.MSHFlexGrid1.Row = cnt1
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 4, Format(total_orderqty, "########0.00"))

            myform.MSHFlexGrid1.Row = cnt1
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            If NeVal = 0 Then
                If Val(total_ord - total_orderqty) > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(Val(total_ord - total_orderqty), "########0.00"))

                    t_pending_qty = t_pending_qty + Val(total_ord - total_orderqty)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, 0)
                End If
            Else
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(Val(total_ord - total_orderqty), "########0.00"))

                t_pending_qty = t_pending_qty + Val(total_ord - total_orderqty)
            End If
            cnt1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If

        If Not IsNothing(ds3) Then
            If ds3.State = 1 Then ds3.Close()
            ds3 = Nothing
        End If

        cnt1 = cnt1 + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = cnt1
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 0, "GRAND TOTAL")

        myform.MSHFlexGrid1.Row = cnt1
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 3, Format(total_pending_qty, "########0.00"))

        myform.MSHFlexGrid1.Row = cnt1
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(cnt1, 4, Format(t_order_qty, "########0.00"))


        myform.MSHFlexGrid1.Row = cnt1
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        If NeVal = 0 Then
            If t_pending_qty > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(t_pending_qty, "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, 0)
            End If
        Else
            myform.MSHFlexGrid1.set_TextMatrix(cnt1, 5, Format(t_pending_qty, "########0.00"))

        End If
        myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1

        JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        cn.Close()
        ds1 = Nothing
        ds = Nothing
        ds2 = Nothing
        ds3 = Nothing
        GC.Collect()

    End Sub


End Class
