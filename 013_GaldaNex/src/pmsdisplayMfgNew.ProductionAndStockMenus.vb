Imports GaldaNex.ReportEssMfg
Partial Public Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form

    Private Sub RawMaterialToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RawMaterialToolStripMenuItem.Click
        On Error GoTo MErr
        ' This line replaces the GoTo handler above it, so Resume Next is the handler in force: a
        ' statement that raises an error is skipped, the next one runs, and the click returns
        ' through Exit Sub.
        On Error Resume Next

        ' The shared range bounds are read when the item is clicked, so the report uses whatever
        ' range is set at that moment.
        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg

        ' Every report call on this form passes the same leading arguments in the same order: the
        ' form, the connection, UseReportDateUniv, range start, range end, DispStack, DispRecord
        ' and the operator. The blank trailing slots leave optional parameters at their defaults.
        rptObj.Sk_UntestedRawMaterials(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub PackingMaterialToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PackingMaterialToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.Sk_UntestedPackMaterials(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub FinishedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishedToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.Sk_UntestedFinishedMaterials(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub IntimationSlipToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntimationSlipToolStripMenuItem1.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ISlipRegisterSeriesWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator, , )
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub IntimationSlipPendingCompletedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntimationSlipPendingCompletedToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_PendingISlipRegisterSeriesWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator, , )
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ReleaseOrderToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReleaseOrderToolStripMenuItem1.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ReleaseOrderRegisterSeriesWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
                LoginOperator, , )
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DatePlanWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatePlanWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        ' Four trailing optional arguments are left blank here instead of two, so this method's
        ' parameter list is longer than most of the others.
        rptObj.ProcessingReportDateWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,,,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.ProcessingReportDateWiseProduct(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub PlanProductWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanProductWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.ProcessingReportDateWisePlanProduct(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionReportToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.MainProcessingReport(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionReportRptToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionReportRptToolStripMenuItem.Click
    End Sub

    Private Sub RejectionPriceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RejectionPriceListToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        ' As with ProcessingReportDateWise, four trailing optional arguments are left blank here.
        rptObj.RejectionPriceList(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,,,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionYieldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionYieldToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.ProductionYieldReport(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionCostToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionCostToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ProductionCost(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub RequisitionMaterialMonthlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RequisitionMaterialMonthlyToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_MonthlyRawMaterialRequisition(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
                                  LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub HourAnalysisReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HourAnalysisReportToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_AnalysisHourReport(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductCostAnalysisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductCostAnalysisToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ProductionCostAnalysisReport(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
                     LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductCostAndGroupWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductCostAndGroupWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.RG_ProductionCostWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
        LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionDetailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionDetailToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.MR_Productionout(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionPlanStockStatusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionPlanStockStatusToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.ProductionPlan(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
           LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionPlanningStockShortageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionPlanningStockShortageToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.K_Report_Planning(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub MonthlyPlanningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonthlyPlanningToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_MonthlyProductionPlanning(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionCostCalculationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductionCostCalculationToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ProtocolDetailGroupWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
         LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub SingleLedgerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleLedgerToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockLedgerProduct_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub StockLedgerCompanyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockLedgerCompanyToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockLedgerProductCompany_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub AllStockItemWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllStockItemWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockStatusBatAll_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,, )
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub EvaluationAllItemWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvaluationAllItemWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockStatusEvaluation_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub EvaluationAllWithoutItemWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EvaluationAllWithoutItemWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockStatusEvaluationWithOutBatch_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator, , )
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub


    Private Sub StockGroupWiseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockGroupWiseToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SK_ProductStockReportGroupWise(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
        LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub BankStockReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BankStockReportToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        ' This method takes ADOStrcnn as its third argument, so every later argument sits one
        ' place further along than in the other calls. Keep this order if the call is edited.
        rptObj.SK_StockReportBWithProduction(Me, PmsConMfg, ADOStrcnn, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
        LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DetailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockReconciliationGroupDetail_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub GroupSummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupSummaryToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockReconciliationGroupGroupSummary_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
            LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub SummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SummaryToolStripMenuItem.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.SalesStockStatementGroup(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
                LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DetailToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailToolStripMenuItem2.Click
        On Error GoTo MErr
        On Error Resume Next

        Dim CTY1 = cdt1
        Dim CTY2 = cdt2
        Dim rptObj As ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj = New ReportEssMfg
        rptObj.StockReconciliationAllDetail_Mfg(Me, PmsConMfg, UseReportDateUniv, CTY1, CTY2, DispStack, DispRecord,
                LoginOperator,,)
        Exit Sub

MErr:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Class
