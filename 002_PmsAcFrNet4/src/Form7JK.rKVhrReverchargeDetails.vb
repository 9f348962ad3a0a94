Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form

    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' Resets the reverse-charge dialog to an empty state, shows it modally and, only when it comes
    ''' back confirmed, copies its gross into txtReverseBasisGross. Any statement that raises an
    ''' error is skipped because of On Error Resume Next.
    ''' </summary>
    Private Sub rKVhrReverchargeDetails()
        On Error Resume Next
        Dim nt1, xx
        With P_ModVoucher.pmsFrmRevChargVhrobjControl
            .lblCallerForm.Text = "VHR"
            ' Setting Rows to 0 first drops every row left from an earlier opening, so the dialog
            ' never starts with old lines.
            .RkFlexGrid.Rows = 0
            .RkFlexGrid.Cols = 18
            ' FlexGrid needs more rows than fixed rows, so there must be two rows before FixedRows
            ' is set to 1.
            .RkFlexGrid.Rows = 2
            .RkFlexGrid.Cols = 18
            .RkFlexGrid.FixedRows = 1
            .RkFlexGrid.FixedCols = 0
            .RkFlexGrid.set_TextMatrix(0, 0, "PRODUCT NAME")
            ' Column widths are in twips. Columns given a width of 1 stay in the grid to carry
            ' data but cannot be seen.
            .RkFlexGrid.set_ColWidth(0, 2600)
            ' Alignment 1 is left-center, 7 is right-center and 4 is center-center, so the numeric
            ' columns line up on the right.
            .RkFlexGrid.set_ColAlignment(0, 1)
            .RkFlexGrid.set_ColAlignmentFixed(0, 1)
            ' The batch column's header comes from batchName when it returns text and falls back
            ' to "BATCH NO" otherwise. The column is hidden in both cases.
            If batchName() <> "" Then
                .RkFlexGrid.set_TextMatrix(0, 1, CStr(batchName()))
                .RkFlexGrid.set_ColWidth(1, 1)
                .RkFlexGrid.set_ColAlignment(1, 1)
                .RkFlexGrid.set_ColAlignmentFixed(1, 1)
            Else
                .RkFlexGrid.set_TextMatrix(0, 1, "BATCH NO")
                .RkFlexGrid.set_ColWidth(1, 1)
                .RkFlexGrid.set_ColAlignment(1, 1)
                .RkFlexGrid.set_ColAlignmentFixed(1, 1)
            End If
            .RkFlexGrid.set_TextMatrix(0, 2, "HSN NO")
            .RkFlexGrid.set_ColWidth(2, 1500)
            .RkFlexGrid.set_ColAlignment(2, 1)
            .RkFlexGrid.set_ColAlignmentFixed(2, 1)
            .RkFlexGrid.set_TextMatrix(0, 3, "RATE")
            .RkFlexGrid.set_ColWidth(3, 1200)
            .RkFlexGrid.set_ColAlignment(3, 7)
            .RkFlexGrid.set_ColAlignmentFixed(3, 1)
            .RkFlexGrid.set_TextMatrix(0, 4, "QTY")
            .RkFlexGrid.set_ColWidth(4, 810)
            .RkFlexGrid.set_ColAlignment(4, 7)
            .RkFlexGrid.set_ColAlignmentFixed(4, 4)
            .RkFlexGrid.set_TextMatrix(0, 5, "FREE")
            .RkFlexGrid.set_ColWidth(5, 1)
            .RkFlexGrid.set_ColAlignment(5, 7)
            .RkFlexGrid.set_ColAlignmentFixed(5, 4)
            .RkFlexGrid.set_TextMatrix(0, 6, "DIS%")
            .RkFlexGrid.set_ColWidth(6, 850)
            .RkFlexGrid.set_ColAlignment(6, 7)
            .RkFlexGrid.set_ColAlignmentFixed(6, 1)
            .RkFlexGrid.set_TextMatrix(0, 7, "TAXPLAN")
            .RkFlexGrid.set_ColWidth(7, 1100)
            .RkFlexGrid.set_ColAlignment(7, 1)
            .RkFlexGrid.set_ColAlignmentFixed(7, 1)
            .RkFlexGrid.set_TextMatrix(0, 8, "SCHEME")
            .RkFlexGrid.set_ColWidth(8, 1)
            .RkFlexGrid.set_ColAlignment(8, 1)
            .RkFlexGrid.set_ColAlignmentFixed(8, 1)
            .RkFlexGrid.set_TextMatrix(0, 9, "DISCAMT")
            .RkFlexGrid.set_ColWidth(9, 1100)
            .RkFlexGrid.set_ColAlignment(9, 7)
            .RkFlexGrid.set_ColAlignmentFixed(9, 1)
            .RkFlexGrid.set_TextMatrix(0, 10, "TAX AMT")
            .RkFlexGrid.set_ColWidth(10, 1100)
            .RkFlexGrid.set_ColAlignment(10, 7)
            .RkFlexGrid.set_ColAlignmentFixed(10, 1)
            .RkFlexGrid.set_TextMatrix(0, 11, "AMOUNT")
            .RkFlexGrid.set_ColWidth(11, 1100)
            .RkFlexGrid.set_ColAlignment(11, 7)
            .RkFlexGrid.set_ColAlignmentFixed(11, 1)
            .RkFlexGrid.set_TextMatrix(0, 12, "PNO1")
            .RkFlexGrid.set_ColWidth(12, 1)
            .RkFlexGrid.set_ColAlignment(12, 1)
            .RkFlexGrid.set_ColAlignmentFixed(12, 1)
            .RkFlexGrid.set_TextMatrix(0, 13, "INVTYPE")
            .RkFlexGrid.set_ColWidth(13, 1)
            .RkFlexGrid.set_ColAlignment(13, 7)
            .RkFlexGrid.set_ColAlignmentFixed(13, 1)
            .RkFlexGrid.set_TextMatrix(0, 14, "MRP")
            .RkFlexGrid.set_ColWidth(14, 1)
            .RkFlexGrid.set_ColAlignment(14, 7)
            .RkFlexGrid.set_ColAlignmentFixed(14, 1)
            .RkFlexGrid.set_TextMatrix(0, 15, "UIDNO")
            .RkFlexGrid.set_ColWidth(15, 1)
            .RkFlexGrid.set_ColAlignment(15, 7)
            .RkFlexGrid.set_ColAlignmentFixed(15, 1)
            .RkFlexGrid.set_TextMatrix(0, 16, "PRODUCT CATEGORY")
            .RkFlexGrid.set_ColWidth(16, 1500)
            .RkFlexGrid.set_ColAlignment(16, 7)
            .RkFlexGrid.set_ColAlignmentFixed(16, 1)
            .RkFlexGrid.set_TextMatrix(0, 17, "ON AMT")
            .RkFlexGrid.set_ColWidth(17, 1500)
            .RkFlexGrid.set_ColAlignment(17, 7)
            .RkFlexGrid.set_ColAlignmentFixed(17, 1)
            .lbltotAmt.Text = CStr(0)
            .lbltaxamt.Text = CStr(0)
            .lblproddisc.Text = CStr(0)
            .lblGross.Text = CStr(0)
            .lbvoucheramt.Text = CStr(0)
            .lbonamt.Text = CStr(0)
            .lbqltotAmt.Text = CStr(0)
            .lbqproddisc.Text = CStr(0)
            .lbqroundedoff.Text = CStr(0)
            .lbvoucheramt.Text = CStr(0)
            .Label24.Text = ""
            ' This removes the blank data row and leaves only the header. Rows goes from 2 to 1,
            ' nt1 becomes 0, and Label13 shows a line count of 0.
            .RkFlexGrid.Rows = .RkFlexGrid.Rows - 1
            nt1 = .RkFlexGrid.Rows - 1
            .Label13.Text = CStr(Val(nt1))
            ' The totals are reformatted so the zeros display as "0.00".
            .lbltotAmt.Text = VB6.Format(Val(.lbltotAmt.Text), "###0.00")
            .lbltaxamt.Text = VB6.Format(Val(.lbltaxamt.Text), "###0.00")
            .lblproddisc.Text = VB6.Format(Val(.lblproddisc.Text), "###0.00")
            ' Gross is total plus tax minus product discount. For example, 1000 + 180 - 50 = 1130,
            ' which is then passed through RoundT and shown with two decimals as "1130.00".
            xx = Val(.lbltotAmt.Text) + Val(.lbltaxamt.Text) - Val(.lblproddisc.Text)
            .lblGross.Text = VB6.Format(Module2.RoundT(xx, "RoundedValuePur"), "########0.00")
            ' These labels are hidden for this caller, which is marked "VHR" in lblCallerForm, so
            ' the dialog shows none of those figures.
            .Label5.Visible = False
            .lbldiscounton.Visible = False
            .Line4.Visible = False
            .Label7.Visible = False
            .lbldiscpercent.Visible = False
            .lblcashdiscamt.Visible = False
            .lblcashdiscounton.Visible = False
            .Label8.Visible = False
            .lblexcisecs.Visible = False
            .Label9.Visible = False
            .lblfrieght.Visible = False
            .Label10.Visible = False
            .lblotherAdj.Visible = False
            ' ShowDialog blocks until the dialog closes, so the lines below read whatever values
            ' the dialog left behind.
            .ShowDialog()

            ' Only a status of 1 takes the gross. Any other status leaves txtReverseBasisGross as
            ' it was.
            If CDbl(.Lblstatus.Text) = 1 Then
                txtReverseBasisGross.Text = CStr(Val(.lblGross.Text))
                ' Val reads the leading number and formatting gives two decimals, so "1130.5"
                ' becomes "1130.50". Text with no leading number becomes "0.00".
                txtReverseBasisGross.Text = VB6.Format(Val(txtReverseBasisGross.Text), "###0.00")
            End If
        End With
    End Sub

    Private Sub Form7_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        MSHFlexGrid2.Visible = False
        MSHFlexGrid3.Visible = False

    End Sub
    Private Sub Text12_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Text12.MaskInputRejected

    End Sub
    Private Sub cbReverserChargeBasis_CheckedChanged(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Command7 is disabled only when Raddexpense is checked and cbAdvancePayment is not.
    ''' Radpapur_CheckedChanged applies the same rule so the button state is right whichever radio
    ''' button raises the event.
    ''' </summary>
    Private Sub Raddexpense_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Raddexpense.CheckedChanged
        On Error Resume Next
        If Raddexpense.Checked = True Then
            If cbAdvancePayment.Checked = False Then
                Command7.Enabled = False
            Else
                Command7.Enabled = True
            End If
        Else
            Command7.Enabled = True
        End If
    End Sub

    Private Sub Radpapur_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Radpapur.CheckedChanged
        On Error Resume Next
        If Raddexpense.Checked = True Then
            If cbAdvancePayment.Checked = False Then
                Command7.Enabled = False
            Else
                Command7.Enabled = True
            End If
        Else
            Command7.Enabled = True
        End If
    End Sub

    Private Sub Radpapur_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Radpapur.KeyDown
        On Error Resume Next
        ' The Up arrow moves focus back one control and Escape jumps to Combo1, so the radio
        ' buttons can be used from the keyboard.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
            ' Send shift+tab
            SendKeys.Send("+{Tab}")
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            Combo1.Focus()
        End If
    End Sub

    Private Sub Radpapur_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Radpapur.KeyPress
        On Error Resume Next
        ' Enter (character 13) moves to the next control, the same as Tab.
        If Asc(eventArgs.KeyChar) = 13 Then
            SendKeys.Send("{tab}")
        End If
    End Sub
    Private Sub Raddexpense_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Raddexpense.KeyDown
        On Error Resume Next
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Up Then
            ' Send shift+tab
            SendKeys.Send("+{Tab}")
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            Combo1.Focus()
        End If
    End Sub

    Private Sub Raddexpense_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Raddexpense.KeyPress
        On Error Resume Next
        If Asc(eventArgs.KeyChar) = 13 Then
            SendKeys.Send("{tab}")
        End If
    End Sub

    Private Sub Text2_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.GotFocus
        On Error Resume Next
        ' Selecting all on focus lets typing replace the old value instead of adding to it.
        Text2.SelectAll()
    End Sub

    Private Sub Text10_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.TextChanged

    End Sub

    Private Sub Text10_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.GotFocus
        On Error Resume Next
        Text10.SelectAll()
    End Sub

    Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
        Text2.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Text13_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text13.TextChanged

    End Sub

    Private Sub Text20_MaskInputRejected(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MaskInputRejectedEventArgs) Handles Text20.MaskInputRejected

    End Sub

End Class
