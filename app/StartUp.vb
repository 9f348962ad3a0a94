Imports System.IO
Imports PmsUserRightsNet4

''' <summary>
''' The start of the program: reads pms.settings, makes any missing database from its schema,
''' opens the ADODB connection and the DAO database on the company file as the parts expect, logs
''' an operator in and shows the main window.
''' </summary>
Public Module StartUp
    Public Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public DataFolder, MainFile, MfgFile, VatFile, UserLogFile As String
    Public ADOStrcnn, VatConStr, MfgConStr As String
    Public G_Con As ADODB.Connection
    Public Db As DAO.Database
    Public Home As String = AppDomain.CurrentDomain.BaseDirectory
    Public LoginOperator As String
    Public Mdi As MDIForm1
    Public Rights As PmsUserRightsNet4.Main
    Public RecentMenu As New PmsRmAppNet4.Main With {.AppName = "Pms"}
    Public Accounts As PmsAcFrNet4.Main
    ''' <summary>004's report entries by family: "family|report title|entry routine of ReportEssNet (or ReportTelvilioNet.entry)".</summary>
    Public Reports As String() = {
        "Sales|Bill Copy Product [Party Wise]|SaleReportBillCopyByProduct_Main",
        "Sales|Bill Wise Sale Report All|SaleReportBillAll_Main",
        "Sales|Company Wise Bill Wise Sale Report|MR_CompWiseBillWiseSale_Main",
        "Sales|Company Wise Group Wise Product Report|MRV_CompGroupBillProd_Main",
        "Sales|E-Invoice Bill Wise Sale Report All|EInvoiceSaleBillAll_Main",
        "Sales|Higher To Lower Sale Wise Party List Report|MR_PartyListAmt",
        "Sales|Party Wise Company Sale Report|SK_CompanyPartySaleReport_main",
        "Sales|Party Wise Credit Bill Product Report|MR_Creditbillpartyprod",
        "Sales|Party Wise/Company Wise Product Sale Report|SK_PartyCompReport_Main",
        "Sales|Sale Report All, Commission Report|ProductWiseSaleReportCommission_Main",
        "Sales|Sale Report Area Company Wise Detail|ProductWiseSaleReportDetailCompanyAArea_Main",
        "Sales|Sale Report Area Company Wise Summary|SaleReportDistrictProductCompanyArea_Main",
        "Sales|Sale Report Bill Copy By Product [Party wise]|ProductWiseSaleReport_Main",
        "Sales|Sale Report Bill Copy Party / Date Wise|CreditpartyWiseDateWise_Main",
        "Sales|Sale Report Bill Copy, Bill By Party [Custom DateWise]|SaleReportBillCopyByPartyCustomDatewise_Main",
        "Sales|Sale Report Bill Copy, Bill By Product [DateWise]|SaleReportBillCopyByProductDatewise_Main",
        "Sales|Sale Report Bill Copy, Company Party Product|ReportTelvilioNet.Sk_CompPartyProdReport_160510_Main",
        "Sales|Sale Report HQtr Company Wise Detail|ProductWiseSaleReportDetailCompany_Main",
        "Sales|Sale Report Party Billwise|SaleReportBillParty_Main",
        "Sales|Sale Report Party Group Wise|as_GroupPartyWiseSaleReport_240911",
        "Sales|Sale Report Product Wise|PartyProductByInvoice_mAIN",
        "Sales|Sale Report, All By Invoice HQtr|SalesAnalysisByInvoiceHead_Main",
        "Sales|Sale Report, Area Product Wise Report|SK_SaleReportAreaProductWise_Main",
        "Sales|Sale Report, HQtr BillWise Report|SaleReportBillDistrict_Main",
        "Sales|Sale Report, HQtr Wise Company Summary|SK_SaleTransferHQRCOMPReport_150208_Main",
        "Sales|Sales / Credit Register|SalesCreditRegister_MAIN",
        "Sales|Sales Report Party Product Wise Report|AnalysisSalesPayment_Main",
        "Sales|Sales Report, Bill HQtr Wise|MR_AnalysisProductParty_Main",
        "Sales|Sales Report, Product Bill Wise|ProductWiseSaleReportDetail_Main",
        "Sales|Sales Report, Product Wise Party Report|AnalysisProductParty_Main",
        "Pack / Challan|Dispatch Register|DispatchRegister_Main",
        "Pack / Challan|Product Wise Sale Report|ProductWiseSalePackReport_Main",
        "Pack / Challan|Quotation Register|MR_QuotationRegister_Main",
        "Pack / Challan|Quotation Vs Sale / Pack|MR_QuotationSalePack_Main",
        "Pack / Challan|Quotation Without Order|MR_QuotationWithoutOrder_Main",
        "Pack / Challan|Quotation Without Order (Pack)|MR_PackWithoutOrderQuotation_Main",
        "Pack / Challan|SALE REPORT BILL COPY, CHALLAN BILL COPY[PARTY WISE]|RG_PendingChallanPartyWise_Main",
        "Pack / Challan|Sale Report Pack Challan Sale, Sale Bill Wise|K_Disp_ReportSale29Pack_Main",
        "Pack / Challan|Sale Report Pack-Challan-Sale, Quotation Bill Wise|K_Disp_ReportQUOTATIONB_main",
        "Pack / Challan|Sale Report Pack-Challan-Sale, Quotation Product Wise|K_Disp_ReportQUOTATIONP_main",
        "Pack / Challan|Sale Report Pack-Challan-Sale/By Challan HQtr Wise|ChallanAnalysisByChallanHead_MAIN",
        "Pack / Challan|Sale Report Pack/Challan/Sale,Challan Bill Wise|PackReportBillAll_Main",
        "Pack / Challan|Sale Report, Pack Challan Sale Challan, Product Wise|K_Disp_ReportProductPACK_Main",
        "Pack / Challan|Sale Report, Product-Challan-HQtr Wise|ProductWisePackReportHeadQtr_MAIN",
        "Pack / Challan|Sale Report,Pack-Challan-Sale,Challan Product Wise|ProductWisePackReport_MAIN",
        "Orders|All Party Pending Report|MR_AllPartyPendingOrder_Main",
        "Orders|Order Generated Report|SK_ShowOrderReport_Main",
        "Orders|ORDER IN BILL WISE|NK_OrderinProductwise220713_Main",
        "Orders|Order IN Report, Order Vs Sale Challan|MR_SaleOrderChalan",
        "Orders|ORDER VS SALE DIFFERENCE REPORT|MR_OrdDiffSupply_Main",
        "Orders|Party Target Achievement Report Company Group Wise|MR_PartyTargetAchievement_MAIN",
        "Orders|Pending Order Product Wise|MR_BillCopyProductWise",
        "Orders|Pending Order Product Wise (Order In Bill Copy)|RG_OrderInBillCopyProductWise",
        "Orders|Sale Order Register|MR_SaleOrderRegister_Main",
        "Orders|SALE REPORT ALL ORDER IN REPORT PENDING ORDER PRODUCT SUMMARY|ProductPendingOrderSummary_Main",
        "Orders|SALE REPORT ALL, ORDER IN REPORT, Pending Order Party Summary|PartyPendingOrderSummary_Main",
        "Orders|Sale Report ALL, Order In Report, Pending Order Party/Product|PartyProductByOrderIn_Main",
        "Orders|Sale Report Bill Copy By Product [SalesPerson]|MR_ShowOrderReport_Main",
        "Orders|Sale Without Order And Quotation|MR_SaleWithoutOrderQuotation_Main",
        "Purchase|Bill Wise Purchase Challan / Pending Report|K_Disp_ReportPur29Challan_Main",
        "Purchase|Commodity Wise Purchase Report|RG_CommodityWisePurchase_Main",
        "Purchase|Company/Product Wise Debit Register|SK_MonthlyPartyReportnew_Main",
        "Purchase|P-Order Vs Purchage Difference(Pending) Report|MR_PorderDiffPurchase_Main",
        "Purchase|Product Wise Purchase Challan / Pending Report|K_Disp_ReportProductChallan_Main",
        "Purchase|PURCHASE REGISTER A/C|MR_InterstateInOut_Main",
        "Purchase|Purchase Report Bill Copy, Bill By Company|PurchaseReportBillCopy_Main",
        "Purchase|Purchase Report Bill Copy, Bill By Product|ReportTelvilioNet.PurchaseReportBillCopyByProduct_Main",
        "Purchase|Purchase Report Bill Copy, Bill By Product[Datewise/ Detail]|PurchaseReportBillCopyByProductDatewise",
        "Purchase|Purchase Report Bill Copy,Bill by Single Product|ReportTelvilioNet.PurchaseReportBillCopyByProductSingle_Main",
        "Purchase|Purchase Report Product, Supplier Product By Purchase|SupplierProductByPurchase_Main",
        "Purchase|Purchase Report Remarks Verification|PurchaseRemarksReport",
        "Purchase|Purchase Report, Bill Wise Company Wise|PurchaseReportCompany",
        "Purchase|Purchase Report, Order Vs Purchase Challan|MR_PurchaseOrderChalan",
        "Purchase|Purchase Report, Product Wise  All|ProductWisePurchaseReport_Main",
        "Purchase|Purchase Report, Product Wise Company Wise|SK_PurchTransferInReportCompWise_100909_Main",
        "Purchase|Purchase Report, Purchase Order Company/Group Wise|MR_PurchaseOrder",
        "Purchase|Purchase, Debit Report Bill Copy Party/ DateWise|debitpartyWiseDateWise_Main",
        "Purchase|SALE PURCHASE REPORT GROUP WISE|SK_PurchSaleReportGrpProduct_Main",
        "Outstanding|AGE OUTSTANDING ALL PARTY|AgeOutAllParty_main",
        "Outstanding|Age Wise Party Outstanding As On Date|Sk_AgewisePartyOut_040210_Main",
        "Outstanding|Area Wise Age Wise Outstanding|AgeOutArea_main",
        "Outstanding|Area Wise Age Wise Summary Outstanding|AgeOutAreaSummaryAllHead_main",
        "Outstanding|Bill Wise Credit Report|SK_CreditReport_Main",
        "Outstanding|Bill Wise Payment Detail|Sk_BillwisePaymentdetail_040210_Main",
        "Outstanding|Credit Report (Breakage/Expiry)|CreditReportBreakExp",
        "Outstanding|HQtr Wise Age Wise Summary Outstanding|AgeOutAreaSummary_Main",
        "Outstanding|OPENING BALANCE REPORT|SK_OpeningReport_Main",
        "Outstanding|OutStanding Age Wise ALL|AgeOutAll",
        "Outstanding|OutstandingAge HQtr Wise Report|AgeOutDistrict_MAIN",
        "Outstanding|OutStandingAge Party Wise|AgeOutParty_MAIN",
        "Outstanding|Outstandings Party Report|SK_PartyOutStandingReport_Main",
        "Outstanding|Party Summary Report With Opening|SK_PartySummaryReport_Main",
        "Outstanding|party Wise Purchase Outstanding Report|IncomeReportParty_MaiN",
        "Outstanding|Purchase Outstanding Company Wise Report|SK_PurOutReportCompWise_Main",
        "Outstanding|Purchase Outstanding, Companywise [InPeriod] Report|SK_PurchaseOutstandingCompWise_MAIN",
        "Outstanding|Purchase OutStanding, HQtr Area Wise|RG_CompanyOutStandingReportHQRArea_Main",
        "Outstanding|Purchase OutStanding, OutStanding Agewise|AgeOutComp_MAIN",
        "Outstanding|Sale Outstanding HQtr/Area Wise|SK_PartyOutStandingReportHQRArea_Main",
        "Outstanding|Sale Outstanding, All Party By Due Days/Date Report|SK_AllPartyOutStandingReportHQRArea_Main",
        "Outstanding|Sale Outstanding, Payment Date Wise|RG_SaleOutStandingPayDate",
        "Collection|Advance Payment Receipt Report|MR_Advancepayment_Main",
        "Collection|Advance Payment Report|MR_Advpayment_Main",
        "Collection|Collection Report All|IncomeReportAll_main",
        "Collection|Collection Report All HQtr|IncomeReportAllHeadQtr_main",
        "Collection|Collection Report HQtr Wise|IncomeReportDistrict_MAIN",
        "Collection|Collection[Income] Report State Wise / Party Wise Summary|StatewiseCollection",
        "Collection|Company Cash Credit Detail Report|MR_Companycashcredit",
        "Collection|Company Wise Collection Report|Sk_CollectionCompanyWise_MAIN",
        "Collection|Company Wise Outstanding, Collection Report|MR_CollectionCompanyWise_MAIN",
        "Stock|Breakage Expiry Party|BreakageReportParty_Main",
        "Stock|Company Product wise Stock Dump Report Date Wise|SK_StockDumpReportDatewise_MAIN",
        "Stock|Company Product wise Stock Dump Report Detail|SK_StockDumpReport_MAIN",
        "Stock|Company Wise Sales && Stock Report Analysis|SalesStockCompany_Main",
        "Stock|Comparative Analysis, All SOPC Report|SK_StockReportDetail_Main",
        "Stock|Free && Stock Statement Report|FreeSalesStockStatement",
        "Stock|Rack List With Product(s)|Sk_RackProductList",
        "Stock|SALES AND STOCK STATEMENT ALL DETAIL|SalesStockStatementAll",
        "Stock|SALES AND STOCK STATEMENT COMPANY DETAIL|SalesStockStatementCompany",
        "Stock|Sales And Stock Statement Group Detail|SalesStockStatementGroup",
        "Stock|SHORT LIST ALL|ShortListProdAll_Main",
        "Stock|Short List Products Minimum Qty Wise|ShortListProdAllMinMax_Main",
        "Stock|Stock Evaluation ALL Batchwise|StockStatusEvaluation",
        "Stock|STOCK EVALUATION ALL WITH OUT BATCH WISE|StockStatusEvaluationWithOutBatch_Main",
        "Stock|Stock Ledger, Single Ledger Batch|StockLedgerProductBatchWise_Main",
        "Stock|Stock Report|MR_StockReport_MAIN",
        "Stock|Stock Report Bank Report|SalesStockStatementGroupCompanyDateWise",
        "Stock|Stock Report Batch Wise Group|StockStatusGroupAll_Main",
        "Stock|Stock Report Batch Wise, All Batch Wise Report|StockStatusBatAll",
        "Stock|STOCK REPORT DETAIL|SK_StockReport_100909_MAIN_G23032021",
        "Stock|Stock Report Rack Wise|Sk_RackStockProductList_MAIN",
        "Stock|Stock Report Stock Evaluation, Company without Batchwise|StockStatusEvaluationWithOutBatchCompany_Main",
        "Stock|STOCK REPORT STOCK LEDGER|StockLedgerProduct_MAIN",
        "Stock|STOCK REPORT STOCK LEDGER (Multi-Year)|MRV_StockLedgerProduct_MAIN",
        "Stock|Transacted Products Stock Report|SK_ProductStockReport_Main",
        "Profit|Bill Wise Detail Profit Report|SK_SaleTransferInvReport",
        "Profit|Bill Wise Profit Analysis|ProfitBillWise_Main",
        "Profit|Company Wise Salesman wise Profit Analysis|ProfitCompanyWise_Main",
        "Profit|Date Wise Profit Analysis|ProfitDateWise_Main",
        "Profit|Group Wise Profit Analysis|ProfitGroupWise_Main",
        "Profit|Income Wise Profit Report|RG_IncomeReportParty_Profit_Main",
        "Profit|Party Bill Wise Profit Analysis|ProfitPartyBillWise_Main",
        "Profit|Party Date Wise Profit Analysis|ProfitPartyDateWiseSingle_Main",
        "Profit|Party Wise Profit Analysis|ProfitPartyWise_Main",
        "Profit|Product Date Wise Profit Analysis|ProfitProductDateWise_Main",
        "Profit|Product Wise Profit Analysis|ProfitProductWise_Main",
        "Day / Month|Company/Party Wise Comparative Analysis|SK_CompPartyProductReport_Main",
        "Day / Month|Comparative Analysis,Company Wise (Monthly)|SK_MonthlyCompanyReport_MAIN",
        "Day / Month|D-W-M Company Wise Report|SK_DailyCompanyReport_Main",
        "Day / Month|D-W-M OverAll, HQtr Wise Report|SK_DayReport_Main",
        "Day / Month|Daily Product Report|MR_DailyProductReport_Main",
        "Day / Month|Monthly Analysis,Monthly Sale/Purchase Report|SK_MonthlyReport_Main",
        "Day / Month|Monthly Comparison (All Company)|CompProductWiseSaleReportCompany_All_Main",
        "GST / HSN|HSN BILL COPY|RG_HSNBillCopyDateWise_Main",
        "GST / HSN|Tax Quarterly Report|RG_TaxQTRreport",
        "GST / HSN|HSN BILL COPY (Purchase)|RG_HSNPurcahseCopyDateWise_Main",
        "GST / HSN|PRODUCT LIST WITH TAXPLAN|MR_HSNProdList_Main",
        "GST / HSN|Purchase HSN Summary Report|RG_PurchaseHSNSummary_Main",
        "GST / HSN|Sale HSN Summary Report|RG_CommodityWiseSale_Main",
        "GST / HSN|SALE TAX Vs MASTER TAX MISMATCH REPORT|RG_TaxDiff_MasterVsSale",
        "GST / HSN|Self Invoice Register A/c|MR_ReverseChargeReport_Main",
        "GST / HSN|Tax Structure List|MR_TaxStructureList_Main",
        "Masters / Listings|GROUP INFORMATION REPORT|SK_GroupInformationReport_Main",
        "Masters / Listings|Listing Account Group|AccountGroupListing",
        "Masters / Listings|PRICE LIST ALL|PriceListAll_Main",
        "Masters / Listings|PRICE LIST BATCH ALL|PriceListBatchAll_Main",
        "Masters / Listings|PRODUCT COMPANY WITH COMPOSITION|SK_CompanyProductListWithCOmposition_Main",
        "Masters / Listings|Product Report By Group|MR_Prdlevelwise_Main",
        "Masters / Listings|User Log Report|ReportTelvilioNet.UserlogrecordRectype_Main"}
    Public ReportStack(100, 20) As Object

    ''' <summary>args(0), if it is a file, names the settings file (default: pms.settings beside the program); 005 restarts the program with "True", and
    ''' the copy it starts takes the first start's file from PMS_SETTINGS and comes back to the menu item used last.</summary>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        ' Mono's masked boxes and date pickers drop KeyPress and CloseUp, which the parts' date dialogs act in.
        Static monoEvents As MonoControlEvents
        If monoEvents Is Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then monoEvents = New MonoControlEvents : Application.AddMessageFilter(monoEvents)
        Environment.SetEnvironmentVariable("PMS_SETTINGS", If(args.Length > 0 AndAlso File.Exists(args(0)), args(0), If(Environment.GetEnvironmentVariable("PMS_SETTINGS"), Path.Combine(Home, "pms.settings"))))
        ReadSettings(Environment.GetEnvironmentVariable("PMS_SETTINGS"))
        OpenDatabases()
        Rights = New PmsUserRightsNet4.Main With {.G_conJK = G_Con}
        If Not LogIn() Then Exit Sub
        Mdi = New MDIForm1
        StartJobs()
        Rights.LoadMain(G_Con, Mdi, LoginOperator)
        ' 008's idle log-out reads the idle time through user32, which only Windows has.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Call New JK_FrmTimerJK().JK_StartTimer()
        If args.Contains("True") Then AddHandler Mdi.Shown, Sub() OpenRecent(Mdi.MainMenu1.Items, RecentMenu.jkReadRmwFiles(DataFolder))
        Application.Run(Mdi)
    End Sub

    Public Sub ReadSettings(ByVal file As String)
        For Each line As String In IO.File.ReadAllLines(file)
            Dim i As Integer = line.IndexOf("="c)
            If Not line.StartsWith("'") And i > 0 Then Settings(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
        Next
        DataFolder = Path.Combine(Home, Settings("DataFolder"))
        MainFile = Path.Combine(DataFolder, Settings("MainDatabase"))
        MfgFile = Path.Combine(DataFolder, Settings("ManufacturingDatabase"))
        VatFile = Path.Combine(DataFolder, Settings("VatDatabase"))
        UserLogFile = Path.Combine(DataFolder, Settings("UserLogDatabase"))
    End Sub

    ''' <summary>The Jet/ACE connection string that the parts build for a file (with "\", as the parts cut it at the last "\").</summary>
    Public Function ConStr(ByVal file As String) As String
        Dim provider As String = If(file.ToLower.EndsWith(".mdb"), "Microsoft.Jet.OLEDB.4.0", "Microsoft.ACE.OLEDB.12.0")
        Return "Provider=" & provider & ";Data Source=" & file.Replace("/", "\") & ";Persist Security Info=False"
    End Function

    Public Sub OpenDatabases()
        Directory.CreateDirectory(DataFolder)
        Dim schema As String = Path.Combine(Home, "schema")
        Dim files As String(,) = {{MainFile, "pms.sql"}, {MfgFile, "pmsM.sql"}, {VatFile, "pmsvat.sql"}, {UserLogFile, "pmsur.sql"}}
        For i As Integer = 0 To files.GetUpperBound(0)
            If Not File.Exists(files(i, 0)) Then JetStandIn.Jet.CreateDatabase(files(i, 0), Path.Combine(schema, files(i, 1)))
        Next
        ADOStrcnn = ConStr(MainFile)
        VatConStr = ConStr(VatFile)
        MfgConStr = ConStr(MfgFile)
        G_Con = New ADODB.Connection
        G_Con.Open(ADOStrcnn)
        Db = DAO.DBEngine.OpenHostDatabase(MainFile)
    End Sub

    ''' <summary>008's log-in form: True once it takes an operator's name and password.</summary>
    Public Function LogIn() As Boolean
        Dim f As New JK_FrmLogOutInJK
        If f.ShowDialog() <> DialogResult.OK Then Return False
        LoginOperator = Trim(f.Text1.Text)
        Return True
    End Function

    ''' <summary>Sets the parts going and joins the main menu's items to their jobs (before 008 applies the rights).</summary>
    Public Sub StartJobs()
        Call New belteRel.Main().InitializeSession(ADOStrcnn, VatConStr, LoginOperator, Today, Now, False, 0)
        PmsGstValidationDll.clsMainM.apiUrl = Settings("WebServices")
        RecentMenu.LoadPro(Db.OpenRecordset("parameter"))
        Accounts = New PmsAcFrNet4.Main
        Accounts.main(Db, G_Con)
        AddHandler Mdi.mnuvocmainent.Click, Sub() Accounts.jkShowVoucherEntry(G_Con, Db, LoginOperator, Mdi)
        AddHandler Mdi.mnuprdent.Click, Sub() Accounts.pmsShowProductServeMaster(G_Con, Db, LoginOperator, Mdi)
        ' The rights that 008 wrote into the item's Tag go on to the window it opened (002's field for it), through 002's own hand-on (a Friend of its part).
        Dim voucher As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.P_ModVoucher")
        For Each item As Object() In {New Object() {Mdi.mnuvocmainent, "Form7"}, New Object() {Mdi.mnuprdent, "pmsFrmProductServeMaster"}}
            AddHandler CType(item(0), ToolStripMenuItem).Click, Sub() voucher.GetMethod("Sk_GetMenuRight").Invoke(Nothing, {item(0), voucher.GetField(item(1)).GetValue(Nothing), 0, 0})
        Next
        AddHandler Mdi.mnuservicerecyclebin.Click, Sub() Accounts.pmsShowRecycleBin(G_Con, Db, LoginOperator, Mdi)
        AddHandler Mdi.ToolStripMenuItem22.Click, Sub() Accounts.pmsShowMultiVchType(G_Con, Db, LoginOperator, Mdi)
        AddHandler Mdi.MnuMailSetting.Click, Sub() Accounts.pmsShowMailSetting(G_Con, Db, LoginOperator, Mdi)
        AddHandler Mdi.mnusmssetting.Click, Sub() Accounts.pmsShowSmsSetting(G_Con, Db, LoginOperator, Mdi)
        For Each r As String() In Reports.Select(Function(x) x.Split("|"c))
            Dim family As ToolStripItem = Mdi.mnuutlrptana.DropDownItems("mnurpt" & r(0))
            If family Is Nothing Then family = New ToolStripMenuItem(r(0), Nothing, Nothing, "mnurpt" & r(0)) : Mdi.mnuutlrptana.DropDownItems.Add(family)
            CType(family, ToolStripMenuItem).DropDownItems.Add(New ToolStripMenuItem(r(1), Nothing, Sub() RunReport(r(2)), "mnurpt" & r(2)))
        Next
        AddHandler Mdi.mnurestart.Click, AddressOf Restart
        AddHandler Mdi.mnuutlchangeuser.Click, Sub() If LogIn() Then Rights.LoadMain(G_Con, Mdi, LoginOperator)
        Mdi.mnuutlusernew.DropDownItems.Add(New ToolStripMenuItem("Operator Group", Nothing, Sub() Rights.ShowOperatorGroupEntry(G_Con, Mdi), "mnuutlusergroup"))
        AddHandler Mdi.mnuaccmaster.Click, Sub() Call New PmsPartyModificationNet4.Main().jkShowPartyModification(G_Con, Mdi)
        Mdi.mnuMoresettings.DropDownItems.Add(New ToolStripMenuItem("GST Settings", Nothing, Sub() GstSettings(), "mnugstsetting"))
        Mdi.mnuMoresettings.DropDownItems.Add(New ToolStripMenuItem("E-Way Settings", Nothing, Sub() EWaySettings(), "mnuewaysetting"))
        AddHandler Mdi.mnupmsclouddrive.Click, AddressOf CloudDrive
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("E-Invoice", Nothing, Sub() EInvoice(), "mnusaleeinvoice"))
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("Cancel IRN", Nothing, Sub() CancelIrn(), "mnusalecancelirn"))
        AddHandler Mdi.MNUEMI.Click, Sub() Call New dorteZa.xmlUtility().pmsOpenEMIEntryNormal(ADOStrcnn, Settings("RegistrationNo"))
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("Web Orders", Nothing, Sub() Call New dorteZa.xmlUtility().pmsShowComfed(ADOStrcnn), "mnusaleweborder"))
        Mdi.mnusaleent1.DropDownItems.Add(New ToolStripMenuItem("Convert Sale Order To Sale Invoice", Nothing, Sub() Call New dorteZa.xmlUtility().pmsShowComfed(ADOStrcnn, 1, VatConStr), "mnusaleordertosale"))
        Mdi.mnureport.DropDownItems.Add(New ToolStripMenuItem("Manufacturing Reports", Nothing, Sub() MfgReports(), "mnurptmfg"))
        For Each name As String In New RalbeNix.AdvancedReport.AdvancedReportMasterCreator().AvailableReports()
            Mdi.mnuutlcustomreport.DropDownItems.Add(New ToolStripMenuItem(name, Nothing, Sub() AdvancedReport(name), "mnuutlcustomreport" & name))
        Next
        ' 004's weekly automatic report, when its settings file is there, once the main window is shown (a child of a hidden one is not Visible).
        AddHandler Mdi.Shown, Sub()
                                  Dim auto As New PmsAcFrNet4.Form11JK With {.MdiParent = Mdi}
                                  Call New RalbeNix.AutoReportAccSetting().generate(auto, ADOStrcnn)
                                  If Not auto.Visible Then auto.Dispose()
                              End Sub
        WatchMenu(Mdi.MainMenu1.Items)
    End Sub

    ''' <summary>005's recent-menu file names the last menu item used.</summary>
    Private Sub WatchMenu(ByVal items As ToolStripItemCollection)
        For Each m As ToolStripMenuItem In items.OfType(Of ToolStripMenuItem)()
            If m.HasDropDownItems Then WatchMenu(m.DropDownItems) Else If m IsNot Mdi.mnurestart Then AddHandler m.Click, Sub() RecentMenu.jkWriteRmwFiles(m.Text, m.Name, DataFolder, Mdi.Name)
        Next
    End Sub

    ''' <summary>Clicks the item that 005's recent-menu file names as "MDIForm1.mnuaccmaster" (it reads "0" when there is none).</summary>
    Private Sub OpenRecent(ByVal items As ToolStripItemCollection, ByVal recent As String)
        For Each m As ToolStripMenuItem In items.OfType(Of ToolStripMenuItem)()
            If Mdi.Name & "." & m.Name = recent Then m.PerformClick() Else OpenRecent(m.DropDownItems, recent)
        Next
    End Sub

    Private Sub Child(ByVal f As Form)
        f.MdiParent = Mdi
        f.Show()
    End Sub

    Private Sub Restart()
        RecentMenu.RestartPro()
        Application.Exit()
    End Sub

    Private Function Gst() As PmsGstValidationDll.clsMain
        Return New PmsGstValidationDll.clsMain(Settings("RegistrationNo"), ADOStrcnn, LoginOperator)
    End Function

    Private Sub GstSettings()
        Gst()
        Child(New PmsGstValidationDll.frmLoginGstApi)
    End Sub

    Private Sub EWaySettings()
        Gst()
        Child(New PmsGstValidationDll.frmLoginGstApi With {.ApiMode = "EWAY"})
    End Sub

    ''' <summary>012's PMS Cloud Drive: downloads a backup (.zip) of the licence from the cloud into the data folder's PMSCLOUD and unpacks it there.</summary>
    Private Sub CloudDrive()
        Dim zip As String = InputBox("Backup file (.zip) on PMS Cloud Drive"), dest As String = Path.Combine(DataFolder, "PMSCLOUD")
        If zip = "" Then Exit Sub
        Directory.CreateDirectory(dest)
        Dim c As New dorteZa.clsPMSCloud, st As New CloudStatus
        If c.asDownLoadFiles(zip, dest, Settings("RegistrationNo"), st) = "OK" AndAlso c.asExtractFile(Path.Combine(dest, zip), dest) Then MsgBox(st.Caption & vbCrLf & dest) Else MsgBox("Download failed: " & zip)
    End Sub

    ''' <summary>010's e-invoice build for the bills asked for (an SQL IN-list, e.g. 'A1','A2') over the financial year; shows its outcome.</summary>
    Private Sub EInvoice()
        Dim c As DAO.Recordset = Db.OpenRecordset("company"), bills As String = InputBox("Bill Nos. ('A1','A2')")
        If bills = "" Then Exit Sub
        Gst().fnEInvoiceFormB(bills, c.Fields("yearfrom").Value, c.Fields("yearto").Value)
        MsgBox(PmsGstValidationDll.clsMainM.returnData)
    End Sub

    Private Sub CancelIrn()
        Dim bill As String = InputBox("Bill No.")
        If bill <> "" Then Gst().fnShowDeleteIRN(bill)
    End Sub

    ''' <summary>Runs a 004 report entry into a new 002 report form (Form11JK).</summary>
    Private Sub RunReport(ByVal entry As String)
        ' The tax quarterly entry takes only the window, the connection and the dates.
        If entry = "RG_TaxQTRreport" Then CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, New PmsAcFrNet4.Form11JK With {.MdiParent = Mdi}, ADOStrcnn, Today, Today) : Exit Sub
        Dim telvilio As Boolean = entry.StartsWith("ReportTelvilioNet.")
        CallByName(If(telvilio, CObj(New RalbeNix.ReportTelvilioNet), New RalbeNix.ReportEssNet), If(telvilio, entry.Substring(18), entry), CallType.Method, New PmsAcFrNet4.Form11JK With {.MdiParent = Mdi}, ADOStrcnn, False, Today, Today, -1, ReportStack, LoginOperator)
    End Sub

    ''' <summary>004's advanced report over the financial year, its rows shown in a report window (Form11JK).</summary>
    Private Sub AdvancedReport(ByVal name As String)
        Dim c As DAO.Recordset = Db.OpenRecordset("company")
        Dim r = New RalbeNix.AdvancedReport.AdvancedReportMasterCreator().Create(New RalbeNix.AdvancedReport.AdvancedReportRequest With {
            .ReportName = name, .ConnectionString = ADOStrcnn, .FromDate = c.Fields("yearfrom").Value, .ToDate = c.Fields("yearto").Value})
        If Not r.Success Then MsgBox(r.ErrorMessage) : Exit Sub
        Dim f As New PmsAcFrNet4.Form11JK With {.MdiParent = Mdi, .Text = r.Title}
        f.Label3.Text = r.Title
        f.MSHFlexGrid1.Rows = r.Data.Rows.Count + 1
        f.MSHFlexGrid1.set_Cols(r.Data.Columns.Count)
        For j As Integer = 0 To r.Data.Columns.Count - 1
            f.MSHFlexGrid1.set_TextMatrix(0, j, r.Data.Columns(j).ColumnName)
            For i As Integer = 0 To r.Data.Rows.Count - 1
                f.MSHFlexGrid1.set_TextMatrix(i + 1, j, r.Data.Rows(i)(j).ToString)
            Next
        Next
        f.Show()
    End Sub

    Private Sub MfgReports()
        Dim r As New GaldaNex.ReportEssMfg With {.G_conJK = G_Con, .Mytable328JK = Db.OpenRecordset("parameter")}
        r.InitializeConString(ADOStrcnn, MfgConStr)
        Child(New GaldaNex.pmsdisplayMfgNew)
    End Sub
End Module

''' <summary>The progress line that 012's cloud download writes (obj.Caption).</summary>
Public Class CloudStatus
    Public Property Caption As String
End Class
