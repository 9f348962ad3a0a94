' The mail-template settings window that PMSModMailSMS.mkm_getmailsetting fills (default
' instance): only the controls that code reads and writes.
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
        Me.invoicetypeComboBox.Name = "invoicetypeComboBox"
        Me.invoicetypeComboBox.Location = New System.Drawing.Point(8, 8)
        Me.invoicetypeComboBox.Size = New System.Drawing.Size(200, 21)
        Me.Controls.Add(Me.invoicetypeComboBox)
        Me.mailoptionComboBox.Name = "mailoptionComboBox"
        Me.mailoptionComboBox.Location = New System.Drawing.Point(216, 8)
        Me.mailoptionComboBox.Size = New System.Drawing.Size(150, 21)
        Me.Controls.Add(Me.mailoptionComboBox)
        Me.recordNameCombo.Name = "recordNameCombo"
        Me.recordNameCombo.Location = New System.Drawing.Point(374, 8)
        Me.recordNameCombo.Size = New System.Drawing.Size(200, 21)
        Me.Controls.Add(Me.recordNameCombo)
        Me.subjectRichTextBox.Name = "subjectRichTextBox"
        Me.subjectRichTextBox.Location = New System.Drawing.Point(8, 36)
        Me.subjectRichTextBox.Size = New System.Drawing.Size(580, 40)
        Me.Controls.Add(Me.subjectRichTextBox)
        Me.matterRichTextBox.Name = "matterRichTextBox"
        Me.matterRichTextBox.Location = New System.Drawing.Point(8, 80)
        Me.matterRichTextBox.Size = New System.Drawing.Size(580, 100)
        Me.Controls.Add(Me.matterRichTextBox)
        Me.footerRichTextBox.Name = "footerRichTextBox"
        Me.footerRichTextBox.Location = New System.Drawing.Point(8, 184)
        Me.footerRichTextBox.Size = New System.Drawing.Size(580, 40)
        Me.Controls.Add(Me.footerRichTextBox)
        Me.defaultsubjectRichTextBox.Name = "defaultsubjectRichTextBox"
        Me.defaultsubjectRichTextBox.Location = New System.Drawing.Point(8, 228)
        Me.defaultsubjectRichTextBox.Size = New System.Drawing.Size(580, 40)
        Me.Controls.Add(Me.defaultsubjectRichTextBox)
        Me.defaultmailRichTextBox.Name = "defaultmailRichTextBox"
        Me.defaultmailRichTextBox.Location = New System.Drawing.Point(8, 272)
        Me.defaultmailRichTextBox.Size = New System.Drawing.Size(580, 60)
        Me.Controls.Add(Me.defaultmailRichTextBox)
        Me.defaultfooterRichTextBox.Name = "defaultfooterRichTextBox"
        Me.defaultfooterRichTextBox.Location = New System.Drawing.Point(8, 336)
        Me.defaultfooterRichTextBox.Size = New System.Drawing.Size(580, 40)
        Me.Controls.Add(Me.defaultfooterRichTextBox)
        Me.footerCheck.Name = "footerCheck"
        Me.footerCheck.Text = "Footer"
        Me.footerCheck.Location = New System.Drawing.Point(8, 382)
        Me.footerCheck.Size = New System.Drawing.Size(80, 20)
        Me.Controls.Add(Me.footerCheck)
        Me.attachmentCheck.Name = "attachmentCheck"
        Me.attachmentCheck.Text = "Attachment"
        Me.attachmentCheck.Location = New System.Drawing.Point(92, 382)
        Me.attachmentCheck.Size = New System.Drawing.Size(90, 20)
        Me.Controls.Add(Me.attachmentCheck)
        Me.activeCheck.Name = "activeCheck"
        Me.activeCheck.Text = "Active"
        Me.activeCheck.Location = New System.Drawing.Point(186, 382)
        Me.activeCheck.Size = New System.Drawing.Size(70, 20)
        Me.Controls.Add(Me.activeCheck)
        Me.Check2.Name = "Check2"
        Me.Check2.Location = New System.Drawing.Point(260, 382)
        Me.Check2.Size = New System.Drawing.Size(70, 20)
        Me.Controls.Add(Me.Check2)
        Me.Check4.Name = "Check4"
        Me.Check4.Location = New System.Drawing.Point(334, 382)
        Me.Check4.Size = New System.Drawing.Size(70, 20)
        Me.Controls.Add(Me.Check4)
        Me.Option5.Name = "Option5"
        Me.Option5.Location = New System.Drawing.Point(408, 382)
        Me.Option5.Size = New System.Drawing.Size(70, 20)
        Me.Controls.Add(Me.Option5)
        Me.Option6.Name = "Option6"
        Me.Option6.Location = New System.Drawing.Point(482, 382)
        Me.Option6.Size = New System.Drawing.Size(70, 20)
        Me.Controls.Add(Me.Option6)
        Me.Text2.Name = "Text2"
        Me.Text2.Location = New System.Drawing.Point(8, 408)
        Me.Text2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Text2)
        Me.Text25.Name = "Text25"
        Me.Text25.Location = New System.Drawing.Point(122, 408)
        Me.Text25.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Text25)
        Me.Text26.Name = "Text26"
        Me.Text26.Location = New System.Drawing.Point(236, 408)
        Me.Text26.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Text26)
        Me.Text27.Name = "Text27"
        Me.Text27.Location = New System.Drawing.Point(350, 408)
        Me.Text27.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Text27)
        Me.Text28.Name = "Text28"
        Me.Text28.Location = New System.Drawing.Point(464, 408)
        Me.Text28.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Text28)
        Me.ClientSize = New System.Drawing.Size(600, 460)
        Me.Text = "Mail / SMS Setting"
        Me.Name = "_Frm_MailSMS"
    End Sub
End Class
