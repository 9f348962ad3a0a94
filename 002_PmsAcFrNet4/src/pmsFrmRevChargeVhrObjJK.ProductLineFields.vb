Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class pmsFrmRevChargeVhrObjJK
    Inherits System.Windows.Forms.Form

	Private Sub txthsnNo_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txthsnNo.MouseMove
        ' Maps .NET mouse and modifier flags to VB6 values: Left &H100000 becomes 1, Shift &H10000
        ' becomes 1, Control &H20000 becomes 2.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ToolTipMsg = "Please Enter The HSN/SAC"
        Call ShowToolTip(txthsnNo.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub
	
    Private Sub txtProductName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProductName.Leave
        On Error Resume Next
        ' FromHtml accepts an "R,G,B" string, giving the pale yellow 255,255,192 used when the box
        ' is not focused.
        txtProductName.BackColor = ColorTranslator.FromHtml("255,255,192")
    End Sub

    Private Sub txtProductName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.TextChanged
        On Error Resume Next
        ' The button takes part in Tab order only while no product name is entered.
        If txtProductName.Text.Trim = "" Then
            Command6.TabStop = True
        Else
            Command6.TabStop = False
        End If
		
        ' Clearing the name also clears the fields that were filled from the product row.
        If LTrim(RTrim(txtProductName.Text)) = "" Then
            txtProductCode.Text = ""
            txthsnNo.Text = ""
            txtRate.Text = ""
            txttaxplan.Text = ""
        End If
		
        If LTrim(RTrim(txtProductName.Text)) <> "" Then
			
            Dim clm1, clm2 As String
            Dim ItmNo As Integer
            Dim StrSql As String
            Dim RsProd As Microsoft.Office.Interop.Access.Dao.Recordset
            Dim ProdRow As Short
			
            ' This must run before the query, because ItmNo is read from txtProductCode on the
            ' next lines.
            Call SK_StrValidate(txtProductName, txtProductCode, "ITEMNO", "ITEMNAME", "ProductServe", G_Con, "")
			
            StrSql = ""
            ' Val returns 0 for an empty or non-numeric code and stops at the first non-digit
            ' ("12A" gives 12). The query then looks for ITEMNO=0.
            ItmNo = Val(txtProductCode.Text)
            ProdRow = 0
            StrSql = "select * from ProductServe where ITEMNO=" & ItmNo & ""
            RsProd = Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            ' A DAO dynaset that has just been opened reports 0 when no row matched and at least 1
            ' otherwise. That is enough for this found/not-found test, but it is not a total row
            ' count unless MoveLast is called first.
            ProdRow = RsProd.RecordCount
            If ProdRow > 0 Then
                ' The HSN/SAC is stored in the prodpack column; the lookup list shows that same
                ' column under the HSNCODE heading.
                txthsnNo.Text = RsProd.Fields("prodpack").Value
                ' Assigning txtRate fires txtRate_TextChanged, so amount and tax are recomputed
                ' here with whatever txttaxplan holds at that moment, before the plan below is
                ' filled in.
                txtRate.Text = VB6.Format(RsProd.Fields("RATE").Value, "########0.00")
                txttaxplan.Text = RsProd.Fields("TAXPLAN").Value
                txtprodcat.Text = RsProd.Fields("gstProdCategory").Value
            End If
            ' The recordset is closed whether or not a row was found.
            RsProd.Close()
        End If
    End Sub

    Private Sub txtProductName_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.DoubleClick
        On Error Resume Next
        Dim Mhead, Mwidth As String
        Dim MWhere, MCols As String
        Dim Mstring As String
		
        ' Mhead, Mwidth and MCols each hold one entry per column of the SELECT below (five). Keep
        ' all four in step when a column is added or removed.
        Mhead = "NO,PRODUCT NAME,HSNCODE,TAXPLAN,RATE"
        Mwidth = "1000,3000,2000,1400,1000"
        MCols = "1,1,1,1,1"
        ' Access Format gives the rate two decimals in the list, matching the text the box itself
        ' shows.
        Mstring = "SELECT ProductServe.ITEMNO AS ITEMNO, ProductServe.ITEMNAME AS ITEMNAME,ProductServe.PRODPACK,ProductServe.TAXPLAN AS TAXPLAN,Format(ProductServe.RATE,'########0.00') as Rate FROM ProductServe Order By ProductServe.ITEMNAME"
        Call Sk_MultiColSelectionWindow(txtProductName, Mstring, G_Con, txtqty, Mhead, Mwidth, Mstring, 1, 0, Nothing, "PDRODUCT DETAILS", 0, 0, "", 0, Nothing, "", "", 0, "", 0, 0, False)
        Call SK_StrValidate(txtProductName, txtProductCode, "ITEMNO", "ITEMNAME", "ProductServe", G_Con, "")
		
    End Sub
	
    Private Sub txtProductName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProductName.Enter
        On Error Resume Next
        txtProductName.SelectAll()
        txtProductName.BackColor = System.Drawing.Color.Lime
		
    End Sub
	
    Private Sub txtProductName_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtProductName.KeyDown
        On Error Resume Next
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Rows > 1 means the grid holds at least one line below its header row 0.
            If RkFlexGrid.Rows > 1 Then
                Command1.Focus()
            Else
                Button2.Focus()
            End If
        End If
        ' F9 and Ctrl+A both move focus to the grid and highlight its first data cell, row 1,
        ' column 0.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F9 Then
            If RkFlexGrid.Rows > 1 Then
                RkFlexGrid.BringToFront()
                RkFlexGrid.Focus()
                RkFlexGrid.Row = 1
                RkFlexGrid.Col = 0
                RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
            End If
        End If
        ' In VB the comparison is evaluated before And, so this reads as Control And (KeyCode =
        ' A).
        If eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.A Then
            If RkFlexGrid.Rows > 1 Then
                RkFlexGrid.BringToFront()
                RkFlexGrid.Focus()
                RkFlexGrid.Row = 1
                RkFlexGrid.Col = 0
                RkFlexGrid.CellBackColor = System.Drawing.Color.Lime
            End If
        End If
    End Sub
	
    Private Sub txtProductName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtProductName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Lower-case letters are turned into capitals as they are typed.
        If (KeyAscii >= Asc("a") And KeyAscii <= Asc("z")) Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' Or evaluates both sides, so SK_StrValidate runs even when the name is empty. Either
            ' an empty name or one with no match opens the product list.
            If LTrim(RTrim(txtProductName.Text)) = "" Or SK_StrValidate(txtProductName, txtProductCode, "ITEMNO", "ITEMNAME", "ProductServe", G_Con, "") = False Then
                Dim Mhead, Mwidth As String
                Dim MWhere, MCols As String
                Dim Mstring As String
				
                Mhead = "NO,PRODUCT NAME,HSNCODE,TAXPLAN,RATE"
                Mwidth = "1000,3000,2000,1400,1000"
                MCols = "1,1,1,1,1"
                Mstring = "SELECT ProductServe.ITEMNO AS ITEMNO, ProductServe.ITEMNAME AS ITEMNAME,ProductServe.PRODPACK,ProductServe.TAXPLAN AS TAXPLAN,Format(ProductServe.RATE,'########0.00') as Rate FROM ProductServe Order By ProductServe.ITEMNAME"
                Call Sk_MultiColSelectionWindow(txtProductName, Mstring, G_Con, txtqty, Mhead, Mwidth, Mstring, 1, 0, Nothing, "PDRODUCT DETAILS", 0, 0, "", 0, Nothing, "", "", 0, "", 0, 0, False)
                Call SK_StrValidate(txtProductName, txtProductCode, "ITEMNO", "ITEMNAME", "ProductServe", G_Con, "")
            Else
                Call DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        ' The possibly changed code is written back; a code of 0 marks the key as handled so it
        ' never reaches the box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub txtProductName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtProductName.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ' Chr(13) puts the second hint on its own line in the balloon.
        ToolTipMsg = "1. Press CTRL+F9 Cursor Move To Grid." & Chr(13) & "2.Press Enter Or Double Click To Select Product."
        Call ShowToolTip(txtProductName.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub

    Private Sub txtProductName_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtProductName.Validating
        ' Cancelling keeps focus in the box until the name matches a product in ProductServe.
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next
        If SK_StrValidate(txtProductName, txtProductCode, "ITEMNO", "ITEMNAME", "ProductServe", G_Con, "") = False Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub
	
    Private Sub txtqty_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtqty.TextChanged
        On Error Resume Next
        ' Amount is rate times qty, e.g. 12.50 * 4 = 50, shown as "50.00".
        txtAmount.Text = Val(txtRate.Text) * Val(txtqty.Text)
        txtAmount.Text = VB6.Format(txtAmount.Text, "########0.00")
        ' txtAmount must be written first, because rkProductCalculation derives the discount from
        ' it.
        Call rkProductCalculation()
    End Sub
	
    Private Sub txtqty_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtqty.Enter
        On Error Resume Next
        txtqty.SelectAll()
        txtqty.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub txtqty_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtqty.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
        ' Key code 34 is Page Down, which acts as a click on Command2.
        If KeyCode = 34 Then
            Command2_Click(eventSender, System.EventArgs.Empty)
        End If
    End Sub
	
    Private Sub txtqty_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtqty.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        KeyAscii = KeyValidate(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtqty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtqty.Leave
        On Error Resume Next
        txtqty.BackColor = System.Drawing.Color.White
        ' Leaving the box refreshes the amount only; the tax was already updated on TextChanged.
        txtAmount.Text = Val(txtRate.Text) * Val(txtqty.Text)
        txtAmount.Text = VB6.Format(txtAmount.Text, "########0.00")
    End Sub
	
    Private Sub txtqty_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtqty.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ToolTipMsg = "Please Enter The Qty"
        Call ShowToolTip(txtqty.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub

    Private Sub txtRate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRate.TextChanged
        On Error Resume Next
        txtAmount.Text = Val(txtRate.Text) * Val(txtqty.Text)
        txtAmount.Text = VB6.Format(txtAmount.Text, "########0.00")
        Call rkProductCalculation()
    End Sub
	
    Private Sub txtRate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRate.Enter
        On Error Resume Next
        txtRate.SelectAll()
        txtRate.BackColor = System.Drawing.Color.Lime
    End Sub
	
    Private Sub txtRate_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtRate.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
        ' Key code 34 is Page Down, which acts as a click on Command2, the same as in the qty box.
        If KeyCode = 34 Then
            Command2_Click(eventSender, System.EventArgs.Empty)
        End If
    End Sub
	
    Private Sub txtRate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        KeyAscii = KeyValidate(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub txtRate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRate.Leave
        On Error Resume Next
        txtRate.BackColor = System.Drawing.Color.White
        txtAmount.Text = Val(txtRate.Text) * Val(txtqty.Text)
        txtAmount.Text = VB6.Format(txtAmount.Text, "########0.00")
    End Sub
	
    ''' <summary>
    ''' Recomputes the tax and discount for the current line from rate, qty, discount % and tax
    ''' plan. An empty box counts as 0 through Val.
    ''' </summary>
    Public Sub rkProductCalculation()
        On Error Resume Next
        Dim onamount As Double
        ' onamount starts at 0 and is shown as it comes back. TaxCal can change it only if it
        ' takes that argument by reference.
        txttaxamt.Text = TaxCal(Val(txtRate.Text), 0, Val(txtqty.Text), 0, Val(txtdiscount.Text), Trim(txttaxplan.Text), 0, 0, 0, 0, 0, 0, onamount)
        txttaxamt.Text = VB6.Format(txttaxamt.Text, "###0.00")
        ' The discount is a percentage of the amount, e.g. 50.00 * 10 / 100 = 5.00. The tax above
        ' is worked from rate and qty, not from this box.
        txtDiscAmt.Text = Val(txtAmount.Text) * Val(txtdiscount.Text) / 100
        txtDiscAmt.Text = VB6.Format(txtDiscAmt.Text, "###0.00")
        ' Unlike the tax and discount boxes, this value is shown without two-decimal formatting.
        Txtonamount.Text = onamount
    End Sub
	
    Private Sub txtRate_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtRate.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ToolTipMsg = "Please Enter The Rate"
        Call ShowToolTip(txtRate.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub

    Private Sub txttaxamt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txttaxamt.Enter
        On Error Resume Next
        txttaxamt.SelectAll()
        txttaxamt.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub txttaxamt_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txttaxamt.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub

    Private Sub txttaxamt_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txttaxamt.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyF(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txttaxamt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txttaxamt.Leave
        On Error Resume Next
        txttaxamt.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub txttaxamt_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txttaxamt.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ToolTipMsg = "Please Enter The Tax Amount"
        Call ShowToolTip(txttaxamt.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub

    Private Sub txtTaxPlan_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txttaxplan.DoubleClick
        On Error Resume Next
        Dim B As String
        ' DISTINCT lists each tax name once, even if the taxplan table holds several rows for it.
        B = "Select distinct taxname As B From taxplan Order By taxname"
        Call Sk_ModSelection.Sk_Selectionwindow(txttaxplan, B, "TAX NAME LIST", G_Con, Command2, 0)
        Call SK_StrValidate(txttaxplan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "")
    End Sub

    Private Sub txttaxplan_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txttaxplan.Enter
        On Error Resume Next
        txttaxplan.SelectAll()
        txttaxplan.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub txtTaxPlan_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txttaxplan.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call DateFormatDllClass1_definst.KeyB(KeyCode)
    End Sub

    Private Sub txtTaxPlan_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txttaxplan.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If (KeyAscii >= Asc("a") And KeyAscii <= Asc("z")) Then
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' This has the same Enter logic as the product name box: an empty or unmatched plan
            ' opens the tax name list.
            If LTrim(RTrim(txttaxplan.Text)) = "" Or SK_StrValidate(txttaxplan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "") = False Then
                Dim B As String
                B = "Select distinct taxname As B From taxplan Order By taxname"
                Call Sk_ModSelection.Sk_Selectionwindow(txttaxplan, B, "TAX NAME LIST", G_Con, Command2, 0)
                Call SK_StrValidate(txttaxplan, Text1, "applicablefor", "taxname", "taxplan", G_Con, "")
            Else
                Call DateFormatDllClass1_definst.KeyF(KeyAscii)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    ''' <summary>
    ''' No TextChanged handler is shown for txttaxplan, so a newly chosen plan reaches the tax
    ''' amount when the box is left.
    ''' </summary>
    Private Sub txttaxplan_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txttaxplan.Leave
        On Error Resume Next
        Call rkProductCalculation()
        ' This is the same pale yellow as the product name box when it loses focus.
        txttaxplan.BackColor = ColorTranslator.FromHtml("255,255,192")
    End Sub
	
    Private Sub txttaxplan_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txttaxplan.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        On Error Resume Next
        Dim ToolTipMsg As Object
        ToolTipMsg = "Press Enter Or Double Click To Select Taxplan Name."
        Call ShowToolTip(txttaxplan.Handle.ToInt32, ToolTipMsg, "Voucher RCM", ToolTipStyleEnum.Tip_Balloon, ToolTipTypeEnum.Tip_Info, -1, -1)
    End Sub
End Class
