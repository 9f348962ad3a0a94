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
        Place(Me.Frame1, "Frame1", "Mode", 8, 8, 160, 70, Me)
        Place(Me.Option1, "Option1", "&Draft", 8, 18, 140, 20, Me.Frame1)
        Me.Option1.Checked = True
        Place(Me.Option2, "Option2", "&Letter Quality", 8, 42, 140, 20, Me.Frame1)
        Place(Me.Frame2, "Frame2", "Range", 8, 82, 160, 120, Me)
        Place(Me.Option3, "Option3", "&All", 8, 18, 140, 20, Me.Frame2)
        Me.Option3.Checked = True
        Place(Me.Option4, "Option4", "&Selected", 8, 42, 140, 20, Me.Frame2)
        Place(Me.Option5, "Option5", "D&ouble", 8, 66, 140, 20, Me.Frame2)
        Place(Me.Option12, "Option12", "&Picture", 8, 90, 140, 20, Me.Frame2)
        Place(Me.Frame3, "Frame3", "Destination", 176, 8, 170, 194, Me)
        Place(Me.Option6, "Option6", "&Printer", 8, 18, 150, 20, Me.Frame3)
        Place(Me.Option7, "Option7", "&File", 8, 42, 150, 20, Me.Frame3)
        Place(Me.Option10, "Option10", "Pre&view", 8, 66, 150, 20, Me.Frame3)
        Me.Option10.Checked = True
        Place(Me.Option11, "Option11", "A&ppend to File", 8, 90, 150, 20, Me.Frame3)
        Place(Me.Option13, "Option13", "&Edit", 8, 114, 150, 20, Me.Frame3)
        Place(Me.Option14, "Option14", "&Windows Report", 8, 138, 150, 20, Me.Frame3)
        Place(Me.Option15, "Option15", "Windows Pri&nt", 8, 162, 150, 20, Me.Frame3)
        Place(Me.Frame7, "Frame7", "Options", 354, 8, 158, 170, Me)
        Place(Me.Check1, "Check1", "Page &Header", 8, 18, 140, 20, Me.Frame7)
        Place(Me.Check2, "Check2", "&Watermark", 8, 42, 140, 20, Me.Frame7)
        Place(Me.Check5, "Check5", "Print &Shop", 8, 66, 140, 20, Me.Frame7)
        Place(Me.Check6, "Check6", "Sa&ve Report", 8, 90, 140, 20, Me.Frame7)
        Place(Me.Check3, "Check3", "&Reverse", 8, 114, 140, 20, Me.Frame7)
        Place(Me.Check4, "Check4", "Rep&ort", 8, 138, 140, 20, Me.Frame7)
        Place(Me.Frame5, "Frame5", "File Name", 8, 206, 250, 48, Me)
        Me.Frame5.Visible = False
        Place(Me.Text1, "Text1", "", 8, 18, 230, 20, Me.Frame5)
        Me.Text1.Visible = False
        Place(Me.Frame9, "Frame9", "Report", 266, 206, 246, 48, Me)
        Me.Frame9.Visible = False
        Place(Me.Option8, "Option8", "&Line", 8, 18, 100, 20, Me.Frame9)
        Place(Me.Frame8, "Frame8", "Format", 8, 258, 250, 74, Me)
        Place(Me.Combo1, "Combo1", "", 8, 18, 230, 21, Me.Frame8)
        Place(Me.Text5, "Text5", "", 8, 44, 230, 20, Me.Frame8)
        Place(Me.Label4, "Label4", "Copies", 266, 262, 60, 16, Me)
        Place(Me.Text4, "Text4", "1", 330, 260, 40, 20, Me)
        Place(Me.Label3, "Label3", "", 380, 262, 130, 16, Me)
        Place(Me.Label5, "Label5", "", 8, 338, 250, 16, Me)
        Place(Me.ComboBox1, "ComboBox1", "", 266, 286, 90, 21, Me)
        Place(Me.Text2, "Text2", "", 362, 286, 40, 20, Me)
        Place(Me.Text3, "Text3", "", 408, 286, 40, 20, Me)
        Place(Me.ComboBox2, "ComboBox2", "", 454, 286, 50, 21, Me)
        Place(Me.Combo2, "Combo2", "", 266, 312, 150, 21, Me)
        Place(Me.Label10, "Label10", "From Page", 266, 338, 60, 16, Me)
        Place(Me.Text6, "Text6", "", 330, 336, 40, 20, Me)
        Place(Me.Label11, "Label11", "To Page", 376, 338, 50, 16, Me)
        Place(Me.Text7, "Text7", "", 430, 336, 40, 20, Me)
        Place(Me.Label12, "Label12", "", 8, 358, 60, 16, Me)
        Place(Me.Label13, "Label13", "", 70, 358, 60, 16, Me)
        Place(Me.Label14, "Label14", "", 132, 358, 60, 16, Me)
        Me.Label14.Visible = False
        Place(Me.Label15, "Label15", "", 194, 358, 60, 16, Me)
        Me.Label15.Visible = False
        Place(Me.Label16, "Label16", "", 256, 358, 60, 16, Me)
        Place(Me.RadioButton1, "RadioButton1", "", 476, 338, 30, 20, Me)
        Me.RadioButton1.Visible = False
        Place(Me.Command1, "Command1", "&Ok", 340, 368, 80, 26, Me)
        Place(Me.Command2, "Command2", "&Cancel", 426, 368, 80, 26, Me)
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Text = "Print"
        Me.AcceptButton = Me.Command1
        Me.CancelButton = Me.Command2
        Me.Name = "PrintDialogJK"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
