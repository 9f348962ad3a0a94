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
    ''' <summary>004's report entries by family: "family|item|entry routine of ReportEssNet".</summary>
    Public Reports As String() = {"Sales|Sale Bills|SaleReportBillAll_Main", "Sales|Product Wise Sale|ProductWiseSaleReport_Main", "Pack / Challan|Pack Bills|PackReportBillAll_Main",
        "Orders|Party Product By Order|PartyProductByOrderIn_Main", "Purchase|Purchase Bill Copy|PurchaseReportBillCopy_Main", "Outstanding|Ageing (All Parties)|AgeOutAllParty_main",
        "Collection|Income (All)|IncomeReportAll_main", "Stock|Stock Ledger|StockLedgerProduct_MAIN", "Profit|Product Wise Profit|ProfitProductWise_Main",
        "Day / Month|Day Report|SK_DayReport_Main", "GST / HSN|HSN Product List|MR_HSNProdList_Main", "Masters / Listings|Price List|PriceListAll_Main"}
    Public ReportStack(100, 20) As Object

    ''' <summary>args(0), if it is a file, names the settings file (default: pms.settings beside the program); 005 restarts the program with "True".</summary>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        ReadSettings(If(args.Length > 0 AndAlso File.Exists(args(0)), args(0), Path.Combine(Home, "pms.settings")))
        OpenDatabases()
        Rights = New PmsUserRightsNet4.Main With {.G_conJK = G_Con}
        If Not LogIn() Then Exit Sub
        Mdi = New MDIForm1
        StartJobs()
        Rights.LoadMain(G_Con, Mdi, LoginOperator)
        ' 008's idle log-out reads the idle time through user32, which only Windows has.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Call New JK_FrmTimerJK().JK_StartTimer()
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
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("E-Invoice", Nothing, Sub() EInvoice(), "mnusaleeinvoice"))
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("Cancel IRN", Nothing, Sub() CancelIrn(), "mnusalecancelirn"))
        AddHandler Mdi.MNUEMI.Click, Sub() Call New dorteZa.xmlUtility().pmsOpenEMIEntryNormal(ADOStrcnn, Settings("RegistrationNo"))
        Mdi.mnusale.DropDownItems.Add(New ToolStripMenuItem("Web Orders", Nothing, Sub() Call New dorteZa.xmlUtility().pmsShowComfed(ADOStrcnn), "mnusaleweborder"))
        Mdi.mnusaleent1.DropDownItems.Add(New ToolStripMenuItem("Convert Sale Order To Sale Invoice", Nothing, Sub() Call New dorteZa.xmlUtility().pmsShowComfed(ADOStrcnn, 1, VatConStr), "mnusaleordertosale"))
        Mdi.mnureport.DropDownItems.Add(New ToolStripMenuItem("Manufacturing Reports", Nothing, Sub() MfgReports(), "mnurptmfg"))
        WatchMenu(Mdi.MainMenu1.Items)
    End Sub

    ''' <summary>005's recent-menu file names the last menu item used.</summary>
    Private Sub WatchMenu(ByVal items As ToolStripItemCollection)
        For Each m As ToolStripMenuItem In items.OfType(Of ToolStripMenuItem)()
            If m.HasDropDownItems Then WatchMenu(m.DropDownItems) Else AddHandler m.Click, Sub() RecentMenu.jkWriteRmwFiles(m.Text, m.Name, DataFolder, Mdi.Name)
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
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, New PmsAcFrNet4.Form11JK With {.MdiParent = Mdi}, ADOStrcnn, False, Today, Today, -1, ReportStack, LoginOperator)
    End Sub

    Private Sub MfgReports()
        Dim r As New GaldaNex.ReportEssMfg With {.G_conJK = G_Con, .Mytable328JK = Db.OpenRecordset("parameter")}
        r.InitializeConString(ADOStrcnn, MfgConStr)
        Child(New GaldaNex.pmsdisplayMfgNew)
    End Sub
End Module
