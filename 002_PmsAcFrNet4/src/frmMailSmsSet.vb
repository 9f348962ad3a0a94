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
        Me.Txtmgtperson.Name = "Txtmgtperson"
        Me.Txtmgtperson.Location = New System.Drawing.Point(8, 8)
        Me.Txtmgtperson.Size = New System.Drawing.Size(260, 20)
        Me.Controls.Add(Me.Txtmgtperson)
        Me.txtmgtPersonNo.Name = "txtmgtPersonNo"
        Me.txtmgtPersonNo.Location = New System.Drawing.Point(276, 8)
        Me.txtmgtPersonNo.Size = New System.Drawing.Size(60, 20)
        Me.Controls.Add(Me.txtmgtPersonNo)
        Me.dgSmsMgtPhNoSetting.Name = "dgSmsMgtPhNoSetting"
        Me.dgSmsMgtPhNoSetting.Location = New System.Drawing.Point(8, 36)
        Me.dgSmsMgtPhNoSetting.Size = New System.Drawing.Size(404, 256)
        Me.Controls.Add(Me.dgSmsMgtPhNoSetting)
        CType(Me.dgSmsMgtPhNoSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Text = "SMS Setting"
        Me.Name = "frmMailSmsSet"
    End Sub
End Class
