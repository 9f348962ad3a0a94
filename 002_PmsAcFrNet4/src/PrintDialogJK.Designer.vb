' Layout of the grid print dialog: only the controls and properties its code uses. Frame1 holds
' the print mode, Frame2 the range, Frame3 the destination, Frame5 the file name, Frame7 the
' options, Frame8 the format, Frame9 the report line option.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PrintDialogJK
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Option7 As System.Windows.Forms.RadioButton
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents Option13 As System.Windows.Forms.RadioButton
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents Check5 As System.Windows.Forms.CheckBox
    Public WithEvents Check6 As System.Windows.Forms.CheckBox
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents Check4 As System.Windows.Forms.CheckBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Public WithEvents Option8 As System.Windows.Forms.RadioButton
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents CommonDialog1Save As System.Windows.Forms.SaveFileDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Option3 = New System.Windows.Forms.RadioButton()
        Me.Option4 = New System.Windows.Forms.RadioButton()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Option7 = New System.Windows.Forms.RadioButton()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.Option13 = New System.Windows.Forms.RadioButton()
        Me.Option14 = New System.Windows.Forms.RadioButton()
        Me.Option15 = New System.Windows.Forms.RadioButton()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Check5 = New System.Windows.Forms.CheckBox()
        Me.Check6 = New System.Windows.Forms.CheckBox()
        Me.Check3 = New System.Windows.Forms.CheckBox()
        Me.Check4 = New System.Windows.Forms.CheckBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.Option8 = New System.Windows.Forms.RadioButton()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Text = "Mode"
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Size = New System.Drawing.Size(160, 70)
        Me.Controls.Add(Me.Frame1)
        Me.Option1.Name = "Option1"
        Me.Option1.Text = "&Draft"
        Me.Option1.Location = New System.Drawing.Point(8, 18)
        Me.Option1.Size = New System.Drawing.Size(140, 20)
        Me.Option1.Checked = True
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Option2.Name = "Option2"
        Me.Option2.Text = "&Letter Quality"
        Me.Option2.Location = New System.Drawing.Point(8, 42)
        Me.Option2.Size = New System.Drawing.Size(140, 20)
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Text = "Range"
        Me.Frame2.Location = New System.Drawing.Point(8, 82)
        Me.Frame2.Size = New System.Drawing.Size(160, 120)
        Me.Controls.Add(Me.Frame2)
        Me.Option3.Name = "Option3"
        Me.Option3.Text = "&All"
        Me.Option3.Location = New System.Drawing.Point(8, 18)
        Me.Option3.Size = New System.Drawing.Size(140, 20)
        Me.Option3.Checked = True
        Me.Frame2.Controls.Add(Me.Option3)
        Me.Option4.Name = "Option4"
        Me.Option4.Text = "&Selected"
        Me.Option4.Location = New System.Drawing.Point(8, 42)
        Me.Option4.Size = New System.Drawing.Size(140, 20)
        Me.Frame2.Controls.Add(Me.Option4)
        Me.Option5.Name = "Option5"
        Me.Option5.Text = "D&ouble"
        Me.Option5.Location = New System.Drawing.Point(8, 66)
        Me.Option5.Size = New System.Drawing.Size(140, 20)
        Me.Frame2.Controls.Add(Me.Option5)
        Me.Option12.Name = "Option12"
        Me.Option12.Text = "&Picture"
        Me.Option12.Location = New System.Drawing.Point(8, 90)
        Me.Option12.Size = New System.Drawing.Size(140, 20)
        Me.Frame2.Controls.Add(Me.Option12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Text = "Destination"
        Me.Frame3.Location = New System.Drawing.Point(176, 8)
        Me.Frame3.Size = New System.Drawing.Size(170, 194)
        Me.Controls.Add(Me.Frame3)
        Me.Option6.Name = "Option6"
        Me.Option6.Text = "&Printer"
        Me.Option6.Location = New System.Drawing.Point(8, 18)
        Me.Option6.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option6)
        Me.Option7.Name = "Option7"
        Me.Option7.Text = "&File"
        Me.Option7.Location = New System.Drawing.Point(8, 42)
        Me.Option7.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option7)
        Me.Option10.Name = "Option10"
        Me.Option10.Text = "Pre&view"
        Me.Option10.Location = New System.Drawing.Point(8, 66)
        Me.Option10.Size = New System.Drawing.Size(150, 20)
        Me.Option10.Checked = True
        Me.Frame3.Controls.Add(Me.Option10)
        Me.Option11.Name = "Option11"
        Me.Option11.Text = "A&ppend to File"
        Me.Option11.Location = New System.Drawing.Point(8, 90)
        Me.Option11.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option11)
        Me.Option13.Name = "Option13"
        Me.Option13.Text = "&Edit"
        Me.Option13.Location = New System.Drawing.Point(8, 114)
        Me.Option13.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option13)
        Me.Option14.Name = "Option14"
        Me.Option14.Text = "&Windows Report"
        Me.Option14.Location = New System.Drawing.Point(8, 138)
        Me.Option14.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option14)
        Me.Option15.Name = "Option15"
        Me.Option15.Text = "Windows Pri&nt"
        Me.Option15.Location = New System.Drawing.Point(8, 162)
        Me.Option15.Size = New System.Drawing.Size(150, 20)
        Me.Frame3.Controls.Add(Me.Option15)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Text = "Options"
        Me.Frame7.Location = New System.Drawing.Point(354, 8)
        Me.Frame7.Size = New System.Drawing.Size(158, 170)
        Me.Controls.Add(Me.Frame7)
        Me.Check1.Name = "Check1"
        Me.Check1.Text = "Page &Header"
        Me.Check1.Location = New System.Drawing.Point(8, 18)
        Me.Check1.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check1)
        Me.Check2.Name = "Check2"
        Me.Check2.Text = "&Watermark"
        Me.Check2.Location = New System.Drawing.Point(8, 42)
        Me.Check2.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check2)
        Me.Check5.Name = "Check5"
        Me.Check5.Text = "Print &Shop"
        Me.Check5.Location = New System.Drawing.Point(8, 66)
        Me.Check5.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check5)
        Me.Check6.Name = "Check6"
        Me.Check6.Text = "Sa&ve Report"
        Me.Check6.Location = New System.Drawing.Point(8, 90)
        Me.Check6.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check6)
        Me.Check3.Name = "Check3"
        Me.Check3.Text = "&Reverse"
        Me.Check3.Location = New System.Drawing.Point(8, 114)
        Me.Check3.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check3)
        Me.Check4.Name = "Check4"
        Me.Check4.Text = "Rep&ort"
        Me.Check4.Location = New System.Drawing.Point(8, 138)
        Me.Check4.Size = New System.Drawing.Size(140, 20)
        Me.Frame7.Controls.Add(Me.Check4)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Text = "File Name"
        Me.Frame5.Location = New System.Drawing.Point(8, 206)
        Me.Frame5.Size = New System.Drawing.Size(250, 48)
        Me.Frame5.Visible = False
        Me.Controls.Add(Me.Frame5)
        Me.Text1.Name = "Text1"
        Me.Text1.Location = New System.Drawing.Point(8, 18)
        Me.Text1.Size = New System.Drawing.Size(230, 20)
        Me.Text1.Visible = False
        Me.Frame5.Controls.Add(Me.Text1)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Text = "Report"
        Me.Frame9.Location = New System.Drawing.Point(266, 206)
        Me.Frame9.Size = New System.Drawing.Size(246, 48)
        Me.Frame9.Visible = False
        Me.Controls.Add(Me.Frame9)
        Me.Option8.Name = "Option8"
        Me.Option8.Text = "&Line"
        Me.Option8.Location = New System.Drawing.Point(8, 18)
        Me.Option8.Size = New System.Drawing.Size(100, 20)
        Me.Frame9.Controls.Add(Me.Option8)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Text = "Format"
        Me.Frame8.Location = New System.Drawing.Point(8, 258)
        Me.Frame8.Size = New System.Drawing.Size(250, 74)
        Me.Controls.Add(Me.Frame8)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Location = New System.Drawing.Point(8, 18)
        Me.Combo1.Size = New System.Drawing.Size(230, 21)
        Me.Frame8.Controls.Add(Me.Combo1)
        Me.Text5.Name = "Text5"
        Me.Text5.Location = New System.Drawing.Point(8, 44)
        Me.Text5.Size = New System.Drawing.Size(230, 20)
        Me.Frame8.Controls.Add(Me.Text5)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Copies"
        Me.Label4.Location = New System.Drawing.Point(266, 262)
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label4)
        Me.Text4.Name = "Text4"
        Me.Text4.Text = "1"
        Me.Text4.Location = New System.Drawing.Point(330, 260)
        Me.Text4.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Text4)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(380, 262)
        Me.Label3.Size = New System.Drawing.Size(130, 16)
        Me.Controls.Add(Me.Label3)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(8, 338)
        Me.Label5.Size = New System.Drawing.Size(250, 16)
        Me.Controls.Add(Me.Label5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(266, 286)
        Me.ComboBox1.Size = New System.Drawing.Size(90, 21)
        Me.Controls.Add(Me.ComboBox1)
        Me.Text2.Name = "Text2"
        Me.Text2.Location = New System.Drawing.Point(362, 286)
        Me.Text2.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Text2)
        Me.Text3.Name = "Text3"
        Me.Text3.Location = New System.Drawing.Point(408, 286)
        Me.Text3.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Text3)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Location = New System.Drawing.Point(454, 286)
        Me.ComboBox2.Size = New System.Drawing.Size(50, 21)
        Me.Controls.Add(Me.ComboBox2)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Location = New System.Drawing.Point(266, 312)
        Me.Combo2.Size = New System.Drawing.Size(150, 21)
        Me.Controls.Add(Me.Combo2)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "From Page"
        Me.Label10.Location = New System.Drawing.Point(266, 338)
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label10)
        Me.Text6.Name = "Text6"
        Me.Text6.Location = New System.Drawing.Point(330, 336)
        Me.Text6.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Text6)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "To Page"
        Me.Label11.Location = New System.Drawing.Point(376, 338)
        Me.Label11.Size = New System.Drawing.Size(50, 16)
        Me.Controls.Add(Me.Label11)
        Me.Text7.Name = "Text7"
        Me.Text7.Location = New System.Drawing.Point(430, 336)
        Me.Text7.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Text7)
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(8, 358)
        Me.Label12.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label12)
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(70, 358)
        Me.Label13.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label13)
        Me.Label14.Name = "Label14"
        Me.Label14.Location = New System.Drawing.Point(132, 358)
        Me.Label14.Size = New System.Drawing.Size(60, 16)
        Me.Label14.Visible = False
        Me.Controls.Add(Me.Label14)
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(194, 358)
        Me.Label15.Size = New System.Drawing.Size(60, 16)
        Me.Label15.Visible = False
        Me.Controls.Add(Me.Label15)
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(256, 358)
        Me.Label16.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(476, 338)
        Me.RadioButton1.Size = New System.Drawing.Size(30, 20)
        Me.RadioButton1.Visible = False
        Me.Controls.Add(Me.RadioButton1)
        Me.Command1.Name = "Command1"
        Me.Command1.Text = "&Ok"
        Me.Command1.Location = New System.Drawing.Point(340, 368)
        Me.Command1.Size = New System.Drawing.Size(80, 26)
        Me.Controls.Add(Me.Command1)
        Me.Command2.Name = "Command2"
        Me.Command2.Text = "&Cancel"
        Me.Command2.Location = New System.Drawing.Point(426, 368)
        Me.Command2.Size = New System.Drawing.Size(80, 26)
        Me.Controls.Add(Me.Command2)
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Text = "Print"
        Me.AcceptButton = Me.Command1
        Me.CancelButton = Me.Command2
        Me.Name = "PrintDialogJK"
    End Sub
End Class
