Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module JK_ModExcelForGridView


    ''' <summary>
    ''' Writes the header row at StRow1/StCol1 and the data from the next row down, then puts the
    ''' form's lblGSTR text in A1. StRow1 is ByRef and is advanced here, so the caller's variable
    ''' changes. Under On Error Resume Next any failing step is skipped and the export carries on.
    ''' </summary>
    Public Sub JK_CopyToExcelOnDgv(ByRef target As DataGridView, Optional ByRef StRow1 As Object = 2, Optional ByRef StCol1 As Object = 1, Optional ByRef RTitle As Object = Nothing, Optional ByVal myform As Object = Nothing)
        On Error Resume Next
        Dim Xl, Limit, RltRow, CLen, FirstCol, xlToCol, SelCnt, HidCnt, xlWSheet, HCol, SRow, RmRow, RwCount, ColX, K, RW, xlCol11 As Object
        Dim XLtRow, lastpos As Integer
        Dim ColV As Integer
        Dim intCol, CCnt, J, I As Integer
        Dim SArr(,) As Object
        Dim xlWb As Object
        Dim IsRedp As Boolean
        Dim colorD As Color
        ColV = 0
        Xl = CreateObject("Excel.Application")
        Limit = 65535
        ' Excel 12 and later allow about a million rows per sheet, and earlier versions allow
        ' 65536. Limit caps how many grid rows go into one block write.
        If Xl.Version >= 12 Then
            Limit = 1000000
        Else
            Limit = 65535
        End If
        RltRow = 0
        CLen = target.Rows.Count - 1
        FirstCol = 0
        xlToCol = target.ColumnCount - 1
        XLtRow = target.RowCount - 1
        lastpos = target.ColumnCount - 1

        IsRedp = False
        ' Highlighting is read only from the back colour of row 0's cell in each column. Red there
        ' means the column is selected.
        For CCnt = 0 To (target.ColumnCount - 1)
            colorD = target.Item(CCnt, 0).Style.BackColor
            If colorD.Equals(Color.Red) Then
                IsRedp = True
                Exit For
            End If
        Next CCnt

        If IsRedp = True Then
            SelCnt = 0
            For CCnt = FirstCol To xlToCol
                colorD = target.Item(CCnt, 0).Style.BackColor
                If colorD.Equals(Color.Red) And CCnt <= (target.ColumnCount - 1) Then
                    SelCnt = SelCnt + 1
                    ' Tag 50 marks a highlighted column for this export and 0 clears it. Every
                    ' column's Tag is overwritten here, so Tag cannot carry other data through
                    ' this call.
                    target.Columns.Item(CCnt).Tag = 50
                Else
                    target.Columns.Item(CCnt).Tag = 0
                End If
            Next
            lastpos = Val(SelCnt)
        Else
            HidCnt = 0
            For CCnt = FirstCol To xlToCol
                If target.Columns.Item(CCnt).Visible = False Then
                    HidCnt = HidCnt + 1
                End If
            Next
            ColV = Val(HidCnt)
        End If
        ' Without highlighting, lastpos is the last visible output index. For example, 10 columns
        ' with 2 hidden gives 9 - 2 = 7, which means 8 header cells.
        lastpos = lastpos - ColV


        xlWb = CreateObject("Excel.Application")
        xlWb.Workbooks.Add()
        xlWSheet = xlWb.activeworkbook.Sheets(1)
        ReDim SArr(0 To 0, 0 To lastpos)
        HCol = 0
        For CCnt = FirstCol To xlToCol
            ' A column is written only if it is visible. A highlighted column that is hidden is
            ' still left out.
            If (IsRedp = False Or target.Columns(CCnt).Tag = 50) And target.Columns(CCnt).Visible Then
                SArr(0, HCol) = target.Columns(CCnt).HeaderText
                HCol = HCol + 1
            End If
        Next
        ' The header row goes in with one Range assignment from a 1 x N array, rather than one COM
        ' call per cell.
        xlWSheet.Range(xlWSheet.cells(StRow1, StCol1), xlWSheet.cells(StRow1, lastpos + StCol1)).value = VB6.CopyArray(SArr)
        SRow = StRow1
        If XLtRow > Limit Then
            RmRow = XLtRow
            StRow1 = StRow1 + 1
            XLtRow = Limit - 1
            RltRow = 0
            CLen = XLtRow
            RwCount = 0
            Do While Val(XLtRow) <= Val(RmRow)
                RwCount = 0
                For intCol = FirstCol To xlToCol
                    ColX = 0
                    If (IsRedp = False Or target.Columns(intCol).Tag = 50) And target.Columns(intCol).Visible Then
                        ' Each output column is written as an N x 1 array, so there is one COM
                        ' call per column per block.
                        ReDim SArr(0 To XLtRow - RltRow, 0 To 0)
                        K = 0
                        RW = 0
                        For J = RltRow To CLen
                            SArr(RW, K) = target.Item(intCol, J).Value
                            If InStr(UCase(target.Item(intCol, J).Value), "-") > 0 Then
                                ColX = 5
                            End If
                            RW = RW + 1
                        Next J
                        ' This range covers the top and middle alignments of
                        ' DataGridViewContentAlignment, from NotSet up to MiddleRight. Columns
                        ' with those alignments are always written as text. Only bottom-aligned
                        ' columns without a dash keep Excel's own type detection.
                        If target.Columns.Item(intCol).DefaultCellStyle.Alignment >= DataGridViewContentAlignment.NotSet And target.Columns.Item(intCol).DefaultCellStyle.Alignment <= DataGridViewContentAlignment.MiddleRight Then
                            ColX = 5
                        End If
                        If Val(ColX) > 0 Then
                            ' The "@" text format is set before the values are written so that
                            ' Excel stores them as typed. Cells holding a dash are not turned into
                            ' dates or negative numbers.
                            xlWSheet.Range(xlWSheet.cells(StRow1, StCol1 + RwCount), xlWSheet.cells(StRow1 + XLtRow - RltRow, StCol1 + RwCount)).NumberFormat = "@"
                        End If
                        xlWSheet.Range(xlWSheet.cells(StRow1, StCol1 + RwCount), xlWSheet.cells(StRow1 + XLtRow - RltRow, StCol1 + RwCount)).value = VB6.CopyArray(SArr)
                        RwCount = RwCount + 1
                    End If
                Next intCol
                If XLtRow = RmRow Then
                    Exit Do
                Else
                    ' The last block is cut short so it ends at the final grid row. StRow1 and
                    ' RltRow always advance by the same Limit, which keeps each sheet row paired
                    ' with its grid row.
                    If XLtRow + Limit > RmRow Then
                        XLtRow = RmRow
                        StRow1 = StRow1 + Limit
                        RltRow = RltRow + Limit
                        CLen = XLtRow
                    Else
                        XLtRow = XLtRow + Limit
                        StRow1 = StRow1 + Limit
                        RltRow = RltRow + Limit
                        CLen = XLtRow
                    End If
                End If

            Loop
        Else
            StRow1 = StRow1 + 1
            RwCount = 0
            For intCol = FirstCol To xlToCol
                ColX = 0
                If (IsRedp = False Or target.Columns(intCol).Tag = 50) And target.Columns(intCol).Visible Then
                    ReDim SArr(0 To XLtRow - RltRow, 0 To 0)
                    K = 0
                    RW = 0
                    For J = RltRow To CLen
                        SArr(RW, K) = target.Item(intCol, J).Value
                        If InStr(UCase(target.Item(intCol, J).Value), "-") > 0 Then
                            ColX = 5
                        End If
                        RW = RW + 1
                    Next J
                    If target.Columns.Item(intCol).DefaultCellStyle.Alignment >= DataGridViewContentAlignment.NotSet And target.Columns.Item(intCol).DefaultCellStyle.Alignment <= DataGridViewContentAlignment.MiddleRight Then
                        ColX = 5
                    End If
                    If Val(ColX) > 0 Then
                        xlWSheet.Range(xlWSheet.cells(StRow1, StCol1 + RwCount), xlWSheet.cells(StRow1 + XLtRow - RltRow, StCol1 + RwCount)).NumberFormat = "@"
                    End If
                    xlWSheet.Range(xlWSheet.cells(StRow1, StCol1 + RwCount), xlWSheet.cells(StRow1 + XLtRow - RltRow, StCol1 + RwCount)).value = VB6.CopyArray(SArr)
                    RwCount = RwCount + 1
                End If
            Next intCol
        End If

        For I = 1 To lastpos + 1 Step 1
            With xlWSheet.cells(SRow, I)
                .BorderAround(1)
                .Font.Bold = True
            End With
            ' xlCol11 holds the sheet's total row count. The alignment therefore covers the whole
            ' column from row 1 down, including the title cell.
            xlCol11 = xlWSheet.rows.Count
            If target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft Then
                xlWSheet.Range(xlWSheet.cells(1, I), xlWSheet.cells(xlCol11, I)).HorizontalAlignment = 2
            End If
            If target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter Then
                xlWSheet.Range(xlWSheet.cells(1, I), xlWSheet.cells(xlCol11, I)).HorizontalAlignment = 3
            End If
            If target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Or target.Columns(I - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight Then
                xlWSheet.Range(xlWSheet.cells(1, I), xlWSheet.cells(xlCol11, I)).HorizontalAlignment = 4
            End If

        Next I

        ' AutoFit runs before the title goes into A1, so a long title does not widen column A.
        xlWb.cells.EntireColumn.AutoFit()
        ' The title comes from lblGSTR on myform when one is passed. Otherwise it comes from the
        ' grid's own form; when that form holds exactly one control, the label is looked up two
        ' container levels down.
        If Not IsNothing(myform) Then
            xlWb.cells(1, 1) = myform.lblGSTR.Text
        Else
            If target.FindForm.Controls.Count = 1 Then
                xlWb.cells(1, 1) = target.FindForm.Controls(0).Controls(0).Controls("lblGSTR").Text
            Else
                xlWb.cells(1, 1) = target.FindForm.Controls("lblGSTR").Text
            End If

        End If
        xlWb.cells(1, 1).Font.Bold = True
        ' Excel is shown only after all writing is done. The references are then dropped and the
        ' workbook is left open for the user.
        xlWb.Visible = True
        xlWSheet = Nothing
        xlWb = Nothing
        Exit Sub
ErrHnd:
        MsgBox(Err.Description)
        Resume Next


    End Sub

    ''' <summary>
    ''' Highlighted columns go to CopyToWordSelectedOnDgv. If any column is hidden, the export goes
    ''' to CopyToWord_widthOnDgv. Only when neither applies are all columns written here.
    ''' </summary>
    Public Sub ExportToWordOnDgv(ByRef target As DataGridView)
        On Error Resume Next
        Dim IsRedp As Boolean
        Dim j As Integer
        Dim key
        Dim SRow, SCol


        IsRedp = False
        For j = 0 To (target.ColumnCount - 1)
            If target.Item(j, 0).Style.BackColor.Equals(Color.Red) Then
                IsRedp = True
                Exit For
            End If
        Next
        If (IsRedp = True) Then
            CopyToWordSelectedOnDgv(target, SRow, SCol)
        Else

            For j = 0 To (target.ColumnCount - 1)
                If target.Columns.Item(j).Visible = False Then
                    IsRedp = True
                    Exit For
                End If
            Next
            If (IsRedp) Then
                CopyToWord_widthOnDgv(target, SRow, SCol)
                Exit Sub
            End If
            Dim xlApp As Microsoft.Office.Interop.Word.Application = CreateObject("Word.Application")
            Dim xlar, xlac, xlRc, RS, cs, cc
            Dim xlDoc As Microsoft.Office.Interop.Word.Document
            Dim rng
            Dim r1, rr, c, c1
            Dim letter, numberColumn As Object
            r1 = 0
            xlar = 0
            xlRc = target.RowCount
            RS = xlRc - xlar
            xlac = 0
            cs = target.ColumnCount
            cc = cs - xlac

            xlDoc = xlApp.Documents.Add()
            xlApp.Visible = True
            xlApp.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMaximize

            c = 0
            rng = xlDoc.Range(0, 0)
            ' The table has one row for the headers, and grid row n goes to table row n + 2. All
            ' borders are then removed.
            xlDoc.Tables.Add(rng, RS + 2, cc)
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderBottom).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderHorizontal).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderLeft).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderRight).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderTop).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderVertical).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
            key = -1
            numberColumn = -1
            letter = 0

            c1 = 0

            numberColumn = -1
            letter = 0
            For c = 0 To (cc - 1)
                numberColumn = numberColumn + 1
                letter = xlac + numberColumn

                With xlDoc.Tables.Item(1)
                    .Cell(1, numberColumn + 1).Range.Text = target.Columns.Item(letter).HeaderText
                End With
            Next
            key = 0
            numberColumn = -1
            letter = 0
            c1 = 0


            For rr = 0 To RS

                numberColumn = -1
                c1 = xlar + key

                key = key + 1
                letter = 0
                For c = 0 To (cc - 1)
                    numberColumn = numberColumn + 1
                    letter = xlac + numberColumn

                    With xlDoc.Tables.Item(1)
                        .Cell(key + 1, numberColumn + 1).Range.Text = target.Item(letter, c1 + r1).Value
                    End With
                Next

            Next rr
            xlDoc = Nothing
            xlApp = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Exports the columns whose row-0 cell is red, in grid index order rather than display order.
    ''' Row 1 holds the headers and grid row r goes to table row r + 2.
    ''' </summary>
    Public Sub CopyToWordSelectedOnDgv(ByRef target As DataGridView, Optional ByRef StRow1 As Object = 1, Optional ByRef StCol1 As Object = 1)
        On Error Resume Next
        Dim r, c, KR, letter, numberColumn, r1, rr, xlCol, arrCol, c1
        Dim IsRedp As Boolean
        Dim xlApp As Microsoft.Office.Interop.Word.Application = CreateObject("Word.Application")
        Dim xlar, xlRc, RS, cs
        Dim xlDoc As Microsoft.Office.Interop.Word.Document
        Dim rng
        c1 = 0
        xlar = 0
        xlRc = target.RowCount
        RS = xlRc - xlar
        cs = 1
        xlCol = 0
        Dim selectedColumn() As Object
        Dim Count As Int16 = -1
        For r = 0 To (target.ColumnCount - 1)
            With target
                If .Item(r, 0).Style.BackColor.Equals(Color.Red) Then
                    Count += 1
                    ReDim Preserve selectedColumn(Count)
                    selectedColumn(Count) = r
                    IsRedp = True
                End If
            End With
        Next

        ' Returns before any document is added when no column is highlighted.
        If Not IsRedp Then Exit Sub

        ' This is the count of selected columns. For example, red cells in columns 1, 4 and 5 give
        ' selectedColumn = {1, 4, 5} and arrCol = 3.
        arrCol = UBound(selectedColumn) - LBound(selectedColumn) + 1

        xlDoc = xlApp.Documents.Add()
        xlApp.Visible = True
        xlApp.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMaximize

        c = 0
        rng = xlDoc.Range(0, 0)
        xlDoc.Tables.Add(rng, RS + xlCol, arrCol)
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderBottom).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderHorizontal).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderLeft).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderRight).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderTop).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderVertical).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        KR = -1
        numberColumn = -1
        letter = 0

        r1 = 0

        numberColumn = -1
        letter = 0
        For c = 0 To (arrCol - 1)
            numberColumn = numberColumn + 1
            letter = selectedColumn(c)

            With xlDoc.Tables.Item(1)
                .Cell(1, numberColumn + 1).Range.Text = target.Columns.Item(letter).HeaderText
            End With
        Next
        KR = 0
        numberColumn = -1
        letter = 0
        r1 = 0


        For rr = 0 To RS - cs

            numberColumn = -1

            r1 = xlar + KR

            KR = KR + 1
            letter = 0
            For c = 0 To (arrCol - 1)
                numberColumn = numberColumn + 1
                letter = selectedColumn(c)

                With xlDoc.Tables.Item(1)
                    .Cell(KR + 1, numberColumn + 1).Range.Text = target.Item(letter, r1 + c1).Value
                End With
            Next

        Next rr
        xlDoc = Nothing
        xlApp = Nothing

    End Sub
    ''' <summary>
    ''' Does the same as CopyToWordSelectedOnDgv, but the column set is every visible column in grid
    ''' index order.
    ''' </summary>
    Public Sub CopyToWord_widthOnDgv(ByRef target As DataGridView, Optional ByRef StRow1 As Object = 1, Optional ByRef StCol1 As Object = 1)
        On Error Resume Next
        Dim r, c, KR, letter, numberColumn, r1, rr, xlCol, arrCol, c1
        Dim IsRedp As Boolean
        Dim xlApp As Microsoft.Office.Interop.Word.Application = CreateObject("Word.Application")
        Dim xlar, xlRc, RS, cs
        Dim xlDoc As Microsoft.Office.Interop.Word.Document
        Dim rng
        c1 = 0
        xlar = 0
        xlRc = target.RowCount
        RS = xlRc - xlar
        cs = 1
        xlCol = 0
        Dim ArrVisible() As Object
        Dim Count2 As Int16 = -1
        For r = 0 To (target.ColumnCount - 1)
            If target.Columns.Item(r).Visible = True Then
                Count2 += 1
                ReDim Preserve ArrVisible(Count2)
                ArrVisible(Count2) = r
                IsRedp = True
            End If
        Next

        If Not IsRedp Then Exit Sub

        arrCol = UBound(ArrVisible) - LBound(ArrVisible) + 1

        xlDoc = xlApp.Documents.Add()
        xlApp.Visible = True
        xlApp.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMaximize

        c = 0
        rng = xlDoc.Range(0, 0)
        xlDoc.Tables.Add(rng, RS + xlCol, arrCol)
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderBottom).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderHorizontal).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderLeft).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderRight).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderTop).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        xlDoc.Tables.Item(1).Borders.Item(Microsoft.Office.Interop.Word.WdBorderType.wdBorderVertical).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
        KR = -1
        numberColumn = -1
        letter = 0

        r1 = 0

        numberColumn = -1
        letter = 0
        For c = 0 To (arrCol - 1)
            numberColumn = numberColumn + 1
            letter = ArrVisible(c)

            With xlDoc.Tables.Item(1)
                .Cell(1, numberColumn + 1).Range.Text = target.Columns.Item(letter).HeaderText
            End With
        Next
        KR = 0
        numberColumn = -1
        letter = 0
        r1 = 0


        For rr = 0 To RS - cs

            numberColumn = -1

            r1 = xlar + KR

            KR = KR + 1
            letter = 0
            For c = 0 To (arrCol - 1)
                numberColumn = numberColumn + 1
                letter = ArrVisible(c)

                With xlDoc.Tables.Item(1)
                    .Cell(KR + 1, numberColumn + 1).Range.Text = target.Item(letter, r1 + c1).Value
                End With
            Next

        Next rr
        xlDoc = Nothing
        xlApp = Nothing

    End Sub

    ''' <summary>
    ''' This uses the ANSI ShellExecute, which opens a file with its associated program. An nShowCmd
    ''' of 3 asks for a maximised window.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias _
            "ShellExecuteA" ( _
            ByVal hwnd As Integer, _
            ByVal lpOperation As String, _
            ByVal lpFile As String, _
            ByVal lpParameters As String, _
            ByVal lpDirectory As String, _
            ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Slot 0 of SArr holds the header row, and grid row n goes to slot n + 1. For example,
    ''' RowCount 5 gives slots 0 to 6, writes grid rows 0 to 4 into slots 1 to 5, and prints slots 0
    ''' to 5.
    ''' </summary>
    Public Sub ExportToHTMLKOnDgv(ByVal target As DataGridView)
        On Error Resume Next
        Dim Xr, ColV, RW, RmRow, RRw, FirstCol, CL, CCol, XLtRow, RltRow, CRow, colY, strFileName
        Dim SArr() As Object
        Dim I, Ic, ic2 As Integer
        Dim SRow, SCol
        Dim IsRedp As Boolean
        IsRedp = False
        For Ic = 0 To (target.ColumnCount - 1)
            If target.Item(Ic, 0).Style.BackColor.Equals(Color.Red) Then
                IsRedp = True
                Exit For
            End If
        Next
        If (IsRedp = True) Then
            CopyToHTMLSelectedOnDgv(target, SRow, SCol)
            Exit Sub
        Else

            For I = 0 To (target.ColumnCount - 1)
                If target.Columns.Item(I).Visible = False Then
                    IsRedp = True
                    Exit For
                End If
            Next
            If IsRedp = True Then
                CopyToHTML_WIDTHOnDgv(target, SRow, SCol)
                Exit Sub
            End If
        End If

        Xr = 0
        ColV = 0
        RW = 0

        RmRow = target.RowCount
        RRw = RmRow - RW

        FirstCol = 0
        CL = target.ColumnCount
        CCol = CL - FirstCol
        ReDim SArr(RRw + 1)
        XLtRow = -1
        RltRow = -1
        CRow = 0
        colY = 0
        RltRow = -1
        CRow = 0
        SArr(0) = "<TABLE Align=center CELLSPACING=0 BORDER=0 CELLPADDING=3 style=""FONT-SIZE: smaller""><tr>"
        For I = 0 To (CCol - 1)
            RltRow = RltRow + 1
            CRow = FirstCol + RltRow
            SArr(0) = SArr(0) & "<td><b>" & target.Columns.Item(CRow).HeaderText & "</b></td>"
        Next I
        SArr(0) = SArr(0) & "</tr>"
        XLtRow = 0
        RltRow = -1
        CRow = 0
        colY = 1
        For I = 0 To RRw - (1 - ColV)

            colY = RW + XLtRow + Xr
            RltRow = -1
            XLtRow = XLtRow + 1
            CRow = 0

            SArr(XLtRow) = "<tr>"
            For ic2 = 0 To (CCol - 1)
                RltRow = RltRow + 1
                CRow = FirstCol + RltRow
                SArr(XLtRow) = SArr(XLtRow) & "<td >" & target.Item(CRow, colY).Value & "</td>"
            Next ic2
            SArr(XLtRow) = SArr(XLtRow) & "</tr>"
        Next I
        ' The closing tags are appended to the last data slot written, not to a slot of their own.
        SArr(XLtRow) = SArr(XLtRow) & "</TABLE></FONT>"
        ' The file name is fixed, so each export overwrites the previous page in WArea.
        strFileName = WArea & "/exhtml.htm"
        FileOpen(1, strFileName, OpenMode.Output)
        PrintLine(1, "<HTML><TITLE> Imported From ALVERO</TITLE><BODY>")
        For I = 0 To UBound(SArr) - 1
            PrintLine(1, SArr(I))
        Next
        PrintLine(1, "</BODY></HTML>")
        FileClose(1)
        K_OpenInExplorer(strFileName)
    End Sub
    ''' <summary>
    ''' Shows the wait cursor while the file is handed to its associated program, and resets it on
    ''' failure as well.
    ''' </summary>
    Private Sub K_OpenInExplorer(ByRef kurl As Object)
        Dim dwRet As Object
        On Error GoTo Err_Handler
        Cursor.Current = Cursors.WaitCursor
        ShellExecute(dwRet, "open", kurl, vbNullString, vbNullString, 3)

        Cursor.Current = Cursors.Default

        Exit Sub

Err_Handler:
        MsgBox("Unable to load '" & kurl & "' : " & Err.Description & " (Error " & CStr(Err.Number) & ")")
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Does the same as ExportToHTMLKOnDgv, restricted to the columns with a red row-0 cell, in
    ''' grid index order.
    ''' </summary>
    Public Sub CopyToHTMLSelectedOnDgv(ByRef target As DataGridView, Optional ByRef StRow1 As Object = 1, Optional ByRef StCol1 As Object = 1)
        On Error Resume Next
        Dim RW, CL, I, CRow, SRow, colY, Xr, ColV, RRw, XLtRow, RltRow, strFileName
        Dim SArr() As Object
        Dim K, ic2 As Integer
        Xr = 0
        ColV = 0
        RW = 0
        SRow = target.RowCount
        RRw = SRow - RW
        Dim selectedColumn() As Object
        Dim Count As Int16 = -1
        Dim dat1 As Boolean
        For I = 0 To (target.ColumnCount - 1)
            With target
                If .Item(I, 0).Style.BackColor.Equals(Color.Red) Then
                    Count += 1
                    ReDim Preserve selectedColumn(Count)
                    selectedColumn(Count) = I
                    dat1 = True

                End If
            End With
        Next

        If Not dat1 Then Exit Sub

        CL = UBound(selectedColumn) - LBound(selectedColumn) + 1

        ReDim SArr(RRw + 1)
        XLtRow = -1
        RltRow = -1
        CRow = 0
        colY = 0
        RltRow = -1
        CRow = 0
        SArr(0) = "<TABLE Align=center CELLSPACING=0 BORDER=0 CELLPADDING=3 style=""FONT-SIZE: smaller""><tr>"
        For ic2 = 0 To (CL - 1)
            RltRow = RltRow + 1
            CRow = selectedColumn(ic2)
            SArr(0) = SArr(0) & "<td><b>" & target.Columns.Item(CRow).HeaderText & "</b></td>"
        Next ic2
        SArr(0) = SArr(0) & "</tr>"
        XLtRow = 0
        RltRow = -1
        CRow = 0
        colY = 1
        For K = 0 To RRw - (1 - ColV)

            colY = RW + XLtRow + Xr
            RltRow = -1
            XLtRow = XLtRow + 1
            CRow = 0

            SArr(XLtRow) = "<tr>"
            For ic2 = 0 To (CL - 1)
                RltRow = RltRow + 1
                CRow = selectedColumn(ic2)
                SArr(XLtRow) = SArr(XLtRow) & "<td >" & target.Item(CRow, colY).Value & "</td>"
            Next ic2
            SArr(XLtRow) = SArr(XLtRow) & "</tr>"
        Next K
        SArr(XLtRow) = SArr(XLtRow) & "</TABLE></FONT>"
        strFileName = WArea & "/exhtml.htm"
        FileOpen(1, strFileName, OpenMode.Output)
        PrintLine(1, "<HTML><TITLE> Imported From ALVERO</TITLE><BODY>")
        For I = 0 To UBound(SArr) - 1
            PrintLine(1, SArr(I))
        Next
        PrintLine(1, "</BODY></HTML>")
        FileClose(1)
        K_OpenInExplorer(strFileName)
    End Sub
    ''' <summary>
    ''' Does the same as ExportToHTMLKOnDgv, restricted to the visible columns.
    ''' </summary>
    Public Sub CopyToHTML_WIDTHOnDgv(ByRef target As DataGridView, Optional ByRef StRow1 As Object = 1, Optional ByRef StCol1 As Object = 1)
        On Error Resume Next
        Dim RW, CL, I, CRow, SRow, colY, Xr, ColV, RRw, XLtRow, RltRow, strFileName
        Dim SArr() As Object
        Dim K, ic2 As Integer
        Xr = 0
        ColV = 0
        RW = 0
        SRow = target.RowCount
        RRw = SRow - RW
        Dim ArrVisible() As Object
        Dim Count2 As Int16 = -1
        Dim dat1 As Boolean
        For I = 0 To (target.ColumnCount - 1)
            If target.Columns.Item(I).Visible = True Then
                Count2 += 1
                ReDim Preserve ArrVisible(Count2)
                ArrVisible(Count2) = I
                dat1 = True
            End If
        Next

        If Not dat1 Then Exit Sub

        CL = UBound(ArrVisible) - LBound(ArrVisible) + 1

        ReDim SArr(RRw + 1)
        XLtRow = -1
        RltRow = -1
        CRow = 0
        colY = 0
        RltRow = -1
        CRow = 0
        SArr(0) = "<TABLE Align=center CELLSPACING=0 BORDER=0 CELLPADDING=3 style=""FONT-SIZE: smaller""><tr>"
        For ic2 = 0 To (CL - 1)
            RltRow = RltRow + 1
            CRow = ArrVisible(ic2)
            SArr(0) = SArr(0) & "<td><b>" & target.Columns.Item(CRow).HeaderText & "</b></td>"
        Next ic2
        SArr(0) = SArr(0) & "</tr>"
        XLtRow = 0
        RltRow = -1
        CRow = 0
        colY = 1
        For K = 0 To RRw - (1 - ColV)

            colY = RW + XLtRow + Xr
            RltRow = -1
            XLtRow = XLtRow + 1
            CRow = 0

            SArr(XLtRow) = "<tr>"
            For ic2 = 0 To (CL - 1)
                RltRow = RltRow + 1
                CRow = ArrVisible(ic2)
                SArr(XLtRow) = SArr(XLtRow) & "<td >" & target.Item(CRow, colY).Value & "</td>"
            Next ic2
            SArr(XLtRow) = SArr(XLtRow) & "</tr>"
        Next K
        SArr(XLtRow) = SArr(XLtRow) & "</TABLE></FONT>"
        strFileName = WArea & "/exhtml.htm"
        FileOpen(1, strFileName, OpenMode.Output)
        PrintLine(1, "<HTML><TITLE> Imported From ALVERO</TITLE><BODY>")
        For I = 0 To UBound(SArr) - 1
            PrintLine(1, SArr(I))
        Next
        PrintLine(1, "</BODY></HTML>")
        FileClose(1)
        K_OpenInExplorer(strFileName)
    End Sub
    ''' <summary>
    ''' Builds three lists, one entry per column: column ToString in display order joined with
    ''' ":RDCW:", widths and row-0 OLE colours in grid index order joined with commas. DefColWidth
    ''' stores the widths, then the "|P|M|S|" separator, then the colours. For example, widths 100
    ''' and 80 with the first column red give "100,80|P|M|S|255,...".
    ''' </summary>
    Public Function Sk_SaveReportDefColPosOnDgv(ByRef P_REPORT As Object, ByRef P_Tgt As DataGridView, ByRef P_Con As ADODB.Connection, Optional ByVal X_RptName As String = "", Optional ByVal MakeNewOne As Boolean = False)
        On Error Resume Next
        Dim CntOldRpt As Integer
        Dim NewRpt As String = ""
        Dim I, LastSN As Integer
        Dim TmpReport, TmpDefColPos As String
        Dim TmpDefColWidth As String = ""
        Dim rsSO As New ADODB.Recordset
        Dim CntVrCls As Integer
        Dim BGCol, BGColors, CHWIDTH As String
        TmpDefColPos = ""
        TmpDefColWidth = ""
        BGCol = ""
        TmpReport = ""
        For I = 0 To P_Tgt.ColumnCount - 1
            BGCol = ""
            BGColors = ""
            CHWIDTH = ""
            For Each DCol As DataGridViewColumn In P_Tgt.Columns
                If DCol.DisplayIndex = I Then BGColors = DCol.ToString
            Next
            CHWIDTH = P_Tgt.Columns(I).Width
            If TmpDefColPos = "" Then
                TmpDefColPos = BGColors
            Else
                TmpDefColPos = TmpDefColPos & ":RDCW:" & BGColors
            End If
            If TmpDefColWidth = "" Then
                TmpDefColWidth = Val(CHWIDTH)
            Else
                TmpDefColWidth = TmpDefColWidth & "," & Val(CHWIDTH)
            End If
            BGCol = ColorTranslator.ToOle(P_Tgt.Rows(0).Cells(I).Style.BackColor)
            If TmpReport = "" Then
                TmpReport = BGCol
            Else
                TmpReport = TmpReport & "," & BGCol
            End If
        Next I
        ' In OLE form red is 255. The save goes ahead only when the colour list contains "255,",
        ' so the grid must have a highlighted column.
        If InStr(TmpReport, "255,") = 0 Then
            MsgBox("To Add Column On Report Customization Setting," & vbCrLf & "Press Enter Key On Any Cell To Save That Column On Current Setting That Will Be Reddish Top Cell. !!!", vbInformation, "PMS")
            Exit Function
        End If

        If LTrim(RTrim(P_REPORT)) <> "" And LTrim(RTrim(TmpDefColPos)) <> "" Then
            ' Names longer than 119 characters are cut to 119. Both read functions cut the same
            ' way, so saved and looked-up names match.
            If Len(Trim(P_REPORT)) > 119 Then
                NewRpt = Left(P_REPORT, 119)
            Else
                NewRpt = P_REPORT
            End If
            ' A new row's Sno is one above the highest Sno already in Report.
            rsSO.Open("Select max(Sno) As Sn From Report", P_Con, 2, -1)
            If rsSO.Fields("Sn").Value <> "" Then
                LastSN = rsSO.Fields("Sn").Value
            Else
                LastSN = 0
            End If
            rsSO.Close()

            If X_RptName = "" Then X_RptName = NewRpt
            CntVrCls = Val(LastSN) + 1
            ' When MakeNewOne is False, the lookup uses X_RptName, which defaults to the report
            ' name, and then asks whether to replace. When it is True, a name is asked for, and
            ' this repeats until the name is unused or the input is left empty, which cancels.
            If Not MakeNewOne Then GoTo GetData
NewOnClick:
            X_RptName = InputBox("Enter New Custom Setting Name", "PMS", X_RptName)
            If X_RptName = "" Then Exit Function
GetData:
            ' A row is keyed by reportname plus xreportname. A null xreportname falls back to
            ' reportname, so that row acts as the layout named after the report itself. Single
            ' quotes are doubled before they go into the SQL text.
            rsSO.Open("Select * From Report Where reportname = '" & Replace(LTrim(RTrim(NewRpt)), "'", "''") & "' and iif(isnull(xreportname),reportname,xreportname)='" & Replace(LTrim(RTrim(X_RptName)), "'", "''") & "'", P_Con, 3, 2)
            CntOldRpt = rsSO.RecordCount
            If CntOldRpt > 0 And Not MakeNewOne Then
                Dim DlgRet As MsgBoxResult
                DlgRet = MsgBox(NewRpt & " Setting already saved. " & vbCrLf & "Would you like to replace with current setting?", MsgBoxStyle.Question Or vbYesNo Or vbDefaultButton2, "PMS")
                If DlgRet = MsgBoxResult.No Then
                    rsSO.Close()
                    Exit Function
                End If
            ElseIf CntOldRpt > 0 And MakeNewOne Then
                rsSO.Close()
                MsgBox(X_RptName & " Setting already saved. " & vbCrLf & "Enter New Custom Setting Name !!!", MsgBoxStyle.Information, "PMS")
                GoTo NewOnClick
            End If

            ' For an existing row only DefColPos and DefColWidth are overwritten. Sno and both
            ' names stay as they were.
            If CntOldRpt = 0 Then
                rsSO.AddNew()
            End If
            If CntOldRpt = 0 Then rsSO.Fields("Sno").Value = Val(CntVrCls)
            If CntOldRpt = 0 Then rsSO.Fields("reportname").Value = LTrim(RTrim(NewRpt))
            If CntOldRpt = 0 Then rsSO.Fields("xreportname").Value = LTrim(RTrim(X_RptName))

            If LTrim(RTrim(TmpDefColPos)) <> "" Then rsSO.Fields("DefColPos").Value = TmpDefColPos
            If LTrim(RTrim(TmpDefColWidth)) <> "" Then rsSO.Fields("DefColWidth").Value = TmpDefColWidth & "|P|M|S|" & TmpReport
            If CntOldRpt = 0 Then
                rsSO.Update()
            Else
                rsSO.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
            End If
            If CntOldRpt = 0 Then
                rsSO.Update()
            Else
                rsSO.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
            End If
            rsSO.Close()
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Looks up by reportname only and applies the first matching row, whatever its xreportname.
    ''' </summary>
    Public Function Sk_GetReportDefColPosOnDgv(ByRef P_REPORT As Object, ByRef P_Tgt As DataGridView, ByRef P_Con As ADODB.Connection)
        On Error Resume Next
        Dim rsSO As New ADODB.Recordset
        Dim Tab As String
        Dim DefColPos As String
        Dim ColWidth As Integer
        Dim VLRes, VL As Object, TmpDefColWidth, TmpDefColPos As String
        Dim TmpReport As String
        Dim BGColor As Object
        Dim BGColor1 As Integer
        Dim K, I As Integer
        Dim VLCnt As Integer
        Dim NewRpt As String = ""
        If Len(Trim(P_REPORT)) > 119 Then
            NewRpt = Left(P_REPORT, 119)
        Else
            NewRpt = P_REPORT
        End If
        rsSO.Open("Select * From Report Where reportname = '" & Replace(LTrim(RTrim(NewRpt)), "'", "''") & "'", P_Con, 3, -1)
        VLCnt = rsSO.RecordCount
        If VLCnt > 0 Then
            If rsSO.Fields("DefColPos").Value <> "" Then
                TmpDefColPos = rsSO.Fields("DefColPos").Value
            End If
            If rsSO.Fields("DefColWidth").Value <> "" Then
                TmpDefColWidth = rsSO.Fields("DefColWidth").Value
            End If
            VL = Split(TmpDefColWidth, "|P|M|S|")
            TmpDefColWidth = VL(0)
            TmpReport = VL(1)
            VLRes = Split(TmpDefColPos, ":RDCW:")
            VL = Split(TmpDefColWidth, ",")
            BGColor = Split(TmpReport, ",")

            For K = LBound(VLRes) To UBound(VLRes)
                Tab = VLRes(K)
                ' The search for a saved column starts at index K, not 0. A column whose grid
                ' index is below its saved position is not moved. Names match ignoring case and
                ' outer spaces.
                For I = K To (P_Tgt.ColumnCount - 1)
                    DefColPos = P_Tgt.Columns(I).ToString
                    If LTrim(RTrim(UCase(Tab))) = LTrim(RTrim(UCase(DefColPos))) Then
                        If I <> K Then
                            P_Tgt.Columns(I).DisplayIndex = K

                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            Next K

            ' Widths and colours are applied by grid index, not by name. They only land on the
            ' right columns while the grid has the same columns in the same index order as when
            ' the layout was saved.
            For K = LBound(VL) To UBound(VL)
                ColWidth = VL(K)
                BGColor1 = BGColor(K)
                P_Tgt.Columns.Item(K).Width = Val(ColWidth)
                ' Only positive saved colours are applied. Cells saved as zero keep their current
                ' colour.
                If BGColor1 > 0 Then
                    P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(BGColor1)
                End If
            Next

        End If
        rsSO.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Does the same lookup as Sk_GetReportDefColPosOnDgv, but also matches xreportname, falling
    ''' back to the report name when X_REPORT is empty.
    ''' </summary>
    Public Function JK_GetReportDefColPosCustomizeOnDgv(ByRef P_REPORT As Object, ByRef P_Tgt As DataGridView, ByRef P_Con As ADODB.Connection, Optional ByVal applySetting As Integer = 1, Optional ByVal X_REPORT As String = "")
        On Error Resume Next
        Dim rsSO As New ADODB.Recordset
        Dim Tab As String
        Dim DefColPos As String
        Dim ColWidth As Integer
        Dim VLRes, VL As Object, TmpDefColWidth, TmpDefColPos As String
        Dim TmpReport As String
        Dim BGColor As Object
        Dim BGColor1 As Integer
        Dim K, I As Integer
        Dim VLCnt As Integer
        Dim NewRpt As String = ""
        If Len(Trim(P_REPORT)) > 119 Then
            NewRpt = Left(P_REPORT, 119)
        Else
            NewRpt = P_REPORT
        End If
        If X_REPORT = "" Then X_REPORT = NewRpt
        rsSO.Open("Select * From Report Where reportname = '" & Replace(LTrim(RTrim(NewRpt)), "'", "''") & "' and iif(isnull(xreportname),reportname,xreportname)='" & Replace(LTrim(RTrim(X_REPORT)), "'", "''") & "'", P_Con, 3, 2)
        VLCnt = rsSO.RecordCount
        If VLCnt > 0 Then
            If rsSO.Fields("DefColPos").Value <> "" Then
                TmpDefColPos = rsSO.Fields("DefColPos").Value
            End If
            If rsSO.Fields("DefColWidth").Value <> "" Then
                TmpDefColWidth = rsSO.Fields("DefColWidth").Value
            End If
            VL = Split(TmpDefColWidth, "|P|M|S|")
            TmpDefColWidth = VL(0)
            TmpReport = VL(1)
            VLRes = Split(TmpDefColPos, ":RDCW:")
            VL = Split(TmpDefColWidth, ",")
            BGColor = Split(TmpReport, ",")

            For K = LBound(VLRes) To UBound(VLRes)
                Tab = VLRes(K)
                For I = K To (P_Tgt.ColumnCount - 1)
                    DefColPos = P_Tgt.Columns(I).ToString
                    If LTrim(RTrim(UCase(Tab))) = LTrim(RTrim(UCase(DefColPos))) Then
                        If I <> K Then
                            P_Tgt.Columns(I).DisplayIndex = K

                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            Next K

            For K = LBound(VL) To UBound(VL)
                ColWidth = VL(K)
                BGColor1 = BGColor(K)
                ' With applySetting = 1, only columns saved as red stay visible at their saved
                ' width; every other column gets width 0 and is hidden. Any other value shows
                ' every column at its saved width.
                If applySetting = 1 Then
                    If BGColor1 = "255" Then
                        P_Tgt.Columns.Item(K).Width = Val(ColWidth)
                    Else
                        P_Tgt.Columns.Item(K).Width = 0
                        P_Tgt.Columns.Item(K).Visible = False
                    End If
                Else
                    P_Tgt.Columns.Item(K).Width = Val(ColWidth)
                    P_Tgt.Columns.Item(K).Visible = True
                End If


                If BGColor1 > 0 Then
                    If applySetting = 1 Then
                        If BGColor1 = "255" Then
                            ' 16777215 is white in OLE form. The red marker is cleared once the
                            ' layout has been applied, so the grid does not keep showing it as a
                            ' selection.
                            P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(16777215)
                        Else
                            P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(BGColor1)
                        End If
                    Else
                        ' When the full layout is shown, both red and white become white. Any
                        ' other saved colour is restored as it was.
                        If BGColor1 = "255" Or BGColor1 = "16777215" Then

                            P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(16777215)
                        Else
                            P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(BGColor1)
                        End If

                    End If
                Else
                    ' A saved colour of zero or below, or one that could not be read, resets the
                    ' cell to white.
                    P_Tgt.Rows(0).Cells(K).Style.BackColor = ColorTranslator.FromOle(16777215)
                End If

            Next

        End If
        rsSO.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' Returns sp copies of "&amp;nbsp;", for example 3 gives "&amp;nbsp;&amp;nbsp;&amp;nbsp;".
    ''' Zero or a negative value gives an empty string.
    ''' </summary>
    Private Function RG_FillSpace(ByVal sp As Integer) As String
        On Error Resume Next
        Dim I As Integer
        RG_FillSpace = ""
        For I = 1 To sp
            If RG_FillSpace = "" Then
                RG_FillSpace = "&nbsp;"
            Else
                RG_FillSpace = RG_FillSpace & "&nbsp;"
            End If
        Next
        Exit Function


    End Function


End Module
