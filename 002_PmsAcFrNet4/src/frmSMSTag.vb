' The SMS tag window that PMSModMailSMS.asLoadSMSTag261113 fills (default instance).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSMSTag
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents dgSMSTag As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgSMSTag = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        CType(Me.dgSMSTag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dgSMSTag.Name = "dgSMSTag"
        Me.dgSMSTag.Location = New System.Drawing.Point(8, 8)
        Me.dgSMSTag.Size = New System.Drawing.Size(300, 284)
        Me.Controls.Add(Me.dgSMSTag)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(312, 8)
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(300, 284)
        Me.Controls.Add(Me.MSHFlexGrid1)
        CType(Me.dgSMSTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(620, 300)
        Me.Text = "SMS Tags"
        Me.Name = "frmSMSTag"
    End Sub
End Class
