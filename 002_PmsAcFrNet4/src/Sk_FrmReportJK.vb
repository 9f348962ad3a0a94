' The Crystal preview window: Sk_GridPrintPreview and RG_PrintFunction load SK_Report and show it
' in CrystalReportViewer1.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Sk_FrmReportJK
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public SK_Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
    Public WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CrystalReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.CrystalReportViewer1.Name = "CrystalReportViewer1"
        Me.CrystalReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.CrystalReportViewer1.Size = New System.Drawing.Size(800, 600)
        Me.CrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.CrystalReportViewer1)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Text = "Print Preview"
        Me.Name = "Sk_FrmReportJK"
    End Sub
End Class
