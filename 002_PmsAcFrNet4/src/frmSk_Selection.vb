' The multi-column pick window of Sk_ModSelection.Sk_MultiColMultiSelectionWindow; Show(1) shows
' it modally as in VB6.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSk_Selection
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents chkOrd As System.Windows.Forms.CheckBox
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkOrd = New System.Windows.Forms.CheckBox()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Text1.Name = "Text1"
        Me.Text1.Location = New System.Drawing.Point(8, 8)
        Me.Text1.Size = New System.Drawing.Size(200, 20)
        Me.Controls.Add(Me.Text1)
        Me.Text2.Name = "Text2"
        Me.Text2.Location = New System.Drawing.Point(216, 8)
        Me.Text2.Size = New System.Drawing.Size(60, 20)
        Me.Text2.Visible = False
        Me.Controls.Add(Me.Text2)
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(284, 10)
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Controls.Add(Me.Label1)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(388, 10)
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Controls.Add(Me.Label8)
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(432, 10)
        Me.Label9.Size = New System.Drawing.Size(30, 16)
        Me.Label9.Visible = False
        Me.Controls.Add(Me.Label9)
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(466, 10)
        Me.Label10.Size = New System.Drawing.Size(30, 16)
        Me.Label10.Visible = False
        Me.Controls.Add(Me.Label10)
        Me.chkOrd.Name = "chkOrd"
        Me.chkOrd.Text = "Order"
        Me.chkOrd.Location = New System.Drawing.Point(8, 32)
        Me.chkOrd.Size = New System.Drawing.Size(80, 20)
        Me.Controls.Add(Me.chkOrd)
        Me.Image1.Name = "Image1"
        Me.Image1.Location = New System.Drawing.Point(92, 32)
        Me.Image1.Size = New System.Drawing.Size(16, 16)
        Me.Image1.Visible = False
        Me.Controls.Add(Me.Image1)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(8, 56)
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(484, 296)
        Me.Controls.Add(Me.MSHFlexGrid1)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(500, 360)
        Me.Text = "Selection"
        Me.Name = "frmSk_Selection"
    End Sub

    Public Overloads Sub Show(ByVal Modal As Integer)
        If Modal = 1 Then ShowDialog() Else Show()
    End Sub
End Class
