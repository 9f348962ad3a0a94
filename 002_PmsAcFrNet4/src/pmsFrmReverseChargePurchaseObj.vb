Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports ADODB
Imports System.Windows.Forms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class pmsFrmReverseChargePurchaseObj
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Hide rather than Close keeps the form and Lblstatus readable after the window goes.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        Lblstatus.Text = 1
        Me.Hide()


    End Sub

    Private Sub Command1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Enter
        On Error Resume Next
        Command1.BackColor = System.Drawing.Color.Red
    End Sub

    Private Sub Command1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Escape returns to the tax plan cell of the first data row.
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            RkFlexGrid.Row = 1
            RkFlexGrid.Col = 6
            RkFlexGrid.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub Command1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Leave
        On Error Resume Next
        Command1.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Command2_GotFocus()
        On Error Resume Next
    End Sub

    Private Sub pmsFrmReverseChargePurchaseObj_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next

    End Sub

    Private Sub pmsFrmReverseChargePurchaseObj_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Row 0 is the header, so only data cells are highlighted.
    ''' </summary>
    Private Sub RkFlexGrid_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.EnterCell
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then
            RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
        End If
    End Sub

    Private Sub RkFlexGrid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.Enter
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then
            RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
        End If
    End Sub

    Private Sub RkFlexGrid_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles RkFlexGrid.KeyDownEvent
        On Error Resume Next
        ' Escape hands focus to the close button, pairing with the button's Escape handler.
        If eventArgs.keyCode = System.Windows.Forms.Keys.Escape Then
            Command1.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub RkFlexGrid_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles RkFlexGrid.KeyPressEvent
        On Error Resume Next
        If eventArgs.keyAscii = System.Windows.Forms.Keys.Enter Then
            RkSetTxtboxLocation()        '--> F(Grid Focus Property Set Textbox Focus)
        End If
    End Sub

    ''' <summary>
    ''' Shows the overlay textbox over the current cell for editing; only column 6 is editable and
    ''' only when the grid has a data row.
    ''' </summary>
    Function RkSetTxtboxLocation()
        Dim X As Short
        Dim Y As Short
        Dim AllowedLen As Object
        With Me
            If .RkFlexGrid.Rows > 1 Then
                If .RkFlexGrid.Col = 6 Then

                    .lblstatuswithoutsave.Text = 1
                    Y = .RkFlexGrid.Row
                    X = .RkFlexGrid.Col
                    .txtMover.MaxLength = 0
                    ' Reselecting the cell makes CellTop, CellLeft, CellHeight and CellWidth
                    ' describe this cell; they come in twips and are converted to pixels.
                    .RkFlexGrid.Row = Y
                    .RkFlexGrid.Col = X
                    .txtMover.Text = .RkFlexGrid.get_TextMatrix(Y, X)
                    .txtMover.Top = VB6.TwipsToPixelsY(.RkFlexGrid.CellTop + 100)
                    .txtMover.Left = VB6.TwipsToPixelsX(.RkFlexGrid.CellLeft)
                    .txtMover.Height = VB6.TwipsToPixelsY(.RkFlexGrid.CellHeight)
                    .txtMover.Width = VB6.TwipsToPixelsX(.RkFlexGrid.CellWidth)
                    .txtMover.Visible = True
                    .txtMover.SelectionStart = 0
                    .txtMover.SelectionLength = Len(txtMover.Text)
                    .txtMover.MaxLength = AllowedLen
                    .txtMover.BringToFront()
                    .txtMover.Focus()
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Restores the white background set aside by the enter-cell highlight.
    ''' </summary>
    Private Sub RkFlexGrid_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.LeaveCell
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then
            RkFlexGrid.CellBackColor = System.Drawing.Color.White
        End If
    End Sub

    Private Sub RkFlexGrid_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RkFlexGrid.Leave
        On Error Resume Next
        If RkFlexGrid.Row > 0 Then
            RkFlexGrid.CellBackColor = System.Drawing.Color.White
        End If
    End Sub

    Private Sub txtMover_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMover.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim X As Object, Shift As Short
        Shift = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Down and Up apply a valid tax plan as Enter does and write it back into the current
        ' cell before moving; an unrecognised one keeps the editor open. On the last row
        ' Down keeps the row, and on the first data row Up does nothing.
        If (KeyCode = System.Windows.Forms.Keys.Down Or KeyCode = System.Windows.Forms.Keys.Up) And RkFlexGrid.Col = 6 Then
            If LTrim(RTrim(txtMover.Text)) = "" Or SK_SNamevalidate(txtMover, "Taxname", "Taxplan", G_Con) = False Then Exit Sub
            txtMover_KeyPress(txtMover, New System.Windows.Forms.KeyPressEventArgs(Chr(13)))
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            X = RkFlexGrid.Row
            If X < RkFlexGrid.Rows - 1 Then
                RkFlexGrid.Text = txtMover.Text
                RkFlexGrid.Row = X + 1
                txtMover.Text = ""
                txtMover.Visible = False
                RkFlexGrid.Focus()
            Else
                RkFlexGrid.Text = txtMover.Text
                RkFlexGrid.Row = X
                txtMover.Text = ""
                txtMover.Visible = False
                RkFlexGrid.Focus()
            End If
        ElseIf KeyCode = System.Windows.Forms.Keys.Up Then
            X = RkFlexGrid.Row
            If X > 1 Then
                RkFlexGrid.Text = txtMover.Text
                RkFlexGrid.Row = X - 1
                txtMover.Text = ""
                txtMover.Visible = False
                RkFlexGrid.Focus()
            End If
        End If
    End Sub

    Private Sub txtMover_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMover.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Lowercase letters are uppercased before the key is passed on.
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If KeyAscii = 13 Then
            Dim Y As Object
            Dim X As Short
            Dim Nettotal As Object
            Dim RoundedNetTotal As Double
            Y = RkFlexGrid.Row

            If RkFlexGrid.Col = 6 Then

                ' A blank or unrecognised tax name opens the lookup limited to plans whose
                ' Applicablefor is 2; the pick is written to column 6 only if it then validates.
                If LTrim(RTrim(txtMover.Text)) = "" Or SK_SNamevalidate(txtMover, "Taxname", "Taxplan", G_Con) = False Then

                    Call Sk_Selectionwindow(txtMover, "Select Distinct Taxname As B From Taxplan Where Val(Applicablefor) = '2' Order By Taxname", "TAX PLAN LIST", G_Con, txtMover, 0)
                    If LTrim(RTrim(txtMover.Text)) <> "" And SK_SNamevalidate(txtMover, "Taxname", "Taxplan", G_Con) = True Then
                        RkFlexGrid.set_TextMatrix(CInt(Y), 6, txtMover.Text)
                    End If

                Else

                    RkFlexGrid.set_TextMatrix(CInt(Y), 6, txtMover.Text)
                    txtMover.Visible = False
                    ' The tax plan in column 6 drives TaxCal, with the numeric inputs taken from
                    ' columns 3, 14, 4, 5 and 7; the result replaces column 10 for this row only.
                    RkFlexGrid.set_TextMatrix(CInt(Y), 10, TaxCal(Val(RkFlexGrid.get_TextMatrix(CInt(Y), 3)), Val(RkFlexGrid.get_TextMatrix(CInt(Y), 14)), Val(RkFlexGrid.get_TextMatrix(CInt(Y), 4)), Val(RkFlexGrid.get_TextMatrix(CInt(Y), 5)), Val(RkFlexGrid.get_TextMatrix(CInt(Y), 7)), Trim(RkFlexGrid.get_TextMatrix(CInt(Y), 6)), 0, 0, 0, 0, 0, 0, 0))
                    ' Column 10 is re-stored with two decimals so the totals below add rounded
                    ' line taxes, e.g. 45.678 becomes "45.68".
                    RkFlexGrid.set_TextMatrix(CInt(Y), 10, VB6.Format(Val(RkFlexGrid.get_TextMatrix(CInt(Y), 10)), "###0.00"))
                    RkFlexGrid.Focus()
                End If

            End If

            ' Totals are rebuilt from zero over every data row on each Enter, whatever column is
            ' current, so a changed line is never added twice.
            lbltotAmt.Text = 0
            lbltaxamt.Text = 0
            lblproddisc.Text = 0

            lblGross.Text = 0
            For X = 1 To RkFlexGrid.Rows - 1
                lbltotAmt.Text = Val(lbltotAmt.Text) + Val(RkFlexGrid.get_TextMatrix(X, 9))
                lbltaxamt.Text = Val(lbltaxamt.Text) + Val(RkFlexGrid.get_TextMatrix(X, 10))
                lblproddisc.Text = Val(lblproddisc.Text) + Val(RkFlexGrid.get_TextMatrix(X, 11))
            Next
            lbltotAmt.Text = VB6.Format(Val(lbltotAmt.Text), "###0.00")
            lbltaxamt.Text = VB6.Format(Val(lbltaxamt.Text), "###0.00")
            lblproddisc.Text = VB6.Format(Val(lblproddisc.Text), "###0.00")
            ' Product and cash discounts are subtracted together from the sum of amount, tax,
            ' excise, freight and other adjustments.
            Nettotal = Val(lblproddisc.Text) + Val(lblcashdiscamt.Text)
            RoundedNetTotal = (Val(lbltotAmt.Text) + Val(lbltaxamt.Text) + Val(lblexcisecs.Text) + Val(lblfrieght.Text) + Val(lblotherAdj.Text)) - Nettotal
            ' The rounded-off figure is the rounded gross minus the unrounded net, e.g. net
            ' 1200.40 rounded to 1200.00 shows -0.40.
            lblroundedoff.Text = VB6.Format(RoundT(RoundedNetTotal, "RoundedValuePur") - RoundedNetTotal, "########0.00")
            lblGross.Text = VB6.Format(RoundT(RoundedNetTotal, "RoundedValuePur"), "########0.00")
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtMover_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMover.Leave
        On Error Resume Next
        ' On column 6 the editor stays visible when focus leaves.
        If RkFlexGrid.Col <> 6 Then
            txtMover.Visible = False
        End If


    End Sub


End Class
