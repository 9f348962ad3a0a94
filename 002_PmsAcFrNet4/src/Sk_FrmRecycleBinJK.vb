' The recycle bin window that Sk_ModDeleRec fills: the record-type box, the two date boxes
' (blank reads "  /  /    "), the grid of deleted records, the two mark pictures and the Restore,
' Delete and Close buttons.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Sk_FrmRecycleBinJK
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents MaskEdBox1 As System.Windows.Forms.MaskedTextBox
    Public WithEvents MaskEdBox2 As System.Windows.Forms.MaskedTextBox
    Public WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.MaskEdBox1 = New System.Windows.Forms.MaskedTextBox()
        Me.MaskEdBox2 = New System.Windows.Forms.MaskedTextBox()
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.Image2 = New System.Windows.Forms.PictureBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Place(Me.Text1, "Text1", "", 8, 8, 120, 20, Me)
        Place(Me.MaskEdBox1, "MaskEdBox1", "", 136, 8, 80, 20, Me)
        Me.MaskEdBox1.Mask = "##/##/####"
        Me.MaskEdBox1.PromptChar = " "c
        Me.MaskEdBox1.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Place(Me.MaskEdBox2, "MaskEdBox2", "", 224, 8, 80, 20, Me)
        Me.MaskEdBox2.Mask = "##/##/####"
        Me.MaskEdBox2.PromptChar = " "c
        Me.MaskEdBox2.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Place(Me.MSHFlexGrid1, "MSHFlexGrid1", "", 8, 36, 584, 356, Me)
        Place(Me.Image1, "Image1", "", 312, 8, 16, 16, Me)
        Me.Image1.Visible = False
        Place(Me.Image2, "Image2", "", 332, 8, 16, 16, Me)
        Me.Image2.Visible = False
        Place(Me.Command1, "Command1", "&Restore", 344, 400, 80, 26, Me)
        Place(Me.Command2, "Command2", "&Delete", 428, 400, 80, 26, Me)
        Place(Me.Command3, "Command3", "&Close", 512, 400, 80, 26, Me)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(600, 432)
        Me.Text = "Recycle Bin"
        Me.Name = "Sk_FrmRecycleBinJK"
        Me.KeyPreview = True
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
