Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form7JK
	Inherits System.Windows.Forms.Form

	Public WithEvents Text7 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents MSHFlexGrid2 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid

	'==========VARIABLE FOR SALE BILL DETAIL FILE =======================
	'----------VARIABLE FOR TOTAL Sales AMOUNT OF A PARTICULLAR MONTH---------
	
	
	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
		On Error Resume Next
		Call SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
		' This check runs after the previous-number call, so a disabled delete button stops here.
		If Not Command8.Enabled Then Exit Sub
		Dim Answer As Object
		'Check if voucher is read only
		Menu7 = 8013
		' A result of 2 means the voucher is read only, and nothing is deleted.
		If VoucherCheck(Me) = 2 Then Exit Sub
		
		Dim CurrMode As Object
		Dim msg As Object
		Dim Response As Object
		CurrMode = vbYesNo + vbQuestion
		msg = LTrim(RTrim(Command8.Text))
		' The first character of the caption is dropped, so "&Delete" becomes "    Delete !!! "
		' followed by "Are You Sure ?" on a new line.
		Answer = Space(4) & Mid(msg, 2, Len(msg)) & " !!! " & vbCr & "Are You Sure ?"
		Response = MsgBox(Answer, CurrMode)
		If Response = vbYes Then
			Dim MyVno As Object
			' The number is kept before the delete and reload run, so the log and the restore
			' below use the voucher the user confirmed.
			MyVno = Text1.Text
			
			Menu7 = 8013
			Me.Text = "Voucher Delete"
			' The log entry is written before VoucherDelete runs.
			WriteUserlog(Me.Text, MyVno, "", "", "", "", "")
			
			
			If Command1.Text = "&Modify" Then
				Dim DelModify As Object
				DelModify = 3
			End If
			
			Call VoucherDelete(Me)
			Call VoucherLoad(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, "")
			
			Command1.Enabled = False
			Command3.Enabled = False
			Command8.Enabled = False
			
			' Menu7 is read again after the delete and reload. The number goes back into Text1
			' only while it is still 8013.
			If (Menu7 = 8013) Then
				Text1.Text = MyVno
			End If
		End If
		Exit Sub
		
	End Sub
	
	Private Sub Command8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command8.Enter
		On Error Resume Next
		' Red marks the focused button, and Leave turns it back to lime.
		Command8.BackColor = System.Drawing.Color.Red
		Exit Sub
	End Sub
	
	Private Sub Command8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command8.Leave
		On Error Resume Next
		Command8.BackColor = System.Drawing.Color.Lime
		Exit Sub
	End Sub
	
	
	Private Sub Command8_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Command8.MouseDown, Command7.MouseDown
		' This turns MouseButtons flags into VB6 button codes, so Left (&H100000) becomes 1 and
		' Right becomes 2.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		On Error Resume Next
		Call Form7_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(Button * &H100000, 0, VB6.TwipsToPixelsX(CSng(X)), VB6.TwipsToPixelsY(CSng(Y)), 0))
	End Sub
	
	
	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
		On Error Resume Next
		' This does nothing unless the advance-payment box is checked.
		If cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Checked Then
			Call VoucherRecordRead(Me, Text1.Text, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, 1)
			Call jkCheckAdvancePayment(1)
			Command9.Focus()
		End If
		Exit Sub
	End Sub
	
	Private Sub Command9_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Enter
		On Error Resume Next
		Command9.BackColor = System.Drawing.Color.Red
		Exit Sub
	End Sub
	
	Private Sub Command9_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command9.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		' Up arrow (38) sends Shift+Tab to move focus back.
		If KeyCode = 38 Then
			System.Windows.Forms.SendKeys.Send("+{Tab}")
		End If
		Exit Sub
	End Sub
	
	Private Sub Command9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Command9.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		' Esc (27) returns to the voucher number in modify mode and to Combo1 otherwise.
		If KeyAscii = 27 Then
			
			If Command1.Text = "&Modify" Then
				
				Text1.Focus()
			Else
				Combo1.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		Exit Sub
	End Sub
	
	Private Sub Command9_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Leave
		On Error Resume Next
		Command9.BackColor = System.Drawing.Color.Lime
		Exit Sub
	End Sub
	
	Private Sub Form7JK_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		On Error Resume Next
		Call SK_CheckMultiStrSnoDAO(Text1, Text78, "mno", "", "voucher", Db)
		Exit Sub
	End Sub
	
	Private Sub Form7_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim CheckAcc As Object
		Dim Curr As Double
		Dim KeyCode As Short = eventArgs.KeyCode
		On Error Resume Next
		If KeyCode = 68 And eventArgs.Control Then
			CheckAcc = CheckAccount(MSHFlexGrid1, 2, 1)
			If CheckAcc > 0 Then
				Dim k As Object
				Dim Acctname As Object
				For k = 0 To MSHFlexGrid1.Rows - 1
					Mytable3.Seek("=", LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(k, 1))))
					If Mytable3.NoMatch = False Then
						' Ctrl+D adjusts bills against the first grid row marked "Dr" whose code
						' is found. The amount comes from column 2 of that row.
						If (LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(k, 0))) = "Dr") Then
							Acctname = Mytable3.Fields("pname").Value
							gross = Val(MSHFlexGrid1.get_TextMatrix(k, 2))
							Exit For
						End If
					End If
				Next k
				
				Mytable3.Seek("=", Acctname)
				Dim Acctcode As Object
				If Mytable3.NoMatch = False Then
					Acctcode = Mytable3.Fields("pcode").Value
				End If
				
				Curr = gross
				Call Sk_AdjustBillDAO((Text1.Text), Acctcode, (Text2.Text), Curr, LabelAdj, ADJ_TYPE.ADJ_VHR, Db, False)
				
			End If
		ElseIf KeyCode = 70 And eventArgs.Control Then 
			Frame8.Visible = True
			Combo6.Focus()
		End If
		' This runs after every key. Command7 is enabled only when CheckAccount finds a matching
		' row, and never in expense mode.
		CheckAcc = CheckAccount(MSHFlexGrid1, 2, 1)
		
		If CheckAcc > 0 Then
			Command7.Enabled = True
		Else
			Command7.Enabled = False
		End If
		If Raddexpense.Checked = True Then
			Command7.Enabled = False
		End If
		Exit Sub
		
	End Sub
	
	
	Private Sub Form7_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Call VoucherComboAdd(Me)
		' Command2 can be clicked without first running validation on the focused control.
		Command2.CausesValidation = False
		' KeyPreview lets Ctrl+D and Ctrl+F reach the form's KeyDown whichever control has focus.
		Me.KeyPreview = True
		gross = 0
		' The sizes are in twips. At 15 twips per pixel, 30 is 2 pixels of width and 875 is about
		' 58 pixels of height.
		Me.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width) - 30)
		Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height) - 875)
		Me.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left
		Me.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
		Dim str As Object
		str = "Adjustment:^d:Me"
		Me.Tag = str
		' The advance-payment checkbox is shown only when GST is active.
		If pmsGSTActive = False Then
			cbAdvancePayment.Visible = False
		Else
			cbAdvancePayment.Visible = True
		End If
		MSHFlexGrid2.Visible = False
		MSHFlexGrid2.Visible = False
		Radpapur.Checked = True
		
	End Sub
	
	Private Sub Form7_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
	End Sub
	
	Private Sub Form7_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		Call SK_CheckMultiStrSnoDAO(Text1, Text78, "mno", "", "voucher", Db)
		Call UpLoadStack()
		Exit Sub
	End Sub
	
	Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
		On Error Resume Next
		Dim tmp As Object
		tmp = List1.SelectedIndex
		' An empty selection leaves the lists and totals untouched.
		If Len(LTrim(RTrim(List1.Text))) <= 0 Then Exit Sub
		List1.SelectedIndex = tmp
		List2.SelectedIndex = tmp
		Combo6.Text = List1.Text
		Text17.Text = List2.Text
		' Text19 holds the pending count and Text18 the sum of the List2 amounts. Removing an item
		' worth 120 from a total of 500 leaves 380.
		Text19.Text = Val(Text19.Text) - 1
		' List2.Text has to be read before RemoveAt, because the removal changes the selection.
		Text18.Text = Val(Text18.Text) - Val(List2.Text)
		List1.Items.RemoveAt(tmp)
		List2.Items.RemoveAt(tmp)
		Combo6.Focus()
	End Sub
	
	Private Sub List1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles List1.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim tmp As Object
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		On Error Resume Next
		If KeyCode = 40 Then
			tmp = List1.SelectedIndex
			If tmp < (List1.Items.Count - 1) Then
				List2.SelectedIndex = tmp + 1
			End If
		End If

		If KeyCode = 38 Then
			tmp = List1.SelectedIndex
			If tmp > 0 Then
				List2.SelectedIndex = tmp - 1
			End If
		End If

		' Ctrl+A or F9 jumps to Combo6.
		If (Shift = 2 And KeyCode = 65) Or (Shift = 0 And KeyCode = 120) Then
			Combo6.Focus()
		End If
	End Sub

	Private Sub List1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles List1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim tmp As Object
		On Error Resume Next
		If KeyAscii = 13 Then
			tmp = List1.SelectedIndex
			If Len(LTrim(RTrim(List1.Text))) > 0 Then
				List1.SelectedIndex = tmp
				List2.SelectedIndex = tmp
				Combo6.Text = List1.Text
				' Enter puts the List2 value into Text17, as a double-click does.
				Text17.Text = List2.Text
				Text19.Text = Val(Text19.Text) - 1
				Text18.Text = Val(Text18.Text) - Val(List2.Text)
				List1.Items.RemoveAt(tmp)
				List2.Items.RemoveAt(tmp)
			End If
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub MSHFlexGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.DblClick
		On Error Resume Next
		
		' Grid column 1 is sought on the "party2" index. It must be set before the first Seek.
		Mytable3.Index = "party2"
		If MSHFlexGrid1.Rows > 0 Then
			Dim Curr As Object
			Dim Mypt As Object
			Dim Mypc As Object
			Dim Acctname As Object
			Dim Acctcode As Object
			Mypt = MSHFlexGrid1.Row
			Mypc = MSHFlexGrid1.get_TextMatrix(Mypt, 1)
			Mytable3.Seek("=", Mypc)

			If Mytable3.NoMatch = False Then
				Dim MyV As Object
				MyV = Text1.Text
				Mytable3.Index = "party2"

				Dim k As Object
				' Only the first row whose account has accounttype 2 is used, and its amount comes
				' from column 3.
				For k = 0 To MSHFlexGrid1.Rows - 1
					Mytable3.Seek("=", LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(k, 1))))
					If Mytable3.NoMatch = False Then
						If (Mytable3.Fields("accounttype").Value) = 2 Then
							Acctname = Mytable3.Fields("pname").Value
							gross = Val(MSHFlexGrid1.get_TextMatrix(k, 3))
							Exit For
						End If
					End If
				Next k

				Mytable3.Seek("=", Acctname)
				If Mytable3.NoMatch = False Then
					If (Mytable3.Fields("accounttype").Value) = 2 Then
						Acctcode = Mytable3.Fields("pcode").Value
					End If
				End If


				Curr = gross


				Mytable3.Index = "party1"
				' If the voucher already has bill adjustments, the line is not moved out of the
				' grid. The jump skips everything down to the index reset.
				If Sk_BillAdjValidateDAO(MyV, ADJ_TYPE.ADJ_VHR, Db, 1, Curr) = True Then
					MsgBox("Adjustment Present ! Please Check")
					GoTo jk
				End If
			End If

			Combo3.Text = MSHFlexGrid1.get_TextMatrix(Mypt, 0)
			Text3.Text = MSHFlexGrid1.get_TextMatrix(Mypt, 1)
			Text4.Text = MSHFlexGrid1.get_TextMatrix(Mypt, 2)
			Text5.Text = MSHFlexGrid1.get_TextMatrix(Mypt, 3)

			MSHFlexGrid1.set_TextMatrix(Mypt, 0, "")
			MSHFlexGrid1.set_TextMatrix(Mypt, 1, "")
			MSHFlexGrid1.set_TextMatrix(Mypt, 2, "")
			MSHFlexGrid1.set_TextMatrix(Mypt, 3, "")


			' Text7 holds the line count and drops by one for each line moved back into the edit
			' fields.
			Text7.Text = Val(Text7.Text) - 1

			Dim i As Object
			' The bound stops at Rows - 2 so that i + 1 never goes past the last row.
			For i = Mypt To MSHFlexGrid1.Rows - 2
				MSHFlexGrid1.set_TextMatrix(i, 0, MSHFlexGrid1.get_TextMatrix(i + 1, 0))
				MSHFlexGrid1.set_TextMatrix(i, 1, MSHFlexGrid1.get_TextMatrix(i + 1, 1))
				MSHFlexGrid1.set_TextMatrix(i, 2, MSHFlexGrid1.get_TextMatrix(i + 1, 2))
				MSHFlexGrid1.set_TextMatrix(i, 3, MSHFlexGrid1.get_TextMatrix(i + 1, 3))
			Next i
			MSHFlexGrid1.Rows = MSHFlexGrid1.Rows - 1

			
			' The balance is recalculated only after the line has left the grid.
			Call SetBalanceV(Me)
		End If

jk:
		' Every path ends here, so the table is back on the "party1" index after this handler.
		Mytable3.Index = "party1"
		Exit Sub

	End Sub

	Private Sub MSHFlexGrid1_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
		On Error Resume Next
		' Ctrl+A or F9 jumps to Combo3.
		If (eventArgs.keyCode = Keys.A And eventArgs.shift = 2) Or (eventArgs.shift = 0 And eventArgs.keyCode = Keys.F9) Then
			Combo3.Focus()
		End If
	End Sub

End Class
