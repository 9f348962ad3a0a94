Partial Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents RejectionPriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionYieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionCostToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RequisitionMaterialMonthlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HourAnalysisReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductCostAnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductCostAndGroupWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionPlanningProductionPlanStockStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionPlanStockStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionPlanningStockShortageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthlyPlanningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionCostCalculationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SingleLedgerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockLedgerCompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllStockItemWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EvaluationAllItemWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EvaluationAllWithoutItemWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockGroupWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BankStockReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesStockStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ALLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupSummaryToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SummaryToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionDetailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QCRegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IntimationSlipTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ReleaseOrderTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ProductAnalysisMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents RequistionSlipTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ProductionSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ProductGrpTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ProductionOtherChargesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents RequistionSlipReturnTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DepartmentMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TestingFrequencyMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EquipmentMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents WashingMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
