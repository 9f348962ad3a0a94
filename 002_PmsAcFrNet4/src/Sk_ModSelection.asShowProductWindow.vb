Option Strict Off
Option Explicit On
Imports ADODB
Imports System.data.oledb
Imports System.data.sqlClient
Imports System.data
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module Sk_ModSelection

    '-------------------------------------------------------------------------------
    'This function will popup the window with the prdouct form with the
    'search entry in the text box, this function will invoke if the
    'configuration for the user for the perticular document is set to
    'popup the product window. The search criteria for the popup window
    'would be taken from asProductTextbox. If SetFocusObject is not nothing
    'then after selecting the item from the window, focus will be set on
    'this object
    Public Function asShowProductWindow(ByRef asInvType As String, ByRef asProductForm As Object, ByRef asProductTextBox As TextBox, ByRef asProductCodeTextBox As TextBox, ByRef asMainQuery As String, ByRef asCon As Connection, ByRef asSetFocusObject As System.Windows.Forms.Control, ByRef asExtraTextBox As System.Windows.Forms.Control, ByRef asColHeader As String, ByRef asColAlign As String, ByRef asColWidth As String, Optional ByRef asFocusColumnIndex As Integer = 0, Optional ByRef asStatus As Integer = 0, Optional ByRef asKeyDStr As String = "", Optional ByRef asShowStockValue As Integer = 0, Optional ByRef asResetFldName As String = "", Optional ByRef asShowProductForm As Boolean = True, Optional ByRef asReturnColumn As Short = 1, Optional ByRef asFontSetting As String = "MS Sans Serif;10;0;0;0;1", Optional ByRef dmCallFrom As String = "") As Object
        'Error Handling if there is any error in the function then
        'the function execute the statement onwards the next statement
        On Error Resume Next

        ' Resume Next makes every failing statement skip silently. Short column lists, absent
        ' controls or a failed query do not stop the popup; they only leave parts unset.
        Dim FontSettings() As String

        Dim FieldIndex As Short
        Dim RowCount As Integer
        Dim ColWidth() As String
        Dim ColAlign() As String
        Dim ColHeader() As String
        Dim ResetFldName() As String



        Dim ltFontName As String
        Dim ltFontSize As String
        Dim ltFontBold As String
        Dim ltFontItalic As String
        Dim ltFontColor As String
        Dim ltFontStyle As String
        ' The font setting is "name;size;bold;italic;color;style". With fewer than six parts, the
        ' out-of-range error is skipped and the later settings stay empty.
        FontSettings = Split(asFontSetting, ";")
        ltFontName = FontSettings(0)
        ltFontSize = FontSettings(1)
        ltFontBold = FontSettings(2)
        ltFontItalic = FontSettings(3)
        ltFontColor = FontSettings(4)
        ltFontStyle = Val(FontSettings(5))

        RowCount = 0
        Dim lsSetFocus As String
        lsSetFocus = ""


        Dim rsResult As Recordset
        Dim rsTemp As ADODB.Recordset
        Dim rs As ADODB.Recordset

        rsResult = New Recordset
        rsTemp = New Recordset
        rs = New ADODB.Recordset

        With asProductForm
            .lblInvType.text = asInvType
            .lblResEtFldName.text = asResetFldName
            'Here the columns details are passed to the product form
            'these details are set on the grid control of the window
            'set the deatils of the columns of the grid
            .Label13.text = asShowStockValue
            .lblWidth.text = asColWidth
            .lblAlign.text = asColAlign
            .lblHeader.text = asColHeader
            .lblQuery.text = asMainQuery
            .lblReturnColumn.text = asReturnColumn

            'Set the status of stockvalue label
            If asShowStockValue = 1 Then
                .Label3.Visible = False
                .Label11.Visible = True
            End If
            If asShowStockValue = 2 Then
                .Label3.Visible = False
                .Label11.Visible = False
            End If
            If asShowStockValue = 0 Then
                .Label3.Visible = True
                .Label11.Visible = True
            End If
        End With


        'store the name of asSetFocusObject
        If asSetFocusObject IsNot Nothing Then
            lsSetFocus = asSetFocusObject.Name
        End If
        ' Check3 tells the popup whether a focus target was supplied; a blank name counts as none.
        If LTrim(RTrim(lsSetFocus)) <> "" Then
            asProductForm.Check3.Value = 1
        Else
            asProductForm.Check3.Value = 0
        End If

        Dim lsSql As String
        Dim InPurchaseRegister As Object
        lsSql = ""
        If InPurchaseRegister = 1 Then
            asStatus = 0
        End If

        If asStatus = 0 Then
            lsSql = "select count(*) as Tot from tempptr"
            lsSql = "select count(*) as Tot from product"

            'Opens the resultset
            rsResult.Open((lsSql), asCon, 3)
            If rsResult.RecordCount > 0 Then
                ' asStatus takes the product count. If that count is zero, the popup block
                ' further down is skipped.
                G_PRSDCOUNT = Val(rsResult.Fields("Tot").Value)
                asStatus = G_PRSDCOUNT
                RowCount = asProductForm.MSHFlexGrid1.Rows
            End If

            rsResult.Close()
            rsTemp.Open(asMainQuery, asCon, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            rsResult.Open("Select * From Parameter", asCon, 3)
            ' Only the first Parameter row is read. An empty ProductSelectionGrid value leaves
            ' Label6 unchanged.
            If rsResult.Fields("ProductSelectionGrid").Value <> "" Then
                asProductForm.Label6.text = (rsResult.Fields("ProductSelectionGrid").Value)
            End If
            rsResult.Close()
            Dim FieldCounter As Integer
            FieldCounter = 0


            ColWidth = Split(asColWidth, ",")
            ColAlign = Split(asColAlign, ",")
            ColHeader = Split(asColHeader, ",")
            ResetFldName = Split(asResetFldName, ",")
            With asProductForm
                'set the number of column by giving the number of
                'header details
                .MSHFlexGrid1.Cols = UBound(ColHeader)
                'Makes the fixed row and col as zero
                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0

                'the grid focus to position 0,0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0

                'Fill the whole grid with the text under recordset
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Recordset = rsTemp
                ' The bound grid has no header row, so one extra row is added and moved to the top
                ' to act as the header. For example, 20 records give 21 rows, with the header at
                ' row 0 and data in rows 1 to 20.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                'Move the last row of grid to the top
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0

                'Set the number of fixed rows
                .MSHFlexGrid1.FixedRows = 1

                'Move the focus to the first cell of the grid
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = asFocusColumnIndex

                'For setting the column header and width
                For FieldIndex = LBound(ColHeader) To UBound(ColHeader)
                    'Set the column header
                    .MSHFlexGrid1.TextMatrix(0, FieldIndex) = ColHeader(FieldIndex)
                    'Set the column width
                    .MSHFlexGrid1.ColWidth(FieldIndex) = ColWidth(FieldIndex)
                    .MSHFlexGrid1.ColAlignment(FieldIndex) = ColAlign(FieldIndex)
                    .MSHFlexGrid1.ColAlignmentFixed(FieldIndex) = 1

                    'Set the column or field which have to be reset after the selection from the window
                    'if reset field name is empty then no fields value is set for reset
                    If asResetFldName <> "" Then
                        ' The reset field name for each column is stored as that column's band-0
                        ' header caption, where the popup can read it after a selection.
                        .MSHFlexGrid1.ColHeaderCaption(0, FieldIndex) = ResetFldName(FieldIndex)
                    End If



                Next

                'Move the focus to the first cell of the grid
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = 0

                'Set the background color of grid cells to white
                .MSHFlexGrid1.CellBackColor = &H80000005
                'Move the focus to the return column
                .MSHFlexGrid1.col = asFocusColumnIndex

                'Initialize the selected code and the escape key to empty and zero(false)
                .Label9.text = 0
                .MSHFlexGrid1.LeftCol = 0

                .MSHFlexGrid1.Tag = asMainQuery
                .Label1.text = ""
            End With

            rsTemp.Close()
            ' -1 tells the caller that the grid was loaded in this call.
            asShowProductWindow = -1
        End If

        If asStatus > 0 Then
            asProductTextBox.Tag = asProductCodeTextBox.Tag
            'Initialize all the values
            asProductForm.Text1.Text = ""
            asProductForm.Text2.Text = ""
            asProductForm.Label1.text = LTrim(RTrim(asProductTextBox.Text))
            asProductForm.Label10.text = 0
            asProductForm.Text1.Tag = asProductCodeTextBox.Tag
            'Purpose: To set the location of the forms at the current mouse X coordinate
            Dim rectW As New RECT
            Dim lngTop, lngBottom, lngLeft, lngRight
            Dim ScreenWidth As Object
            Dim ScreenHeigth As Object
            Dim lnCodeRow As Object

            ' GetWindowRect gives screen pixels. They are converted to twips for the bounds
            ' checks, and converted back to pixels when the form is placed.
            GetWindowRect(asProductTextBox.Handle.ToInt32, rectW)

            lngTop = rectW.Top * TwipsPerPixelY
            lngLeft = rectW.Left_Renamed * TwipsPerPixelX
            lngBottom = rectW.bottom * TwipsPerPixelY
            lngRight = rectW.Right_Renamed * TwipsPerPixelX

            ScreenWidth = PixelsToTwipsX(asProductForm.Width) + lngLeft
            ScreenHeigth = PixelsToTwipsY(asProductForm.Height) + lngTop

            ' If the popup would run past the right screen edge, its right edge is aligned with
            ' the box's right edge. For example, with a box at 900 px, a 400 px popup and a 1024
            ' px screen, 900 + 400 > 1024.
            If ScreenWidth > PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                lngLeft = lngRight - PixelsToTwipsX(asProductForm.Width)
            End If
            ' Likewise, if the popup would run off the bottom, its bottom edge is aligned with the
            ' box's bottom edge.
            If ScreenHeigth > PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
                lngTop = lngBottom - PixelsToTwipsY(asProductForm.Height)
            End If

            asProductForm.Top = TwipsToPixelsY(lngTop)
            asProductForm.Left = TwipsToPixelsX(lngLeft)

            ' This scrolls horizontally so that the focus column is on screen when the popup
            ' opens.
            If asProductForm.MSHFlexGrid1.ColIsVisible(asFocusColumnIndex) = False Then
                asProductForm.MSHFlexGrid1.LeftCol = asFocusColumnIndex
            End If
            asProductForm.SCHEME.text = ""
            asProductForm.EXCISE.text = ""
            asProductForm.DISCOUNT.text = ""
            asProductForm.PWEXCISE.text = ""

            lnCodeRow = asProductForm.MSHFlexGrid1.Row
            'fetch and display the record on the form
            asProductForm.Text1.Text = Val(asProductForm.MSHFlexGrid1.TextMatrix(lnCodeRow, 0)) 'Key code(productcode)

            asProductForm.Label1.text = ""


            asProductForm.Frame1.Visible = True

            asProductForm.Label8.text = asKeyDStr
            'Display all the data in the grid
            asProductForm.MSHFlexGrid1.Redraw = True

            ' The Escape flag is reset before the dialog opens, so an Escape from an earlier call
            ' cannot clear this call's result.
            asProductForm.cbEscapePressed.Value = 0


            '-------------------------------------------------------------------------
            '-------------------------------------------------------------------------
            'To Set Font of mshflexgrid in asProductForm according to setup
            'Font is not applied On Recorset Database Edit Grid
            '-------------------------------------------------------------------------
            If ltFontStyle = 0 Then
                asProductForm.MSHFlexGrid1.FontFixed.Name = ltFontName
                asProductForm.MSHFlexGrid1.FontFixed.size = ltFontSize
                If Val(ltFontBold) = 1 Then
                    asProductForm.MSHFlexGrid1.FontFixed.Bold = True
                Else
                    asProductForm.MSHFlexGrid1.FontFixed.Bold = False
                End If
                If Val(ltFontItalic) = 1 Then
                    asProductForm.MSHFlexGrid1.FontFixed.Italic = True
                Else
                    asProductForm.MSHFlexGrid1.FontFixed.Italic = False
                End If
                asProductForm.MSHFlexGrid1.ForeColorFixed = ltFontColor

                asProductForm.MSHFlexGrid1.Font.Name = ltFontName
                asProductForm.MSHFlexGrid1.Font.size = ltFontSize
                If Val(ltFontBold) = 1 Then
                    asProductForm.MSHFlexGrid1.Font.Bold = True
                Else
                    asProductForm.MSHFlexGrid1.Font.Bold = False
                End If
                If Val(ltFontItalic) = 1 Then
                    asProductForm.MSHFlexGrid1.Font.Italic = True
                Else
                    asProductForm.MSHFlexGrid1.Font.Italic = False
                End If
                asProductForm.MSHFlexGrid1.ForeColor = ltFontColor

            ElseIf ltFontStyle = 1 Then
                asProductForm.MSHFlexGrid1.Font.Name = ltFontName
                asProductForm.MSHFlexGrid1.Font.size = ltFontSize
                If Val(ltFontBold) = 1 Then
                    asProductForm.MSHFlexGrid1.Font.Bold = True
                Else
                    asProductForm.MSHFlexGrid1.Font.Bold = False
                End If
                If Val(ltFontItalic) = 1 Then
                    asProductForm.MSHFlexGrid1.Font.Italic = True
                Else
                    asProductForm.MSHFlexGrid1.Font.Italic = False
                End If
                asProductForm.MSHFlexGrid1.ForeColor = ltFontColor

            Else
                asProductForm.MSHFlexGrid1.FontFixed.Name = ltFontName
                asProductForm.MSHFlexGrid1.FontFixed.size = ltFontSize
                If Val(ltFontBold) = 1 Then
                    asProductForm.MSHFlexGrid1.FontFixed.Bold = True
                Else
                    asProductForm.MSHFlexGrid1.FontFixed.Bold = False
                End If
                If Val(ltFontItalic) = 1 Then
                    asProductForm.MSHFlexGrid1.FontFixed.Italic = True
                Else
                    asProductForm.MSHFlexGrid1.FontFixed.Italic = False
                End If
                asProductForm.MSHFlexGrid1.ForeColorFixed = ltFontColor

            End If


            '-------------------------------------------------------------------------
            Dim lsSubTotal As Boolean
            Dim J As Short
            Dim strGetParaReCd As String
            Dim FontName As String
            lsSubTotal = False
            For FieldIndex = 0 To asProductForm.MSHFlexGrid1.Cols - 1
                ' Only the first column headed MFG or MANUFACTURER, in any letter case, gets the
                ' language font at size 15. If no font row is found, the column keeps the grid
                ' font.
                If UCase(asProductForm.MSHFlexGrid1.TextMatrix(0, FieldIndex)) = "MFG" Or UCase(asProductForm.MSHFlexGrid1.TextMatrix(0, FieldIndex)) = "MANUFACTURER" Then
                    lsSubTotal = True
                    strGetParaReCd = "select * from parameter2 where fieldname1='CURRENTLANGUAGE' and fieldvalue1=1"
                    ' This lookup reads through G_Con, not through the caller's asCon.
                    rs.Open(strGetParaReCd, G_Con, 3)
                    J = rs.RecordCount
                    If J > 0 Then
                        FontName = IIf(IsDBNull(rs.Fields("FiledValue2").Value), "", rs.Fields("FiledValue2").Value)
                    End If
                    rs.Close()
                    If FontName <> "" Then
                        asProductForm.MSHFlexGrid1.Row = 1
                        asProductForm.MSHFlexGrid1.col = FieldIndex
                        asProductForm.MSHFlexGrid1.RowSel = asProductForm.MSHFlexGrid1.Rows - 1
                        asProductForm.MSHFlexGrid1.ColSel = FieldIndex
                        ' FillStyle 1 makes the Cell properties apply to the whole selection,
                        ' which here is the data rows of this one column. Restoring it to 0 keeps
                        ' later cell writes to a single cell.
                        asProductForm.MSHFlexGrid1.FillStyle = 1
                        asProductForm.MSHFlexGrid1.CellFontName = FontName
                        asProductForm.MSHFlexGrid1.CellFontSize = 15
                        asProductForm.MSHFlexGrid1.Row = 1
                        asProductForm.MSHFlexGrid1.FillStyle = 0
                        asProductForm.MSHFlexGrid1.col = asFocusColumnIndex
                    End If
                    Exit For
                End If
            Next

            If asShowProductForm = True Then
                'The DoEvents statement hands off execution to the operating system
                'from your visual basic program. returns control when any one of
                'one of the following is true>
                '1. operating system is idle
                '2. other windows exist to which which focus could be switched ie under VB
                ''------------------------------------------------------------------------------
                ''------------------------------------------------------------------------------
                System.Windows.Forms.Application.DoEvents()
                ' ShowDialog blocks until the popup closes, so every value read below is the
                ' user's final choice.
                asProductForm.ShowDialog()
            End If


            Dim lnRow As Object
            Dim lnCol As Short
            lnRow = asProductForm.MSHFlexGrid1.Row
            ' The name is taken from the return column, which defaults to 1; the code comes from
            ' Text1.
            lnCol = Val(asProductForm.lblReturnColumn.text)

            '****     single field search     ****
            If Val(asProductForm.Text2.Text) = 0 And
                        Val(asProductForm.Text1.Text) > 0 Then
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                asProductTextBox.Text = asProductForm.MSHFlexGrid1.TextMatrix(lnRow, lnCol)

                If dmCallFrom = "PUR" Then
                    asSetFocusObject.Focus()
                End If
            ElseIf Val(asProductForm.Text2.Text) = "10" And
                  Val(asProductForm.Text1.Text) > 0 Then
                asSetFocusObject.TabStop = True
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                asProductTextBox.Text = asProductForm.MSHFlexGrid1.TextMatrix(lnRow, lnCol)
                'If you grid has important fields which are to be defined in sequence
                'then before 'asSetFocusObject.SetFocus' you can write 'SendKey
                asSetFocusObject.Focus()
            ElseIf Val(asProductForm.Text2.Text) = "20" And
                Val(asProductForm.Text1.Text) > 0 Then
                asProductCodeTextBox.Text = asProductForm.Text1.Text
                asProductTextBox.Text = asProductForm.MSHFlexGrid1.TextMatrix(lnRow, lnCol)
                'If you grid has important fields which are to be defined in sequence
                'then before 'asSetFocusObject.SetFocus' you can write 'SendKey
                asProductTextBox.Focus()
                System.Windows.Forms.SendKeys.Send(asProductForm.Label12.text)
            End If


            ' A nonzero Escape flag overrides any outcome above and clears both the name and the
            ' code boxes, even if they were just filled.
            If asProductForm.cbEscapePressed.Value = 0 Then
            Else
                'Obvious to set the asproduct box empty
                asProductTextBox.Text = ""
                asProductCodeTextBox.Text = ""
            End If


            asExtraTextBox.Tag = asProductForm.Text1.Tag
            ' When the popup block runs, the return value is the outcome code from Text2, with 0
            ' if none was set.
            asShowProductWindow = Val(asProductForm.Text2.Text)


        End If
        Exit Function


        'Error Handling section displays the error message
ERR_HANDLER:
        MsgBox(Err.Description + " " + CStr(Err.Number))
        Resume Next

    End Function

End Module
