Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form7JK
	Inherits System.Windows.Forms.Form

	Private Sub Text10_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text10.Validating
		' Cancel is kept locally and written back at the end. Under On Error Resume Next a failing
		' line, such as CDate on a bad Text2, is skipped and the next line runs.
		Dim Cancel As Boolean = eventArgs.Cancel
		On Error Resume Next
		' Blank text passes, other non-numeric text and negative numbers are rejected, and only a
		' value above zero is looked up.
		If IsNumeric(Text10.Text) = False Then
			If Len(LTrim(RTrim(Text10.Text))) > 0 Then
				Cancel = True
			End If
		ElseIf Val(Text10.Text) < 0 Then
			Cancel = True
		Else
			Dim temp01 As Object
			Dim todate2 As Date
			If Command1.Text = "&Accept" Then
				If Mytable1000.Fields("prodid").Value = 2 Then
					temp01 = Val(Text10.Text)
					If temp01 > 0 Then
						' With prodid 2 a voucher number may appear only once in the whole voucher
						' table; with prodid 3 it may appear once per date.
						mytemp = Db.OpenRecordset("select voucher.* from voucher where" & " numberd=" & LTrim(RTrim(Str(temp01))))
						If mytemp.RecordCount > 0 Then
							MsgBox("Duplicate Entry Not Allowed")
							Cancel = True
						End If
					End If
				ElseIf Mytable1000.Fields("prodid").Value = 3 Then
					temp01 = Val(Text10.Text)
					If temp01 > 0 Then
						todate2 = VB6.Format(CDate(Text2.Text), "dd/MM/yyyy")
						' Mid reads the date's text as dd/MM/yyyy: characters 4-5 are the month,
						' 1-2 the day and 7-10 the year, so the literal between # signs is
						' month-first, the order Jet reads it in.
						mytemp = Db.OpenRecordset("select voucher.* from voucher where ((mdate=#" & Mid(todate2, 4, 2) & "-" & Mid(todate2, 1, 2) & "-" & Mid(todate2, 7, 4) & "#) and (numberd=" & LTrim(RTrim(Str(temp01))) & "))")
						If mytemp.RecordCount > 0 Then
							MsgBox("Duplicate Entry Not Allowed")
							Cancel = True
						End If
					End If
				End If
			ElseIf Command1.Text = "&Modify" Then
				' In Modify mode the lookup runs only while Text1 is hidden. The first voucher
				' matching the date and number puts its mno into both Tag and Text of Text1.
				If Text1.Visible = False Then
					temp01 = Val(Text10.Text)
					If temp01 > 0 Then
						todate2 = VB6.Format(CDate(Text2.Text), "dd/MM/yyyy")
						mytemp = Db.OpenRecordset("select voucher.* from voucher where ((mdate=#" & Mid(todate2, 4, 2) & "-" & Mid(todate2, 1, 2) & "-" & Mid(todate2, 7, 4) & "#) and (numberd=" & LTrim(RTrim(Str(temp01))) & "))")
						If mytemp.RecordCount > 0 Then
							mytemp.MoveFirst()
							Text1.Clear()
							Text1.Tag = LTrim(RTrim(mytemp.Fields("mno").Value))
							Text1.Text = LTrim(RTrim(mytemp.Fields("mno").Value))
						Else
							MsgBox("Voucher No. Not Found")
							MoneySerial(Me)
							Cancel = True
						End If
					End If
				End If
			End If
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub Text11_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.Enter
		On Error Resume Next
		Text11.SelectAll()
		Text11.BackColor = System.Drawing.Color.Lime
	End Sub

	Private Sub Text11_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Modifier bits sit above the key code: Shift &H10000, Control &H20000, Alt &H40000.
		' Dividing gives 1, 2 or 4, so Shift = 2 means Ctrl alone.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		' Key code 38 is Up arrow; Shift+Tab moves focus back one control in tab order.
		If KeyCode = 38 Then
			SendKeys.Send("+{Tab}")
		End If
		' Ctrl+E (69) or plain F12 (123) fills MSHFlexGrid2 from the text in Text11.
		If (KeyCode = 69 And Shift = 2) Or (KeyCode = 123 And Shift = 0) Then
			K_MOPDETAIL_MULTI_YEAR(Text11.Text, Me.MSHFlexGrid2)
		End If
	End Sub

	Private Sub Text11_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text11.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		' Enter moves focus forward as Tab would. The key is not marked handled, so it still
		' reaches the box.
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		' Only a-z are upper-cased; digits, punctuation and other characters pass through
		' unchanged.
		If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
		eventArgs.KeyChar = Chr(KeyAscii)
		' A zero code swallows the keystroke.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text11_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.Leave
		Text11.BackColor = System.Drawing.Color.White
	End Sub

	Private Sub Text12_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.Enter
		On Error Resume Next
		Text12.SelectAll()
		Text12.BackColor = System.Drawing.Color.Lime
	End Sub

	Private Sub Text12_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		If KeyCode = 38 Then
			SendKeys.Send("+{Tab}")
		End If
	End Sub

	Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text12_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.Leave
		On Error Resume Next
		' Clearing the selection stops highlighted text showing once focus has moved on.
		Text12.SelectionLength = 0
		Text12.BackColor = System.Drawing.Color.White
	End Sub

	Private Sub Text12_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text12.Validating
		Dim retval As Object
		Dim Cancel As Boolean = eventArgs.Cancel
		On Error Resume Next
		If IsDate(Text12.Text) = False Then
			' A date that does not parse is rejected unless IsMaskDateBlank returns True. A valid
			' one is rewritten by DateFormat.
			retval = DateFormatDllClass1_definst.IsMaskDateBlank(Text12)
			If retval = False Then
				Cancel = True
				Text12.Focus()
			End If
		Else
			Text12.Text = DateFormatDllClass1_definst.DateFormat(Text12)
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub Text13_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text13.Enter
		On Error Resume Next
		Text13.SelectAll()
		Text13.BackColor = System.Drawing.Color.Lime
	End Sub

	Private Sub Text13_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyDown
		On Error Resume Next
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
			SendKeys.Send("+{Tab}")
		End If
		' F2 without Shift, F2 with Ctrl or Alt, Insert without Shift, and Ctrl+D open the master
		' lookup. Ctrl+Shift+F2 also matches the narration test below, so both run.
		If (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Control = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Alt = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.Insert And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.D And eventArgs.Control = True) Then
			Call GetNMaster(eventArgs.KeyCode, eventArgs, Me, Text13)
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = True Then
			'NARRATION HELP
			Call SK_GetNarration_PMS("voucher", "mopbank", Text13, Len(Text13.SelectedText), 0)
		End If
	End Sub

	Private Sub Text13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text13.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text13_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text13.Leave
		Text13.BackColor = System.Drawing.Color.White
	End Sub

	Private Sub Text14_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text14.Enter
		On Error Resume Next
		Text14.SelectAll()
		Text14.BackColor = System.Drawing.Color.Lime
	End Sub

	Private Sub Text14_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text14.KeyDown
		On Error Resume Next
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
			SendKeys.Send("+{Tab}")
		End If
		If (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Control = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Alt = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.Insert And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.D And eventArgs.Control = True) Then
			Call GetNMaster(eventArgs.KeyCode, eventArgs, Me, Text14)
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = True Then
			'NARRATION HELP
			Call SK_GetNarration_PMS("voucher", "moppay", Text14, Len(Text14.SelectedText), 0)
		End If
	End Sub

	Private Sub Text14_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text14.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text14_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text14.Leave
		Text14.BackColor = System.Drawing.Color.White
	End Sub

	Private Sub Text15_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text15.Enter
		On Error Resume Next
		Text15.SelectAll()
		' Default remarks from Mytable327 are filled in only when the box is empty, so typed text
		' is never overwritten.
		If Len(LTrim(RTrim(Text15.Text))) = 0 Then
			If LTrim(RTrim(Mytable327.Fields("voucherremarks").Value)) <> "" Then
				Text15.Text = LTrim(RTrim(Mytable327.Fields("voucherremarks").Value))
			End If
		End If
		Text15.BackColor = System.Drawing.Color.Lime
	End Sub

	''' <summary>
	''' GotFocus fires after Enter, so this selects the remarks text that Enter may have just filled
	''' in, since setting Text drops the earlier selection.
	''' </summary>
	Private Sub Text15_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text15.GotFocus
		On Error Resume Next
		Text15.SelectAll()
	End Sub

	Private Sub Text15_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyDown
		On Error Resume Next
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
			SendKeys.Send("+{Tab}")
		End If
		If (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Control = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Alt = True) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.Insert And eventArgs.Shift = False) Or (eventArgs.KeyCode = System.Windows.Forms.Keys.D And eventArgs.Control = True) Then
			Call GetNMaster(eventArgs.KeyCode, eventArgs, Me, Text15)
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F2 And eventArgs.Shift = True Then
			'NARRATION HELP
			Call SK_GetNarration_PMS("voucher", "narration", Text15, Len(Text15.SelectedText), 0)
		End If
	End Sub

	Private Sub Text15_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text15.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text15_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text15.Leave
		Text15.BackColor = System.Drawing.Color.White
	End Sub

	Private Sub Text17_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text17.Enter
		Dim temp01 As Object
		Dim MYkh As Object
		On Error Resume Next
		' Recomputed on every entry as 100 minus Text18, so Text18 "35" gives 65 and a blank
		' Text18 gives 100. Any earlier value in Text17 is replaced.
		temp01 = Val(Text18.Text)
		MYkh = 100 - temp01
		Text17.Text = MYkh
		Text17.SelectAll()
	End Sub

	Private Sub Text17_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		If KeyCode = 38 Then
			SendKeys.Send("+{Tab}")
		End If
	End Sub

	Private Sub Text17_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text17.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			SendKeys.Send("{tab}")
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text17_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text17.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		On Error Resume Next
		' The rules match Text10: blank is allowed, while non-numeric text or a negative value
		' keeps focus here.
		If IsNumeric(Text17.Text) = False Then
			If Len(LTrim(RTrim(Text17.Text))) > 0 Then
				Cancel = True
			End If
		ElseIf Val(Text17.Text) < 0 Then
			Cancel = True
		End If
		eventArgs.Cancel = Cancel
	End Sub

	Private Sub Text2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Enter
		On Error Resume Next
		Text2.SelectAll()
		Text2.BackColor = System.Drawing.Color.Lime
	End Sub

	Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
		On Error Resume Next
		If eventArgs.Shift = True And eventArgs.KeyCode = System.Windows.Forms.Keys.F2 Then
			If Command1.Text = "&Modify" Then
				' Users at level 3 or above scan every voucher, so Tag is left holding the last
				' row's mno. Other users get a list only when Text2 equals the latest mdate in the
				' table.
				If Mytable100.Fields("user").Value >= 3 Then
					If eventArgs.Shift = True And eventArgs.KeyCode = System.Windows.Forms.Keys.F2 Then
						mytemp = Db.OpenRecordset("select voucher.* from voucher")
						If mytemp.RecordCount > 0 Then
							mytemp.MoveFirst()
							Text1.Visible = True
							Text1.Clear()
							Do While Not mytemp.EOF
								Text1.Tag = LTrim(RTrim(mytemp.Fields("mno").Value))
								mytemp.MoveNext()
							Loop
							Text1.Focus()
						End If
					End If
				Else
					Dim tempdate As Date
					Dim tempy2 As Object

					tempdate = CDate(Text2.Text)

					tempy2 = Db.OpenRecordset("select max(mdate) as dd3 from voucher")
					If tempy2.Fields("dd3").value = tempdate Then
						' The same dd/MM/yyyy character positions apply as in the Text10 lookup,
						' taken from the Date's text form.
						mytemp = Db.OpenRecordset("select voucher.* from voucher where (mdate =#" & Mid(tempdate, 4, 2) & "-" & Mid(tempdate, 1, 2) & "-" & Mid(tempdate, 7, 4) & "#)")
						If mytemp.RecordCount > 0 Then
							mytemp.MoveFirst()
							Text1.Visible = True
							Text1.Clear()
							Do While Not mytemp.EOF
								' Text is overwritten on each pass, so it ends with the mno of the
								' last voucher on that date.
								Text1.Text = LTrim(RTrim(mytemp.Fields("mno").Value))
								mytemp.MoveNext()
							Loop
							Text1.Focus()
						End If
					Else
						' For any date other than the latest, Text1 is emptied and hidden again.
						Text1.Visible = True
						Text1.Clear()
						Text1.Visible = False
					End If
				End If
			End If
		End If
		' Page Down jumps straight to Combo1.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.[Next] Then
			Combo1.Focus()
		End If
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
			SendKeys.Send("+{Tab}")
		End If
	End Sub

	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		On Error Resume Next
		If Asc(eventArgs.KeyChar) = 13 Then
			SendKeys.Send("{tab}")
		End If
	End Sub
End Class
