Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter moves the selected ledger line back into the edit fields, unless a bill adjustment
    ''' exists. Escape returns to the Modify button.
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent
        Dim ppartycode, pname, pcode, idx As Object
        Dim i, j As Object
        Dim CheckAdj As Object
        Dim Trim_Renamed As Object
        On Error Resume Next

        ' Seeks in this handler use the party2 index. Every path leaves through Err, which puts
        ' party1 back.
        Mytable3.Index = "party2"
        If eventArgs.keyAscii = System.Windows.Forms.Keys.Return Then
            If MSHFlexGrid1.Rows > 0 Then
                idx = MSHFlexGrid1.Row
                ppartycode = MSHFlexGrid1.get_TextMatrix(idx, 1) 'CODE
                Mytable3.Seek("=", ppartycode)
                If Not Mytable3.NoMatch Then
                    Trim_Renamed = Text1.Text
                    Mytable3.Index = "party2" ''13.03.2013
                    ' Scans all rows, not just the selected one. The first row whose party has
                    ' accounttype 2 supplies the name and the amount.
                    For i = 0 To MSHFlexGrid1.Rows - 1
                        Mytable3.Seek("=", LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(i, 1))))
                        If Not Mytable3.NoMatch Then
                            If Mytable3.Fields("accounttype").Value = 2 Then
                                pname = Mytable3.Fields("pname").Value
                                ' gross is form-level, so if no row matches it keeps whatever
                                ' value it had before.
                                gross = Val((MSHFlexGrid1.get_TextMatrix(i, 3))) 'GROSS AMT STORED IN FORM LEVEL VARIABLE GLOBALLY
                                Exit For
                            End If
                        End If
                    Next
                    Mytable3.Seek("=", pname)
                    If Not Mytable3.NoMatch Then
                        If Mytable3.Fields("accounttype").Value = 2 Then
                            pcode = Mytable3.Fields("pcode").Value
                        End If
                    End If
                    CheckAdj = gross
                    ' party1 must be active before the adjustment check, which runs against the
                    ' same table.
                    Mytable3.Index = "party1"
                    CheckAdj = SK_ModAdjustBillDAO.Sk_BillAdjValidateDAO(Trim_Renamed, SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR, Db, 1, CheckAdj)
                    ' A found adjustment jumps to Err. The line stays in the grid and the later
                    ' number lookup is skipped.
                    If CheckAdj = True Then
                        MsgBox("Adjustment Present ! Please Check")
                        GoTo Err
                    End If
                End If
                ' Runs when the selected code has no party2 match too; the adjustment check is
                ' then bypassed.
                Combo3.Text = MSHFlexGrid1.get_TextMatrix(idx, 0) 'CR/DR
                Text3.Text = MSHFlexGrid1.get_TextMatrix(idx, 1) 'CODE
                Text4.Text = MSHFlexGrid1.get_TextMatrix(idx, 2) 'PARTY
                Text5.Text = MSHFlexGrid1.get_TextMatrix(idx, 3) 'AMT
                MSHFlexGrid1.set_TextMatrix(idx, 0, "")
                MSHFlexGrid1.set_TextMatrix(idx, 1, "")
                MSHFlexGrid1.set_TextMatrix(idx, 2, "")
                MSHFlexGrid1.set_TextMatrix(idx, 3, "")
                ' Text7 holds the line count and drops by one for each line moved out.
                Text7.Text = CStr(Val(Text7.Text) - 1)
                ' Shifts later rows up over the removed one. With 5 rows and idx 2, rows 3 and 4
                ' move to 2 and 3, then Rows becomes 4.
                For j = idx To MSHFlexGrid1.Rows - 2
                    MSHFlexGrid1.set_TextMatrix(j, 0, MSHFlexGrid1.get_TextMatrix((j + 1), 0))
                    MSHFlexGrid1.set_TextMatrix(j, 1, MSHFlexGrid1.get_TextMatrix((j + 1), 1))
                    MSHFlexGrid1.set_TextMatrix(j, 2, MSHFlexGrid1.get_TextMatrix((j + 1), 2))
                    MSHFlexGrid1.set_TextMatrix(j, 3, MSHFlexGrid1.get_TextMatrix((j + 1), 3))
                Next j
                MSHFlexGrid1.Rows = MSHFlexGrid1.Rows - 1
                SetBalanceV(Me)
            End If
            Text3.Focus()
        ElseIf eventArgs.keyAscii = System.Windows.Forms.Keys.Escape And Command1.Text = "&Modify" Then
            Command1.Enabled = True
            Command3.Enabled = True
            Command1.Focus()
        End If
        ' Runs after every key press, not only Enter or Escape.
        SK_ModGlobalForDAO.SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
Err:
        Mytable3.Index = "party1"
    End Sub

    Private Sub MSHFlexGrid2_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid2.KeyPressEvent
        On Error Resume Next

        If eventArgs.keyAscii = System.Windows.Forms.Keys.Escape Then
            C_ctrl.Focus()
            MSHFlexGrid2.Visible = False
        End If
    End Sub

    Private Sub MSHFlexGrid3_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid3.KeyDownEvent
        On Error Resume Next
        ' Only a bare Escape closes the list. Shifted, Ctrl or Alt variants are ignored.
        If eventArgs.keyCode = System.Windows.Forms.Keys.Escape And eventArgs.shift = 0 Then
            If Text3.ReadOnly = True Then
                Text3.ReadOnly = False
                ' Text15 and the frames are unlocked only when Text3 was read-only.
                If Text15.ReadOnly = True Then
                    Text15.ReadOnly = False
                End If
                If Frame3.Enabled = False Then
                    Frame3.Enabled = True
                End If
                If Frame5.Enabled = False Then
                    Frame5.Enabled = True
                End If
                If Frame1.Enabled = False Then
                    Frame1.Enabled = True
                End If
            End If
            C_ctrl.Focus()
            MSHFlexGrid3.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every edit of the number. It re-reserves it under this window's handle and rebuilds
    ''' the voucher from storage.
    ''' </summary>
    Public Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Dim idx As Object
        Dim mnoss As String
        SK_ModGlobalForDAO.SK_CheckMultiStrSnoDAO(Text1, Text78, "mno", "", "voucher", Db)
        SK_ModGlobalForDAO.SK_SavemultiStrSnoDAO(Text1, "mno", "voucher", Db, CStr(Me.Handle.ToInt32))
        jkfrmAdvPaymentVoucher.Close()
        ' A fresh instance replaces the old one so no state from the previous voucher survives.
        jkfrmAdvPaymentVoucher = New frmMoneyDetailJK
        Call VoucherClear(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl)
        ' Command7 is disabled only for an expense voucher that is not an advance payment.
        If Raddexpense.Checked = True Then
            If cbAdvancePayment.Checked = False Then
                Command7.Enabled = False
            Else
                Command7.Enabled = True
            End If
        Else
            Command7.Enabled = True
        End If
        Call VoucherRecordRead(Me, Text1.Text, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, 0)
        Call rKCheckAccount(Me, MSHFlexGrid1, 1)
        ' The caption shows the code of the first Dr line, or nothing if there is none.
        For idx = 0 To MSHFlexGrid1.Rows - 1
            If MSHFlexGrid1.get_TextMatrix(idx, 0) = "Dr" Then
                mnoss = MSHFlexGrid1.get_TextMatrix(idx, 1)
                Exit For
            End If
        Next idx
        ' "&Accept" means a new voucher, so the caption says Entry; otherwise it says Edit.
        If Command1.Text = "&Accept" Then
            Call dmChangeFrmCaption(Me, "Voucher Entry ", "V.No. ", Text1.Text, mnoss)
        Else
            Call dmChangeFrmCaption(Me, "Voucher Edit ", "V.No. ", Text1.Text, mnoss)
        End If

        SK_ModGlobalForDAO.SK_PrevMultiStrSnoDAO(0, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "")
    End Sub

    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        On Error Resume Next
        Call Text1.SelectAll()
        Text1.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim mnoss As Object
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ' A number reserved elsewhere is refused, and mnoss names who holds it.
            If Not Sk_ModGlobalForDAO.Sk_MultiStrNoCreatableDAO(Text1, "mno", "", "voucher", Db, mnoss, "") Then 'DAOMIG
                MsgBox("Please Try Other Reg No !!!" & Chr(13) & "Reg No Reserved By " & mnoss & " ???", MsgBoxStyle.Information)
                Text1.Focus()
            Else
                ' When the save call returns False, the voucher is cleared and reloaded before
                ' moving on.
                If SK_SavemultiStrSnoDAO(Text1, "mno", "voucher", Db, CStr(Me.Handle.ToInt32)) = False Then 'DAOMIG
                    Call VoucherClear(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl)

                    Call VoucherRecordRead(Me, Text1.Text, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, 0)
                    Combo1.Focus()
                Else
                    Combo1.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        KeyValidate(KeyAscii)
        If KeyAscii = System.Windows.Forms.Keys.Return Then System.Windows.Forms.SendKeys.Send("{tab}")
        eventArgs.KeyChar = Chr(KeyAscii)
        ' A key reduced to 0 is swallowed.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        On Error Resume Next
        Dim MultiDatatype1 As String
        Dim mnoss As Object
        Dim SqlStr As String
        Dim SqlStr1 As Object
        Dim datatypestr As String
        Dim stDate As Date
        ' An unreadable Text2 leaves stDate at its default date, because errors are skipped.
        stDate = CDate(Text2.Text)
        ' F2 is left out here because its branch makes its own lookup after the selection closes.
        If KeyCode <> System.Windows.Forms.Keys.F2 Then
            SK_ModGlobalForDAO.SK_PrevMultiStrSnoDAO(KeyCode, Text1, "", "mno", "", "voucher", Db, stDate, "mdate", 0, 0, 0, False, "") 'DAOMIG
        End If
        If KeyCode = System.Windows.Forms.Keys.Insert Then
            Text2.Text = Format(Date.Now, "dd/MM/yyyy")
        End If
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            ' The 13 headings match the 13 columns selected below, in order.
            SqlStr = "MNO,MDATE,PARTY, NARRATION,MOP,MOPNO,MOPDATE,MOPBANK,PAYABALE AT,GROSS,CLEARDATE,ITEMS,PRINTED"
            datatypestr = "1000,1200,3000,1500,3000,1000,2000"
            MultiDatatype1 = "1,1,1,1,1,1,1,1,11,7"

            ' The comboascdsc setting chooses ascending or descending order. Val() sorts
            ' numerically, so "10" follows "9".
            If Mytable328.Fields("comboascdsc").Value = True Then  'Combo ASCDSC
                ' The DRAMOUNT > 0 filter drops vouchers without a debit line, despite the outer
                ' joins. MOP codes outside C, H, D, E and R show as Null.
                SqlStr1 = "SELECT [VOUCHER].MNO,  Format([VOUCHER].MDATE,'dd/MM/yyyy'),last(PARTY.PNAME) as pname, [VOUCHER].NARRATION, (IIF([VOUCHER].MOP = 'C', 'CASH', IIF([VOUCHER].MOP = 'H', 'CHEQUE', IIF([VOUCHER].MOP = 'D', 'DRAFT', IIF([VOUCHER].MOP = 'E', 'ECS', IIF([VOUCHER].MOP = 'R', 'CARD')))))) AS MODE, [VOUCHER].MOPNO, [VOUCHER].MOPDATE, [VOUCHER].MOPBANK, [VOUCHER].MOPPAY, sum(VOUCHERDETAIL.DRAMOUNT) as dramount, [VOUCHER].CLEARDATE, [VOUCHER].NOOFITEM,[VOUCHER].PRINTCOPY FROM (([VOUCHER] LEFT OUTER JOIN VOUCHERDETAIL ON VOUCHER.MNO = VOUCHERDETAIL.MNO) LEFT OUTER JOIN PARTY ON VOUCHERDETAIL.PCODE = PARTY.PCODE) WHERE  VOUCHERDETAIL.DRAMOUNT > 0 group by [VOUCHER].MNO,  [VOUCHER].MDATE, [VOUCHER].NARRATION, [VOUCHER].MOP, [VOUCHER].MOPNO, [VOUCHER].MOPDATE, [VOUCHER].MOPBANK, [VOUCHER].MOPPAY,  [VOUCHER].CLEARDATE, [VOUCHER].NOOFITEM,[VOUCHER].PRINTCOPY ORDER BY val([VOUCHER].Mno) ASC"
            Else
                SqlStr1 = "SELECT [VOUCHER].MNO, format([VOUCHER].MDATE,'dd/MM/yyyy'),last(PARTY.PNAME) as pname,[VOUCHER].NARRATION, (IIF([VOUCHER].MOP = 'C', 'CASH', IIF([VOUCHER].MOP = 'H', 'CHEQUE', IIF([VOUCHER].MOP = 'D', 'DRAFT', IIF([VOUCHER].MOP = 'E', 'ECS', IIF([VOUCHER].MOP = 'R', 'CARD')))))) AS MODE, [VOUCHER].MOPNO, [VOUCHER].MOPDATE, [VOUCHER].MOPBANK, [VOUCHER].MOPPAY, sum(VOUCHERDETAIL.DRAMOUNT) as dramount, [VOUCHER].CLEARDATE, [VOUCHER].NOOFITEM,[VOUCHER].PRINTCOPY FROM  (([VOUCHER] LEFT OUTER JOIN VOUCHERDETAIL ON VOUCHER.MNO = VOUCHERDETAIL.MNO) LEFT OUTER JOIN PARTY ON VOUCHERDETAIL.PCODE = PARTY.PCODE) WHERE     VOUCHERDETAIL.DRAMOUNT > 0 group by [VOUCHER].MNO,  [VOUCHER].MDATE, [VOUCHER].NARRATION, [VOUCHER].MOP, [VOUCHER].MOPNO, [VOUCHER].MOPDATE, [VOUCHER].MOPBANK, [VOUCHER].MOPPAY,  [VOUCHER].CLEARDATE, [VOUCHER].NOOFITEM,[VOUCHER].PRINTCOPY ORDER BY val([VOUCHER].Mno) DESC"
            End If
            ' -1 from the selection window returns focus to the number box.
            If Sk_MultiColSelectionWindow(Text1, SqlStr1, G_Con, Text2, SqlStr, datatypestr, MultiDatatype1, 0, 0, Nothing, "VOUCHER  SELECTION", 1, 1, "", 0, Nothing, "", "", 0, "", 0, 0, False) = -1 Then
                Text1.SelectAll()
                Text1.Focus()
            End If
            If Sk_MultiStrNoCreatableDAO(Text1, "mno", "", "voucher", Db, mnoss, "") = False Then 'DAOMIG
                MsgBox("Please Try Other Reg No !!!" & Chr(13) & "Reg No Reserved By " & mnoss & " ???", MsgBoxStyle.Information)
                Text1.Focus()
            End If
            SK_ModGlobalForDAO.SK_PrevMultiStrSnoDAO(KeyCode, Text1, "", "mno", "", "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "") 'DAOMIG
        End If
    End Sub

    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        On Error Resume Next

        ' Duplicates are blocked only for new vouchers. The lookup uses the trimmed number.
        If Command1.Text = "&Accept" Then
            Mytable11.Index = "voucher1"
            Mytable11.Seek("=", LTrim(RTrim(Text1.Text)))
            If Not Mytable11.NoMatch Then
                MsgBox("Duplicate No. Not Allowed", , "Voucher")
                Text1.Focus()
            End If
        End If

        Text1.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Text1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text1.Validating
        Dim mnoss As String
        On Error Resume Next
        ' A blank number skips both reservation and validation.
        If Text1.Text.Trim = "" Then Exit Sub

        ' Reservation and reload happen before the numeric checks. A value like "0" is still
        ' reserved, then rejected.
        If Sk_ModGlobalForDAO.Sk_MultiStrNoCreatableDAO(Text1, "mno", "", "voucher", Db, mnoss, "") = False Then
            MsgBox("Please Try Other Reg No !!!" & Chr(13) & "Reg No Reserved By " & mnoss & " ???", MsgBoxStyle.Information)
            eventArgs.Cancel = True
        Else
            If SK_SavemultiStrSnoDAO(Text1, "mno", "voucher", Db, CStr(Me.Handle.ToInt32)) = False Then 'DAOMIG
                Call VoucherClear(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl)

                Call VoucherRecordRead(Me, Text1.Text, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, 0)
            End If
        End If

        If IsNumeric(Text1.Text) = False Then
            ' Non-numeric text is rejected; whitespace alone is let through.
            If (Len(LTrim(RTrim(Text1.Text)))) > 0 Then eventArgs.Cancel = True
            Exit Sub
        End If
        If Val(Text1.Text) <= 0 Then eventArgs.Cancel = True
    End Sub

    Private Sub Text10_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.Enter
        On Error Resume Next
        Call Text10.SelectAll()
    End Sub

    Private Sub Text10_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        On Error Resume Next
        ' Up arrow moves focus to the previous control.
        If KeyCode = System.Windows.Forms.Keys.Up Then
            System.Windows.Forms.SendKeys.Send("+{Tab}")
        End If
    End Sub

    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
