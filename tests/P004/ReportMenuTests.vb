Imports Xunit

' 004's report entries as the start's Reports menu runs them: into 002's report window Form11JK,
' the selection dialog answered as a user would, on a company loaded through 002's Main as the
' start loads it.
Public Class ReportMenuTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,saleable) values (3,'PARACETAMOL','8',1)", "insert into product (pno1,pname) values (4,'CROCIN')",
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'CAPITAL','L',0)",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,invamt) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total,netamount) values ('5',3,'B1',50,25,1250,1250)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total,netamount) values ('5',4,'C1',10,15,150,150)",
        "insert into sale (invno,invdate,pcode,gross,paid,type) values (11,#12/05/2026#,7,500,200,'SL')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,taxper,tax) values (11,3,'B1',10,1,50,500,12,60)",
        "insert into stock (pno1,batchno,quantity,netrate,purchaserate) values (3,'B1',40,30,25)",
        "insert into moneydetail (mno,mdate,pcode,cramount) values ('R1',#12/06/2026#,7,200)",
        "insert into pack (invno,invdate,pcode) values (31,#12/04/2026#,7)", "insert into packdetail (invno,pno1,quantity,amount) values (31,3,6,300)",
        "insert into orderin (sno,[date],pcode) values (41,#12/02/2026#,7)", "insert into orderindetail (sno,pno1,quantity,amount) values (41,3,20,1000)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does, each selection dialog answered in turn (accepted when no answer is given).</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As Object
        Run = ReportWindow.Run(f, t.Con.ConnectionString, entry, answers)
        f.Show()
    End Function

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    <Fact>
    Public Sub ListingPrintsToTheDosFileExportsToExcelAndRejectCloses()
        Run("AccountGroupListing")
        Assert.Equal("CAPITAL", Cell(1, 1))
        ' Print / Preview: the print dialog reads the company loaded by Main.main; Printer writes print.txt.
        Modal.WhenShown("PrintDialogJK", Sub(d)
                                             CType(Modal.Ctl(d, "Option6"), RadioButton).Checked = True
                                             CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                         End Sub)
        CType(Modal.Ctl(f, "Button3"), Button).PerformClick()
        Assert.Contains("CAPITAL", IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.txt")))
        CType(Modal.Ctl(f, "Button2"), Button).PerformClick()
        Dim sheet = Microsoft.Office.Interop.Excel.Application.Instances.Last().ActiveSheet
        Assert.Equal("CAPITAL", CStr(sheet.Cells(8, 2).Value))
        CType(Modal.Ctl(f, "Button1"), Button).PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaleBillsRunOnAcceptAndNotOnReject()
        Run("SaleReportBillAll_Main", Sub(x) CType(Modal.Ctl(x, "Command2"), Button).PerformClick())
        Assert.True(f.MSHFlexGrid1.Rows <= 1)
        Run("SaleReportBillAll_Main")
        Assert.Equal("11", Cell(1, 0))
    End Sub
    <Fact>
    Public Sub PurchaseBillCopyOfAllTypesShowsTheBillsProductLines()
        Run("PurchaseReportBillCopy_Main")
        Assert.Equal("PUR-5", Cell(1, 0))
        Assert.Equal("PARACETAMOL", Cell(1, 5))
        Assert.Equal("CROCIN", Cell(2, 5))
        Assert.Equal("25.00", Cell(1, 10)) ' purchase rate plus excise, a number (schema)
        Assert.Equal("1400.00", Cell(3, 11))
    End Sub

    <Fact>
    Public Sub OpeningBalanceShowsDueDateSalesPersonAndTheLastPartysTotal()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (9,'MOHAN',5)")
        t.Con.Execute("insert into openingbalance (pcode,type,no1,[date],dramount,duedate,SalesPersonNo) values (7,'SL','A1',#04/01/2026#,300,#04/30/2026#,9)")
        t.Con.Execute("insert into openingbalance (pcode,type,no1,[date],dramount,duedate,SalesPersonNo) values (7,'SL','A2',#04/02/2026#,200,#05/02/2026#,9)")
        ' The second dialog's report type: Party Wise.
        Run("SK_OpeningReport_Main", AddressOf Accept, Sub(x)
                                                           CType(Modal.Ctl(x, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                           Accept(x)
                                                       End Sub)
        Assert.Equal("A1|30/04/2026|MOHAN", Cell(2, 3) & "|" & Cell(2, 9) & "|" & Cell(2, 11))
        Assert.Equal("TOTAL : |500.00|500.00 Dr", Cell(4, 0) & "|" & Cell(4, 6) & "|" & Cell(4, 8))
    End Sub

    ''' <summary>Ticks the given rows of the dialog's first grid (all others unticked), then OK.</summary>
    Private Shared Function Tick(ParamArray rows() As Integer) As Action(Of Form)
        Return Sub(x)
                   Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                   For i As Integer = 1 To g.Rows - 1
                       g.set_TextMatrix(i, 1, If(rows.Contains(i), "1", "0"))
                   Next
                   Accept(x)
               End Sub
    End Function

    ''' <summary>Stock report detail's summary with the parameter's near-expiry days in its box: the stock, none of it expiring, is listed.</summary>
    <Fact>
    Public Sub StockReportSummaryWithNearExpiryDaysListsTheStock()
        t.Con.Execute("update parameter set nearexpirydays='90'")
        Run("SK_StockReport_100909_MAIN_G23032021", AddressOf Accept, AddressOf Accept, Tick(1))
        Assert.Contains("PARACETAMOL|B1|25.00|40.00|", ReportWindow.Shown(f))
    End Sub

    <Fact>
    Public Sub HQtrProductWiseOfSaleAndTransferOutAddsBothAndHeadsEachHQtr()
        For Each s As String In {"insert into [state] (statename,stateno) values ('UP',1)", "insert into area (areaname,areano,stateno) values ('EAST',1,1)",
                                 "insert into district (districtname,districtno,areano) values ('AGRA',1,1)", "insert into district (districtname,districtno,areano) values ('BALLIA',2,1)",
                                 "update party set partydistrict=1 where pcode=7", "insert into party (pcode,pname,accounttype,partydistrict) values (9,'SHYAM',1,2)",
                                 "insert into transferout (invno,invdate,pcode) values ('T1',#12/05/2026#,7)",
                                 "insert into transferoutdetail (invno,pno1,quantity,freequantity,rate) values ('T1',3,10,1,50)",
                                 "insert into sale (invno,invdate,pcode,type) values (12,#12/06/2026#,9,'SL')", "insert into saledetail (invno,pno1,quantity,rate) values (12,3,2,50)"}
            t.Con.Execute(s)
        Next
        ' Product wise; then sale and transfer out, all states and products.
        Run("MR_AnalysisProductParty_Main", Tick(2), Tick(1, 2))
        Assert.Equal({"", "STATE : UP", "AREA : EAST", "HQtr : AGRA", "PARACETAMOL|20.0|2.0|0.0|1000.00|0.00", "HQtr Total : |20.0|2.0|0.0|1000.00|0.00",
                      "HQtr : BALLIA", "PARACETAMOL|2.0|0.0|0.0|100.00|0.00", "", "AREA TOTAL : |22.0|2.0|0.0|1100.00|0.00", ""},
                     ReportWindow.Shown(f).TrimEnd(ChrW(10)).Split(ChrW(10)).Select(Function(x) x.TrimEnd("|"c)))
    End Sub

    <Fact>
    Public Sub ChallanBillCopyOfAPartyWithNoReferrerShowsNoReferrer()
        t.Con.Execute("update party set prefby=NULL where pcode=7")
        Run("RG_PendingChallanPartyWise_Main")
        Assert.Equal("RAM STORES", Cell(2, 2))
        Assert.Equal("", Cell(2, 1))
    End Sub

    <Fact>
    Public Sub CompanyStockEvaluationShowsANegativeStockInWholeCasesAndLoose()
        t.Con.Execute("update product set noofcase='12' where pno1=3")
        t.Con.Execute("insert into stock (pno1,batchno,quantity) values (3,'B2',-65)")
        Run("StockStatusEvaluationWithOutBatchCompany_Main")
        Assert.Equal("PARACETAMOL|-25|-2--1", Cell(3, 1) & "|" & Cell(3, 3) & "|" & Cell(3, 16))
    End Sub

    ''' <summary>One entry of each other family, its selection dialogs accepted: a cell worked out by hand from the rows above.</summary>
    <Theory>
    <InlineData("PackReportBillAll_Main", 5, 2, "RAM STORES")>
    <InlineData("NK_OrderinProductwise220713_Main", 3, 1, "20.0")>
    <InlineData("SK_PartyOutStandingReport_Main", 4, 7, "300.00")>
    <InlineData("IncomeReportAll_main", 1, 3, "200.00")>
    <InlineData("StockLedgerProduct_MAIN", 10, 8, "16.0")>
    <InlineData("ProfitProductWise_Main", 3, 3, "330.00")>
    <InlineData("SK_DayReport_Main", 1, 2, "500.00")>
    <InlineData("RG_CommodityWiseSale_Main", 1, 8, "60.00")>
    <InlineData("AnalysisSalesPayment_Main", 5, 3, "10")>
    Public Sub FamilyReportShowsItsFigure(entry As String, row As Integer, col As Integer, expected As String)
        Run(entry)
        Assert.Equal(expected, Cell(row, col))
    End Sub

    ''' <summary>Party outstandings of sale and transfer out for series A, which no transfer carries: the A bill, with the cheque that part paid it.</summary>
    <Fact>
    Public Sub PartyOutstandingsOfBothTypesForASeriesShowItsBillAndCheque()
        For Each s In {"insert into billseries (seriesname) values ('A')", "insert into sale (invno,invdate,pcode,gross,paid,seriesname) values ('A12',#12/08/2026#,7,90,40,'A')",
                       "insert into rscollectiondetail (invno,mno) values ('A12','M1')", "insert into [money] (mno,mop,mopno,mopbank) values ('M1','H','CHQ1','SBI')"}
            t.Con.Execute(s)
        Next
        Run("SK_PartyOutStandingReport_Main", Sub(x)
                                                   CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                                   CType(Modal.Ctl(x, "MSHFlexGrid4"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                   Accept(x)
                                               End Sub)
        Assert.Contains("SALE-A12|08/12/26|||0|90.00|40.00|50.00||||A|CHQ1 :: Dt- :: Bank-SBI|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>With credit notes, RAM STORES (one bill, dues 300) less its credit note of 100, then SHYAM's dues of 50.</summary>
    <Fact>
    Public Sub PartyOutstandingsLessTheCreditNoteOfAFirstPartyWithOneBill()
        For Each s In {"insert into party (pcode,pname,accounttype) values (9,'SHYAM',1)", "insert into sale (invno,invdate,pcode,gross,paid) values ('12',#12/08/2026#,9,50,0)",
                       "insert into credit (creditno,creditdate,pcode,gross,paid) values ('C1',#12/07/2026#,7,100,0)"}
            t.Con.Execute(s)
        Next
        Run("SK_PartyOutStandingReport_Main", Sub(x)
                                                   CType(Modal.Ctl(x, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(4, 1, "1")
                                                   Accept(x)
                                               End Sub)
        Assert.Contains("TOTAL LESS CREDIT NOTE DUE AMT |||||||250.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Purchase or sale, neither ticked: the sale groups are offered and reported.</summary>
    <Fact>
    Public Sub GroupWiseSalePurchaseWithNeitherTickedReportsTheSaleGroups()
        t.Con.Execute("update product set groupname='TABLET' where pno1=3")
        Run("SK_PurchSaleReportGrpProduct_Main", Tick())
        Assert.Contains("TABLET", ReportWindow.Shown(f))
    End Sub

    ''' <summary>HQtr wise collection: receipt R1 (a text number) shows the 200 paid into the cash account.</summary>
    <Fact>
    Public Sub HQtrCollectionShowsTheAmountOfATextReceiptNumber()
        For Each s In {"insert into district (districtname,districtno) values ('PATNA',1)", "update party set partydistrict=1 where pcode=7",
                       "insert into party (pcode,pname,accounttype) values (20,'CASH',16)", "insert into [money] (mno,mdate,mop) values ('R1',#12/06/2026#,'C')",
                       "insert into moneydetail (mno,mdate,pcode,dramount) values ('R1',#12/06/2026#,20,200)"}
            t.Con.Execute(s)
        Next
        Run("IncomeReportDistrict_MAIN")
        Assert.Equal("MRT -R1|200.00", Cell(3, 2) & "|" & Cell(3, 3))
    End Sub

    ''' <summary>Income wise profit: after RAM STORES' profit, SHYAM's and TARA's receipts adjust no sale, so their profit % is 0.</summary>
    <Fact>
    Public Sub IncomeProfitPercentOfAPartyWithNoSaleValueIsZero()
        For Each s In {"update moneydetail set paid=200", "update saledetail set netamount=500",
                       "insert into adjustvalue (fromno,type,totype,tono,amount) values ('R1',15,'Distribution','11',500)",
                       "insert into party (pcode,pname,accounttype) values (9,'SHYAM',1)", "insert into party (pcode,pname,accounttype) values (10,'TARA',1)"}
            t.Con.Execute(s)
        Next
        For m As Integer = 1 To 5
            t.Con.Execute("insert into [money] (mno,mdate) values ('R" & m & "',#12/06/2026#)")
            If m > 1 Then t.Con.Execute("insert into moneydetail (mno,mdate,pcode,cramount,paid) values ('R" & m & "',#12/06/2026#," & (8 + m \ 2) & ",50,50)")
        Next
        Run("RG_IncomeReportParty_Profit_Main")
        Dim shown As String = ReportWindow.Shown(f)
        ' Both subtotals: nothing sold, so profit % 0.00.
        Assert.Equal(3, shown.Split({"|TOTAL : 2|100.00||||||0.00|0.00|0.00|0.00|0.00|"}, StringSplitOptions.None).Length)
    End Sub

    ' Area reports: RAM STORES (area NORTH) buys and is transferred the same 10 + 1 PARACETAMOL at 50,
    ' is transferred 5 CROCIN and returns 2 PARACETAMOL on a credit note.
    <Fact>
    Public Sub AreaProductWiseCountsEqualSaleAndTransferAndTotalsTheNetQuantity()
        For Each s In {"insert into area (areaname,areano) values ('NORTH',1)", "insert into district (districtname,districtno,areano) values ('PATNA',1,1)",
                       "update party set partydistrict=1 where pcode=7",
                       "insert into transferout (invno,invdate,pcode,type) values ('T1',#12/06/2026#,7,'TOUT')",
                       "insert into transferoutdetail (invno,pno1,quantity,freequantity,rate) values ('T1',3,10,1,50)",
                       "insert into transferoutdetail (invno,pno1,quantity,rate) values ('T1',4,5,10)",
                       "insert into credit (creditno,creditdate,pcode) values ('C1',#12/07/2026#,7)", "insert into creditdetail (creditno,pno1,quantity,amount) values ('C1',3,2,100)"}
            t.Con.Execute(s)
        Next
        Run("SK_SaleReportAreaProductWise_Main", Sub(x)
                                                     CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                                     Accept(x)
                                                 End Sub)
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("PARACETAMOL|20|2|0|1000.00|0.00|1000.00|2|100.00|20|900.00|", shown)
        Assert.Contains("TOTAL : ||||1050.00|0.00|1050.00||100.00|25|950.00|", shown)
    End Sub

    ' Area company summary grouped by company: CIPLA's products sold in NORTH (RAM STORES) and SOUTH (SHYAM).
    <Fact>
    Public Sub AreaCompanySummaryTotalsEachCompanyUnderItsArea()
        For Each s In {"insert into area (areaname,areano) values ('NORTH',1)", "insert into area (areaname,areano) values ('SOUTH',2)",
                       "insert into district (districtname,districtno,areano) values ('PATNA',1,1)", "insert into district (districtname,districtno,areano) values ('GAYA',2,2)",
                       "update party set partydistrict=1 where pcode=7", "insert into party (pcode,pname,partydistrict,accounttype) values (9,'SHYAM',2,1)",
                       "update product set company='8' where pno1=4",
                       "insert into saledetail (invno,pno1,quantity,rate) values (11,4,4,10)",
                       "insert into sale (invno,invdate,pcode,gross,type) values (12,#12/08/2026#,9,90,'SL')",
                       "insert into saledetail (invno,pno1,quantity,rate) values (12,3,1,50)", "insert into saledetail (invno,pno1,quantity,rate) values (12,4,4,10)"}
            t.Con.Execute(s)
        Next
        Run("SaleReportDistrictProductCompanyArea_Main", Sub(x)
                                                             CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                                                             Accept(x)
                                                         End Sub)
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("3|PARACETAMOL|10|1|0|500.00|0.00|500.00|" & vbLf & "|C.Total : 2|14|1|0|540.00|0.00|540.00|" & vbLf & "|A.Total : 2|14|1|0|540.00|0.00|540.00|", shown)
        Assert.Contains("|SOUTH|||||||" & vbLf & "|CIPLA LTD|||||||", shown)
    End Sub

    ' Ageing by HQtr (limits 30/60/90): RAM STORES (NORTH) owes an opening 100 of 50 days, SHYAM (SOUTH) holds only an opening credit of 40.
    <Fact>
    Public Sub AgeingByHQtrBandsByTheParameterLimitsCountsCreditsAndKeepsEachAreaTotal()
        For Each s In {"delete from sale", "delete from moneydetail", "update parameter set outstandingage1=30,outstandingage2=60,outstandingage3=90",
                       "insert into area (areaname,areano) values ('NORTH',1)", "insert into area (areaname,areano) values ('SOUTH',2)",
                       "insert into district (districtname,districtno,areano) values ('PATNA',1,1)", "insert into district (districtname,districtno,areano) values ('GAYA',2,2)",
                       "update party set partydistrict=1 where pcode=7", "insert into party (pcode,pname,partydistrict,accounttype) values (9,'SHYAM',2,1)",
                       "insert into openingbalance (pcode,type,no1,[date],dramount,paid) values (7,'Distribution','A1',#" & Today.AddDays(-50).ToString("MM\/dd\/yyyy") & "#,100,0)",
                       "insert into openingbalance (pcode,type,no1,[date],cramount,paid) values (9,'Credit','C1',#" & Today.AddDays(-10).ToString("MM\/dd\/yyyy") & "#,40,0)"}
            t.Con.Execute(s)
        Next
        Run("AgeOutAreaSummaryAllHead_main", Tick(1)) ' date wise
        Assert.StartsWith("PATNA|0.00|100.00|0.00|0.00|100.00|" & vbLf & "||||||" & vbLf & "AREA TOTAL :|0.00|100.00|0.00|0.00|100.00|" & vbLf &
                          "GAYA|-40.00|0.00|0.00|0.00|-40.00|" & vbLf & "||||||" & vbLf & "AREA TOTAL :|-40.00|", ReportWindow.Shown(f))
        Run("AgeOutAreaSummaryAllHead_main", Tick()) ' HQtr / series wise
        Assert.StartsWith("GAYA|-40.00|0.00|0.00|0.00|-40.00|" & vbLf & "PATNA|0.00|100.00|0.00|0.00|100.00|", ReportWindow.Shown(f))
    End Sub

    ' HQtr / series wise of transfer out alone: RAM STORES (PATNA) owes a transfer of 250 and holds an opening credit of 40, 10 of it adjusted.
    <Fact>
    Public Sub AgeingByHQtrOfTransferOutAloneTotalsTheTransferLessTheOpeningCredit()
        For Each s In {"delete from sale", "delete from moneydetail", "update parameter set outstandingage1=30,outstandingage2=60,outstandingage3=90",
                       "insert into district (districtname,districtno) values ('PATNA',1)", "update party set partydistrict=1 where pcode=7",
                       "insert into transferout (invno,invdate,pcode,gross,paid) values ('T1',#12/05/2026#,7,250,0)",
                       "insert into openingbalance (pcode,type,no1,[date],cramount,paid) values (7,'Credit','C1',#04/01/2026#,40,10)"}
            t.Con.Execute(s)
        Next
        Run("AgeOutAreaSummaryAllHead_main", Tick(), Tick(2))
        Assert.Matches("^PATNA\|([-0-9.]+\|){4}220\.00\|" & vbLf, ReportWindow.Shown(f))
    End Sub

    ''' <summary>An area none of whose parties owes anything, reported first, leaves the column heads in place.</summary>
    <Fact>
    Public Sub AgeingByAreaKeepsTheHeadsWhenTheFirstAreaHasNothingOpen()
        For Each s In {"insert into area (areaname,areano) values ('EAST',1)", "insert into area (areaname,areano) values ('WEST',2)",
                       "insert into district (districtname,districtno,areano) values ('AGRA',1,1)", "insert into district (districtname,districtno,areano) values ('PATNA',2,2)",
                       "insert into party (pcode,pname,partydistrict,accounttype) values (9,'SHYAM',1,1)", "update party set partydistrict=2 where pcode=7"}
            t.Con.Execute(s)
        Next
        Run("AgeOutArea_main")
        Assert.Equal("DATE", Cell(0, 3))
        Assert.Contains("AREA TOTAL:", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Sale and transfer out, weekly: a transfer equal to the sale of the same day adds to it, and a week with no Monday opens its own column.</summary>
    <Fact>
    Public Sub CompanyWeeklyReportKeepsEqualSaleAndTransferAndSplitsWeeks()
        t.Con.Execute("insert into transferout (invno,invdate,pcode) values ('T1',#12/05/2026#,7)")
        t.Con.Execute("insert into transferoutdetail (invno,pno1,quantity,rate) values ('T1',3,10,50)")
        t.Con.Execute("insert into sale (invno,invdate,pcode) values (12,#12/09/2026#,7)")
        t.Con.Execute("insert into saledetail (invno,pno1,quantity,rate) values (12,3,2,50)")
        Run("SK_DailyCompanyReport_Main", Sub(d)
                                               CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                               CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                               CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                               Accept(d)
                                           End Sub)
        Assert.StartsWith("CIPLA LTD||1000.00|100.00|1100.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Sale, daily: two returns of CIPLA's product on a bill that also sells ZYDUS's come off CIPLA's 500 once each, and ZYDUS's 200 stays whole.</summary>
    <Fact>
    Public Sub CompanyDailyReportTakesEachReturnOnceFromItsProductsCompany()
        For Each s In {"insert into party (pcode,pname,accounttype) values (9,'ZYDUS',2)", "insert into product (pno1,pname,company) values (5,'DOLO','9')",
                       "insert into saledetail (invno,pno1,quantity,rate) values (11,5,2,100)",
                       "insert into salesreturndetail (creditno,pno1,amount,status) values ('11',3,50,'F')", "insert into salesreturndetail (creditno,pno1,amount,status) values ('11',3,50,'F')"}
            t.Con.Execute(s)
        Next
        Run("SK_DailyCompanyReport_Main", Sub(d)
                                               CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                               CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                               Accept(d)
                                           End Sub)
        Assert.StartsWith("CIPLA LTD||400.00|400.00|" & vbLf & "ZYDUS||200.00|200.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>The stock ledger's "INCLUDE OP QTY IN [IN TOTAL]" tick adds the opening 5 to the purchase's 50.</summary>
    <Fact>
    Public Sub StockLedgerTakesTheIncludeOpeningQtyTick()
        t.Con.Execute("insert into prodstockopening (pno1,batchno,quantity) values (3,'B1',5)")
        Run("StockLedgerProduct_MAIN", Sub(d)
                                            CType(Modal.Ctl(d, "MSHFlexGrid4"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                            Accept(d)
                                        End Sub)
        Assert.Equal("55.0", Cell(10, 4))
    End Sub

    ''' <summary>So does the multi-year ledger's: PARACETAMOL's opening 1 (stock 40 less the purchase's 50, plus the sale's 11) goes into IN.</summary>
    <Fact>
    Public Sub MultiYearStockLedgerTakesTheIncludeOpeningQtyTick()
        Run("MRV_StockLedgerProduct_MAIN", Sub(d)
                                                CType(Modal.Ctl(d, "MSHFlexGrid4"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                Accept(d)
                                            End Sub)
        Assert.Equal("Total PARACETAMOL", Cell(7, 0))
        Assert.Equal("51.00", Cell(7, 5))
    End Sub

    ''' <summary>With a company ticked, the multi-year ledger lists that company's products and reports the one ticked there.</summary>
    <Fact>
    Public Sub MultiYearStockLedgerReportsTheProductTickedForTheCompany()
        Run("MRV_StockLedgerProduct_MAIN", Sub(d)
                                                CType(Modal.Ctl(d, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                Accept(d)
                                            End Sub,
                                        Sub(d)
                                            CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                            Accept(d)
                                        End Sub)
        Assert.DoesNotContain("CROCIN", ReportWindow.Shown(f))
        Assert.Equal("Total PARACETAMOL", Cell(4, 0))
    End Sub

    ''' <summary>Price list: the scheme of the later bill (purchase of 3 Dec, not the transfer in of 20 Nov), 12 + 8 free in lowest terms; one entry pushed.</summary>
    <Fact>
    Public Sub PriceListTakesTheLatestBillsSchemeInLowestTerms()
        For Each s In {"update purchasedetail set qtybilled=12,qtyfree=8 where pno1=3", "insert into transferin (sno,sdate) values ('9',#11/20/2026#)",
                       "insert into transferindetail (sno,pno1,batchno,scheme) values ('9',3,'B1','1+1')"}
            t.Con.Execute(s)
        Next
        Assert.Equal(1, CInt(Run("PriceListAll_Main")("1")))
        Assert.Equal(" 3+ 2", Cell(1, 18))
    End Sub

    ''' <summary>Date wise price list of CIPLA: the current stock's 40 at 25.13 keeps its paise in the grand total.</summary>
    <Fact>
    Public Sub DateWisePriceListTotalsKeepPaise()
        t.Con.Execute("update purchasedetail set purchaserate=25.13 where pno1=3")
        Run("PriceListAll_Main", Tick(1), Tick(1))
        Assert.Contains("GRAND TOTAL : |" & New String("|"c, 20) & "0.00||1005.20|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>
    ''' Company wise price list of all companies, one of them D'SOUZA LABS: the failed query is shown and the report ends.
    ''' (It looped for ever; here its window holds it at row 1000 on its own thread, so the test fails, but that thread stays.)
    ''' </summary>
    <Fact>
    Public Sub CompanyPriceListWhoseQueryFailsSaysSoAndEnds()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (9,'D''SOUZA LABS',2)")
        t.Con.Execute("update product set company='9' where pno1=4")
        Dim said As Boolean
        Dim th As New Threading.Thread(Sub()
                                           Modal.WhenShown("MessageBoxForm", Sub(m)
                                                                                 said = True
                                                                                 m.DialogResult = DialogResult.OK
                                                                             End Sub)
                                           ReportWindow.Run(New TaxDiffAndTaxColumnReportTests.EndlessReport With {.MSHFlexGrid1 = New EndlessGrid}, t.Con.ConnectionString, "PriceListAll_Main", Tick(1), Tick())
                                       End Sub) With {.IsBackground = True}
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        Assert.True(th.Join(30000))
        Assert.True(said)
    End Sub

    ''' <summary>The endless report's grid with the column count the price list's entry sets.</summary>
    Public Class EndlessGrid
        Inherits TaxDiffAndTaxColumnReportTests.EndlessReport.Grid
        Public Property Cols As Integer
    End Class

    ''' <summary>Company wise outstanding: the last (here the only) company's two bills get their total row.</summary>
    <Fact>
    Public Sub CompanyOutstandingCollectionTotalsTheLastCompany()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,paid,type) values (12,#12/07/2026#,7,300,0,'SL')")
        t.Con.Execute("insert into saledetail (invno,pno1,quantity,rate) values (12,3,2,50)")
        Run("MR_CollectionCompanyWise_MAIN")
        Assert.Contains(vbLf & "TOTAL : ||||600.00|200.00|600.00|", ReportWindow.Shown(f))
    End Sub
End Class

' The Reports menu of the start itself: each line names a report entry, and its item runs the
' report into a report window inside the main window.
Public Class ReportMenuStartTests
    <Fact>
    Public Sub MenuLinesNameEntriesAndAnItemOpensItsReportWindow()
        For Each r As String In Pms.StartUp.Reports
            Dim entry As String = r.Split("|"c)(2)
            Dim cls As Type = If(entry.StartsWith("ReportTelvilioNet."), GetType(RalbeNix.ReportTelvilioNet), GetType(RalbeNix.ReportEssNet))
            Assert.True(cls.GetMethod(entry.Substring(entry.IndexOf(".") + 1), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase) IsNot Nothing, entry)
        Next
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsrpt" & Guid.NewGuid().ToString("N")), settings As String = dir & ".settings"
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        Dim title As String = Nothing
        Modal.LogIn("programmer", "pms")
        Modal.WhenShown("MDIForm1", Sub(f)
                                        If Not f.IsMdiContainer Then Exit Sub
                                        Dim m = CType(f, PmsUserRightsNet4.MDIForm1)
                                        CType(m.mnuutlrptana.DropDownItems("mnurptMasters / Listings"), ToolStripMenuItem).DropDownItems("mnurptAccountGroupListing").PerformClick()
                                        title = m.MdiChildren.OfType(Of PmsAcFrNet4.Form11JK).Single(Function(c) c.Visible).Label3.Text
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Assert.Equal("List Of The Account Group", title)
        IO.Directory.Delete(dir, True)
        IO.File.Delete(settings)
    End Sub
End Class
