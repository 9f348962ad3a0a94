Imports Microsoft.VisualBasic.Compatibility

Friend Class frmMoneyDetailJK
    Inherits System.Windows.Forms.Form
    Private Sub cbInterState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbInterState.ClickEvent
        On Error Resume Next
        If cbInterState.Value = True Then
            txtPlaceOfSupply.Text = ""
            txtSupplyState.Text = ""
            txtSupplyStateCode.Text = ""
            Frame1.Visible = True
            Frame2.Top = VB6.TwipsToPixelsY(1260)
            txtPlaceOfSupply.Focus()
        Else
            txtPlaceOfSupply.Text = ""
            txtSupplyState.Text = ""
            txtSupplyStateCode.Text = ""
            Frame1.Visible = False
            Frame2.Top = VB6.TwipsToPixelsY(360)
            txtProductName.Focus()
        End If
        ' Re-runs the product lookup so the tax plan switches between the retail columns
        ' (inter-state) and the regular columns. The supply fields are cleared first.
        txtProductCode_TextChanged(txtProductCode, New System.EventArgs())
    End Sub
    Private Sub cbInterState_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbInterState.Enter
        On Error Resume Next
    End Sub
    Private Sub cbInterState_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMicrosoft.Vbe.Interop.Forms.MdcCheckBoxEvents_KeyDownEvent) Handles cbInterState.KeyDownEvent
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(eventArgs.keyCode)
    End Sub
    Private Sub cbInterState_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMicrosoft.Vbe.Interop.Forms.MdcCheckBoxEvents_KeyPressEvent) Handles cbInterState.KeyPressEvent
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(eventArgs.keyAscii)
    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        ' A positive Tag closes the dialog without any of the checks below.
        If Val(Me.Tag) > 0 Then
            ' Every close path sets lbfocus to "jk" so the next Activated redoes the layout for
            ' the current inter-state state.
            lbfocus.Text = "jk"
            lblStatus.Text = "0"
            HideModal(Me)
            Exit Sub
        End If

        ' Fields are checked only when a tax amount exists. With no tax the dialog closes as it
        ' is.
        If Val(txtTaxAmount.Text) > 0 Then
            ' A state of supply is required only for inter-state supply.
            If LTrim(RTrim(txtSupplyState.Text)) = "" And cbInterState.Value = True Then
                MsgBox("You Must Select State Name.", MsgBoxStyle.Information)
                txtSupplyState.Focus()
                Exit Sub
            End If
            ' Product name and description are alternatives, and one of them is enough.
            If LTrim(RTrim(txtProductName.Text)) = "" And LTrim(RTrim(txtProductDesc.Text)) = "" Then
                MsgBox("You Must Enter Either Product Name Or Product Description.", MsgBoxStyle.Information)
                txtProductName.Focus()
                Exit Sub
            End If
            If Val(txtTaxAmount.Text) = 0 Then
                MsgBox("You Must Enter Advance Payment Details.", MsgBoxStyle.Information)
                txtTaxPlan.Focus()
                Exit Sub
            End If

            lbfocus.Text = "jk"
            lblStatus.Text = "0"
            HideModal(Me)
        Else
            lbfocus.Text = "jk"
            lblStatus.Text = "0"
            HideModal(Me)
        End If
    End Sub
    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF&)
    End Sub
    Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Shift carries the modifier bits from KeyData. For example, Shift alone (&H10000) gives
        ' 1.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        ' Escape returns focus to the first entry field of the current mode: place of supply when
        ' inter-state, product name otherwise.
        If KeyCode = 27 Then
            If cbInterState.Value = False Then
                txtProductName.Focus()
            Else
                txtPlaceOfSupply.Focus()
            End If
        End If

    End Sub
    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub
    Private Sub frmMoneyDetail_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        ' Activated fires whenever the form regains focus, including after a selection window
        ' closes. Layout and focus are reset only on first show (designer value "0") or after a
        ' close ("jk"). Clearing the text stops later activations from moving focus.
        If lbfocus.Text = "0" Or lbfocus.Text = "jk" Then
            cbInterState.Focus()
            lbfocus.Text = ""
            If cbInterState.Value = True Then 'IGST
                ' At 96 DPI a pixel is 15 twips, so 1260 twips puts Frame2 at 84 px below the
                ' visible Supply frame and 360 twips puts it at 24 px.
                Frame2.Top = VB6.TwipsToPixelsY(1260)
                Frame1.Visible = True
                txtPlaceOfSupply.Focus()
            Else
                Frame1.Visible = False
                Frame2.Top = VB6.TwipsToPixelsY(360)
                txtProductName.Focus()
            End If
        End If
    End Sub
    Private Sub frmMoneyDetail_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Focus() has no effect before the form is visible, so the Shown handler sets it again.
        cbInterState.Focus()
    End Sub
    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        Text1.SelectAll()
        Text1.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Only Enter is forwarded from this box. Other keys pass through unchanged.
        If KeyAscii = 13 Then
            DateFormatDllClass1_definst.KeyF(KeyAscii)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        Text1.BackColor = System.Drawing.Color.White
    End Sub
    ''' <summary>
    ''' A non-blank amount refreshes the taxable figure and the breakdown. txtTaxAmount is not
    ''' recomputed here.
    ''' </summary>
    Private Sub txtAmount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAmount.TextChanged
        On Error Resume Next
        If LTrim(RTrim(txtAmount.Text)) <> "" Then
            Call asSetTaxDetails()
        End If
    End Sub
    Private Sub txtAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAmount.Enter
        On Error Resume Next
        txtAmount.SelectAll()
        'get customize background color
        txtAmount.BackColor = System.Drawing.Color.Lime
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
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        ' Lower-case letters (97 to 122) are turned into capitals before the key is passed on.
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        ' A KeyAscii of 0 marks the key as swallowed, so Handled stops the TextBox from inserting
        ' it.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtAmount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAmount.Leave
        On Error Resume Next
        txtAmount.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub txtOnAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOnAmount.Enter
        On Error Resume Next
        txtOnAmount.SelectAll()
        'get customize background color
        txtOnAmount.BackColor = System.Drawing.Color.Lime

    End Sub
    Private Sub txtOnAmount_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtOnAmount.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub
    Private Sub txtOnAmount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtOnAmount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtOnAmount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOnAmount.Leave
        On Error Resume Next
        txtOnAmount.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub txtPlaceOfSupply_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPlaceOfSupply.Enter
        On Error Resume Next
        txtPlaceOfSupply.SelectAll()
        'get customize background color
        txtPlaceOfSupply.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub txtPlaceOfSupply_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPlaceOfSupply.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        ' Escape jumps straight to the Close button.
        If KeyCode = 27 Then
            Command2.Focus()
        End If
    End Sub
    Private Sub txtPlaceOfSupply_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPlaceOfSupply.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtPlaceOfSupply_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPlaceOfSupply.Leave
        On Error Resume Next
        txtPlaceOfSupply.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub txtProductCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductCode.TextChanged
        On Error Resume Next
        Dim strTax As Object
        If Val(txtProductCode.Text) > 0 Then
            ' A DAO Seek needs Index set first. The key sought is the numeric product code, and
            ' NoMatch reports a miss.
            Mytable8.Index = "product1"
            Mytable8.Seek("=", Val(txtProductCode.Text))
            If Mytable8.NoMatch = False Then
                'taxplan
                If cbInterState.Value = True Then
                    ' MRT and MJRL read the sale-side tax columns and VHR reads the purchase side.
                    ' Any other invoice type reads no plan.
                    If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                        strTax = Mytable8.Fields("SaleTaxRetail").Value
                    ElseIf lblInvType.Text = "VHR" Then
                        strTax = Mytable8.Fields("PurTaxRetail").Value
                    End If
                Else
                    If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                        strTax = Mytable8.Fields("SaleTax").Value
                    ElseIf lblInvType.Text = "VHR" Then
                        strTax = Mytable8.Fields("PurchaseTax").Value
                    End If

                End If

            End If
            ' When no plan was read, the tax fields are left as they were.
            If CStr(strTax) <> "" Then
                ' Setting the plan text fires txtTaxPlan_TextChanged, which already computes a
                ' tax. The block below then computes it again from the product amount, so the
                ' values left in the fields are the ones from these lines.
                txtTaxPlan.Text = strTax
                SK_Strvalidate(txtTaxPlan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "")
                Dim taxableRate As Double
                Dim taxamount As Double
                taxamount = 0
                taxableRate = Sk_RateWithoutTax_250310(Val(txtAmount.Text), txtTaxPlan.Text, Val(txtAmount.Text))
                taxableRate = DecimalUpto24Num(taxableRate)
                ' The format rounds to two decimals with no grouping. For example, 1234.5 shows as
                ' "1234.50" and 0 shows as "0.00".
                txtOnAmount.Text = VB6.Format(taxableRate, "######0.00")
                ' The tax is computed on the rounded taxable value, passed as both amount
                ' arguments, with a quantity of 1.
                taxamount = TaxCal(Val(CStr(taxableRate)), Val(CStr(taxableRate)), 1, 0, 0, txtTaxPlan.Text, 0, 0, 0, 0, 0, 0, 0)
                txtTaxAmount.Text = VB6.Format(taxamount, "######0.00")
                ' asSetTaxDetails writes txtOnAmount once more. The box ends up holding its
                ' formatted taxable figure rather than this copy of txtAmount.
                txtOnAmount.Text = txtAmount.Text
                Call asSetTaxDetails()
            End If
        Else
            ' A zero or blank code clears the plan. Through txtTaxPlan_TextChanged that also
            ' clears the on-amount, the tax and Text1.
            txtTaxPlan.Text = ""
        End If
    End Sub
    Private Sub txtProductDesc_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductDesc.Enter
        On Error Resume Next
        txtProductDesc.SelectAll()
        'get customize background color
        Me.ActiveControl.BackColor = System.Drawing.Color.Lime
    End Sub
    Private Sub txtProductDesc_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtProductDesc.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        If KeyCode = 27 Then
            Command2.Focus()
        End If
    End Sub
    Private Sub txtProductDesc_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtProductDesc.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        ' Once a product code is set, the description is locked to Enter and Backspace. The test
        ' is a substring search of "13,8", so key codes 1, 3, 8 and 13 all pass.
        If LTrim(RTrim(txtProductCode.Text)) <> "" And Val(txtProductCode.Text) > 0 Then
            If InStr("13,8", KeyAscii) = 0 Then
                KeyAscii = 0
            End If
        End If
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtProductDesc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductDesc.Leave
        On Error Resume Next
        txtProductDesc.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub txtProductName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.TextChanged
        'Product Name
        On Error Resume Next
        ' Clearing the name clears the code. That fires txtProductCode_TextChanged, which empties
        ' the tax plan and the amounts.
        If LTrim(RTrim(txtProductName.Text)) = "" Then
            txtProductCode.Text = ""
        End If
    End Sub

    'UPGRADE_WARNING: Event txtProductName.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtProductName_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.DoubleClick
        Dim SqlQry As String
        Dim GridHead As String
        Dim GridCol As String
        Dim Gridbcol As String
        Dim strTax As String
        On Error Resume Next
        ' The product list opens only while no free-text description has been entered.
        If LTrim(RTrim(txtProductDesc.Text)) = "" Then
            If cbInterState.Value = True Then     'IGST
                If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                    strTax = " product.SaleTaxRetail as Tax"
                ElseIf lblInvType.Text = "VHR" Then
                    strTax = " product.PurTaxRetail as Tax"
                End If
            Else
                If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                    strTax = " product.SaleTax as Tax"
                ElseIf lblInvType.Text = "VHR" Then
                    strTax = " product.PurchaseTax as Tax"
                End If
            End If
            GridHead = "NO,PRODUCT NAME,PNO,HSNCODE,TAX,PACKING,COMPANY,GROUP"
            GridCol = "1000,3000,1500,2000,1400,1000,4000,2000"
            Gridbcol = "1,1,1,1,1,1,1,1"
            SqlQry = "SELECT product.Pno1 AS Pno1, product.pname AS PRODUCT, product.Pno AS PNO, PRODUCT.PRODPACK," & strTax & ", Str(Product.pack1) + ' X ' + Str(Product.Pack2) AS PACKING, party.pname AS COMPANY, product.groupname AS groupname FROM (product LEFT JOIN party ON product.company = party.pcode)   Order By product.pname "
            ' The list writes into txtProductName. SK_Strvalidate then runs with txtProductCode as
            ' its second argument, and a change to that box triggers the tax lookup.
            Sk_MultiColSelectionWindow(txtProductName, SqlQry, G_Con, txtTaxPlan, GridHead, GridCol, SqlQry, 1, 0, Nothing, "PDRODUCT DETAILS", 0, 0, "", 0, Nothing, "", "", 0, "", 0, 0, False)
            'LoadProduct table
            SK_Strvalidate(Me.txtProductName, Me.txtProductCode, "pno1", "pname", "product", G_Con, "")
        End If
    End Sub
    Private Sub txtProductName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.Enter
        On Error Resume Next
        txtProductName.SelectAll()

    End Sub
    Private Sub txtProductName_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtProductName.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        If KeyCode = 27 Then
            Command2.Focus()
        End If

    End Sub
    Private Sub txtProductName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtProductName.KeyPress


        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next

        ' When a description is typed, the name accepts only the same few codes. It also returns
        ' before the Enter lookup, so name and description stay exclusive.
        If LTrim(RTrim(txtProductDesc.Text)) <> "" Then
            If InStr("13,8", KeyAscii) = 0 Then
                KeyAscii = 0
                GoTo EventExitSub
            End If
            DateFormatDllClass1_definst.KeyF(KeyAscii)
        End If
        If LTrim(RTrim(txtProductDesc.Text)) <> "" Then
            GoTo EventExitSub
        End If


        Dim GridHead, GridCol, Gridbcol, SqlQry As String
        Dim strTax As String

        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If KeyAscii = 13 Then

            ' Enter opens the product list only for a non-blank name that SK_Strvalidate rejects.
            ' A blank name or an accepted one passes the key on to KeyF.
            If LTrim(RTrim(txtProductName.Text)) <> "" And SK_Strvalidate(Me.txtProductName, Me.txtProductCode, "pno1", "pname", "product", G_Con, "") = False Then
                If cbInterState.Value = True Then     'IGST
                    If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                        strTax = " product.SaleTaxRetail as Tax"
                    ElseIf lblInvType.Text = "VHR" Then
                        strTax = " product.PurTaxRetail as Tax"
                    End If
                Else
                    If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                        strTax = " product.SaleTax as Tax"
                    ElseIf lblInvType.Text = "VHR" Then
                        strTax = " product.PurchaseTax as Tax"
                    End If
                End If
                GridHead = "NO,PRODUCT NAME,PNO,HSNCODE,TAX,PACKING,COMPANY,GROUP"
                GridCol = "1000,3000,1500,2000,1400,1000,4000,2000"
                Gridbcol = "1,1,1,1,1,1,1,1"

                SqlQry = "SELECT product.Pno1 AS Pno1, product.pname AS PRODUCT, product.Pno AS PNO, PRODUCT.PRODPACK," & strTax & ", Str(Product.pack1) + ' X ' + Str(Product.Pack2) AS PACKING, party.pname AS COMPANY, product.groupname AS groupname FROM (product LEFT JOIN party ON product.company = party.pcode)   Order By product.pname "

                Sk_MultiColSelectionWindow(txtProductName, SqlQry, G_Con, txtTaxPlan, GridHead, GridCol, SqlQry, 1, 0, Nothing, "PDRODUCT DETAILS", 0, 0, "", 0, Nothing, "", "", 0, "", 0, 0, False)
                'LoadProduct table
                SK_Strvalidate(Me.txtProductName, Me.txtProductCode, "pno1", "pname", "product", G_Con, "")
            Else
                DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If

        End If
EventExitSub:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtProductName_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtProductName.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        If LTrim(RTrim(txtProductName.Text)) <> "" Then

            ' A False result cancels the focus change, so the user cannot leave a name that
            ' SK_Strvalidate rejects.
            If SK_Strvalidate(Me.txtProductName, Me.txtProductCode, "pno1", "pname", "product", G_Con, "") = False Then
                Cancel = True
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub txtSupplyState_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSupplyState.TextChanged
        On Error Resume Next
        ' A blank state name also clears the hidden state code.
        If LTrim(RTrim(txtSupplyState.Text)) = "" Then txtSupplyStateCode.Text = ""
    End Sub

    'UPGRADE_WARNING: Event txtSupplyState.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtSupplyState_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSupplyState.DoubleClick
        On Error Resume Next
        If LTrim(RTrim(txtSupplyState.Text)) = "" Then
            ' States named in the company table are left out, so an inter-state supply cannot pick
            ' the company's own state.
            Sk_Selectionwindow(txtSupplyState, "Select  StateName,StateCode  From [StateMaster] Where StateName not in ( select State from company)  Order By StateName", "LIST OF STATE", G_Con, txtProductName, 0)
            SK_Strvalidate(txtSupplyState, txtSupplyStateCode, "StateCode", "StateName", "[StateMaster]", G_Con, "")
        End If
    End Sub
    Private Sub txtSupplyState_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSupplyState.Enter
        On Error Resume Next
        txtSupplyState.SelectAll()

    End Sub
    Private Sub txtSupplyState_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSupplyState.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        If KeyCode = 27 Then
            Me.Command2.Focus()
        End If
    End Sub
    Private Sub txtSupplyState_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSupplyState.KeyPress


        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))

        If KeyAscii = 13 Then

            ' Enter opens the state list when the box is blank or the entry is rejected. Otherwise
            ' the key goes on to KeyF.
            If LTrim(RTrim(Me.txtSupplyState.Text)) = "" Or SK_Strvalidate(Me.txtSupplyState, Me.txtSupplyStateCode, "StateCode", "StateName", "[StateMaster]", G_Con, "") = False Then

                Sk_Selectionwindow(txtSupplyState, "Select  StateName,StateCode  From [StateMaster] Where StateName not in ( select State from company)  Order By StateName", "LIST OF STATE", G_Con, txtProductName, 0)
                SK_Strvalidate(Me.txtSupplyState, Me.txtSupplyStateCode, "StateCode", "StateName", "[StateMaster]", G_Con, "")
            Else
                DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtSupplyState_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtSupplyState.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        If LTrim(RTrim(txtSupplyState.Text)) <> "" Then
            ' The same rejection rule as the product name: focus stays here until the state is
            ' accepted or cleared.
            If SK_Strvalidate(Me.txtSupplyState, Me.txtSupplyStateCode, "StateCode", "StateName", "[StateMaster]", G_Con, "") = False Then
                Cancel = True
            End If
        End If
        eventArgs.Cancel = Cancel

    End Sub
    Private Sub txtTaxAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaxAmount.Enter
        On Error Resume Next
        txtTaxAmount.SelectAll()
        'get customize background color
        txtTaxAmount.BackColor = System.Drawing.Color.Lime

    End Sub
    Private Sub txtTaxAmount_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTaxAmount.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)


    End Sub
    Private Sub txtTaxAmount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTaxAmount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        DateFormatDllClass1_definst.KeyF(KeyAscii)
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtTaxAmount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaxAmount.Leave
        On Error Resume Next
        txtTaxAmount.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub txtTaxPlan_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaxPlan.TextChanged
        'tax plan name
        On Error Resume Next
        ' An empty plan clears the derived amounts and Text1, which SK_Strvalidate receives
        ' alongside the plan.
        If LTrim(RTrim(txtTaxPlan.Text)) = "" Then
            txtOnAmount.Text = ""
            txtTaxAmount.Text = ""
            Text1.Text = ""
        Else
            ' This must come before TaxCal. asSetTaxDetails refreshes txtOnAmount, and the tax on
            ' the next line is read from that box.
            Call asSetTaxDetails()
            Dim taxamount As Object
            taxamount = TaxCal(Val(txtOnAmount.Text), Val(txtOnAmount.Text), 1, 0, 0, txtTaxPlan.Text, 0, 0, 0, 0, 0, 0, 0)
            txtTaxAmount.Text = VB6.Format(taxamount, "######0.00")
        End If
    End Sub
    'UPGRADE_WARNING: Event txtTaxPlan.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtTaxPlan_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaxPlan.DoubleClick
        On Error Resume Next
        Dim taxableRate, taxamount As Double
        Dim strQry As Object
        ' MRT and MJRL list plans with applicablefor=1, and VHR lists plans with applicablefor=2.
        If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
            strQry = "Select distinct taxname As B From taxplan where applicablefor=1 Order By taxname"
        ElseIf lblInvType.Text = "VHR" Then
            strQry = "Select distinct taxname As B From taxplan where applicablefor=2 Order By taxname"
        End If
        Sk_Selectionwindow(txtTaxPlan, strQry, "TAX NAME LIST", G_Con, txtTaxPlan, 0)

        SK_Strvalidate(txtTaxPlan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "")
        taxamount = 0
        taxableRate = Sk_RateWithoutTax_250310(Val(txtAmount.Text), txtTaxPlan.Text, Val(txtAmount.Text))
        taxableRate = DecimalUpto24Num(taxableRate)
        txtOnAmount.Text = VB6.Format(taxableRate, "######0.00")
        taxamount = TaxCal(Val(CStr(taxableRate)), Val(CStr(taxableRate)), 1, 0, 0, txtTaxPlan.Text, 0, 0, 0, 0, 0, 0, 0)
        txtTaxAmount.Text = VB6.Format(taxamount, "######0.00")
        txtOnAmount.Text = txtAmount.Text
        Call asSetTaxDetails()

    End Sub
    Private Sub txttaxplan_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTaxPlan.Enter
        On Error Resume Next
        txtTaxPlan.SelectAll()
    End Sub
    Private Sub txtTaxPlan_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTaxPlan.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        DateFormatDllClass1_definst.KeyB(KeyCode)
        If KeyCode = 27 Then
            Me.Command2.Focus()
        End If
    End Sub
    Private Sub txtTaxPlan_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTaxPlan.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If KeyAscii = 13 Then
            Dim taxableRate, taxamount As Double
            Dim strQry As Object
            ' Enter opens the plan list when the box is blank or the plan is rejected. A chosen
            ' plan then goes through the same recalculation as a double-click.
            If LTrim(RTrim(txtTaxPlan.Text)) = "" Or SK_Strvalidate(txtTaxPlan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "") = False Then
                If lblInvType.Text = "MRT" Or lblInvType.Text = "MJRL" Then
                    strQry = "Select distinct taxname As B From taxplan where applicablefor=1 Order By taxname"
                ElseIf lblInvType.Text = "VHR" Then
                    strQry = "Select distinct taxname As B From taxplan where applicablefor=2 Order By taxname"
                End If
                Sk_Selectionwindow(txtTaxPlan, strQry, "TAX NAME LIST", G_Con, txtTaxPlan, 0)
                SK_Strvalidate(txtTaxPlan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "")
                taxamount = 0
                taxableRate = Sk_RateWithoutTax_250310(Val(txtAmount.Text), txtTaxPlan.Text, Val(txtAmount.Text))
                taxableRate = DecimalUpto24Num(taxableRate)
                txtOnAmount.Text = VB6.Format(taxableRate, "######0.00")
                taxamount = TaxCal(Val(CStr(taxableRate)), Val(CStr(taxableRate)), 1, 0, 0, txtTaxPlan.Text, 0, 0, 0, 0, 0, 0, 0)
                txtTaxAmount.Text = VB6.Format(taxamount, "########0.00")
                txtOnAmount.Text = txtAmount.Text
                Call asSetTaxDetails()
            Else
                DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtTaxPlan_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtTaxPlan.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        If LTrim(RTrim(txtTaxPlan.Text)) <> "" Then

            ' A rejected plan name keeps focus in the box. A blank plan is allowed.
            If SK_Strvalidate(txtTaxPlan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "") = False Then
                Cancel = True
            End If
        End If
        eventArgs.Cancel = Cancel

    End Sub
    ''' <summary>
    ''' Rebuilds the taxable amount and the tax breakdown text from txtAmount and the plan. It
    ''' writes txtOnAmount on every call, and lblTaxDetails starts hidden.
    ''' </summary>
    Private Sub asSetTaxDetails()
        Dim strTaxDetails As String = ""
        Dim rate2 As Double
        rate2 = Sk_RateWithoutTax_250310(Val(txtAmount.Text), txtTaxPlan.Text, Val(txtAmount.Text))
        rate2 = DecimalUpto24Num(rate2)
        txtOnAmount.Text = VB6.Format(rate2, "######0.00")
        ' The breakdown uses the same rounded taxable value as txtOnAmount, so the text matches
        ' the on-amount box.
        strTaxDetails = Sk_ModGlobalForDAO.TaxCal_Details(Val(CStr(rate2)), Val(CStr(rate2)), 1, 0, 0, txtTaxPlan.Text, 0, 0, 0, 0, 0, 0)
        Me.lblTaxDetails.Text = strTaxDetails
    End Sub

    Private Sub cbInterState_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbInterState.Leave
        On Error Resume Next
    End Sub
    Private Sub frmMoneyDetailJK_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        On Error Resume Next
        ' This runs once the form is on screen, when the focus request can take effect.
        cbInterState.Focus()
    End Sub
End Class
