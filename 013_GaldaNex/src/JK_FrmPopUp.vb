Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class JK_FrmPopUp
    Inherits System.Windows.Forms.Form
    Private Const CS_DROPSHADOW As Integer = &H20000
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Label3.Text = "0"
        ' The synthesized key data makes KeyCode equal Escape: Shift is a modifier and is masked
        ' off, and ShiftKey 16 + Back 8 + RButton 2 + LButton 1 = 27 = Escape. Reject therefore
        ' goes through the same path as the Escape key.
        JK_FrmPopUp_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(CType(Keys.Shift Or Keys.ShiftKey Or Keys.Back Or Keys.RButton Or Keys.LButton, System.Windows.Forms.Keys)))
    End Sub
    Private Sub JK_FrmPopUp_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        ' Label3 holds the choice ("0" reject, "1" old, "2" new) and is passed on with a key code
        ' of 27 here, or 0 from the option clicks.
        Dim KeyCode As Short = eventArgs.KeyCode
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            Label3.Text = "0"
            JK_SetValueForPopUp(KeyCode)
        End If
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' OR keeps the existing class styles and adds the shadow, since the form has no
            ' border.
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property


    Private Sub JK_FrmPopUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Option1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.Click
        On Error Resume Next
        Label3.Text = "1"
        Dim KeyCode As Short = 0
        JK_SetValueForPopUp(KeyCode)
    End Sub

    Private Sub Option2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.Click
        On Error Resume Next
        Label3.Text = "2"
        Dim KeyCode As Short = 0
        JK_SetValueForPopUp(KeyCode)
    End Sub

    Private Sub Option1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.Enter
        On Error Resume Next
        sender.Select()
        ' OLE colours are BGR: &HFF is red while focused.
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF&)
    End Sub

    Private Sub Option1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.Leave
        On Error Resume Next
        ' &HFF00 is green, the designer's Lime.
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    Private Sub Option2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.Enter
        On Error Resume Next
        sender.Select()
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF&)
    End Sub

    Private Sub Option2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.Leave
        On Error Resume Next
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    Private Sub Command2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        sender.Select()
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF&)
    End Sub

    Private Sub Command2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        ' &HC0FFC0 is RGB (192, 255, 192), the designer colour.
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFC0)
    End Sub
End Class
