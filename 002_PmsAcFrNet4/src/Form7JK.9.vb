Option Strict Off
Option Explicit On
Partial Friend Class Form7JK

	''' <summary>
	''' Adds the district chosen in Combo6 with the share typed in Text17 to List1/List2 and the
	''' count and total (Text19, Text18); List1's Enter and double-click take an entry back out.
	''' </summary>
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		On Error Resume Next
		If Len(LTrim(RTrim(Combo6.Text))) <= 0 Then Exit Sub
		List1.Items.Add(Combo6.Text)
		List2.Items.Add(Text17.Text)
		Text19.Text = Val(Text19.Text) + 1
		Text18.Text = Val(Text18.Text) + Val(Text17.Text)
		Text17.Text = ""
		Combo6.Focus()
	End Sub

	''' <summary>
	''' The bill-adjustment button does what Ctrl+D does in Form7_KeyDown.
	''' </summary>
	Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
		On Error Resume Next
		Call Form7_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.Control Or Keys.D))
	End Sub

	Private Sub Command7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.Enter
		On Error Resume Next
		Command7.BackColor = System.Drawing.Color.Red
	End Sub

	Private Sub Command7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.Leave
		On Error Resume Next
		Command7.BackColor = System.Drawing.Color.Lime
	End Sub
End Class
