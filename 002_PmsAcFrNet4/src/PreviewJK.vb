Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class PreviewJK
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Command1 is also the form's CancelButton, so Esc closes the window through it as well.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        Me.Close()

    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Printing.PrintReport.printout("PREVIEW")

    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        On Error Resume Next
        RichTextBox1.LoadFile(WArea + PFile, RichTextBoxStreamType.PlainText)

    End Sub
    ''' <summary>
    ''' Activated runs every time the window regains focus, so the file at WArea &amp; PFile is
    ''' reloaded each time. If loading fails, the earlier text stays.
    ''' </summary>
    Private Sub Preview_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        On Error Resume Next
        Dim Dn As String
        Dn = WArea & PFile
        RichTextBox1.LoadFile(Dn, System.Windows.Forms.RichTextBoxStreamType.PlainText)
    End Sub
    Private Sub Preview_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' KeyPreview is on, so the form sees keys before its controls do. Code 27 (Esc) closes the
        ' window.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 27 Then Me.Close()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Preview_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Me.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
        Me.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left
        ' The window is 100 twips narrower and 900 twips shorter than the working area. At 15
        ' twips per pixel, that is about 7 and 60 pixels.
        Me.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width) - 100)
        Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height) - 900)

        RichTextBox1.Top = 0
        RichTextBox1.Left = 0
        RichTextBox1.Width = Me.ClientSize.Width
        RichTextBox1.Height = Me.ClientSize.Height
        RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
    End Sub

    Private Sub Preview_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' PFile is cleared on close so a later preview does not load this file again.
        PFile = ""
    End Sub
End Class
