Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class pmsFrmRevChargeVhrObjJK
	Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        On Error GoTo ERR1

        ' Starts as No, so the form closes with status 1 unless RG_RCMFunction leaves another
        ' answer in Intres.
        Dim Intres As MsgBoxResult = MsgBoxResult.No

        ' Val reads only the leading number, so "100.50" and "100.5" both give 100.5 and match,
        ' while "1,200" reads as 1. The voucher total must equal the party debit amount before
        ' RG_RCMFunction is called.
        If Val(lbvoucheramt.Text) = Val(txtdramt.Text) Then

            If RG_RCMFunction(Text2.Text, lbqgpamt, Intres, Label25.Text, rcmapplicable.Checked, TxtVchno.Text) = True Then
                If Intres = MsgBoxResult.No Then
                    ' Lblstatus 1 marks the voucher as accepted. The form is hidden, not closed,
                    ' so its fields stay readable.
                    Lblstatus.Text = 1
                    HideModal(Me)

                End If
            Else
                Lblstatus.Text = 1
                HideModal(Me)

            End If
        Else
            Dim Ans As MsgBoxResult
            ' With no button style added to Question, the box shows only OK, so every amount
            ' mismatch sets Lblstatus to 0 and keeps the form open.
            Ans = MsgBox("Voucher Amt Should Not Be Greater Or Less Than From Party Dr Amt !!!" & Chr(13) & "You Can Not Proceed ?", MsgBoxStyle.Question)
            If Ans = MsgBoxResult.Ok Then
                Lblstatus.Text = 0
            End If
        End If
        Exit Sub
ERR1:
        MsgBox(Err.Description)
    End Sub

    Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
        On Error Resume Next
        ' The focused button turns Red and goes back to Lime when focus leaves.
        Command1.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        On Error Resume Next

        ' Escape on the save button moves focus back into the entry area. The grid gets focus only
        ' when it holds at least one item row and the voucher form's button reads "&Modify";
        ' otherwise focus goes to txtProductName.
        If KeyCode = 27 Then
            ' Row 0 is the header, so Rows > 1 means at least one item line exists.
            If RkFlexGrid.Rows > 1 Then
                If P_ModVoucher.Form7.Command1.Text = "&Modify" Then
                    RkFlexGrid.BringToFront()
                    RkFlexGrid.Focus()
                    ' Selects the first item cell and paints it Lime, the same colour EnterCell
                    ' uses for the active cell.
                    RkFlexGrid.Row = 1
                    RkFlexGrid.Col = 0
                    RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
                Else
                    txtProductName.Focus()
                End If
            Else
                txtProductName.Focus()

            End If
        End If
    End Sub

    Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
        On Error Resume Next

        Command1.BackColor = System.Drawing.Color.Lime
    End Sub

    Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        rkAddProductinGrid()

    End Sub

    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Command2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        On Error Resume Next
        ' Escape steps back to Command1 when items exist, otherwise to Button2.
        If e.KeyCode = Keys.Escape Then
            If RkFlexGrid.Rows > 1 Then

                Command1.Focus()
            Else
                Button2.Focus()

            End If
        End If
    End Sub
    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        On Error GoTo ERR1

        ' A new product master is created on each click and attached as a child window of this
        ' form.
        pmsFrmProductServeMaster = New PmsproductserveMaster
        pmsFrmProductServeMaster.ShowInTaskbar = True
        pmsFrmProductServeMaster.StartPosition = FormStartPosition.CenterParent
        ToChild(Me.Handle.ToInt32, pmsFrmProductServeMaster.Handle.ToInt32)
        pmsFrmProductServeMaster.Show()
        ' jkproductname is pointed at txtProductName after the master is shown.
        jkproductname = Me.txtProductName
        Exit Sub
' Any failure while opening the master is reported by its error text, and this form stays as it
' is.
ERR1:
        MsgBox(Err.Description)
    End Sub
    Private Sub PmsFrmRevChargeVhrObj_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The item count is set up before the product field is cleared and focused for the first
        ' entry.
        rKAddItemcount()
        txtProductName.Text = ""
        txtProductName.Focus()
    End Sub

    Private Sub RkFlexGrid_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.DblClick
        On Error Resume Next
        rkAddUpProductFromGrid()

    End Sub
    Private Sub RkFlexGrid_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.EnterCell
        On Error Resume Next
        ' Row 0 is the header row and is never highlighted.
        If RkFlexGrid.Row > 0 Then RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub RkFlexGrid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.Enter
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub RkFlexGrid_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.LeaveCell
        On Error Resume Next
        ' Restores the cell colour so only the active cell stays Lime.
        If RkFlexGrid.Row > 0 Then RkFlexGrid.CellBackColor = System.Drawing.Color.White
    End Sub
    Private Sub RkFlexGrid_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.Leave
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then RkFlexGrid.CellBackColor = System.Drawing.Color.White

    End Sub
    Private Sub RkFlexGrid_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles RkFlexGrid.KeyDownEvent
        On Error Resume Next
        ' 120 is F9. The next line uses VB6 key codes, where 65 is A and shift 2 is the Ctrl mask,
        ' so Ctrl+A also returns to txtProductName. Escape goes on to the save button.
        If eventArgs.keyCode = 120 Then txtProductName.Focus()
        If eventArgs.keyCode = 65 And eventArgs.shift = 2 Then txtProductName.Focus()
        If eventArgs.keyCode = 27 Then Command1.Focus()

    End Sub
    Private Sub RkFlexGrid_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles RkFlexGrid.KeyPressEvent
        On Error Resume Next
        ' Enter (13) on a row does the same as a double click and loads that row back into the
        ' entry fields.
        If eventArgs.keyAscii = 13 Then rkAddUpProductFromGrid()

    End Sub

    Private Sub txtAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAmount.Enter

        On Error Resume Next
        txtAmount.SelectAll()
        ' Text is selected on entry so typing replaces the old amount. Lime marks the active field
        ' and White restores it on leave.
        Me.txtAmount.BackColor = System.Drawing.Color.Lime

    End Sub
    Private Sub txtAmount_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtAmount.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub txtAmount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAmount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next
        ' KeyF gets every typed character. If KeyAscii ends up 0, the keystroke is marked handled
        ' and nothing is typed.
        DateFormatDllClass1_definst.KeyF(KeyAscii)

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtAmount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAmount.Leave
        On Error Resume Next

        Me.txtAmount.BackColor = System.Drawing.Color.White

    End Sub
    Private Sub txtAmount_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAmount.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Dim mess As Object

        On Error Resume Next

        mess = "Please Enter The Amount"
        ' The balloon is requested again on every mouse move over the field.
        ShowToolTip(Me.txtAmount.Handle.ToInt32, mess, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)

    End Sub
    Private Sub txtDiscAmt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiscAmt.Enter
        On Error Resume Next
        txtDiscAmt.SelectAll()
        Me.txtDiscAmt.BackColor = System.Drawing.Color.Lime

    End Sub
    Private Sub txtDiscAmt_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDiscAmt.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub txtDiscAmt_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscAmt.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        ' Unlike txtAmount and txthsnNo, the discount fields also pass the key through KeyValidate
        ' before the zero check.
        KeyAscii = KeyValidate(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtDiscAmt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiscAmt.Leave
        On Error Resume Next

        Me.txtDiscAmt.BackColor = System.Drawing.Color.White

    End Sub
    Private Sub txtDiscAmt_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDiscAmt.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Dim mess As Object

        On Error Resume Next

        mess = "Please Enter The Disc Amount"
        ShowToolTip(Me.txtDiscAmt.Handle.ToInt32, mess, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub
    Private Sub txtdiscount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtdiscount.TextChanged
        On Error Resume Next
        ' Recalculates the line on every change to the discount percent, including each keystroke
        ' and a cleared box.
        rkProductCalculation()
    End Sub
    Private Sub txtdiscount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtdiscount.Enter
        On Error Resume Next
        txtdiscount.SelectAll()
        Me.txtdiscount.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub txtdiscount_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtdiscount.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next

        DateFormatDllClass1_definst.KeyB(KeyCode)
        ' 34 is Page Down. It adds the current product to the grid straight from the discount
        ' field, as Command2 does.
        If KeyCode = 34 Then
            Command2_Click(eventSender, System.EventArgs.Empty)
        End If
    End Sub
    Private Sub txtdiscount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtdiscount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        KeyAscii = KeyValidate(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtdiscount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtdiscount.Leave

        On Error Resume Next

        Me.txtdiscount.BackColor = System.Drawing.Color.White

    End Sub
    Private Sub txtdiscount_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtdiscount.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        Dim mess As Object
        On Error Resume Next

        mess = "Please Enter The Dis%"
        ShowToolTip(Me.txtdiscount.Handle.ToInt32, mess, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub
    Private Sub txthsnNo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txthsnNo.Enter

        On Error Resume Next
        txthsnNo.SelectAll()
        Me.txthsnNo.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub txthsnNo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txthsnNo.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next

        DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub txthsnNo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txthsnNo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        On Error Resume Next

        DateFormatDllClass1_definst.KeyF(KeyAscii)

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub txthsnNo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txthsnNo.Leave
        On Error Resume Next

        Me.txthsnNo.BackColor = System.Drawing.Color.White
    End Sub
End Class
