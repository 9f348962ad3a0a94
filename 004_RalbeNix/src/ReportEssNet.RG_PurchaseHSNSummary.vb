Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per HSN code (product.ProdPack), then a yellow
    ''' TOTAL row. qtype 1 reads purchases, 2 reads transfers in and 3 reads both; any other
    ''' value leaves the queries empty. p_Dt1 and p_Dt2 go inside Jet # date delimiters as
    ''' given, while cdt1 and cdt2 must be dd/MM/yyyy text because Mid cuts them apart further
    ''' down.
    ''' </summary>
    Public Sub RG_PurchaseHSNSummary(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Object, ByVal cdt2 As Object, ByVal qtype As Integer, ByVal Sreturn As String, ByVal Treturn As String, ByVal LoginOperator As Object)
        Dim qstr, sstr As String
        Dim taxTotal, gtotalsgsttax, gtotalcgsttax, gtotaligsttax, totaldiscountamount, Tot_tsamt_Disc, totaladdtaxeonfree, Tot_etpamt_Disc As Double
        Dim dqstr, p_str As String
        Dim Prog_Id As Integer
        Dim ssdispamt, aldiscamt As Double
        Dim gst_pc_tax_afterbefore As Boolean
        Dim gst_pc_tax_margstaxamt, lessatmrpqty, addqtyprofit, gst_pc_tax_igst As Double
        Dim sexno As Integer
        Dim grandTaxTotal, grandTaxable As Double
        ' Under On Error Resume Next no error reaches the caller. A failed query or field read
        ' is passed over, and the code carries on with whatever the variables already hold.
        On Error Resume Next
        Dim g As New clsPmsErrorLog
        Dim k As Connection
        k = New Connection
        k.Open(constring)
        Dim tp_am, tax1amt2, tot_tax_on_amt, taxable, total, mrp, discper, frqty, qty, disc, taxableamt, gst_pc_tax_halfamt, less, tot_proftr_am, gst_pc_tax_taxsur, gst_pc_tax_tot1, taxon_amt, gst_pc_tax_tot3 As Double
        Dim sno, sstr1, pprate, p_val, tax As String
        Dim x As Integer
        Dim lastamt, totalsgsttax, totalcgsttax, totaligsttax As Double
        Dim p_mrp_per As String
        Dim Tot_tpamt_Disc, Tot_etsamt_Disc As Double
        Dim p_count, p_nos, sexno1, p_extra As Integer
        Dim tddisp, isamt, esplamt, eslamt, totfreeval, nptr, splamt, totalnetdisc As Double
        Dim pp3 As Long
        Dim Sprogress As String
        Dim poss3, _cnt As Integer
        Dim ssdispamt1, esfreee1, ssampamt1, srepqty1, frqty1, tqty1, st, lst, taxonfreeeamt, taxonaccs, perofamt, gamt2, tax1amt, tmpcgstqty, gst_pc_tax_tot2, taxonamt2 As Double
        Dim sord, b As Integer
        Dim pcqty As Double = 0
        Dim piqty As Double = 0
        Dim p_pc_pc_qty As Double = 0
        Dim p_pc_pi_qty As Double = 0
        Dim gq, gr, gs, gt, gu, gv, gw, gx, gy As New Recordset

        p_extra = 0
        p_count = 0
        If qtype = 1 Then
            qstr = "select distinct taxplan.account as acc_cd from (purchase inner join purchasedetail on purchase.sno=purchasedetail.sno) inner join taxplan on purchasedetail.taxper=taxplan.taxname where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
        ElseIf qtype = 2 Then
            qstr = "select distinct taxplan.account as acc_cd from (transferin inner join transferindetail on transferin.sno=transferindetail.sno) inner join taxplan on transferindetail.taxper=taxplan.taxname where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
        ElseIf qtype = 3 Then
            sstr = "select distinct taxplan.account as acc_cd from (purchase inner join purchasedetail on purchase.sno=purchasedetail.sno) inner join taxplan on purchasedetail.taxper=taxplan.taxname where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            sstr1 = "select distinct taxplan.account as acc_cd from (transferin inner join transferindetail on transferin.sno=transferindetail.sno) inner join taxplan on transferindetail.taxper=taxplan.taxname where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            qstr = sstr & " UNION " & sstr1
        End If
        gu = Nothing
        gu = New Recordset
        ' Static cursors are used throughout because the code relies on RecordCount,
        ' AbsolutePosition and MoveFirst, which a forward-only cursor does not provide.
        gu.Open(qstr, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        sno = ""
        ' Joins the tax account codes, unquoted, into a comma list for the IN clauses below.
        ' For qtype 3 the UNION has already removed duplicates.
        Do While Not gu.EOF
            If sno = "" Then
                sno = gu("acc_cd").Value
            Else
                sno = sno & "," & CStr(gu("acc_cd").Value)
            End If
            gu.MoveNext()
        Loop
        If Not IsNothing(gu) Then
            If gu.State = 1 Then gu.Close()
            gu = Nothing
        End If
        ' No tax account used in the range means there is nothing to report, so the grid is
        ' never set up.
        If sno = "" Then
            MsgBox("No Transaction Exist")
            Exit Sub
        End If
        gs = Nothing
        gs = New Recordset
        ' Each tax account (accounttype 20) gets three grid columns, so p_count below becomes
        ' three times the account count: 2 accounts give 6.
        gs.Open("select count(*) as qq from party where accounttype=20 and pcode in (" & sno & ")", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        p_count = gs("qq").Value
        p_count = p_count * 3
        If Not IsNothing(gs) Then
            If gs.State = 1 Then gs.Close()
            gs = Nothing
        End If
        gs = Nothing
        gs = New Recordset
        gs.Open("select party.* from party where accounttype=20 and pcode in (" & sno & ") order by pcode", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If gs.RecordCount > 0 Then
            gs.MoveFirst()
        End If
        ' Header texts go in from index 1. The highest index used is 9 fixed + p_count + 8
        ' trailing, which is 23 for a p_count of 6 and stays under the bound of 36.
        Dim str(23 + p_extra + p_count + 7) As String
        Tot_tpamt_Disc = 0
        Tot_etsamt_Disc = 0
        totalnetdisc = 0
        esplamt = 0
        splamt = 0
        eslamt = 0
        nptr = 0
        totfreeval = 0

        p_nos = 1
        str(p_nos) = "HSN CODE"
        p_nos = p_nos + 1
        str(p_nos) = "UQC"
        p_nos = p_nos + 1
        str(p_nos) = "QTY"
        p_nos = p_nos + 1
        str(p_nos) = "FREE"
        p_nos = p_nos + 1
        str(p_nos) = "RPL"
        p_nos = p_nos + 1
        str(p_nos) = "AMT"
        p_nos = p_nos + 1
        str(p_nos) = "DISC"
        p_nos = p_nos + 1
        str(p_nos) = "NET AMT"
        p_nos = p_nos + 1
        str(p_nos) = "FREE VALUE"

        ' Three headers per account, in pcode order. Every later per-account write walks gs in
        ' this same order and counts _cnt or b from 1, so column positions depend on gs
        ' keeping this order.
        If gs.RecordCount > 0 Then
            gs.MoveFirst()
            Do While Not gs.EOF
                p_nos = p_nos + 1
                str(p_nos) = "NET SALE"
                p_nos = p_nos + 1
                str(p_nos) = "ON AMT"
                p_nos = p_nos + 1
                str(p_nos) = gs("pname").Value
                gs.MoveNext()
            Loop
        End If
        p_nos = p_nos + 1
        str(p_nos) = "NET SALE(T)"
        p_nos = p_nos + 1
        str(p_nos) = "TAX(T)"
        p_nos = p_nos + 1
        str(p_nos) = "TAXABLE VALUE"
        p_nos = p_nos + 1
        str(p_nos) = "CGST TAX"
        p_nos = p_nos + 1
        str(p_nos) = "SGST TAX"
        p_nos = p_nos + 1
        str(p_nos) = "IGST TAX"
        p_nos = p_nos + 1
        str(p_nos) = "CGST/SGST Qty"
        p_nos = p_nos + 1
        str(p_nos) = "IGST Qty"
        ' Only indexes 1 up to the account count are used. Index 0 and the remaining p_count
        ' slots stay empty.
        Dim cgstamt(p_count), cgstamts(p_count), cgstqtys(p_count), totamt1(p_count), sgstqtys(p_count), sgstamt(p_count), taxval(p_count), netsale1(p_count), igstqtys(p_count), cgstqty(p_count), sgstqty(p_count), igstqty(p_count), sec(p_count), netsale(p_count), mpnamtt(p_count), totamt(p_count), taxvals(p_count), sec1(p_count), mpnamts(p_count), netsalet(p_count) As Object
        With myform
            .MSHFlexGrid1.Rows = 5
            ' After the header build, p_nos equals the column count. str is 1-based, hence
            ' str(x + 1).
            .MSHFlexGrid1.set_Cols(p_nos)
            .MSHFlexGrid1.Fixedrows = 1
            For x = 0 To p_nos - 1
                .MSHFlexGrid1.set_TextMatrix(0, x, str(x + 1))
                If x = 2 Or x = 3 Or x = 4 Then
                    .MSHFlexGrid1.set_ColWidth(x, 800)
                ElseIf str(x + 1) = "CGST/SGST Qty" Then
                    .MSHFlexGrid1.set_ColWidth(x, 2000)
                Else
                    .MSHFlexGrid1.set_ColWidth(x, 1500)
                End If
                ' Alignment 7 right-centers the numeric columns.
                .MSHFlexGrid1.set_ColAlignment(x, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(x, 7)
            Next
            ' These lines run after the loop, so their widths override the loop's widths. The
            ' code and unit columns get alignment 1, left-center.
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColWidth(0, 1700)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, CSng(.Label3.Font.size), System.Drawing.FontStyle.Bold)
            .Text = "Purchase HSN Summary Report"
            .Label3.Text = "Purchase HSN Summary Report From  : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            .Show()
            x = 1
            If qtype = 1 Then
                dqstr = "select pno1 from purchasedetail where sno in (select sno from purchase where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) "
            ElseIf qtype = 2 Then
                dqstr = "select pno1 from transferindetail where sno in (select sno from transferin where sdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) "
            ElseIf qtype = 3 Then
                dqstr = "select pno1 from purchasedetail where sno in (select sno from purchase where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) Union select pno1 from transferindetail where sno in (select sno from transferin where sdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) "
            End If
            gv = Nothing
            gv = New Recordset
            gv.Open(dqstr, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Do While Not gv.EOF
                If p_str = "" Then
                    p_str = gv("pno1").Value
                Else
                    p_str = p_str & "," & gv("pno1").Value
                End If
                gv.MoveNext()
            Loop
            If Not IsNothing(gv) Then
                If gv.State = 1 Then gv.Close()
                gv = Nothing
            End If
            ' "0" keeps the IN list valid when no detail rows exist; the product query then
            ' returns nothing.
            If p_str = "" Then p_str = "0"

            gw = Nothing
            gw = New Recordset
            ' Null ProdPack becomes '', so all products without an HSN code fall into one
            ' group, shown later as BLANK HSN.
            gw.Open("SELECT distinct iif(isnull(product.ProdPack),'',product.ProdPack) as ProdPack FROM product where product.pno1 in (" & p_str & ")  ", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If gw.RecordCount > 0 Then
                gw.MoveFirst()
            End If
            Do While Not gw.EOF
                poss3 = gw.AbsolutePosition
                pp3 = poss3
                Sprogress = "Commodity Wise Purchase From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                ' The progress window opens on the first HSN code. On every later one, a True
                ' from pmsProcessStatus ends the report at once and leaves the grid partly
                ' filled.
                If Val(pp3) = 1 Then
                    Prog_Id = pmsSetProcess("Please Wait !!! Preparing Report.....", Sprogress)
                ElseIf pmsProcessStatus(Prog_Id, "") Then
                    Exit Sub
                End If
                ' Doubles single quotes so the code can sit inside a quoted SQL literal.
                p_mrp_per = Replace(gw("ProdPack").Value, "'", "''")
                If qtype = 1 Then
                    ' gy splits billed and free quantity by tax class. A taxper whose first
                    ' two non-blank characters are PI counts as PI, and anything else counts
                    ' as PC. These sums feed the two quantity columns at the row end.
                    dqstr = "Select Sum(p.qtybilled) as quantity,Sum(p.qtyfree) as freequantity,p.tax from(select qtybilled,qtyfree,iif(left(ltrim(TaxPer),2)='PI','PI','PC') as tax from purchasedetail where sno in (select sno from purchase where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# ) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "')) as p group by p.tax"
                ElseIf qtype = 2 Then
                    dqstr = "Select Sum(t.qtybilled) as quantity,Sum(t.qtyfree) as freequantity,t.tax from(select qtybilled,qtyfree,iif(left(ltrim(TaxPer),2)='PI','PI','PC') as tax  from transferindetail where sno in (select sno from transferin where sdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "'))as t group by t.tax "
                ElseIf qtype = 3 Then
                    dqstr = "Select Sum(pt.quantity) as quantity,Sum(pt.freequantity) as freequantity,pt.tax from (Select Sum(p.qtybilled) as quantity,Sum(p.qtyfree) as freequantity,p.tax from(select qtybilled,qtyfree,iif(left(ltrim(TaxPer),2)='PI','PI','PC') as tax from purchasedetail where sno in (select sno from purchase where sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "')) as p group by p.tax UNION Select Sum(t.qtybilled) As quantity,Sum(t.qtyfree) As freequantity,t.tax from(Select qtybilled,qtyfree,iif(left(ltrim(TaxPer),2)='PI','PI','PC') as tax  from transferindetail where sno in (select sno from transferin where sdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "'))as t group by t.tax) as pt group by pt.tax "
                End If
                gy = Nothing
                gy = New Recordset
                gy.Open(dqstr, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                tqty1 = 0
                frqty1 = 0
                srepqty1 = 0
                ssampamt1 = 0
                ssdispamt1 = 0
                esfreee1 = 0
                ' Per-HSN reset of the account accumulators cgstamts, totamt1 and netsale1.
                ' cgstqtys, sgstqtys and igstqtys are not reset, so they run over all HSN rows
                ' and supply the TOTAL row.
                _cnt = 1
                If gs.RecordCount > 0 Then
                    gs.MoveFirst()
                    Do While Not gs.EOF
                        cgstamts(_cnt) = 0
                        totamt1(_cnt) = 0
                        netsale1(_cnt) = 0
                        _cnt = _cnt + 1
                        gs.MoveNext()
                    Loop
                End If
                ' cdt1 and cdt2 are rearranged from dd/MM/yyyy to MM-dd-yyyy for the #
                ' literals: characters 4-5 give the month, 1-2 the day and 7-10 the year.
                If qtype = 3 Then
                    gq = Nothing
                    gq = New Recordset
                    gq.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis,sum(qtyfree*purchaserate) as esssfree from purchasedetail where sno in (select purchase.sno from purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "')", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    ' SUM over no matching rows returns Null, hence the IsDBNull checks. With
                    ' qtype 3 the purchase and transfer sums are added together.
                    If IsDBNull(gq("ss").Value) = False Then tqty1 = tqty1 + gq("ss").Value
                    If IsDBNull(gq("ssfree").Value) = False Then frqty1 = frqty1 + gq("ssfree").Value
                    If IsDBNull(gq("ssrepl").Value) = False Then srepqty1 = srepqty1 + gq("ssrepl").Value
                    If IsDBNull(gq("SSS").Value) = False Then ssampamt1 = ssampamt1 + gq("SSS").Value
                    If IsDBNull(gq("sssdis").Value) = False Then ssdispamt1 = ssdispamt1 + gq("sssdis").Value
                    ' esssfree is the free goods value at purchase rate, so 3 free at 20.00
                    ' gives 60.00.
                    If IsDBNull(gq("esssfree").Value) = False Then esfreee1 = esfreee1 + gq("esssfree").Value
                    gx = Nothing
                    gx = New Recordset
                    gx.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis, sum(qtyfree*purchaserate) as esssfree from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') ", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If IsDBNull(gx("ss").Value) = False Then tqty1 = tqty1 + gx("ss").Value
                    If IsDBNull(gx("ssfree").Value) = False Then frqty1 = frqty1 + gx("ssfree").Value
                    If IsDBNull(gx("ssrepl").Value) = False Then srepqty1 = srepqty1 + gx("ssrepl").Value
                    If IsDBNull(gx("SSS").Value) = False Then ssampamt1 = ssampamt1 + gx("SSS").Value
                    If IsDBNull(gx("sssdis").Value) = False Then ssdispamt1 = ssdispamt1 + gx("sssdis").Value
                    If IsDBNull(gx("esssfree").Value) = False Then esfreee1 = esfreee1 + gx("esssfree").Value
                ElseIf qtype = 1 Then
                    gq = Nothing
                    gq = New Recordset
                    gq.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis,sum(qtyfree*purchaserate) as esssfree from purchasedetail where sno in (select purchase.sno from purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "')", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If IsDBNull(gq("ss").Value) = False Then tqty1 = tqty1 + gq("ss").Value
                    If IsDBNull(gq("ssfree").Value) = False Then frqty1 = frqty1 + gq("ssfree").Value
                    If IsDBNull(gq("ssrepl").Value) = False Then srepqty1 = srepqty1 + gq("ssrepl").Value
                    If IsDBNull(gq("SSS").Value) = False Then ssampamt1 = ssampamt1 + gq("SSS").Value
                    If IsDBNull(gq("sssdis").Value) = False Then ssdispamt1 = ssdispamt1 + gq("sssdis").Value
                    If IsDBNull(gq("esssfree").Value) = False Then esfreee1 = esfreee1 + gq("esssfree").Value
                ElseIf qtype = 2 Then
                    gx = Nothing
                    gx = New Recordset
                    gx.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis, sum(qtyfree*purchaserate) as esssfree from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') ", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If IsDBNull(gx("ss").Value) = False Then tqty1 = tqty1 + gx("ss").Value
                    If IsDBNull(gx("ssfree").Value) = False Then frqty1 = frqty1 + gx("ssfree").Value
                    If IsDBNull(gx("ssrepl").Value) = False Then srepqty1 = srepqty1 + gx("ssrepl").Value
                    If IsDBNull(gx("SSS").Value) = False Then ssampamt1 = ssampamt1 + gx("SSS").Value
                    If IsDBNull(gx("sssdis").Value) = False Then ssdispamt1 = ssdispamt1 + gx("sssdis").Value
                    If IsDBNull(gx("esssfree").Value) = False Then esfreee1 = esfreee1 + gx("esssfree").Value
                    If Not IsNothing(gq) Then
                        If gq.State = 1 Then gq.Close()
                        gq = Nothing
                    End If
                End If

                ' An HSN code is listed only when its billed, free or replacement quantity is
                ' positive. Otherwise x does not move and no grid row is used.
                If tqty1 > 0 Or frqty1 > 0 Or srepqty1 > 0 Then
                    If gw("prodpack").Value = "" Or IsDBNull(gw("prodpack").Value) = True Then
                        .MSHFlexGrid1.set_TextMatrix(x, 0, "BLANK HSN")
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 0, gw("prodpack").Value)
                    End If

                    If qtype = 3 Then
                        ' For qtype 3 the two one-row aggregates are stacked. Only the first
                        ' row, the purchase side, is read for the unit, even when it is Null.
                        sstr = "select last(pname) as ProductName,last([unit].unitname) as unitname from  ((Purchase LEFT JOIN Purchasedetail ON Purchase.sno = Purchasedetail.sno) LEFT JOIN product ON Purchasedetail.pno1 = product.pno1) left join [unit] on product.unit=[unit].unitno where Purchase.sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and Purchasedetail.pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "' and (product.gstProdCategory=1 or product.gstProdCategory=0  or product.gstProdCategory is null )) "
                        sstr1 = "select last(pname) as ProductName,last([unit].unitname) as unitname from ((transferin LEFT JOIN transferindetail ON transferin.sno = transferindetail.sno) LEFT JOIN product ON transferindetail.pno1 = product.pno1) left join [unit] on product.unit=[unit].unitno where transferin.sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and transferindetail.pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "' and (product.gstProdCategory=1 or product.gstProdCategory=0   or product.gstProdCategory is null )) "
                        sstr = sstr & " UNION ALL " & sstr1
                    ElseIf qtype = 1 Then
                        sstr = "select last(pname) as ProductName,last([unit].unitname) as unitname from  ((Purchase LEFT JOIN Purchasedetail ON Purchase.sno = Purchasedetail.sno) LEFT JOIN product ON Purchasedetail.pno1 = product.pno1) left join [unit] on product.unit=[unit].unitno where Purchase.sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and Purchasedetail.pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "' and (product.gstProdCategory=1 or product.gstProdCategory=0  or product.gstProdCategory is null )) "
                    ElseIf qtype = 2 Then
                        sstr = "select last(pname) as ProductName,last([unit].unitname) as unitname from ((transferin LEFT JOIN transferindetail ON transferin.sno = transferindetail.sno) LEFT JOIN product ON transferindetail.pno1 = product.pno1) left join [unit] on product.unit=[unit].unitno where transferin.sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and transferindetail.pno1 in (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "' and (product.gstProdCategory=1 or product.gstProdCategory=0   or product.gstProdCategory is null )) "
                    End If
                    gr = Nothing
                    gr = New Recordset
                    gr.Open(sstr, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    .MSHFlexGrid1.set_TextMatrix(x, 1, MR_findstr(gr("unitname").Value))
                    If tqty1 > 0 Then
                        ' Fractional quantities are shown and totalled at one decimal, while
                        ' whole ones stay as they are, so 12 stays 12.
                        If (Int(tqty1) - tqty1) <> 0 Then tqty1 = Format(Val(tqty1), "########0.0")
                        .MSHFlexGrid1.set_TextMatrix(x, 2, tqty1)
                        Tot_tpamt_Disc = Tot_tpamt_Disc + tqty1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 2, 0)
                    End If
                    If frqty1 > 0 Then
                        If (Int(frqty1) - frqty1) <> 0 Then frqty1 = Format(Val(frqty1), "########0.0")
                        .MSHFlexGrid1.set_TextMatrix(x, 3, frqty1)
                        Tot_tsamt_Disc = Tot_tsamt_Disc + frqty1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 3, 0)
                    End If
                    If srepqty1 > 0 Then
                        If (Int(srepqty1) - srepqty1) <> 0 Then srepqty1 = Format(Val(srepqty1), "########0.0")
                        .MSHFlexGrid1.set_TextMatrix(x, 4, srepqty1)
                        Tot_etpamt_Disc = Tot_etpamt_Disc + srepqty1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 4, 0)
                    End If
                    tddisp = 0
                    isamt = 0
                    ' AMT is sum(total) and NET AMT is AMT less DISC, so 1000.00 - 50.00 gives
                    ' 950.00. tddisp and isamt stay 0 when their column is 0.
                    If ssampamt1 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(x, 5, Format(Val(ssampamt1), "########0.00"))
                        tddisp = ssampamt1
                        Tot_etsamt_Disc = Tot_etsamt_Disc + ssampamt1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 5, 0)
                    End If
                    If ssdispamt1 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(x, 6, Format(Val(ssdispamt1), "########0.00"))
                        isamt = ssdispamt1
                        ' totaladdtaxeonfree collects the DISC column for the TOTAL row.
                        totaladdtaxeonfree = totaladdtaxeonfree + ssdispamt1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 6, 0)
                    End If
                    .MSHFlexGrid1.set_TextMatrix(x, 7, Format(Val(tddisp - isamt), "########0.00"))
                    totalnetdisc = totalnetdisc + (tddisp - isamt)
                    isamt = 0
                    If esfreee1 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(x, 8, Format(Val(esfreee1), "########0.00"))
                        isamt = esfreee1
                        totfreeval = totfreeval + esfreee1
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x, 8, 0)
                    End If
                    ' Column 8 is FREE VALUE, so the per-account triples start at column 9.
                    sexno1 = 8
                    totalsgsttax = 0
                    totalcgsttax = 0
                    totaligsttax = 0
                    If qtype = 3 Then
                        sstr = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from Purchasedetail where sno in (select Purchase.sno from Purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') "
                        sstr1 = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') "
                        sstr = sstr & " UNION ALL " & sstr1
                    ElseIf qtype = 1 Then
                        sstr = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from Purchasedetail where sno in (select Purchase.sno from Purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') "
                    ElseIf qtype = 2 Then
                        sstr = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where iif(isnull(prodpack),'',prodpack)='" & p_mrp_per & "') "
                    End If
                    gr = Nothing
                    gr = New Recordset
                    gr.Open(sstr, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If gr.RecordCount > 0 Then
                        gr.MoveFirst()
                    End If
                    taxable = 0
                    taxableamt = 0
                    Do While Not gr.EOF
                        total = gr("total").Value
                        disc = gr("discountamount").Value
                        gst_pc_tax_taxsur = 0
                        tax = gr("taxper").Value
                        qty = gr("qtybilled").Value
                        frqty = gr("qtyfree").Value
                        pprate = gr("purchaserate").Value
                        discper = gr("discountper").Value
                        mrp = gr("mrp").Value
                        gt = Nothing
                        gt = New Recordset
                        ' Plan rows are taken in orderby order because later rows can build on
                        ' the tax that earlier rows collected in gst_pc_tax_tot1.
                        gt.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan LEFT join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(tax)), "'", "''") & "' order by orderby", k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        p_val = 0
                        If IsDBNull(gr.Fields("orgrate").Value) = False Then
                            p_val = Val(gr.Fields("orgrate").Value)
                        End If
                        If gt.RecordCount > 0 Then
                            gt.MoveFirst()
                        End If
                        ' These accumulators start at 0 for each detail line, so one line's
                        ' tax chain does not feed into the next.
                        gst_pc_tax_tot3 = 0
                        tp_am = 0
                        taxon_amt = 0
                        tax1amt2 = 0
                        gst_pc_tax_tot1 = 0
                        gst_pc_tax_taxsur = 0
                        tot_tax_on_amt = 0
                        tot_proftr_am = 0
                        gst_pc_tax_tot3 = 0
                        tp_am = 0
                        taxon_amt = 0
                        tax1amt2 = 0
                        gst_pc_tax_tot1 = 0
                        gst_pc_tax_halfamt = 0
                        gst_pc_tax_taxsur = 0
                        tot_tax_on_amt = 0
                        tot_proftr_am = 0
                        less = 0
                        Do While Not gt.EOF
                            tot_proftr_am = tot_proftr_am + gst_pc_tax_tot1
                            st = gt.Fields("taxsur").Value
                            lst = gt.Fields("afterbefore").Value
                            taxonamt2 = gt.Fields("taxonrate").Value
                            taxonfreeeamt = gt.Fields("taxonfree").Value
                            taxonaccs = gt.Fields("calculateon").Value
                            perofamt = gt.Fields("lessperonamt").Value

                            ' taxonrate 1 taxes purchase rate times billed quantity. Free
                            ' quantity is added only when taxonfree is set and
                            ' gst_pc_tax_afterbefore is False.
                            If taxonamt2 = 1 Then 'on rate
                                If taxonfreeeamt = 0 Then
                                    tot_tax_on_amt = pprate * qty
                                    gamt2 = pprate * qty
                                Else
                                    If gst_pc_tax_afterbefore = False Then 'after
                                        tot_tax_on_amt = pprate * (qty + frqty)
                                        gamt2 = pprate * (qty + frqty)
                                    Else 'before
                                        tot_tax_on_amt = pprate * qty
                                        gamt2 = pprate * qty
                                    End If
                                End If
                                ' With ssdispamt at 0, disc is recomputed from discountper and
                                ' rounded to two places, replacing the stored discountamount.
                                ' Rate 10.00, qty 5 and 2% give 1.00.
                                If ssdispamt > 0 Then
                                    disc = ssdispamt
                                Else
                                    disc = Format((gamt2 * discper) / 100, "##########0.00")
                                End If
                                If aldiscamt > 0 Then
                                    disc = disc + aldiscamt
                                End If
                            ElseIf taxonamt2 = 2 Then 'on mrp
                                If taxonfreeeamt = 0 Then
                                    tot_tax_on_amt = mrp * qty
                                Else
                                    If gst_pc_tax_afterbefore = False Then 'after
                                        tot_tax_on_amt = mrp * (qty + frqty)
                                    Else 'before
                                        tot_tax_on_amt = mrp * qty
                                    End If
                                End If
                                disc = 0
                            ElseIf taxonamt2 = 3 Then 'valueless
                                If taxonfreeeamt = 0 Then
                                    ' Removes the tax already inside MRP. MRP 112.00 at 12%
                                    ' gives 112 × 100 / 112 = 100.00 per unit.
                                    tot_tax_on_amt = (100 / (100 + Val(gt("percent").Value))) * mrp * qty
                                Else
                                    If gst_pc_tax_afterbefore = False Then 'after
                                        tot_tax_on_amt = (100 / (100 + Val(gt("percent").Value))) * mrp * (qty + frqty)
                                    Else 'before
                                        tot_tax_on_amt = (100 / (100 + Val(gt("percent").Value))) * mrp * qty
                                    End If
                                End If
                                disc = 0
                            End If

                            ' Unless calculateon is 2, tax from earlier plan rows is added to
                            ' the base. A base of 100.00 plus 5.00 of earlier tax gives
                            ' 105.00.
                            If taxonaccs = 2 Then 'on total
                                tot_tax_on_amt = tot_tax_on_amt
                            Else
                                tot_tax_on_amt = tot_tax_on_amt + gst_pc_tax_tot1
                            End If

                            ' lessperonamt cuts the base by that percent, so 100.00 with 30
                            ' gives 70.00.
                            If perofamt <> 0 Then
                                tot_tax_on_amt = tot_tax_on_amt - tot_tax_on_amt * perofamt / 100
                            End If

                            If lessatmrpqty <> 0 Then
                                tot_tax_on_amt = tot_tax_on_amt + lessatmrpqty * qty
                            End If
                            If addqtyprofit > 0 Then
                                disc = disc - (disc * addqtyprofit) / 100
                            End If
                            gst_pc_tax_tot2 = 0
                            tax1amt = tot_tax_on_amt
                            tax1amt2 = tax1amt
                            ' Rows with a negative percent are skipped entirely, including
                            ' their per-account columns.
                            If Val(gt("percent").Value) >= 0 Then
                                ' taxsur 2 taxes an earlier tax figure instead of the goods
                                ' value. When calculateon is 2 that figure is the first tax
                                ' total kept in gst_pc_tax_halfamt; otherwise it is the
                                ' running gst_pc_tax_taxsur.
                                If gt("taxsur").Value = 2 Then
                                    If taxonaccs = 2 Then 'on total
                                        tax1amt2 = gst_pc_tax_halfamt
                                    Else
                                        tax1amt2 = gst_pc_tax_taxsur
                                    End If
                                End If
                                ' afterbefore 1 taxes the base after discount; any other value
                                ' taxes it before discount. Base 100.00, disc 10.00 and 6%
                                ' give 5.40 in the first case and 6.00 in the second.
                                If gt("afterbefore").Value = 1 Then
                                    ' taxsur 3 rows subtract their amount from tax1amt and
                                    ' leave gst_pc_tax_tot2 at the 0 set above, so they add
                                    ' nothing to the account tax columns.
                                    If gt("taxsur").Value = 3 Then
                                        gst_pc_tax_igst = (gst_pc_tax_taxsur - gst_pc_tax_igst) + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        gst_pc_tax_margstaxamt = gst_pc_tax_margstaxamt + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        tax1amt = tax1amt - ((tax1amt2 - disc) * gt("percent").Value) / 100
                                    Else
                                        gst_pc_tax_taxsur = (gst_pc_tax_taxsur - gst_pc_tax_igst) + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        gst_pc_tax_tot1 = gst_pc_tax_tot1 + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        gst_pc_tax_tot2 = ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        tax1amt = tax1amt + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        gst_pc_tax_tot3 = tax1amt2 - disc
                                    End If
                                Else
                                    If gt("taxsur").Value = 3 Then
                                        gst_pc_tax_igst = (gst_pc_tax_taxsur - gst_pc_tax_igst) + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        gst_pc_tax_margstaxamt = gst_pc_tax_margstaxamt + ((tax1amt2 - disc) * gt("percent").Value) / 100
                                        tax1amt = tax1amt - ((tax1amt2 - disc) * gt("percent").Value) / 100
                                    Else
                                        gst_pc_tax_taxsur = (gst_pc_tax_taxsur - gst_pc_tax_igst) + (tax1amt2 * gt("percent").Value) / 100
                                        gst_pc_tax_tot1 = gst_pc_tax_tot1 + (tax1amt2 * gt("percent").Value) / 100
                                        gst_pc_tax_tot2 = (tax1amt2 * gt("percent").Value) / 100
                                        tax1amt = tax1amt + (tax1amt2 * gt("percent").Value) / 100
                                        gst_pc_tax_tot3 = tax1amt2
                                    End If
                                End If
                                ' gst_pc_tax_halfamt keeps the tax total from the first row
                                ' that produced one. Later taxsur 2 rows with calculateon 2
                                ' use it.
                                If gst_pc_tax_halfamt = 0 Then
                                    gst_pc_tax_halfamt = gst_pc_tax_tot1
                                End If
                                If gt("taxsur").Value = 1 Then
                                    tax1amt2 = tax1amt
                                ElseIf gt("taxsur").Value = 3 Then
                                    tax1amt2 = tax1amt
                                End If
                                tmpcgstqty = 0
                                _cnt = 1
                                If gs.RecordCount > 0 Then
                                    gs.MoveFirst()
                                End If
                                Do While Not gs.EOF
                                    ' Plan row and account are matched by name (pname), not by
                                    ' code, so every account with that name receives the
                                    ' amounts.
                                    If gt("tx").Value = gs("pname").Value Then
                                        ' GSTTYPE 0 feeds the CGST total, 1 the IGST total and
                                        ' 2 the SGST total. Only 0 and 1 add the taxable base
                                        ' to totaldiscountamount, so a CGST plus SGST pair
                                        ' counts the base once. A Null GSTTYPE still fills the
                                        ' account's own columns.
                                        If IsDBNull(gt.Fields("GSTTYPE").Value) = False Then
                                            If gt.Fields("GSTTYPE").Value = 0 Then
                                                ' Each line's tax is rounded to two places before it
                                                ' is added, so totals equal the sum of the rounded
                                                ' line amounts.
                                                totalcgsttax = totalcgsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                                gtotalcgsttax = gtotalcgsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                                totaldiscountamount = totaldiscountamount + Format(Val(gst_pc_tax_tot3), "########0.00")
                                            ElseIf gt.Fields("GSTTYPE").Value = 1 Then
                                                totaligsttax = totaligsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                                gtotaligsttax = gtotaligsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                                totaldiscountamount = totaldiscountamount + Format(Val(gst_pc_tax_tot3), "########0.00")
                                            ElseIf gt.Fields("GSTTYPE").Value = 2 Then
                                                totalsgsttax = totalsgsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                                gtotalsgsttax = gtotalsgsttax + Format(Val(gst_pc_tax_tot2), "########0.00")
                                            End If
                                        End If
                                        ' Per account this adds the tax, the taxable base, and
                                        ' the stored line total less the stored
                                        ' discountamount. The last one is added once for each
                                        ' matching plan row.
                                        cgstamts(_cnt) = Val(cgstamts(_cnt)) + Format(Val(gst_pc_tax_tot2), "########0.00")
                                        totamt1(_cnt) = Val(totamt1(_cnt)) + Format(Val(gst_pc_tax_tot3), "########0.00")
                                        netsale1(_cnt) = Val(netsale1(_cnt)) + (gr("total").Value - gr("discountamount").Value)
                                        cgstqtys(_cnt) = Val(cgstqtys(_cnt)) + Format(Val(gst_pc_tax_tot2), "########0.00")
                                        sgstqtys(_cnt) = Val(sgstqtys(_cnt)) + Format(Val(gst_pc_tax_tot3), "########0.00")
                                        igstqtys(_cnt) = Val(igstqtys(_cnt)) + (gr("total").Value - (gr("discountamount").Value).ToString)
                                    End If
                                    _cnt = _cnt + 1
                                    gs.MoveNext()
                                Loop
                            End If
                            gt.MoveNext()
                        Loop
                        If Not IsNothing(gt) Then
                            If gt.State = 1 Then gt.Close()
                            gt = Nothing
                        End If
                        gr.MoveNext()
                    Loop

                    If Not IsNothing(gr) Then
                        If gr.State = 1 Then gr.Close()
                        gr = Nothing
                    End If
                    sexno = sexno1
                    sord = 1
                    b = sord
                    ' b runs from 1 to the account count. Account b fills columns 9 + 3(b - 1)
                    ' to 11 + 3(b - 1), so account 2 uses columns 12, 13 and 14.
                    Do While b < _cnt
                        .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(netsale1(b)), "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(x, sexno + sord + 1, Format(Val(totamt1(b)), "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(x, sexno + sord + 2, Format(Val(cgstamts(b)), "########0.00"))
                        taxTotal = taxTotal + Format(Val(cgstamts(b)), "########0.00")
                        b = b + 1
                        sord = sord + 3
                    Loop

                    ' After the triples, sord is 1 + 3 × accounts, so the eight trailing
                    ' columns start right after them: with 2 accounts they start at column 15.
                    lastamt = totaldiscountamount
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(lastamt), "########0.00"))
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(taxTotal), "########0.00"))
                    sord = sord + 1
                    ' The TAXABLE VALUE column repeats AMT from column 5.
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(.MSHFlexGrid1.get_TextMatrix(x, 5)), "########0.00"))
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(totalsgsttax), "########0.00"))
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(totalcgsttax), "########0.00"))
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(totaligsttax), "########0.00"))
                    ' Only this HSN code's PI and PC quantities are shown, and a missing class
                    ' shows 0. p_pc_pi_qty and p_pc_pc_qty keep the grand totals.
                    piqty = 0
                    pcqty = 0
                    If gy.RecordCount > 0 Then
                        Do While Not gy.EOF
                            If gy("tax").Value.ToString.ToUpper = "PI" Then
                                piqty = IIf(IsDBNull(gy("quantity").Value), 0, gy("quantity").Value)
                                p_pc_pi_qty = p_pc_pi_qty + piqty
                            End If
                            If gy("tax").Value.ToString.ToUpper = "PC" Then
                                pcqty = IIf(IsDBNull(gy("quantity").Value), 0, gy("quantity").Value)
                                p_pc_pc_qty = p_pc_pc_qty + pcqty
                            End If
                            gy.MoveNext()
                        Loop
                    End If
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Val(pcqty))
                    sord = sord + 1
                    .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Val(piqty))
                    ' Row totals are moved into the grand totals and cleared before the next
                    ' HSN code.
                    grandTaxable = grandTaxable + lastamt
                    grandTaxTotal = grandTaxTotal + taxTotal
                    lastamt = 0
                    totaldiscountamount = 0
                    taxTotal = 0
                    ' One spare row is always kept below the last written row.
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    x = x + 1
                End If
                gw.MoveNext()
            Loop
            If Not IsNothing(gw) Then
                If gw.State = 1 Then gw.Close()
                gw = Nothing
            End If
            ' Drops the spare row and leaves one blank row before TOTAL. With 3 HSN rows, rows
            ' 1-3 hold data, row 4 stays blank and TOTAL goes in row 5.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
            x = x + 1

            .MSHFlexGrid1.set_TextMatrix(x, 0, "TOTAL : ")
            .MSHFlexGrid1.set_TextMatrix(x, 2, Val(Tot_tpamt_Disc))
            .MSHFlexGrid1.set_TextMatrix(x, 3, Val(Tot_tsamt_Disc))
            .MSHFlexGrid1.set_TextMatrix(x, 4, Val(Tot_etpamt_Disc))
            .MSHFlexGrid1.set_TextMatrix(x, 5, Format(Val(Tot_etsamt_Disc), "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(x, 6, Format(Val(totaladdtaxeonfree), "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(x, 7, Format(Val(totalnetdisc), "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(x, 8, Format(Val(totfreeval), "########0.00"))

            If gs.RecordCount > 0 Then
                gs.MoveFirst()
            End If
            ' Per-account totals come from the arrays that are never reset per HSN code, laid
            ' out in the same three-column pattern as the data rows.
            sord = 1
            b = 1
            Do While Not gs.EOF
                .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(igstqtys(b)), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(x, sexno + sord + 1, Format(Val(sgstqtys(b)), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(x, sexno + sord + 2, Format(Val(cgstqtys(b)), "########0.00"))
                gs.MoveNext()
                sord = sord + 3
                b = b + 1
            Loop
            If Not IsNothing(gs) Then
                If gs.State = 1 Then gs.Close()
                gs = Nothing
            End If
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(grandTaxable), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(grandTaxTotal), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(Tot_etsamt_Disc), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(gtotalsgsttax), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(gtotalcgsttax), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Format(Val(gtotaligsttax), "########0.00"))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Val(p_pc_pc_qty))
            sord = sord + 1
            .MSHFlexGrid1.set_TextMatrix(x, sexno + sord, Val(p_pc_pi_qty))
            ' Selecting each cell of the TOTAL row in turn is how MSHFlexGrid colors
            ' individual cells, and it moves the grid's current Row and Col.
            For p_nos = 0 To .MSHFlexGrid1.get_Cols() - 1
                .MSHFlexGrid1.Row = x
                .MSHFlexGrid1.Col = p_nos
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            Next
            Call pmsCloseProcess(Prog_Id)
            ' The user log gets the form caption and at most 200 characters of the heading.
            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
            k.Close()
            ' Dropping the ADODB references and forcing a collection lets the COM recordset
            ' wrappers be released now rather than later.
            gq = Nothing
            gr = Nothing
            gs = Nothing
            gt = Nothing
            gw = Nothing
            gx = Nothing
            gv = Nothing
            GC.Collect()
        End With
    End Sub
End Class
