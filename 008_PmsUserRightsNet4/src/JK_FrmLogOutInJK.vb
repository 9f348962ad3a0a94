''' <summary>
''' The modal log-in: at the start of the program, and when JK_UCTimer logs an idle operator out.
''' It closes with DialogResult OK only once JK_LoginAccept takes the user name and password;
''' LoginOperator is then the name typed.
''' </summary>
Partial Public Class JK_FrmLogOutInJK

    Private Sub JK_FrmLogOutInJK_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Each showing offers the last operator's name and asks for the password again.
        If Not Me.Visible Then Exit Sub
        If Trim(Text1.Text) = "" Then Text1.Text = LoginOperator
        Text2.Text = ""
        Label3.Text = ""
        If Trim(Text1.Text) <> "" Then Text2.Select() Else Text1.Select()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Label3.Text = JK_LoginAccept(Trim(Text1.Text), Text2.Text)
        If Label3.Text = "" Then
            LoginOperator = Trim(Text1.Text)
            Me.DialogResult = DialogResult.OK
        Else
            Text2.Text = ""
            Text2.Select()
        End If
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Application.Exit()
    End Sub

    Private Sub JK_FrmLogOutInJK_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Alt+F4 does not get past the log-in.
        If e.CloseReason = CloseReason.UserClosing And Me.DialogResult <> DialogResult.OK Then e.Cancel = True
    End Sub

End Class
