Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class Sk_FrmAdjustBillJK
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Ok. Text1 is set to 10 here, 0 by Reject and 20 by Adjust All. The form is hidden rather
	''' than closed, so Text1 keeps this code after the dialog is dismissed.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		On Error Resume Next
		Text1.Text = CStr(10)
		HideModal(Me)
	End Sub
	''' <summary>
	''' Escape on any of the three buttons sends focus back to the grid. Escape in the grid sends it
	''' to Ok, so staff can toggle between the two.
	''' </summary>
	Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            MSHFlexGrid1.Focus()
        End If
	End Sub
    ''' <summary>
    ''' OLE colours are 0x00BBGGRR, so &amp;H80FF is orange while focused and &amp;HFF00 on Leave is
    ''' green, matching the designer's Lime. The cell editor is hidden so it is not left floating
    ''' while a button has focus.
    ''' </summary>
    Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
        On Error Resume Next
        Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
        Text20.Visible = False
        Picture3.Visible = False
    End Sub
    Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
        On Error Resume Next
        Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Text1.Text = CStr(0)
        HideModal(Me)
    End Sub
    Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            MSHFlexGrid1.Focus()
        End If
    End Sub
    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
        Text20.Visible = False
        Picture3.Visible = False
    End Sub
    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        On Error Resume Next
        Text1.Text = CStr(20)
        HideModal(Me)
    End Sub
    Private Sub Command3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            MSHFlexGrid1.Focus()
        End If
    End Sub
    Private Sub Command3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Enter
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
        Text20.Visible = False
        Picture3.Visible = False
    End Sub
    Private Sub Command3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Leave
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
	Private Sub Label4_Change() Handles Label4.TextChanged
		
		On Error Resume Next
		' Remain To Adjust = Amount To Adjust minus Total Adjustment. For example, 1000 - 750.5
		' gives "250.50". Val of empty text is 0.
		Label8.Text = VB6.Format(Val(Label7.Text) - Val(Label4.Text), "########0.00")
	End Sub
	Private Sub Label7_Change() Handles Label7.TextChanged
		
		On Error Resume Next
		Label8.Text = VB6.Format(Val(Label7.Text) - Val(Label4.Text), "########0.00")
	End Sub
	Private Sub MSHFlexGrid1_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.EnterCell


		On Error Resume Next
        ' Column 6 is the amount entry column. Only that column opens the cell editor.
        If MSHFlexGrid1.Col = 6 Then
            SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
        End If

		Dim vBillDate As Object
        Dim vRow, vVNo As Object
        Dim vSalesPerson As Object
        Dim vRemarks As Object

		' Picture3.Tag caches the row whose invoice details are shown, so the labels are rebuilt
		' only when the row actually changes.
		If MSHFlexGrid1.Row <> Val(Picture3.Tag) Then
			vRow = MSHFlexGrid1.Row
			vBillDate = ""
			vRemarks = ""
			vVNo = ""
			Label9.Text = ""
			vSalesPerson = ""
			Label11.Text = ""
			' Column 12 is shown as the invoice number, column 13 as the invoice date (dd/mm/yy),
			' column 14 as remarks and column 15 as salesperson. Blank cells are left out of the
			' text.
			vBillDate = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 12)
			vVNo = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 13)
			vRemarks = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 14)
			vSalesPerson = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 15)
			If LTrim(RTrim(vBillDate)) <> "" Then
				Label9.Text = Label9.Text & "INV NO: " & vBillDate & "  "
			End If
			If LTrim(RTrim(vVNo)) <> "" Then
				Label9.Text = Label9.Text & "INV DATE: " & VB6.Format(vVNo, "dd/mm/yy") & "  "
			End If
			If LTrim(RTrim(vRemarks)) <> "" Then
				Label9.Text = Label9.Text & "REMARKS: " & vRemarks
			End If
			If LTrim(RTrim(vSalesPerson)) <> "" Then
				Label11.Text = Label11.Text & "SALESPERSON: " & vSalesPerson
			End If
			Picture3.Tag = MSHFlexGrid1.Row
		End If
	End Sub
	Private Sub MSHFlexGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.Enter
		
		On Error Resume Next
        If MSHFlexGrid1.Col = 6 Then
            SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
        End If
		Dim vBillDate As Object
        Dim vRow, vVNo As Object
        Dim vSalesPerson As Object
        Dim vRemarks As Object

		If MSHFlexGrid1.Row <> Val(Picture3.Tag) Then
			vRow = MSHFlexGrid1.Row
			vBillDate = ""
			vRemarks = ""
			vVNo = ""
			Label9.Text = ""
			vSalesPerson = ""
			Label11.Text = ""
			vBillDate = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 12)
			vVNo = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 13)
			vRemarks = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 14)
			vSalesPerson = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 15)
			If LTrim(RTrim(vBillDate)) <> "" Then
				Label9.Text = Label9.Text & "INV NO: " & vBillDate & "  "
			End If
			If LTrim(RTrim(vVNo)) <> "" Then
				Label9.Text = Label9.Text & "INV DATE: " & VB6.Format(vVNo, "dd/mm/yy") & "  "
			End If
			If LTrim(RTrim(vRemarks)) <> "" Then
				Label9.Text = Label9.Text & "REMARKS: " & vRemarks
			End If
			If LTrim(RTrim(vSalesPerson)) <> "" Then
				Label11.Text = Label11.Text & "SALESPERSON: " & vSalesPerson
			End If
			Picture3.Tag = MSHFlexGrid1.Row
		End If
	End Sub
	Private Sub MSHFlexGrid1_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent

		On Error Resume Next
		' 27 is Escape.
		If eventArgs.keyCode = 27 Then
			Command1.Focus()
		End If
	End Sub
	Private Sub MSHFlexGrid1_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent

		On Error Resume Next
		' 13 is Enter. It reopens the editor when the cursor is on the amount column.
		If eventArgs.keyAscii = 13 Then
			
			If MSHFlexGrid1.Col = 6 Then
                SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
			End If
		End If
	End Sub
	Private Sub MSHFlexGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.RowColChange

		On Error Resume Next
		If MSHFlexGrid1.Row <> Val(Picture3.Tag) Then
			Dim vRow As Object
			Dim vBillDate As Object
			Dim vRemarks As Object
			Dim vVNo As Object
			Dim vSalesPerson As Object
			vRow = MSHFlexGrid1.Row
			vBillDate = ""
			vVNo = ""
			vRemarks = ""
			Label9.Text = ""
			vSalesPerson = ""
			Label11.Text = ""
            vBillDate = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 12)
            vVNo = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 13)
            vRemarks = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 14)
            vSalesPerson = MSHFlexGrid1.get_TextMatrix(CInt(vRow), 15)
			If LTrim(RTrim(vBillDate)) <> "" Then
				Label9.Text = Label9.Text & "INV NO: " & vBillDate & "  "
			End If
			If LTrim(RTrim(vVNo)) <> "" Then
				Label9.Text = Label9.Text & "INV DATE: " & VB6.Format(vVNo, "dd/mm/yy") & "  "
			End If
			If LTrim(RTrim(vRemarks)) <> "" Then
				Label9.Text = Label9.Text & "REMARKS: " & vRemarks
			End If
			If LTrim(RTrim(vSalesPerson)) <> "" Then
				Label11.Text = Label11.Text & "SALESPERSON: " & vSalesPerson
			End If
			Picture3.Tag = MSHFlexGrid1.Row
		End If
	End Sub
	Private Sub MSHFlexGrid1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.Scroll

		' The editor is hidden on scroll so it is not left over a cell that has moved.
		On Error Resume Next
		Text20.Visible = False
		Picture3.Visible = False
	End Sub

	Private Sub Text20_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.TextChanged
		
		On Error Resume Next
		' Every keystroke writes the amount back to the grid cell, and then the total is
		' recalculated. Val stops at the first non-numeric character, so "12a" is stored as
		' "12.00".
		If MSHFlexGrid1.Col = 6 Then
			MSHFlexGrid1.Text = VB6.Format(Val(Text20.Text), "########0.00")
		End If
        Label4.Text = SK_ModAdjustBill.Sk_TotalAdjAmt(CType(MSHFlexGrid1, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid))
	End Sub
	Private Sub Text20_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.DoubleClick

		' Column 7 takes a mode of payment from a fixed list. There is no On Error here, so errors
		' from the selection window are not suppressed.
		If MSHFlexGrid1.Col = 7 Then
			
			
            Sk_ModSelection.Sk_SelectionwindowTx((Text20), ("CASH,CHEQUE,DRAFT,ECS"), ("MOP LIST"), (Text20))
		End If
	End Sub
	Private Sub Text20_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.Enter
		On Error Resume Next
		Text20.SelectAll()
		' While editing, the grid is taken out of the tab order so Tab does not land on it.
		' Text20_Leave restores it.
		MSHFlexGrid1.TabStop = False
	End Sub
	Private Sub Text20_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Dim vTemp As Object

        Dim vBillDate As Object

        Dim vRow, vVNo, vRemarks As Object

        On Error Resume Next
        ' The key codes are 38 Up, 40 Down, 27 Escape, 37 Left and 39 Right. The amount is checked
        ' before any move, so an invalid value keeps the cursor in place. This applies to Escape
        ' as well.
        If KeyCode = 38 Or KeyCode = 40 Or KeyCode = 27 Or KeyCode = 37 Or KeyCode = 39 Then
            vVNo = MSHFlexGrid1.Row
            ' Column 4 holds the bill's balance, which is the cap for a single entry. The text is
            ' reset to that cap rather than cleared.
            If MSHFlexGrid1.Col = 6 And Val(Text20.Text) > Val(MSHFlexGrid1.get_TextMatrix(vVNo, 4)) Then
                MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vVNo, 4)), "########0.00"), MsgBoxStyle.Information)

                Text20.Text = VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vVNo, 4)), "########0.00")
                Text20.Focus()
            ElseIf SK_ModAdjustBill.Sk_InValidAdjAmt((MSHFlexGrid1), Val(Text20.Text), vTemp) = True Then
                MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(vTemp), "########0.00"), MsgBoxStyle.Information)

                Text20.Text = VB6.Format(Val(vTemp), "########0.00")
                Text20.Focus()
            Else
                If KeyCode = 38 Then
                    ' Row 1 is the top stop, so the cursor never moves up onto row 0.
                    If MSHFlexGrid1.Row > 1 Then
                        MSHFlexGrid1.Row = MSHFlexGrid1.Row - 1
                        SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
                    End If
                    If MSHFlexGrid1.Row <> Val(Picture3.Tag) Then
                        vVNo = MSHFlexGrid1.Row
                        vBillDate = ""
                        vRow = ""
                        vRemarks = ""
                        Label9.Text = ""
                        vBillDate = MSHFlexGrid1.get_TextMatrix(vVNo, 12)
                        vRow = MSHFlexGrid1.get_TextMatrix(vVNo, 13)
                        vRemarks = MSHFlexGrid1.get_TextMatrix(vVNo, 14)
                        If LTrim(RTrim(vBillDate)) <> "" Then
                            Label9.Text = Label9.Text & "INV NO: " & vBillDate & "  "
                        End If
                        If LTrim(RTrim(vRow)) <> "" Then
                            Label9.Text = Label9.Text & "INV DATE: " & VB6.Format(vRow, "dd/mm/yy") & "  "
                        End If
                        If LTrim(RTrim(vRemarks)) <> "" Then
                            Label9.Text = Label9.Text & "REMARKS: " & vRemarks
                        End If
                        Picture3.Tag = MSHFlexGrid1.Row
                    End If
                ElseIf KeyCode = 40 Then
                    ' Rows - 1 is the last data row. Down does nothing past it.
                    If MSHFlexGrid1.Row < MSHFlexGrid1.Rows - 1 Then
                        MSHFlexGrid1.Row = MSHFlexGrid1.Row + 1
                        SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
                    End If
                    If MSHFlexGrid1.Row <> Val(Picture3.Tag) Then
                        vVNo = MSHFlexGrid1.Row
                        vBillDate = ""
                        vRow = ""
                        vRemarks = ""
                        Label9.Text = ""
                        vBillDate = MSHFlexGrid1.get_TextMatrix(vVNo, 12)
                        vRow = MSHFlexGrid1.get_TextMatrix(vVNo, 13)
                        vRemarks = MSHFlexGrid1.get_TextMatrix(vVNo, 14)
                        If LTrim(RTrim(vBillDate)) <> "" Then
                            Label9.Text = Label9.Text & "INV NO: " & vBillDate & "  "
                        End If
                        If LTrim(RTrim(vRow)) <> "" Then
                            Label9.Text = Label9.Text & "INV DATE: " & VB6.Format(vRow, "dd/mm/yy") & "  "
                        End If
                        If LTrim(RTrim(vRemarks)) <> "" Then
                            Label9.Text = Label9.Text & "REMARKS: " & vRemarks
                        End If
                        Picture3.Tag = MSHFlexGrid1.Row
                    End If
                ElseIf KeyCode = 37 Then
                    ' Left from the amount column goes to column 5 and closes the editor. Right
                    ' from column 5 reopens it on column 6.
                    If MSHFlexGrid1.Col = 6 Then
                        MSHFlexGrid1.Col = MSHFlexGrid1.Col - 1
                        Text20.Visible = False
                        Picture3.Visible = False
                        MSHFlexGrid1.Focus()
                    End If
                ElseIf KeyCode = 39 Then
                    If MSHFlexGrid1.Col = 5 Then
                        MSHFlexGrid1.Col = MSHFlexGrid1.Col + 1
                        SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
                    End If
                ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then
                    Picture3.Visible = False
                    Text20.Visible = False
                    Command1.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim vTemp As Object

        On Error Resume Next
        ' Column 5 input is filtered by Module2.KeyValidate. Every other column upper-cases a to
        ' z.
        If MSHFlexGrid1.Col = 5 Then
            KeyAscii = Module2.KeyValidate(KeyAscii)
        ElseIf KeyAscii >= 97 And KeyAscii <= 122 Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' Enter on a valid amount moves to the same column on the next row. On the last row it
            ' closes the editor and moves to Ok, so entry runs straight down the bills.
            If MSHFlexGrid1.Col = 6 Then
                Dim vBillDate As Object
                vBillDate = MSHFlexGrid1.Row
                If Val(Text20.Text) > Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)) Then
                    MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)), "########0.00"), MsgBoxStyle.Information)

                    Text20.Text = VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)), "########0.00")
                    Text20.Focus()
                ElseIf SK_ModAdjustBill.Sk_InValidAdjAmt((MSHFlexGrid1), Val(Text20.Text), vTemp) = True Then
                    MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(vTemp), "########0.00"), MsgBoxStyle.Information)

                    Text20.Text = VB6.Format(Val(vTemp), "########0.00")
                    Text20.Focus()
                ElseIf MSHFlexGrid1.Row < MSHFlexGrid1.Rows - 1 Then
                    MSHFlexGrid1.Row = MSHFlexGrid1.Row + 1
                    MSHFlexGrid1.Col = 6
                    SK_ModAdjustBill.SK_SetcursorBillDues_040410((MSHFlexGrid1), (Text20), (Picture3))
                Else
                    Picture3.Visible = False
                    Text20.Visible = False
                    Command1.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' A KeyAscii of 0 means the key was rejected, so it is marked handled and never reaches
        ' the text box.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	Private Sub Text20_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.Leave
		On Error Resume Next
		MSHFlexGrid1.TabStop = True
	End Sub
    ''' <summary>
    ''' Setting Cancel keeps focus in Text20 until the amount passes both the balance check and the
    ''' allocation check.
    ''' </summary>
    Private Sub Text20_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text20.Validating
        Dim Cancel As Boolean = eventArgs.Cancel

        Dim vTemp As Object
        Dim vBillDate As Object

        On Error Resume Next
        vBillDate = MSHFlexGrid1.Row

        If Val(Text20.Text) > Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)) Then
            MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)), "########0.00"), MsgBoxStyle.Information)

            Text20.Text = VB6.Format(Val(MSHFlexGrid1.get_TextMatrix(vBillDate, 4)), "########0.00")
            Text20.Focus()
            ' Cancel is copied back to eventArgs at the end. Setting the local variable alone
            ' would not block the focus change.
            Cancel = True
        ElseIf SK_ModAdjustBill.Sk_InValidAdjAmt((MSHFlexGrid1), Val(Text20.Text), vTemp) = True Then
            MsgBox("Amount Cannot Be More Than " & VB6.Format(Val(vTemp), "########0.00"), MsgBoxStyle.Information)

            Text20.Text = VB6.Format(Val(vTemp), "########0.00")
            Text20.Focus()
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub
End Class
