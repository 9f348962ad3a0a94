Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class pmsFrmRevChargeVhrObjJK
    Inherits System.Windows.Forms.Form

    Private Sub txtTaxPlan_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txttaxplan.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Any error raised inside the check is skipped, so Cancel stays False and focus is allowed
        ' to leave the box.
        On Error Resume Next
        ' A blank tax plan is not checked here; rkAddProductinGrid refuses to add a line without
        ' one.
        If LTrim(RTrim(txttaxplan.Text)) <> "" Then
            If SK_Strvalidate(txttaxplan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "") = False Then Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Writes the entry boxes into the grid as a new or edited line, recomputes the tax totals from
    ''' every grid row, updates the running voucher totals and clears the boxes for the next line.
    ''' </summary>
    Sub rkAddProductinGrid()
        On Error Resume Next
        ' Required fields are checked in this order, and focus goes to the first one that is
        ' missing.
        If VB.Len(LTrim(RTrim(txtProductName.Text))) <= 0 Then
            MsgBox("Please Select The Product Name")
            txtProductName.Focus()
            Exit Sub
        End If

        If Len(LTrim(RTrim(txtqty.Text))) <= 0 Then
            MsgBox("Please Enter The Qty")
            txtqty.Focus()
            Exit Sub
        End If

        If Len(LTrim(RTrim(txttaxplan.Text))) <= 0 Then
            MsgBox("Please Select The Taxplan Name")
            txttaxplan.Focus()
            Exit Sub
        End If

        ' Short limits the row index to 32767.
        Dim i As Short
        ' An empty index appends a row. A filled index is the row that rkAddUpProductFromGrid
        ' pulled out for editing, and that row is overwritten in place.
        If txtIndex.Text = "" Then
            i = RkFlexGrid.Rows
            RkFlexGrid.Rows = i + 1
        Else
            i = Val(txtIndex.Text)
        End If
        RkFlexGrid.set_TextMatrix(i, 0, LTrim(RTrim(txtProductName.Text)))  'ProductName
        ' Unused columns are still written as blanks so that every column keeps a fixed position.
        RkFlexGrid.set_TextMatrix(i, 1, "")  'StockEffect
        RkFlexGrid.set_TextMatrix(i, 2, LTrim(RTrim(txthsnNo.Text))) 'HSNNO
        RkFlexGrid.set_TextMatrix(i, 3, Format(Val(txtRate.Text), "########0.00"))  'Rate
        RkFlexGrid.set_TextMatrix(i, 4, Format(Val(txtqty.Text), "########0.00"))  'Qty
        RkFlexGrid.set_TextMatrix(i, 5, "") 'Purchase Price No Display 
        RkFlexGrid.set_TextMatrix(i, 6, Format(Val(txtdiscount.Text), "########0.00")) 'Purchase Disc percent
        RkFlexGrid.set_TextMatrix(i, 7, LTrim(RTrim(txttaxplan.Text))) 'Tax Plan
        RkFlexGrid.set_TextMatrix(i, 8, "") 'Additional -no display
        RkFlexGrid.set_TextMatrix(i, 9, Format(Val(txtDiscAmt.Text), "########0.00")) 'DiscAmount
        RkFlexGrid.set_TextMatrix(i, 10, Format(Val(txttaxamt.Text), "########0.00")) 'TaxAmount
        RkFlexGrid.set_TextMatrix(i, 11, Format(Val(txtAmount.Text), "########0.00")) 'Net Amount
        ' Val turns a non-numeric code into 0, and rKAddItemcount does not count rows whose code
        ' is 0.
        RkFlexGrid.set_TextMatrix(i, 12, Val(txtProductCode.Text)) ' Item Code
        RkFlexGrid.set_TextMatrix(i, 13, "VHR") 'Description
        RkFlexGrid.set_TextMatrix(i, 14, "") 'ID column
        RkFlexGrid.set_TextMatrix(i, 15, "") 'GDNID column
        RkFlexGrid.set_TextMatrix(i, 16, Val(txtprodcat.Text))
        RkFlexGrid.set_TextMatrix(i, 17, Val(Txtonamount.Text))

        ' Row 0 is the header row; the totals loops start at row 1.
        If RkFlexGrid.Rows > 1 Then
            RkFlexGrid.FixedRows = 1
        End If
        rKAddItemcount()

        Dim VoucherNetTotal As Object
        '=======================================================================
        '============== Tax Calculations =======================================
        '=======================================================================
        If RkFlexGrid.Rows > 0 Then
            lbonamt.Text = ""            'non tax amt 
            lbltotAmt.Text = ""          ' totalamt
            lbltaxamt.Text = ""          ' taxamount
            lblproddisc.Text = ""        ' discount amt
            lblroundedoff.Text = ""      '  roundoff amount
            lblGross.Text = ""

            lbqgpamt.Text = ""

            For i = 1 To RkFlexGrid.Rows - 1
                ' A blank category reads as 0, so untagged rows are included along with category
                ' 1.
                If Val(RkFlexGrid.get_TextMatrix(i, 16)) = 1 _
                Or Val(RkFlexGrid.get_TextMatrix(i, 16)) = 0 Then
                    ' Sums net amount minus discount amount for the included rows, whether or not
                    ' reverse charge is ticked.
                    lbqgpamt.Text = Val(lbqgpamt.Text) + Val(RkFlexGrid.get_TextMatrix(i, 11)) - Val(RkFlexGrid.get_TextMatrix(i, 9))
                    ' With reverse charge unticked, the tax labels stay blank.
                    If rcmapplicable.Checked = True Then
                        Dim nontaxAmt As Double = 0
                        Dim taxAmt As Double = 0
                        Dim purchaseRate As Double = Val(RkFlexGrid.get_TextMatrix(i, 3))
                        ' The purchase and bill discount percents are passed as 0, so only the
                        ' line discount percent from column 6 reaches TaxCal.
                        Dim purchaseDiscPer As Double = 0
                        Dim qty As Double = Val(RkFlexGrid.get_TextMatrix(i, 4))
                        Dim billDiscPer As Double = 0
                        Dim discPercent As Single = Val(RkFlexGrid.get_TextMatrix(i, 6))
                        Dim taxPlan As String = Trim(RkFlexGrid.get_TextMatrix(i, 7))
                        Dim taxPercent As Double = 0
                        Dim cessType As Integer = 0
                        Dim cessable As Double = 0
                        Dim cessPercent As Double = 0
                        Dim cessAmount As Double = 0
                        Dim surCharge As Double = 0
                        taxAmt = TaxCal(purchaseRate, purchaseDiscPer, qty, billDiscPer, discPercent, taxPlan, taxPercent, cessType, cessable, cessPercent, cessAmount, surCharge, nontaxAmt)
                        lbonamt.Text = Val(lbonamt.Text) + Val(nontaxAmt)
                        ' Each total is stored as text with two decimals and read back with Val on
                        ' the next row.
                        lbonamt.Text = Format(lbonamt.Text, "########0.00")

                        lbltotAmt.Text = Val(lbltotAmt.Text) + Val(RkFlexGrid.get_TextMatrix(i, 11))
                        lbltotAmt.Text = Format(lbltotAmt.Text, "########0.00")

                        lbltaxamt.Text = Val(lbltaxamt.Text) + Val(taxAmt)
                        lbltaxamt.Text = Format(lbltaxamt.Text, "########0.00")

                        lblproddisc.Text = Val(lblproddisc.Text) + Val(RkFlexGrid.get_TextMatrix(i, 9))
                        lblproddisc.Text = Format(Val(lblproddisc.Text), "###0.00")

                        ' This runs inside the loop, so only the value from the last included row
                        ' remains. For example, totals 1000.00 + tax 50.40 - discount 10.00 give
                        ' 1040.40. If RoundT returns 1040.00, rounded-off shows -0.40 and gross
                        ' shows 1040.00.
                        VoucherNetTotal = Val(lbltotAmt.Text) + Val(lbltaxamt.Text) - Val(lblproddisc.Text)
                        ' Rounded-off is the rounded value minus the unrounded one, so it is
                        ' negative when the total rounds down.
                        lblroundedoff.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur") - VoucherNetTotal, "########0.00")
                        lblGross.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur"), "########0.00")
                    End If
                End If
            Next
        Else
            lbonamt.Text = ""            'non tax amt 
            lbltotAmt.Text = ""          ' totalamt
            lbltaxamt.Text = ""          ' taxamount
            lblproddisc.Text = ""        ' discount amt
            lblroundedoff.Text = ""      '  roundoff amount
            lblGross.Text = ""
        End If

        ' These totals are running sums and are not rebuilt from the grid. Adding a line adds its
        ' amount, and pulling a line out in rkAddUpProductFromGrid subtracts it. Both routines
        ' must be used for every grid change, or these totals drift from the grid.
        lbqltotAmt.Text = Val(lbqltotAmt.Text) + Val(txtAmount.Text)
        lbqltotAmt.Text = Format(lbqltotAmt.Text, "########0.00")

        lbqproddisc.Text = Val(lbqproddisc.Text) + Val(txtDiscAmt.Text)
        lbqproddisc.Text = Format(Val(lbqproddisc.Text), "###0.00")
        VoucherNetTotal = Val(lbqltotAmt.Text) - Val(lbqproddisc.Text)
        lbqroundedoff.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur") - VoucherNetTotal, "########0.00")
        lbvoucheramt.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur"), "########0.00")

        ' Clearing the index makes the next add append a row instead of overwriting one.
        txtIndex.Text = ""
        txtProductName.Text = ""
        ' Code 0 matches the value that rKAddItemcount treats as no item.
        txtProductCode.Text = 0
        txthsnNo.Text = ""
        txtRate.Text = ""
        txtqty.Text = ""
        txttaxplan.Text = ""
        txtAmount.Text = ""
        txttaxamt.Text = ""
        txtDiscAmt.Text = ""
        txtdiscount.Text = ""
        Txtonamount.Text = ""
        txtprodcat.Text = ""
        ' Marks the voucher as changed and not yet saved.
        lblstatusWithoutsave.Text = 1
        txtProductName.Focus()
    End Sub

    ''' <summary>
    ''' Loads the selected grid row into the entry boxes for editing. It then blanks the row without
    ''' removing it and takes that row's amounts out of the totals.
    ''' </summary>
    Sub rkAddUpProductFromGrid()
        On Error Resume Next
        Dim salesReturn As Double = 0
        Dim i As Short
        i = Me.RkFlexGrid.Row
        ' Row 0 is the header and cannot be edited.
        If i > 0 Then
            ' A row with a blank name has already been pulled out. Exiting here stops its amount
            ' from being subtracted twice.
            If RkFlexGrid.get_TextMatrix(i, 0) = "" Then Exit Sub
            ' A line already pulled out must be added back before another is pulled out.
            If txtIndex.Text <> "" Then Exit Sub
            txtProductName.Text = RkFlexGrid.get_TextMatrix(i, 0)
            txthsnNo.Text = RkFlexGrid.get_TextMatrix(i, 2)
            txtRate.Text = RkFlexGrid.get_TextMatrix(i, 3)
            txtqty.Text = RkFlexGrid.get_TextMatrix(i, 4)
            txtdiscount.Text = RkFlexGrid.get_TextMatrix(i, 6)
            txttaxplan.Text = RkFlexGrid.get_TextMatrix(i, 7)
            txtDiscAmt.Text = RkFlexGrid.get_TextMatrix(i, 9)
            txttaxamt.Text = RkFlexGrid.get_TextMatrix(i, 10)
            txtAmount.Text = RkFlexGrid.get_TextMatrix(i, 11)
            txtProductCode.Text = RkFlexGrid.get_TextMatrix(i, 12)
            txtprodcat.Text = RkFlexGrid.get_TextMatrix(i, 16)
            Txtonamount.Text = RkFlexGrid.get_TextMatrix(i, 17)
            ' Keeps the row number so that the next add writes the edited line back to the same
            ' row.
            txtIndex.Text = i
            ' The row stays in the grid as blanks, so Rows does not shrink. Blank cells read as 0
            ' in the totals and item count.
            RkFlexGrid.set_TextMatrix(i, 0, "") 'ProductName
            RkFlexGrid.set_TextMatrix(i, 1, "") 'Stock
            RkFlexGrid.set_TextMatrix(i, 2, "") 'hsnNo
            RkFlexGrid.set_TextMatrix(i, 3, "") 'Rate
            RkFlexGrid.set_TextMatrix(i, 4, "") 'Qty
            RkFlexGrid.set_TextMatrix(i, 5, "") 'Price
            RkFlexGrid.set_TextMatrix(i, 6, "") 'DiscPercent
            RkFlexGrid.set_TextMatrix(i, 7, "") 'Taxplan
            RkFlexGrid.set_TextMatrix(i, 8, "") 'Additional
            RkFlexGrid.set_TextMatrix(i, 9, "") ' DiscAmount
            RkFlexGrid.set_TextMatrix(i, 10, "") 'TaxAmount
            RkFlexGrid.set_TextMatrix(i, 11, "") 'NetAmount
            RkFlexGrid.set_TextMatrix(i, 12, "") 'productCode
            RkFlexGrid.set_TextMatrix(i, 13, "") 'Description group
            RkFlexGrid.set_TextMatrix(i, 14, "") 'id
            RkFlexGrid.set_TextMatrix(i, 15, "") 'gdnid
            RkFlexGrid.set_TextMatrix(i, 16, "") 'Cat
            RkFlexGrid.set_TextMatrix(i, 17, "") 'On Amount
            rKAddItemcount()

            Dim VoucherNetTotal
            '=======================================================================
            '============== Tax Calculations =======================================
            '=======================================================================
            If RkFlexGrid.Rows > 0 Then
                lbonamt.Text = ""            'non tax amt 
                lbltotAmt.Text = ""          ' totalamt
                lbltaxamt.Text = ""          ' taxamount
                lblproddisc.Text = ""        ' discount amt
                lblroundedoff.Text = ""      '  roundoff amount
                lblGross.Text = ""

                lbqgpamt.Text = ""

                For i = 1 To RkFlexGrid.Rows - 1
                    If Val(RkFlexGrid.get_TextMatrix(i, 16)) = 1 _
                    Or Val(RkFlexGrid.get_TextMatrix(i, 16)) = 0 Then
                        lbqgpamt.Text = Val(lbqgpamt.Text) + Val(RkFlexGrid.get_TextMatrix(i, 11)) - Val(RkFlexGrid.get_TextMatrix(i, 9))
                        If rcmapplicable.Checked = True Then
                            Dim nontaxAmt As Double = 0
                            Dim taxAmt As Double = 0
                            Dim purchaseRate As Double = Val(RkFlexGrid.get_TextMatrix(i, 3))
                            Dim purchaseDiscPer As Double = 0
                            Dim qty As Double = Val(RkFlexGrid.get_TextMatrix(i, 4))
                            Dim billDiscPer As Double = 0
                            Dim discPercent As Single = Val(RkFlexGrid.get_TextMatrix(i, 6))
                            Dim taxPlan As String = Trim(RkFlexGrid.get_TextMatrix(i, 7))
                            Dim taxPercent As Double = 0
                            Dim cessType As Integer = 0
                            Dim cessable As Double = 0
                            Dim cessPercent As Double = 0
                            Dim cessAmount As Double = 0
                            Dim surCharge As Double = 0
                            taxAmt = TaxCal(purchaseRate, purchaseDiscPer, qty, billDiscPer, discPercent, taxPlan, taxPercent, cessType, cessable, cessPercent, cessAmount, surCharge, nontaxAmt)
                            lbonamt.Text = Val(lbonamt.Text) + Val(nontaxAmt)
                            lbonamt.Text = Format(lbonamt.Text, "########0.00")

                            lbltotAmt.Text = Val(lbltotAmt.Text) + Val(RkFlexGrid.get_TextMatrix(i, 11))
                            lbltotAmt.Text = Format(lbltotAmt.Text, "########0.00")

                            lbltaxamt.Text = Val(lbltaxamt.Text) + Val(taxAmt)
                            lbltaxamt.Text = Format(lbltaxamt.Text, "########0.00")

                            lblproddisc.Text = Val(lblproddisc.Text) + Val(RkFlexGrid.get_TextMatrix(i, 9))
                            lblproddisc.Text = Format(Val(lblproddisc.Text), "###0.00")

                            VoucherNetTotal = Val(lbltotAmt.Text) + Val(lbltaxamt.Text) - Val(lblproddisc.Text)
                            lblroundedoff.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur") - VoucherNetTotal, "########0.00")
                            lblGross.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur"), "########0.00")
                        End If
                    End If
                Next
            Else
                lbonamt.Text = ""            'non tax amt 
                lbltotAmt.Text = ""          ' totalamt
                lbltaxamt.Text = ""          ' taxamount
                lblproddisc.Text = ""        ' discount amt
                lblroundedoff.Text = ""      '  roundoff amount
                lblGross.Text = ""
            End If

            ' Reverses the amounts this line added in rkAddProductinGrid, using the values just
            ' copied into the boxes.
            lbqltotAmt.Text = Val(lbqltotAmt.Text) - Val(txtAmount.Text)
            lbqltotAmt.Text = Format(lbqltotAmt.Text, "########0.00")

            lbqproddisc.Text = Val(lbqproddisc.Text) - Val(txtDiscAmt.Text)
            lbqproddisc.Text = Format(Val(lbqproddisc.Text), "###0.00")
            VoucherNetTotal = Val(lbqltotAmt.Text) - Val(lbqproddisc.Text)
            lbqroundedoff.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur") - VoucherNetTotal, "########0.00")
            lbvoucheramt.Text = Format(RoundT(VoucherNetTotal, "RoundedValuePur"), "########0.00")
            txtProductName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Counts the grid rows that have a non-zero item code into Label13, and the category 1 rows
    ''' among them into Label41.
    ''' </summary>
    Sub rKAddItemcount()
        On Error Resume Next
        Dim i As Integer = 0
        Dim J As Integer = 0
        Dim ReturnCount As Integer = 0
        With Me
            If Val(.RkFlexGrid.Rows) > 0 Then
                For i = 1 To .RkFlexGrid.Rows - 1
                    ' Rows blanked by editing, or given code 0, are skipped.
                    If Val(.RkFlexGrid.get_TextMatrix(i, 12)) = 0 Then Continue For
                    J = J + 1
                    If Val(.RkFlexGrid.get_TextMatrix(i, 16)) = 1 Then
                        ReturnCount = ReturnCount + 1
                    End If
                Next
                .Label13.Text = Val(J)
                .Label41.Text = Val(ReturnCount)
            End If
        End With
    End Sub

    Private Sub txttaxplan_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttaxplan.TextChanged
        On Error Resume Next
        ' Any change to the tax plan recalculates the current line.
        rkProductCalculation()
    End Sub

    Private Sub rcmapplicable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rcmapplicable.CheckedChanged

    End Sub

End Class
