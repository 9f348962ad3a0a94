Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
''' <summary>
''' This form edits one multi-voucher type. It holds the serial number, name, prefix, start number,
''' entry type, shortcut key and default account, plus the Cr and Dr account group lists. Every
''' handler ignores runtime errors through On Error Resume Next.
''' </summary>
Friend Class SK_FrmMultiVchTypeJK
	Inherits System.Windows.Forms.Form
	Private Sub Check3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.Enter
        ' Each focusable control turns Lime on Enter and gets its normal colour back on Leave.
        ' Buttons use Red on Enter instead.
        Check3.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Check3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub Check3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        ' The key is written back so any change to KeyAscii reaches the control. A value of 0
        ' marks the key handled so nothing is inserted.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Check3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.Leave
        Check3.BackColor = System.Drawing.ColorTranslator.FromOle(12640511)
    End Sub
    Private Sub Combo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Enter
        On Error Resume Next
        Combo1.SelectAll()
        Combo1.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Combo1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' KeyF sees the key before upper-casing here. Text2 and Text3 upper-case first.
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Combo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.Leave
        Combo1.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        ' The user is asked to confirm only while Check1 is set. Otherwise the form closes at
        ' once. Answering No leaves the form open with its data untouched.
        If Check1.CheckState = 1 Then
            Dim iResult As Object
            iResult = MsgBox("Reject ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If iResult = MsgBoxResult.Yes Then
                Me.Close()
            End If
            Exit Sub
        End If
        Me.Close()
    End Sub
    Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
        On Error Resume Next
        Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF)
    End Sub
    Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Escape on any of the bottom buttons returns to the serial number box.
        If KeyCode = 27 Then
            Text1.Focus()
        End If
    End Sub
    Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
        On Error Resume Next
        Command1.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        ' Saving, deleting and preparing the form all happen in SK_ModVchtypeMaster, which
        ' receives the whole form.
        Call SK_ModVchtypeMaster.Sk_savevchtype((Me))
    End Sub
    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = 27 Then
            Text1.Focus()
        End If
    End Sub
    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        On Error Resume Next
        Call SK_ModVchtypeMaster.Sk_DeleteVch(Me)
    End Sub
    Private Sub Command3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Enter
        On Error Resume Next
        Command3.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = 27 Then
            Text1.Focus()
        End If
    End Sub
    Private Sub Command3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Leave
        On Error Resume Next
        Command3.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        On Error Resume Next
        ' The Cr group list is List1, with entry box Text11 and hidden box Text7. These three
        ' always travel together.
        Call SK_ModVchtypeMaster.SK_AddAccountItems(List1, Text11, Text7)
    End Sub
    Private Sub Command4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Enter
        On Error Resume Next
        Command4.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Leave
        On Error Resume Next
        Command4.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        On Error Resume Next
        ' The Dr group list is List2, with entry box Text12 and hidden box Text8.
        Call SK_ModVchtypeMaster.SK_AddAccountItems(List2, Text12, Text8)
    End Sub
    Private Sub Command5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Enter
        On Error Resume Next
        Command5.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Leave
        On Error Resume Next
        Command5.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        On Error Resume Next
        Dim myform, x, str As Object

        Call ToChild(Me.Handle.ToInt32, myform.hwnd)
        str = 1
        x = Text10
    End Sub
    Private Sub Command6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Enter
        On Error Resume Next
        Command6.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Leave
        On Error Resume Next
        Command6.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        On Error Resume Next
    End Sub
    Private Sub Command7_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Enter
        On Error Resume Next
        Command7.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command7_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Leave
        On Error Resume Next
        Command7.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        On Error Resume Next
    End Sub
    Private Sub Command8_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Enter
        On Error Resume Next
        Command8.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command8_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Leave
        On Error Resume Next
        Command8.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub SK_FrmMultiVchType_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' KeyPreview is on, so this runs before the focused control sees the key. Check1 is the
        ' flag passed to RejectValidate and later read by Command1_Click. If KeyAscii comes back
        ' as 0, the key is marked handled and the control never gets it.
        Call Sk_ModGlobalForDAO.RejectValidate(KeyAscii, Check1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub SK_FrmMultiVchType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The form is prepared before the Reject and Text1 settings below, so those two settings
        ' are not overwritten.
        Call SK_ModVchtypeMaster.Sk_PrepareMultiVchForm(Me)
        ' Reject must work even while a field is failing validation. Text1, Text10, Text11 and
        ' Text12 cancel their Validating events on bad input, which would otherwise keep focus
        ' from ever reaching this button.
        Command1.CausesValidation = False
        ' Text1 stays out of the tab order at first. Text1_Enter and Text2_Enter turn its TabStop
        ' back on once focus reaches either box.
        Text1.TabStop = False
    End Sub
    Private Sub SK_FrmMultiVchType_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' This is the same check Text1_TextChanged runs first, repeated as the form goes away.
        Call SK_CheckMultiIntSno(Text1, Text9, "sno", "Entype", "Vchtype", G_Con)
    End Sub
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        On Error Resume Next
        ' Double-click and Enter both remove through the same call, so the two paths behave alike.
        Call SK_ModVchtypeMaster.SK_RemoveListItem(List1, Text11, Text7)
    End Sub
    Private Sub List1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles List1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Escape returns to the entry box that feeds this list.
        If KeyCode = 27 Then
            Text11.Focus()
        End If
    End Sub
    Private Sub List1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles List1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Enter removes the selected group. The key itself is still passed on to the list.
        If KeyAscii = 13 Then
            Call SK_ModVchtypeMaster.SK_RemoveListItem(List1, Text11, Text7)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub List2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List2.DoubleClick
        On Error Resume Next
        Call SK_ModVchtypeMaster.SK_RemoveListItem(List2, Text12, Text8)
    End Sub
    Private Sub List2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles List2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Escape returns to the entry box that feeds this list.
        If KeyCode = 27 Then
            Text12.Focus()
        End If
    End Sub
    Private Sub List2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles List2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            Call SK_ModVchtypeMaster.SK_RemoveListItem(List2, Text12, Text8)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub MSHFlexGrid2_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid2.KeyPressEvent
        On Error Resume Next
        ' Keys typed in the grid feed the search, along with Text1, Label11 and Frame6, the frame
        ' that holds the grid.
        Call Sk_Setsearchtext(Me, Text1, Label11, eventArgs.keyAscii, Frame6)
    End Sub
    Private Sub MSHFlexGrid2_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid2.LeaveCell
        On Error Resume Next
        ' This pairs with SelChange. The highlight is reset on the cell being left, so only the
        ' current cell stays marked.
        MSHFlexGrid2.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
    End Sub
    Private Sub MSHFlexGrid2_SelChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid2.SelChange
        On Error Resume Next
        MSHFlexGrid2.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        ' CheckedChanged fires both for the button being cleared and for the one being checked.
        ' This guard makes only the newly checked button apply its settings.
        If eventSender.Checked Then
            On Error Resume Next
            ' Cr Only: the Cr group list (Frame3) is open and the Dr list (Frame4) is closed. The
            ' single default account is on the Dr side, so Label7 reads "Dr Account". Text6 holds
            ' entry type code 1.
            If Option1.Checked = True Then
                Text10.Enabled = True
                Label7.Text = "Dr Account"
                Label7.Enabled = True
                Frame4.Enabled = False
                Frame3.Enabled = True
                Text6.Text = 1
            End If
        End If
    End Sub
    Private Sub Option1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.Enter
        Option1.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Option1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Option1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Enter on any entry type option moves on to the shortcut key box.
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Option1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.Leave
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(12640511)
    End Sub
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            ' Dr Only is the mirror of Cr Only: the Dr list is open, the default account is the Cr
            ' side, and Text6 holds code 2.
            If Option2.Checked = True Then
                Text10.Enabled = True
                Label7.Text = "Cr Account"
                Label7.Enabled = True
                Frame4.Enabled = True
                Frame3.Enabled = False
                Text6.Text = 2
            End If
        End If
    End Sub
    Private Sub Option2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.Enter
        Option2.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Option2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Option2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Option2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.Leave
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(12640511)
    End Sub
    Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            ' Cr/Dr Both: both group lists are open and the single default account box is
            ' disabled. Text6 holds code 3.
            If Option3.Checked = True Then
                Text10.Enabled = False
                Label7.Enabled = False
                Frame4.Enabled = True
                Frame3.Enabled = True
                Text6.Text = 3
            End If
        End If
    End Sub
    Private Sub Option3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.Enter
        Option3.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Option3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Option3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Option3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.Leave
        Option3.BackColor = System.Drawing.ColorTranslator.FromOle(12640511)
    End Sub
    ''' <summary>
    ''' These four calls run on every change to the serial number, in this order. SK_PrevMultiIntSno
    ''' gets key code 0 here, while Text1_KeyUp passes the real key.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Call SK_CheckMultiIntSno(Text1, Text9, "sno", "Entype", "Vchtype", G_Con)
        Call SK_SavemultiIntSno(Text1, "sno", "Vchtype", G_Con)
        Call SK_ModVchtypeMaster.SKV_GetVChtypesno((Me))
        Call SK_PrevMultiIntSno(0, Text1, "sno", "Vchname", "Vchtype", G_Con)
    End Sub
    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        On Error Resume Next
        Text1.SelectAll()
        If Text1.TabStop = False Then
            Text1.TabStop = True
        End If
        Text1.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' F2 (key code 113) opens the grid of existing records, as the Text1 tooltip says.
        If KeyCode = 113 Then Call SK_ModVchtypeMaster.Sk_VchTypeGrid(Me)
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
        ' Escape jumps to the group entry box on the side that is usable. With Dr Only, Frame3 is
        ' disabled, so Text11 cannot take focus.
        If KeyCode = 27 Then
            If Option2.Checked Then
                Text12.Focus()
            Else
                Text11.Focus()
            End If
        End If
    End Sub
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Focus moves on Enter before the key goes through KeyValidate and SK_SerialNoValidate,
        ' which still see and may clear it.
        If KeyAscii = 13 Then Text2.Focus()
        ' KeyValidate may replace the key, and its result is what SK_SerialNoValidate receives.
        KeyAscii = KeyValidate(KeyAscii)
        Call SK_SerialNoValidate(KeyAscii, Check2)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call SK_PrevMultiIntSno(KeyCode, Text1, "sno", "Vchname", "Vchtype", G_Con)
    End Sub
    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        Text1.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Text1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text1.Validating
        ' The cancel flag is copied out here and written back only at EventExitSub. Every early
        ' exit must jump to that label, or the cancel never reaches the form.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim CurrentNo As Object
        On Error Resume Next
        ' CurrentNo is filled by the call and shown in the message when the number cannot be used.
        ' Text1 is the box being validated; the active control is already the next one here.
        If Sk_MultiIntNoCreatable(Text1, "sno", "Vchname", "Vchtype", G_Con, CurrentNo) = False Then
            MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & CurrentNo & " ???", MsgBoxStyle.Information)
            Cancel = True
            GoTo EventExitSub
        End If
        If SK_SavemultiIntSno(Text1, "sno", "Vchtype", G_Con) = False Then
            Cancel = True
            GoTo EventExitSub
        End If
        ' Check2 is a hidden flag, also passed to SK_SerialNoValidate on each key. It is cleared
        ' after the reload, so the record is fetched again only once the flag is set anew.
        If Check2.CheckState = 1 Then
            Call SK_ModVchtypeMaster.SKV_GetVChtypesno((Me))
            Check2.CheckState = 0
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text10_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.DoubleClick
        On Error Resume Next
        Dim Edcode As Object
        Edcode = "Select Pname As B From Party Order By Pname"
        ' The selection window writes the chosen name into Text10, and the name is then checked
        ' against Party.
        Call Sk_Selectionwindow(Text10, Edcode, "ACCOUNT LIST", G_Con, Text10, 0)
        Call SK_Strvalidate(Text10, Text5, "Pcode", "Pname", "Party", G_Con)
    End Sub
    Private Sub Text10_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.Enter
        On Error Resume Next
        Text10.SelectAll()
        Dim prevcontrol As Object
        If prevcontrol <> "" Then Text10.Text = prevcontrol
        prevcontrol = ""

        Text10.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text10_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Edcode As Object
        On Error Resume Next
        ' Letters are upper-cased before the Enter test. Keys other than Enter never reach KeyF in
        ' this box.
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' Enter on a blank or unknown name opens the account list and checks the choice again.
            ' Only a name that is already valid passes Enter on to KeyF.
            If LTrim(RTrim(Text10.Text)) = "" Or SK_Strvalidate(Text10, Text5, "Pcode", "Pname", "Party", G_Con) = False Then
                Edcode = "Select Pname As B From Party Order By Pname"
                Call Sk_Selectionwindow(Text10, Edcode, "ACCOUNT LIST", G_Con, Text10, 0)
                Call SK_Strvalidate(Text10, Text5, "Pcode", "Pname", "Party", G_Con)
            Else
                Call DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text10_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.Leave
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub
    Private Sub Text10_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text10.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        ' A failed lookup cancels validation and keeps focus here. Only controls with
        ' CausesValidation off, such as Reject, can be clicked past it.
        If SK_Strvalidate(Text10, Text5, "Pcode", "Pname", "Party", G_Con) = False Then Cancel = True
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text11_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.DoubleClick
        On Error Resume Next
        Dim Edcode As Object
        Edcode = "Select groupname As B From groupaccount Order By groupname"
        ' The same pick-then-check sequence runs for the Cr group box.
        Call Sk_Selectionwindow(Text11, Edcode, "ACCOUNT GROUP LIST", G_Con, Text11, 0)
        Call SK_Strvalidate(Text11, Text7, "groupaccno", "groupname", "groupaccount", G_Con)
    End Sub
    Private Sub Text11_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.Enter
        On Error Resume Next
        Text11.SelectAll()
        Text11.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text11_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim pflag As Object
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
        ' KeyData \ &H10000 leaves only the modifier bits, and 2 is the Control bit. For example,
        ' Ctrl+A gives KeyData &H20041; \ &H10000 = 2; And 2 = 2, so pflag is True. A plain A
        ' gives 0.
        pflag = CBool(Shift And 2)
        If KeyCode = 65 Then
            If pflag Then
                ' The check comes before SelectedIndex = 0, because index 0 does not exist in an
                ' empty list.
                If Me.List1.Items.Count > 0 Then
                    List1.SelectedIndex = 0
                    List1.Focus()
                End If
            End If
        End If
        ' Escape leaves the box only when it is blank or holds a known group name. It goes on to
        ' the Dr side when both sides are in use, and straight to Accept otherwise.
        If KeyCode = 27 Then
            If LTrim(RTrim(Text11.Text)) = "" Or SK_Strvalidate(Text11, Text7, "groupaccno", "groupname", "groupaccount", G_Con) = True Then
                If Option3.Checked Then
                    Text12.Focus()
                Else
                    Command2.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub Text11_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text11.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Edcode As Object
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' This follows the Text10 rule, but picks from account groups instead of parties.
            If LTrim(RTrim(Text11.Text)) = "" Or SK_Strvalidate(Text11, Text7, "groupaccno", "groupname", "groupaccount", G_Con) = False Then
                Edcode = "Select groupname As B From groupaccount Order By groupname"
                Call Sk_Selectionwindow(Text11, Edcode, "ACCOUNT GROUP LIST", G_Con, Text11, 0)
                Call SK_Strvalidate(Text11, Text7, "groupaccno", "groupname", "groupaccount", G_Con)
            Else
                Call DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text11_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.Leave
        Text11.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub
    Private Sub Text11_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text11.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        ' This works the same as Text10_Validating, for the Cr group box.
        If SK_Strvalidate(Text11, Text7, "groupaccno", "groupname", "groupaccount", G_Con) = False Then Cancel = True
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text12_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.DoubleClick
        On Error Resume Next
        Dim Edcode As Object
        Edcode = "Select groupname As B From groupaccount Order By groupname"
        ' The same pick-then-check sequence runs for the Dr group box.
        Call Sk_Selectionwindow(Text12, Edcode, "ACCOUNT GROUP LIST", G_Con, Text12, 0)
        Call SK_Strvalidate(Text12, Text8, "groupaccno", "groupname", "groupaccount", G_Con)
    End Sub
    Private Sub Text12_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.Enter
        On Error Resume Next
        Text12.SelectAll()
        Text12.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text12_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim pflag As Object
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
        pflag = CBool(Shift And 2)
        If KeyCode = 65 Then
            If pflag Then
                If Me.List2.Items.Count > 0 Then
                    List2.SelectedIndex = 0
                    List2.Focus()
                End If
            End If
        End If
        ' The Dr box is the last entry box, so Escape goes straight to Accept, again only when the
        ' box is blank or valid.
        If KeyCode = 27 Then
            If LTrim(RTrim(Text12.Text)) = "" Or SK_Strvalidate(Text12, Text8, "groupaccno", "groupname", "groupaccount", G_Con) = True Then
                Command2.Focus()
            End If
        End If
    End Sub
    Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Edcode As Object
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' This is the same rule as Text11, for the Dr group box and its hidden companion
            ' Text8.
            If LTrim(RTrim(Text12.Text)) = "" Or SK_Strvalidate(Text12, Text8, "groupaccno", "groupname", "groupaccount", G_Con) = False Then
                Edcode = "Select groupname As B From groupaccount Order By groupname"
                Call Sk_Selectionwindow(Text12, Edcode, "ACCOUNT GROUP LIST", G_Con, Text12, 0)
                Call SK_Strvalidate(Text12, Text8, "groupaccno", "groupname", "groupaccount", G_Con)
            Else
                Call DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text12_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.Leave
        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub
    Private Sub Text12_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text12.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        ' This works the same as Text10_Validating, for the Dr group box.
        If SK_Strvalidate(Text12, Text8, "groupaccno", "groupname", "groupaccount", G_Con) = False Then Cancel = True
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Enter
        On Error Resume Next
        Text2.SelectAll()
        ' Reaching the name box also puts Text1 back into the tab order, in case it was never
        ' entered directly.
        If Text1.TabStop = False Then
            Text1.TabStop = True
        End If
        Text2.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' The Up arrow (38) returns to the serial number box.
        If KeyCode = 38 Then Text1.Focus()
    End Sub
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
        Text2.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Text3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Enter
        On Error Resume Next
        Text3.SelectAll()
        Text3.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        ' A typed single quote (39) is dropped, so no prefix can be typed with one.
        If KeyAscii = 39 Then KeyAscii = 0
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Leave
        Text3.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Text4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Enter
        On Error Resume Next
        Text4.SelectAll()
        Text4.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Here KeyF sees the raw key before KeyValidate. The serial number box runs KeyValidate
        ' without KeyF.
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        KeyAscii = KeyValidate(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Leave
        Text4.BackColor = System.Drawing.Color.White
    End Sub
End Class
