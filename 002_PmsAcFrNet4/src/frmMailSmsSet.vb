' The SMS management-person window that PMSModMailSMS.14 fills (default instance).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMailSmsSet
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents Txtmgtperson As System.Windows.Forms.TextBox
    Public WithEvents txtmgtPersonNo As System.Windows.Forms.TextBox
    Public WithEvents dgSmsMgtPhNoSetting As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Txtmgtperson = New System.Windows.Forms.TextBox()
        Me.txtmgtPersonNo = New System.Windows.Forms.TextBox()
        Me.dgSmsMgtPhNoSetting = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        CType(Me.dgSmsMgtPhNoSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Place(Me.Txtmgtperson, "Txtmgtperson", "", 8, 8, 260, 20, Me)
        Place(Me.txtmgtPersonNo, "txtmgtPersonNo", "", 276, 8, 60, 20, Me)
        Place(Me.dgSmsMgtPhNoSetting, "dgSmsMgtPhNoSetting", "", 8, 36, 404, 256, Me)
        CType(Me.dgSmsMgtPhNoSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Text = "SMS Setting"
        Me.Name = "frmMailSmsSet"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
