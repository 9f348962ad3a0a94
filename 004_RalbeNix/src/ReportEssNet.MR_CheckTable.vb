Imports System.Math
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System
Imports System.Text.RegularExpressions
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns True when the database behind constring has a table named tblName. Names are
    ''' compared in lower case, so "Sale" and "SALE" match. The loop returns at the first match.
    ''' </summary>
    Function MR_CheckTable(ByRef tblName As String, ByRef constring As String, Optional ByRef ClearIfTableFound As Boolean = True) As Boolean

        On Error Resume Next
        Dim errLog As New RalbeNix.clsPmsErrorLog
        Dim cat, tbl, tByrl
        Dim retVal As Boolean = False

        cat = CreateObject("ADOX.Catalog")
        tbl = CreateObject("ADODB.Connection")
        tbl.Open(constring)
        cat.activeconnection = tbl

        For Each tByrl In cat.tables
            If LCase(tByrl.Name) = LCase(tblName) Then
                retVal = True
                tbl.Close()
                Return retVal
            End If
        Next tByrl
        cat = Nothing
        tbl.Close()
        tbl = Nothing
        Return retVal
    End Function

    ''' <summary>
    ''' Shows the selection dialog for the period, parties, sale types, options and groups, then
    ''' runs one of four analyses. The result is a ListDictionary: key 1 holds the new stack depth
    ''' and key 2 holds DispRecord.
    ''' </summary>
    Public Function AnalysisSalesPayment_Main_Running19102019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim pone, r12, log, a, extra1, itemName, sale, isale, transferin, tin, sbrok, billbrok, cnote1, dnote1, bagdis, cashdis, qtydis, frtdis, LTaxDis, BillAmtMain, COImain, PrdGno, BillTaxable, BtaxMain, CashAmt, cn1, serchamt, cnadj, cadj, extra, extra2, extra3, [cdate], t3, t4, t5, v5, blank5, m1, m2, m5, m9, mName, mName1, sdate1, sdate2, sdate9, icd, prdmn, prdmn1, prdfrm, prdto, prd, prdmain, prdto1, prdfrm1, prdfrm11, invno, invno1 As String
        Dim constr As String
        Dim ser, PrdCost, coi, OpeningAmt, BillAmt, OthExp, BagDisAmt, CashDisAmt, QtyDisAmt, FrtDisAmt, LTaxDisAmt, OtherExpenses, NetExpenses, BalanceSpace, NetKgs, billsale, billprpurtm, cnsalertn, ProductValue, FinalCoi, No_of_Bag, Group_Gno, PrdSpace, Prd_Gno, Gno, Pgno As String
        Dim VatAmt, PrdAmt, PrdQty, SaleRt, LessDisc, SaleDisc, entryrate, grand_prdQty, grand_Selling, grand_prdNt, dispPrdTotal, cnqty, dnQty, billcost, bprice, extra4, extra5, CNQTY1, OpeningStock, ClosingStock, tqty, t6, tamt, prdname, bprice1, emptybags, XH, lr, curtot As String
        Dim Cell3qty, month1, tqtyboy, bname, month2, bname1, bname2, tamtr, net_prdQty, gr_prdvale, net_prdvale, gn_prdvale, contactcommit, ContactLiftingPrdQty, UnitPrice, UnitPrice1, purRateNet, pname8, payrollM, payroll, payroll1, payroll1M, prdvale2, prdmn2, prdmn5, prdmn10, prdgno5, prdvale5, prdgno9, prdvale9, prdvale10, prdvale9M, ConsignM, Consign, Consign1, Consign1M, invno5, invno2, invdate2, invdate5, mr, mn5, m1p, m2s, prv, prn, amt2, amt, Binno, mn3, mn4, retailname, curdate, bprice9, prd9gno, month, month3, prdmn3, prdvale4, prdmn4, month4, mon5, Zc, Zd, Ze, Zf As String
        Dim year3, year2, BillSPD4, BillSPDAmt4, CashAMT4, cashdisC7, cashdisperC7, PrdDetails, PrdDet22, _
        invqty, ph, prn2, prn1, prv2, prv1, pn1, schamt1, Pn2, invno21, invno22, zsalerate, CDiscount, billDate, newinvAmount, _
        PrdvaleSaleNet, BillDiscount, PrdDate, contactliftingnetvalue, Contactliftingdate, contractdispatchDate, _
        contractdispatch, itemname1, TAmt1, t1, v1, Vbilldate, vPrdSno, PrdName1, _
        Vinvno1, vgstable, vgstval, vsgstable, vsgstval, vigstable, vigstval, BillcashDiscount, BillPartyName, _
        DnoteDate, CnoteDate, prvmonth, BcashDisc, prvcashdisc, cnadj_ As String

        Dim Bfhalf, Afhalf, BfhalfGstTdsavg, PcodeTds, Bfcashdisper, Afcashdisper, Bfcashdis, Afcashdis, BillSPD, _
        BfBillSPD, Afbillspd, BillSPDAmt, BfbillspdAmt, Afbillspdamt, BillSPD5, BillSPDAmt5 As String
        Dim PrdgnoPrdgno(5, 500) As String

        Dim ItemGno1(,) As String
        Dim BillAmt1, sdisper, salesdisc, dispc1, udispc1, chhak, vdispc1, wdispc1, date1, totcash, ContractDispatch_SaleRate(,), LiftingboyDetail(10, 2), Billdetails(20, 10) As String
        Dim checkqty, grandtotalQty, Dfactor, stkGrand, RsCompany, BoyDetail(10, 2), Boy As String
        Dim SaleRtNet, AFtertaxamt, amtAftertax, BillCashDis, cndndisamt, TodCash, paymentIn, ttoCash, toCash, totCash1, totCash2, TodCashth, billpartygno, billcode, totCashdata, party1, party2, van, cash1, cash2, cash3, product1, product2, bag, pricinoclass, retailerclass, AdminClass, cash4, EISClass As String

        Dim Gno3, NoBagSp, vRate(,), vNetAmount(,), vCGSTavg, vSGSTavg, vIGSTavg, vTCSavg, PrdSno, ndate6, ndate7, cash5, Delvdtls As String
        Dim prdsno2, ZZadd() As String
        Dim i, Record As Integer

        Dim DispStack1(), stackcnt, PrRecCnt, BillRecCnt As Integer

        Dim dat, RecCompany As OleDbDataReader
        Dim rssales, rstranferin, book, book_opening, bookpurchase, bookExtra, Cnote, Dnote As ADODB.Recordset
        Dim cn As ADODB.Connection
        Dim myfrm As System.Windows.Forms.Form

        Dim pname As New System.Windows.Forms.TextBox
        Dim pcode As New System.Windows.Forms.TextBox
        Dim mqty As Double
        Dim mamt As Double
        Dim cnt                         As Long
        Dim vCategoryNames              As String
        Dim r9, r10, r11, r8, r16, r6, r17, r29, r30, r18, r31, r32, r7, Rcnt, rmax As Integer

        ADOSTRCNN = constring

        cn = New ADODB.Connection
        cn.Open(constring)

        Dim YEARFROM, YEARTO, inpath, outpath, topar, PartyType, tempyear, frmyr, toyr As String
      

        ' The grid is emptied before any dialog opens, so an earlier report never shows behind
        ' this one.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs3 As New ADODB.Recordset
            Dim cdtt As Date
            Dim sql3 As String
            sql3 = "SELECT yearfrom, yearto,prefix From company"
            rs3.Open(sql3, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' A period counts as unset when a bound is not a date or equals "12:00:00 AM". That
            ' string converts to the default Date value, so a caller that passed no date is caught
            ' here.
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                ' An unset period falls back to the financial year stored in the company table.
                cdt1 = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = rs3.Fields("yearto").Value
                cdt1.AddDays(1)

                cdtt = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs3.Close()
            a = 0
            ' When UseReportDateUniv is False, the date dialog opens even if valid dates came in,
            ' so the user can still change the period.
            a = SK_CallDateDialog(constring, 0)
            If a = 5 Then ' WHEN USER CLICKS ON CANCEL BUTTON
                cn.Close()
                Exit Function
            End If
        Else
            ' When UseReportDateUniv is True, the dialog opens only if a bound is unset.
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                a = 0
                a = SK_CallDateDialog(constring, 0)
                If a = 5 Then ' WHEN USER CLICKS ON CANCEL BUTTON
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' Jet reads #...# date literals month first, so 1 April 2019 must become "04/01/2019" and
        ' not "01/04/2019".
        sdate1 = Format(cdt1, "MM/dd/yyyy")
        sdate2 = Format(cdt2, "MM/dd/yyyy")

        ' cddt1 is ByVal, so this only updates the local copy that is stored in the last slot of
        ' DispRecord and passed to the analysis.
        cddt1 = cdt1
        cddt2 = cdt2

        Dim rst As New ADODB.Recordset
        Dim rst2 As New ADODB.Recordset
        Dim rst3 As New ADODB.Recordset
        Dim substr, substr2, substr3 As String
        Dim jk As Integer
        Dim pname8Original As String
        Dim prdvale4Original As String
        Dim mac As String
        ' The reject flag is cleared first, so the check after the dialog sees only a cancel from
        ' this showing.
        SK_FrmCusparty.cbCheckReject.Checked = 0
        With SK_FrmCusparty.MSHFlexGrid3
            .Visible = True
            .set_TextMatrix(0, 1, "Y")
        End With

        ' The party list holds accounttype 1 parties with a sale or a transfer out in the period.
        ' UNION lists a party once even when it has both.
        Call SK_LoadCusparty("|SL|Sale, TransferOut", 1, "Select Type", "3000", "1", 1, cn, 0, "", "SHOW CASES", "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & sdate1 & "# and # " & sdate2 & "#   union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & sdate1 & "# and # " & sdate2 & "# ORDER BY pname", 0, "Party Name , pcode", "3500,1000", "1,1", 1, cn, "|SL|Incl. Free In Net Wt., Inc. Credit Return , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax", 1, "Select type", "3000", "1", 1, cn, "Select groupname,gno from [group] order by groupname", 0, "Group,Code", "1200,800", "1,1", 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        cn.Close()
        If SK_FrmCusparty.cbCheckReject.Checked = True Then Exit Function
        ' A grid with only its header row left is treated as an abort.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            Exit Function

        End If
        SK_FrmCusparty.MSHFlexGrid4.Visible = False

        Dim PartyGno, ProductGno, ItemGno As String
        Dim TaxCheck1, TaxCheck2, TaxCheck3 As Double
        Dim TaxCheck As Integer
        Dim ProductSelect As Integer
        Dim ItemGnoGrand, Party, Product As Integer
        Dim Chk, CheckGrand, CheckReject, Check4, LessFreeinWt, LessCreditReturn, LessSalesReturn, LessToutReturn As Integer
        Dim GroupWise As Integer
        Dim outofrec, outofproduct As Integer
        outofrec = 0
        outofproduct = 0

        ' With no party rows there is nothing to report.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then NetExpenses = 0 : Exit Function

        ' The checked rows build an unquoted comma list from column 3. For example, checked codes
        ' 12 and 15 give "12,15".
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            Chk = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1)
            If Chk = 1 Then
                If ItemGno = "" Then
                    ItemGno = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                Else
                    ItemGno = ItemGno & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                End If
                Party = Party + 1
                outofrec = outofrec + 1
            End If
        Next i

        ' When no row is checked, every listed row is used.
        If outofrec = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If ItemGno = "" Then
                    ItemGno = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                Else
                    ItemGno = ItemGno & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                End If
                Party = Party + 1
            Next i
        End If
        If ItemGno = "" Then
            Exit Function
        End If

        ' outofrec is reused here as a flag: 1 means at least one group row was checked.
        outofrec = 0

        For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            Chk = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 1)
            If Chk = 1 Then
                If ProductGno = "" Then
                    ' Group names are quoted for an IN list on product.groupname. For example,
                    ' groups A and B give "'A','B'".
                    ProductGno = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) & "'"
                Else
                    ProductGno = ProductGno & ",'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) & "'"
                End If
                outofrec = 1
            End If
        Next i

        ' As with parties, checking no group means all groups are used.
        If outofrec = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If ProductGno = "" Then
                    ProductGno = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) & "'"
                Else
                    ProductGno = ProductGno & ",'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) & "'"
                End If
            Next i
        End If
        TaxCheck1 = 0
        TaxCheck2 = 0
        TaxCheck3 = 0

        ' Rows 1 to 6 follow the option list passed to the dialog: free in net weight, credit
        ' return, sales return, transfer-out return, group wise, with tax.
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 0 Then
            TaxCheck1 = 0
        Else
            TaxCheck1 = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 0 Then
            CheckGrand = 0
        Else
            CheckGrand = 1
        End If
        ' This option is inverted: leaving row 3 unchecked sets TaxCheck2 to 1.
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 0 Then
            TaxCheck2 = 1
        Else
            TaxCheck2 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 0 Then
            TaxCheck3 = 0
        Else
            TaxCheck3 = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(5, 1) = 0 Then
            GroupWise = 0
        Else
            GroupWise = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(6, 1) = 0 Then
            outofproduct = 0
        Else
            outofproduct = 1
        End If

        ' And binds tighter than Or, so this reads as "both type rows unchecked, or both checked".
        ' Either case gives ProductSelect 1. Only row 1 checked gives 2, and only row 2 checked
        ' gives 3.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            ProductSelect = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                ProductSelect = 2
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                ProductSelect = 3
            End If
        End If

        If GroupWise = 1 Then
            SK_FrmCusparty.MSHFlexGrid4.Visible = True
        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            checkqty = 1
        Else
            checkqty = 0
        End If
        ' The dialog closes only after all its grids and Check1 have been read.
        SK_FrmCusparty.Close()
     

        ' The "with tax" option and the group-wise option together choose one of four analyses.
        If outofproduct = 1 Then
            If GroupWise = 1 Then

                ' DispStack is ByVal, so the caller sees the new depth only through key 1 of the
                ' result. DispRecord is an array, so these slot writes reach the caller's array
                ' directly.
                DispStack = DispStack + 1
                ' Group-wise entries put ProductGno in slot 3 and shift the remaining values up by
                ' one, for 15 slots (0 to 14). The other routes use 14 slots (0 to 13). TaxCheck3,
                ' GroupWise and LoginOperator are never stored.
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = ProductGno
                DispRecord(DispStack, 4) = sdate1
                DispRecord(DispStack, 5) = sdate2
                DispRecord(DispStack, 6) = cdt1
                DispRecord(DispStack, 7) = cdt2
                DispRecord(DispStack, 8) = ItemGno
                DispRecord(DispStack, 9) = TaxCheck1
                DispRecord(DispStack, 10) = CheckGrand
                DispRecord(DispStack, 11) = TaxCheck2
                DispRecord(DispStack, 12) = ProductSelect
                DispRecord(DispStack, 13) = checkqty
                DispRecord(DispStack, 14) = cddt1
                MR_AnalysisSalesPaymenttax_Original(myform, constring, ProductGno, sdate1, sdate2, cdt1, cdt2, ItemGno, TaxCheck1, CheckGrand, TaxCheck2, TaxCheck3, ProductSelect, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = sdate1
                DispRecord(DispStack, 4) = sdate2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = ItemGno
                DispRecord(DispStack, 8) = TaxCheck1
                DispRecord(DispStack, 9) = CheckGrand
                DispRecord(DispStack, 10) = TaxCheck2
                DispRecord(DispStack, 11) = ProductSelect
                DispRecord(DispStack, 12) = checkqty
                DispRecord(DispStack, 13) = cddt1
                AnalysisSalesPaymenttax_Original(myform, constring, sdate1, sdate2, cdt1, cdt2, ItemGno, TaxCheck1, CheckGrand, TaxCheck2, TaxCheck3, ProductSelect, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        Else
            If GroupWise = 1 Then

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = ProductGno
                DispRecord(DispStack, 4) = sdate1
                DispRecord(DispStack, 5) = sdate2
                DispRecord(DispStack, 6) = cdt1
                DispRecord(DispStack, 7) = cdt2
                DispRecord(DispStack, 8) = ItemGno
                DispRecord(DispStack, 9) = TaxCheck1
                DispRecord(DispStack, 10) = CheckGrand
                DispRecord(DispStack, 11) = TaxCheck2
                DispRecord(DispStack, 12) = ProductSelect
                DispRecord(DispStack, 13) = checkqty
                DispRecord(DispStack, 14) = cddt1
                MR_AnalysisSalesPayment_Original(myform, constring, ProductGno, sdate1, sdate2, cdt1, cdt2, ItemGno, TaxCheck1, CheckGrand, TaxCheck2, TaxCheck3, ProductSelect, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = sdate1
                DispRecord(DispStack, 4) = sdate2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = ItemGno
                DispRecord(DispStack, 8) = TaxCheck1
                DispRecord(DispStack, 9) = CheckGrand
                DispRecord(DispStack, 10) = TaxCheck2
                DispRecord(DispStack, 11) = ProductSelect
                DispRecord(DispStack, 12) = checkqty
                DispRecord(DispStack, 13) = cddt1
                AnalysisSalesPayment_Original(myform, constring, sdate1, sdate2, cdt1, cdt2, ItemGno, TaxCheck1, CheckGrand, TaxCheck2, TaxCheck3, ProductSelect, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        End If
        cnt = 0
        ' retval11 is shared by the class, so it is cleared first to keep keys 1 and 2 unique.
        retval11.Clear()
        retval11.Add(1, DispStack)
        retval11.Add(2, DispRecord)
        Return retval11
    End Function

  
End Class
