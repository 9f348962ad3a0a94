Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form

    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.Panel
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Text12 As System.Windows.Forms.MaskedTextBox
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Text13 As System.Windows.Forms.TextBox
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text20 As System.Windows.Forms.MaskedTextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Sk_AdjustGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Txttaxamt As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents txtonamt As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents txtpartytype As System.Windows.Forms.TextBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' When unchecked, Command7 is enabled only if CheckAccount on MSHFlexGrid1 returns more than
    ''' zero, and Command9 is hidden. When checked, Command7 is disabled and Command9 shows only if
    ''' its Tag is a nonzero number.
    ''' </summary>
    Private Sub cbAdvancePayment_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbAdvancePayment.CheckStateChanged
        On Error Resume Next
        Dim gl As Object
        If cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gl = CheckAccount(MSHFlexGrid1, 2, 1)
            If gl > 0 Then
                Command7.Enabled = True
            Else
                Command7.Enabled = False
            End If
            Command9.Visible = False
        Else
            If Val(Command9.Tag) = 0 Then
                Command9.Visible = False
            Else
                Command9.Visible = True
            End If
            Command7.Enabled = False
        End If
        ' This runs after the branch above so that Raddexpense overrides it. Command7 stays
        ' disabled even when CheckAccount found an account.
        If cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            If Raddexpense.Checked = True Then Command7.Enabled = False
        End If
    End Sub

    Private Sub cbAdvancePayment_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cbAdvancePayment.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        On Error Resume Next
        ' Key code 38 is Up arrow. Shift+Tab moves focus back to the previous control.
        If KeyCode = 38 Then
            System.Windows.Forms.SendKeys.Send("+{Tab}")
        End If
    End Sub

    Private Sub ChkCreditinput_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCreditinput.CheckStateChanged
        On Error Resume Next
        ' Credit input and advance payment exclude each other. Unchecking cbAdvancePayment here
        ' raises its own CheckStateChanged when its state changes, which re-evaluates Command7 and
        ' Command9.
        If ChkCreditinput.CheckState = System.Windows.Forms.CheckState.Checked Then
            cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Unchecked
            cbAdvancePayment.Enabled = False
        Else
            cbAdvancePayment.Enabled = True
        End If
    End Sub

    Private Sub Combo1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.TextChanged
        On Error Resume Next
        ' The comparison trims and upper-cases the text. Only CHEQUE, D.DRAFT, ECS and CARD turn
        ' on the instrument fields. Any other text, including an empty box, turns them off.
        If UCase(LTrim(RTrim(Combo1.Text))) = "CHEQUE" Or UCase(LTrim(RTrim(Combo1.Text))) = "D.DRAFT" Or UCase(LTrim(RTrim(Combo1.Text))) = "ECS" Or UCase(LTrim(RTrim(Combo1.Text))) = "CARD" Then
            Label12.Enabled = True
            Label13.Enabled = True
            Label14.Enabled = True
            Label15.Enabled = True
            Label16.Enabled = True
            Text11.Enabled = True
            Text12.Enabled = True
            Text13.Enabled = True
            Text14.Enabled = True
            Text20.Enabled = True
        Else
            Label12.Enabled = False
            Label13.Enabled = False
            Label14.Enabled = False
            Label15.Enabled = False
            Label16.Enabled = False
            Text11.Enabled = False
            Text12.Enabled = False
            Text13.Enabled = False
            Text14.Enabled = False
            Text20.Enabled = False
        End If
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        On Error Resume Next
        ' On a list selection, every mode except CASH leaves the instrument fields enabled.
        Label12.Enabled = True
        Label13.Enabled = True
        Label14.Enabled = True
        Label15.Enabled = True
        Label16.Enabled = True
        Text11.Enabled = True
        Text12.Enabled = True
        Text13.Enabled = True
        Text14.Enabled = True
        Text20.Enabled = True
        If UCase(LTrim(RTrim(Combo1.Text))) = "CASH" Then
            Label12.Enabled = False
            Label13.Enabled = False
            Label14.Enabled = False
            Label15.Enabled = False
            Label16.Enabled = False
            Text11.Enabled = False
            Text12.Enabled = False
            Text13.Enabled = False
            Text14.Enabled = False
            Text20.Enabled = False
        End If
    End Sub

    Private Sub Combo1_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.DropDown
        On Error Resume Next
        DrpCm = True
    End Sub

    Private Sub Combo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Enter
        On Error Resume Next
        Combo1.AllowDrop = True
        Combo1.BackColor = System.Drawing.Color.Lime
        Call SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
    End Sub

    Private Sub Combo1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            SendKeys.Send("{tab}")
        End If
        If KeyAscii = 27 Then
            If DrpCm = True Then
                DrpCm = False
            Else
                Combo3.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Combo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Leave
        On Error Resume Next
        ' This check is case-sensitive and untrimmed, so only the exact text "Cash" disables the
        ' fields. Leaving the box never enables them.
        If Combo1.Text = "Cash" Then
            Label12.Enabled = False
            Label13.Enabled = False
            Label14.Enabled = False
            Label15.Enabled = False
            Label16.Enabled = False
            Text11.Enabled = False
            Text12.Enabled = False
            Text13.Enabled = False
            Text14.Enabled = False
            Text20.Enabled = False
        End If
        Combo1.BackColor = System.Drawing.Color.White
    End Sub


    Private Sub Combo1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Combo1.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        Dim x, i, n
        x = Combo1.Text
        i = 0
        ' Every item is compared with the exact text, case included. Text matching no item cancels
        ' validation and keeps focus in Combo1.
        For n = 0 To Combo1.Items.Count - 1
            If x = VB6.GetItemString(Combo1, n) Then
                i = 1
            End If
        Next

        If i = 0 Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub Combo3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.SelectedIndexChanged
        On Error Resume Next
        Dim gl
        gl = Combo3.Text


        ' This check is case-sensitive. Selecting "Dr" clears and locks the credit box Text5, and
        ' "Cr" clears and locks the debit box Text4, so only one side ever holds an amount. Other
        ' text leaves both boxes unchanged.
        Select Case gl
            Case "Dr"
                Text5.Enabled = False
                Text5.Text = ""
                Text4.Enabled = True
            Case "Cr"
                Text4.Enabled = False
                Text4.Text = ""
                Text5.Enabled = True
        End Select
    End Sub

    Private Sub Combo3_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.DropDown
        On Error Resume Next
        DrpCm = True
    End Sub

    Private Sub Combo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.Enter
        On Error Resume Next
        ' The buttons are re-enabled only while Command1 shows its "&Modify" caption.
        If Command1.Text = "&Modify" Then
            Command1.Enabled = True
            Command3.Enabled = True
        End If
        Combo3.AllowDrop = True
        Combo3.BackColor = System.Drawing.Color.Lime
        Call SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
    End Sub

    Private Sub Combo3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyDown
        On Error Resume Next
        If eventArgs.KeyCode = Keys.A And eventArgs.Modifiers = Keys.Control Or eventArgs.KeyCode = Keys.F9 And eventArgs.Shift = 0 Then
            MSHFlexGrid1.Focus()

        End If

    End Sub

    Private Sub Combo3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Dim cf As Object
        If KeyAscii = 13 Then
            ' Enter on an empty Combo3 finishes the entry only when Text6 equals Text8 and Text8
            ' is above zero. For example, 500 and 500 enables Command1 and Command3. Since Val
            ' returns 0 for blank text, 0 and 0 or two empty boxes keep focus in Combo3.
            If Len(LTrim(RTrim(Combo3.Text))) = 0 Then
                If Val(Text6.Text) = Val(Text8.Text) And Val(Text8.Text) > 0 Then

                    Command1.Enabled = True
                    Command3.Enabled = True
                    Text15.Focus()
                Else
                    Combo3.Focus()
                End If
            Else
                cf = UCase(Combo3.Text)
                ' DR or CR in any case moves on. Any other text keeps focus here.
                If cf = "DR" Or cf = "CR" Then
                    System.Windows.Forms.SendKeys.Send("{TAB}")
                Else
                    Combo3.Focus()
                End If

            End If
        End If

        If KeyAscii = 27 Then
            If DrpCm = True Then
                DrpCm = False
            ElseIf Val(Text6.Text) = Val(Text8.Text) And Val(Text8.Text) > 0 Then
                Command1.Enabled = True
                Command3.Enabled = True
                Command1.Focus()
            Else
                Command2.Focus()
            End If
        End If
        ' This call runs on every key press in Combo3, not only on Enter or Esc.
        Call SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Combo3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.Leave
        Combo3.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Combo3_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Combo3.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        Dim gl
        ' Upper-casing lets "dr" or "cr" pass validation, which the case-sensitive Select in
        ' SelectedIndexChanged would not match. Any other value, empty included, cancels
        ' validation.
        gl = UCase(Combo3.Text)

        Select Case gl
            Case "DR"
                Text5.Enabled = False
                Text5.Text = ""
                Text4.Enabled = True

            Case "CR"

                Text4.Enabled = False
                Text4.Text = ""
                Text5.Enabled = True
            Case Else

                Cancel = True
        End Select
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub Combo6_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo6.DropDown
        On Error Resume Next
        DrpCm = True
    End Sub

    Private Sub Combo6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo6.Enter
        On Error Resume Next
        ' The list is rebuilt from Mytable52 each time Combo6 gets focus. MoveFirst is skipped on
        ' an empty recordset, which leaves Combo6 empty.
        If Mytable52.RecordCount > 0 Then Mytable52.MoveFirst()
        Combo6.Items.Clear()

        Do While Not Mytable52.EOF
            ' Str puts a leading space before a positive number, hence the trim. A district named
            ' North with number 12 appears as "North  12", with two spaces.
            Combo6.Items.Add(Mytable52.Fields("districtname").Value + "  " + LTrim(RTrim(Str(Mytable52.Fields("districtno").Value))))
            Mytable52.MoveNext()
        Loop
        Combo6.AllowDrop = True
    End Sub


    Private Sub Combo6_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo6.KeyDown, Command5.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier bits sit above the key code: Shift is &H10000, Ctrl &H20000 and Alt &H40000.
        ' Ctrl+A gives KeyData &H20041, and &H20041 \ &H10000 = 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Ctrl+A or F9 moves to List1 and selects its first row. On an empty List1, SetSelected
        ' fails and On Error Resume Next skips it.
        If Shift = 2 And KeyCode = Asc("A") Or Shift = 0 And KeyCode = Keys.F9 Then
            List1.Focus()
            List1.SetSelected(0, True)
        End If
        If KeyCode = Keys.Escape And Shift = 0 Then
            If DrpCm = True Then
                DrpCm = False
            Else
                ' The frames are re-enabled before Focus is called, because a control inside a
                ' disabled container cannot take focus. Frame8 is hidden only after focus has left
                ' it.
                Frame1.Enabled = True
                Frame3.Enabled = True
                Frame4.Enabled = True
                Frame5.Enabled = True
                Text15.Focus()
                Frame8.Visible = False
            End If
        End If
    End Sub

    Private Sub Combo6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            System.Windows.Forms.SendKeys.Send("{tab}")
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
