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
        Place(Me.dgSMSTag, "dgSMSTag", "", 8, 8, 300, 284, Me)
        Place(Me.MSHFlexGrid1, "MSHFlexGrid1", "", 312, 8, 300, 284, Me)
        CType(Me.dgSMSTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(620, 300)
        Me.Text = "SMS Tags"
        Me.Name = "frmSMSTag"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
