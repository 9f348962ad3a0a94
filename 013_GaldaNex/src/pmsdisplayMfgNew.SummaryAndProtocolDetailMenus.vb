Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form

    Private Sub GroupSummaryToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GroupSummaryToolStripMenuItem1.Click
        On Error GoTo err1
        ' From here on a failing statement is skipped without a message. If cdt1 or cdt2 cannot be
        ' converted by CDate, the report call is skipped and nothing opens.
        On Error Resume Next
        Dim datefrom1 As Object, dateto1 As Object
        datefrom1 = cdt1
        dateto1 = cdt2
        Dim rep As New ReportEssMfg
        rep = New ReportEssMfg
        rep.StockReconciliationAllSummaryDetail_Mfg(Me, PmsConMfg, UseReportDateUniv, CDate(datefrom1), CDate(dateto1), DispStack, DispRecord, LoginOperator, "", "")
        Exit Sub
err1:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Same steps as the summary-with-detail item; only the report method differs.
    ''' </summary>
    Private Sub SummaryToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SummaryToolStripMenuItem1.Click
        On Error GoTo err1
        On Error Resume Next
        Dim datefrom1 As Object, dateto1 As Object
        datefrom1 = cdt1
        dateto1 = cdt2
        Dim rep As New ReportEssMfg
        rep = New ReportEssMfg
        rep.StockReconciliationAllSummary_Mfg(Me, PmsConMfg, UseReportDateUniv, CDate(datefrom1), CDate(dateto1), DispStack, DispRecord, LoginOperator, "", "")
        Exit Sub
err1:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Same steps as the summary items, opening the procedure protocol detail instead.
    ''' </summary>
    Private Sub ProtocolMfgProcedureDetailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProtocolMfgProcedureDetailToolStripMenuItem.Click
        On Error GoTo err1
        On Error Resume Next
        Dim datefrom1 As Object, dateto1 As Object
        datefrom1 = cdt1
        dateto1 = cdt2
        Dim rep As New ReportEssMfg
        rep = New ReportEssMfg
        rep.SK_ProtocolMFGProcedureDetail(Me, PmsConMfg, UseReportDateUniv, CDate(datefrom1), CDate(dateto1), DispStack, DispRecord, LoginOperator, "", "")
        Exit Sub
err1:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Class
