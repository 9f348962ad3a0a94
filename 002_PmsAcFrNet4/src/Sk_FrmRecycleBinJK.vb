' The recycle bin window that Sk_ModDeleRec fills: the record-type box, the two date boxes
' (blank reads "  /  /    "), the grid of deleted records and the mark picture.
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.MaskEdBox1 = New System.Windows.Forms.MaskedTextBox()
        Me.MaskEdBox2 = New System.Windows.Forms.MaskedTextBox()
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Text1.Name = "Text1"
        Me.Text1.Location = New System.Drawing.Point(8, 8)
        Me.Text1.Size = New System.Drawing.Size(120, 20)
        Me.Controls.Add(Me.Text1)
        Me.MaskEdBox1.Name = "MaskEdBox1"
        Me.MaskEdBox1.Location = New System.Drawing.Point(136, 8)
        Me.MaskEdBox1.Size = New System.Drawing.Size(80, 20)
        Me.MaskEdBox1.Mask = "##/##/####"
        Me.MaskEdBox1.PromptChar = " "c
        Me.MaskEdBox1.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.Controls.Add(Me.MaskEdBox1)
        Me.MaskEdBox2.Name = "MaskEdBox2"
        Me.MaskEdBox2.Location = New System.Drawing.Point(224, 8)
        Me.MaskEdBox2.Size = New System.Drawing.Size(80, 20)
        Me.MaskEdBox2.Mask = "##/##/####"
        Me.MaskEdBox2.PromptChar = " "c
        Me.MaskEdBox2.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.Controls.Add(Me.MaskEdBox2)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(8, 36)
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(584, 356)
        Me.Controls.Add(Me.MSHFlexGrid1)
        Me.Image1.Name = "Image1"
        Me.Image1.Location = New System.Drawing.Point(312, 8)
        Me.Image1.Size = New System.Drawing.Size(16, 16)
        Me.Image1.Visible = False
        Me.Controls.Add(Me.Image1)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Text = "Recycle Bin"
        Me.Name = "Sk_FrmRecycleBinJK"
    End Sub
End Class
