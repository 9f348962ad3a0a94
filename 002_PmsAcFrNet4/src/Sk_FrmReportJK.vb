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
        Place(Me.CrystalReportViewer1, "CrystalReportViewer1", "", 0, 0, 800, 600, Me)
        Me.CrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Text = "Print Preview"
        Me.Name = "Sk_FrmReportJK"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
