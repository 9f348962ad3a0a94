Option Strict Off
Option Explicit On
Partial Friend Class Sk_FrmSearchJK
	Inherits System.Windows.Forms.Form
	
	' frmSearch (Form)
	'
	'* Frm:-FrmSearch.frm
	'* Desc:Global Search Form
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

		' The hidden Text2 and Text3 boxes go to the search along with the text. Text1_TextChanged
		' puts both back to "0".
		Call Sk_ModNMaster.SK_SearchInGrid(pms.Sk_FrmNmaster.MSHFlexGrid1, Text1.Text, Text2, Text3)

	End Sub

	Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
		On Error Resume Next
		' OLE colors are BGR, so &HFF is red and &HFF00 is bright green. The focused button turns
		' red.
		Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF)

	End Sub

	Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
		On Error Resume Next
		Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

	End Sub

	Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		' Escape on a button only returns focus to the text box. Escape there closes the form.
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Text1.Focus()
		End If
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()

	End Sub

	Private Sub Command3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Enter
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF)
    End Sub

	Private Sub Command3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Leave
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub

	Private Sub Command3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command3.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Text1.Focus()
		End If

	End Sub

	Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged

		' Any edit to the search text resets both hidden boxes, so a new text never reuses the old
		' values.
		Text2.Text = "0"
		Text3.Text = "0"
	End Sub

	Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
		On Error Resume Next
		Text1.SelectAll()

	End Sub

	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next

		' Typed lowercase letters become uppercase, e.g. "a" (97) becomes "A" (65). Pasted text
		' does not pass through here.
		If KeyAscii >= 97 And KeyAscii <= 122 Then
			KeyAscii = Asc(UCase(Chr(KeyAscii)))
		End If
		Select Case KeyAscii
			Case 13
				' Enter runs the Find button's handler, but only for non-empty text.
				If Text1.Text <> "" Then
					Command1.PerformClick()
				Else
					Call MsgBox("Please Enter Search Text ???")
				End If
			Case Else

		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Me.Close()
		End If

	End Sub

End Class
