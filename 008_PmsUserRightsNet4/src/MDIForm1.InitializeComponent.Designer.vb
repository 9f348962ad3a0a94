Partial Class MDIForm1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnusale = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusaleent1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusaleent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusalepackingconversin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuquotatintosaletout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuQuickSale = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusalepackingent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusaleord = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetquotation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusalesample = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator
        Me.pmslrentry = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlBankcopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator
        Me.mnupurexit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupur = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupurent1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupurent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.mnupurchallantopurconversion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.mnupurchallan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupurschcirent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupurorderform = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator
        Me.BarcodePrintingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupurprintlabel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuprdprintlabel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuprodconv = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuset = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuacccreent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusettret = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetgod = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusetstockinent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetttraoutent1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetttraoutent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator
        Me.ConvertFromChallanToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ConvertFromQuotationToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusetreplin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetreplout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusetreplinout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusetsur = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusetsht = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnusetgodtrans = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnurptstockrelease = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusethold = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucrea = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuprdent1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuprdent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator56 = New System.Windows.Forms.ToolStripSeparator
        Me.mnucreaprodveri = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupmsstockentry = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator
        Me.productsetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlBatchSelectionBrowser = New System.Windows.Forms.ToolStripMenuItem
        Me.mnugrp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnugroupunit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucretax = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator
        Me.mnupmstaxstructure = New System.Windows.Forms.ToolStripMenuItem
        Me.GodownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GodownToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator
        Me.GodownStructureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BrandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Level1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Level2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Level3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Level4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompositionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DiagnosisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DrugGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompositionWithChemicalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContraIndicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SideEffectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DosageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompositionWiseProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompositionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuaccountaccgroup1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnupartyent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuaccmaster = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuaccountaccgroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlmasterledger = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator
        Me.TerritoryHierarchyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlPartySelectionBrowser = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.TaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PurchaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucredis1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucredissupplier = New System.Windows.Forms.ToolStripMenuItem
        Me.mnucredis = New System.Windows.Forms.ToolStripMenuItem
        Me.ComboDiscountToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator
        Me.mnucrescheme = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator58 = New System.Windows.Forms.ToolStripSeparator
        Me.PartyProductRatePlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.mnucrebillseries = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountacc = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuconversion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuconmaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuprodgtype = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlletterent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUtlSendLetter = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertyMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertyBillingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.discountwiseratechange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuacct = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccmoneyent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusalebillwisecoll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlmreceiptissue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuvocmainent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccjouent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccmultivoucher = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MNUEMI = New System.Windows.Forms.ToolStripMenuItem
        Me.BankingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlbankrecon = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlbankint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlBankChequeReceive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlChequeIssue = New System.Windows.Forms.ToolStripMenuItem
        Me.VoucherClearDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutl = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlbackup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlbackupfull = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlbackupdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlrestorefull = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrestoredate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator
        Me.MnuAutoBackupService = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicedatamaint1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmMultiUtility = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlrepair = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutldbcopy = New System.Windows.Forms.ToolStripMenuItem
        Me.InvoiceReArrange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicedatamaint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuservicerecyclebin = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlscroll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlscrollexp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlscrollsout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlscrollpout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlscrollshortlist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuimpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator
        Me.mnurefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlFullScreen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutmultiprint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlmessrema = New System.Windows.Forms.ToolStripMenuItem
        Me.IEInvoice = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMoresettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuickAccessSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnubarmoresetting = New System.Windows.Forms.ToolStripSeparator
        Me.MnuMailSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnusmssetting = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator
        Me.mnupmsclouddrive = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuAwacsEmilan_0 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExecuteAwacsMTD = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuexecuteemilan = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuAwacsEmilan_1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDailyTransactionPatch = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlSSaver = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlOther = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlclaim = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SaleTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator
        Me.TargetPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TargetEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HeadQtrTargetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator
        Me.PartySharingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PartyDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MgtPartySharingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.InventoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator62 = New System.Windows.Forms.ToolStripSeparator
        Me.MSRGiftDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MSRSaleTransferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator63 = New System.Windows.Forms.ToolStripSeparator
        Me.ProductMsrRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator64 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlcustomformentry = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlcustomformmaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlcustomreport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrptanacommittment = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrptanalrdispatch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlfyear = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlcommissionent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlinvconvert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoyalityPrivilageProgram = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCardTypeMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChoiceMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrivilageCardEntry = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrivilageSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrivilageSummery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlcalc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlusernew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutluser = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlchange = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuutlchangeuser = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.mnurestart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlchacomp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnureport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrptana = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrptanareportff = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuutlrptanamanagement = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGSTService = New System.Windows.Forms.ToolStripMenuItem
        Me.SupplierReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuempservice = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuemployeemanagement = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservice = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceopentable = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuservicespara = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicesdpara = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuImports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceimportcust = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuserviceFromAny = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceImportMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceImportPlan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceimportdata = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuserviceclear = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicecleardata = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuserviceselectedclear = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyProductFromMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyOnlyProductWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyDataFromAllBranchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuserviceclose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStockVerification = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicestockverification = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicestockverificationsingle = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStockGodownVerification = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuservicechangetaxplan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicechangemasterrate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicechangeprodcode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuchangegroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuservicechangeno = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuserviceresequence = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuserviceselectedsql = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuVerificationsOthers = New System.Windows.Forms.ToolStripMenuItem
        Me.TaxVerificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DiscountVerificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelppresentation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpregister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFavorite = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFrequent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFre1 = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 431)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1028, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'MainMenu1
        '
        Me.MainMenu1.AllowItemReorder = True
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusale, Me.mnupur, Me.mnuset, Me.mnucrea, Me.mnuacct, Me.mnuutl, Me.mnureport, Me.mnuempservice, Me.mnuservice, Me.mnuWindow, Me.mnuHelp, Me.mnuFavorite, Me.mnuFrequent})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.MdiWindowListItem = Me.mnuWindow
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1028, 24)
        Me.MainMenu1.TabIndex = 11
        '
        'mnusale
        '
        Me.mnusale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusaleent1, Me.ToolStripSeparator20, Me.mnuQuickSale, Me.mnusalepackingent, Me.mnusaleord, Me.mnusetquotation, Me.mnusalesample, Me.ToolStripSeparator50, Me.pmslrentry, Me.ToolStripSeparator51, Me.mnuutlBankcopy, Me.ToolStripSeparator52, Me.mnupurexit})
        Me.mnusale.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnusale.Name = "mnusale"
        Me.mnusale.Size = New System.Drawing.Size(40, 20)
        Me.mnusale.Text = "&Sale"
        '
        'mnusaleent1
        '
        Me.mnusaleent1.AccessibleDescription = ""
        Me.mnusaleent1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusaleent, Me.ToolStripSeparator35, Me.mnusalepackingconversin, Me.mnuquotatintosaletout})
        Me.mnusaleent1.Name = "mnusaleent1"
        Me.mnusaleent1.Size = New System.Drawing.Size(249, 22)
        Me.mnusaleent1.Tag = ""
        Me.mnusaleent1.Text = "&Invoice"
        '
        'mnusaleent
        '
        Me.mnusaleent.AccessibleDescription = "2"
        Me.mnusaleent.Name = "mnusaleent"
        Me.mnusaleent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnusaleent.Size = New System.Drawing.Size(263, 22)
        Me.mnusaleent.Text = "New / Edit"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(260, 6)
        '
        'mnusalepackingconversin
        '
        Me.mnusalepackingconversin.Name = "mnusalepackingconversin"
        Me.mnusalepackingconversin.Size = New System.Drawing.Size(263, 22)
        Me.mnusalepackingconversin.Text = "Convert Sale Challan To Sale Invoice"
        Me.mnusalepackingconversin.ToolTipText = "Pack Challan"
        '
        'mnuquotatintosaletout
        '
        Me.mnuquotatintosaletout.Name = "mnuquotatintosaletout"
        Me.mnuquotatintosaletout.Size = New System.Drawing.Size(263, 22)
        Me.mnuquotatintosaletout.Text = "Convert Quotation To Sale Invoice"
        Me.mnuquotatintosaletout.ToolTipText = "Quotation To Sale/Tout"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.AccessibleDescription = "1"
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(246, 6)
        '
        'mnuQuickSale
        '
        Me.mnuQuickSale.AccessibleDescription = "2"
        Me.mnuQuickSale.Name = "mnuQuickSale"
        Me.mnuQuickSale.Size = New System.Drawing.Size(249, 22)
        Me.mnuQuickSale.Tag = ""
        Me.mnuQuickSale.Text = "Quick Sale"
        '
        'mnusalepackingent
        '
        Me.mnusalepackingent.AccessibleDescription = "2"
        Me.mnusalepackingent.BackColor = System.Drawing.SystemColors.Control
        Me.mnusalepackingent.Name = "mnusalepackingent"
        Me.mnusalepackingent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnusalepackingent.Size = New System.Drawing.Size(249, 22)
        Me.mnusalepackingent.Tag = ""
        Me.mnusalepackingent.Text = "Sale Challan"
        Me.mnusalepackingent.ToolTipText = "Packing Slip / Challan"
        '
        'mnusaleord
        '
        Me.mnusaleord.AccessibleDescription = "2"
        Me.mnusaleord.Name = "mnusaleord"
        Me.mnusaleord.Size = New System.Drawing.Size(249, 22)
        Me.mnusaleord.Tag = ""
        Me.mnusaleord.Text = "Sale Order"
        '
        'mnusetquotation
        '
        Me.mnusetquotation.AccessibleDescription = "2"
        Me.mnusetquotation.BackColor = System.Drawing.SystemColors.Control
        Me.mnusetquotation.Name = "mnusetquotation"
        Me.mnusetquotation.Size = New System.Drawing.Size(249, 22)
        Me.mnusetquotation.Tag = ""
        Me.mnusetquotation.Text = "Quotation"
        '
        'mnusalesample
        '
        Me.mnusalesample.AccessibleDescription = "2"
        Me.mnusalesample.BackColor = System.Drawing.SystemColors.Control
        Me.mnusalesample.Name = "mnusalesample"
        Me.mnusalesample.Size = New System.Drawing.Size(249, 22)
        Me.mnusalesample.Tag = ""
        Me.mnusalesample.Text = "&Sample Challan"
        Me.mnusalesample.ToolTipText = "Sample Distribution"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.AccessibleDescription = "1"
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.ToolStripSeparator50.Size = New System.Drawing.Size(246, 6)
        '
        'pmslrentry
        '
        Me.pmslrentry.AccessibleDescription = "2"
        Me.pmslrentry.Name = "pmslrentry"
        Me.pmslrentry.Size = New System.Drawing.Size(249, 22)
        Me.pmslrentry.Text = "Lorry Entry"
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.ToolStripSeparator51.Size = New System.Drawing.Size(246, 6)
        '
        'mnuutlBankcopy
        '
        Me.mnuutlBankcopy.AccessibleDescription = "2"
        Me.mnuutlBankcopy.Name = "mnuutlBankcopy"
        Me.mnuutlBankcopy.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlBankcopy.Text = "Letter To Bank For Sale Guarantee"
        Me.mnuutlBankcopy.ToolTipText = "Bank Copy"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        Me.ToolStripSeparator52.Size = New System.Drawing.Size(246, 6)
        '
        'mnupurexit
        '
        Me.mnupurexit.Name = "mnupurexit"
        Me.mnupurexit.Size = New System.Drawing.Size(249, 22)
        Me.mnupurexit.Text = "&Exit"
        '
        'mnupur
        '
        Me.mnupur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupurent1, Me.ToolStripSeparator21, Me.mnupurchallan, Me.mnupurschcirent, Me.mnupurorderform, Me.ToolStripSeparator53, Me.BarcodePrintingToolStripMenuItem, Me.ToolStripSeparator54, Me.mnuprodconv})
        Me.mnupur.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnupur.Name = "mnupur"
        Me.mnupur.Size = New System.Drawing.Size(68, 20)
        Me.mnupur.Text = "P&Urchase"
        '
        'mnupurent1
        '
        Me.mnupurent1.AccessibleDescription = ""
        Me.mnupurent1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupurent, Me.ToolStripSeparator36, Me.mnupurchallantopurconversion})
        Me.mnupurent1.Name = "mnupurent1"
        Me.mnupurent1.Size = New System.Drawing.Size(211, 22)
        Me.mnupurent1.Tag = ""
        Me.mnupurent1.Text = "Purchase Invoice"
        '
        'mnupurent
        '
        Me.mnupurent.AccessibleDescription = "2"
        Me.mnupurent.Name = "mnupurent"
        Me.mnupurent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnupurent.Size = New System.Drawing.Size(317, 22)
        Me.mnupurent.Text = "New / Edit"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(314, 6)
        '
        'mnupurchallantopurconversion
        '
        Me.mnupurchallantopurconversion.Name = "mnupurchallantopurconversion"
        Me.mnupurchallantopurconversion.Size = New System.Drawing.Size(317, 22)
        Me.mnupurchallantopurconversion.Text = "Convert Purchase Challan To Purchase Invoice"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(208, 6)
        '
        'mnupurchallan
        '
        Me.mnupurchallan.AccessibleDescription = "2"
        Me.mnupurchallan.Name = "mnupurchallan"
        Me.mnupurchallan.Size = New System.Drawing.Size(211, 22)
        Me.mnupurchallan.Tag = ""
        Me.mnupurchallan.Text = "&Purchase Challan"
        Me.mnupurchallan.ToolTipText = "Challan"
        '
        'mnupurschcirent
        '
        Me.mnupurschcirent.AccessibleDescription = "2"
        Me.mnupurschcirent.Name = "mnupurschcirent"
        Me.mnupurschcirent.Size = New System.Drawing.Size(211, 22)
        Me.mnupurschcirent.Tag = ""
        Me.mnupurschcirent.Text = "Purchase &Scheme Circular"
        Me.mnupurschcirent.ToolTipText = "Scheme Circular"
        '
        'mnupurorderform
        '
        Me.mnupurorderform.AccessibleDescription = "2"
        Me.mnupurorderform.Name = "mnupurorderform"
        Me.mnupurorderform.Size = New System.Drawing.Size(211, 22)
        Me.mnupurorderform.Text = "Purchase Order"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.ToolStripSeparator53.Size = New System.Drawing.Size(208, 6)
        '
        'BarcodePrintingToolStripMenuItem
        '
        Me.BarcodePrintingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupurprintlabel, Me.mnuprdprintlabel})
        Me.BarcodePrintingToolStripMenuItem.Name = "BarcodePrintingToolStripMenuItem"
        Me.BarcodePrintingToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.BarcodePrintingToolStripMenuItem.Text = "Barcode Printing"
        '
        'mnupurprintlabel
        '
        Me.mnupurprintlabel.Name = "mnupurprintlabel"
        Me.mnupurprintlabel.Size = New System.Drawing.Size(181, 22)
        Me.mnupurprintlabel.Text = "Purchase Print Label"
        '
        'mnuprdprintlabel
        '
        Me.mnuprdprintlabel.Name = "mnuprdprintlabel"
        Me.mnuprdprintlabel.Size = New System.Drawing.Size(181, 22)
        Me.mnuprdprintlabel.Text = "Product Print Label"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        Me.ToolStripSeparator54.Size = New System.Drawing.Size(208, 6)
        '
        'mnuprodconv
        '
        Me.mnuprodconv.AccessibleDescription = ""
        Me.mnuprodconv.Name = "mnuprodconv"
        Me.mnuprodconv.Size = New System.Drawing.Size(211, 22)
        Me.mnuprodconv.Text = "Production/Conversion"
        '
        'mnuset
        '
        Me.mnuset.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuacccreent, Me.mnusettret, Me.mnusetgod, Me.ToolStripSeparator1, Me.mnusetstockinent, Me.mnusetttraoutent1, Me.ToolStripSeparator2, Me.mnusetreplin, Me.mnusetreplout, Me.ToolStripSeparator6, Me.mnusetreplinout, Me.ToolStripSeparator3, Me.mnusetsur, Me.mnusetsht, Me.ToolStripSeparator4, Me.mnusetgodtrans, Me.ToolStripSeparator5, Me.mnurptstockrelease, Me.mnusethold})
        Me.mnuset.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuset.Name = "mnuset"
        Me.mnuset.Size = New System.Drawing.Size(78, 20)
        Me.mnuset.Text = "Se&Ttlement"
        '
        'mnuacccreent
        '
        Me.mnuacccreent.AccessibleDescription = "2"
        Me.mnuacccreent.Name = "mnuacccreent"
        Me.mnuacccreent.Size = New System.Drawing.Size(238, 22)
        Me.mnuacccreent.Tag = ""
        Me.mnuacccreent.Text = "&Credit Note"
        '
        'mnusettret
        '
        Me.mnusettret.AccessibleDescription = "2"
        Me.mnusettret.Name = "mnusettret"
        Me.mnusettret.Size = New System.Drawing.Size(238, 22)
        Me.mnusettret.Tag = ""
        Me.mnusettret.Text = "&Debit Note / Return To Supplier"
        Me.mnusettret.ToolTipText = "Return To Supplier"
        '
        'mnusetgod
        '
        Me.mnusetgod.AccessibleDescription = "2"
        Me.mnusetgod.Name = "mnusetgod"
        Me.mnusetgod.Size = New System.Drawing.Size(238, 22)
        Me.mnusetgod.Tag = ""
        Me.mnusetgod.Text = "Stock Breakage/Expiry"
        Me.mnusetgod.ToolTipText = "Godown Breakage/Expiry"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'mnusetstockinent
        '
        Me.mnusetstockinent.AccessibleDescription = "2"
        Me.mnusetstockinent.Name = "mnusetstockinent"
        Me.mnusetstockinent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnusetstockinent.Size = New System.Drawing.Size(238, 22)
        Me.mnusetstockinent.Tag = ""
        Me.mnusetstockinent.Text = "Transfer &In"
        Me.mnusetstockinent.ToolTipText = "Stock Transfer &In"
        '
        'mnusetttraoutent1
        '
        Me.mnusetttraoutent1.AccessibleDescription = ""
        Me.mnusetttraoutent1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusetttraoutent, Me.ToolStripSeparator37, Me.ConvertFromChallanToolStripMenuItem2, Me.ConvertFromQuotationToolStripMenuItem1})
        Me.mnusetttraoutent1.Name = "mnusetttraoutent1"
        Me.mnusetttraoutent1.Size = New System.Drawing.Size(238, 22)
        Me.mnusetttraoutent1.Tag = ""
        Me.mnusetttraoutent1.Text = "Transfer &Out"
        Me.mnusetttraoutent1.ToolTipText = "Stock Transfer &Out"
        '
        'mnusetttraoutent
        '
        Me.mnusetttraoutent.AccessibleDescription = "2"
        Me.mnusetttraoutent.Name = "mnusetttraoutent"
        Me.mnusetttraoutent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnusetttraoutent.Size = New System.Drawing.Size(263, 22)
        Me.mnusetttraoutent.Text = "New / Edit"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(260, 6)
        '
        'ConvertFromChallanToolStripMenuItem2
        '
        Me.ConvertFromChallanToolStripMenuItem2.Name = "ConvertFromChallanToolStripMenuItem2"
        Me.ConvertFromChallanToolStripMenuItem2.Size = New System.Drawing.Size(263, 22)
        Me.ConvertFromChallanToolStripMenuItem2.Text = "Convert Sale Challan To Sale Invoice"
        '
        'ConvertFromQuotationToolStripMenuItem1
        '
        Me.ConvertFromQuotationToolStripMenuItem1.Name = "ConvertFromQuotationToolStripMenuItem1"
        Me.ConvertFromQuotationToolStripMenuItem1.Size = New System.Drawing.Size(263, 22)
        Me.ConvertFromQuotationToolStripMenuItem1.Text = "Convert Quotation To Sale Invoice"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(235, 6)
        '
        'mnusetreplin
        '
        Me.mnusetreplin.AccessibleDescription = "2"
        Me.mnusetreplin.Name = "mnusetreplin"
        Me.mnusetreplin.Size = New System.Drawing.Size(238, 22)
        Me.mnusetreplin.Tag = ""
        Me.mnusetreplin.Text = "Replacement In"
        '
        'mnusetreplout
        '
        Me.mnusetreplout.AccessibleDescription = "2"
        Me.mnusetreplout.Name = "mnusetreplout"
        Me.mnusetreplout.Size = New System.Drawing.Size(238, 22)
        Me.mnusetreplout.Tag = ""
        Me.mnusetreplout.Text = "Replacement Out"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(235, 6)
        '
        'mnusetreplinout
        '
        Me.mnusetreplinout.AccessibleDescription = "2"
        Me.mnusetreplinout.Name = "mnusetreplinout"
        Me.mnusetreplinout.Size = New System.Drawing.Size(238, 22)
        Me.mnusetreplinout.Tag = ""
        Me.mnusetreplinout.Text = "Replace In && Out"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(235, 6)
        '
        'mnusetsur
        '
        Me.mnusetsur.AccessibleDescription = "2"
        Me.mnusetsur.Name = "mnusetsur"
        Me.mnusetsur.Size = New System.Drawing.Size(238, 22)
        Me.mnusetsur.Tag = ""
        Me.mnusetsur.Text = "Stock Sur&Plus"
        '
        'mnusetsht
        '
        Me.mnusetsht.AccessibleDescription = "2"
        Me.mnusetsht.Name = "mnusetsht"
        Me.mnusetsht.Size = New System.Drawing.Size(238, 22)
        Me.mnusetsht.Tag = ""
        Me.mnusetsht.Text = "Stock &Shortage"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(235, 6)
        '
        'mnusetgodtrans
        '
        Me.mnusetgodtrans.AccessibleDescription = "2"
        Me.mnusetgodtrans.Name = "mnusetgodtrans"
        Me.mnusetgodtrans.Size = New System.Drawing.Size(238, 22)
        Me.mnusetgodtrans.Tag = ""
        Me.mnusetgodtrans.Text = "&Godown Stock Transfer"
        Me.mnusetgodtrans.ToolTipText = "Godown Transfer"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(235, 6)
        '
        'mnurptstockrelease
        '
        Me.mnurptstockrelease.AccessibleDescription = "2"
        Me.mnurptstockrelease.Name = "mnurptstockrelease"
        Me.mnurptstockrelease.Size = New System.Drawing.Size(238, 22)
        Me.mnurptstockrelease.Tag = ""
        Me.mnurptstockrelease.Text = "Stock Release"
        '
        'mnusethold
        '
        Me.mnusethold.AccessibleDescription = "2"
        Me.mnusethold.Name = "mnusethold"
        Me.mnusethold.Size = New System.Drawing.Size(238, 22)
        Me.mnusethold.Tag = ""
        Me.mnusethold.Text = "Stock &Hold"
        '
        'mnucrea
        '
        Me.mnucrea.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprdent1, Me.mnugrp, Me.mnugroupunit, Me.ToolStripMenuItem7, Me.GodownToolStripMenuItem, Me.BrandToolStripMenuItem, Me.CompositionToolStripMenuItem, Me.ToolStripSeparator22, Me.mnuaccountaccgroup1, Me.ToolStripSeparator23, Me.TaToolStripMenuItem, Me.mnucredis1, Me.ToolStripSeparator24, Me.mnucrebillseries, Me.mnuaccountacc, Me.mnuconversion, Me.ToolStripMenuItem6, Me.ToolStripMenuItem22, Me.PropertyToolStripMenuItem, Me.ToolStripMenuItem17, Me.ToolStripSeparator34, Me.discountwiseratechange})
        Me.mnucrea.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnucrea.Name = "mnucrea"
        Me.mnucrea.Size = New System.Drawing.Size(105, 20)
        Me.mnucrea.Text = "Master Creatio&N"
        '
        'mnuprdent1
        '
        Me.mnuprdent1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprdent, Me.ToolStripSeparator56, Me.mnucreaprodveri, Me.mnupmsstockentry, Me.ToolStripSeparator55, Me.productsetting, Me.mnuutlBatchSelectionBrowser})
        Me.mnuprdent1.Name = "mnuprdent1"
        Me.mnuprdent1.Size = New System.Drawing.Size(264, 22)
        Me.mnuprdent1.Tag = ""
        Me.mnuprdent1.Text = "&Product"
        '
        'mnuprdent
        '
        Me.mnuprdent.Name = "mnuprdent"
        Me.mnuprdent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuprdent.Size = New System.Drawing.Size(205, 22)
        Me.mnuprdent.Text = "Product"
        '
        'ToolStripSeparator56
        '
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        Me.ToolStripSeparator56.Size = New System.Drawing.Size(202, 6)
        '
        'mnucreaprodveri
        '
        Me.mnucreaprodveri.Name = "mnucreaprodveri"
        Me.mnucreaprodveri.Size = New System.Drawing.Size(205, 22)
        Me.mnucreaprodveri.Text = "Product Entry/Edit (Bulk)"
        Me.mnucreaprodveri.ToolTipText = "Product Verification"
        '
        'mnupmsstockentry
        '
        Me.mnupmsstockentry.Name = "mnupmsstockentry"
        Me.mnupmsstockentry.Size = New System.Drawing.Size(205, 22)
        Me.mnupmsstockentry.Text = "Product / Stock Edit"
        '
        'ToolStripSeparator55
        '
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        Me.ToolStripSeparator55.Size = New System.Drawing.Size(202, 6)
        '
        'productsetting
        '
        Me.productsetting.Name = "productsetting"
        Me.productsetting.Size = New System.Drawing.Size(205, 22)
        Me.productsetting.Text = "Product Browser  Setting"
        '
        'mnuutlBatchSelectionBrowser
        '
        Me.mnuutlBatchSelectionBrowser.Name = "mnuutlBatchSelectionBrowser"
        Me.mnuutlBatchSelectionBrowser.Size = New System.Drawing.Size(205, 22)
        Me.mnuutlBatchSelectionBrowser.Text = "Batch Browser Setting"
        '
        'mnugrp
        '
        Me.mnugrp.Name = "mnugrp"
        Me.mnugrp.Size = New System.Drawing.Size(264, 22)
        Me.mnugrp.Tag = ""
        Me.mnugrp.Text = "Product &Group"
        '
        'mnugroupunit
        '
        Me.mnugroupunit.Name = "mnugroupunit"
        Me.mnugroupunit.Size = New System.Drawing.Size(264, 22)
        Me.mnugroupunit.Tag = ""
        Me.mnugroupunit.Text = "Product &Unit"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucretax, Me.ToolStripSeparator48, Me.mnupmstaxstructure})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(264, 22)
        Me.ToolStripMenuItem7.Text = "Tax Plan"
        '
        'mnucretax
        '
        Me.mnucretax.Name = "mnucretax"
        Me.mnucretax.Size = New System.Drawing.Size(145, 22)
        Me.mnucretax.Text = "Tax Plan"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(142, 6)
        '
        'mnupmstaxstructure
        '
        Me.mnupmstaxstructure.Name = "mnupmstaxstructure"
        Me.mnupmstaxstructure.Size = New System.Drawing.Size(145, 22)
        Me.mnupmstaxstructure.Text = "Tax  Structure"
        '
        'GodownToolStripMenuItem
        '
        Me.GodownToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GodownToolStripMenuItem1, Me.ToolStripSeparator47, Me.GodownStructureToolStripMenuItem})
        Me.GodownToolStripMenuItem.Name = "GodownToolStripMenuItem"
        Me.GodownToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.GodownToolStripMenuItem.Text = "Godown"
        '
        'GodownToolStripMenuItem1
        '
        Me.GodownToolStripMenuItem1.Name = "GodownToolStripMenuItem1"
        Me.GodownToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.GodownToolStripMenuItem1.Text = "Godown"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(167, 6)
        '
        'GodownStructureToolStripMenuItem
        '
        Me.GodownStructureToolStripMenuItem.Name = "GodownStructureToolStripMenuItem"
        Me.GodownStructureToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.GodownStructureToolStripMenuItem.Text = "Godown Structure"
        '
        'BrandToolStripMenuItem
        '
        Me.BrandToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Level1ToolStripMenuItem, Me.Level2ToolStripMenuItem, Me.Level3ToolStripMenuItem, Me.Level4ToolStripMenuItem})
        Me.BrandToolStripMenuItem.Name = "BrandToolStripMenuItem"
        Me.BrandToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.BrandToolStripMenuItem.Text = "Product Categorisation"
        '
        'Level1ToolStripMenuItem
        '
        Me.Level1ToolStripMenuItem.Name = "Level1ToolStripMenuItem"
        Me.Level1ToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.Level1ToolStripMenuItem.Text = "Level 1"
        '
        'Level2ToolStripMenuItem
        '
        Me.Level2ToolStripMenuItem.Name = "Level2ToolStripMenuItem"
        Me.Level2ToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.Level2ToolStripMenuItem.Text = "Level 2"
        '
        'Level3ToolStripMenuItem
        '
        Me.Level3ToolStripMenuItem.Name = "Level3ToolStripMenuItem"
        Me.Level3ToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.Level3ToolStripMenuItem.Text = "Level 3"
        '
        'Level4ToolStripMenuItem
        '
        Me.Level4ToolStripMenuItem.Name = "Level4ToolStripMenuItem"
        Me.Level4ToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.Level4ToolStripMenuItem.Text = "Level 4"
        '
        'CompositionToolStripMenuItem
        '
        Me.CompositionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DiagnosisToolStripMenuItem, Me.DrugGroupToolStripMenuItem, Me.CompositionWithChemicalToolStripMenuItem, Me.IndicationToolStripMenuItem, Me.ContraIndicationToolStripMenuItem, Me.SideEffectsToolStripMenuItem, Me.DosageToolStripMenuItem, Me.CompositionWiseProductToolStripMenuItem, Me.CompositionToolStripMenuItem1})
        Me.CompositionToolStripMenuItem.Name = "CompositionToolStripMenuItem"
        Me.CompositionToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.CompositionToolStripMenuItem.Text = "Composition"
        '
        'DiagnosisToolStripMenuItem
        '
        Me.DiagnosisToolStripMenuItem.Name = "DiagnosisToolStripMenuItem"
        Me.DiagnosisToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.DiagnosisToolStripMenuItem.Text = "Diagnosis"
        '
        'DrugGroupToolStripMenuItem
        '
        Me.DrugGroupToolStripMenuItem.Name = "DrugGroupToolStripMenuItem"
        Me.DrugGroupToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.DrugGroupToolStripMenuItem.Text = "Drug Group"
        '
        'CompositionWithChemicalToolStripMenuItem
        '
        Me.CompositionWithChemicalToolStripMenuItem.Name = "CompositionWithChemicalToolStripMenuItem"
        Me.CompositionWithChemicalToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.CompositionWithChemicalToolStripMenuItem.Text = "Composition With Chemical"
        '
        'IndicationToolStripMenuItem
        '
        Me.IndicationToolStripMenuItem.Name = "IndicationToolStripMenuItem"
        Me.IndicationToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.IndicationToolStripMenuItem.Text = "Indication"
        '
        'ContraIndicationToolStripMenuItem
        '
        Me.ContraIndicationToolStripMenuItem.Name = "ContraIndicationToolStripMenuItem"
        Me.ContraIndicationToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ContraIndicationToolStripMenuItem.Text = "Contra Indication"
        '
        'SideEffectsToolStripMenuItem
        '
        Me.SideEffectsToolStripMenuItem.Name = "SideEffectsToolStripMenuItem"
        Me.SideEffectsToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.SideEffectsToolStripMenuItem.Text = "Side Effects"
        '
        'DosageToolStripMenuItem
        '
        Me.DosageToolStripMenuItem.Name = "DosageToolStripMenuItem"
        Me.DosageToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.DosageToolStripMenuItem.Text = "Dosage"
        '
        'CompositionWiseProductToolStripMenuItem
        '
        Me.CompositionWiseProductToolStripMenuItem.Name = "CompositionWiseProductToolStripMenuItem"
        Me.CompositionWiseProductToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.CompositionWiseProductToolStripMenuItem.Text = "Composition Wise Product"
        '
        'CompositionToolStripMenuItem1
        '
        Me.CompositionToolStripMenuItem1.Name = "CompositionToolStripMenuItem1"
        Me.CompositionToolStripMenuItem1.Size = New System.Drawing.Size(224, 22)
        Me.CompositionToolStripMenuItem1.Text = "Composition"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(261, 6)
        '
        'mnuaccountaccgroup1
        '
        Me.mnuaccountaccgroup1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupartyent, Me.ToolStripSeparator8, Me.mnuaccmaster, Me.ToolStripSeparator32, Me.mnuaccountaccgroup, Me.mnuutlmasterledger, Me.ToolStripSeparator49, Me.TerritoryHierarchyToolStripMenuItem, Me.ToolStripSeparator33, Me.mnuutlPartySelectionBrowser})
        Me.mnuaccountaccgroup1.Name = "mnuaccountaccgroup1"
        Me.mnuaccountaccgroup1.Size = New System.Drawing.Size(264, 22)
        Me.mnuaccountaccgroup1.Tag = ""
        Me.mnuaccountaccgroup1.Text = "Account "
        '
        'mnupartyent
        '
        Me.mnupartyent.Name = "mnupartyent"
        Me.mnupartyent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnupartyent.Size = New System.Drawing.Size(218, 22)
        Me.mnupartyent.Text = "Account Master"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(215, 6)
        '
        'mnuaccmaster
        '
        Me.mnuaccmaster.Name = "mnuaccmaster"
        Me.mnuaccmaster.Size = New System.Drawing.Size(218, 22)
        Me.mnuaccmaster.Text = "Account Master Edit ( Bulk)"
        Me.mnuaccmaster.ToolTipText = "Account List For Edit"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(215, 6)
        '
        'mnuaccountaccgroup
        '
        Me.mnuaccountaccgroup.Name = "mnuaccountaccgroup"
        Me.mnuaccountaccgroup.Size = New System.Drawing.Size(218, 22)
        Me.mnuaccountaccgroup.Text = "Account Group"
        '
        'mnuutlmasterledger
        '
        Me.mnuutlmasterledger.Name = "mnuutlmasterledger"
        Me.mnuutlmasterledger.Size = New System.Drawing.Size(218, 22)
        Me.mnuutlmasterledger.Text = "Account Master Ledger"
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.ToolStripSeparator49.Size = New System.Drawing.Size(215, 6)
        '
        'TerritoryHierarchyToolStripMenuItem
        '
        Me.TerritoryHierarchyToolStripMenuItem.Name = "TerritoryHierarchyToolStripMenuItem"
        Me.TerritoryHierarchyToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.TerritoryHierarchyToolStripMenuItem.Text = "Territory Hierarchy"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(215, 6)
        '
        'mnuutlPartySelectionBrowser
        '
        Me.mnuutlPartySelectionBrowser.Name = "mnuutlPartySelectionBrowser"
        Me.mnuutlPartySelectionBrowser.Size = New System.Drawing.Size(218, 22)
        Me.mnuutlPartySelectionBrowser.Text = "Account Browser Setting"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(261, 6)
        '
        'TaToolStripMenuItem
        '
        Me.TaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaleToolStripMenuItem, Me.PurchaseToolStripMenuItem})
        Me.TaToolStripMenuItem.Name = "TaToolStripMenuItem"
        Me.TaToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.TaToolStripMenuItem.Text = "Cursor Movement Plan"
        '
        'SaleToolStripMenuItem
        '
        Me.SaleToolStripMenuItem.Name = "SaleToolStripMenuItem"
        Me.SaleToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.SaleToolStripMenuItem.Text = "Sale"
        '
        'PurchaseToolStripMenuItem
        '
        Me.PurchaseToolStripMenuItem.Name = "PurchaseToolStripMenuItem"
        Me.PurchaseToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.PurchaseToolStripMenuItem.Text = "Purchase"
        '
        'mnucredis1
        '
        Me.mnucredis1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucredissupplier, Me.mnucredis, Me.ComboDiscountToolStripMenuItem1, Me.ToolStripSeparator57, Me.mnucrescheme, Me.ToolStripSeparator58, Me.PartyProductRatePlanToolStripMenuItem})
        Me.mnucredis1.Name = "mnucredis1"
        Me.mnucredis1.Size = New System.Drawing.Size(264, 22)
        Me.mnucredis1.Tag = ""
        Me.mnucredis1.Text = "Master For &Discount && Scheme Plan"
        Me.mnucredis1.ToolTipText = "Discount"
        '
        'mnucredissupplier
        '
        Me.mnucredissupplier.Name = "mnucredissupplier"
        Me.mnucredissupplier.Size = New System.Drawing.Size(198, 22)
        Me.mnucredissupplier.Text = "Supplier's Discount"
        '
        'mnucredis
        '
        Me.mnucredis.Name = "mnucredis"
        Me.mnucredis.Size = New System.Drawing.Size(198, 22)
        Me.mnucredis.Text = "Party Discount"
        '
        'ComboDiscountToolStripMenuItem1
        '
        Me.ComboDiscountToolStripMenuItem1.Name = "ComboDiscountToolStripMenuItem1"
        Me.ComboDiscountToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.ComboDiscountToolStripMenuItem1.Text = "Combo Discount"
        '
        'ToolStripSeparator57
        '
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        Me.ToolStripSeparator57.Size = New System.Drawing.Size(195, 6)
        '
        'mnucrescheme
        '
        Me.mnucrescheme.Name = "mnucrescheme"
        Me.mnucrescheme.Size = New System.Drawing.Size(198, 22)
        Me.mnucrescheme.Text = "Scheme"
        '
        'ToolStripSeparator58
        '
        Me.ToolStripSeparator58.Name = "ToolStripSeparator58"
        Me.ToolStripSeparator58.Size = New System.Drawing.Size(195, 6)
        '
        'PartyProductRatePlanToolStripMenuItem
        '
        Me.PartyProductRatePlanToolStripMenuItem.Name = "PartyProductRatePlanToolStripMenuItem"
        Me.PartyProductRatePlanToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.PartyProductRatePlanToolStripMenuItem.Text = "Party Product Rate Plan"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(261, 6)
        '
        'mnucrebillseries
        '
        Me.mnucrebillseries.Name = "mnucrebillseries"
        Me.mnucrebillseries.Size = New System.Drawing.Size(264, 22)
        Me.mnucrebillseries.Tag = ""
        Me.mnucrebillseries.Text = "Bill Series"
        '
        'mnuaccountacc
        '
        Me.mnuaccountacc.Name = "mnuaccountacc"
        Me.mnuaccountacc.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.mnuaccountacc.Size = New System.Drawing.Size(264, 22)
        Me.mnuaccountacc.Tag = ""
        Me.mnuaccountacc.Text = "Rate && Stock Query"
        '
        'mnuconversion
        '
        Me.mnuconversion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuconmaster, Me.mnuprodgtype})
        Me.mnuconversion.Name = "mnuconversion"
        Me.mnuconversion.Size = New System.Drawing.Size(264, 22)
        Me.mnuconversion.Tag = ""
        Me.mnuconversion.Text = "Production/Conversion"
        Me.mnuconversion.ToolTipText = "Conversion Master"
        '
        'mnuconmaster
        '
        Me.mnuconmaster.Name = "mnuconmaster"
        Me.mnuconmaster.Size = New System.Drawing.Size(232, 22)
        Me.mnuconmaster.Tag = "1"
        Me.mnuconmaster.Text = "Conversion Master"
        '
        'mnuprodgtype
        '
        Me.mnuprodgtype.Name = "mnuprodgtype"
        Me.mnuprodgtype.Size = New System.Drawing.Size(232, 22)
        Me.mnuprodgtype.Tag = "1"
        Me.mnuprodgtype.Text = "Product Group Categorisation"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlletterent, Me.mnuUtlSendLetter})
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(264, 22)
        Me.ToolStripMenuItem6.Text = "&Letter Master"
        '
        'mnuutlletterent
        '
        Me.mnuutlletterent.Name = "mnuutlletterent"
        Me.mnuutlletterent.Size = New System.Drawing.Size(176, 22)
        Me.mnuutlletterent.Text = "Letter Master Entry "
        '
        'mnuUtlSendLetter
        '
        Me.mnuUtlSendLetter.Name = "mnuUtlSendLetter"
        Me.mnuUtlSendLetter.Size = New System.Drawing.Size(176, 22)
        Me.mnuUtlSendLetter.Text = "Send Letter"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(264, 22)
        Me.ToolStripMenuItem22.Text = "Multi Voucher Type Master"
        '
        'PropertyToolStripMenuItem
        '
        Me.PropertyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropertyMasterToolStripMenuItem, Me.PropertyBillingToolStripMenuItem})
        Me.PropertyToolStripMenuItem.Name = "PropertyToolStripMenuItem"
        Me.PropertyToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.PropertyToolStripMenuItem.Text = "Monthly Rental"
        Me.PropertyToolStripMenuItem.ToolTipText = "Property"
        '
        'PropertyMasterToolStripMenuItem
        '
        Me.PropertyMasterToolStripMenuItem.Name = "PropertyMasterToolStripMenuItem"
        Me.PropertyMasterToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PropertyMasterToolStripMenuItem.Text = "Rental Master"
        '
        'PropertyBillingToolStripMenuItem
        '
        Me.PropertyBillingToolStripMenuItem.Name = "PropertyBillingToolStripMenuItem"
        Me.PropertyBillingToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PropertyBillingToolStripMenuItem.Text = "Rental Billing"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(264, 22)
        Me.ToolStripMenuItem17.Text = "Place Master"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(261, 6)
        '
        'discountwiseratechange
        '
        Me.discountwiseratechange.Name = "discountwiseratechange"
        Me.discountwiseratechange.Size = New System.Drawing.Size(264, 22)
        Me.discountwiseratechange.Text = "In Sale - Rate Discount Manipulator"
        Me.discountwiseratechange.ToolTipText = "Discount Wise Rate Change"
        '
        'mnuacct
        '
        Me.mnuacct.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuaccmoneyent, Me.mnusalebillwisecoll, Me.mnuutlmreceiptissue, Me.ToolStripSeparator7, Me.mnuvocmainent, Me.mnuaccjouent, Me.mnuaccmultivoucher, Me.ToolStripSeparator9, Me.MNUEMI, Me.BankingToolStripMenuItem})
        Me.mnuacct.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuacct.Name = "mnuacct"
        Me.mnuacct.Size = New System.Drawing.Size(66, 20)
        Me.mnuacct.Text = "A&Ccount"
        '
        'mnuaccmoneyent
        '
        Me.mnuaccmoneyent.AccessibleDescription = "2"
        Me.mnuaccmoneyent.Name = "mnuaccmoneyent"
        Me.mnuaccmoneyent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuaccmoneyent.Size = New System.Drawing.Size(239, 22)
        Me.mnuaccmoneyent.Text = "&Money Receipt"
        '
        'mnusalebillwisecoll
        '
        Me.mnusalebillwisecoll.AccessibleDescription = "2"
        Me.mnusalebillwisecoll.Name = "mnusalebillwisecoll"
        Me.mnusalebillwisecoll.Size = New System.Drawing.Size(239, 22)
        Me.mnusalebillwisecoll.Text = "Money Receipt (Bill Wise)"
        Me.mnusalebillwisecoll.ToolTipText = "Bill Wise Collection"
        '
        'mnuutlmreceiptissue
        '
        Me.mnuutlmreceiptissue.Name = "mnuutlmreceiptissue"
        Me.mnuutlmreceiptissue.Size = New System.Drawing.Size(239, 22)
        Me.mnuutlmreceiptissue.Text = "Issue Of Printed Money Receipt"
        Me.mnuutlmreceiptissue.ToolTipText = "Manual Receipt Issue To Sales Man"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(236, 6)
        '
        'mnuvocmainent
        '
        Me.mnuvocmainent.AccessibleDescription = "2"
        Me.mnuvocmainent.Name = "mnuvocmainent"
        Me.mnuvocmainent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuvocmainent.Size = New System.Drawing.Size(239, 22)
        Me.mnuvocmainent.Tag = ""
        Me.mnuvocmainent.Text = "Payment &Voucher"
        Me.mnuvocmainent.ToolTipText = "Voucher"
        '
        'mnuaccjouent
        '
        Me.mnuaccjouent.AccessibleDescription = "2"
        Me.mnuaccjouent.Name = "mnuaccjouent"
        Me.mnuaccjouent.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuaccjouent.Size = New System.Drawing.Size(239, 22)
        Me.mnuaccjouent.Tag = ""
        Me.mnuaccjouent.Text = "&Journal / Contra"
        Me.mnuaccjouent.ToolTipText = "Journal"
        '
        'mnuaccmultivoucher
        '
        Me.mnuaccmultivoucher.AccessibleDescription = "2"
        Me.mnuaccmultivoucher.Name = "mnuaccmultivoucher"
        Me.mnuaccmultivoucher.Size = New System.Drawing.Size(239, 22)
        Me.mnuaccmultivoucher.Tag = ""
        Me.mnuaccmultivoucher.Text = "Multi Voucher"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(236, 6)
        '
        'MNUEMI
        '
        Me.MNUEMI.Name = "MNUEMI"
        Me.MNUEMI.Size = New System.Drawing.Size(239, 22)
        Me.MNUEMI.Text = "Generate EMI For Sale"
        '
        'BankingToolStripMenuItem
        '
        Me.BankingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlbankrecon, Me.mnuutlbankint, Me.mnuutlBankChequeReceive, Me.mnuutlChequeIssue, Me.VoucherClearDateToolStripMenuItem})
        Me.BankingToolStripMenuItem.Name = "BankingToolStripMenuItem"
        Me.BankingToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.BankingToolStripMenuItem.Text = "Banking"
        '
        'mnuutlbankrecon
        '
        Me.mnuutlbankrecon.Name = "mnuutlbankrecon"
        Me.mnuutlbankrecon.Size = New System.Drawing.Size(242, 22)
        Me.mnuutlbankrecon.Text = "Bank Reconciliation Entry"
        '
        'mnuutlbankint
        '
        Me.mnuutlbankint.Name = "mnuutlbankint"
        Me.mnuutlbankint.Size = New System.Drawing.Size(242, 22)
        Me.mnuutlbankint.Text = "Bank Interest Rate"
        '
        'mnuutlBankChequeReceive
        '
        Me.mnuutlBankChequeReceive.Name = "mnuutlBankChequeReceive"
        Me.mnuutlBankChequeReceive.Size = New System.Drawing.Size(242, 22)
        Me.mnuutlBankChequeReceive.Text = "Bank Cheque Receive"
        '
        'mnuutlChequeIssue
        '
        Me.mnuutlChequeIssue.Name = "mnuutlChequeIssue"
        Me.mnuutlChequeIssue.Size = New System.Drawing.Size(242, 22)
        Me.mnuutlChequeIssue.Text = "Cheque Issue to Supplier / Party"
        '
        'VoucherClearDateToolStripMenuItem
        '
        Me.VoucherClearDateToolStripMenuItem.Name = "VoucherClearDateToolStripMenuItem"
        Me.VoucherClearDateToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.VoucherClearDateToolStripMenuItem.Text = "Voucher Clear Date"
        '
        'mnuutl
        '
        Me.mnuutl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlbackup, Me.mnuservicedatamaint1, Me.ToolStripSeparator27, Me.mnuutlscroll, Me.mnuutlFullScreen, Me.ToolStripSeparator28, Me.mnuutmultiprint, Me.mnuutlmessrema, Me.IEInvoice, Me.ToolStripSeparator29, Me.mnuMoresettings, Me.mnuutlOther, Me.ToolStripSeparator31, Me.mnuutlcalc, Me.ToolStripSeparator30, Me.mnuutlusernew, Me.ToolStripSeparator26, Me.mnurestart, Me.mnuutlchacomp})
        Me.mnuutl.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuutl.Name = "mnuutl"
        Me.mnuutl.Size = New System.Drawing.Size(51, 20)
        Me.mnuutl.Tag = "1"
        Me.mnuutl.Text = "Utilit&Y"
        '
        'mnuutlbackup
        '
        Me.mnuutlbackup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlbackupfull, Me.mnuutlbackupdate, Me.ToolStripSeparator39, Me.mnuutlrestorefull, Me.mnuutlrestoredate, Me.ToolStripSeparator38, Me.MnuAutoBackupService})
        Me.mnuutlbackup.Name = "mnuutlbackup"
        Me.mnuutlbackup.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlbackup.Tag = "1"
        Me.mnuutlbackup.Text = "&Data Backup && Restore"
        Me.mnuutlbackup.ToolTipText = " "
        '
        'mnuutlbackupfull
        '
        Me.mnuutlbackupfull.Name = "mnuutlbackupfull"
        Me.mnuutlbackupfull.Size = New System.Drawing.Size(216, 22)
        Me.mnuutlbackupfull.Tag = "1"
        Me.mnuutlbackupfull.Text = "Back Up Full"
        Me.mnuutlbackupfull.ToolTipText = "Full"
        '
        'mnuutlbackupdate
        '
        Me.mnuutlbackupdate.Name = "mnuutlbackupdate"
        Me.mnuutlbackupdate.Size = New System.Drawing.Size(216, 22)
        Me.mnuutlbackupdate.Tag = "1"
        Me.mnuutlbackupdate.Text = "Back Up Partial (Date Wise)"
        Me.mnuutlbackupdate.ToolTipText = "Date wise"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(213, 6)
        '
        'mnuutlrestorefull
        '
        Me.mnuutlrestorefull.Name = "mnuutlrestorefull"
        Me.mnuutlrestorefull.Size = New System.Drawing.Size(216, 22)
        Me.mnuutlrestorefull.Text = "Restore Full"
        '
        'mnuutlrestoredate
        '
        Me.mnuutlrestoredate.Name = "mnuutlrestoredate"
        Me.mnuutlrestoredate.Size = New System.Drawing.Size(216, 22)
        Me.mnuutlrestoredate.Text = "Restore Partial (Date Wise)"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(213, 6)
        '
        'MnuAutoBackupService
        '
        Me.MnuAutoBackupService.Name = "MnuAutoBackupService"
        Me.MnuAutoBackupService.Size = New System.Drawing.Size(216, 22)
        Me.MnuAutoBackupService.Text = "Auto Backup Service"
        '
        'mnuservicedatamaint1
        '
        Me.mnuservicedatamaint1.BackColor = System.Drawing.SystemColors.Control
        Me.mnuservicedatamaint1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMultiUtility, Me.ToolStripSeparator25, Me.mnuutlrepair, Me.mnuutldbcopy, Me.InvoiceReArrange, Me.mnuservicedatamaint, Me.ToolStripSeparator59, Me.mnuservicerecyclebin})
        Me.mnuservicedatamaint1.Name = "mnuservicedatamaint1"
        Me.mnuservicedatamaint1.Size = New System.Drawing.Size(260, 22)
        Me.mnuservicedatamaint1.Tag = "1"
        Me.mnuservicedatamaint1.Text = "Data Maintenance Manager"
        Me.mnuservicedatamaint1.ToolTipText = "Data Maintenance"
        '
        'tsmMultiUtility
        '
        Me.tsmMultiUtility.Name = "tsmMultiUtility"
        Me.tsmMultiUtility.Size = New System.Drawing.Size(249, 22)
        Me.tsmMultiUtility.Text = "Maintenance && Refresh Database"
        Me.tsmMultiUtility.ToolTipText = "Multi Utility"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(246, 6)
        '
        'mnuutlrepair
        '
        Me.mnuutlrepair.Name = "mnuutlrepair"
        Me.mnuutlrepair.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlrepair.Text = "Repair Database"
        '
        'mnuutldbcopy
        '
        Me.mnuutldbcopy.Name = "mnuutldbcopy"
        Me.mnuutldbcopy.Size = New System.Drawing.Size(249, 22)
        Me.mnuutldbcopy.Text = "Re-Arrange Database"
        '
        'InvoiceReArrange
        '
        Me.InvoiceReArrange.Name = "InvoiceReArrange"
        Me.InvoiceReArrange.Size = New System.Drawing.Size(249, 22)
        Me.InvoiceReArrange.Text = "Invoice Re-Arrange"
        '
        'mnuservicedatamaint
        '
        Me.mnuservicedatamaint.Name = "mnuservicedatamaint"
        Me.mnuservicedatamaint.Size = New System.Drawing.Size(249, 22)
        Me.mnuservicedatamaint.Text = "Data Maintenance"
        '
        'ToolStripSeparator59
        '
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        Me.ToolStripSeparator59.Size = New System.Drawing.Size(246, 6)
        '
        'mnuservicerecyclebin
        '
        Me.mnuservicerecyclebin.Name = "mnuservicerecyclebin"
        Me.mnuservicerecyclebin.Size = New System.Drawing.Size(249, 22)
        Me.mnuservicerecyclebin.Text = "Recover Deleted Records"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(257, 6)
        '
        'mnuutlscroll
        '
        Me.mnuutlscroll.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlscrollexp, Me.mnuutlscrollsout, Me.mnuutlscrollpout, Me.mnuutlscrollshortlist, Me.mnuimpdate, Me.ToolStripSeparator40, Me.mnurefresh})
        Me.mnuutlscroll.Name = "mnuutlscroll"
        Me.mnuutlscroll.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlscroll.Tag = "1"
        Me.mnuutlscroll.Text = "Highlighted Point"
        Me.mnuutlscroll.ToolTipText = "Scrolling"
        '
        'mnuutlscrollexp
        '
        Me.mnuutlscrollexp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mnuutlscrollexp.Name = "mnuutlscrollexp"
        Me.mnuutlscrollexp.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlscrollexp.Tag = "1"
        Me.mnuutlscrollexp.Text = "Near Expiry Product"
        Me.mnuutlscrollexp.ToolTipText = "Exp Date"
        '
        'mnuutlscrollsout
        '
        Me.mnuutlscrollsout.Name = "mnuutlscrollsout"
        Me.mnuutlscrollsout.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlscrollsout.Tag = "1"
        Me.mnuutlscrollsout.Text = "Sale Outstanding"
        Me.mnuutlscrollsout.ToolTipText = "S Outstanding"
        '
        'mnuutlscrollpout
        '
        Me.mnuutlscrollpout.Name = "mnuutlscrollpout"
        Me.mnuutlscrollpout.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlscrollpout.Tag = "1"
        Me.mnuutlscrollpout.Text = "Purchase Outstanding"
        Me.mnuutlscrollpout.ToolTipText = "P Outstanding"
        '
        'mnuutlscrollshortlist
        '
        Me.mnuutlscrollshortlist.Name = "mnuutlscrollshortlist"
        Me.mnuutlscrollshortlist.Size = New System.Drawing.Size(249, 22)
        Me.mnuutlscrollshortlist.Tag = "1"
        Me.mnuutlscrollshortlist.Text = "Product Shortage List"
        Me.mnuutlscrollshortlist.ToolTipText = "Shortlist"
        '
        'mnuimpdate
        '
        Me.mnuimpdate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mnuimpdate.Name = "mnuimpdate"
        Me.mnuimpdate.Size = New System.Drawing.Size(249, 22)
        Me.mnuimpdate.Tag = "1"
        Me.mnuimpdate.Text = "Important Message And Remarks"
        Me.mnuimpdate.ToolTipText = "Important Date"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(246, 6)
        '
        'mnurefresh
        '
        Me.mnurefresh.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mnurefresh.Name = "mnurefresh"
        Me.mnurefresh.Size = New System.Drawing.Size(249, 22)
        Me.mnurefresh.Tag = "1"
        Me.mnurefresh.Text = "Refresh"
        '
        'mnuutlFullScreen
        '
        Me.mnuutlFullScreen.Name = "mnuutlFullScreen"
        Me.mnuutlFullScreen.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlFullScreen.Tag = "1"
        Me.mnuutlFullScreen.Text = "Show On Full Screen"
        Me.mnuutlFullScreen.ToolTipText = "Show On Full Screen"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(257, 6)
        '
        'mnuutmultiprint
        '
        Me.mnuutmultiprint.Name = "mnuutmultiprint"
        Me.mnuutmultiprint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuutmultiprint.Size = New System.Drawing.Size(260, 22)
        Me.mnuutmultiprint.Text = "Multi Utility Facility"
        Me.mnuutmultiprint.ToolTipText = "Multi Print"
        '
        'mnuutlmessrema
        '
        Me.mnuutlmessrema.Name = "mnuutlmessrema"
        Me.mnuutlmessrema.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlmessrema.Tag = "1"
        Me.mnuutlmessrema.Text = "&Message && Remarks"
        '
        'IEInvoice
        '
        Me.IEInvoice.Name = "IEInvoice"
        Me.IEInvoice.Size = New System.Drawing.Size(260, 22)
        Me.IEInvoice.Text = "Import && Export Data"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(257, 6)
        '
        'mnuMoresettings
        '
        Me.mnuMoresettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQuickAccessSetting, Me.mnubarmoresetting, Me.MnuMailSetting, Me.mnusmssetting, Me.ToolStripSeparator41, Me.mnupmsclouddrive, Me._mnuAwacsEmilan_0, Me._mnuAwacsEmilan_1, Me.tsmDailyTransactionPatch, Me.ToolStripSeparator42, Me.mnuutlSSaver})
        Me.mnuMoresettings.Name = "mnuMoresettings"
        Me.mnuMoresettings.Size = New System.Drawing.Size(260, 22)
        Me.mnuMoresettings.Tag = "1"
        Me.mnuMoresettings.Text = "Add On Settings"
        Me.mnuMoresettings.ToolTipText = "Settings"
        '
        'mnuQuickAccessSetting
        '
        Me.mnuQuickAccessSetting.Name = "mnuQuickAccessSetting"
        Me.mnuQuickAccessSetting.Size = New System.Drawing.Size(196, 22)
        Me.mnuQuickAccessSetting.Tag = "1"
        Me.mnuQuickAccessSetting.Text = "Quick Access Setting"
        '
        'mnubarmoresetting
        '
        Me.mnubarmoresetting.AccessibleDescription = "S"
        Me.mnubarmoresetting.Name = "mnubarmoresetting"
        Me.mnubarmoresetting.Size = New System.Drawing.Size(193, 6)
        '
        'MnuMailSetting
        '
        Me.MnuMailSetting.Name = "MnuMailSetting"
        Me.MnuMailSetting.Size = New System.Drawing.Size(196, 22)
        Me.MnuMailSetting.Text = "Mail Setting"
        '
        'mnusmssetting
        '
        Me.mnusmssetting.Name = "mnusmssetting"
        Me.mnusmssetting.Size = New System.Drawing.Size(196, 22)
        Me.mnusmssetting.Text = "SMS Setting"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(193, 6)
        '
        'mnupmsclouddrive
        '
        Me.mnupmsclouddrive.Name = "mnupmsclouddrive"
        Me.mnupmsclouddrive.Size = New System.Drawing.Size(196, 22)
        Me.mnupmsclouddrive.Text = "PMS Cloud Drive"
        '
        '_mnuAwacsEmilan_0
        '
        Me._mnuAwacsEmilan_0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExecuteAwacsMTD, Me.mnuexecuteemilan})
        Me._mnuAwacsEmilan_0.Name = "_mnuAwacsEmilan_0"
        Me._mnuAwacsEmilan_0.Size = New System.Drawing.Size(196, 22)
        Me._mnuAwacsEmilan_0.Text = "EMILAN/AWACS"
        '
        'mnuExecuteAwacsMTD
        '
        Me.mnuExecuteAwacsMTD.Name = "mnuExecuteAwacsMTD"
        Me.mnuExecuteAwacsMTD.Size = New System.Drawing.Size(188, 22)
        Me.mnuExecuteAwacsMTD.Text = "Execute AWACS/MTD"
        '
        'mnuexecuteemilan
        '
        Me.mnuexecuteemilan.Name = "mnuexecuteemilan"
        Me.mnuexecuteemilan.Size = New System.Drawing.Size(188, 22)
        Me.mnuexecuteemilan.Text = "Execute Emilan"
        '
        '_mnuAwacsEmilan_1
        '
        Me._mnuAwacsEmilan_1.Name = "_mnuAwacsEmilan_1"
        Me._mnuAwacsEmilan_1.Size = New System.Drawing.Size(196, 22)
        Me._mnuAwacsEmilan_1.Text = "IMS Patch"
        '
        'tsmDailyTransactionPatch
        '
        Me.tsmDailyTransactionPatch.Name = "tsmDailyTransactionPatch"
        Me.tsmDailyTransactionPatch.Size = New System.Drawing.Size(196, 22)
        Me.tsmDailyTransactionPatch.Text = "Daily Transaction Patch"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(193, 6)
        '
        'mnuutlSSaver
        '
        Me.mnuutlSSaver.Name = "mnuutlSSaver"
        Me.mnuutlSSaver.Size = New System.Drawing.Size(196, 22)
        Me.mnuutlSSaver.Text = "Screen Saver Setting"
        '
        'mnuutlOther
        '
        Me.mnuutlOther.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlclaim, Me.ToolStripMenuItem1, Me.ToolStripMenuItem4, Me.mnuutlrptanacommittment, Me.ToolStripMenuItem3, Me.mnuutlfyear, Me.mnuutlcommissionent, Me.mnuutlinvconvert, Me.mnuLoyalityPrivilageProgram})
        Me.mnuutlOther.Name = "mnuutlOther"
        Me.mnuutlOther.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlOther.Text = "Other Utility"
        '
        'mnuutlclaim
        '
        Me.mnuutlclaim.Name = "mnuutlclaim"
        Me.mnuutlclaim.Size = New System.Drawing.Size(214, 22)
        Me.mnuutlclaim.Text = "Claim Entry"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaleTypeToolStripMenuItem, Me.ToolStripSeparator44, Me.TargetPlanToolStripMenuItem, Me.TargetEntryToolStripMenuItem, Me.HeadQtrTargetToolStripMenuItem, Me.ToolStripSeparator61, Me.PartySharingToolStripMenuItem, Me.PartyDetailToolStripMenuItem, Me.MgtPartySharingToolStripMenuItem, Me.ToolStripMenuItem2, Me.InventoryToolStripMenuItem, Me.ToolStripSeparator62, Me.MSRGiftDetailToolStripMenuItem, Me.MSRSaleTransferToolStripMenuItem, Me.ToolStripSeparator63, Me.ProductMsrRateToolStripMenuItem, Me.ProductDetailToolStripMenuItem, Me.ToolStripSeparator64, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem1.Text = "Management Utilities"
        '
        'SaleTypeToolStripMenuItem
        '
        Me.SaleTypeToolStripMenuItem.Name = "SaleTypeToolStripMenuItem"
        Me.SaleTypeToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.SaleTypeToolStripMenuItem.Text = "Sale Type"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(183, 6)
        '
        'TargetPlanToolStripMenuItem
        '
        Me.TargetPlanToolStripMenuItem.Name = "TargetPlanToolStripMenuItem"
        Me.TargetPlanToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.TargetPlanToolStripMenuItem.Text = "Target Plan"
        '
        'TargetEntryToolStripMenuItem
        '
        Me.TargetEntryToolStripMenuItem.Name = "TargetEntryToolStripMenuItem"
        Me.TargetEntryToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.TargetEntryToolStripMenuItem.Text = "Target Entry"
        '
        'HeadQtrTargetToolStripMenuItem
        '
        Me.HeadQtrTargetToolStripMenuItem.Name = "HeadQtrTargetToolStripMenuItem"
        Me.HeadQtrTargetToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.HeadQtrTargetToolStripMenuItem.Text = "Head Qtr Target"
        '
        'ToolStripSeparator61
        '
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        Me.ToolStripSeparator61.Size = New System.Drawing.Size(183, 6)
        '
        'PartySharingToolStripMenuItem
        '
        Me.PartySharingToolStripMenuItem.Name = "PartySharingToolStripMenuItem"
        Me.PartySharingToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PartySharingToolStripMenuItem.Text = "Party Sharing"
        '
        'PartyDetailToolStripMenuItem
        '
        Me.PartyDetailToolStripMenuItem.Name = "PartyDetailToolStripMenuItem"
        Me.PartyDetailToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.PartyDetailToolStripMenuItem.Text = "Party Detail"
        '
        'MgtPartySharingToolStripMenuItem
        '
        Me.MgtPartySharingToolStripMenuItem.Name = "MgtPartySharingToolStripMenuItem"
        Me.MgtPartySharingToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.MgtPartySharingToolStripMenuItem.Text = "Mgt. /Party Sharing"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem2.Text = "Party Inventory"
        '
        'InventoryToolStripMenuItem
        '
        Me.InventoryToolStripMenuItem.Name = "InventoryToolStripMenuItem"
        Me.InventoryToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.InventoryToolStripMenuItem.Text = "Inventory"
        '
        'ToolStripSeparator62
        '
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        Me.ToolStripSeparator62.Size = New System.Drawing.Size(183, 6)
        '
        'MSRGiftDetailToolStripMenuItem
        '
        Me.MSRGiftDetailToolStripMenuItem.Name = "MSRGiftDetailToolStripMenuItem"
        Me.MSRGiftDetailToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.MSRGiftDetailToolStripMenuItem.Text = "MSR Gift Detail"
        '
        'MSRSaleTransferToolStripMenuItem
        '
        Me.MSRSaleTransferToolStripMenuItem.Name = "MSRSaleTransferToolStripMenuItem"
        Me.MSRSaleTransferToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.MSRSaleTransferToolStripMenuItem.Text = "MSR Sale Transfer"
        '
        'ToolStripSeparator63
        '
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        Me.ToolStripSeparator63.Size = New System.Drawing.Size(183, 6)
        '
        'ProductMsrRateToolStripMenuItem
        '
        Me.ProductMsrRateToolStripMenuItem.Name = "ProductMsrRateToolStripMenuItem"
        Me.ProductMsrRateToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ProductMsrRateToolStripMenuItem.Text = "Product Msr Rate"
        '
        'ProductDetailToolStripMenuItem
        '
        Me.ProductDetailToolStripMenuItem.Name = "ProductDetailToolStripMenuItem"
        Me.ProductDetailToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ProductDetailToolStripMenuItem.Text = "Product Detail"
        '
        'ToolStripSeparator64
        '
        Me.ToolStripSeparator64.Name = "ToolStripSeparator64"
        Me.ToolStripSeparator64.Size = New System.Drawing.Size(183, 6)
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem8.Text = "Mgt Heirarchy"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem9.Text = "Order / SRO Search"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem10.Text = "Extra ADJ Party Detail"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlcustomformentry, Me.mnuutlcustomformmaster, Me.mnuutlcustomreport})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem4.Text = "Custom Forms && Reports"
        '
        'mnuutlcustomformentry
        '
        Me.mnuutlcustomformentry.Name = "mnuutlcustomformentry"
        Me.mnuutlcustomformentry.Size = New System.Drawing.Size(186, 22)
        Me.mnuutlcustomformentry.Text = "Custom Form Entry"
        '
        'mnuutlcustomformmaster
        '
        Me.mnuutlcustomformmaster.Name = "mnuutlcustomformmaster"
        Me.mnuutlcustomformmaster.Size = New System.Drawing.Size(186, 22)
        Me.mnuutlcustomformmaster.Text = "Custom Form Master"
        '
        'mnuutlcustomreport
        '
        Me.mnuutlcustomreport.Name = "mnuutlcustomreport"
        Me.mnuutlcustomreport.Size = New System.Drawing.Size(186, 22)
        Me.mnuutlcustomreport.Text = "Custom Reports"
        '
        'mnuutlrptanacommittment
        '
        Me.mnuutlrptanacommittment.Name = "mnuutlrptanacommittment"
        Me.mnuutlrptanacommittment.Size = New System.Drawing.Size(214, 22)
        Me.mnuutlrptanacommittment.Text = "Committment Info"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlrptanalrdispatch})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(214, 22)
        Me.ToolStripMenuItem3.Text = "Sale LR Details"
        Me.ToolStripMenuItem3.ToolTipText = "LR Details"
        '
        'mnuutlrptanalrdispatch
        '
        Me.mnuutlrptanalrdispatch.Name = "mnuutlrptanalrdispatch"
        Me.mnuutlrptanalrdispatch.Size = New System.Drawing.Size(167, 22)
        Me.mnuutlrptanalrdispatch.Text = "LR Dispatch Form"
        '
        'mnuutlfyear
        '
        Me.mnuutlfyear.Name = "mnuutlfyear"
        Me.mnuutlfyear.Size = New System.Drawing.Size(214, 22)
        Me.mnuutlfyear.Text = "Financial Year"
        '
        'mnuutlcommissionent
        '
        Me.mnuutlcommissionent.Name = "mnuutlcommissionent"
        Me.mnuutlcommissionent.Size = New System.Drawing.Size(214, 22)
        Me.mnuutlcommissionent.Text = "Commission Entry"
        '
        'mnuutlinvconvert
        '
        Me.mnuutlinvconvert.Name = "mnuutlinvconvert"
        Me.mnuutlinvconvert.Size = New System.Drawing.Size(214, 22)
        Me.mnuutlinvconvert.Text = "Invoice Conversion"
        '
        'mnuLoyalityPrivilageProgram
        '
        Me.mnuLoyalityPrivilageProgram.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCardTypeMaster, Me.mnuChoiceMaster, Me.mnuPrivilageCardEntry, Me.mnuPrivilageSettings, Me.mnuPrivilageSummery})
        Me.mnuLoyalityPrivilageProgram.Name = "mnuLoyalityPrivilageProgram"
        Me.mnuLoyalityPrivilageProgram.Size = New System.Drawing.Size(214, 22)
        Me.mnuLoyalityPrivilageProgram.Text = "Loyality/Privilage Program"
        '
        'mnuCardTypeMaster
        '
        Me.mnuCardTypeMaster.Name = "mnuCardTypeMaster"
        Me.mnuCardTypeMaster.Size = New System.Drawing.Size(177, 22)
        Me.mnuCardTypeMaster.Text = "Card Type Master"
        '
        'mnuChoiceMaster
        '
        Me.mnuChoiceMaster.Name = "mnuChoiceMaster"
        Me.mnuChoiceMaster.Size = New System.Drawing.Size(177, 22)
        Me.mnuChoiceMaster.Text = "Choice Master"
        '
        'mnuPrivilageCardEntry
        '
        Me.mnuPrivilageCardEntry.Name = "mnuPrivilageCardEntry"
        Me.mnuPrivilageCardEntry.Size = New System.Drawing.Size(177, 22)
        Me.mnuPrivilageCardEntry.Text = "Privilage Card Entry"
        '
        'mnuPrivilageSettings
        '
        Me.mnuPrivilageSettings.Name = "mnuPrivilageSettings"
        Me.mnuPrivilageSettings.Size = New System.Drawing.Size(177, 22)
        Me.mnuPrivilageSettings.Text = "Privilage Settings"
        '
        'mnuPrivilageSummery
        '
        Me.mnuPrivilageSummery.Name = "mnuPrivilageSummery"
        Me.mnuPrivilageSummery.Size = New System.Drawing.Size(177, 22)
        Me.mnuPrivilageSummery.Text = "Privilage Summery"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(257, 6)
        '
        'mnuutlcalc
        '
        Me.mnuutlcalc.Name = "mnuutlcalc"
        Me.mnuutlcalc.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuutlcalc.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlcalc.Text = "Calculator"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(257, 6)
        '
        'mnuutlusernew
        '
        Me.mnuutlusernew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutluser, Me.mnuutlchange, Me.ToolStripSeparator43, Me.mnuutlchangeuser})
        Me.mnuutlusernew.Name = "mnuutlusernew"
        Me.mnuutlusernew.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlusernew.Text = "User Account"
        Me.mnuutlusernew.ToolTipText = "User"
        '
        'mnuutluser
        '
        Me.mnuutluser.Name = "mnuutluser"
        Me.mnuutluser.Size = New System.Drawing.Size(183, 22)
        Me.mnuutluser.Text = "Create New"
        '
        'mnuutlchange
        '
        Me.mnuutlchange.Name = "mnuutlchange"
        Me.mnuutlchange.Size = New System.Drawing.Size(183, 22)
        Me.mnuutlchange.Text = "Change Password"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(180, 6)
        '
        'mnuutlchangeuser
        '
        Me.mnuutlchangeuser.Name = "mnuutlchangeuser"
        Me.mnuutlchangeuser.Size = New System.Drawing.Size(183, 22)
        Me.mnuutlchangeuser.Text = "Switch To Other User"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(257, 6)
        '
        'mnurestart
        '
        Me.mnurestart.Name = "mnurestart"
        Me.mnurestart.Size = New System.Drawing.Size(260, 22)
        Me.mnurestart.Text = "Restart PMS && Apply New Settings"
        '
        'mnuutlchacomp
        '
        Me.mnuutlchacomp.BackColor = System.Drawing.SystemColors.Control
        Me.mnuutlchacomp.Name = "mnuutlchacomp"
        Me.mnuutlchacomp.Size = New System.Drawing.Size(260, 22)
        Me.mnuutlchacomp.Text = "Switch To Other Company / Branch"
        Me.mnuutlchacomp.ToolTipText = "Change Company"
        '
        'mnureport
        '
        Me.mnureport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuutlrptana, Me.mnuutlrptanareportff, Me.mnuutlrptanamanagement, Me.ToolStripSeparator10, Me.mnuGSTService, Me.SupplierReportToolStripMenuItem})
        Me.mnureport.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnureport.Name = "mnureport"
        Me.mnureport.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnureport.Size = New System.Drawing.Size(59, 20)
        Me.mnureport.Text = "R&Eports"
        '
        'mnuutlrptana
        '
        Me.mnuutlrptana.Name = "mnuutlrptana"
        Me.mnuutlrptana.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.mnuutlrptana.Size = New System.Drawing.Size(360, 22)
        Me.mnuutlrptana.Text = "Inventory/Stock && Account Report"
        Me.mnuutlrptana.ToolTipText = "Report && Analysis"
        '
        'mnuutlrptanareportff
        '
        Me.mnuutlrptanareportff.Name = "mnuutlrptanareportff"
        Me.mnuutlrptanareportff.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.mnuutlrptanareportff.Size = New System.Drawing.Size(360, 22)
        Me.mnuutlrptanareportff.Text = "Salesman/Godown/MultiBranch && Year Report"
        Me.mnuutlrptanareportff.ToolTipText = "Report Additional"
        '
        'mnuutlrptanamanagement
        '
        Me.mnuutlrptanamanagement.Name = "mnuutlrptanamanagement"
        Me.mnuutlrptanamanagement.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.mnuutlrptanamanagement.Size = New System.Drawing.Size(360, 22)
        Me.mnuutlrptanamanagement.Text = "Territory/Management Reports"
        Me.mnuutlrptanamanagement.ToolTipText = "Management Reports && Analysis"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(357, 6)
        '
        'mnuGSTService
        '
        Me.mnuGSTService.Name = "mnuGSTService"
        Me.mnuGSTService.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.mnuGSTService.Size = New System.Drawing.Size(360, 22)
        Me.mnuGSTService.Text = "GST "
        '
        'SupplierReportToolStripMenuItem
        '
        Me.SupplierReportToolStripMenuItem.Name = "SupplierReportToolStripMenuItem"
        Me.SupplierReportToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.SupplierReportToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.SupplierReportToolStripMenuItem.Text = "Supplier Report"
        '
        'mnuempservice
        '
        Me.mnuempservice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuemployeemanagement})
        Me.mnuempservice.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuempservice.Name = "mnuempservice"
        Me.mnuempservice.Size = New System.Drawing.Size(83, 20)
        Me.mnuempservice.Text = "Emp Service"
        '
        'mnuemployeemanagement
        '
        Me.mnuemployeemanagement.Name = "mnuemployeemanagement"
        Me.mnuemployeemanagement.Size = New System.Drawing.Size(221, 22)
        Me.mnuemployeemanagement.Text = "&Transaction && Management"
        '
        'mnuservice
        '
        Me.mnuservice.BackColor = System.Drawing.Color.WhiteSmoke
        Me.mnuservice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuserviceopentable, Me.ToolStripSeparator11, Me.mnuservicespara, Me.mnuservicesdpara, Me.ToolStripSeparator12, Me.mnuImports, Me.ToolStripSeparator13, Me.mnuserviceclear, Me.mnuservicecleardata, Me.mnuserviceselectedclear, Me.ToolStripSeparator46, Me.mnuCopy, Me.ToolStripSeparator14, Me.mnuserviceclose, Me.ToolStripSeparator15, Me.mnuStockVerification, Me.ToolStripSeparator16, Me.mnuservicechangetaxplan, Me.mnuservicechangemasterrate, Me.mnuservicechangeprodcode, Me.mnuchangegroup, Me.mnuservicechangeno, Me.ToolStripSeparator17, Me.mnuserviceresequence, Me.ToolStripSeparator18, Me.mnuserviceselectedsql, Me.ToolStripSeparator19, Me.mnuVerificationsOthers})
        Me.mnuservice.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuservice.Name = "mnuservice"
        Me.mnuservice.Size = New System.Drawing.Size(62, 20)
        Me.mnuservice.Text = "Ser&Vices"
        '
        'mnuserviceopentable
        '
        Me.mnuserviceopentable.Name = "mnuserviceopentable"
        Me.mnuserviceopentable.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceopentable.Text = "&Open Table"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(188, 6)
        '
        'mnuservicespara
        '
        Me.mnuservicespara.Name = "mnuservicespara"
        Me.mnuservicespara.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicespara.Text = "Control Panel"
        Me.mnuservicespara.ToolTipText = "Parameter"
        '
        'mnuservicesdpara
        '
        Me.mnuservicesdpara.Name = "mnuservicesdpara"
        Me.mnuservicesdpara.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicesdpara.Text = "Print Control Panel"
        Me.mnuservicesdpara.ToolTipText = "Printing Parameter"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(188, 6)
        '
        'mnuImports
        '
        Me.mnuImports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuserviceImport, Me.mnuserviceimportcust, Me.ToolStripSeparator60, Me.mnuserviceFromAny})
        Me.mnuImports.Name = "mnuImports"
        Me.mnuImports.Size = New System.Drawing.Size(191, 22)
        Me.mnuImports.Text = "Imports"
        '
        'mnuserviceImport
        '
        Me.mnuserviceImport.Name = "mnuserviceImport"
        Me.mnuserviceImport.Size = New System.Drawing.Size(234, 22)
        Me.mnuserviceImport.Text = "&Import Data"
        '
        'mnuserviceimportcust
        '
        Me.mnuserviceimportcust.Name = "mnuserviceimportcust"
        Me.mnuserviceimportcust.Size = New System.Drawing.Size(234, 22)
        Me.mnuserviceimportcust.Text = "Import Customer"
        '
        'ToolStripSeparator60
        '
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        Me.ToolStripSeparator60.Size = New System.Drawing.Size(231, 6)
        '
        'mnuserviceFromAny
        '
        Me.mnuserviceFromAny.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuserviceImportMaster, Me.mnuserviceImportPlan, Me.mnuserviceimportdata})
        Me.mnuserviceFromAny.Name = "mnuserviceFromAny"
        Me.mnuserviceFromAny.Size = New System.Drawing.Size(234, 22)
        Me.mnuserviceFromAny.Text = "Import (External Data E.g. XLS)"
        '
        'mnuserviceImportMaster
        '
        Me.mnuserviceImportMaster.Name = "mnuserviceImportMaster"
        Me.mnuserviceImportMaster.Size = New System.Drawing.Size(175, 22)
        Me.mnuserviceImportMaster.Text = "Import Plan Master"
        '
        'mnuserviceImportPlan
        '
        Me.mnuserviceImportPlan.Name = "mnuserviceImportPlan"
        Me.mnuserviceImportPlan.Size = New System.Drawing.Size(175, 22)
        Me.mnuserviceImportPlan.Text = "Import Plan"
        '
        'mnuserviceimportdata
        '
        Me.mnuserviceimportdata.Name = "mnuserviceimportdata"
        Me.mnuserviceimportdata.Size = New System.Drawing.Size(175, 22)
        Me.mnuserviceimportdata.Text = "Import Data"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(188, 6)
        '
        'mnuserviceclear
        '
        Me.mnuserviceclear.Name = "mnuserviceclear"
        Me.mnuserviceclear.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceclear.Text = "&Clear Data"
        '
        'mnuservicecleardata
        '
        Me.mnuservicecleardata.Name = "mnuservicecleardata"
        Me.mnuservicecleardata.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicecleardata.Text = "Clear All Data"
        '
        'mnuserviceselectedclear
        '
        Me.mnuserviceselectedclear.Name = "mnuserviceselectedclear"
        Me.mnuserviceselectedclear.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceselectedclear.Text = "Selected Clear"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(188, 6)
        '
        'mnuCopy
        '
        Me.mnuCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyDataToolStripMenuItem, Me.CopyMasterToolStripMenuItem, Me.CopyProductFromMasterToolStripMenuItem, Me.CopyOnlyProductWiseToolStripMenuItem, Me.CopyRecordsToolStripMenuItem, Me.CopyDataFromAllBranchToolStripMenuItem})
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(191, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'CopyDataToolStripMenuItem
        '
        Me.CopyDataToolStripMenuItem.Name = "CopyDataToolStripMenuItem"
        Me.CopyDataToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyDataToolStripMenuItem.Text = "Copy Data"
        '
        'CopyMasterToolStripMenuItem
        '
        Me.CopyMasterToolStripMenuItem.Name = "CopyMasterToolStripMenuItem"
        Me.CopyMasterToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyMasterToolStripMenuItem.Text = "Copy Master"
        '
        'CopyProductFromMasterToolStripMenuItem
        '
        Me.CopyProductFromMasterToolStripMenuItem.Name = "CopyProductFromMasterToolStripMenuItem"
        Me.CopyProductFromMasterToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyProductFromMasterToolStripMenuItem.Text = "Copy Product From Master"
        '
        'CopyOnlyProductWiseToolStripMenuItem
        '
        Me.CopyOnlyProductWiseToolStripMenuItem.Name = "CopyOnlyProductWiseToolStripMenuItem"
        Me.CopyOnlyProductWiseToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyOnlyProductWiseToolStripMenuItem.Text = "Copy Only Product Wise"
        '
        'CopyRecordsToolStripMenuItem
        '
        Me.CopyRecordsToolStripMenuItem.Name = "CopyRecordsToolStripMenuItem"
        Me.CopyRecordsToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyRecordsToolStripMenuItem.Text = "Copy Records"
        '
        'CopyDataFromAllBranchToolStripMenuItem
        '
        Me.CopyDataFromAllBranchToolStripMenuItem.Name = "CopyDataFromAllBranchToolStripMenuItem"
        Me.CopyDataFromAllBranchToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.CopyDataFromAllBranchToolStripMenuItem.Text = "Copy Data From All Branch"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(188, 6)
        '
        'mnuserviceclose
        '
        Me.mnuserviceclose.Name = "mnuserviceclose"
        Me.mnuserviceclose.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceclose.Text = "Close Financial Year"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(188, 6)
        '
        'mnuStockVerification
        '
        Me.mnuStockVerification.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuservicestockverification, Me.mnuservicestockverificationsingle, Me.ToolStripSeparator45, Me.mnuStockGodownVerification})
        Me.mnuStockVerification.Name = "mnuStockVerification"
        Me.mnuStockVerification.Size = New System.Drawing.Size(191, 22)
        Me.mnuStockVerification.Text = "Stock Verification"
        '
        'mnuservicestockverification
        '
        Me.mnuservicestockverification.Name = "mnuservicestockverification"
        Me.mnuservicestockverification.Size = New System.Drawing.Size(213, 22)
        Me.mnuservicestockverification.Text = "Stock Verification"
        '
        'mnuservicestockverificationsingle
        '
        Me.mnuservicestockverificationsingle.Name = "mnuservicestockverificationsingle"
        Me.mnuservicestockverificationsingle.Size = New System.Drawing.Size(213, 22)
        Me.mnuservicestockverificationsingle.Text = "Stock Verification (Single)"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(210, 6)
        '
        'mnuStockGodownVerification
        '
        Me.mnuStockGodownVerification.Name = "mnuStockGodownVerification"
        Me.mnuStockGodownVerification.Size = New System.Drawing.Size(213, 22)
        Me.mnuStockGodownVerification.Text = "Stock Godown Verification"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(188, 6)
        '
        'mnuservicechangetaxplan
        '
        Me.mnuservicechangetaxplan.Name = "mnuservicechangetaxplan"
        Me.mnuservicechangetaxplan.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicechangetaxplan.Text = "Change Tax Plan"
        '
        'mnuservicechangemasterrate
        '
        Me.mnuservicechangemasterrate.Name = "mnuservicechangemasterrate"
        Me.mnuservicechangemasterrate.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicechangemasterrate.Text = "Change Master Rate"
        '
        'mnuservicechangeprodcode
        '
        Me.mnuservicechangeprodcode.Name = "mnuservicechangeprodcode"
        Me.mnuservicechangeprodcode.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicechangeprodcode.Text = "Change Product Code"
        '
        'mnuchangegroup
        '
        Me.mnuchangegroup.Name = "mnuchangegroup"
        Me.mnuchangegroup.Size = New System.Drawing.Size(191, 22)
        Me.mnuchangegroup.Text = "Change Group"
        '
        'mnuservicechangeno
        '
        Me.mnuservicechangeno.Name = "mnuservicechangeno"
        Me.mnuservicechangeno.Size = New System.Drawing.Size(191, 22)
        Me.mnuservicechangeno.Text = "Change NO."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(188, 6)
        '
        'mnuserviceresequence
        '
        Me.mnuserviceresequence.Name = "mnuserviceresequence"
        Me.mnuserviceresequence.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceresequence.Text = "Re-Sequence"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(188, 6)
        '
        'mnuserviceselectedsql
        '
        Me.mnuserviceselectedsql.Name = "mnuserviceselectedsql"
        Me.mnuserviceselectedsql.Size = New System.Drawing.Size(191, 22)
        Me.mnuserviceselectedsql.Text = "Selected Statement"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(188, 6)
        '
        'mnuVerificationsOthers
        '
        Me.mnuVerificationsOthers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TaxVerificationToolStripMenuItem, Me.DiscountVerificationToolStripMenuItem})
        Me.mnuVerificationsOthers.Name = "mnuVerificationsOthers"
        Me.mnuVerificationsOthers.Size = New System.Drawing.Size(191, 22)
        Me.mnuVerificationsOthers.Text = "Verifications (Others)"
        '
        'TaxVerificationToolStripMenuItem
        '
        Me.TaxVerificationToolStripMenuItem.Name = "TaxVerificationToolStripMenuItem"
        Me.TaxVerificationToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.TaxVerificationToolStripMenuItem.Text = "Tax Verification"
        '
        'DiscountVerificationToolStripMenuItem
        '
        Me.DiscountVerificationToolStripMenuItem.Name = "DiscountVerificationToolStripMenuItem"
        Me.DiscountVerificationToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.DiscountVerificationToolStripMenuItem.Text = "Discount Verification"
        '
        'mnuWindow
        '
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Text = "&Window"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.mnuHelpSearch, Me.mnuAutoUpdate, Me.ToolStripMenuItem5, Me.mnuHelppresentation, Me.mnuHelpregister})
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelpContents.Text = "&Contents"
        '
        'mnuHelpSearch
        '
        Me.mnuHelpSearch.Name = "mnuHelpSearch"
        Me.mnuHelpSearch.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelpSearch.Text = "&Search For Help On..."
        '
        'mnuAutoUpdate
        '
        Me.mnuAutoUpdate.Name = "mnuAutoUpdate"
        Me.mnuAutoUpdate.Size = New System.Drawing.Size(196, 22)
        Me.mnuAutoUpdate.Text = "&Update My Software"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem5.Text = "Undo Update"
        Me.ToolStripMenuItem5.Visible = False
        '
        'mnuHelppresentation
        '
        Me.mnuHelppresentation.Name = "mnuHelppresentation"
        Me.mnuHelppresentation.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelppresentation.Text = "Presentation"
        '
        'mnuHelpregister
        '
        Me.mnuHelpregister.Name = "mnuHelpregister"
        Me.mnuHelpregister.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelpregister.Text = "Register / Re-New PMS"
        Me.mnuHelpregister.ToolTipText = "Register"
        '
        'mnuFavorite
        '
        Me.mnuFavorite.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFavorite.Name = "mnuFavorite"
        Me.mnuFavorite.Size = New System.Drawing.Size(61, 20)
        Me.mnuFavorite.Text = "Favorite"
        Me.mnuFavorite.Visible = False
        '
        'mnuFrequent
        '
        Me.mnuFrequent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFre1})
        Me.mnuFrequent.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFrequent.Name = "mnuFrequent"
        Me.mnuFrequent.Size = New System.Drawing.Size(66, 20)
        Me.mnuFrequent.Text = "Frequent"
        Me.mnuFrequent.Visible = False
        '
        'mnuFre1
        '
        Me.mnuFre1.Name = "mnuFre1"
        Me.mnuFre1.Size = New System.Drawing.Size(96, 22)
        Me.mnuFre1.Text = "Fre1"
        Me.mnuFre1.Visible = False
        '
        'MDIForm1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 453)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.Name = "MDIForm1"
        Me.Text = "MDIForm1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
