' The mail-template settings window that PMSModMailSMS.mkm_getmailsetting fills and MailSMSAccept
' saves (default instance): only the controls that code reads and writes, and its Accept.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class _Frm_MailSMS
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents invoicetypeComboBox As System.Windows.Forms.ComboBox
    Public WithEvents mailoptionComboBox As System.Windows.Forms.ComboBox
    Public WithEvents recordNameCombo As System.Windows.Forms.ComboBox
    Public WithEvents subjectRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents matterRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents footerRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents defaultsubjectRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents defaultmailRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents defaultfooterRichTextBox As System.Windows.Forms.RichTextBox
    Public WithEvents footerCheck As System.Windows.Forms.CheckBox
    Public WithEvents attachmentCheck As System.Windows.Forms.CheckBox
    Public WithEvents activeCheck As System.Windows.Forms.CheckBox
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents Check4 As System.Windows.Forms.CheckBox
    Public WithEvents Option5 As System.Windows.Forms.RadioButton
    Public WithEvents Option6 As System.Windows.Forms.RadioButton
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text25 As System.Windows.Forms.TextBox
    Public WithEvents Text26 As System.Windows.Forms.TextBox
    Public WithEvents Text27 As System.Windows.Forms.TextBox
    Public WithEvents Text28 As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.invoicetypeComboBox = New System.Windows.Forms.ComboBox()
        Me.mailoptionComboBox = New System.Windows.Forms.ComboBox()
        Me.recordNameCombo = New System.Windows.Forms.ComboBox()
        Me.subjectRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.matterRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.footerRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.defaultsubjectRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.defaultmailRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.defaultfooterRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.footerCheck = New System.Windows.Forms.CheckBox()
        Me.attachmentCheck = New System.Windows.Forms.CheckBox()
        Me.activeCheck = New System.Windows.Forms.CheckBox()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Check4 = New System.Windows.Forms.CheckBox()
        Me.Option5 = New System.Windows.Forms.RadioButton()
        Me.Option6 = New System.Windows.Forms.RadioButton()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text25 = New System.Windows.Forms.TextBox()
        Me.Text26 = New System.Windows.Forms.TextBox()
        Me.Text27 = New System.Windows.Forms.TextBox()
        Me.Text28 = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Place(Me.invoicetypeComboBox, "invoicetypeComboBox", "", 8, 8, 200, 21, Me)
        Place(Me.mailoptionComboBox, "mailoptionComboBox", "", 216, 8, 150, 21, Me)
        Place(Me.recordNameCombo, "recordNameCombo", "", 374, 8, 200, 21, Me)
        Place(Me.subjectRichTextBox, "subjectRichTextBox", "", 8, 36, 580, 40, Me)
        Place(Me.matterRichTextBox, "matterRichTextBox", "", 8, 80, 580, 100, Me)
        Place(Me.footerRichTextBox, "footerRichTextBox", "", 8, 184, 580, 40, Me)
        Place(Me.defaultsubjectRichTextBox, "defaultsubjectRichTextBox", "", 8, 228, 580, 40, Me)
        Place(Me.defaultmailRichTextBox, "defaultmailRichTextBox", "", 8, 272, 580, 60, Me)
        Place(Me.defaultfooterRichTextBox, "defaultfooterRichTextBox", "", 8, 336, 580, 40, Me)
        Place(Me.footerCheck, "footerCheck", "Footer", 8, 382, 80, 20, Me)
        Place(Me.attachmentCheck, "attachmentCheck", "Attachment", 92, 382, 90, 20, Me)
        Place(Me.activeCheck, "activeCheck", "Active", 186, 382, 70, 20, Me)
        Place(Me.Check2, "Check2", "SSL", 260, 382, 70, 20, Me)
        Place(Me.Check4, "Check4", "Send Footer", 334, 382, 100, 20, Me)
        Place(Me.Option5, "Option5", "PDF", 438, 382, 44, 20, Me)
        Place(Me.Option6, "Option6", "XLS", 482, 382, 70, 20, Me)
        Place(Me.Text2, "Text2", "", 8, 408, 110, 20, Me)
        Place(Me.Text25, "Text25", "", 122, 408, 110, 20, Me)
        Place(Me.Text26, "Text26", "", 236, 408, 110, 20, Me)
        Place(Me.Text27, "Text27", "", 350, 408, 110, 20, Me)
        Place(Me.Text28, "Text28", "", 464, 408, 110, 20, Me)
        Place(Me.Command1, "Command1", "&Accept", 508, 434, 80, 26, Me)
        Me.ClientSize = New System.Drawing.Size(600, 468)
        Me.Text = "Mail / SMS Setting"
        Me.Name = "_Frm_MailSMS"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        Call MailSMSAccept()
    End Sub
End Class
