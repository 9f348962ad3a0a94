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
        Place(Me.Text1, "Text1", "", 8, 8, 200, 20, Me)
        Place(Me.Text2, "Text2", "", 216, 8, 60, 20, Me)
        Me.Text2.Visible = False
        Place(Me.Label1, "Label1", "", 284, 10, 100, 16, Me)
        Place(Me.Label8, "Label8", "", 388, 10, 40, 16, Me)
        Place(Me.Label9, "Label9", "", 432, 10, 30, 16, Me)
        Me.Label9.Visible = False
        Place(Me.Label10, "Label10", "", 466, 10, 30, 16, Me)
        Me.Label10.Visible = False
        Place(Me.chkOrd, "chkOrd", "Order", 8, 32, 80, 20, Me)
        Place(Me.Image1, "Image1", "", 92, 32, 16, 16, Me)
        Me.Image1.Visible = False
        Place(Me.MSHFlexGrid1, "MSHFlexGrid1", "", 8, 56, 484, 296, Me)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(500, 360)
        Me.Text = "Selection"
        Me.Name = "frmSk_Selection"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub

    Public Overloads Sub Show(ByVal Modal As Integer)
        If Modal = 1 Then ShowDialog() Else Show()
    End Sub
End Class
