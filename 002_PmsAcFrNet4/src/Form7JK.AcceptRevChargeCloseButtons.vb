Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class Form7JK
	Inherits System.Windows.Forms.Form
	Public WithEvents LblGstinNo As System.Windows.Forms.Label
	Public WithEvents LabelAdj As System.Windows.Forms.Label


    ''' <summary>
    ''' Confirms and saves the voucher, or saves changes to it. Expense vouchers for a party with no
    ''' GSTIN must pass the reverse-charge dialog first, and a dialog status of "0" cancels the
    ''' save.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        If (cbAdvancePayment.Checked = False) Then
            If (Raddexpense.Checked = True) Then
                If LblGstinNo.Text.Trim() = "" Then
                    Call Command10_Click(Command10, New System.EventArgs())
                    If pmsFrmRevChargVhrobjControl.Lblstatus.Text = "0" Then
                        Command1.Focus()
                        Exit Sub
                    End If
                End If
            End If
        End If

        Call SK_PrevMultiStrSnoDAO((0), Text1, (""), "mno", (""), "voucher", Db, Text2.Text, "mdate", 0, 0, 0, False, "") ' MULTI RECORD AVAIBLE CHECK AND PREVIOUS MONTH LOCK

        ' This is checked again after the lock check, so a disabled Accept/Modify button ends the
        ' save here.
        If Not Command1.Enabled Then Exit Sub

        ' A result of 2 cancels the save. Any other result continues.
        Dim VoucherCheckResult = VoucherCheck(Form7)
        If VoucherCheckResult = 2 Then Exit Sub

        'Checking if enter Duplicate DD Cheque No.
        If asCheckDuplicateDDCheque() = 1 Then
            Exit Sub
        End If

        If cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' For advance payments, the voucher is read into the advance-payment form and checked
            ' before the user is asked to confirm.
            Call VoucherRecordRead(Me, (Text1.Text), jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, 1)
            Call jkCheckAdvancePayment(0)
        End If

        Dim ans As Object
        Dim msg As String
        Dim x As Object
        Dim V As Object
        Dim ctr As Object
        Dim pcode As Object
        Dim nam As Object
        Dim i As Object
        Dim p As Object


        ' 36 is Yes/No buttons (4) plus the question icon (32).
        ans = 36
        msg = LTrim(RTrim(Command1.Text))
        ' Mid from position 2 drops the leading "&" accelerator. "&Accept" becomes "    Accept !!!
        ' " followed by a new line and "Are You Sure ?".
        nam = VB.Space(4) & Mid(msg, 2, Len(msg)) & " !!! " & Chr(13) & "Are You Sure ?"
        x = MsgBox(nam, ans)


        ' Declining discards the advance-payment detail form.
        If x = MsgBoxResult.No Then
            jkfrmAdvPaymentVoucher.Close()
            Exit Sub
        End If

        If x = MsgBoxResult.Yes Then
            nam = Text1.Text
            Call WriteUserlog(Me.Text, nam, "", "", "", "", "")
            If (Command1.Text = "&Accept") Then V = 1
            If (Command1.Text = "&Modify") Then V = 2

            ' Bills are auto-adjusted only when the AutoAdjustment setting is on and the voucher
            ' is not an advance payment. An empty LabelAdj means no adjustment has been recorded
            ' yet.
            If Mytable328.Fields("AutoAdjustment").Value = True And cbAdvancePayment.Checked = False Then
                If LabelAdj.Text = "" Then
                    ctr = CheckAccount(MSHFlexGrid1, 2, 1)
                    If ctr > 0 Then
                        ' Takes the first grid row whose column 1 is found in Mytable3 and whose
                        ' column 0 is "Dr". That row supplies the party and the gross amount
                        ' (column 2) for auto-adjustment.
                        For i = 0 To MSHFlexGrid1.Rows - 1
                            Mytable3.Seek("=", LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(i, 1))))
                            If Not Mytable3.NoMatch Then
                                If LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(i, 0))) = "Dr" Then
                                    p = Mytable3.Fields("pname").Value
                                    gross = Val(MSHFlexGrid1.get_TextMatrix(i, 2))
                                    Exit For
                                End If
                            End If
                        Next
                        ' Seeks again by the stored pname to get pcode. SK_AdjustBillDAO receives
                        ' the code, not the name.
                        Mytable3.Seek("=", p)
                        If Mytable3.NoMatch = False Then pcode = Mytable3.Fields("pcode").Value
                        ' Passing the local tgross keeps the form field gross out of the call.
                        Dim tgross As Double = gross
                        Call SK_AdjustBillDAO((Text1.Text), pcode, (Text2.Text), tgross, LabelAdj, ADJ_TYPE.ADJ_VHR, Db, True)
                    End If
                End If
            End If
            ' Saved only after the bill adjustment above, and before the SMS is prepared.
            Call VoucherAdd(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl)
            'PMS CHANGES MESSAGE SENDING ON INSERT OF MONEY RECEIPT
            asPrepairSMSForVoucher()

            ' Accept/Modify and Command3 are disabled after the save, so the same voucher cannot
            ' be saved twice from this screen.
            Command1.Enabled = False
            Command3.Enabled = False
            pmsFrmRevChargVhrobjControl.Close()
            jkfrmAdvPaymentVoucher.Close()

            ' The detail dialogs are recreated so the next voucher starts with empty
            ' advance-payment and reverse-charge forms.
            jkfrmAdvPaymentVoucher = New frmMoneyDetailJK
            pmsFrmRevChargVhrobjControl = New pmsFrmRevChargeVhrObjJK


            If (Command1.Text = "&Modify") Then
                Call VoucherLoad(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, "Modify")
                ' Blanking Text1 and then restoring the voucher number makes its TextChanged fire,
                ' because assigning the same text raises no event. This reloads the voucher just
                ' saved.
                Text1.Text = ""
                Text1.Text = nam
                Text1.Focus()
            Else
                Call VoucherLoad(Me, jkfrmAdvPaymentVoucher, pmsFrmRevChargVhrobjControl, "")
            End If

        End If

    End Sub

    Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
        On Error Resume Next
        ' The button that has focus turns red. It returns to lime on Leave.
        Command1.BackColor = System.Drawing.Color.Red

    End Sub
    Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If (KeyCode = System.Windows.Forms.Keys.Up) Then
            ' Up arrow moves focus to the previous control by sending Shift+Tab.
            System.Windows.Forms.SendKeys.Send("+{Tab}")
        End If

    End Sub


    Private Sub Command1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Command1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Esc (27) returns focus to the voucher number in Modify mode, otherwise to Combo1.
        If KeyAscii = 27 Then
            If (Command1.Text = "&Modify") Then
                Text1.Focus()
            Else
                Combo1.Focus()
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
        On Error Resume Next
        Command1.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub Command1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Command1.MouseDown
        ' MouseButtons values are multiples of &H100000. Left (&H100000) gives 1 and Right
        ' (&H200000) gives 2.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        ' Forwards the press to the form handler. Coordinates go pixels to twips and back to
        ' pixels.
        Call Form7_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(CType(Button * &H100000, System.Windows.Forms.MouseButtons), 0, VB6.TwipsToPixelsX(X), VB6.TwipsToPixelsY(Y), 0))
    End Sub


    ''' <summary>
    ''' Fills the reverse-charge dialog with the amount, date, mode and voucher number. Then it
    ''' shows the dialog or loads its details, for expense vouchers only.
    ''' </summary>
    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        On Error Resume Next
        Call rKChkExistingVCHRCM()
        pmsFrmRevChargVhrobjControl.txtdramt.Text = Text8.Text
        pmsFrmRevChargVhrobjControl.Text2.Text = Text2.Text
        pmsFrmRevChargVhrobjControl.Label25.Text = Command1.Text
        pmsFrmRevChargVhrobjControl.TxtVchno.Text = Text1.Text

        If (Command1.Text = "&Modify") Then
            pmsFrmRevChargVhrobjControl.Label22.Visible = True
        Else
            pmsFrmRevChargVhrobjControl.Label22.Visible = False
            pmsFrmRevChargVhrobjControl.Label22.Visible = True
        End If

        If Raddexpense.Checked = True Then

            Dim strsql As String = ""
            Dim rst As Microsoft.Office.Interop.Access.Dao.Recordset
            Dim qdf As Microsoft.Office.Interop.Access.Dao.QueryDef
            Dim rs As Short = 0

            ' The voucher number is passed as a text parameter. Only rows of invtype 'VHR' are
            ' read.
            strsql = "PARAMETERS pSno Text; select * from voucherrevchargedetail where sno=[pSno] and invtype='VHR'"
            qdf = Db.CreateQueryDef("", strsql)
            qdf.Parameters("pSno").Value = Trim(Text1.Text)
            rst = qdf.OpenRecordset(Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            ' For a dynaset, RecordCount is nonzero as soon as any row exists, so this test only
            ' checks for saved reverse-charge details.
            rs = rst.RecordCount
            If rs > 0 Then
                pmsFrmRevChargVhrobjControl.ShowDialog()
                If pmsFrmRevChargVhrobjControl.Lblstatus.Text = 1 Then
                    txtReverseBasisGross.Text = Val(pmsFrmRevChargVhrobjControl.lblGross.Text)
                    ' Amounts are shown with two decimals, so 1234.5 becomes "1234.50".
                    txtReverseBasisGross.Text = VB6.Format(Val(txtReverseBasisGross.Text), "###0.00")
                    txtonamt.Text = Val(pmsFrmRevChargVhrobjControl.lbonamt.Text)
                    txtonamt.Text = VB6.Format(Val(txtonamt.Text), "###0.00")
                    Txttaxamt.Text = Val(pmsFrmRevChargVhrobjControl.lbltaxamt.Text)
                    Txttaxamt.Text = VB6.Format(Val(Txttaxamt.Text), "###0.00")
                End If
            Else
                If LblGstinNo.Text <> "" Then MsgBox("Be Care Full Gstin No Is Present Of Party.", 64, "PMS")
                ' A value of 0 means the dialog has not been loaded yet, so the details are built
                ' without showing it.
                If pmsFrmRevChargVhrobjControl.lblstatusWithoutsave.Text = 0 Then 'If pressed without form load
                    Call rKVhrReverchargeDetails()

                Else
                    pmsFrmRevChargVhrobjControl.ShowDialog()
                    If pmsFrmRevChargVhrobjControl.Lblstatus.Text = 1 Then
                        txtReverseBasisGross.Text = Val(pmsFrmRevChargVhrobjControl.lblGross.Text)
                        txtReverseBasisGross.Text = VB6.Format(Val(txtReverseBasisGross.Text), "###0.00")
                        txtonamt.Text = Val(pmsFrmRevChargVhrobjControl.lbonamt.Text)
                        txtonamt.Text = VB6.Format(Val(txtonamt.Text), "###0.00")
                        Txttaxamt.Text = Val(pmsFrmRevChargVhrobjControl.lbltaxamt.Text)
                        Txttaxamt.Text = VB6.Format(Val(Txttaxamt.Text), "###0.00")

                        On Error Resume Next
                        ' When reverse charge applies, the RCM amount fields are shown, and input
                        ' credit and advance payment are cleared.
                        If pmsFrmRevChargVhrobjControl.rcmapplicable.Checked = True Then
                            Label8.Visible = True
                            txtReverseBasisGross.Visible = True
                            Label20.Visible = True
                            txtonamt.Visible = True
                            Label21.Visible = True
                            Txttaxamt.Visible = True
                            ChkCreditinput.CheckState = System.Windows.Forms.CheckState.Unchecked
                            cbAdvancePayment.CheckState = System.Windows.Forms.CheckState.Unchecked

                        Else
                            Label8.Visible = False
                            txtReverseBasisGross.Visible = False
                            Label20.Visible = False
                            txtonamt.Visible = False
                            Label21.Visible = False
                            Txttaxamt.Visible = False

                        End If
                    End If
                End If
            End If
            ' Both DAO objects are closed on every path through the Raddexpense branch.
            rst.Close()
            qdf.Close()
        End If
    End Sub


    Private Sub Command10_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Enter
        On Error Resume Next
        Command10.BackColor = System.Drawing.Color.Red
    End Sub


    Private Sub Command10_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Leave
        On Error Resume Next
        Command10.BackColor = System.Drawing.Color.Lime

    End Sub


    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Dim msg As Object
        Dim ans As Object
        Dim V As Object
        ' 33 is OK/Cancel buttons (1) plus the question icon (32). Only OK closes the form.
        ans = 33
        msg = LTrim(RTrim(Command2.Text))
        V = VB.Space(4) & Mid(msg, 2, Len(msg)) & " !!! " & Chr(13) & "Close This Window."
        ans = MsgBox(V, ans)
        If ans = MsgBoxResult.Ok Then
            Me.Close()
        End If

    End Sub

    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Red
    End Sub

    Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' 38 is the Up arrow key code.
        If KeyCode = 38 Then System.Windows.Forms.SendKeys.Send("+{Tab}")
    End Sub

    Private Sub Command2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Command2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii = 27 Then
            If (Command1.Text = "&Modify") Then
                Text1.Focus()
            Else
                Combo1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Command2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Command2.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Call Form7_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(CType(Button * &H100000, System.Windows.Forms.MouseButtons), 0, VB6.TwipsToPixelsX(X), VB6.TwipsToPixelsY(Y), 0))
    End Sub

End Class
