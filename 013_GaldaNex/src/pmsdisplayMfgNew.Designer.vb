Partial Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pmsdisplayMfgNew))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Command3 = New System.Windows.Forms.Button
        Me.Combo3 = New System.Windows.Forms.ComboBox
        Me.UseDate2 = New System.Windows.Forms.MaskedTextBox
        Me.UseDate1 = New System.Windows.Forms.MaskedTextBox
        Me.Command2 = New System.Windows.Forms.Button
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.Frame2 = New System.Windows.Forms.Panel
        Me.Command7 = New System.Windows.Forms.Button
        Me.OptionButton2 = New System.Windows.Forms.RadioButton
        Me.OptionButton1 = New System.Windows.Forms.RadioButton
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me.CommonDialog1Font = New System.Windows.Forms.FontDialog
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog
        Me.CommonDialog1Print = New System.Windows.Forms.PrintDialog
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Command1 = New System.Windows.Forms.Button
        Me._Label8_3 = New System.Windows.Forms.Label
        Me.lblGSTR = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuSpecialReport = New System.Windows.Forms.ToolStripMenuItem
        Me.QCChemistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntimationSlipTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReleaseOrderTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductAnalysisMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RequistionSlipTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductGrpTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionOtherChargesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RequistionSlipReturnTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OtherMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DepartmentMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestingFrequencyMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EquipmentMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WashingMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnulist = New System.Windows.Forms.ToolStripMenuItem
        Me.PRODUCTIONSECTIONToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.STANDARDPROTOCOLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.EquimentDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionLedgerEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.REQUISTIONSLIPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.REQUISTIONRETURNSLIPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StepsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProcedureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EquipmentDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProtocolStepsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StepsDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BatchStepSOPEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnalysisEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QCDepttToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntimationSlipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestAnalysisReportRawMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestAnalysisReportPackMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestAnalysisReportFinishedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReleaseOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DMWaterMgtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DailyMfgWaterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DailyConsumptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WaterAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestAnalysisReportDMWaterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnalysisEntryProductionPlanningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnalysisEntryEquipmentIssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListingRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BMRStepsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MfgProcedureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EquipmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProtocolBMRStepsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProtocolEquipmentsDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntimationSlipTypeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReleaseOrderTypeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RequisitionSlipTypeProductionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DepartmentListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestFrequencyListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WashingMasterListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DMWaterReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DailyMfgRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DailyConsumptionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.WaterAnalysisToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionPlanningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QCRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RawMaterialToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PackMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FinishedGoodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionStartReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionStartProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RawMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PackingMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FinishedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IntimationSlipToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.IntimationSlipPendingCompletedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReleaseOrderToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ProtocolMfgProcedureDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.DatePlanWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlanProductWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionReportRptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RejectionPriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionYieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionCostToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RequisitionMaterialMonthlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HourAnalysisReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductCostAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductCostAndGroupWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionPlanStockStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionPlanningStockShortageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MonthlyPlanningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProductionCostCalculationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SingleLedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StockLedgerCompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllStockItemWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EvaluationAllItemWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EvaluationAllWithoutItemWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StockGroupWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BankStockReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SalesStockStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ALLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupSummaryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SummaryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFavorite = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFav1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFrequent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFre1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenuOpenNew = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenuUnfreeze = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenuChangeDate = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenuCurrentReportPeriod = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountbookssales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountbookssalesdatewise = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountbookssalesaccount = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountbookssalecreditregister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuaccountbookssaleparty = New System.Windows.Forms.ToolStripMenuItem
        Me.SaleRegisterBillWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FinalStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompanyWiseBillWiseReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.SaleWithoutOrderAndQuotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.mnureversecharge = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.DailyProductReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MonthlySaleOutstandingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PurchaseAndSaleReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StockRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DayWiseStockReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GSTReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaleReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HSNSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HSNBillCopyDateWiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PurchaseReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HSNSummaryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HSNBillCopyDateWiseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OtherReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaxStructureListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HSNWiseTaxListWithTaxPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReverseChargeReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdvanceReceiptReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdjustToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnAdjustToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.AdvancePaymentReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdjustToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UnAdjustToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AllToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.InterIntraStateIOReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GSTInputOutputReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GSTIOOnSaleBasicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GSTLedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ElectronicCashLedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.MonthlyExpenseReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DateWiseBillWiseExpenseReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IncomeAndExpenseReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MonthlySummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.SettingBox = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ColReportSavedBox = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator
        Me.btnOption = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingMakeDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator
        Me.DelSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripDDButton = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSaveMakeDefaultSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator
        Me.ComboSavedBox = New System.Windows.Forms.ToolStripComboBox
        Me.MenuOverwriteSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlMenuArrangement = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblCallHelp = New System.Windows.Forms.Label
        Me.dg = New System.Windows.Forms.DataGridView
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnClose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator290 = New System.Windows.Forms.ToolStripSeparator
        Me.SplitBtnSort = New System.Windows.Forms.ToolStripMenuItem
        Me.AscendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DescendingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator300 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnExport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToWordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator310 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator320 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveDefaultColPosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GetDefaultColPosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator330 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.EditableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FreezeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertColToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveColToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnSTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.SubTotalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearSubTotalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSplitBtnFunction = New System.Windows.Forms.ToolStripMenuItem
        Me.SUMRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SUMColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator
        Me.MaxRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaxColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator
        Me.MinRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MinColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnMail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripBtnExit = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenuForm11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Frame2.SuspendLayout()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.RightToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SettingBox.SuspendLayout()
        Me.pnlMenuArrangement.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolBar.SuspendLayout()
        Me.PopupMenuForm11.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.Color.Lime
        Me.Command3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(392, 522)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(81, 25)
        Me.Command3.TabIndex = 19
        Me.Command3.TabStop = False
        Me.Command3.Text = "Tool&Bar"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Combo3
        '
        Me.Combo3.AllowDrop = True
        Me.Combo3.BackColor = System.Drawing.SystemColors.Window
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Combo3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo3.Location = New System.Drawing.Point(413, 29)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo3.Size = New System.Drawing.Size(201, 24)
        Me.Combo3.Sorted = True
        Me.Combo3.TabIndex = 4
        Me.Combo3.Visible = False
        '
        'UseDate2
        '
        Me.UseDate2.AllowPromptAsInput = False
        Me.UseDate2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseDate2.Location = New System.Drawing.Point(708, 524)
        Me.UseDate2.Mask = "##/##/####"
        Me.UseDate2.Name = "UseDate2"
        Me.UseDate2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UseDate2.Size = New System.Drawing.Size(81, 20)
        Me.UseDate2.TabIndex = 1
        Me.UseDate2.TabStop = False
        '
        'UseDate1
        '
        Me.UseDate1.AllowPromptAsInput = False
        Me.UseDate1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UseDate1.Location = New System.Drawing.Point(622, 524)
        Me.UseDate1.Mask = "##/##/####"
        Me.UseDate1.Name = "UseDate1"
        Me.UseDate1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.UseDate1.Size = New System.Drawing.Size(81, 20)
        Me.UseDate1.TabIndex = 0
        Me.UseDate1.TabStop = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.Lime
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(272, 522)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(113, 25)
        Me.Command2.TabIndex = 7
        Me.Command2.Text = "&Print / Preview"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Combo2
        '
        Me.Combo2.AllowDrop = True
        Me.Combo2.BackColor = System.Drawing.SystemColors.Window
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Combo2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo2.Location = New System.Drawing.Point(189, 29)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo2.Size = New System.Drawing.Size(225, 24)
        Me.Combo2.Sorted = True
        Me.Combo2.TabIndex = 3
        Me.Combo2.Visible = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.Command7)
        Me.Frame2.Controls.Add(Me.OptionButton2)
        Me.Frame2.Controls.Add(Me.OptionButton1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(620, 20)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(162, 33)
        Me.Frame2.TabIndex = 11
        '
        'Command7
        '
        Me.Command7.BackColor = System.Drawing.Color.Transparent
        Me.Command7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command7.Location = New System.Drawing.Point(109, 4)
        Me.Command7.Name = "Command7"
        Me.Command7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command7.Size = New System.Drawing.Size(50, 25)
        Me.Command7.TabIndex = 10
        Me.Command7.Text = "Sort"
        Me.Command7.UseVisualStyleBackColor = False
        '
        'OptionButton2
        '
        Me.OptionButton2.AutoSize = True
        Me.OptionButton2.Location = New System.Drawing.Point(56, 7)
        Me.OptionButton2.Name = "OptionButton2"
        Me.OptionButton2.Size = New System.Drawing.Size(45, 18)
        Me.OptionButton2.TabIndex = 9
        Me.OptionButton2.Text = "DES"
        '
        'OptionButton1
        '
        Me.OptionButton1.AutoSize = True
        Me.OptionButton1.Location = New System.Drawing.Point(3, 6)
        Me.OptionButton1.Name = "OptionButton1"
        Me.OptionButton1.Size = New System.Drawing.Size(47, 18)
        Me.OptionButton1.TabIndex = 8
        Me.OptionButton1.Text = "ASC"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(832, 446)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(113, 25)
        Me.RichTextBox1.TabIndex = 12
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Text = "RichTextBox1"
        Me.RichTextBox1.Visible = False
        '
        'Combo1
        '
        Me.Combo1.AllowDrop = True
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Combo1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(29, 29)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(241, 24)
        Me.Combo1.Sorted = True
        Me.Combo1.TabIndex = 2
        Me.Combo1.Visible = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Command1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(192, 522)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(73, 25)
        Me.Command1.TabIndex = 6
        Me.Command1.Text = "Re&Ject"
        Me.Command1.UseVisualStyleBackColor = False
        '
        '_Label8_3
        '
        Me._Label8_3.BackColor = System.Drawing.Color.Transparent
        Me._Label8_3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label8_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.SetIndex(Me._Label8_3, CType(3, Short))
        Me._Label8_3.Location = New System.Drawing.Point(476, 524)
        Me._Label8_3.Name = "_Label8_3"
        Me._Label8_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_3.Size = New System.Drawing.Size(145, 25)
        Me._Label8_3.TabIndex = 20
        Me._Label8_3.Text = "Current Report Period :"
        Me._Label8_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblGSTR
        '
        Me.lblGSTR.BackColor = System.Drawing.Color.Transparent
        Me.lblGSTR.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGSTR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.lblGSTR.Location = New System.Drawing.Point(12, 31)
        Me.lblGSTR.Name = "lblGSTR"
        Me.lblGSTR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGSTR.Size = New System.Drawing.Size(753, 22)
        Me.lblGSTR.TabIndex = 15
        Me.lblGSTR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(496, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(41, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(528, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(32, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(129, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.Dock = System.Windows.Forms.DockStyle.None
        Me.MainMenu1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSpecialReport, Me.mnulist, Me.ReportsToolStripMenuItem, Me.mnuFavorite, Me.mnuFrequent})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1029, 28)
        Me.MainMenu1.TabIndex = 21
        '
        'mnuSpecialReport
        '
        Me.mnuSpecialReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QCChemistToolStripMenuItem, Me.ProductionToolStripMenuItem, Me.OtherMasterToolStripMenuItem})
        Me.mnuSpecialReport.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuSpecialReport.Name = "mnuSpecialReport"
        Me.mnuSpecialReport.Size = New System.Drawing.Size(129, 24)
        Me.mnuSpecialReport.Text = "Master Creatio&N"
        '
        'QCChemistToolStripMenuItem
        '
        Me.QCChemistToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IntimationSlipTypeToolStripMenuItem, Me.ReleaseOrderTypeToolStripMenuItem, Me.ProductAnalysisMasterToolStripMenuItem})
        Me.QCChemistToolStripMenuItem.Name = "QCChemistToolStripMenuItem"
        Me.QCChemistToolStripMenuItem.Size = New System.Drawing.Size(164, 24)
        Me.QCChemistToolStripMenuItem.Text = "QC & Chemist"
        '
        'IntimationSlipTypeToolStripMenuItem
        '
        Me.IntimationSlipTypeToolStripMenuItem.Name = "IntimationSlipTypeToolStripMenuItem"
        Me.IntimationSlipTypeToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.IntimationSlipTypeToolStripMenuItem.Text = "Intimation Slip Type"
        '
        'ReleaseOrderTypeToolStripMenuItem
        '
        Me.ReleaseOrderTypeToolStripMenuItem.Name = "ReleaseOrderTypeToolStripMenuItem"
        Me.ReleaseOrderTypeToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.ReleaseOrderTypeToolStripMenuItem.Text = "Release OrderType"
        '
        'ProductAnalysisMasterToolStripMenuItem
        '
        Me.ProductAnalysisMasterToolStripMenuItem.Name = "ProductAnalysisMasterToolStripMenuItem"
        Me.ProductAnalysisMasterToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.ProductAnalysisMasterToolStripMenuItem.Text = "Product Analysis Master"
        '
        'ProductionToolStripMenuItem
        '
        Me.ProductionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RequistionSlipTypeToolStripMenuItem, Me.ProductionSectionToolStripMenuItem, Me.ProductGrpTypeToolStripMenuItem, Me.ProductionOtherChargesToolStripMenuItem, Me.RequistionSlipReturnTypeToolStripMenuItem})
        Me.ProductionToolStripMenuItem.Name = "ProductionToolStripMenuItem"
        Me.ProductionToolStripMenuItem.Size = New System.Drawing.Size(164, 24)
        Me.ProductionToolStripMenuItem.Text = "Production"
        '
        'RequistionSlipTypeToolStripMenuItem
        '
        Me.RequistionSlipTypeToolStripMenuItem.Name = "RequistionSlipTypeToolStripMenuItem"
        Me.RequistionSlipTypeToolStripMenuItem.Size = New System.Drawing.Size(259, 24)
        Me.RequistionSlipTypeToolStripMenuItem.Text = "Requistion Slip Type"
        '
        'ProductionSectionToolStripMenuItem
        '
        Me.ProductionSectionToolStripMenuItem.Name = "ProductionSectionToolStripMenuItem"
        Me.ProductionSectionToolStripMenuItem.Size = New System.Drawing.Size(259, 24)
        Me.ProductionSectionToolStripMenuItem.Text = "Production Section"
        '
        'ProductGrpTypeToolStripMenuItem
        '
        Me.ProductGrpTypeToolStripMenuItem.Name = "ProductGrpTypeToolStripMenuItem"
        Me.ProductGrpTypeToolStripMenuItem.Size = New System.Drawing.Size(259, 24)
        Me.ProductGrpTypeToolStripMenuItem.Text = "Product Grp Type"
        '
        'ProductionOtherChargesToolStripMenuItem
        '
        Me.ProductionOtherChargesToolStripMenuItem.Name = "ProductionOtherChargesToolStripMenuItem"
        Me.ProductionOtherChargesToolStripMenuItem.Size = New System.Drawing.Size(259, 24)
        Me.ProductionOtherChargesToolStripMenuItem.Text = "Production Other Charges"
        '
        'RequistionSlipReturnTypeToolStripMenuItem
        '
        Me.RequistionSlipReturnTypeToolStripMenuItem.Name = "RequistionSlipReturnTypeToolStripMenuItem"
        Me.RequistionSlipReturnTypeToolStripMenuItem.Size = New System.Drawing.Size(259, 24)
        Me.RequistionSlipReturnTypeToolStripMenuItem.Text = "Requistion Slip Return Type"
        '
        'OtherMasterToolStripMenuItem
        '
        Me.OtherMasterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DepartmentMasterToolStripMenuItem, Me.TestingFrequencyMasterToolStripMenuItem, Me.EquipmentMasterToolStripMenuItem, Me.WashingMasterToolStripMenuItem})
        Me.OtherMasterToolStripMenuItem.Name = "OtherMasterToolStripMenuItem"
        Me.OtherMasterToolStripMenuItem.Size = New System.Drawing.Size(164, 24)
        Me.OtherMasterToolStripMenuItem.Text = "Other Master"
        '
        'DepartmentMasterToolStripMenuItem
        '
        Me.DepartmentMasterToolStripMenuItem.Name = "DepartmentMasterToolStripMenuItem"
        Me.DepartmentMasterToolStripMenuItem.Size = New System.Drawing.Size(245, 24)
        Me.DepartmentMasterToolStripMenuItem.Text = "Department Master"
        '
        'TestingFrequencyMasterToolStripMenuItem
        '
        Me.TestingFrequencyMasterToolStripMenuItem.Name = "TestingFrequencyMasterToolStripMenuItem"
        Me.TestingFrequencyMasterToolStripMenuItem.Size = New System.Drawing.Size(245, 24)
        Me.TestingFrequencyMasterToolStripMenuItem.Text = "Testing Frequency Master"
        '
        'EquipmentMasterToolStripMenuItem
        '
        Me.EquipmentMasterToolStripMenuItem.Name = "EquipmentMasterToolStripMenuItem"
        Me.EquipmentMasterToolStripMenuItem.Size = New System.Drawing.Size(245, 24)
        Me.EquipmentMasterToolStripMenuItem.Text = "Equipment Master"
        '
        'WashingMasterToolStripMenuItem
        '
        Me.WashingMasterToolStripMenuItem.Name = "WashingMasterToolStripMenuItem"
        Me.WashingMasterToolStripMenuItem.Size = New System.Drawing.Size(245, 24)
        Me.WashingMasterToolStripMenuItem.Text = "Washing Master"
        '
        'mnulist
        '
        Me.mnulist.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PRODUCTIONSECTIONToolStripMenuItem1, Me.ProductionToolStripMenuItem1, Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem, Me.AnalysisEntryToolStripMenuItem})
        Me.mnulist.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnulist.Name = "mnulist"
        Me.mnulist.Size = New System.Drawing.Size(85, 24)
        Me.mnulist.Text = "Mfg &Entry"
        '
        'PRODUCTIONSECTIONToolStripMenuItem1
        '
        Me.PRODUCTIONSECTIONToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STANDARDPROTOCOLSToolStripMenuItem, Me.ProductionToolStripMenuItem2, Me.EquimentDetailToolStripMenuItem, Me.ProductionLedgerEntryToolStripMenuItem})
        Me.PRODUCTIONSECTIONToolStripMenuItem1.Name = "PRODUCTIONSECTIONToolStripMenuItem1"
        Me.PRODUCTIONSECTIONToolStripMenuItem1.Size = New System.Drawing.Size(237, 24)
        Me.PRODUCTIONSECTIONToolStripMenuItem1.Text = "Production Section"
        '
        'STANDARDPROTOCOLSToolStripMenuItem
        '
        Me.STANDARDPROTOCOLSToolStripMenuItem.Name = "STANDARDPROTOCOLSToolStripMenuItem"
        Me.STANDARDPROTOCOLSToolStripMenuItem.Size = New System.Drawing.Size(237, 24)
        Me.STANDARDPROTOCOLSToolStripMenuItem.Text = "Standard Protocols"
        '
        'ProductionToolStripMenuItem2
        '
        Me.ProductionToolStripMenuItem2.Name = "ProductionToolStripMenuItem2"
        Me.ProductionToolStripMenuItem2.Size = New System.Drawing.Size(237, 24)
        Me.ProductionToolStripMenuItem2.Text = "Production"
        '
        'EquimentDetailToolStripMenuItem
        '
        Me.EquimentDetailToolStripMenuItem.Name = "EquimentDetailToolStripMenuItem"
        Me.EquimentDetailToolStripMenuItem.Size = New System.Drawing.Size(237, 24)
        Me.EquimentDetailToolStripMenuItem.Text = "Equiment Detail"
        '
        'ProductionLedgerEntryToolStripMenuItem
        '
        Me.ProductionLedgerEntryToolStripMenuItem.Name = "ProductionLedgerEntryToolStripMenuItem"
        Me.ProductionLedgerEntryToolStripMenuItem.Size = New System.Drawing.Size(237, 24)
        Me.ProductionLedgerEntryToolStripMenuItem.Text = "Production Ledger Entry"
        '
        'ProductionToolStripMenuItem1
        '
        Me.ProductionToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProductionStartToolStripMenuItem, Me.REQUISTIONSLIPToolStripMenuItem, Me.REQUISTIONRETURNSLIPToolStripMenuItem})
        Me.ProductionToolStripMenuItem1.Name = "ProductionToolStripMenuItem1"
        Me.ProductionToolStripMenuItem1.Size = New System.Drawing.Size(237, 24)
        Me.ProductionToolStripMenuItem1.Text = "Production Ledger Entry"
        '
        'ProductionStartToolStripMenuItem
        '
        Me.ProductionStartToolStripMenuItem.Name = "ProductionStartToolStripMenuItem"
        Me.ProductionStartToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.ProductionStartToolStripMenuItem.Text = "Production Start"
        '
        'REQUISTIONSLIPToolStripMenuItem
        '
        Me.REQUISTIONSLIPToolStripMenuItem.Name = "REQUISTIONSLIPToolStripMenuItem"
        Me.REQUISTIONSLIPToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.REQUISTIONSLIPToolStripMenuItem.Text = "Requistion Slip"
        '
        'REQUISTIONRETURNSLIPToolStripMenuItem
        '
        Me.REQUISTIONRETURNSLIPToolStripMenuItem.Name = "REQUISTIONRETURNSLIPToolStripMenuItem"
        Me.REQUISTIONRETURNSLIPToolStripMenuItem.Size = New System.Drawing.Size(224, 24)
        Me.REQUISTIONRETURNSLIPToolStripMenuItem.Text = "Requistion Return Slip"
        '
        'BMRSTEPSSOPWISEALLFORMToolStripMenuItem
        '
        Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StepsToolStripMenuItem, Me.ProcedureToolStripMenuItem, Me.EquipmentDetailToolStripMenuItem, Me.ProtocolStepsToolStripMenuItem, Me.StepsDetailToolStripMenuItem, Me.BatchStepSOPEntryToolStripMenuItem})
        Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem.Name = "BMRSTEPSSOPWISEALLFORMToolStripMenuItem"
        Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem.Size = New System.Drawing.Size(237, 24)
        Me.BMRSTEPSSOPWISEALLFORMToolStripMenuItem.Text = "BMR Steps & Sop Wise"
        '
        'StepsToolStripMenuItem
        '
        Me.StepsToolStripMenuItem.Name = "StepsToolStripMenuItem"
        Me.StepsToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.StepsToolStripMenuItem.Text = "Steps"
        '
        'ProcedureToolStripMenuItem
        '
        Me.ProcedureToolStripMenuItem.Name = "ProcedureToolStripMenuItem"
        Me.ProcedureToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.ProcedureToolStripMenuItem.Text = "Procedure"
        '
        'EquipmentDetailToolStripMenuItem
        '
        Me.EquipmentDetailToolStripMenuItem.Name = "EquipmentDetailToolStripMenuItem"
        Me.EquipmentDetailToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.EquipmentDetailToolStripMenuItem.Text = "Equipment Detail"
        '
        'ProtocolStepsToolStripMenuItem
        '
        Me.ProtocolStepsToolStripMenuItem.Name = "ProtocolStepsToolStripMenuItem"
        Me.ProtocolStepsToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.ProtocolStepsToolStripMenuItem.Text = "Protocol Steps"
        '
        'StepsDetailToolStripMenuItem
        '
        Me.StepsDetailToolStripMenuItem.Name = "StepsDetailToolStripMenuItem"
        Me.StepsDetailToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.StepsDetailToolStripMenuItem.Text = "Steps Detail"
        '
        'BatchStepSOPEntryToolStripMenuItem
        '
        Me.BatchStepSOPEntryToolStripMenuItem.Name = "BatchStepSOPEntryToolStripMenuItem"
        Me.BatchStepSOPEntryToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.BatchStepSOPEntryToolStripMenuItem.Text = "Batch Step & SOP Entry"
        '
        'AnalysisEntryToolStripMenuItem
        '
        Me.AnalysisEntryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QCDepttToolStripMenuItem, Me.DMWaterMgtToolStripMenuItem})
        Me.AnalysisEntryToolStripMenuItem.Name = "AnalysisEntryToolStripMenuItem"
        Me.AnalysisEntryToolStripMenuItem.Size = New System.Drawing.Size(237, 24)
        Me.AnalysisEntryToolStripMenuItem.Text = "Analysis Entry"
        '
        'QCDepttToolStripMenuItem
        '
        Me.QCDepttToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IntimationSlipToolStripMenuItem, Me.TestAnalysisReportRawMaterialToolStripMenuItem, Me.TestAnalysisReportPackMaterialToolStripMenuItem, Me.TestAnalysisReportFinishedToolStripMenuItem, Me.ReleaseOrderToolStripMenuItem})
        Me.QCDepttToolStripMenuItem.Name = "QCDepttToolStripMenuItem"
        Me.QCDepttToolStripMenuItem.Size = New System.Drawing.Size(182, 24)
        Me.QCDepttToolStripMenuItem.Text = "Q. C. Deptt"
        '
        'IntimationSlipToolStripMenuItem
        '
        Me.IntimationSlipToolStripMenuItem.Name = "IntimationSlipToolStripMenuItem"
        Me.IntimationSlipToolStripMenuItem.Size = New System.Drawing.Size(308, 24)
        Me.IntimationSlipToolStripMenuItem.Text = "Intimation Slip"
        '
        'TestAnalysisReportRawMaterialToolStripMenuItem
        '
        Me.TestAnalysisReportRawMaterialToolStripMenuItem.Name = "TestAnalysisReportRawMaterialToolStripMenuItem"
        Me.TestAnalysisReportRawMaterialToolStripMenuItem.Size = New System.Drawing.Size(308, 24)
        Me.TestAnalysisReportRawMaterialToolStripMenuItem.Text = "Test Analysis Report(Raw Material)"
        '
        'TestAnalysisReportPackMaterialToolStripMenuItem
        '
        Me.TestAnalysisReportPackMaterialToolStripMenuItem.Name = "TestAnalysisReportPackMaterialToolStripMenuItem"
        Me.TestAnalysisReportPackMaterialToolStripMenuItem.Size = New System.Drawing.Size(308, 24)
        Me.TestAnalysisReportPackMaterialToolStripMenuItem.Text = "Test Analysis Report(Pack Material)"
        '
        'TestAnalysisReportFinishedToolStripMenuItem
        '
        Me.TestAnalysisReportFinishedToolStripMenuItem.Name = "TestAnalysisReportFinishedToolStripMenuItem"
        Me.TestAnalysisReportFinishedToolStripMenuItem.Size = New System.Drawing.Size(308, 24)
        Me.TestAnalysisReportFinishedToolStripMenuItem.Text = "Test Analysis Report(Finished)"
        '
        'ReleaseOrderToolStripMenuItem
        '
        Me.ReleaseOrderToolStripMenuItem.Name = "ReleaseOrderToolStripMenuItem"
        Me.ReleaseOrderToolStripMenuItem.Size = New System.Drawing.Size(308, 24)
        Me.ReleaseOrderToolStripMenuItem.Text = "Release Order"
        '
        'DMWaterMgtToolStripMenuItem
        '
        Me.DMWaterMgtToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DailyMfgWaterToolStripMenuItem, Me.DailyConsumptionToolStripMenuItem, Me.WaterAnalysisToolStripMenuItem, Me.TestAnalysisReportDMWaterToolStripMenuItem, Me.AnalysisEntryProductionPlanningToolStripMenuItem, Me.AnalysisEntryEquipmentIssueToolStripMenuItem})
        Me.DMWaterMgtToolStripMenuItem.Name = "DMWaterMgtToolStripMenuItem"
        Me.DMWaterMgtToolStripMenuItem.Size = New System.Drawing.Size(182, 24)
        Me.DMWaterMgtToolStripMenuItem.Text = "D.M. Water Mgt"
        '
        'DailyMfgWaterToolStripMenuItem
        '
        Me.DailyMfgWaterToolStripMenuItem.Name = "DailyMfgWaterToolStripMenuItem"
        Me.DailyMfgWaterToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.DailyMfgWaterToolStripMenuItem.Text = "Daily Mfg Water"
        '
        'DailyConsumptionToolStripMenuItem
        '
        Me.DailyConsumptionToolStripMenuItem.Name = "DailyConsumptionToolStripMenuItem"
        Me.DailyConsumptionToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.DailyConsumptionToolStripMenuItem.Text = "Daily Consumption"
        '
        'WaterAnalysisToolStripMenuItem
        '
        Me.WaterAnalysisToolStripMenuItem.Name = "WaterAnalysisToolStripMenuItem"
        Me.WaterAnalysisToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.WaterAnalysisToolStripMenuItem.Text = "Water Analysis"
        '
        'TestAnalysisReportDMWaterToolStripMenuItem
        '
        Me.TestAnalysisReportDMWaterToolStripMenuItem.Name = "TestAnalysisReportDMWaterToolStripMenuItem"
        Me.TestAnalysisReportDMWaterToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.TestAnalysisReportDMWaterToolStripMenuItem.Text = "Test Analysis Report(D.M Water)"
        '
        'AnalysisEntryProductionPlanningToolStripMenuItem
        '
        Me.AnalysisEntryProductionPlanningToolStripMenuItem.Name = "AnalysisEntryProductionPlanningToolStripMenuItem"
        Me.AnalysisEntryProductionPlanningToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.AnalysisEntryProductionPlanningToolStripMenuItem.Text = "Analysis &Entry\Production Planning"
        '
        'AnalysisEntryEquipmentIssueToolStripMenuItem
        '
        Me.AnalysisEntryEquipmentIssueToolStripMenuItem.Name = "AnalysisEntryEquipmentIssueToolStripMenuItem"
        Me.AnalysisEntryEquipmentIssueToolStripMenuItem.Size = New System.Drawing.Size(307, 24)
        Me.AnalysisEntryEquipmentIssueToolStripMenuItem.Text = "Analysis &Entry\Equipment Issue"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListingRegisterToolStripMenuItem, Me.ProductionToolStripMenuItem3, Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem, Me.StockToolStripMenuItem, Me.SalesStockStatementToolStripMenuItem})
        Me.ReportsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(72, 24)
        Me.ReportsToolStripMenuItem.Text = "&Reports"
        '
        'ListingRegisterToolStripMenuItem
        '
        Me.ListingRegisterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BMRStepsToolStripMenuItem, Me.MfgProcedureToolStripMenuItem, Me.EquipmentsToolStripMenuItem, Me.ProtocolBMRStepsToolStripMenuItem, Me.ProtocolEquipmentsDetailToolStripMenuItem, Me.ProtocolMfgProcedureDetailToolStripMenuItem, Me.IntimationSlipTypeListToolStripMenuItem, Me.ReleaseOrderTypeListToolStripMenuItem, Me.RequisitionSlipTypeProductionToolStripMenuItem, Me.ProductionListToolStripMenuItem, Me.DepartmentListToolStripMenuItem, Me.TestFrequencyListToolStripMenuItem, Me.WashingMasterListToolStripMenuItem, Me.DMWaterReportToolStripMenuItem, Me.ProductionPlanningToolStripMenuItem, Me.QCRegisterToolStripMenuItem, Me.ProductionStartReportToolStripMenuItem, Me.ProductionStartProcessToolStripMenuItem, Me.UnToolStripMenuItem, Me.IntimationSlipToolStripMenuItem1, Me.IntimationSlipPendingCompletedToolStripMenuItem, Me.ReleaseOrderToolStripMenuItem1})
        Me.ListingRegisterToolStripMenuItem.Name = "ListingRegisterToolStripMenuItem"
        Me.ListingRegisterToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.ListingRegisterToolStripMenuItem.Text = "Listing Register"
        '
        'BMRStepsToolStripMenuItem
        '
        Me.BMRStepsToolStripMenuItem.Name = "BMRStepsToolStripMenuItem"
        Me.BMRStepsToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.BMRStepsToolStripMenuItem.Text = "BMR Steps"
        '
        'MfgProcedureToolStripMenuItem
        '
        Me.MfgProcedureToolStripMenuItem.Name = "MfgProcedureToolStripMenuItem"
        Me.MfgProcedureToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.MfgProcedureToolStripMenuItem.Text = "MFG Procedure"
        '
        'EquipmentsToolStripMenuItem
        '
        Me.EquipmentsToolStripMenuItem.Name = "EquipmentsToolStripMenuItem"
        Me.EquipmentsToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.EquipmentsToolStripMenuItem.Text = "Equipments"
        '
        'ProtocolBMRStepsToolStripMenuItem
        '
        Me.ProtocolBMRStepsToolStripMenuItem.Name = "ProtocolBMRStepsToolStripMenuItem"
        Me.ProtocolBMRStepsToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProtocolBMRStepsToolStripMenuItem.Text = "Protocol BMR Steps"
        '
        'ProtocolEquipmentsDetailToolStripMenuItem
        '
        Me.ProtocolEquipmentsDetailToolStripMenuItem.Name = "ProtocolEquipmentsDetailToolStripMenuItem"
        Me.ProtocolEquipmentsDetailToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProtocolEquipmentsDetailToolStripMenuItem.Text = "Protocol Equipments Detail"
        '
        'IntimationSlipTypeListToolStripMenuItem
        '
        Me.IntimationSlipTypeListToolStripMenuItem.Name = "IntimationSlipTypeListToolStripMenuItem"
        Me.IntimationSlipTypeListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.IntimationSlipTypeListToolStripMenuItem.Text = "Intimation Slip Type (QC)"
        '
        'ReleaseOrderTypeListToolStripMenuItem
        '
        Me.ReleaseOrderTypeListToolStripMenuItem.Name = "ReleaseOrderTypeListToolStripMenuItem"
        Me.ReleaseOrderTypeListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ReleaseOrderTypeListToolStripMenuItem.Text = "Release Order Type (QC)"
        '
        'RequisitionSlipTypeProductionToolStripMenuItem
        '
        Me.RequisitionSlipTypeProductionToolStripMenuItem.Name = "RequisitionSlipTypeProductionToolStripMenuItem"
        Me.RequisitionSlipTypeProductionToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.RequisitionSlipTypeProductionToolStripMenuItem.Text = "Requisition Slip Type (Production)"
        '
        'ProductionListToolStripMenuItem
        '
        Me.ProductionListToolStripMenuItem.Name = "ProductionListToolStripMenuItem"
        Me.ProductionListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProductionListToolStripMenuItem.Text = "Protocol List"
        '
        'DepartmentListToolStripMenuItem
        '
        Me.DepartmentListToolStripMenuItem.Name = "DepartmentListToolStripMenuItem"
        Me.DepartmentListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.DepartmentListToolStripMenuItem.Text = "Department List"
        '
        'TestFrequencyListToolStripMenuItem
        '
        Me.TestFrequencyListToolStripMenuItem.Name = "TestFrequencyListToolStripMenuItem"
        Me.TestFrequencyListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.TestFrequencyListToolStripMenuItem.Text = "Test Frequency List"
        '
        'WashingMasterListToolStripMenuItem
        '
        Me.WashingMasterListToolStripMenuItem.Name = "WashingMasterListToolStripMenuItem"
        Me.WashingMasterListToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.WashingMasterListToolStripMenuItem.Text = "Washing Master List"
        '
        'DMWaterReportToolStripMenuItem
        '
        Me.DMWaterReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DailyMfgRegisterToolStripMenuItem, Me.DailyConsumptionToolStripMenuItem1, Me.WaterAnalysisToolStripMenuItem1})
        Me.DMWaterReportToolStripMenuItem.Name = "DMWaterReportToolStripMenuItem"
        Me.DMWaterReportToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.DMWaterReportToolStripMenuItem.Text = "D.M. Water Report"
        '
        'DailyMfgRegisterToolStripMenuItem
        '
        Me.DailyMfgRegisterToolStripMenuItem.Name = "DailyMfgRegisterToolStripMenuItem"
        Me.DailyMfgRegisterToolStripMenuItem.Size = New System.Drawing.Size(204, 24)
        Me.DailyMfgRegisterToolStripMenuItem.Text = "Daily Mfg Register"
        '
        'DailyConsumptionToolStripMenuItem1
        '
        Me.DailyConsumptionToolStripMenuItem1.Name = "DailyConsumptionToolStripMenuItem1"
        Me.DailyConsumptionToolStripMenuItem1.Size = New System.Drawing.Size(204, 24)
        Me.DailyConsumptionToolStripMenuItem1.Text = "Daily Consumption"
        '
        'WaterAnalysisToolStripMenuItem1
        '
        Me.WaterAnalysisToolStripMenuItem1.Name = "WaterAnalysisToolStripMenuItem1"
        Me.WaterAnalysisToolStripMenuItem1.Size = New System.Drawing.Size(204, 24)
        Me.WaterAnalysisToolStripMenuItem1.Text = "Water Analysis"
        '
        'ProductionPlanningToolStripMenuItem
        '
        Me.ProductionPlanningToolStripMenuItem.Name = "ProductionPlanningToolStripMenuItem"
        Me.ProductionPlanningToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProductionPlanningToolStripMenuItem.Text = "Production Planning"
        '
        'QCRegisterToolStripMenuItem
        '
        Me.QCRegisterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RawMaterialToolStripMenuItem1, Me.PackMaterialToolStripMenuItem, Me.FinishedGoodsToolStripMenuItem})
        Me.QCRegisterToolStripMenuItem.Name = "QCRegisterToolStripMenuItem"
        Me.QCRegisterToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.QCRegisterToolStripMenuItem.Text = "QC Register"
        '
        'RawMaterialToolStripMenuItem1
        '
        Me.RawMaterialToolStripMenuItem1.Name = "RawMaterialToolStripMenuItem1"
        Me.RawMaterialToolStripMenuItem1.Size = New System.Drawing.Size(179, 24)
        Me.RawMaterialToolStripMenuItem1.Text = "Raw Material"
        '
        'PackMaterialToolStripMenuItem
        '
        Me.PackMaterialToolStripMenuItem.Name = "PackMaterialToolStripMenuItem"
        Me.PackMaterialToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.PackMaterialToolStripMenuItem.Text = "Pack Material"
        '
        'FinishedGoodsToolStripMenuItem
        '
        Me.FinishedGoodsToolStripMenuItem.Name = "FinishedGoodsToolStripMenuItem"
        Me.FinishedGoodsToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.FinishedGoodsToolStripMenuItem.Text = "Finished Goods"
        '
        'ProductionStartReportToolStripMenuItem
        '
        Me.ProductionStartReportToolStripMenuItem.Name = "ProductionStartReportToolStripMenuItem"
        Me.ProductionStartReportToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProductionStartReportToolStripMenuItem.Text = "Production Start Report"
        '
        'ProductionStartProcessToolStripMenuItem
        '
        Me.ProductionStartProcessToolStripMenuItem.Name = "ProductionStartProcessToolStripMenuItem"
        Me.ProductionStartProcessToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProductionStartProcessToolStripMenuItem.Text = "Production Start Process"
        '
        'UnToolStripMenuItem
        '
        Me.UnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RawMaterialToolStripMenuItem, Me.PackingMaterialToolStripMenuItem, Me.FinishedToolStripMenuItem})
        Me.UnToolStripMenuItem.Name = "UnToolStripMenuItem"
        Me.UnToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.UnToolStripMenuItem.Text = "UnTested"
        '
        'RawMaterialToolStripMenuItem
        '
        Me.RawMaterialToolStripMenuItem.Name = "RawMaterialToolStripMenuItem"
        Me.RawMaterialToolStripMenuItem.Size = New System.Drawing.Size(187, 24)
        Me.RawMaterialToolStripMenuItem.Text = "Raw Material"
        '
        'PackingMaterialToolStripMenuItem
        '
        Me.PackingMaterialToolStripMenuItem.Name = "PackingMaterialToolStripMenuItem"
        Me.PackingMaterialToolStripMenuItem.Size = New System.Drawing.Size(187, 24)
        Me.PackingMaterialToolStripMenuItem.Text = "Packing Material"
        '
        'FinishedToolStripMenuItem
        '
        Me.FinishedToolStripMenuItem.Name = "FinishedToolStripMenuItem"
        Me.FinishedToolStripMenuItem.Size = New System.Drawing.Size(187, 24)
        Me.FinishedToolStripMenuItem.Text = "Finished"
        '
        'IntimationSlipToolStripMenuItem1
        '
        Me.IntimationSlipToolStripMenuItem1.Name = "IntimationSlipToolStripMenuItem1"
        Me.IntimationSlipToolStripMenuItem1.Size = New System.Drawing.Size(326, 24)
        Me.IntimationSlipToolStripMenuItem1.Text = "Intimation Slip"
        '
        'IntimationSlipPendingCompletedToolStripMenuItem
        '
        Me.IntimationSlipPendingCompletedToolStripMenuItem.Name = "IntimationSlipPendingCompletedToolStripMenuItem"
        Me.IntimationSlipPendingCompletedToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.IntimationSlipPendingCompletedToolStripMenuItem.Text = "Intimation Slip [Pending/ Completed]"
        '
        'ReleaseOrderToolStripMenuItem1
        '
        Me.ReleaseOrderToolStripMenuItem1.Name = "ReleaseOrderToolStripMenuItem1"
        Me.ReleaseOrderToolStripMenuItem1.Size = New System.Drawing.Size(326, 24)
        Me.ReleaseOrderToolStripMenuItem1.Text = "Release Order"
        '
        'ProtocolMfgProcedureDetailToolStripMenuItem
        '
        Me.ProtocolMfgProcedureDetailToolStripMenuItem.Name = "ProtocolMfgProcedureDetailToolStripMenuItem"
        Me.ProtocolMfgProcedureDetailToolStripMenuItem.Size = New System.Drawing.Size(326, 24)
        Me.ProtocolMfgProcedureDetailToolStripMenuItem.Text = "Protocol Mfg Procedure Detail"
        '
        'ProductionToolStripMenuItem3
        '
        Me.ProductionToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatePlanWiseToolStripMenuItem, Me.ProductWiseToolStripMenuItem, Me.PlanProductWiseToolStripMenuItem, Me.ProductionReportToolStripMenuItem, Me.ProductionReportRptToolStripMenuItem, Me.RejectionPriceListToolStripMenuItem, Me.ProductionYieldToolStripMenuItem, Me.ProductionCostToolStripMenuItem, Me.RequisitionMaterialMonthlyToolStripMenuItem, Me.HourAnalysisReportToolStripMenuItem, Me.ProductCostAnalysisToolStripMenuItem, Me.ProductCostAndGroupWiseToolStripMenuItem, Me.ProductionDetailToolStripMenuItem})
        Me.ProductionToolStripMenuItem3.Name = "ProductionToolStripMenuItem3"
        Me.ProductionToolStripMenuItem3.Size = New System.Drawing.Size(240, 24)
        Me.ProductionToolStripMenuItem3.Text = "Production"
        '
        'DatePlanWiseToolStripMenuItem
        '
        Me.DatePlanWiseToolStripMenuItem.Name = "DatePlanWiseToolStripMenuItem"
        Me.DatePlanWiseToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.DatePlanWiseToolStripMenuItem.Text = "Date Plan Wise "
        '
        'ProductWiseToolStripMenuItem
        '
        Me.ProductWiseToolStripMenuItem.Name = "ProductWiseToolStripMenuItem"
        Me.ProductWiseToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductWiseToolStripMenuItem.Text = "Product Wise"
        '
        'PlanProductWiseToolStripMenuItem
        '
        Me.PlanProductWiseToolStripMenuItem.Name = "PlanProductWiseToolStripMenuItem"
        Me.PlanProductWiseToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.PlanProductWiseToolStripMenuItem.Text = "Plan Product Wise"
        '
        'ProductionReportToolStripMenuItem
        '
        Me.ProductionReportToolStripMenuItem.Name = "ProductionReportToolStripMenuItem"
        Me.ProductionReportToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductionReportToolStripMenuItem.Text = "Production Report"
        '
        'ProductionReportRptToolStripMenuItem
        '
        Me.ProductionReportRptToolStripMenuItem.Name = "ProductionReportRptToolStripMenuItem"
        Me.ProductionReportRptToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductionReportRptToolStripMenuItem.Text = "Production Report (Rpt)"
        '
        'RejectionPriceListToolStripMenuItem
        '
        Me.RejectionPriceListToolStripMenuItem.Name = "RejectionPriceListToolStripMenuItem"
        Me.RejectionPriceListToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.RejectionPriceListToolStripMenuItem.Text = "Rejection Price List"
        '
        'ProductionYieldToolStripMenuItem
        '
        Me.ProductionYieldToolStripMenuItem.Name = "ProductionYieldToolStripMenuItem"
        Me.ProductionYieldToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductionYieldToolStripMenuItem.Text = "Production Yield"
        '
        'ProductionCostToolStripMenuItem
        '
        Me.ProductionCostToolStripMenuItem.Name = "ProductionCostToolStripMenuItem"
        Me.ProductionCostToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductionCostToolStripMenuItem.Text = "Production Cost"
        '
        'RequisitionMaterialMonthlyToolStripMenuItem
        '
        Me.RequisitionMaterialMonthlyToolStripMenuItem.Name = "RequisitionMaterialMonthlyToolStripMenuItem"
        Me.RequisitionMaterialMonthlyToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.RequisitionMaterialMonthlyToolStripMenuItem.Text = "Requisition Material  [Monthly]"
        '
        'HourAnalysisReportToolStripMenuItem
        '
        Me.HourAnalysisReportToolStripMenuItem.Name = "HourAnalysisReportToolStripMenuItem"
        Me.HourAnalysisReportToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.HourAnalysisReportToolStripMenuItem.Text = "Hour Analysis Report"
        '
        'ProductCostAnalysisToolStripMenuItem
        '
        Me.ProductCostAnalysisToolStripMenuItem.Name = "ProductCostAnalysisToolStripMenuItem"
        Me.ProductCostAnalysisToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductCostAnalysisToolStripMenuItem.Text = "Product Cost Analysis"
        '
        'ProductCostAndGroupWiseToolStripMenuItem
        '
        Me.ProductCostAndGroupWiseToolStripMenuItem.Name = "ProductCostAndGroupWiseToolStripMenuItem"
        Me.ProductCostAndGroupWiseToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductCostAndGroupWiseToolStripMenuItem.Text = "Product Cost and Group Wise"
        '
        'ProductionDetailToolStripMenuItem
        '
        Me.ProductionDetailToolStripMenuItem.Name = "ProductionDetailToolStripMenuItem"
        Me.ProductionDetailToolStripMenuItem.Size = New System.Drawing.Size(283, 24)
        Me.ProductionDetailToolStripMenuItem.Text = "Production detail "
        '
        'ProductionPlanningProductionPlanStockStatusToolStripMenuItem
        '
        Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProductionPlanStockStatusToolStripMenuItem, Me.ProductionPlanningStockShortageToolStripMenuItem, Me.MonthlyPlanningToolStripMenuItem, Me.ProductionCostCalculationToolStripMenuItem})
        Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem.Name = "ProductionPlanningProductionPlanStockStatusToolStripMenuItem"
        Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.ProductionPlanningProductionPlanStockStatusToolStripMenuItem.Text = "Production Planning"
        '
        'ProductionPlanStockStatusToolStripMenuItem
        '
        Me.ProductionPlanStockStatusToolStripMenuItem.Name = "ProductionPlanStockStatusToolStripMenuItem"
        Me.ProductionPlanStockStatusToolStripMenuItem.Size = New System.Drawing.Size(261, 24)
        Me.ProductionPlanStockStatusToolStripMenuItem.Text = "Stock Status"
        '
        'ProductionPlanningStockShortageToolStripMenuItem
        '
        Me.ProductionPlanningStockShortageToolStripMenuItem.Name = "ProductionPlanningStockShortageToolStripMenuItem"
        Me.ProductionPlanningStockShortageToolStripMenuItem.Size = New System.Drawing.Size(261, 24)
        Me.ProductionPlanningStockShortageToolStripMenuItem.Text = "Stock Shortage"
        '
        'MonthlyPlanningToolStripMenuItem
        '
        Me.MonthlyPlanningToolStripMenuItem.Name = "MonthlyPlanningToolStripMenuItem"
        Me.MonthlyPlanningToolStripMenuItem.Size = New System.Drawing.Size(261, 24)
        Me.MonthlyPlanningToolStripMenuItem.Text = "Monthly Planning"
        '
        'ProductionCostCalculationToolStripMenuItem
        '
        Me.ProductionCostCalculationToolStripMenuItem.Name = "ProductionCostCalculationToolStripMenuItem"
        Me.ProductionCostCalculationToolStripMenuItem.Size = New System.Drawing.Size(261, 24)
        Me.ProductionCostCalculationToolStripMenuItem.Text = "Production Cost Calculation"
        '
        'StockToolStripMenuItem
        '
        Me.StockToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SingleLedgerToolStripMenuItem, Me.StockLedgerCompanyToolStripMenuItem, Me.AllStockItemWiseToolStripMenuItem, Me.EvaluationAllItemWiseToolStripMenuItem, Me.EvaluationAllWithoutItemWiseToolStripMenuItem, Me.StockGroupWiseToolStripMenuItem, Me.BankStockReportToolStripMenuItem})
        Me.StockToolStripMenuItem.Name = "StockToolStripMenuItem"
        Me.StockToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.StockToolStripMenuItem.Text = "Stock Report"
        '
        'SingleLedgerToolStripMenuItem
        '
        Me.SingleLedgerToolStripMenuItem.Name = "SingleLedgerToolStripMenuItem"
        Me.SingleLedgerToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.SingleLedgerToolStripMenuItem.Text = "Single Ledger"
        '
        'StockLedgerCompanyToolStripMenuItem
        '
        Me.StockLedgerCompanyToolStripMenuItem.Name = "StockLedgerCompanyToolStripMenuItem"
        Me.StockLedgerCompanyToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.StockLedgerCompanyToolStripMenuItem.Text = "Stock ledger Company"
        '
        'AllStockItemWiseToolStripMenuItem
        '
        Me.AllStockItemWiseToolStripMenuItem.Name = "AllStockItemWiseToolStripMenuItem"
        Me.AllStockItemWiseToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.AllStockItemWiseToolStripMenuItem.Text = "All Stock Item Wise"
        '
        'EvaluationAllItemWiseToolStripMenuItem
        '
        Me.EvaluationAllItemWiseToolStripMenuItem.Name = "EvaluationAllItemWiseToolStripMenuItem"
        Me.EvaluationAllItemWiseToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.EvaluationAllItemWiseToolStripMenuItem.Text = "Evaluation All Item Wise"
        '
        'EvaluationAllWithoutItemWiseToolStripMenuItem
        '
        Me.EvaluationAllWithoutItemWiseToolStripMenuItem.Name = "EvaluationAllWithoutItemWiseToolStripMenuItem"
        Me.EvaluationAllWithoutItemWiseToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.EvaluationAllWithoutItemWiseToolStripMenuItem.Text = "Evaluation All Without Item Wise"
        '
        'StockGroupWiseToolStripMenuItem
        '
        Me.StockGroupWiseToolStripMenuItem.Name = "StockGroupWiseToolStripMenuItem"
        Me.StockGroupWiseToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.StockGroupWiseToolStripMenuItem.Text = "Stock Group Wise"
        '
        'BankStockReportToolStripMenuItem
        '
        Me.BankStockReportToolStripMenuItem.Name = "BankStockReportToolStripMenuItem"
        Me.BankStockReportToolStripMenuItem.Size = New System.Drawing.Size(296, 24)
        Me.BankStockReportToolStripMenuItem.Text = "Bank Stock Report"
        '
        'SalesStockStatementToolStripMenuItem
        '
        Me.SalesStockStatementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GroupToolStripMenuItem, Me.ALLToolStripMenuItem})
        Me.SalesStockStatementToolStripMenuItem.Name = "SalesStockStatementToolStripMenuItem"
        Me.SalesStockStatementToolStripMenuItem.Size = New System.Drawing.Size(240, 24)
        Me.SalesStockStatementToolStripMenuItem.Text = "Sales && Stock Statement"
        '
        'GroupToolStripMenuItem
        '
        Me.GroupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailToolStripMenuItem, Me.GroupSummaryToolStripMenuItem, Me.SummaryToolStripMenuItem})
        Me.GroupToolStripMenuItem.Name = "GroupToolStripMenuItem"
        Me.GroupToolStripMenuItem.Size = New System.Drawing.Size(119, 24)
        Me.GroupToolStripMenuItem.Text = "Group"
        '
        'DetailToolStripMenuItem
        '
        Me.DetailToolStripMenuItem.Name = "DetailToolStripMenuItem"
        Me.DetailToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.DetailToolStripMenuItem.Text = "Detail"
        '
        'GroupSummaryToolStripMenuItem
        '
        Me.GroupSummaryToolStripMenuItem.Name = "GroupSummaryToolStripMenuItem"
        Me.GroupSummaryToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.GroupSummaryToolStripMenuItem.Text = "Group Summary"
        '
        'SummaryToolStripMenuItem
        '
        Me.SummaryToolStripMenuItem.Name = "SummaryToolStripMenuItem"
        Me.SummaryToolStripMenuItem.Size = New System.Drawing.Size(185, 24)
        Me.SummaryToolStripMenuItem.Text = "Summary"
        '
        'ALLToolStripMenuItem
        '
        Me.ALLToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailToolStripMenuItem2, Me.GroupSummaryToolStripMenuItem1, Me.SummaryToolStripMenuItem1})
        Me.ALLToolStripMenuItem.Name = "ALLToolStripMenuItem"
        Me.ALLToolStripMenuItem.Size = New System.Drawing.Size(119, 24)
        Me.ALLToolStripMenuItem.Text = "All"
        '
        'DetailToolStripMenuItem2
        '
        Me.DetailToolStripMenuItem2.Name = "DetailToolStripMenuItem2"
        Me.DetailToolStripMenuItem2.Size = New System.Drawing.Size(185, 24)
        Me.DetailToolStripMenuItem2.Text = "Detail"
        '
        'GroupSummaryToolStripMenuItem1
        '
        Me.GroupSummaryToolStripMenuItem1.Name = "GroupSummaryToolStripMenuItem1"
        Me.GroupSummaryToolStripMenuItem1.Size = New System.Drawing.Size(185, 24)
        Me.GroupSummaryToolStripMenuItem1.Text = "Group Summary"
        '
        'SummaryToolStripMenuItem1
        '
        Me.SummaryToolStripMenuItem1.Name = "SummaryToolStripMenuItem1"
        Me.SummaryToolStripMenuItem1.Size = New System.Drawing.Size(185, 24)
        Me.SummaryToolStripMenuItem1.Text = "Summary"
        '
        'mnuFavorite
        '
        Me.mnuFavorite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFav1})
        Me.mnuFavorite.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFavorite.Name = "mnuFavorite"
        Me.mnuFavorite.Size = New System.Drawing.Size(73, 24)
        Me.mnuFavorite.Text = "Favorite"
        Me.mnuFavorite.Visible = False
        '
        'mnuFav1
        '
        Me.mnuFav1.Name = "mnuFav1"
        Me.mnuFav1.Size = New System.Drawing.Size(99, 24)
        Me.mnuFav1.Text = "Fav"
        '
        'mnuFrequent
        '
        Me.mnuFrequent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFre1})
        Me.mnuFrequent.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFrequent.Name = "mnuFrequent"
        Me.mnuFrequent.Size = New System.Drawing.Size(79, 24)
        Me.mnuFrequent.Text = "Frequent"
        Me.mnuFrequent.Visible = False
        '
        'mnuFre1
        '
        Me.mnuFre1.Name = "mnuFre1"
        Me.mnuFre1.Size = New System.Drawing.Size(106, 24)
        Me.mnuFre1.Text = "Fre1"
        Me.mnuFre1.Visible = False
        '
        'PopupMenuOpenNew
        '
        Me.PopupMenuOpenNew.Name = "PopupMenuOpenNew"
        Me.PopupMenuOpenNew.Size = New System.Drawing.Size(233, 22)
        Me.PopupMenuOpenNew.Text = "Open Reports In New Window"
        '
        'PopupMenuUnfreeze
        '
        Me.PopupMenuUnfreeze.Name = "PopupMenuUnfreeze"
        Me.PopupMenuUnfreeze.Size = New System.Drawing.Size(233, 22)
        Me.PopupMenuUnfreeze.Text = "UnFreeze Grid"
        Me.PopupMenuUnfreeze.Visible = False
        '
        'PopupMenuChangeDate
        '
        Me.PopupMenuChangeDate.Name = "PopupMenuChangeDate"
        Me.PopupMenuChangeDate.Size = New System.Drawing.Size(233, 22)
        Me.PopupMenuChangeDate.Text = "Change Date"
        '
        'PopupMenuCurrentReportPeriod
        '
        Me.PopupMenuCurrentReportPeriod.Name = "PopupMenuCurrentReportPeriod"
        Me.PopupMenuCurrentReportPeriod.Size = New System.Drawing.Size(233, 22)
        Me.PopupMenuCurrentReportPeriod.Text = "Use Current Report Period"
        '
        'mnuaccountbookssales
        '
        Me.mnuaccountbookssales.Name = "mnuaccountbookssales"
        Me.mnuaccountbookssales.Size = New System.Drawing.Size(203, 22)
        Me.mnuaccountbookssales.Text = "Sale Register"
        Me.mnuaccountbookssales.ToolTipText = "Sale R"
        '
        'mnuaccountbookssalesdatewise
        '
        Me.mnuaccountbookssalesdatewise.Name = "mnuaccountbookssalesdatewise"
        Me.mnuaccountbookssalesdatewise.Size = New System.Drawing.Size(203, 22)
        Me.mnuaccountbookssalesdatewise.Text = "Sale Register (Date Wise)"
        '
        'mnuaccountbookssalesaccount
        '
        Me.mnuaccountbookssalesaccount.Name = "mnuaccountbookssalesaccount"
        Me.mnuaccountbookssalesaccount.Size = New System.Drawing.Size(203, 22)
        Me.mnuaccountbookssalesaccount.Text = "Sale Register Account"
        '
        'mnuaccountbookssalecreditregister
        '
        Me.mnuaccountbookssalecreditregister.Name = "mnuaccountbookssalecreditregister"
        Me.mnuaccountbookssalecreditregister.Size = New System.Drawing.Size(203, 22)
        Me.mnuaccountbookssalecreditregister.Text = "Sale / Credit &Register"
        '
        'mnuaccountbookssaleparty
        '
        Me.mnuaccountbookssaleparty.Name = "mnuaccountbookssaleparty"
        Me.mnuaccountbookssaleparty.Size = New System.Drawing.Size(203, 22)
        Me.mnuaccountbookssaleparty.Text = "Sale Re&Gister (Party)"
        '
        'SaleRegisterBillWiseToolStripMenuItem
        '
        Me.SaleRegisterBillWiseToolStripMenuItem.Name = "SaleRegisterBillWiseToolStripMenuItem"
        Me.SaleRegisterBillWiseToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SaleRegisterBillWiseToolStripMenuItem.Text = "Sale Register (Bill Wise)"
        '
        'FinalStatementToolStripMenuItem
        '
        Me.FinalStatementToolStripMenuItem.Name = "FinalStatementToolStripMenuItem"
        Me.FinalStatementToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.FinalStatementToolStripMenuItem.Text = "Final Statement "
        Me.FinalStatementToolStripMenuItem.ToolTipText = "Final Statement Report"
        '
        'CompanyWiseBillWiseReportToolStripMenuItem
        '
        Me.CompanyWiseBillWiseReportToolStripMenuItem.Name = "CompanyWiseBillWiseReportToolStripMenuItem"
        Me.CompanyWiseBillWiseReportToolStripMenuItem.Size = New System.Drawing.Size(273, 22)
        Me.CompanyWiseBillWiseReportToolStripMenuItem.Text = "Company Wise Bill Wise Report"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(253, 6)
        '
        'SaleWithoutOrderAndQuotationToolStripMenuItem
        '
        Me.SaleWithoutOrderAndQuotationToolStripMenuItem.Name = "SaleWithoutOrderAndQuotationToolStripMenuItem"
        Me.SaleWithoutOrderAndQuotationToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.SaleWithoutOrderAndQuotationToolStripMenuItem.Text = "Sale Without Order And Quotation"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(253, 6)
        '
        'mnureversecharge
        '
        Me.mnureversecharge.Name = "mnureversecharge"
        Me.mnureversecharge.Size = New System.Drawing.Size(256, 22)
        Me.mnureversecharge.Text = "Reverse Charge Report"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(253, 6)
        '
        'DailyProductReportToolStripMenuItem
        '
        Me.DailyProductReportToolStripMenuItem.Name = "DailyProductReportToolStripMenuItem"
        Me.DailyProductReportToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.DailyProductReportToolStripMenuItem.Text = "Daily Product Report"
        '
        'MonthlySaleOutstandingReportToolStripMenuItem
        '
        Me.MonthlySaleOutstandingReportToolStripMenuItem.Name = "MonthlySaleOutstandingReportToolStripMenuItem"
        Me.MonthlySaleOutstandingReportToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.MonthlySaleOutstandingReportToolStripMenuItem.Text = "Monthly Sale Outstanding report"
        '
        'PurchaseAndSaleReportToolStripMenuItem
        '
        Me.PurchaseAndSaleReportToolStripMenuItem.Name = "PurchaseAndSaleReportToolStripMenuItem"
        Me.PurchaseAndSaleReportToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.PurchaseAndSaleReportToolStripMenuItem.Text = "Purchase And Sale Report"
        '
        'StockRegisterToolStripMenuItem
        '
        Me.StockRegisterToolStripMenuItem.Name = "StockRegisterToolStripMenuItem"
        Me.StockRegisterToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.StockRegisterToolStripMenuItem.Text = "Stock Register"
        '
        'DayWiseStockReportToolStripMenuItem
        '
        Me.DayWiseStockReportToolStripMenuItem.Name = "DayWiseStockReportToolStripMenuItem"
        Me.DayWiseStockReportToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.DayWiseStockReportToolStripMenuItem.Text = "Day Wise Stock Report"
        '
        'GSTReportToolStripMenuItem
        '
        Me.GSTReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaleReportToolStripMenuItem1, Me.PurchaseReportToolStripMenuItem, Me.OtherReportToolStripMenuItem, Me.GSTInputOutputReportToolStripMenuItem, Me.GSTIOOnSaleBasicToolStripMenuItem, Me.GSTLedgerToolStripMenuItem})
        Me.GSTReportToolStripMenuItem.Name = "GSTReportToolStripMenuItem"
        Me.GSTReportToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.GSTReportToolStripMenuItem.Text = "GST Report"
        '
        'SaleReportToolStripMenuItem1
        '
        Me.SaleReportToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HSNSummaryToolStripMenuItem, Me.HSNBillCopyDateWiseToolStripMenuItem})
        Me.SaleReportToolStripMenuItem1.Name = "SaleReportToolStripMenuItem1"
        Me.SaleReportToolStripMenuItem1.Size = New System.Drawing.Size(204, 22)
        Me.SaleReportToolStripMenuItem1.Text = "Sale Report"
        '
        'HSNSummaryToolStripMenuItem
        '
        Me.HSNSummaryToolStripMenuItem.Name = "HSNSummaryToolStripMenuItem"
        Me.HSNSummaryToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.HSNSummaryToolStripMenuItem.Text = "HSN Summary"
        '
        'HSNBillCopyDateWiseToolStripMenuItem
        '
        Me.HSNBillCopyDateWiseToolStripMenuItem.Name = "HSNBillCopyDateWiseToolStripMenuItem"
        Me.HSNBillCopyDateWiseToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.HSNBillCopyDateWiseToolStripMenuItem.Text = "HSN Bill Copy Date Wise"
        '
        'PurchaseReportToolStripMenuItem
        '
        Me.PurchaseReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HSNSummaryToolStripMenuItem1, Me.HSNBillCopyDateWiseToolStripMenuItem1})
        Me.PurchaseReportToolStripMenuItem.Name = "PurchaseReportToolStripMenuItem"
        Me.PurchaseReportToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.PurchaseReportToolStripMenuItem.Text = "Purchase Report"
        '
        'HSNSummaryToolStripMenuItem1
        '
        Me.HSNSummaryToolStripMenuItem1.Name = "HSNSummaryToolStripMenuItem1"
        Me.HSNSummaryToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.HSNSummaryToolStripMenuItem1.Text = "HSN Summary"
        '
        'HSNBillCopyDateWiseToolStripMenuItem1
        '
        Me.HSNBillCopyDateWiseToolStripMenuItem1.Name = "HSNBillCopyDateWiseToolStripMenuItem1"
        Me.HSNBillCopyDateWiseToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.HSNBillCopyDateWiseToolStripMenuItem1.Text = "HSN Bill Copy Date Wise"
        '
        'OtherReportToolStripMenuItem
        '
        Me.OtherReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TaxStructureListToolStripMenuItem, Me.HSNWiseTaxListWithTaxPlanToolStripMenuItem, Me.ReverseChargeReportToolStripMenuItem, Me.AdvanceReceiptReportToolStripMenuItem, Me.AdvancePaymentReportToolStripMenuItem, Me.InterIntraStateIOReportToolStripMenuItem})
        Me.OtherReportToolStripMenuItem.Name = "OtherReportToolStripMenuItem"
        Me.OtherReportToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.OtherReportToolStripMenuItem.Text = "Other Report"
        '
        'TaxStructureListToolStripMenuItem
        '
        Me.TaxStructureListToolStripMenuItem.Name = "TaxStructureListToolStripMenuItem"
        Me.TaxStructureListToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.TaxStructureListToolStripMenuItem.Text = "Tax Structure List"
        '
        'HSNWiseTaxListWithTaxPlanToolStripMenuItem
        '
        Me.HSNWiseTaxListWithTaxPlanToolStripMenuItem.Name = "HSNWiseTaxListWithTaxPlanToolStripMenuItem"
        Me.HSNWiseTaxListWithTaxPlanToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.HSNWiseTaxListWithTaxPlanToolStripMenuItem.Text = "HSN Wise Tax List With Tax Plan"
        '
        'ReverseChargeReportToolStripMenuItem
        '
        Me.ReverseChargeReportToolStripMenuItem.Name = "ReverseChargeReportToolStripMenuItem"
        Me.ReverseChargeReportToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ReverseChargeReportToolStripMenuItem.Text = "Reverse Charge Report"
        '
        'AdvanceReceiptReportToolStripMenuItem
        '
        Me.AdvanceReceiptReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdjustToolStripMenuItem, Me.UnAdjustToolStripMenuItem, Me.AllToolStripMenuItem4})
        Me.AdvanceReceiptReportToolStripMenuItem.Name = "AdvanceReceiptReportToolStripMenuItem"
        Me.AdvanceReceiptReportToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.AdvanceReceiptReportToolStripMenuItem.Text = "Advance Payment Report"
        '
        'AdjustToolStripMenuItem
        '
        Me.AdjustToolStripMenuItem.Name = "AdjustToolStripMenuItem"
        Me.AdjustToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.AdjustToolStripMenuItem.Text = "Adjusted"
        '
        'UnAdjustToolStripMenuItem
        '
        Me.UnAdjustToolStripMenuItem.Name = "UnAdjustToolStripMenuItem"
        Me.UnAdjustToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.UnAdjustToolStripMenuItem.Text = "Un Adjusted"
        '
        'AllToolStripMenuItem4
        '
        Me.AllToolStripMenuItem4.Name = "AllToolStripMenuItem4"
        Me.AllToolStripMenuItem4.Size = New System.Drawing.Size(139, 22)
        Me.AllToolStripMenuItem4.Text = "All"
        '
        'AdvancePaymentReportToolStripMenuItem
        '
        Me.AdvancePaymentReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdjustToolStripMenuItem1, Me.UnAdjustToolStripMenuItem1, Me.AllToolStripMenuItem5})
        Me.AdvancePaymentReportToolStripMenuItem.Name = "AdvancePaymentReportToolStripMenuItem"
        Me.AdvancePaymentReportToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.AdvancePaymentReportToolStripMenuItem.Text = "Advance Receipt Report"
        '
        'AdjustToolStripMenuItem1
        '
        Me.AdjustToolStripMenuItem1.Name = "AdjustToolStripMenuItem1"
        Me.AdjustToolStripMenuItem1.Size = New System.Drawing.Size(139, 22)
        Me.AdjustToolStripMenuItem1.Text = "Adjusted"
        '
        'UnAdjustToolStripMenuItem1
        '
        Me.UnAdjustToolStripMenuItem1.Name = "UnAdjustToolStripMenuItem1"
        Me.UnAdjustToolStripMenuItem1.Size = New System.Drawing.Size(139, 22)
        Me.UnAdjustToolStripMenuItem1.Text = "Un Adjusted"
        '
        'AllToolStripMenuItem5
        '
        Me.AllToolStripMenuItem5.Name = "AllToolStripMenuItem5"
        Me.AllToolStripMenuItem5.Size = New System.Drawing.Size(139, 22)
        Me.AllToolStripMenuItem5.Text = "All"
        '
        'InterIntraStateIOReportToolStripMenuItem
        '
        Me.InterIntraStateIOReportToolStripMenuItem.Name = "InterIntraStateIOReportToolStripMenuItem"
        Me.InterIntraStateIOReportToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.InterIntraStateIOReportToolStripMenuItem.Text = "Inter/Intra State I/O Report"
        '
        'GSTInputOutputReportToolStripMenuItem
        '
        Me.GSTInputOutputReportToolStripMenuItem.Name = "GSTInputOutputReportToolStripMenuItem"
        Me.GSTInputOutputReportToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.GSTInputOutputReportToolStripMenuItem.Text = "GST Input Output Report"
        '
        'GSTIOOnSaleBasicToolStripMenuItem
        '
        Me.GSTIOOnSaleBasicToolStripMenuItem.Name = "GSTIOOnSaleBasicToolStripMenuItem"
        Me.GSTIOOnSaleBasicToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.GSTIOOnSaleBasicToolStripMenuItem.Text = "GST I/O On Sale Basic"
        '
        'GSTLedgerToolStripMenuItem
        '
        Me.GSTLedgerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ElectronicCashLedgerToolStripMenuItem, Me.ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem, Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem})
        Me.GSTLedgerToolStripMenuItem.Name = "GSTLedgerToolStripMenuItem"
        Me.GSTLedgerToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.GSTLedgerToolStripMenuItem.Text = "GST Ledger"
        '
        'ElectronicCashLedgerToolStripMenuItem
        '
        Me.ElectronicCashLedgerToolStripMenuItem.Name = "ElectronicCashLedgerToolStripMenuItem"
        Me.ElectronicCashLedgerToolStripMenuItem.Size = New System.Drawing.Size(328, 22)
        Me.ElectronicCashLedgerToolStripMenuItem.Text = "Electronic Cash Ledger"
        '
        'ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem
        '
        Me.ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem.Name = "ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem"
        Me.ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem.Size = New System.Drawing.Size(328, 22)
        Me.ElectronicCreditLedgerOfRegisteredPersonToolStripMenuItem.Text = "Electronic Credit Ledger Of Registered Person"
        '
        'ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem
        '
        Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem.Name = "ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem"
        Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem.Size = New System.Drawing.Size(328, 22)
        Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem.Text = "Electronic Liability Register Of Registered Person"
        Me.ElectronicLiabilityRegisterOfRegisteredPersonToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuaccountbookssales, Me.mnuaccountbookssalesdatewise, Me.mnuaccountbookssalesaccount, Me.mnuaccountbookssalecreditregister, Me.mnuaccountbookssaleparty, Me.SaleRegisterBillWiseToolStripMenuItem})
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(253, 22)
        Me.ToolStripMenuItem9.Text = "Sale"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(253, 22)
        Me.ToolStripMenuItem8.Text = "Extract Register"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(253, 22)
        Me.ToolStripMenuItem7.Text = "LC Register"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(288, 6)
        '
        'MonthlyExpenseReportToolStripMenuItem
        '
        Me.MonthlyExpenseReportToolStripMenuItem.Name = "MonthlyExpenseReportToolStripMenuItem"
        Me.MonthlyExpenseReportToolStripMenuItem.Size = New System.Drawing.Size(291, 22)
        Me.MonthlyExpenseReportToolStripMenuItem.Text = "Monthly Expense Report"
        '
        'DateWiseBillWiseExpenseReportToolStripMenuItem
        '
        Me.DateWiseBillWiseExpenseReportToolStripMenuItem.Name = "DateWiseBillWiseExpenseReportToolStripMenuItem"
        Me.DateWiseBillWiseExpenseReportToolStripMenuItem.Size = New System.Drawing.Size(291, 22)
        Me.DateWiseBillWiseExpenseReportToolStripMenuItem.Text = "Date Wise Bill Wise Expense Report"
        '
        'IncomeAndExpenseReportToolStripMenuItem
        '
        Me.IncomeAndExpenseReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MonthlySummaryToolStripMenuItem, Me.DetailToolStripMenuItem1})
        Me.IncomeAndExpenseReportToolStripMenuItem.Name = "IncomeAndExpenseReportToolStripMenuItem"
        Me.IncomeAndExpenseReportToolStripMenuItem.Size = New System.Drawing.Size(291, 22)
        Me.IncomeAndExpenseReportToolStripMenuItem.Text = "Income And Expense report"
        '
        'MonthlySummaryToolStripMenuItem
        '
        Me.MonthlySummaryToolStripMenuItem.Name = "MonthlySummaryToolStripMenuItem"
        Me.MonthlySummaryToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.MonthlySummaryToolStripMenuItem.Text = "Monthly Summary"
        '
        'DetailToolStripMenuItem1
        '
        Me.DetailToolStripMenuItem1.Name = "DetailToolStripMenuItem1"
        Me.DetailToolStripMenuItem1.Size = New System.Drawing.Size(173, 22)
        Me.DetailToolStripMenuItem1.Text = "Detail"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(288, 6)
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.AllowDrop = True
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.SettingBox)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Command1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnClose)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Command3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlMenuArrangement)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Command2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me._Label8_3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dg)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UseDate1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Combo3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.UseDate2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Combo2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Frame2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.RichTextBox1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Combo1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblGSTR)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label4)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(945, 564)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.RightToolStripPanel
        '
        Me.ToolStripContainer1.RightToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripContainer1.RightToolStripPanel.Controls.Add(Me.ToolBar)
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1029, 620)
        Me.ToolStripContainer1.TabIndex = 41
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MainMenu1)
        '
        'SettingBox
        '
        Me.SettingBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SettingBox.Dock = System.Windows.Forms.DockStyle.None
        Me.SettingBox.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SettingBox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.ColReportSavedBox, Me.ToolStripSeparator41, Me.btnOption, Me.ToolStripSeparator42, Me.ToolStripDDButton, Me.ToolStripSeparator3})
        Me.SettingBox.Location = New System.Drawing.Point(0, 0)
        Me.SettingBox.Name = "SettingBox"
        Me.SettingBox.Size = New System.Drawing.Size(1029, 28)
        Me.SettingBox.Stretch = True
        Me.SettingBox.TabIndex = 0
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(116, 25)
        Me.ToolStripLabel1.Text = "Custom Settings"
        '
        'ColReportSavedBox
        '
        Me.ColReportSavedBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ColReportSavedBox.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColReportSavedBox.Name = "ColReportSavedBox"
        Me.ColReportSavedBox.Size = New System.Drawing.Size(350, 28)
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(6, 28)
        '
        'btnOption
        '
        Me.btnOption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingMakeDefault, Me.ToolStripSeparator45, Me.DelSetting})
        Me.btnOption.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOption.Name = "btnOption"
        Me.btnOption.Size = New System.Drawing.Size(12, 28)
        Me.btnOption.Text = "Option"
        Me.btnOption.ToolTipText = "Option For Selected Setting"
        '
        'SettingMakeDefault
        '
        Me.SettingMakeDefault.Name = "SettingMakeDefault"
        Me.SettingMakeDefault.Size = New System.Drawing.Size(234, 24)
        Me.SettingMakeDefault.Text = "Make Default"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(231, 6)
        '
        'DelSetting
        '
        Me.DelSetting.Name = "DelSetting"
        Me.DelSetting.Size = New System.Drawing.Size(234, 24)
        Me.DelSetting.Text = "Delete Selected Setting"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripDDButton
        '
        Me.ToolStripDDButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDDButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSaveMakeDefaultSetting, Me.ToolStripSeparator44, Me.ComboSavedBox, Me.MenuOverwriteSetting, Me.ToolStripSeparator46})
        Me.ToolStripDDButton.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripDDButton.Image = CType(resources.GetObject("ToolStripDDButton.Image"), System.Drawing.Image)
        Me.ToolStripDDButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDDButton.Name = "ToolStripDDButton"
        Me.ToolStripDDButton.Size = New System.Drawing.Size(103, 28)
        Me.ToolStripDDButton.Text = "Save Setting"
        '
        'MenuSaveMakeDefaultSetting
        '
        Me.MenuSaveMakeDefaultSetting.Name = "MenuSaveMakeDefaultSetting"
        Me.MenuSaveMakeDefaultSetting.Size = New System.Drawing.Size(190, 24)
        Me.MenuSaveMakeDefaultSetting.Text = "Save As New"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(187, 6)
        '
        'ComboSavedBox
        '
        Me.ComboSavedBox.Name = "ComboSavedBox"
        Me.ComboSavedBox.Size = New System.Drawing.Size(121, 23)
        '
        'MenuOverwriteSetting
        '
        Me.MenuOverwriteSetting.Enabled = False
        Me.MenuOverwriteSetting.Name = "MenuOverwriteSetting"
        Me.MenuOverwriteSetting.Size = New System.Drawing.Size(190, 24)
        Me.MenuOverwriteSetting.Text = "Save As Selected"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(187, 6)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(192, 522)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(73, 25)
        Me.btnClose.TabIndex = 41
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = False
        Me.btnClose.Visible = False
        '
        'pnlMenuArrangement
        '
        Me.pnlMenuArrangement.Controls.Add(Me.PictureBox3)
        Me.pnlMenuArrangement.Controls.Add(Me.lblCallHelp)
        Me.pnlMenuArrangement.Location = New System.Drawing.Point(727, 560)
        Me.pnlMenuArrangement.Name = "pnlMenuArrangement"
        Me.pnlMenuArrangement.Size = New System.Drawing.Size(306, 35)
        Me.pnlMenuArrangement.TabIndex = 99
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Location = New System.Drawing.Point(8, 10)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(21, 22)
        Me.PictureBox3.TabIndex = 1
        Me.PictureBox3.TabStop = False
        '
        'lblCallHelp
        '
        Me.lblCallHelp.AutoSize = True
        Me.lblCallHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblCallHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCallHelp.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCallHelp.ForeColor = System.Drawing.Color.Black
        Me.lblCallHelp.Location = New System.Drawing.Point(33, 9)
        Me.lblCallHelp.Name = "lblCallHelp"
        Me.lblCallHelp.Size = New System.Drawing.Size(222, 19)
        Me.lblCallHelp.TabIndex = 0
        Me.lblCallHelp.Text = "Help For Menu Arrangement"
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.BackgroundColor = System.Drawing.Color.White
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dg.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(243, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(127, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Lime
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dg.DefaultCellStyle = DataGridViewCellStyle2
        Me.dg.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dg.EnableHeadersVisualStyles = False
        Me.dg.GridColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.dg.Location = New System.Drawing.Point(12, 64)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg.RowHeadersVisible = False
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Lime
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dg.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Lime
        Me.dg.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dg.Size = New System.Drawing.Size(785, 449)
        Me.dg.TabIndex = 101
        '
        'ToolBar
        '
        Me.ToolBar.BackColor = System.Drawing.Color.Transparent
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator48, Me.ToolStripBtnClose, Me.ToolStripSeparator290, Me.SplitBtnSort, Me.ToolStripSeparator300, Me.ToolStripSplitBtnExport, Me.ToolStripSeparator310, Me.ToolStripSplitBtnSearch, Me.ToolStripSeparator320, Me.ToolStripSplitBtnSetting, Me.ToolStripSeparator330, Me.ToolStripSplitBtnGrid, Me.ToolStripSeparator35, Me.ToolStripSplitBtnSTotal, Me.ToolStripSeparator36, Me.ToolStripSplitBtnFunction, Me.ToolStripSeparator39, Me.ToolStripBtnPrint, Me.ToolStripSeparator40, Me.ToolStripBtnMail, Me.ToolStripSeparator51, Me.ToolStripBtnExit})
        Me.ToolBar.Location = New System.Drawing.Point(0, 3)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Padding = New System.Windows.Forms.Padding(15, 0, 1, 0)
        Me.ToolBar.Size = New System.Drawing.Size(84, 282)
        Me.ToolBar.TabIndex = 25
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripBtnClose
        '
        Me.ToolStripBtnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBtnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripBtnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripBtnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnClose.Name = "ToolStripBtnClose"
        Me.ToolStripBtnClose.Size = New System.Drawing.Size(67, 4)
        Me.ToolStripBtnClose.Text = " Close "
        Me.ToolStripBtnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator290
        '
        Me.ToolStripSeparator290.Name = "ToolStripSeparator290"
        Me.ToolStripSeparator290.Size = New System.Drawing.Size(67, 6)
        '
        'SplitBtnSort
        '
        Me.SplitBtnSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AscendingToolStripMenuItem, Me.DescendingToolStripMenuItem})
        Me.SplitBtnSort.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitBtnSort.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SplitBtnSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SplitBtnSort.Name = "SplitBtnSort"
        Me.SplitBtnSort.Size = New System.Drawing.Size(67, 21)
        Me.SplitBtnSort.Text = "Sor&t"
        Me.SplitBtnSort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'AscendingToolStripMenuItem
        '
        Me.AscendingToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.AscendingToolStripMenuItem.Name = "AscendingToolStripMenuItem"
        Me.AscendingToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AscendingToolStripMenuItem.Tag = "sortasc"
        Me.AscendingToolStripMenuItem.Text = "Ascending"
        '
        'DescendingToolStripMenuItem
        '
        Me.DescendingToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.DescendingToolStripMenuItem.Name = "DescendingToolStripMenuItem"
        Me.DescendingToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.DescendingToolStripMenuItem.Tag = "sortdesc"
        Me.DescendingToolStripMenuItem.Text = "Descending"
        '
        'ToolStripSeparator300
        '
        Me.ToolStripSeparator300.Name = "ToolStripSeparator300"
        Me.ToolStripSeparator300.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnExport
        '
        Me.ToolStripSplitBtnExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToExcelToolStripMenuItem, Me.ToWordToolStripMenuItem, Me.ToHTMLToolStripMenuItem, Me.ToPDFToolStripMenuItem})
        Me.ToolStripSplitBtnExport.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnExport.Name = "ToolStripSplitBtnExport"
        Me.ToolStripSplitBtnExport.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnExport.Text = "Export"
        Me.ToolStripSplitBtnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToExcelToolStripMenuItem
        '
        Me.ToExcelToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToExcelToolStripMenuItem.Name = "ToExcelToolStripMenuItem"
        Me.ToExcelToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ToExcelToolStripMenuItem.Tag = "excel"
        Me.ToExcelToolStripMenuItem.Text = "To Excel"
        '
        'ToWordToolStripMenuItem
        '
        Me.ToWordToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToWordToolStripMenuItem.Name = "ToWordToolStripMenuItem"
        Me.ToWordToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ToWordToolStripMenuItem.Tag = "word"
        Me.ToWordToolStripMenuItem.Text = "To Word"
        '
        'ToHTMLToolStripMenuItem
        '
        Me.ToHTMLToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToHTMLToolStripMenuItem.Name = "ToHTMLToolStripMenuItem"
        Me.ToHTMLToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ToHTMLToolStripMenuItem.Tag = "html"
        Me.ToHTMLToolStripMenuItem.Text = "To HTML"
        '
        'ToPDFToolStripMenuItem
        '
        Me.ToPDFToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToPDFToolStripMenuItem.Name = "ToPDFToolStripMenuItem"
        Me.ToPDFToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ToPDFToolStripMenuItem.Tag = "pdf"
        Me.ToPDFToolStripMenuItem.Text = "To PDF"
        '
        'ToolStripSeparator310
        '
        Me.ToolStripSeparator310.Name = "ToolStripSeparator310"
        Me.ToolStripSeparator310.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnSearch
        '
        Me.ToolStripSplitBtnSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindToolStripMenuItem, Me.ReplaceToolStripMenuItem})
        Me.ToolStripSplitBtnSearch.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnSearch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnSearch.Name = "ToolStripSplitBtnSearch"
        Me.ToolStripSplitBtnSearch.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnSearch.Text = "Searc&h"
        Me.ToolStripSplitBtnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.FindToolStripMenuItem.Tag = "find"
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'ReplaceToolStripMenuItem
        '
        Me.ReplaceToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        Me.ReplaceToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ReplaceToolStripMenuItem.Tag = "replace"
        Me.ReplaceToolStripMenuItem.Text = "Replace"
        '
        'ToolStripSeparator320
        '
        Me.ToolStripSeparator320.Name = "ToolStripSeparator320"
        Me.ToolStripSeparator320.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnSetting
        '
        Me.ToolStripSplitBtnSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveDefaultColPosToolStripMenuItem, Me.GetDefaultColPosToolStripMenuItem})
        Me.ToolStripSplitBtnSetting.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnSetting.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnSetting.Name = "ToolStripSplitBtnSetting"
        Me.ToolStripSplitBtnSetting.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnSetting.Text = "C&ustom"
        Me.ToolStripSplitBtnSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SaveDefaultColPosToolStripMenuItem
        '
        Me.SaveDefaultColPosToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SaveDefaultColPosToolStripMenuItem.Name = "SaveDefaultColPosToolStripMenuItem"
        Me.SaveDefaultColPosToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SaveDefaultColPosToolStripMenuItem.Tag = "sdefcp"
        Me.SaveDefaultColPosToolStripMenuItem.Text = "Save Default Col/Pos"
        '
        'GetDefaultColPosToolStripMenuItem
        '
        Me.GetDefaultColPosToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.GetDefaultColPosToolStripMenuItem.Name = "GetDefaultColPosToolStripMenuItem"
        Me.GetDefaultColPosToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.GetDefaultColPosToolStripMenuItem.Tag = "gdefcp"
        Me.GetDefaultColPosToolStripMenuItem.Text = "Get Default Col/Pos"
        '
        'ToolStripSeparator330
        '
        Me.ToolStripSeparator330.Name = "ToolStripSeparator330"
        Me.ToolStripSeparator330.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnGrid
        '
        Me.ToolStripSplitBtnGrid.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditableToolStripMenuItem, Me.SplitToolStripMenuItem, Me.FreezeToolStripMenuItem, Me.ToolStripSeparator34, Me.InsertRowToolStripMenuItem, Me.InsertColToolStripMenuItem, Me.RemoveRowToolStripMenuItem, Me.RemoveColToolStripMenuItem})
        Me.ToolStripSplitBtnGrid.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnGrid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnGrid.Name = "ToolStripSplitBtnGrid"
        Me.ToolStripSplitBtnGrid.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnGrid.Text = "Grid"
        Me.ToolStripSplitBtnGrid.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'EditableToolStripMenuItem
        '
        Me.EditableToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.EditableToolStripMenuItem.Name = "EditableToolStripMenuItem"
        Me.EditableToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EditableToolStripMenuItem.Tag = "EditGrid"
        Me.EditableToolStripMenuItem.Text = "Editable"
        '
        'SplitToolStripMenuItem
        '
        Me.SplitToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SplitToolStripMenuItem.Name = "SplitToolStripMenuItem"
        Me.SplitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SplitToolStripMenuItem.Tag = "SplitGrid"
        Me.SplitToolStripMenuItem.Text = "Split"
        '
        'FreezeToolStripMenuItem
        '
        Me.FreezeToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.FreezeToolStripMenuItem.Name = "FreezeToolStripMenuItem"
        Me.FreezeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FreezeToolStripMenuItem.Tag = "FreezeGrid"
        Me.FreezeToolStripMenuItem.Text = "Freeze"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(149, 6)
        '
        'InsertRowToolStripMenuItem
        '
        Me.InsertRowToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        Me.InsertRowToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.InsertRowToolStripMenuItem.Tag = "irow"
        Me.InsertRowToolStripMenuItem.Text = "Insert Row"
        '
        'InsertColToolStripMenuItem
        '
        Me.InsertColToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.InsertColToolStripMenuItem.Name = "InsertColToolStripMenuItem"
        Me.InsertColToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.InsertColToolStripMenuItem.Tag = "icol"
        Me.InsertColToolStripMenuItem.Text = "Insert Col"
        '
        'RemoveRowToolStripMenuItem
        '
        Me.RemoveRowToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.RemoveRowToolStripMenuItem.Name = "RemoveRowToolStripMenuItem"
        Me.RemoveRowToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveRowToolStripMenuItem.Tag = "rrow"
        Me.RemoveRowToolStripMenuItem.Text = "Remove Row"
        '
        'RemoveColToolStripMenuItem
        '
        Me.RemoveColToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.RemoveColToolStripMenuItem.Name = "RemoveColToolStripMenuItem"
        Me.RemoveColToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveColToolStripMenuItem.Tag = "rcol"
        Me.RemoveColToolStripMenuItem.Text = "Remove Col"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnSTotal
        '
        Me.ToolStripSplitBtnSTotal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubTotalToolStripMenuItem, Me.ClearSubTotalToolStripMenuItem})
        Me.ToolStripSplitBtnSTotal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnSTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnSTotal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnSTotal.Name = "ToolStripSplitBtnSTotal"
        Me.ToolStripSplitBtnSTotal.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnSTotal.Text = "S. Tota&l"
        Me.ToolStripSplitBtnSTotal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SubTotalToolStripMenuItem
        '
        Me.SubTotalToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SubTotalToolStripMenuItem.Name = "SubTotalToolStripMenuItem"
        Me.SubTotalToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.SubTotalToolStripMenuItem.Tag = "stotal"
        Me.SubTotalToolStripMenuItem.Text = "Sub Total"
        '
        'ClearSubTotalToolStripMenuItem
        '
        Me.ClearSubTotalToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ClearSubTotalToolStripMenuItem.Name = "ClearSubTotalToolStripMenuItem"
        Me.ClearSubTotalToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ClearSubTotalToolStripMenuItem.Tag = "ctotal"
        Me.ClearSubTotalToolStripMenuItem.Text = "Clear Sub Total"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripSplitBtnFunction
        '
        Me.ToolStripSplitBtnFunction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SUMRowToolStripMenuItem, Me.SUMColumnToolStripMenuItem, Me.ToolStripSeparator37, Me.MaxRowToolStripMenuItem, Me.MaxColumnToolStripMenuItem, Me.ToolStripSeparator38, Me.MinRowToolStripMenuItem, Me.MinColumnToolStripMenuItem})
        Me.ToolStripSplitBtnFunction.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripSplitBtnFunction.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSplitBtnFunction.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitBtnFunction.Name = "ToolStripSplitBtnFunction"
        Me.ToolStripSplitBtnFunction.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripSplitBtnFunction.Text = "Function"
        Me.ToolStripSplitBtnFunction.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SUMRowToolStripMenuItem
        '
        Me.SUMRowToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SUMRowToolStripMenuItem.Name = "SUMRowToolStripMenuItem"
        Me.SUMRowToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.SUMRowToolStripMenuItem.Tag = "fsumr"
        Me.SUMRowToolStripMenuItem.Text = "SUM(Row)"
        '
        'SUMColumnToolStripMenuItem
        '
        Me.SUMColumnToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.SUMColumnToolStripMenuItem.Name = "SUMColumnToolStripMenuItem"
        Me.SUMColumnToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.SUMColumnToolStripMenuItem.Tag = "fsumc"
        Me.SUMColumnToolStripMenuItem.Text = "SUM(Column)"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(153, 6)
        '
        'MaxRowToolStripMenuItem
        '
        Me.MaxRowToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.MaxRowToolStripMenuItem.Name = "MaxRowToolStripMenuItem"
        Me.MaxRowToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.MaxRowToolStripMenuItem.Tag = "fmaxr"
        Me.MaxRowToolStripMenuItem.Text = "Max(Row)"
        '
        'MaxColumnToolStripMenuItem
        '
        Me.MaxColumnToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.MaxColumnToolStripMenuItem.Name = "MaxColumnToolStripMenuItem"
        Me.MaxColumnToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.MaxColumnToolStripMenuItem.Tag = "fmaxc"
        Me.MaxColumnToolStripMenuItem.Text = "Max(Column)"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(153, 6)
        '
        'MinRowToolStripMenuItem
        '
        Me.MinRowToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.MinRowToolStripMenuItem.Name = "MinRowToolStripMenuItem"
        Me.MinRowToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.MinRowToolStripMenuItem.Tag = "fminr"
        Me.MinRowToolStripMenuItem.Text = "Min(Row)"
        '
        'MinColumnToolStripMenuItem
        '
        Me.MinColumnToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.MinColumnToolStripMenuItem.Name = "MinColumnToolStripMenuItem"
        Me.MinColumnToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.MinColumnToolStripMenuItem.Tag = "fminc"
        Me.MinColumnToolStripMenuItem.Text = "Min(Column)"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripBtnPrint
        '
        Me.ToolStripBtnPrint.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripBtnPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnPrint.Name = "ToolStripBtnPrint"
        Me.ToolStripBtnPrint.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripBtnPrint.Text = "&Print"
        Me.ToolStripBtnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripBtnMail
        '
        Me.ToolStripBtnMail.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStripBtnMail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripBtnMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnMail.Name = "ToolStripBtnMail"
        Me.ToolStripBtnMail.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripBtnMail.Text = "E-Mail"
        Me.ToolStripBtnMail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.ToolStripSeparator51.Size = New System.Drawing.Size(67, 6)
        '
        'ToolStripBtnExit
        '
        Me.ToolStripBtnExit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripBtnExit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.ToolStripBtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnExit.Name = "ToolStripBtnExit"
        Me.ToolStripBtnExit.Size = New System.Drawing.Size(67, 21)
        Me.ToolStripBtnExit.Text = "&Close"
        Me.ToolStripBtnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'PopupMenuForm11
        '
        Me.PopupMenuForm11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PopupMenuOpenNew, Me.PopupMenuUnfreeze, Me.PopupMenuChangeDate, Me.PopupMenuCurrentReportPeriod})
        Me.PopupMenuForm11.Name = "PopupMenuForm11"
        Me.PopupMenuForm11.Size = New System.Drawing.Size(234, 92)
        Me.PopupMenuForm11.Text = "Popup Menu"
        '
        'pmsdisplayMfgNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(1029, 620)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(11, 30)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "pmsdisplayMfgNew"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Production Section"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.RightToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.RightToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SettingBox.ResumeLayout(False)
        Me.SettingBox.PerformLayout()
        Me.pnlMenuArrangement.ResumeLayout(False)
        Me.pnlMenuArrangement.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.PopupMenuForm11.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
