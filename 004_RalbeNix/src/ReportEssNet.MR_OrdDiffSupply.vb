' Builds an order-versus-supply grid: each sale order line for the chosen parties and products in
' the date range is listed with the sales and transfer-out invoices raised against it, their
' issued quantities and a running pending balance. An outer loop walks the order lines, and for
' each line a second query fetches its invoices, which are written as rows under the order row.
' The row pointer k, the per-party totals and the report-wide totals are shared across both loops,
' so a subtotal row is written whenever the party changes and once more after the loop, followed
' by a yellow grand total row. The progress bar lets the user stop the report part way.
Partial Public Class ReportEssNet


    ''' <summary>
    ''' p_Dt1 and p_Dt2 go straight into the date literals of the order query, while cdt1 and cdt2
    ''' only feed the heading. pnmee and Rsource1 are comma-separated party and product code lists
    ''' for IN clauses. When NeVal is 1, an invoice counts in full even if it exceeds the order
    ''' quantity; when it is 0, issues are capped at the order quantity and pending never goes below
    ''' zero. Fast mode skips the progress bar and grid redraws.
    ''' </summary>
    Public Sub MR_OrdDiffSupply(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal pnmee As String, ByVal Rsource1 As String, ByVal NeVal As Object, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Failing statements are skipped; only the connection open is checked here, and a failed
        ' query open jumps to EndReport.
        On Error Resume Next
        Dim Opr As Object
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        ' fg marks the first invoice row of the last order line; the blanking loops clear column 5
        ' from fg down to the row above the last one, so only the final invoice row keeps its
        ' pending value.
        Dim fg, tempk, rw As Object
        ' reccounter goes up by one per invoice row and per order line; a party subtotal row is
        ' written only when it exceeds 1.
        Dim k, l, reccounter, countersame, rowcounter, currrow, grandtotalrow As Integer
        Dim totalvalue, totalissues, openingtotal1, issuetoday, grandtotal, gtot1, grandtotal1, openingtotal2 As Double
        Dim CmdStr, orderdate, orderdetailpno, invno, pquantity, nno, tprtname, partycode, oneparty, date1 As String
        Dim partyy, partyno, prtname, pname, vnarration, temppno, prvinvno, prvpname As String
        Dim billflag, partyflag, orderflag, rowflag, shownarin As Boolean
        Dim nep1, currrs As New ADODB.Recordset
        Dim TotalQty As Double
        k = 0
        l = 0
        TotalQty = 0.0
        totalvalue = 0.0
        ' Rebuilds the grid as one fixed header row and seven columns: order or invoice, date,
        ' product, order quantity, issue quantity, pending and narration.
        myform.MSHFlexGrid1.ClearStructure()
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "PARTY / ORDER / S NO")
        myform.MSHFlexGrid1.set_ColWidth(l, 2500)
        ' Alignment 1 is left-centred text and 7 is right-centred, so the quantity columns line up
        ' on the right.
        myform.MSHFlexGrid1.set_ColAlignment(l, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 1)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "ORD / S DATE")
        myform.MSHFlexGrid1.set_ColWidth(l, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(l, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 1)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "HQtr / PRODUCT")
        myform.MSHFlexGrid1.set_ColWidth(l, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(l, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 1)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "ORD QTY")
        myform.MSHFlexGrid1.set_ColWidth(l, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(l, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 7)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "ISSUE QTY")
        myform.MSHFlexGrid1.set_ColWidth(l, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(l, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 7)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "PENDING")
        myform.MSHFlexGrid1.set_ColWidth(l, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(l, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 7)
        l = l + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, l, "NARRATION")
        myform.MSHFlexGrid1.set_ColWidth(l, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(l, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(l, 1)
        l = l + 1
        myform.Text = "Sale Order, Order VS Sale Difference"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, CSng(myform.Label3.Font.Size), System.Drawing.FontStyle.Bold)
        ' The heading shows the dates day first, while the query uses the caller's own date
        ' strings.
        myform.Label3.Text = "Order VS Sale Difference From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If Opr = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        ' Both settings are undone at the end and on the error path, so the grid is never left
        ' frozen.
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = False
        If pmsUseFastMode = False Then JK_ShowProgressbar("Order VS Sale Difference ", "Preparing...", myform, 0, 0, "")

        rowflag = False
        orderflag = False
        partyflag = False
        ' One row per order and product, with the quantity summed across detail lines. Ordering by
        ' party name, order number and product keeps each party's rows together, which the
        ' party-change test below depends on. Left joins let a party without a district come
        ' through with a null name.
        CmdStr = "select distinct orderin.sno,orderin.date,orderindetail.pno1,product.pname,sum(orderindetail.quantity)as quantity,party.pname as partyy,Party.pcode, party.city,district.districtname,orderin.Narration from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1)left join party on orderin.pcode=party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno where orderindetail.pno1 in(" & Rsource1 & ") and orderin.pcode in(" & pnmee & ") and orderin.date  between # " & p_Dt1 & "# and # " & p_Dt2 & " # group by orderin.sno,orderin.date,product.pname,orderindetail.pno1,party.pname ,Party.pcode, party.city,district.districtname,orderin.Narration order by party.pname,orderin.sno,product.pname"
        nep1 = Nothing
        nep1 = New ADODB.Recordset
        Err.Clear()
        nep1.Open(CmdStr, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then GoTo EndReport
        partyno = ""
        pname = ""
        partyy = ""
        prtname = ""
        vnarration = ""
        prvinvno = ""
        temppno = ""
        prvpname = ""
        rowcounter = 0
        currrow = 0
        tprtname = ""
        partycode = ""
        oneparty = ""
        date1 = ""
        ' Row 0 is the header and row 1 stays blank, so output starts at row 2.
        k = 2
        shownarin = False
        billflag = False
        Do While Not nep1.EOF
            orderdate = ""
            orderdetailpno = ""
            invno = ""
            pquantity = ""
            orderdate = CStr(Format(CDate(nep1.Fields("date").Value), "MM/dd/yy"))
            orderdetailpno = nep1.Fields("sno").Value
            invno = nep1.Fields("pno1").Value
            ' pquantity holds the order's party code, which the invoice query uses as its party
            ' filter.
            pquantity = nep1.Fields("pcode").Value


            If pmsUseFastMode = False Then
                ' A True return from the progress bar stops the report, closes the recordsets and
                ' connection, and leaves the partly built grid in place.
                If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
            End If
            ' Fetches the sales and transfer-out invoices whose orderno matches this order number,
            ' for this product and party, one row per invoice and product. Str puts a leading
            ' space before a positive number, so the trims are needed for the text comparison. The
            ' UNION merges both invoice kinds, ordered by product, invoice number and type.
            CmdStr = "select sale.invno,sale.invdate,product.pname,sale.type,sum(saledetail.quantity) as quantity,party.pname as pparty,sale.remarks from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode where sale.orderno = '" & LTrim(RTrim(Str(nep1.Fields("sno").Value))) & "' and product.pno1 in (" & nep1.Fields("pno1").Value & ") and party.pcode in (" & pquantity & ") group by sale.invno,sale.invdate,product.pname,party.pname,sale.type,sale.remarks  " & " union select transferout.invno,transferout.invdate,product.pname,transferout.type,sum(transferoutdetail.quantity) as quantity,party.pname as pparty,transferout.remarks from ((transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno) left join product on transferoutdetail.pno1=product.pno1)left join party on transferout.pcode=party.pcode where transferout.orderno = '" & LTrim(RTrim(Str(nep1.Fields("sno").Value))) & "' and product.pno1 in (" & nep1.Fields("pno1").Value & ") and party.pcode in (" & pquantity & ") group by transferout.invno,transferout.invdate,product.pname,party.pname,transferout.type,transferout.remarks order by pname,invno,type"
            currrs = Nothing
            currrs = New ADODB.Recordset
            Err.Clear()
            currrs.Open(CmdStr, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then GoTo EndReport
            ' billflag marks an order line that has at least one invoice; it is reset after each
            ' order line.
            If currrs.EOF = False Then billflag = True
            If nep1.EOF = False Then
                partyy = nep1.Fields("partyy").Value
                ' prtname starts empty, so the first order line always opens a party heading.
                If UCase(partyy) <> UCase(prtname) Then
                    ' A subtotal for the previous party is written only if it had more than one
                    ' counted row and some ordered quantity; otherwise its issues and pending are
                    ' still added to the grand totals, just without a row.
                    If reccounter > 1 And grandtotal > 0 Then
                        If fg <= (k - 2) Then
                            ' Before the subtotal, column 5 is cleared on every invoice row of the
                            ' party's last order line except the final one.
                            Do While fg <= (k - 2) And fg > 1
                                myform.MSHFlexGrid1.set_TextMatrix(fg, 5, "")
                                fg = fg + 1
                            Loop
                        End If
                        fg = 0
                        tempk = 0

                        myform.MSHFlexGrid1.Row = k
                        myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(k, 1, "Total : ")
                        myform.MSHFlexGrid1.Row = k
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(k, 3, grandtotal)
                        myform.MSHFlexGrid1.Row = k
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(k, 4, totalissues)
                        grandtotal1 = grandtotal1 + totalissues
                        myform.MSHFlexGrid1.Row = k
                        myform.MSHFlexGrid1.Col = 5
                        myform.MSHFlexGrid1.CellFontBold = True
                        ' Party pending is ordered minus issued, for example 50 ordered and 35
                        ' issued gives 15.
                        myform.MSHFlexGrid1.set_TextMatrix(k, 5, grandtotal - totalissues)
                        openingtotal2 = openingtotal2 + Val(myform.MSHFlexGrid1.get_TextMatrix(k, 5).ToString)
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        k = k + 1
                    Else
                        grandtotal1 = grandtotal1 + totalissues
                        openingtotal2 = openingtotal2 + Val(grandtotal - totalissues)
                    End If
                    ' Resets the per-party totals before the new party's heading.
                    reccounter = 0
                    grandtotal = 0.0
                    totalissues = 0.0
                    openingtotal1 = 0.0
                    ' grandtotalrow is the first row under the new heading and is the upper limit
                    ' of the product search further down.
                    grandtotalrow = k + 1
                    countersame = 0

                    myform.MSHFlexGrid1.Row = k
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(k, 0, nep1.Fields("partyy").Value)

                    myform.MSHFlexGrid1.Row = k
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(k, 1, nep1.Fields("city").Value)

                    myform.MSHFlexGrid1.Row = k
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    ' The district cell is left empty when the district is null.
                    myform.MSHFlexGrid1.set_TextMatrix(k, 2, IIf(IsDBNull(nep1.Fields("districtname").Value), "", nep1.Fields("districtname").Value))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    k = k + 1
                End If
                prtname = nep1.Fields("partyy").Value
            End If

            If pmsUseFastMode = False Then
                If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
            End If
            partyno = ""
            ' pname is cleared, so the first invoice of each order line always writes the order
            ' row above it.
            pname = ""
            rowflag = False
            If currrs.EOF = False Then
                Do While currrs.EOF = False
                    If pmsUseFastMode = False Then
                        If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
                    End If
                    l = 0
                    partyno = nep1.Fields("pname").Value
                    ' The order row is written only on the first invoice row of an order line,
                    ' because partyno holds the order line's product for every pass of this loop.
                    If UCase(partyno) <> UCase(pname) Then
                        tempk = k
                        rowflag = False
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, "S-ORD:" & nep1.Fields("sno").Value)
                        l = l + 1
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, Format(nep1.Fields("date").Value, "dd/MM/yy"))
                        l = l + 1
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, nep1.Fields("pname").Value)
                        l = l + 1
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, nep1.Fields("quantity").Value)
                        grandtotal = grandtotal + Val(nep1.Fields("quantity").Value)
                        gtot1 = gtot1 + Val(nep1.Fields("quantity").Value)
                        l = l + 1
                        ' The narration goes to column 6; the order row's issue and pending cells
                        ' stay empty.
                        myform.MSHFlexGrid1.set_TextMatrix(k, l + 2, nep1.Fields("narration").Value)
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        k = k + 1
                        ' Opening a new order row first clears column 5 on the previous order
                        ' line's invoice rows, except the last one above this row.
                        If fg <= (tempk - 2) Then
                            Do While fg <= (tempk - 2) And fg > 1
                                myform.MSHFlexGrid1.set_TextMatrix(fg, 5, "")
                                fg = fg + 1
                            Loop
                        End If
                        fg = k
                    End If
                    pname = nep1.Fields("pname").Value
                    If pmsUseFastMode = False Then
                        If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
                    End If
                    ' rowflag set True by an earlier invoice row makes this order line skip all
                    ' its remaining invoices.
                    If rowflag = False Then
                        reccounter = reccounter + 1
                        l = 0
                        vnarration = currrs.Fields("invno").Value
                        temppno = currrs.Fields("pname").Value
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("type").Value & ":" & currrs.Fields("invno").Value)
                        l = l + 1
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, Format(currrs.Fields("invdate").Value, "dd/MM/yy"))
                        l = l + 1
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("pname").Value)
                        ' l is now 4, the issue column, and l - 2 is the product column.
                        l = l + 2
                        nno = ""
                        nno = currrs.Fields("pname").Value
                        countersame = 0
                        rowflag = False
                        ' Counts the rows in this party's block so far whose product matches this
                        ' invoice's product, trimmed and case-insensitive; order rows count too.
                        For rw = grandtotalrow To k - 1
                            If UCase(LTrim(RTrim(myform.MSHFlexGrid1.get_TextMatrix(rw, l - 2).ToString))) = UCase(LTrim(RTrim(nno))) Then
                                countersame = countersame + 1
                                rowflag = True
                            End If
                        Next
                        ' The issue quantity is written and counted in four cases: no match;
                        ' exactly one match; more than one match with a different invoice from the
                        ' previous row; or the same invoice with a different product. In any other
                        ' case it is neither written nor counted.
                        If countersame = 0 And rowflag = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("quantity").Value)
                            l = l + 1
                            ' With NeVal 0, an issue counts up to the order quantity only: order
                            ' 10 and invoice 8 add 8, but order 10 and invoice 12 add 10.
                            If NeVal = 1 Then
                                totalissues = totalissues + currrs.Fields("quantity").Value
                            Else
                                If Val(nep1.Fields("quantity").Value) >= Val(currrs.Fields("quantity").Value) Then
                                    totalissues = totalissues + currrs.Fields("quantity").Value
                                Else
                                    If Val(currrs.Fields("quantity").Value) > Val(nep1.Fields("quantity").Value) Then
                                        totalissues = totalissues + nep1.Fields("quantity").Value
                                    End If
                                End If
                            End If
                            countersame = 0
                        ElseIf countersame = 1 And rowflag = True Then
                            myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("quantity").Value)
                            l = l + 1
                            If NeVal = 1 Then
                                totalissues = totalissues + currrs.Fields("quantity").Value
                            Else
                                If Val(nep1.Fields("quantity").Value) >= Val(currrs.Fields("quantity").Value) Then
                                    totalissues = totalissues + currrs.Fields("quantity").Value
                                Else
                                    If Val(currrs.Fields("quantity").Value) > Val(nep1.Fields("quantity").Value) Then
                                        totalissues = totalissues + nep1.Fields("quantity").Value
                                    End If
                                End If
                            End If
                            countersame = 0
                            rowflag = False
                        ElseIf countersame > 1 And rowflag = True And vnarration <> prvinvno Then
                            myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("quantity").Value)
                            l = l + 1
                            If NeVal = 1 Then
                                totalissues = totalissues + currrs.Fields("quantity").Value
                            Else
                                If Val(nep1.Fields("quantity").Value) >= Val(currrs.Fields("quantity").Value) Then
                                    totalissues = totalissues + currrs.Fields("quantity").Value
                                Else
                                    If Val(currrs.Fields("quantity").Value) > Val(nep1.Fields("quantity").Value) Then
                                        totalissues = totalissues + nep1.Fields("quantity").Value
                                    End If
                                End If
                            End If
                            countersame = 0
                            rowflag = False
                        ElseIf countersame > 1 And rowflag = True And vnarration = prvinvno And temppno <> prvpname Then
                            myform.MSHFlexGrid1.set_TextMatrix(k, l, currrs.Fields("quantity").Value)
                            l = l + 1
                            If NeVal = 1 Then
                                totalissues = totalissues + currrs.Fields("quantity").Value
                            Else
                                If Val(nep1.Fields("quantity").Value) >= Val(currrs.Fields("quantity").Value) Then
                                    totalissues = totalissues + currrs.Fields("quantity").Value
                                Else
                                    If Val(currrs.Fields("quantity").Value) > Val(nep1.Fields("quantity").Value) Then
                                        totalissues = totalissues + nep1.Fields("quantity").Value
                                    End If
                                End If
                            End If
                            countersame = 0
                            rowflag = False
                        End If
                        ' prvinvno and prvpname are what the next invoice row is compared against
                        ' in the duplicate cases.
                        prvinvno = currrs.Fields("invno").Value
                        prvpname = currrs.Fields("pname").Value

                        ' A first guess at pending: the order quantity in the row above minus this
                        ' invoice's quantity. One of the branches below replaces it.
                        myform.MSHFlexGrid1.set_TextMatrix(k, l, (Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2).ToString) - Val(currrs.Fields("quantity").Value)))

                        ' If the row above has an order quantity, it is the order row, so pending
                        ' comes from the order quantity. Otherwise the row above is an earlier
                        ' invoice, and its pending minus this row's issue is used. With order 10
                        ' and invoices 4 and 3, the rows show 6 and then 3. With NeVal 0, any
                        ' shortfall becomes 0 instead of a negative value.
                        If IsDBNull(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2)) = False And myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2) <> "" Then
                            If NeVal = 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(k, l, IIf(Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2).ToString) <= Val(currrs.Fields("quantity").Value), 0, Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2).ToString) - currrs.Fields("quantity").Value))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(k, l, Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l - 2).ToString) - currrs.Fields("quantity").Value)
                            End If
                        Else
                            If NeVal = 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(k, l, IIf(Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l).ToString) <= Val(myform.MSHFlexGrid1.get_TextMatrix(k, l - 1).ToString), 0, Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l).ToString) - Val(myform.MSHFlexGrid1.get_TextMatrix(k, l - 1).ToString)))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(k, l, Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, l).ToString) - Val(myform.MSHFlexGrid1.get_TextMatrix(k, l - 1).ToString))
                            End If
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(k, 6, currrs.Fields("remarks").Value)
                        ' Once pending reaches zero or below, the order line counts as fully
                        ' supplied and later invoices for it are not listed.
                        If Val(myform.MSHFlexGrid1.get_TextMatrix(k, l).ToString) <= 0 Then rowflag = True
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        k = k + 1
                    End If
                    currrs.MoveNext()
                Loop

            Else
                ' With no invoices, the order row shows the whole order quantity as pending in
                ' column 5 and the narration in column 6.
                l = 0
                myform.MSHFlexGrid1.set_TextMatrix(k, l, "S-ORD:" & nep1.Fields("sno").Value)
                l = l + 1
                myform.MSHFlexGrid1.set_TextMatrix(k, l, Format(nep1.Fields("date").Value, "dd/MM/yy"))
                l = l + 1
                myform.MSHFlexGrid1.set_TextMatrix(k, l, nep1.Fields("pname").Value)
                l = l + 1
                myform.MSHFlexGrid1.set_TextMatrix(k, l, nep1.Fields("quantity").Value)
                grandtotal = grandtotal + Val(nep1.Fields("quantity").Value)
                gtot1 = gtot1 + Val(nep1.Fields("quantity").Value)
                l = l + 2
                myform.MSHFlexGrid1.set_TextMatrix(k, l, nep1.Fields("quantity").Value)
                myform.MSHFlexGrid1.set_TextMatrix(k, l + 1, nep1.Fields("narration").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                k = k + 1
                ' Setting reccounter to 2 makes sure the party gets a subtotal row even if its
                ' only order line had no invoices.
                reccounter = 2
                fg = k
            End If
            If pmsUseFastMode = False Then
                If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
            End If
            ' For order lines with invoices, openingtotal1 takes the pending from column 5 of the
            ' last row written; it is reset per party.
            If billflag Then
                openingtotal1 = openingtotal1 + Val(myform.MSHFlexGrid1.get_TextMatrix(k - 1, 5).ToString)
                If currrs.EOF = False Then
                    issuetoday = issuetoday + (Val(myform.MSHFlexGrid1.get_TextMatrix(k, 5)) - Val(currrs.Fields("quantity").Value))
                Else
                    issuetoday = issuetoday + Val(myform.MSHFlexGrid1.get_TextMatrix(k, 5))
                End If
            End If
            ' Each order line opens its own invoice recordset, so it is closed here before the
            ' next one is opened.
            If Not IsNothing(currrs) Then
                If currrs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    currrs.Close()
                End If
                currrs = Nothing
            End If
            billflag = False
            reccounter = reccounter + 1
            nep1.MoveNext()
        Loop
        If pmsUseFastMode = False Then
            If JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(cn, nep1, currrs) : Exit Sub
        End If
        ' Writes the last party's subtotal, which the party-change test inside the loop never
        ' reaches. Unlike that test, there is no check here for a positive ordered quantity.
        If reccounter > 1 Then
            If fg <= (k - 2) Then
                Do While fg <= (k - 2) And fg > 1
                    myform.MSHFlexGrid1.set_TextMatrix(fg, 5, "")
                    fg = fg + 1
                Loop
            End If

            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(k, 1, "Total : ")
            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(k, 3, grandtotal)
            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(k, 4, totalissues)
            grandtotal1 = grandtotal1 + totalissues
            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(k, 5, grandtotal - totalissues)
            openingtotal2 = openingtotal2 + Val(myform.MSHFlexGrid1.get_TextMatrix(k, 5).ToString)
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            k = k + 1
        Else
            grandtotal1 = grandtotal1 + totalissues
            openingtotal2 = openingtotal2 + Val(grandtotal - totalissues)
        End If
        ' Leaves one blank row before the grand total.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        k = k + 1
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 1, "G Total : ")
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        ' Grand totals: gtot1 adds up every order quantity listed, grandtotal1 the counted issues
        ' of every party, and openingtotal2 the pending of every party.
        myform.MSHFlexGrid1.set_TextMatrix(k, 3, gtot1)
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 4, grandtotal1)
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 5, openingtotal2)
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        If pmsUseFastMode = False Then JK_CloseProgressbar()
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = True
        ' Records the report title and the first 200 characters of the heading in the user log.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If Not IsNothing(nep1) Then
            If nep1.State = ADODB.ObjectStateEnum.adStateOpen Then
                nep1.Close()
            End If
            nep1 = Nothing
        End If
        cn.Close()
        nep1 = Nothing
        currrs = Nothing
        System.GC.Collect()
        Exit Sub

' Reached only when the order or invoice query fails to open; the error is shown, and the grid and
' progress bar are restored before the connection is closed.
EndReport:
        MsgBox(Err.Description)
        If pmsUseFastMode = False Then JK_CloseProgressbar()
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = True
        CloseRecordsetsAndConnection(cn, nep1, currrs)
    End Sub

End Class
