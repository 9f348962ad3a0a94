Option Strict Off
Option Explicit On
Imports ADODB
Imports System
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Printing
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Builds the HSN-wise purchase copy report into myform.MSHFlexGrid1. qtype 1 reads purchases,
    ''' 2 reads stock transfers in, and 3 reads both. There is one grid row per invoice and HSN code
    ''' (product.ProdPack), then a yellow subtotal row per invoice and a grand total row.
    ''' </summary>
    Sub RG_HSNPurcahseCopyDateWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal LoginOperator As String)
        ' Under On Error Resume Next a failing statement is skipped and the next one runs, so a
        ' failed query or missing field does not stop the report.
        On Error Resume Next
        Dim i, ip As Object
        Dim pdata As New clsPmsErrorLog
        Dim CN As New ADODB.Connection
        CN.Open(constring)

        Dim hsnTaxSum, hsnTaxable As Double
        Dim tb As String, tq, tq1, tq2, tin As String
        Dim hsnCgst, hsnSgst, hsnIgst, orgrate, dis_amt, aa30, totTaxT, cess_on_amount_per, totTaxable, mytax1, mytax, dblvat, free_val, tx, cess_value As Double
        Dim vtax21, vtax22, vtax23, vtax24, vtax25, vtax26 As Double
        Dim firsttax, oldtx, ct1, lscash1, oamt, lscash, dis_total, nr, ct, excise_duty As Double
        Dim amt, dis, cess_on_amount, qty, dblMRP, free1, discp, rate1 As Double
        Dim tg As String = String.Empty
        Dim totCgst, totSgst, totIgst, OCharges, discper, taxableAmount, totFree As Double
        Dim hsncode As String
        Dim r, f, taxCol As Integer
        Dim Rval, dval, replval, lval_total, aclval, scheme_discount As Double
        Dim rs As New ADODB.Recordset
        Dim totQty, gtot1 As Double
        Dim sno, s1 As String
        Dim totAmount, invNetSaleT, aa3, ify, vat2, tt, totRepl, bb, totDis, disamt, fnamt, totNetAmt, invTaxable, a, gtot2 As Double
        Dim invSgst, invFree, invAmount, invFreeVal, invDis, invNetAmt, invIgst, invTaxT, invCgst, invRepl, totFreeVal, invQty As Double
        Dim Dblgst, DblCgst, DblSgst, DblIgst As Double
        Dim aa10 As Double
        Dim c As Integer
        Dim rsc1 As New ADODB.Recordset
        Dim rs4a As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        aa3 = 0
        aa10 = 0
        Dim rs22 As New ADODB.Recordset

        If qtype = 1 Then

            ' Collects every tax account used by detail lines in the date range. These accounts
            ' decide which per-account column groups the grid gets.
            tb = "select distinct taxplan.account as acc_cd from (purchase inner join purchasedetail on purchase.sno=purchasedetail.sno) inner join taxplan on purchasedetail.taxper=taxplan.taxname where sdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "

        ElseIf qtype = 2 Then
            tb = "select distinct taxplan.account as acc_cd from (transferin inner join transferindetail on transferin.sno=transferindetail.sno) inner join taxplan on transferindetail.taxper=taxplan.taxname where sdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
        ElseIf qtype = 3 Then
            tq1 = "select distinct taxplan.account as acc_cd from (purchase inner join purchasedetail on purchase.sno=purchasedetail.sno) inner join taxplan on purchasedetail.taxper=taxplan.taxname where sdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
            tq2 = "select distinct taxplan.account as acc_cd from (transferin inner join transferindetail on transferin.sno=transferindetail.sno) inner join taxplan on transferindetail.taxper=taxplan.taxname where sdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
            ' UNION, not UNION ALL, so an account used by both purchases and transfers appears
            ' once.
            tb = tq1 & " UNION " & tq2
        End If

        rs22.Open(tb, CN, ADODB.CursorTypeEnum.adOpenStatic)


        ' tin becomes a comma-separated list of account codes, e.g. 101 and 205 give "101,205". It
        ' is placed unquoted inside the IN (...) lists below.
        tin = ""
        Do While Not rs22.EOF
            If tin = "" Then
                tin = rs22.Fields("acc_cd").Value()
            Else
                tin = tin & "," & rs22.Fields("acc_cd").Value()
            End If
            rs22.MoveNext()
        Loop
        ' With no taxed lines in the range, the user is told and the method returns before the
        ' grid is set up or shown.
        If tin = "" Then
            MsgBox("No Transaction Exist")
            CN.Close()
            Exit Sub
        End If

        rs4a.Open("select count(*) as qq from party where accounttype=20 and pcode in (" & tin & ")", CN, ADODB.CursorTypeEnum.adOpenStatic)
        aa10 = rs4a.Fields("qq").Value()
        ' Each tax account gets three columns (Net Sale, On Amt., tax by account name), so aa10 is
        ' the column count they need. For example, 2 accounts give aa10 = 6.
        aa10 = aa10 * 3
        rs4a.Close()
        ' Ordered by pcode. The position of an account in this recordset (bb, starting at 1) is
        ' both its column group and its slot in the hsn/inv/tot arrays. Every loop that walks rs4a
        ' relies on this same order.
        rs4a.Open("select party.* from party where accounttype=20 and pcode in (" & tin & ") order by pcode", CN, ADODB.CursorTypeEnum.adOpenStatic)
        If rs4a.RecordCount > 0 Then rs4a.MoveFirst()
        ' a0 is filled from index 1. The headers used are 17 fixed ones, 3 per account and 6
        ' totals, i.e. 23 + aa10, which fits within this bound.
        Dim a0(23 + aa3 + aa10 + 6) As Object

        totQty = 0
        totAmount = 0
        totNetAmt = 0
        Dblgst = 0
        DblCgst = 0
        DblSgst = 0
        DblIgst = 0
        totFreeVal = 0

        c = 1
        a0(c) = "Rec No"
        c = c + 1
        a0(c) = "Rec Date"
        c = c + 1
        a0(c) = "Inv No"
        c = c + 1
        a0(c) = "Inv Date"
        c = c + 1
        a0(c) = "Party"
        c = c + 1
        a0(c) = "GST No"
        c = c + 1
        a0(c) = "Address"
        c = c + 1
        a0(c) = "State Name"
        c = c + 1
        a0(c) = "S.Code"
        c = c + 1
        a0(c) = "HSN Code"
        c = c + 1
        a0(c) = "Qty"
        c = c + 1
        a0(c) = "Free"
        c = c + 1
        a0(c) = "Repl"
        c = c + 1
        a0(c) = "Amount"
        c = c + 1
        a0(c) = "Dis Amt"
        c = c + 1
        a0(c) = "Net Amt"
        c = c + 1
        a0(c) = "Free Value"
        If rs4a.RecordCount > 0 Then
            rs4a.MoveFirst()
            Do While Not rs4a.EOF
                c = c + 1
                a0(c) = "Net Sale"
                c = c + 1
                a0(c) = "On Amt."
                c = c + 1
                a0(c) = rs4a.Fields("pname").Value
                rs4a.MoveNext()
            Loop
        End If
        c = c + 1
        a0(c) = "Net Sale(T)"
        c = c + 1
        a0(c) = "Tax(T)"
        c = c + 1
        a0(c) = "TAXABLE VALUE"
        c = c + 1
        a0(c) = "CGST TAX"
        c = c + 1
        a0(c) = "SGST TAX"
        c = c + 1
        a0(c) = "IGST TAX"

        ' Only slots 1 to the number of tax accounts are used. Slot n belongs to the nth account
        ' in rs4a.
        Dim hsnTax(aa10) As Object
        Dim totTax(aa10) As Object
        Dim hsnOnAmt(aa10) As Object
        Dim totOnAmt(aa10) As Object
        Dim hsnNetSale(aa10) As Object
        Dim totNetSale(aa10) As Object
        Dim invNetSale(aa10) As Object
        Dim invOnAmt(aa10) As Object
        Dim invTax(aa10) As Object

        myform.MSHFlexGrid1.Rows = 5
        ' c now equals the header count, and header a0(r) goes to grid column r - 1.
        myform.MSHFlexGrid1.set_Cols(c)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        For r = 1 To c
            myform.MSHFlexGrid1.set_TextMatrix(0, r - 1, a0(r))
            ' Headers 9, 11, 12 and 13 (S.Code, Free, Repl, Amount) get the narrow width.
            If r = 9 Or r = 11 Or r = 12 Or r = 13 Then
                myform.MSHFlexGrid1.set_ColWidth(r - 1, 800)
            Else
                myform.MSHFlexGrid1.set_ColWidth(r - 1, 1500)
            End If
            myform.MSHFlexGrid1.set_ColAlignment(r - 1, 7)
        Next
        ' These widths override the loop above, so they must stay after it.
        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 2500)
        myform.MSHFlexGrid1.set_ColWidth(5, 2000)
        myform.MSHFlexGrid1.set_ColWidth(6, 2500)

        ' The first ten columns (record details and HSN code) are re-aligned with value 1,
        ' replacing the 7 set in the loop.
        For i = 0 To 9
            myform.MSHFlexGrid1.set_ColAlignment(i, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(i, 1)
        Next

        ' Set after the widths and alignments. The first two columns (Rec No, Rec Date) stay fixed
        ' while the rest scroll.
        myform.MSHFlexGrid1.FixedCols = 2
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "HSN Purchase Copy Date Wise"
        myform.Label3.Text = "HSN Purchase Copy Date Wise From " & Format(cdt1, "dd/MM/yyyy") & " To " & Format(cdt2, "dd/MM/yyyy")
        ' The form is shown before any data rows are written.
        myform.Show()


        r = 1
        f = 0
        gtot1 = 0

        CN.Execute("update product set prodpack='' where prodpack=null")
        Dim rsc As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        If qtype = 1 Then
            ' One row per purchase in the range. ttp tags the source ("1" purchase, "2" transfer)
            ' for the detail query chosen later. Only purchases with gross > 0 are listed.
            tq = "SELECT '1' AS ttp,purchase.sno,purchase.sdate, purchase.invno, purchase.invdate, party.pname, party.address1, party.bstno, iif(isnull(StateMaster.StateName),'',StateMaster.StateName) as StateName,iif(isnull(StateMaster.StateCode ),'',StateMaster.StateCode) as StateCode FROM (purchase LEFT JOIN party ON purchase.pcode = party.pcode) LEFT JOIN StateMaster ON party.statecode = StateMaster.StateCode WHERE purchase.gross>0 and purchase.sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# ORDER BY purchase.sdate, purchase.autoinc"
        ElseIf qtype = 2 Then
            tq = "SELECT '2' AS ttp,transferin.sno,transferin.sdate, transferin.invno, transferin.invdate, party.pname, party.address1, party.bstno, iif(isnull(StateMaster.StateName),'',StateMaster.StateName) as StateName,iif(isnull(StateMaster.StateCode ),'',StateMaster.StateCode) as StateCode FROM (transferin LEFT JOIN party ON transferin.pcode = party.pcode) LEFT JOIN StateMaster ON party.statecode = StateMaster.StateCode WHERE transferin.sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# ORDER BY transferin.sdate, transferin.autoinc"

        ElseIf qtype = 3 Then
            ' autoinc is selected so the ORDER BY at the end of tq2 can sort the combined rows by
            ' date, then autoinc.
            tq1 = "SELECT purchase.autoinc, '1' AS ttp,purchase.sno,purchase.sdate, purchase.invno, purchase.invdate, party.pname, party.address1, party.bstno, iif(isnull(StateMaster.StateName),'',StateMaster.StateName) as StateName,iif(isnull(StateMaster.StateCode ),'',StateMaster.StateCode) as StateCode FROM (purchase LEFT JOIN party ON purchase.pcode = party.pcode) LEFT JOIN StateMaster ON party.statecode = StateMaster.StateCode WHERE purchase.gross>0 and purchase.sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# "
            tq2 = "SELECT transferin.autoinc,'2' AS ttp,transferin.sno,transferin.sdate, transferin.invno, transferin.invdate, party.pname, party.address1, party.bstno, iif(isnull(StateMaster.StateName),'',StateMaster.StateName) as StateName,iif(isnull(StateMaster.StateCode ),'',StateMaster.StateCode) as StateCode FROM (transferin LEFT JOIN party ON transferin.pcode = party.pcode) LEFT JOIN StateMaster ON party.statecode = StateMaster.StateCode WHERE transferin.sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# ORDER BY sdate, autoinc"
            ' UNION ALL keeps every purchase and transfer row, even ones identical in all selected
            ' columns.
            tq = tq1 & " UNION ALL " & tq2
        End If

        rs5.Open(tq, CN, ADODB.CursorTypeEnum.adOpenStatic)

        invNetSaleT = 0
        invTaxable = 0
        invTaxT = 0
        invCgst = 0
        invSgst = 0
        invIgst = 0
        gtot2 = 0
        ' Invoice count for the "G Total:" label. The static cursor gives a usable RecordCount.
        gtot2 = rs5.RecordCount

        Do While Not rs5.EOF
            sno = rs5.Fields("sno").Value()
            f = 0
            ' The previous invoice's subtotal is written here, when the next invoice starts. gtot1
            ' counts the HSN groups of that invoice, so an invoice with a single group gets no
            ' subtotal row.
            If gtot1 > 1 Then

                For ip = 9 To c - 1
                    myform.MSHFlexGrid1.col = ip
                    myform.MSHFlexGrid1.Row = r
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Next
                myform.MSHFlexGrid1.set_TextMatrix(r, 9, "TOTAL : " & gtot1)
                myform.MSHFlexGrid1.set_TextMatrix(r, 10, invQty)
                myform.MSHFlexGrid1.set_TextMatrix(r, 11, IIf(IsDBNull(invFree), 0, invFree))
                myform.MSHFlexGrid1.set_TextMatrix(r, 12, IIf(IsDBNull(invRepl), 0, invRepl))
                myform.MSHFlexGrid1.set_TextMatrix(r, 13, invAmount)
                myform.MSHFlexGrid1.set_TextMatrix(r, 14, IIf(IsDBNull(invDis), 0, invDis))
                myform.MSHFlexGrid1.set_TextMatrix(r, 15, invNetAmt)
                myform.MSHFlexGrid1.set_TextMatrix(r, 16, IIf(IsDBNull(invFreeVal), 0, invFreeVal))
                a = 16
                ify = 1
                vat2 = ify
                ' bb still holds one past the last account slot from the previous invoice's loops,
                ' so this covers slots 1..N. Column 17 (a + 1) is the first "Net Sale" column.
                Do While vat2 < bb
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invNetSale(vat2)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 1, Format(Val(invOnAmt(vat2)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 2, Format(Val(invTax(vat2)), "########0.00"))
                    vat2 = vat2 + 1
                    ify = ify + 3
                Loop
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invNetSaleT), "########0.00"))
                ify = ify + 1
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invTaxT), "########0.00"))
                ify = ify + 1
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invTaxable), "########0.00"))
                ify = ify + 1
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invCgst), "########0.00"))
                ify = ify + 1
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invSgst), "########0.00"))
                ify = ify + 1
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invIgst), "########0.00"))

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                r = r + 1

            End If
            ' Per-invoice accumulators are cleared only after the subtotal above has been written
            ' from them.
            gtot1 = 0
            invQty = 0
            invFree = 0
            invRepl = 0
            invDis = 0
            invFreeVal = 0
            invNetAmt = 0
            invAmount = 0
            invNetSaleT = 0
            invTaxable = 0
            invTaxT = 0
            invCgst = 0
            invSgst = 0
            invIgst = 0
            ' Clears the per-account invoice slots in the same rs4a order used to fill them.
            bb = 1
            If rs4a.RecordCount > 0 Then
                rs4a.MoveFirst()
                Do While Not rs4a.EOF
                    invNetSale(bb) = 0
                    invOnAmt(bb) = 0
                    invTax(bb) = 0
                    bb = bb + 1
                    rs4a.MoveNext()
                Loop
            End If
            ' Bolds the first seven columns of the row that carries this invoice's header fields.
            For ip = 0 To 6
                myform.MSHFlexGrid1.col = ip
                myform.MSHFlexGrid1.Row = r

                myform.MSHFlexGrid1.CellFontBold = True
            Next
            ' Purchases show the bare sno. Transfers are prefixed "TIN-". Detail quantities and
            ' amounts are summed per ProdPack (HSN code), with null ProdPack returned as ''.
            If CStr(rs5.Fields("ttp").Value()) = "1" Then
                ' Quotes in sno are doubled because the value is embedded in a quoted SQL literal.
                s1 = "SELECT Sum(qtybilled) AS ss, Sum(qtyfree) AS ssfree, Sum(qtyrepl) AS ssrepl, Sum(total) AS sss, Sum(discountamount) AS sssdis, Sum(qtyfree*purchasedetail.purchaserate) AS esssfree,iif(isnull(product.ProdPack),'',product.ProdPack) AS Prodpack FROM purchasedetail LEFT JOIN product ON purchasedetail.pno1 = product.pno1 WHERE purchasedetail.sno='" & Replace(sno, "'", "''") & "' GROUP BY iif(isnull(product.ProdPack),'',product.ProdPack) order by iif(isnull(product.ProdPack),'',product.ProdPack)"
                myform.MSHFlexGrid1.set_TextMatrix(r, f, sno)
                f = f + 1
            Else
                myform.MSHFlexGrid1.set_TextMatrix(r, f, "TIN-" & sno)
                f = f + 1
                s1 = "SELECT Sum(qtybilled) AS ss, Sum(qtyfree) AS ssfree, Sum(qtyrepl) AS ssrepl, Sum(total) AS sss, Sum(discountamount) AS sssdis, Sum(qtyfree*transferindetail.purchaserate) AS esssfree,iif(isnull(product.ProdPack),'',product.ProdPack) AS Prodpack FROM transferindetail LEFT JOIN product ON transferindetail.pno1 = product.pno1 WHERE transferindetail.sno='" & Replace(sno, "'", "''") & "' GROUP BY iif(isnull(product.ProdPack),'',product.ProdPack) order by iif(isnull(product.ProdPack),'',product.ProdPack)"
            End If
            ' Header fields go only on the invoice's first row. Later HSN rows of the same invoice
            ' leave columns 0–8 blank.
            myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(rs5.Fields("sdate").Value(), "dd/MM/yy"))
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("invno").Value().ToString())
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(rs5.Fields("invdate").Value(), "dd/MM/yy"))
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("pname").Value().ToString())
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("bstno").Value().ToString())
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("address1").Value().ToString())
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("StateName").Value().ToString())
            f = f + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, f, rs5.Fields("StateCode").Value().ToString())
            f = f + 1

            If rsc.State = 1 Then rsc.Close()
            rsc.Open(s1, CN, ADODB.CursorTypeEnum.adOpenStatic)
            If rsc.RecordCount > 0 Then
                rsc.MoveFirst()

            End If
            Do While Not rsc.EOF
                ' Counts every HSN group returned, including groups skipped below for having no
                ' quantity.
                gtot1 = gtot1 + 1

                hsncode = rsc.Fields("ProdPack").Value()
                Rval = rsc.Fields("ss").Value()
                dval = rsc.Fields("ssfree").Value()
                replval = rsc.Fields("ssrepl").Value()
                lval_total = rsc.Fields("SSS").Value()
                aclval = rsc.Fields("sssdis").Value()
                scheme_discount = rsc.Fields("esssfree").Value()

                ' The per-account HSN slots are cleared for each group, so each HSN row shows only
                ' its own tax.
                bb = 1
                If rs4a.RecordCount > 0 Then
                    rs4a.MoveFirst()

                    Do While Not rs4a.EOF

                        hsnTax(bb) = 0
                        hsnOnAmt(bb) = 0
                        hsnNetSale(bb) = 0

                        bb = bb + 1
                        rs4a.MoveNext()
                    Loop
                End If

                ' A group with no billed, free or replaced quantity gets no grid row and adds
                ' nothing to any total.
                If ((Rval > 0) Or (dval > 0) Or (replval > 0)) Then

                    ' Columns 0–8 hold invoice header fields, so HSN data starts at column 9.
                    f = 9
                    If (rsc.Fields("prodpack").Value() = "" Or IsDBNull(rsc.Fields("prodpack").Value())) Then
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, "BLANK HSN")
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, rsc.Fields("prodpack").Value())
                    End If

                    f = f + 1

                    If Rval > 0 Then
                        ' Fractional quantities are shown to one decimal, and the rounded figure
                        ' is what goes into the totals. For example, 2.46 is shown and added as
                        ' 2.5.
                        If Not (Int(Rval) - Rval = 0) Then
                            Rval = Format(Val(Rval), "########0.0")
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, Rval)

                        totQty = totQty + Rval
                        invQty = invQty + Rval
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)
                    End If
                    f = f + 1
                    If dval > 0 Then
                        If Not (Int(dval) - dval = 0) Then
                            dval = Format(Val(dval), "########0.0")
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, dval)
                        totFree = totFree + dval
                        invFree = invFree + dval
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)
                    End If
                    f = f + 1
                    If replval > 0 Then
                        If Not (Int(replval) - replval = 0) Then
                            replval = Format(Val(replval), "########0.0")
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(r, f, replval)

                        totRepl = totRepl + replval
                        invRepl = invRepl + replval

                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)

                    End If
                    f = f + 1
                    fnamt = 0
                    disamt = 0
                    If lval_total > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(Val(lval_total), "########0.00"))
                        fnamt = lval_total
                        totAmount = totAmount + lval_total
                        invAmount = invAmount + lval_total
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)
                    End If
                    f = f + 1
                    If aclval > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(Val(aclval), "########0.00"))
                        disamt = aclval
                        totDis = totDis + aclval
                        invDis = invDis + aclval
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)
                    End If
                    f = f + 1
                    ' Net = amount − discount. For example, 1000 − 50 gives 950.00.
                    myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(Val(fnamt - disamt), "########0.00"))
                    totNetAmt = totNetAmt + (fnamt - disamt)
                    invNetAmt = invNetAmt + (fnamt - disamt)
                    ' disamt is reused below for the free value, so it is cleared here.
                    disamt = 0
                    f = f + 1
                    If scheme_discount > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, Format(Val(scheme_discount), "########0.00"))
                        disamt = scheme_discount
                        totFreeVal = totFreeVal + scheme_discount
                        invFreeVal = invFreeVal + scheme_discount
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(r, f, 0)
                    End If
                    ' taxCol is the Free Value column (16). The per-account groups start at taxCol
                    ' + 1.
                    taxCol = f
                    hsnCgst = 0
                    hsnSgst = 0
                    hsnIgst = 0
                    If rsc1.State = 1 Then rsc1.Close()
                    ' Reads the individual detail lines of this invoice whose product has this HSN
                    ' code. For qtype 3, the detail table of the invoice's source (ttp) is read.
                    If qtype = 3 Then
                        tq1 = "select total as amount,discountper as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate,discountper,mrp,0 as orgrate from purchasedetail where sno='" & Replace(sno, "'", "''") & "' and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & Replace(hsncode, "'", "''") & "') "
                        tq2 = "select total as amount,discountper as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate,discountper,mrp,0 as orgrate from transferindetail where sno='" & Replace(sno, "'", "''") & "' and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & Replace(hsncode, "'", "''") & "') "
                        If CStr(rs5.Fields("ttp").Value()) = "2" Then tq1 = tq2
                    Else
                        If qtype = 1 Then
                            tq1 = "select total as amount,discountper as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate,discountper,mrp,0 as orgrate from purchasedetail where sno='" & Replace(sno, "'", "''") & "' and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & Replace(hsncode, "'", "''") & "') "
                        ElseIf qtype = 2 Then
                            tq1 = "select total as amount,discountper as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate,discountper,mrp,0 as orgrate from transferindetail where sno='" & Replace(sno, "'", "''") & "' and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & Replace(hsncode, "'", "''") & "') "
                        End If

                    End If

                    rsc1.Open(tq1, CN, ADODB.CursorTypeEnum.adOpenStatic)

                    If rsc1.RecordCount > 0 Then rsc1.MoveFirst()
                    tx = 0
                    dis_total = 0
                    Do While Not rsc1.EOF
                        amt = rsc1.Fields("amount").Value()
                        dis = rsc1.Fields("discount").Value()
                        cess_on_amount = 0
                        tg = rsc1.Fields("taxper").Value()
                        qty = rsc1.Fields("quantity").Value()
                        free1 = rsc1.Fields("freequantity").Value()
                        rate1 = rsc1.Fields("rate").Value()
                        discp = rsc1.Fields("discountper").Value()
                        dblMRP = rsc1.Fields("mrp").Value()
                        If rs4.State = 1 Then rs4.Close()
                        ' Tax plan rows for the line's tax name, in orderby sequence. Order
                        ' matters because later rows (surcharges, calculateon) build on taxes from
                        ' earlier rows via lscash, firsttax and cess_on_amount. tx is the tax
                        ' account's party name, used for matching.
                        rs4.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan LEFT join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(tg)), "'", "''") & "' order by orderby", CN, ADODB.CursorTypeEnum.adOpenStatic)

                        orgrate = 0
                        If Not IsDBNull(rsc1.Fields("orgrate").Value()) Then
                            orgrate = Val(rsc1.Fields("orgrate").Value())

                        End If

                        ' rate1 for the calculations below comes from RG_GetSaleRate, not from the
                        ' raw rate field. orgrate is always 0 here because every detail query
                        ' selects 0 as orgrate.
                        rate1 = RG_GetSaleRate(orgrate, rsc1.Fields("rate").Value(), rs4)

                        If rs4.RecordCount > 0 Then rs4.MoveFirst()
                        oldtx = 0
                        ct = 0
                        excise_duty = 0
                        nr = 0
                        lscash = 0
                        cess_on_amount = 0
                        oamt = 0
                        lscash1 = 0
                        oldtx = 0
                        ct = 0
                        excise_duty = 0
                        nr = 0
                        lscash = 0
                        firsttax = 0
                        cess_on_amount = 0
                        oamt = 0
                        lscash1 = 0
                        ct1 = 0

                        Do While Not rs4.EOF

                            lscash1 = lscash1 + lscash
                            vtax21 = rs4.Fields("taxsur").Value()
                            vtax22 = rs4.Fields("afterbefore").Value()
                            vtax23 = rs4.Fields("taxonrate").Value()
                            vtax24 = rs4.Fields("taxonfree").Value()
                            vtax25 = rs4.Fields("calculateon").Value()
                            vtax26 = rs4.Fields("lessperonamt").Value()

                            ' taxonrate selects the base: 1 = rate × quantity, 2 = MRP × quantity,
                            ' 3 = MRP with this row's percent taken out. taxonfree decides whether
                            ' free quantity is included.
                            If vtax23 = 1 Then
                                If vtax24 = 0 Then
                                    oamt = rate1 * qty
                                    cess_value = rate1 * qty
                                Else

                                    If free_val = 0 Then
                                        oamt = rate1 * (qty + free1)
                                        cess_value = rate1 * (qty + free1)
                                    Else

                                        oamt = rate1 * (qty)
                                        cess_value = rate1 * (qty)
                                    End If

                                End If
                                If dis_amt > 0 Then
                                    dis = dis_amt
                                Else
                                    ' Discount is a percentage of the base, rounded to two
                                    ' decimals. For example, 1000 at 5% gives 50.00.
                                    dis = Format(cess_value * discp / 100, "##########0.00")
                                End If
                                If dblvat > 0 Then
                                    dis = dis + dblvat
                                End If

                            ElseIf vtax23 = 2 Then

                                If vtax24 = 0 Then
                                    oamt = dblMRP * qty
                                Else
                                    If free_val = -1 Then
                                        oamt = dblMRP * qty
                                    Else
                                        oamt = dblMRP * (qty + free1)
                                    End If
                                End If
                                dis = 0
                            ElseIf vtax23 = 3 Then

                                If vtax24 = 0 Then
                                    ' Takes the tax back out of MRP. For example, MRP 118 at 18%
                                    ' for qty 1 gives 100/118 × 118 = 100.
                                    oamt = (100 / (100 + Val(rs4.Fields("percent").Value))) * dblMRP * qty

                                Else
                                    If free_val = -1 Then
                                        oamt = (100 / (100 + Val(rs4.Fields("percent").Value))) * dblMRP * qty
                                    Else
                                        oamt = (100 / (100 + Val(rs4.Fields("percent").Value))) * dblMRP * (qty + free1)
                                    End If
                                End If
                                dis = 0
                            End If

                            ' With calculateon 2 the base excludes taxes already computed for this
                            ' line. Otherwise lscash is added, so this row is taxed on a
                            ' tax-inclusive amount.
                            If vtax25 = 2 Then
                                oamt = oamt
                            Else
                                oamt = oamt + lscash
                            End If
                            If Not vtax26 = 0 Then
                                ' lessperonamt reduces the base by that percentage. For example,
                                ' 1000 with 10 gives 900.
                                oamt = oamt - (oamt * vtax26 / 100)
                            End If

                            If Not OCharges = 0 Then
                                oamt = oamt + (OCharges * qty)

                            End If
                            If discper > 0 Then
                                dis = dis - (dis * discper / 100)
                            End If
                            mytax1 = 0
                            mytax = oamt
                            nr = mytax
                            If Val(rs4.Fields("percent").Value()) >= 0 Then
                                ' taxsur 2 taxes an earlier tax instead of the amount. The base
                                ' becomes the first tax of the line or the running cess_on_amount.
                                If rs4.Fields("taxsur").Value() = 2 Then
                                    If vtax25 = 2 Then
                                        nr = firsttax
                                    Else
                                        nr = cess_on_amount
                                    End If

                                End If
                                ' afterbefore 1 applies the percent after the discount. For
                                ' example, with nr 1000, dis 50 and 9%: 85.50 here against 90.00
                                ' in the other branch.
                                If rs4.Fields("afterbefore").Value() = 1 Then
                                    ' taxsur 3 amounts are subtracted from mytax and collected in
                                    ' aa30. They leave mytax1 at 0, so they add nothing to the
                                    ' account tax columns.
                                    If rs4.Fields("taxsur").Value() = 3 Then
                                        cess_on_amount_per = (cess_on_amount - cess_on_amount_per) + ((nr - dis) * rs4.Fields("percent").Value() / 100)
                                        aa30 = aa30 + ((nr - dis) * rs4.Fields("percent").Value() / 100)
                                        mytax = mytax - (((nr - dis) * rs4.Fields("percent").Value()) / 100)
                                    Else
                                        cess_on_amount = (cess_on_amount - cess_on_amount_per) + ((nr - dis) * rs4.Fields("percent").Value() / 100)
                                        lscash = lscash + ((nr - dis) * rs4.Fields("percent").Value() / 100)
                                        mytax1 = ((nr - dis) * rs4.Fields("percent").Value()) / 100
                                        mytax = mytax + (((nr - dis) * rs4.Fields("percent").Value()) / 100)
                                        oldtx = (nr - dis)
                                    End If
                                Else

                                    If rs4.Fields("taxsur").Value() = 3 Then
                                        cess_on_amount_per = (cess_on_amount - cess_on_amount_per) + (((nr - dis) * rs4.Fields("percent").Value()) / 100)
                                        aa30 = aa30 + (((nr - dis) * rs4.Fields("percent").Value()) / 100)
                                        mytax = mytax - (((nr - dis) * rs4.Fields("percent").Value()) / 100)
                                    Else
                                        cess_on_amount = (cess_on_amount - cess_on_amount_per) + (((nr) * rs4.Fields("percent").Value()) / 100)
                                        lscash = lscash + (((nr) * rs4.Fields("percent").Value()) / 100)
                                        mytax1 = (((nr) * rs4.Fields("percent").Value()) / 100)

                                        mytax = mytax + (((nr) * rs4.Fields("percent").Value()) / 100)
                                        oldtx = nr
                                    End If
                                End If
                                ' firsttax holds lscash from the first row that produced a tax,
                                ' for taxsur 2 rows later in this line.
                                If firsttax = 0 Then
                                    firsttax = lscash
                                End If
                                If rs4.Fields("taxsur").Value() = 1 Then
                                    nr = mytax
                                ElseIf rs4.Fields("taxsur").Value() = 3 Then
                                    nr = mytax
                                End If
                                tt = 0
                                bb = 1
                                If rs4a.RecordCount > 0 Then rs4a.MoveFirst()
                                Do While Not rs4a.EOF
                                    ' The tax plan row is matched to its report column by account
                                    ' name (party pname), not by code.
                                    If rs4.Fields("tx").Value = rs4a.Fields("pname").Value Then
                                        ' GSTTYPE 0 is SGST, 1 is IGST and 2 is CGST. Only SGST
                                        ' and IGST rows add to taxableAmount, so a line taxed with
                                        ' both SGST and CGST counts its base once.
                                        If rs4.Fields("GSTTYPE").Value = 0 Then
                                            ' Each amount is rounded to two decimals before it is
                                            ' added. Totals are therefore sums of rounded figures.
                                            hsnSgst = hsnSgst + Format(Val(mytax1), "########0.00")
                                            totSgst = totSgst + Format(Val(mytax1), "########0.00")
                                            taxableAmount = taxableAmount + Format(Val(oldtx), "########0.00")
                                        ElseIf rs4.Fields("GSTTYPE").Value = 1 Then
                                            hsnIgst = hsnIgst + Format(Val(mytax1), "########0.00")
                                            totIgst = totIgst + Format(Val(mytax1), "########0.00")
                                            taxableAmount = taxableAmount + Format(Val(oldtx), "########0.00")
                                        ElseIf rs4.Fields("GSTTYPE").Value = 2 Then
                                            hsnCgst = hsnCgst + Format(Val(mytax1), "########0.00")
                                            totCgst = totCgst + Format(Val(mytax1), "########0.00")
                                        End If

                                        ' Each tax is added to the invoice, HSN-row and
                                        ' grand-total slots of the same account. The three levels
                                        ' therefore stay consistent.
                                        invTax(bb) = Val(invTax(bb)) + Format(Val(mytax1), "########0.00")
                                        ' Net sale uses the detail row's amount less its "discount"
                                        ' percentage, not the recomputed dis. In the query,
                                        ' "discount" is the discountper column.
                                        invNetSale(bb) = Val(invNetSale(bb)) + (rsc1.Fields("amount").Value() - rsc1.Fields("amount").Value() * rsc1.Fields("discount").Value() / 100)
                                        invOnAmt(bb) = Val(invOnAmt(bb)) + Format(Val(oldtx), "########0.00")
                                        hsnTax(bb) = Val(hsnTax(bb)) + Format(Val(mytax1), "########0.00")
                                        hsnOnAmt(bb) = Val(hsnOnAmt(bb)) + Format(Val(oldtx), "########0.00")
                                        hsnNetSale(bb) = Val(hsnNetSale(bb)) + (rsc1.Fields("amount").Value() - rsc1.Fields("amount").Value() * rsc1.Fields("discount").Value() / 100)
                                        totTax(bb) = Val(totTax(bb)) + Format(Val(mytax1), "########0.00")
                                        totOnAmt(bb) = Val(totOnAmt(bb)) + Format(Val(oldtx), "########0.00")
                                        totNetSale(bb) = Val(totNetSale(bb)) + (rsc1.Fields("amount").Value() - rsc1.Fields("amount").Value() * rsc1.Fields("discount").Value() / 100)
                                    End If
                                    bb = bb + 1
                                    rs4a.MoveNext()
                                Loop
                            End If
                            rs4.MoveNext()

                        Loop

                        rsc1.MoveNext()

                    Loop
                    ' Writes this HSN row's per-account groups, three columns each, starting right
                    ' after Free Value.
                    a = taxCol
                    ify = 1
                    vat2 = ify
                    Do While vat2 < bb
                        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnNetSale(vat2)), "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 1, Format(Val(hsnOnAmt(vat2)), "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 2, Format(Val(hsnTax(vat2)), "########0.00"))
                        hsnTaxSum = hsnTaxSum + Format(Val(hsnTax(vat2)), "########0.00")
                        vat2 = vat2 + 1
                        ify = ify + 3
                    Loop
                    ' The HSN taxable value is written under both "Net Sale(T)" and "TAXABLE
                    ' VALUE".
                    hsnTaxable = taxableAmount
                    invNetSaleT = invNetSaleT + taxableAmount
                    invTaxT = invTaxT + hsnTaxSum
                    invCgst = invCgst + hsnCgst
                    invSgst = invSgst + hsnSgst
                    invIgst = invIgst + hsnIgst
                    invTaxable = invTaxable + taxableAmount
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnTaxable), "########0.00"))
                    ify = ify + 1
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnTaxSum), "########0.00"))
                    ify = ify + 1
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnTaxable), "########0.00"))
                    ify = ify + 1
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnCgst), "########0.00"))
                    ify = ify + 1
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnSgst), "########0.00"))
                    ify = ify + 1
                    myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(hsnIgst), "########0.00"))
                    totTaxable = totTaxable + hsnTaxable
                    totTaxT = totTaxT + hsnTaxSum
                    ' The per-HSN sums are cleared here so the next group starts from zero.
                    ' hsnCgst/Sgst/Igst are cleared before the next group's detail lines are read.
                    hsnTaxable = 0
                    taxableAmount = 0
                    hsnTaxSum = 0
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    r = r + 1
                End If

                rsc.MoveNext()
            Loop
            rs5.MoveNext()
        Loop
        ' The last invoice's subtotal is written here because the loop writes a subtotal only when
        ' a following invoice starts.
        If gtot1 > 1 Then

            For ip = 9 To c - 1
                myform.MSHFlexGrid1.col = ip
                myform.MSHFlexGrid1.Row = r
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            Next
            myform.MSHFlexGrid1.set_TextMatrix(r, 9, "TOTAL : " & gtot1)
            myform.MSHFlexGrid1.set_TextMatrix(r, 10, invQty)
            myform.MSHFlexGrid1.set_TextMatrix(r, 11, IIf(IsDBNull(invFree), 0, invFree))
            myform.MSHFlexGrid1.set_TextMatrix(r, 12, IIf(IsDBNull(invRepl), 0, invRepl))
            myform.MSHFlexGrid1.set_TextMatrix(r, 13, invAmount)
            myform.MSHFlexGrid1.set_TextMatrix(r, 14, IIf(IsDBNull(invDis), 0, invDis))
            myform.MSHFlexGrid1.set_TextMatrix(r, 15, invNetAmt)
            myform.MSHFlexGrid1.set_TextMatrix(r, 16, IIf(IsDBNull(invFreeVal), 0, invFreeVal))
            a = 16
            ify = 1
            vat2 = ify
            Do While vat2 < bb
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invNetSale(vat2)), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 1, Format(Val(invOnAmt(vat2)), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 2, Format(Val(invTax(vat2)), "########0.00"))
                vat2 = vat2 + 1
                ify = ify + 3
            Loop
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invNetSaleT), "########0.00"))
            ify = ify + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invTaxT), "########0.00"))
            ify = ify + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invTaxable), "########0.00"))
            ify = ify + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invCgst), "########0.00"))
            ify = ify + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invSgst), "########0.00"))
            ify = ify + 1
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(invIgst), "########0.00"))
        End If

        ' Leaves a blank row before the grand total.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        r = r + 2
        myform.MSHFlexGrid1.set_TextMatrix(r, 9, "G Total:" & gtot2)
        myform.MSHFlexGrid1.set_TextMatrix(r, 10, Val(totQty))
        myform.MSHFlexGrid1.set_TextMatrix(r, 11, Val(totFree))
        myform.MSHFlexGrid1.set_TextMatrix(r, 12, Val(totRepl))
        myform.MSHFlexGrid1.set_TextMatrix(r, 13, Format(Val(totAmount), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(r, 14, Format(Val(totDis), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(r, 15, Format(Val(totNetAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(r, 16, Format(Val(totFreeVal), "########0.00"))
        ' a is set to 16, the Free Value column, so the grand-total groups line up with the
        ' per-account headers.
        a = 16
        If rs4a.RecordCount > 0 Then rs4a.MoveFirst()
        ify = 1
        vat2 = 1
        Do While Not rs4a.EOF
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totNetSale(vat2)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 1, Format(Val(totOnAmt(vat2)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(r, a + ify + 2, Format(Val(totTax(vat2)), "########0.00"))
            rs4a.MoveNext()
            ify = ify + 3
            vat2 = vat2 + 1
        Loop
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totTaxable), "########0.00"))
        ify = ify + 1
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totTaxT), "########0.00"))
        ify = ify + 1
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totTaxable), "########0.00"))
        ify = ify + 1
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totCgst), "########0.00"))
        ify = ify + 1
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totSgst), "########0.00"))
        ify = ify + 1
        myform.MSHFlexGrid1.set_TextMatrix(r, a + ify, Format(Val(totIgst), "########0.00"))
        ' c is reused as the column counter because the header count is no longer needed.
        For c = 9 To (myform.MSHFlexGrid1.get_Cols - 1)

            myform.MSHFlexGrid1.Row = r
            myform.MSHFlexGrid1.Col = c
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next c
        ' Logs the report title and at most the first 200 characters of the caption.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        CN.Close()

    End Sub

End Class
