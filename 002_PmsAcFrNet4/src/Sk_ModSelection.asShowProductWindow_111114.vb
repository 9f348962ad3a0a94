Option Strict Off
Option Explicit On
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
Partial Module Sk_ModSelection

    Function asShowProductWindow_111114(ByRef asInvType As String, ByRef asProductForm As Object, ByRef asProductTextBox As TextBox, ByRef asProductCodeTextBox As TextBox, ByRef asMainQuery As String, ByRef asCon As Connection, ByRef asSetFocusObject As Control, ByRef asExtraTextBox As Control, ByRef asColHeader As String, ByRef asColAlign As String, ByRef asColWidth As String, Optional ByRef asFocusColumnIndex As Integer = 0, Optional ByRef asStatus As Integer = 0, Optional ByRef asKeyDStr As String = "", Optional ByRef asShowStockValue As Integer = 0, Optional ByRef asResetFldName As String = "", Optional ByRef asShowProductForm As Boolean = True, Optional ByRef asReturnColumn As Short = 1) As Object
        ' A failing statement is skipped and the next one runs, so later steps still execute after
        ' an earlier query or grid call fails.
        On Error Resume Next
        'This Function shows the Product selection window, & returns the product code according to the selected code

        'asInvType =  Inventory Type e.g. ST, PC, SA etc
        'asProductTextBox =  The Textbox which will contain the product name
        'asProductCodeTextBox =  The Textbox which will contain the product code
        'asMainQuery =  The query to populate the selection Grid
        'asCon = Name of the connection String e.g. CON200607
        'asSetFocusObject = Object on which the focus is to be set after selecting the product.
        'asExtraTextBox = empty textbox only for passing string to G_PRSDCOUNT & others
        'Need to populate the following variables
        'asColHeader = Selection Grid Column Headers comma separated e.g. "Product Code,Product,Schemecode,ST Rate,Surcharge Rate,VAT Rate"
        'asColAlign = Selection Grid Column Alignment comma separated e.g. "L,C,R,C,C,C"
        'asColWidth = Selection Grid Column Width comma separated e.g. "1700,3000,500,700,700,700"
        Dim rowIndex As Short, lsLastCol As String = "", lsPrevAsStatus As Object, llCount As Integer
        Dim actRs As New ADODB.Recordset
        Dim tmpRs As New ADODB.Recordset
        'asFocusColumnIndex is the column index in the grid on which the focus has to stay
        Dim lsQuery As String, Ilf As Object, lnLeft As Object, IWW As Object, lnTop As Object, StrToPass As Object
        Dim yyy As RECT, lsPrevRow As Object, lastcolsave As Object, ITF As Object, lnData As Integer
        Dim tc1 As Short, textCols() As String, alignCols() As String
        Dim headerCols() As String, resetFldCols() As String
        'Displaying the Query reveiving  from calling module 's ShowProductWindow Method
        With asProductForm
            .lblInvType.text = asInvType
            .lblResEtFldName.text = asResetFldName
            .Label13.text = asShowStockValue
            .lblWidth.text = asColWidth
            .lblAlign.text = asColAlign
            .lblHeader.text = asColHeader
            .lblQuery.text = asMainQuery
            .lblReturnColumn.text = asReturnColumn
            ' Only 0, 1 and 2 change label visibility. Any other value leaves Label3 and Label11
            ' as a previous call set them.
            If (asShowStockValue = 1) Then
                .Label3.Visible = False
                .Label11.Visible = True
            End If
            If (asShowStockValue = 2) Then
                .Label3.Visible = False
                .Label11.Visible = False
            End If
            If (asShowStockValue = 0) Then
                .Label3.Visible = True
                .Label11.Visible = True
            End If
        End With
        'Cheack for If call is from Voucherwise Item Entry Screen
        If asSetFocusObject Is Nothing = False Then
            lsLastCol = asSetFocusObject.Name
        End If
        ' Check3 records whether the caller passed a control to receive focus after selection.
        If LTrim(RTrim(lsLastCol)) <> "" Then
            asProductForm.Check3.Value = 1
        Else
            asProductForm.Check3.Value = 0
        End If


        lsQuery = ""
        If lsPrevAsStatus = 1 Then
            asStatus = 0
        End If
        If asStatus = 0 Then
            lsQuery = "select count(*) as Tot from tempptr"
            lsQuery = "select count(*) as Tot from product"
            actRs.Open(lsQuery, asCon, ADODB.CursorTypeEnum.adOpenStatic)
            ' The count query returns one row whenever it succeeds, so this branch runs on any
            ' successful open.
            If actRs.RecordCount > 0 Then
                ' This is the product count.
                G_PRSDCOUNT = Val(actRs.Fields("Tot").Value)
                asStatus = G_PRSDCOUNT
                lnData = asProductForm.MSHFlexGrid1.Rows
            End If
            actRs.Close()
            tmpRs.Open(asMainQuery, asCon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            actRs.Open("Select * From Parameter", asCon, ADODB.CursorTypeEnum.adOpenStatic)
            ' Only the first row of Parameter is read. An empty value keeps Label6's current text.
            If actRs.Fields("ProductSelectionGrid").Value <> "" Then
                asProductForm.Label6.text = actRs.Fields("ProductSelectionGrid").Value
            End If
            actRs.Close()
            llCount = 0



            textCols = Split(asColWidth, ",")
            alignCols = Split(asColAlign, ",")
            headerCols = Split(asColHeader, ",")
            resetFldCols = Split(asResetFldName, ",")
            With asProductForm
                .MSHFlexGrid1.Cols = UBound(headerCols)
                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Recordset = tmpRs
                ' This adds a row and moves it to position 0, then makes it the fixed header row.
                ' Data rows therefore start at row 1.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0
                .MSHFlexGrid1.FixedRows = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = asFocusColumnIndex


                ' The width and alignment lists, and the reset field list when given, need at
                ' least as many comma-separated entries as the header list. For example,
                ' "1700,3000" gives widths of 1700 and 3000 twips.
                For rowIndex = LBound(headerCols) To UBound(headerCols)
                    .MSHFlexGrid1.TextMatrix(0, rowIndex) = headerCols(rowIndex)
                    .MSHFlexGrid1.ColWidth(rowIndex) = textCols(rowIndex)
                    .MSHFlexGrid1.ColAlignment(rowIndex) = alignCols(rowIndex)
                    .MSHFlexGrid1.ColAlignmentFixed(rowIndex) = 1
                    If asResetFldName <> "" Then
                        .MSHFlexGrid1.ColHeaderCaption(0, rowIndex) = resetFldCols(rowIndex)
                    End If
                Next
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = &H80000005
                .MSHFlexGrid1.col = asFocusColumnIndex
                .Label9.text = 0
                .MSHFlexGrid1.LeftCol = 0
                .MSHFlexGrid1.Tag = asMainQuery
                .Label1.text = ""
            End With
            tmpRs.Close()
            ' A return of -1 remains only if the display block below does not run.
            asShowProductWindow_111114 = -1
        End If
        If asStatus > 0 Then
            asProductTextBox.Tag = (asProductCodeTextBox.Tag)
            asProductForm.Text1.Text = ""
            asProductForm.Text2.Text = ""
            asProductForm.Label1.text = LTrim(RTrim((asProductTextBox.Text)))
            asProductForm.Label10.text = 0
            asProductForm.Text1.Tag = (asProductCodeTextBox.Tag)

            ' GetWindowRect returns screen pixels, which are converted to twips. At 15 twips per
            ' pixel, a left edge of 100 px becomes 1500 twips.
            GetWindowRect(asProductTextBox.Handle.ToInt32, yyy)
            lnTop = yyy.Top * VB6.TwipsPerPixelY
            lnLeft = yyy.Left_Renamed * VB6.TwipsPerPixelX
            Ilf = yyy.bottom * VB6.TwipsPerPixelY
            IWW = yyy.Right_Renamed * VB6.TwipsPerPixelX

            'The following code checks if the YYY.right is Bigger than width of screen
            'And sets YYY.Left appropriately so that the width of the Form is in visible
            'Area of the Screen
            StrToPass = VB6.PixelsToTwipsX(asProductForm.Width) + lnLeft
            ITF = VB6.PixelsToTwipsY(asProductForm.Height) + lnTop
            If StrToPass > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
                lnLeft = IWW - VB6.PixelsToTwipsX(asProductForm.Width)
            End If
            If ITF > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
                lnTop = Ilf - VB6.PixelsToTwipsY(asProductForm.Height)
            End If
            asProductForm.Top = VB6.TwipsToPixelsY(lnTop)
            asProductForm.Left = VB6.TwipsToPixelsX(lnLeft)


            If asProductForm.MSHFlexGrid1.ColIsVisible(asFocusColumnIndex) = False Then
                asProductForm.MSHFlexGrid1.LeftCol = asFocusColumnIndex
            End If
            asProductForm.SCHEME.text = ""
            asProductForm.EXCISE.text = ""
            asProductForm.DISCOUNT.text = ""
            asProductForm.PWEXCISE.text = ""
            asProductForm.Text1.Text = Val(asProductForm.MSHFlexGrid1.TextMatrix(asProductForm.MSHFlexGrid1.Row, 0))
            asProductForm.Label1.text = ""
            asProductForm.Frame1.Visible = True
            asProductForm.Label8.text = (asKeyDStr)
            asProductForm.MSHFlexGrid1.Redraw = True
            asProductForm.cbEscapePressed.Value = 0
            ' ShowDialog blocks until the picker closes. When the form is not shown, the values
            ' read below are whatever the picker already holds.
            If asShowProductForm Then
                asProductForm.ShowDialog()
            End If


            lastcolsave = asProductForm.MSHFlexGrid1.Row
            tc1 = Val(asProductForm.lblReturnColumn.Text)
            ' Text2 carries the exit mode. 0 fills both boxes, 10 also moves focus to
            ' asSetFocusObject, and 20 refocuses the product box and sends Label12's keys. Text1
            ' must be numeric and above 0, or nothing is filled.
            If Val(asProductForm.Text2.Text) = 0 And Val(asProductForm.Text1.Text) > 0 Then
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                ' The name comes from the lblReturnColumn column of the selected row, which is
                ' column 1 by default.
                asProductTextBox.Text = (asProductForm.MSHFlexGrid1.TextMatrix(lastcolsave, tc1))

            ElseIf Val(asProductForm.Text2.Text) = "10" And Val(asProductForm.Text1.Text) > 0 Then
                ' Mode 10 requires asSetFocusObject to be set.
                asSetFocusObject.TabStop = True
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                asProductTextBox.Text = (asProductForm.MSHFlexGrid1.TextMatrix(lastcolsave, tc1))
                asSetFocusObject.Focus()
            ElseIf Val(asProductForm.Text2.Text) = "20" And Val(asProductForm.Text1.Text) > 0 Then
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                asProductTextBox.Text = (asProductForm.MSHFlexGrid1.TextMatrix(lastcolsave, tc1))
                asProductTextBox.Focus()
                System.Windows.Forms.SendKeys.Send(asProductForm.Label12.text)
            End If
            ' A nonzero escape flag clears both boxes, even after a fill above.
            If asProductForm.cbEscapePressed.Value = 0 Then
            Else
                asProductTextBox.Text = ""
                asProductCodeTextBox.Text = ""
            End If
            asExtraTextBox.Tag = asProductForm.Text1.Tag
            ' The caller receives the exit mode as a number.
            asShowProductWindow_111114 = Val(asProductForm.Text2.Text)
        End If
        Exit Function

ErrHand:
        MsgBox(Err.Description & " " & Err.Number)
        Resume Next
    End Function
End Module
