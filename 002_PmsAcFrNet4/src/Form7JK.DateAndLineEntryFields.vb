Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Partial Friend Class Form7JK
	Inherits System.Windows.Forms.Form
	
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Label23 As System.Windows.Forms.Label
	
	
    ''' <summary>
    ''' Normalizes the masked date and accepts an empty mask, but keeps focus here on any other text
    ''' that is not a date. While Command1 reads "&amp;Accept", a valid date also fills Text10 with
    ''' a suggested voucher number.
    ''' </summary>
    Private Sub Text2_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text2.Validating
Dim Cancel As Boolean = eventArgs.Cancel
        Dim bl As Object
        Dim Check As Object
        Dim StrStr As String
        On Error Resume Next
        ' Converts the mask text first so that IsDate below checks the converted form.
        Text2.Text = Sk_MaskDateConversion(Text2.Text)
        If Not IsDate(Text2.Text) Then
            bl = DateFormatDllClass1_definst.IsMaskDateBlank(Text2)
            If bl = False Then
                Cancel = True
                Text2.Focus()
            End If
            GoTo eventexit
        End If
        Check = DateCheck(Text2)
        ' A DateCheck result of 1 rejects the date, but the reformat below still runs.
        If Check = 1 Then Cancel = True
        Text2.Text = CStr(DateFormatDllClass1_definst.DateFormat(Text2))
        If Command1.Text = "&Accept" Then
            ' With prodid 2, numbering runs across all vouchers. With prodid 3, it restarts for
            ' each voucher date. A maximum that is not above zero gives "1".
            If Mytable1000.Fields("prodid").Value = 2 Then
                mytemp = Db.OpenRecordset("select max(numberd) as pw from voucher", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Not IsDBNull(mytemp.Fields("pw").Value) AndAlso mytemp.Fields("pw").Value > 0 Then
                    Text10.Text = mytemp.Fields("pw").Value + 1
                Else
                    Text10.Text = "1"
                End If
            ElseIf Mytable1000.Fields("prodid").Value = 3 Then
                Text1.Visible = False
                Text10.Visible = True
                Text2.Focus()
                ' The Mid positions 4, 1 and 7 read month, day and year from a day/month/year
                ' layout of this text.
                StrStr = VB6.Format(CDate(Text2.Text), "dd/MM/yyyy")
                ' The month comes first in the # literal because Jet reads # dates in
                ' month-day-year order. The dd/MM/yyyy text is reordered to MM-dd-yyyy.
                mytemp = Db.OpenRecordset("select max(numberd) as pw from voucher where mdate=#" & Mid(StrStr, 4, 2) & "-" & Mid(StrStr, 1, 2) & "-" & Mid(StrStr, 7, 4) & "#", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Not IsDBNull(mytemp.Fields("pw").Value) AndAlso mytemp.Fields("pw").Value > 0 Then
                    Text10.Text = mytemp.Fields("pw").Value + 1
                Else
                    Text10.Text = "1"
                End If
            End If
        End If
eventexit:
		eventArgs.Cancel = Cancel
	End Sub
    Private Sub Text20_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.Enter
        On Error Resume Next
        Text20.SelectAll()
        Text20.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text20_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Moves the modifier bits down to a VB6-style mask. Keys.Shift (&H10000) gives 1,
        ' Keys.Control (&H20000) gives 2 and Keys.Alt (&H40000) gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Key code 38 is the Up arrow, which moves focus back one control.
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Enter moves focus forward, the same way Tab does.
        If KeyAscii = 13 Then SendKeys.Send("{tab}")
        eventArgs.KeyChar = Chr(KeyAscii)
        ' A key code of zero swallows the keystroke.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub Text20_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text20.Leave
        On Error Resume Next
        Text20.SelectionLength = 0
        Text20.BackColor = System.Drawing.Color.White
    End Sub
	
    Private Sub Text20_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text20.Validating
Dim Cancel As Boolean = eventArgs.Cancel
        Dim Check As Object
        Dim bl As Object
        On Error Resume Next
        ' Same rule as the voucher date: an empty mask passes, and any other non-date keeps focus
        ' here.
        If Not IsDate(Text20.Text) Then
            bl = DateFormatDllClass1_definst.IsMaskDateBlank(Text20)
            If bl = False Then
                Cancel = True
                Text20.Focus()
            End If
            GoTo eventexit
        End If
        Check = DateCheck(Text20)
        If Check = 1 Then Cancel = True
        Text20.Text = CStr(DateFormatDllClass1_definst.DateFormat(Text20))
eventexit:
		eventArgs.Cancel = Cancel
	End Sub
	
    Private Sub Text27_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text27_KeyPress(ByRef KeyAscii As Short)
        On Error Resume Next
        If KeyAscii = 13 Then SendKeys.Send("{tab}")
    End Sub
	
    Private Sub Text3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.TextChanged
        On Error Resume Next
        ' The balance display follows every edit of the party name.
        SetBalanceV(Me)
    End Sub
    Private Sub Text3_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.DoubleClick
        On Error Resume Next
        dmLoadCompanyListForVHR(Me)
    End Sub
	
    Private Sub Text3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Enter
        Dim STemp As Object
        Dim PCode As Integer
        Dim dr_cr As Object
        Dim PDate As Date
        Dim N1date As Date
        Dim stype As Object
        On Error Resume Next
        Dim mundate As Object
        If STemp <> "" Then
            Text3.Text = STemp
            STemp = ""
        End If
        ' Seek only works after an index is set. "party2" is the index used to look up the trimmed
        ' party name.
        Mytable3.Index = "party2"
        If Len(Text3.Text) >= 0 Then Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text)
        mundate = LTrim(RTrim(Text3.Text))
        Mytable3.Seek("=", mundate)
        If Not Mytable3.NoMatch Then
            PCode = Mytable3.Fields("pcode").Value
            ' The balance is fetched only while Label23 is shown.
            If Label23.Visible = True Then
                PDate = CDate(Text2.Text)
                ' Passes the day after the voucher date. An OA value of 45000 becomes 45001.
                N1date = System.DateTime.FromOADate(PDate.ToOADate + 1)
                stype = 1
                mundate = 1
                dr_cr = ReturnBalance((PCode), (N1date), stype, mundate)
            End If
            ' A positive balance shows as debit. Zero and negative balances show as credit with
            ' the sign dropped, so -1250.5 becomes "1250.50 Cr.".
            If dr_cr > 0 Then
                Label23.Text = VB6.Format(Str(dr_cr), "########0.00") & " Dr."
            Else
                Label23.Text = VB6.Format(Str(dr_cr * (-1)), "########0.00") & " Cr."
            End If
        End If
        Text3.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim C_value As Object
        Dim pcode As Short
        On Error Resume Next
        Mytable3.Index = "party2"
        ' F11 without Shift copies a cheque number into Text11, but only when the returned number
        ' is non-zero.
        If (KeyCode = System.Windows.Forms.Keys.F11) And eventArgs.Shift = 0 Then
            C_value = ReturnCheQueNoForVoucher(Text3.Text, 0)
            If C_value <> 0 Then Text11.Text = C_value
        End If
        Dim mundate As Object
        ' Ctrl+E, or F12 without Shift, shows the party ledger up to the voucher date in
        ' MSHFlexGrid2. It also records Text3 in C_ctrl.
        If ((KeyCode = System.Windows.Forms.Keys.E) And eventArgs.Control) Or (eventArgs.Shift = 0 And KeyCode = System.Windows.Forms.Keys.F12) Then
            mundate = LTrim(RTrim(Text3.Text))
            Mytable3.Seek("=", mundate)
            If Not Mytable3.NoMatch Then
                C_ctrl = Text3
                pcode = Mytable3.Fields("pcode").Value
                PartyLedgerOnGrid(pcode, "", Text2.Text, MSHFlexGrid2)
            End If
        End If
        ' Switches the index back to "party1" once the name lookups are done.
        Mytable3.Index = "party1"
        If (KeyCode = System.Windows.Forms.Keys.Up) Then SendKeys.Send("+{Tab}")
        ' The same keys also open the ageing view in MSHFlexGrid3.
        If (eventArgs.Control And KeyCode = System.Windows.Forms.Keys.E) Or (eventArgs.Shift = 0 And KeyCode = System.Windows.Forms.Keys.F12) Then
            MSHFlexGrid3.Visible = True
            AgeOutPartyForVoucher(Me)
        End If
    End Sub
	
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim PCode As Integer
        Dim PDate As Date
        Dim N1date As Date
        Dim dr_cr As Object
        Dim stype As Object
        On Error Resume Next
        ' Letters a to z (97 to 122) are uppercased. Validation compares the uppercased text with
        ' pname exactly, so only names stored in capitals can match.
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If KeyAscii = 13 Then
            Dim mundate As Object
            ' Enter on an empty party box opens the company list instead of looking a name up.
            If Text3.Text = "" Then
                dmLoadCompanyListForVHR(Me)
            Else
                ' The balance is looked up on Enter only when showcurrentbal is set.
                If Mytable328.Fields("showcurrentbal").Value = True Then
                    Mytable3.Index = "party2"
                    mundate = LTrim(RTrim(Text3.Text))
                    Mytable3.Seek("=", mundate)
                    If Not Mytable3.NoMatch Then
                        PCode = Mytable3.Fields("pcode").Value
                        If Label23.Visible = True Then
                            PDate = CDate(Text2.Text)
                            N1date = System.DateTime.FromOADate(PDate.ToOADate + 1)
                            stype = 1
                            mundate = 1
                            dr_cr = ReturnBalance((PCode), (N1date), stype, mundate)
                        End If
                        If dr_cr > 0 Then
                            Label23.Text = VB6.Format(Str(dr_cr), "########0.00") & " Dr."
                        Else
                            Label23.Text = VB6.Format(Str(dr_cr * (-1)), "########0.00") & " Cr."
                        End If
                    Else
                        MsgBox("Account Not Found", MsgBoxStyle.OkOnly, "Ledger")
                        Text3.Focus()
                    End If
                    Mytable3.Index = "party1"
                End If
                DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        ElseIf KeyAscii = 27 Then
            ' Escape on a blank party jumps to Text15. Escape with a name present does nothing
            ' here.
            If Len(LTrim(RTrim(Text3.Text))) = 0 Then Text15.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub Text3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Leave
        Text3.BackColor = System.Drawing.Color.White
    End Sub
	
    Private Sub Text3_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text3.Validating
Dim Cancel As Boolean = eventArgs.Cancel
        Dim F_Check As Object
        Dim mystring2 As Access.Dao.Recordset
        Dim Mrecord As Short
        On Error Resume Next
        ' A blank party passes validation.
        If Len(LTrim(RTrim(Text3.Text))) > 0 Then
            F_Check = 0
            ' The entry type decides the accounts offered and which amount box is open. CR opens
            ' Text5, and DR opens Text4.
            Select Case UCase(Combo3.Text)
                Case "CR"
                    ' For CR, the accepted accounts belong to groups 11, 16 and 17, or to groups
                    ' directly under them. Deeper subgroups are not included.
                    mystring2 = Db.OpenRecordset("select party.* from party where accounttype in (select groupaccount.groupaccno from groupaccount where ((groupaccno = 11 or groupunder = 11) or (groupaccno = 16 or groupunder = 16) or (groupaccno = 17 or groupunder = 17))) order by pname", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                    Text5.Enabled = True
                    Text4.Enabled = False
                Case "DR"
                    mystring2 = Db.OpenRecordset("select party.* from party where accounttype in (select groupaccount.groupaccno from groupaccount where (groupaccno not in (16, 17) and (groupunder is null or groupunder not in (16, 17)))) order by pname ", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                    Text5.Enabled = False
                    Text4.Enabled = True
            End Select
            Dim mystr01 As Object = UCase(LTrim(RTrim(Text3.Text)))
            ' Any entry type other than CR or DR leaves mystring2 unset. The error is skipped,
            ' Mrecord stays 0 and the name is rejected. Before MoveLast, a dynaset's RecordCount
            ' only shows whether any row exists, which is all this test uses.
            Mrecord = mystring2.RecordCount
            If Mrecord > 0 Then
                mystring2.MoveFirst()
                Do While mystring2.EOF <> True
                    ' The loop keeps scanning after a match. Any exact match is enough.
                    If mystr01 = mystring2.Fields("pname").Value Then F_Check = 1
                    mystring2.MoveNext()
                Loop
            End If
            If F_Check = 0 Then Cancel = True
        End If
eventexit:
		eventArgs.Cancel = Cancel
	End Sub
	
    Private Sub Text34_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text34_KeyPress(ByRef KeyAscii As Short)
        On Error Resume Next
        If KeyAscii = 13 Then SendKeys.Send("{tab}")
    End Sub
	
    Private Sub Text4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.TextChanged
        On Error Resume Next
        ' Saving is enabled only when the type and party are filled in, the debit is above zero
        ' and the credit is zero. For example, "250" here with Text5 empty enables Command4, and a
        ' value in both boxes disables it.
        If Combo3.Text <> "" And Text3.Text <> "" And Val(Text4.Text) > 0 And Val(Text5.Text) = 0 Then
            Command4.Enabled = True
            Text4.Enabled = True
        ElseIf Val(Text4.Text) = 0 Then
            Command4.Enabled = False
            Text4.Enabled = True
        Else
            Command4.Enabled = False
        End If
    End Sub
	
    Private Sub Text4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Enter
        On Error Resume Next
        If Combo3.Text <> "" And Text3.Text <> "" And Val(Text4.Text) > 0 Then
            Command4.Enabled = True
            Text4.Enabled = True
            If Len(Text4.Text) >= 0 Then Text4.SelectionLength = Len(Text4.Text)
        ElseIf Val(Text4.Text) = 0 Then
            Command4.Enabled = False
            Text4.Enabled = True
            If Len(Text4.Text) >= 0 Then Text4.SelectionLength = Len(Text4.Text)
        Else
            Command4.Enabled = False
        End If
        Text4.BackColor = System.Drawing.Color.Lime
    End Sub
	
    Private Sub Text4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            ' Enter advances only once a positive amount is typed.
            If Val(Text4.Text) > 0 Then SendKeys.Send("{TAB}")
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub Text4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Leave
        On Error Resume Next
        ' Shows the amount with two decimals when focus leaves.
        Text4.Text = VB6.Format(Text4.Text, "#########0.00")
        Text4.BackColor = System.Drawing.Color.White
    End Sub
	
    Private Sub Text4_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text4.Validating
Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        ' An empty amount is allowed. Non-numeric text and negative values are rejected. Anything
        ' else is rewritten with two decimals, so "12.5" becomes "12.50".
        If Not IsNumeric(Text4.Text) Then
            If Len(LTrim(RTrim(Text4.Text))) > 0 Then Cancel = True
        ElseIf Val(Text4.Text) < 0 Then
            Cancel = True
        Else
            Text4.Text = VB6.Format(Val(Text4.Text), "########0.00")
        End If
eventexit:
		eventArgs.Cancel = Cancel
	End Sub
	
    Private Sub Text46_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text46_KeyPress(ByRef KeyAscii As Short)
        On Error Resume Next
        If KeyAscii = 13 Then SendKeys.Send("{tab}")
    End Sub
	
    Private Sub Text47_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text47_KeyPress(ByRef KeyAscii As Short)
        On Error Resume Next
        If KeyAscii = 13 Then SendKeys.Send("{tab}")
    End Sub
	
    Private Sub Text5_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.TextChanged
        On Error Resume Next
        ' Mirrors the debit rule: a credit above zero with a zero debit enables saving.
        If Combo3.Text <> "" And Text3.Text <> "" And Val(Text5.Text) > 0 And Val(Text4.Text) = 0 Then
            Command4.Enabled = True
            Text5.Enabled = True
        ElseIf Val(Text5.Text) = 0 Then
            Command4.Enabled = False
            Text5.Enabled = True
        Else
            Command4.Enabled = False
        End If
    End Sub
	
    Private Sub Text5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Enter
        On Error Resume Next
        If Combo3.Text <> "" And Text3.Text <> "" And Val(Text5.Text) > 0 Then
            Command4.Enabled = True
            Text5.Enabled = True
            If Len(Text5.Text) >= 0 Then Text5.SelectionLength = Len(Text5.Text)
        ElseIf Val(Text5.Text) = 0 Then
            Command4.Enabled = False
            Text5.Enabled = True
            If Len(Text5.Text) >= 0 Then Text5.SelectionLength = Len(Text5.Text)
        Else
            Command4.Enabled = False
        End If
        Text5.BackColor = System.Drawing.Color.Lime
    End Sub
	
    Private Sub Text5_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = 38 Then SendKeys.Send("+{Tab}")
    End Sub
	
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 13 Then
            ' Enter advances only once a positive credit is typed.
            If Val(Text5.Text) > 0 Then SendKeys.Send("{TAB}")
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
End Class
