Option Strict Off
Option Explicit On

''' <summary>
''' Report workers and helpers that the entries call and that stand nowhere else in the part.
''' The workers of each family share one routine (ReportEssNet.SalesReportWorkers.vb, .StockReportWorkers.vb).
''' </summary>
Partial Public Class ReportEssNet

    ''' <summary>Hides the report form's option frame before a new run.</summary>
    Public Sub ReportHideObject(ByVal myform As Object)
        On Error Resume Next
        myform.Frame2.Visible = False
    End Sub

    ''' <summary>
    ''' Starts a fresh selection dialog under the report's title; the entry then loads its grids
    ''' with Sk_LoadCusparty.
    ''' </summary>
    Public Sub InitFrmCusparty(ByVal myform As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal UseReportDateUniv As Object, ByVal Cn As ADODB.Connection, ByVal g1 As Long, ByVal g2 As Long, ByVal g3 As Long, ByVal g4 As Long, ByVal g5 As Long, Optional ByVal ReportName As String = "")
        My.Forms.SK_FrmCusparty = Nothing
        Sk_ModCusparty.SK_FrmCusparty = My.Forms.SK_FrmCusparty
        SK_FrmCusparty.Text = ReportName
    End Sub

    ''' <summary>Unit name as shown in the grid.</summary>
    Public Function MR_findstr(ByVal unitname As Object) As String
        Return Trim(unitname & "")
    End Function

    ''' <summary>True when unitname is already one of the names in arr.</summary>
    Public Function MR_MltUntfindstr(ByVal arr() As String, ByVal unitname As Object) As Boolean
        Return Array.IndexOf(arr, unitname & "") >= 0
    End Function

    ''' <summary>Party balance carried into the date, counting sales (qtype 1), transfers out (2) or both (3).</summary>
    Public Function NK_PartySummaryOpening(ByVal pcode As Object, ByVal cdtt As Date, ByVal qtype As Object, ByVal constring As String) As Double
        Return ReturnBalanceSingleLedger(pcode, cdtt, constring, IIf(Val(qtype & "") = 2, 0, 1), IIf(Val(qtype & "") = 1, 0, 1))
    End Function

    ''' <summary>
    ''' Sale amount per "area|MM/dd/yyyy" from dtFrom to dtTo (MM/dd/yyyy) of sale (P_RTYPE 1),
    ''' transfer out (2) or both: qty * rate, less discount for ActAmtMode 2. FilterType 1 / 2 / 3
    ''' keeps the salesmen / HQtrs of FilterCode (3 also the areas of FilterCode2, and names the area);
    ''' the dates stay within the day report's period.
    ''' </summary>
    Private Function GetDwmActAmtDailyMap(ByVal Con As ADODB.Connection, ByVal P_RTYPE As Integer, ByVal dtFrom As String, ByVal dtTo As String, ByVal FilterCode As String, ByVal ActAmtMode As Integer, ByVal FilterType As Integer, ByVal FilterCode2 As String) As Dictionary(Of String, Double)
        Dim map As New Dictionary(Of String, Double)
        For Each t As String In WrDayTables(P_RTYPE)
            Dim d As String = t & "detail"
            Dim d1 As Date = Date.ParseExact(dtFrom, "MM/dd/yyyy", Globalization.CultureInfo.CurrentCulture), d2 As Date = Date.ParseExact(dtTo, "MM/dd/yyyy", Globalization.CultureInfo.CurrentCulture)
            If WrDwmTo > Date.MinValue Then
                If d1 < WrDwmFrom Then d1 = WrDwmFrom
                If d2 > WrDwmTo Then d2 = WrDwmTo
            End If
            Dim vals As New List(Of Object) From {d1, d2}
            Dim rs As ADODB.Recordset = WrOpen(Con, "select " & t & ".invdate, " & d & ".quantity*" & d & ".rate" & If(ActAmtMode = 2, "-" & d & ".discount", "") & " as amt, " & WrDaySelect(t, "(" & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno)", FilterType, FilterCode, FilterCode2, vals), vals)
            Do While Not rs.EOF
                WrAddTo(map, If(FilterType = 3, rs.Fields("areaname").Value & "", "") & "|" & Format(rs.Fields("invdate").Value, "MM/dd/yyyy"), Val(Str(rs.Fields("amt").Value)))
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        Return map
    End Function

    Private Function SumDwmActAmtFromMap(ByVal map As Dictionary(Of String, Double), ByVal dtFrom As String, ByVal dtTo As String, ByVal aptName As String) As Double
        Dim d As Date = Date.ParseExact(dtFrom, "MM/dd/yyyy", Globalization.CultureInfo.CurrentCulture)
        Dim d2 As Date = Date.ParseExact(dtTo, "MM/dd/yyyy", Globalization.CultureInfo.CurrentCulture)
        Dim amt As Double
        Do While d <= d2
            If map.ContainsKey(aptName & "|" & Format(d, "MM/dd/yyyy")) Then amt = amt + map(aptName & "|" & Format(d, "MM/dd/yyyy"))
            d = d.AddDays(1)
        Loop
        Return amt
    End Function

    Private Function GetDwmActAmt(ByVal Con As ADODB.Connection, ByVal P_RTYPE As Integer, ByVal dtFrom As String, ByVal dtTo As String, ByVal FilterCode As String, ByVal ActAmtMode As Integer, ByVal FilterType As Integer, ByVal FilterCode2 As String, ByVal aptName As String) As Double
        Return SumDwmActAmtFromMap(GetDwmActAmtDailyMap(Con, P_RTYPE, dtFrom, dtTo, FilterCode, ActAmtMode, FilterType, FilterCode2), dtFrom, dtTo, aptName)
    End Function


    Public Sub MR_PartyProdUnitVariety(myform, constring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, c2, shfg, showcases, vntrans, assessyrf2, c1, CheckProdnWise, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' The entry's options arrive under other names: pdts 0 = free in net weight, c2 = credit return,
        ' rows = sales return, y = transfer out return, shfg = sale type, showcases = cases,
        ' vntrans = with tax, c1 = group wise, CheckProdnWise = unit variety.
        WrPartyProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(shfg & ""), WrCodes(sgcode1), Val(pdts & "") = 0, Val(c2 & "") = 1, Val(c1 & "") = 1, Val(vntrans & "") = 1, Val(showcases & "") = 1, LoginOperator, letterformat, Val(rows & "") = 1, Val(y & "") = 1, WrFlag(CheckProdnWise))
    End Sub

    Public Sub AS_PrepairGroupPartyWiseSaleReport_240911(myform, constring, ProductCode, PartyCode, BillSeries, ProductBool, BillSeriesbool, ShowProductFlag)
        WrGroupPartySale(myform, constring, Module1.cdt1, Module1.cdt2, ProductCode & "", PartyCode & "", BillSeries & "", ProductBool & "", WrFlag(BillSeriesbool), Val(ShowProductFlag & "") = 1, Module1.LoginOperator)
    End Sub

    Public Sub CreditpartyWiseDateWise(myform, constring, fromdate, todate, cdt1, cdt2, Searchcity, cSaleBilllength, billseriescnt, billseriesselect, typeofbillstring, initialdate, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrCreditParty(myform, constring, CDate(cdt1), CDate(cdt2), WrSplitList(Searchcity & ""), WrSplitList(billseriesselect & ""), WrSplitList(typeofbillstring & ""), LoginOperator, letterformat)
    End Sub

    Public Sub SalesCreditRegister(myform, constring, dt1, dt2, cdt1, cdt2, Qry, Cusparty_INV_NO, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrSalesCreditRegister(myform, constring, CDate(cdt1), CDate(cdt2), Val(Qry & ""), Cusparty_INV_NO & "", LoginOperator)
    End Sub

    Public Sub EInvoiceSaleBillAll(myform, constring, CddtFrom, CddtTo, cdt1, cdt2, scol3, EInvoiceDetail, UseOnlyPrintToPDF, Chkrejected, dateTo, StChk1, StNChk2, StNChk3, LoginOperator, RptMenuPath, RptLegend, RaiseJournalInSale)
        WrSaleBills(myform, constring, CDate(cdt1), CDate(cdt2), Val(scol3 & ""), WrFlag(EInvoiceDetail), WrFlag(UseOnlyPrintToPDF), WrFlag(Chkrejected), WrFlag(StChk1), WrFlag(StNChk2), WrFlag(StNChk3), LoginOperator, 0, 1)
    End Sub

    Public Sub MR_EInvoiceSaleReportBillAll(myform, constring, CddtFrom, CddtTo, cdt1, cdt2, scol3, EInvoiceDetail, UseOnlyPrintToPDF, Chkrejected, dateTo, StChk1, RaiseJournalInSale, StNChk2, StNChk3, StNChk4, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrSaleBills(myform, constring, CDate(cdt1), CDate(cdt2), Val(scol3 & ""), WrFlag(EInvoiceDetail), WrFlag(UseOnlyPrintToPDF), WrFlag(Chkrejected), WrFlag(StChk1), WrFlag(StNChk2), WrFlag(StNChk3), LoginOperator, 0, If(WrFlag(StNChk4), 2, 1))
    End Sub

    Public Sub SaleReportBillAll(myform, constring, fromDate, toDate, cdt1, cdt2, rptrptopt, ord, rptdisptotalqty, a9, rptshowdate, rptshowcollectiondtl, rptshowonlycashbill, rptshowonlycreditbill, LoginOperator, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing, Optional showinv1 = Nothing, Optional letterformat = Nothing)
        WrSaleBills(myform, constring, CDate(cdt1), CDate(cdt2), Val(rptrptopt & ""), WrFlag(ord), WrFlag(rptdisptotalqty), WrFlag(a9), WrFlag(rptshowcollectiondtl), WrFlag(rptshowonlycashbill), WrFlag(rptshowonlycreditbill), LoginOperator, letterformat)
    End Sub

    Public Sub MR_SaleReportBillAll(myform, constring, fromDate, toDate, cdt1, cdt2, rptrptopt, ord, rptdisptotalqty, a9, rptshowdate, rptshowcollectiondtl, showinv1, rptshowonlycashbill, rptshowonlycreditbill, LoginOperator, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WrSaleBills(myform, constring, CDate(cdt1), CDate(cdt2), Val(rptrptopt & ""), WrFlag(ord), WrFlag(rptdisptotalqty), WrFlag(a9), WrFlag(rptshowcollectiondtl), WrFlag(rptshowonlycashbill), WrFlag(rptshowonlycreditbill), LoginOperator, 0)
    End Sub

    Public Sub SalesAnalysisByInvoiceHead(myform, constring, mydate, ad1, cdt1, cdt2, CommaSepratedCustomer, zz, HQTR, chckflg1, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrInvoiceHead(myform, constring, CDate(cdt1), CDate(cdt2), Val(zz & ""), WrCodes(CommaSepratedCustomer), HQTR & "", LoginOperator, letterformat)
    End Sub

    Public Sub SaleReportBillCopyByProduct(myform, constring, frmdd1, frmdd2, cdt1, cdt2, FStr, toStr, typ, cstr2, wGodownFlag, billseriessizestring, actualdate, billcopybyproduct, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrBillCopy(myform, constring, CDate(cdt1), CDate(cdt2), Choose(If(Val(typ & "") = 2 Or Val(typ & "") = 3, Val(typ & ""), 1), 3, 1, 2), WrCodes(FStr), WrCodes(cstr2), New List(Of String), Val(billcopybyproduct & "") = 1, False, True, False, Val(wGodownFlag & "") = 1, "dd/MM/yyyy", "Sale Report Bill Copy, Bill By Product", LoginOperator, letterformat)
    End Sub

    Public Sub SaleReportBillCopyByProductDatewise(myform, constring, bdatefrom, bdateto, cdt1, cdt2, chkvoucherseries, chkvoucherseries3, chkvoucherseries4, yf1stdate, chkvoucherseries5, chkvoucherseries6, ReadPcodeSpecific, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing, Optional a17 = Nothing, Optional selction = Nothing, Optional byqty = Nothing)
        WrBillCopy(myform, constring, CDate(cdt1), CDate(cdt2), Choose(If(Val(chkvoucherseries & "") = 2 Or Val(chkvoucherseries & "") = 3, Val(chkvoucherseries & ""), 1), 3, 1, 2), New List(Of String), WrCodes(chkvoucherseries4), WrSplitList(chkvoucherseries3 & ""), False, WrFlag(ReadPcodeSpecific), Val(selction & "") = 1, Val(chkvoucherseries6 & "") = 1, False, If(Val(byqty & "") = 1, "dd-MMM-yy", "dd/MM/yyyy"), "Sale Report Bill Copy, Bill By Product [DateWise]", LoginOperator, letterformat, taxAccounts:=WrTaxAccounts(constring, chkvoucherseries5))
    End Sub

    Public Sub SaleReportBillCopyByPartyCustomDatewise(myform, constring, txtfromdate, txttodate, cdt1, cdt2, Flag, companystr, bareano, cm, TaxArr, showTaxDetail, byRepeatInv, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrBillCopy(myform, constring, CDate(cdt1), CDate(cdt2), Choose(If(Val(Flag & "") = 2 Or Val(Flag & "") = 3, Val(Flag & ""), 1), 3, 1, 2), New List(Of String), WrCodes(bareano), WrSplitList(companystr & ""), False, WrFlag(byRepeatInv), False, Val(showTaxDetail & "") = 1, False, "dd/MM/yyyy", "Sale Report Bill Copy, Party Wise [DateWise]", LoginOperator, letterformat, True, WrTaxAccounts(constring, TaxArr))
    End Sub

    Public Sub MR_BillCopyPrdWise(myform, constring, dt1, dt2, cdt1, cdt2, t, grp, stm, prd, LoginOperator, pmsUseFastMode)
        WrOrders(myform, constring, CDate(cdt1), CDate(cdt2), "orderin", 2, Val(t & "") = 1, WrCodes(grp), WrCodes(stm), WrSplitList(prd & ""), "Pending Order Product Wise", LoginOperator, 0)
    End Sub

    Public Sub MR_BillCopyHqtrSalesmanPrdWise(myform, constring, p_Dt1, p_Dt2, cdt1, cdt2, hqtrflag, partybuffer, productbuffer, districtbuffer, LoginOperator)
        WrOrders(myform, constring, CDate(cdt1), CDate(cdt2), "orderin", 2, Val(hqtrflag & "") = 1, New List(Of String), WrCodes(productbuffer), New List(Of String), "Pending Order Product Wise HQtr / Salesman", LoginOperator, 0, WrCodes(partybuffer), WrCodes(districtbuffer))
    End Sub

    Public Sub SK_StateBillWiseSale(myform, constring, strDateFR, strDateTo, cdt1, cdt2, TempSelectionType, TempSelectionProductValue, LoginOperator, RptMenuPath, RptLegend, letterformat, billstate)
        WrStateBills(myform, constring, CDate(cdt1), CDate(cdt2), Val(TempSelectionType & ""), WrCodes(TempSelectionProductValue), WrFlag(billstate), LoginOperator)
    End Sub

    Public Sub MR_InterstateInOut(myform, constring, TDT1, TDT2, cdt1, cdt2, FrmSelect, NatureQtyAmt, RS_CLNO, ICparty, AdvFilter, Ratio, NatureType, RType, LoginOperator)
        WrInterstate(myform, constring, CDate(cdt1), CDate(cdt2), Val(FrmSelect & ""), Val(NatureType & ""), Val(RType & ""), Val(ICparty & ""), Val(AdvFilter & ""), Val(Ratio & ""), LoginOperator, WrTaxAccounts(constring, RS_CLNO))
    End Sub

    Public Sub MR_DailyProductReport(myform, constring, ds1, ds2, cdt1, cdt2, Count, groupcodecap, BrandCode, CategoryCode, rateflag, rejflag, blankbills, printflag, rejcheck, Optional LoginOperator = Nothing, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing)
        WrDailyProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(Count & ""), WrSplitList(groupcodecap & ""), Val(BrandCode & "") = 2, Val(rateflag & ""), WrFlag(rejflag), Val(blankbills & "") <> 1, WrFlag(printflag), WrFlag(rejcheck), LoginOperator)
    End Sub

    Public Sub MRV_CompGroupBillProd(myform, constring, VarDdate1, VarDdate2, cdt1, cdt2, VariableSorttype, CompGroupCode, VariableSelectedGroupList, Vartolevelval, VarCheck, tormenexCn10, TormeNex_Cn10date1, TormeNex_Cn10date2, Optional LoginOperator = Nothing, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WrCompGroupProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(VariableSorttype & ""), WrCodes(CompGroupCode), False, "Company Wise Group Wise Product Report", LoginOperator, letterformat)
    End Sub

    Public Sub MRV_CompGroupBillProdCommission(myform, constring, VarDdate1, VarDdate2, cdt1, cdt2, VariableSorttype, CompGroupCode, VariableSelectedGroupList, Vartolevelval, VarCheck, tormenexCn10, TormeNex_Cn10date1, TormeNex_Cn10date2, Optional LoginOperator = Nothing, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WrCompGroupProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(VariableSorttype & ""), WrCodes(CompGroupCode), True, "Company Wise Group Wise Product Commission Report", LoginOperator, letterformat)
    End Sub

    Public Sub MR_CompGroupBillProd(myform, constring, cb, dh, cdt1, cdt2, UserCriteriaColno3, item, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrCompGroupProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(UserCriteriaColno3 & ""), WrCodes(item), False, "Company Wise Group Wise Product Report", LoginOperator, letterformat)
    End Sub

    Public Sub Sk_CompPartyProdReport_160510(myform, constring, mdt1, mdt2, cdt1, cdt2, Gdist, cmpcode, cmpcode1, al, split, prdcode, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrCompPartyProducts(myform, constring, CDate(cdt1), CDate(cdt2), Val(Gdist & ""), WrCodes(cmpcode), WrCodes(cmpcode1), WrCodes(prdcode), WrFlag(al), Val(split & "") = 1, LoginOperator, letterformat)
    End Sub

    Public Sub IncomeReportAll(myform, constring, dd, db, cdt1, cdt2, db1, db2, da30, di2, di, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WrIncome(myform, constring, CDate(cdt1), CDate(cdt2), Val(db1 & "") = 1, Val(db2 & "") = 1, Val(da30 & "") = 1, Val(di2 & ""), di & "", LoginOperator, letterformat)
    End Sub

    Public Sub Sk_BillwisePaymentdetail_040210(myform, cnn, constring, cdate1, cdate2, pflag, RejectBs, sbi, sparty, spartyQuery, SPARTYLIST, SPARTY1, opval, letterformat)
        WrBillPayments(myform, constring, Module1.cdt1, Module1.cdt2, Val(pflag & ""), Val(sbi & ""), SPARTYLIST & "", Val(opval & "") = 1, Module1.LoginOperator, letterformat, WrFlag(RejectBs))
    End Sub

    Public Sub ProductWisePackReport(myform, constring, pfdt, ptdt, cdt1, cdt2, invnosstr, yearstart, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Dim vals As New List(Of Object) From {CDate(cdt1), CDate(cdt2)}
        WrQueryFill(myform, constring, "select pack.invno as [Pack No], pack.invdate as [Date], party.pname as [Party], product.pname as [Product], packdetail.quantity as [Qty], packdetail.freequantity as [Free], packdetail.amount as [Amount] from ((pack inner join packdetail on pack.invno=packdetail.invno) left join party on pack.pcode=party.pcode) left join product on packdetail.pno1=product.pno1 where pack.invdate between ? and ?" & WrInValues("pack.invno", WrSplitList(invnosstr & ""), vals) & " order by product.pname, pack.invdate, pack.invno", vals, 4, 3, "Pack Report Product Wise", "", CDate(cdt1), CDate(cdt2), LoginOperator, letterformat)
    End Sub

    Public Sub SaleOrderChallan(myform, constring, cdate1, cdate2, cdt1, cdt2, pname1, pname2, groupname, pmsUseFastMode, Optional pn = 0)
        WrOrders(myform, constring, CDate(cdt1), CDate(cdt2), "orderin", -1, Val(pn & "") = 1, WrCodes(pname1), WrCodes(pname2), WrSplitList(groupname & ""), "Sale Order Challan Report", Module1.LoginOperator, 0)
    End Sub

    Public Sub MR_PurchaseOrd(myform, constring, dt1, dt2, cdt1, cdt2, cuno, cuno1, sg, sg1, sg2, LoginOperator, pmsUseFastMode)
        WrOrders(myform, constring, CDate(cdt1), CDate(cdt2), "companyorder", Val(cuno & ""), Val(cuno1 & "") = 1, WrCodes(sg), WrCodes(sg1), WrSplitList(sg2 & ""), "Purchase Order Report", LoginOperator, 0)
    End Sub

    Public Sub MR_PurchaseOrdChln(myform, constring, strdt1, strdt2, cdt1, cdt2, G1Option, G2Option, sSelect, sSelect1, sSelect2, LoginOperator)
        WrOrders(myform, constring, CDate(cdt1), CDate(cdt2), "companyorder", Val(G1Option & ""), Val(G2Option & "") = 1, WrCodes(sSelect), WrCodes(sSelect1), WrSplitList(sSelect2 & ""), "Purchase Order Challan Report", LoginOperator, 0)
    End Sub

    Public Sub ProductWisePurchaseReport(myform, constring, strcdt1, strcdt2, cdt1, cdt2, pname, tmpcbCorp, tmpcheck1, PRVYEARDATE, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        WrPurchaseProducts(myform, constring, CDate(cdt1), CDate(cdt2), Choose(If(Val(tmpcbCorp & "") = 2 Or Val(tmpcbCorp & "") = 3, Val(tmpcbCorp & ""), 1), 3, 1, 2), WrCodes(pname), Val(tmpcheck1 & "") = 1, LoginOperator, letterformat)
    End Sub

    Public Sub PurchaseReportBillCopyByProduct(myform, constring, DateString1, DateString2, cdt1, cdt2, Mode, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        ' Mode 1 purchase, 2 transfer in, else both.
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In {"purchase", "transferin"}
            If (t = "purchase" And Val(Mode & "") = 2) Or (t = "transferin" And Val(Mode & "") = 1) Then Continue For
            vals.AddRange({CDate(cdt1), CDate(cdt2)})
            parts.Add("select " & t & ".sno as [Entry No], " & t & ".sdate as [Date], " & t & ".invno as [Bill No], party.pname as [Party], product.pname as [Product], " & t & "detail.qtybilled as [Qty], " & t & "detail.qtyfree as [Free], " & t & "detail.total as [Amount], '" & UCase(t) & "' as [Type] from ((" & t & " inner join " & t & "detail on " & t & ".sno=" & t & "detail.sno) left join party on " & t & ".pcode=party.pcode) left join product on " & t & "detail.pno1=product.pno1 where " & t & ".sdate between ? and ?")
        Next
        WrQueryFill(myform, constring, String.Join(" union all ", parts) & " order by 2, 9, 1", vals, 5, -1, "Purchase Report Bill Copy, Bill By Product", "", CDate(cdt1), CDate(cdt2), LoginOperator, letterformat, 8)
    End Sub

    Public Sub SK_DayReport(myform, constring, option1, option2, minstr, maxstr, cdt1, cdt2, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)
        WrDayReport(myform, constring, Val(option1 & ""), Val(option2 & ""), CDate(cdt1), CDate(cdt2), 0, "", "", WrFlag(HqtrAmtOK), Val(ShowNetAmt & ""), "Day Report OverAll", LoginOperator, letterformat)
    End Sub

    Public Sub RG_DayReportHqtr(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)
        WrDayReport(myform, constring, Val(option1 & ""), Val(option2 & ""), CDate(cdt1), CDate(cdt2), 2, HqtrNo & "", "", WrFlag(HqtrAmtOK), Val(ShowNetAmt & ""), "Day Report HQtr Wise", LoginOperator, letterformat)
    End Sub

    Public Sub RG_DayReportSalesMan(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)
        WrDayReport(myform, constring, Val(option1 & ""), Val(option2 & ""), CDate(cdt1), CDate(cdt2), 1, HqtrNo & "", "", WrFlag(HqtrAmtOK), Val(ShowNetAmt & ""), "Day Report Salesman Wise", LoginOperator, letterformat)
    End Sub

    Public Sub MR_DayReportArea(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, SalesPersonNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)
        WrDayReport(myform, constring, Val(option1 & ""), Val(option2 & ""), CDate(cdt1), CDate(cdt2), 3, HqtrNo & "", SalesPersonNo & "", WrFlag(HqtrAmtOK), Val(ShowNetAmt & ""), "Day Report Area Wise", LoginOperator, letterformat)
    End Sub
End Class
