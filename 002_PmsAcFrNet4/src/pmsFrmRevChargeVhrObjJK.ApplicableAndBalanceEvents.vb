Partial Friend Class pmsFrmRevChargeVhrObjJK
    Inherits System.Windows.Forms.Form

    Private Sub rcmapplicable_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rcmapplicable.CheckStateChanged
        If rcmapplicable.Checked Then
            Dim i As Integer = 0
            Dim ChargeAmt As Double = 0
            ' Row 0 is never totalled. With a single row the labels are cleared and stay empty.
            If RkFlexGrid.Rows > 0 Then
                lbonamt.Text = ""
                lbltotAmt.Text = ""
                lbltaxamt.Text = ""
                lblproddisc.Text = ""
                lblroundedoff.Text = ""
                lblGross.Text = ""
                lbqgpamt.Text = ""
                For i = 1 To (RkFlexGrid.Rows - 1)

                    ' Only rows whose column 16 is 0 or 1 are totalled. Other rows add nothing to
                    ' any label, including lbqgpamt.
                    If Val(RkFlexGrid.TextMatrix(i, 16)) = 1 Or Val(RkFlexGrid.TextMatrix(i, 16)) = 0 Then
                        lbqgpamt.Text = Val(lbqgpamt.Text) + Val(RkFlexGrid.TextMatrix(i, 11)) - Val(RkFlexGrid.TextMatrix(i, 9))

                        If rcmapplicable.Checked = True Then
                            Dim tax As Double = 0
                            Dim oTax As Double = 0
                            Dim NetAMt As Double = Val(RkFlexGrid.TextMatrix(i, 3))
                            Dim Pdisc As Double = 0
                            Dim DiscTyp As Double = Val(RkFlexGrid.TextMatrix(i, 4))
                            Dim DiscAMt As Double = 0
                            Dim Qty As Single = Val(RkFlexGrid.TextMatrix(i, 6))
                            Dim UnitName As String = Trim(RkFlexGrid.TextMatrix(i, 7))
                            Dim VatRt As Double = 0
                            Dim VatTyp As Integer = 0
                            Dim subAmt As Double = 0, vatAMt As Double = 0, addAmt As Double = 0, apprAmt As Double = 0
                            ' oTax is summed after this call. It only adds a nonzero amount if
                            ' TaxCal assigns it.
                            tax = TaxCal(NetAMt, Pdisc, DiscTyp, DiscAMt, Qty, UnitName, VatRt, VatTyp, subAmt, vatAMt, addAmt, apprAmt, oTax)

                            lbonamt.Text = Val(lbonamt.Text) + Val(oTax)
                            ' Each total is rebuilt from its own label text, so it is formatted
                            ' without thousands separators. Val stops at a comma, so "1,234.00"
                            ' would read back as 1.
                            lbonamt.Text = Format(Val(lbonamt.Text), "########0.00")

                            lbltotAmt.Text = Val(lbltotAmt.Text) + Val(RkFlexGrid.TextMatrix(i, 11))
                            lbltotAmt.Text = Format(Val(lbltotAmt.Text), "########0.00")

                            lbltaxamt.Text = Val(lbltaxamt.Text) + Val(tax)
                            lbltaxamt.Text = Format(Val(lbltaxamt.Text), "########0.00")

                            lblproddisc.Text = Val(lblproddisc.Text) + Val(RkFlexGrid.TextMatrix(i, 9))
                            lblproddisc.Text = Format(Val(lblproddisc.Text), "###0.00")

                            ' This is recomputed after every included row, so the last included
                            ' row leaves the final gross and rounding.
                            ChargeAmt = Val(lbltotAmt.Text) + Val(lbltaxamt.Text) - Val(lblproddisc.Text)

                            ' Rounded-off is the rounded charge minus the exact charge. If RoundT
                            ' gave 1235 for 1234.56, this shows 0.44.
                            lblroundedoff.Text = Format(RoundT(ChargeAmt, "RoundedValuePur") - ChargeAmt, "########0.00")
                            lblGross.Text = Format(RoundT(ChargeAmt, "RoundedValuePur"), "########0.00")
                        End If

                    End If
                Next

            End If

        Else
            lbonamt.Text = ""
            lbltotAmt.Text = ""
            lbltaxamt.Text = ""
            lblproddisc.Text = ""
            lblroundedoff.Text = ""
            lblGross.Text = ""

        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        On Error Resume Next

        Lblstatus.Text = 0
        ' Hide keeps the form and its values alive for reuse.
        HideModal(Me)
    End Sub

    Private Sub Button2_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Enter
        On Error Resume Next

        ' The button is red while it has focus and lime once focus leaves.
        Button2.BackColor = System.Drawing.Color.Red
    End Sub
    Private Sub Button2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Button2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Escape Then
            If RkFlexGrid.Rows > 1 Then
                ' Focus only moves to the grid when the other form's button reads "&Modify". There
                ' the first row's column 0 is highlighted.
                If P_ModVoucher.Form7.Command1.Text = "&Modify" Then
                    Me.RkFlexGrid.BringToFront()

                    Me.RkFlexGrid.Focus()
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
    Private Sub Button2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Leave
        On Error Resume Next
        Button2.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub pmsFrmRevChargeVhrObjJK_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Focus is set on Shown because the form is visible by then.
        Call txtProductName.Focus()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' The size cycles 12, 14, 16, then back to 12, which makes the label pulse.
        Dim oldFont As System.Drawing.Font = Label29.Font
        If Label29.Font.Size >= 16 Then
            Label29.Font = New System.Drawing.Font("Courier New", 12, FontStyle.Bold)
        Else
            Label29.Font = New System.Drawing.Font("Courier New", Label29.Font.Size + 2, FontStyle.Bold)
        End If
        If oldFont IsNot Label29.Font AndAlso oldFont IsNot Label29.Parent.Font Then oldFont.Dispose()
    End Sub

    Private Sub Label28_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label28.Click

    End Sub

    Private Sub Label28_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Label28.TextChanged
        On Error Resume Next
        ' Any nonzero difference, positive or negative, shows the labels and starts the pulse.
        ' Zero hides them.
        If Val(Label28.Text) > 0 Then
            Timer1.Enabled = True
            Label29.Visible = True
            Label28.Visible = True
        ElseIf Val(Label28.Text) < 0 Then
            Timer1.Enabled = True
            Label29.Visible = True
            Label28.Visible = True
        Else
            Timer1.Enabled = False
            Label29.Visible = False
            Label28.Visible = False
        End If
    End Sub

    Private Sub lbvoucheramt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbvoucheramt.Click

    End Sub

    Private Sub lbvoucheramt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lbvoucheramt.TextChanged
        On Error Resume Next
        If Val(txtdramt.Text) > 0 Then
            ' The difference is the entered amount minus the voucher amount. 1000 - 850 shows
            ' 150.00 to remain, and 800 - 850 shows -50.00 to refund. Setting Label28 here drives
            ' Label28_TextChanged.
            Label28.Text = Format((Val(txtdramt.Text) - Val(lbvoucheramt.Text)), "########0.00")
            If Val(Label28.Text) > 0 Then
                Label29.Text = "VOUCHER AMT TO REMAIN"
            Else
                Label29.Text = "VOUCHER AMT TO REFUND"
            End If
        Else
            Label28.Text = "0.00"
        End If
    End Sub
End Class
