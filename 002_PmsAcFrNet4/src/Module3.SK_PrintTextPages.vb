Partial Module Module3

    ''' <summary>
    ''' Builds every page as one string whose lines are joined by the marker "|P|M|S|"; pages
    ''' follow each other with no other separator. P_FromPage, P_ToPage and P_RHeaderText are
    ''' ByRef and are changed here, so the caller's variables hold the adjusted values
    ''' afterwards.
    ''' </summary>
    Public Function SK_PrintTextPages(ByRef P_Tgt As Object, ByRef P_NormalCon As Object, ByRef P_AllColSel As Object, ByRef P_CHeader As Object, ByRef P_RHeader As Object, ByRef P_PageNo As Object, ByRef P_CHeaderText As Object, ByRef P_RHeaderText As Object, ByRef P_PageLength As Object, ByRef P_LineSpacing As Object, ByRef P_VLine As Object, ByRef P_Hline As Object, ByRef P_Papersize As Object, ByRef P_Collate As Object, Optional ByRef P_FromPage As Integer = 0, Optional ByRef P_ToPage As Integer = 0, Optional ByRef P_YellowTxt1 As String = "", Optional ByRef P_YellowTxt2 As String = "", Optional ByRef P_CURROW As Integer = 1, Optional ByRef P_Rowsel As Integer = 1) As Object
        Dim T_R, T_TmpRline, T_CurRow, T_ColTxt, T_Tmp, T_TotPrnLine, T_ArrPrintStr, T_MaxLineLen As Object
        Dim T_ArrCh, T_AllColSel, T_ArrColored, T_LineClr, T_ExtVLine, T_TotAvlLine, T_PrvVal, T_RHead As Object
        Dim T_PrnLineSeq, T_StrHolder, T_NCText, T_CurCol, T_TtProb, T_RhLen, TNxtVal, T_PLines As Object
        Dim T_CurMcol, T_RLine, T_NxtPageLen, T_SpcCol, t_RTxtLen, t_spaces, t_prvcol, t_getcolwdth As Object
        Dim T_DataColWdth, t_position, T_TLPage, T_SumStr, T_YellowSt, T_Mcol, T_ArrRh, T_PrnStr As Object
        Dim t_prnline, t_CumRowIdx, T_Tempstr, T_CHead, T_CHead1, T_Lastpage, T_PrnLineCntPage As Object
        Dim T_NoofSpaces, T_RightSp, T_LeftSp, T_RemLines, T_ContsStr, T_PrnPage, T_NxtPage, T_ColorStr As Object
        Dim T_TotLen, T_STR1, T_RowIdx, T_ToPage, T_ArrRLine, T_T, T_RowClr, T_PrnRLine As Object
        Dim T_NxtCol, T_ExtPrnLine, T_ColAdj, T_PalPrnCol, t_repeat As Object
        ' Any runtime error is skipped and execution goes on with the next statement, so a
        ' failing grid call leaves earlier values in place.
        On Error Resume Next
        ' A start page of 0 means from the first page; the caller's variable is updated.
        If (P_FromPage = 0) Then P_FromPage = 1
        ' This sets characters per line: condensed print gives 120 or 190, normal print gives
        ' 80 or 132. Paper sizes up to 80 use the narrower width.
        If (Val(P_NormalCon) > 0) Then
            If (P_Papersize <= 80) Then
                T_MaxLineLen = 120
            End If
            If (P_Papersize > 80) Then
                T_MaxLineLen = 190
            End If
        Else
            If (P_Papersize <= 80) Then
                T_MaxLineLen = 80
            End If
            If (P_Papersize > 80) Then
                T_MaxLineLen = 132
            End If
        End If
        ' Mode 2 prints the grid selection. A selection one row high widens to all rows, and
        ' one column wide widens to all columns, so a plain cursor position prints the whole
        ' grid.
        If (Val(P_AllColSel) = 2) Then
            t_CumRowIdx = P_CURROW
            T_Lastpage = P_Rowsel
            T_ArrPrintStr = P_Tgt.Col
            T_AllColSel = P_Tgt.ColSel
            T_NxtPage = 0
            If (Val(t_CumRowIdx) > Val(T_Lastpage)) Then T_Tmp = t_CumRowIdx : t_CumRowIdx = T_Lastpage : T_Lastpage = T_Tmp
            If (Val(T_ArrPrintStr) > Val(T_AllColSel)) Then T_Tmp = T_ArrPrintStr : T_ArrPrintStr = T_AllColSel : T_AllColSel = T_Tmp
            If (Val(t_CumRowIdx) = Val(T_Lastpage)) Then
                t_CumRowIdx = 1
                T_Lastpage = P_Tgt.Rows - 1
            End If
            If (Val(T_ArrPrintStr) = Val(T_AllColSel)) Then
                T_ArrPrintStr = 0
                T_AllColSel = P_Tgt.get_Cols - 1
            End If
        Else
            T_NxtPage = 0
            t_CumRowIdx = 1
            T_Lastpage = P_Tgt.Rows - 1
            T_ArrPrintStr = 0
            T_AllColSel = P_Tgt.get_Cols - 1
        End If
        ' If any column in the range has a red row-1 cell, T_NxtPage becomes 5. From then on
        ' only red columns, plus fixed columns when measuring strips, are printed. Row 1 is
        ' the row used to test each column's colour.
        If (Val(P_AllColSel) = 1) Or (Val(P_AllColSel) = 2) Then
            For T_CurCol = T_ArrPrintStr To T_AllColSel Step 1
                P_Tgt.Row = 1
                P_Tgt.Col = T_CurCol
                If P_Tgt.CellBackColor.Equals(Color.Red) Then
                    T_NxtPage = 5
                    Exit For
                End If
            Next
        End If
        T_YellowSt = 0
        T_PrvVal = T_ArrPrintStr
        If (Val(T_ArrPrintStr) > 0) Then T_ColorStr = Mid(Replace(Space(Val(T_ArrPrintStr)), " ", ",DEFAULT"), 2)
        For T_CurCol = T_ArrPrintStr To T_AllColSel Step 1
            P_Tgt.Row = 1
            P_Tgt.Col = T_CurCol
            ' Every column taken in this branch is tagged "RED", including all columns when no
            ' red column exists. So "MAGENTA" can only occur while red columns restrict the
            ' output, and the render loops treat "RED" as "print this column inline".
            If (T_NxtPage = 0) Or (P_Tgt.CellBackColor.Equals(Color.Red)) Or (T_CurCol <= P_Tgt.FixedCols - 1) Then
                T_ColAdj = P_Tgt.get_ColWidth(T_CurCol)
                If (T_ColAdj <= -1) Then T_ColAdj = 1000
                ' Width is in twips; 135 twips make one character. For example, 1350 twips
                ' gives 10 characters. This pass sums each column as Int(width)+1, the same
                ' width rendering pads it to. A default 1000-twip column counts as 8 here
                ' and prints as 8.
                t_getcolwdth = T_ColAdj / 135
                t_prvcol = Int(Val(t_getcolwdth)) + 1
                T_TotLen = Val(T_TotLen) + Val(t_prvcol)
                ' When the total hits the line width exactly, this column closes the strip and
                ' the next column starts a fresh total of zero. When it overshoots, the strip
                ' ends at the previous column and this column's width opens the next total.
                ' Strips are stored as "start-end" pairs joined by commas.
                If (Val(T_TotLen) = Val(T_MaxLineLen)) Then
                    TNxtVal = T_CurCol
                    t_position = Val(T_PrvVal) & "-" & Val(TNxtVal)
                    T_PrvVal = T_CurCol + 1
                    T_TotLen = 0
                    T_CurMcol = 0
                    If (T_T = "") Then
                        T_T = t_position
                    Else
                        T_T = T_T & "," & t_position
                    End If
                ElseIf (Val(T_TotLen) > Val(T_MaxLineLen)) Then
                    TNxtVal = T_CurCol - 1
                    t_position = Val(T_PrvVal) & "-" & Val(TNxtVal)
                    T_PrvVal = T_CurCol
                    T_TotLen = Val(t_prvcol)
                    T_CurMcol = 0
                    If (T_T = "") Then
                        T_T = t_position
                    Else
                        T_T = T_T & "," & t_position
                    End If
                End If
                If (Val(P_VLine) > 0) Then
                    ' This repeats the boundary test on the updated total. After a break
                    ' above, it can only fire again when one column on its own is at least as
                    ' wide as the line.
                    If (Val(T_TotLen) = Val(T_MaxLineLen)) Then
                        TNxtVal = T_CurCol
                        t_position = Val(T_PrvVal) & "-" & Val(TNxtVal)
                        T_PrvVal = T_CurCol + 1
                        T_TotLen = 0
                        T_CurMcol = 0
                        If (T_T = "") Then
                            T_T = t_position
                        Else
                            T_T = T_T & "," & t_position
                        End If
                    ElseIf (Val(T_TotLen) > Val(T_MaxLineLen)) Then
                        TNxtVal = T_CurCol - 1
                        t_position = Val(T_PrvVal) & "-" & Val(TNxtVal)
                        T_PrvVal = T_CurCol
                        T_TotLen = Val(t_prvcol)
                        T_CurMcol = 0
                        If (T_T = "") Then
                            T_T = t_position
                        Else
                            T_T = T_T & "," & t_position
                        End If
                    End If
                End If
                T_ArrColored = "RED"
            ElseIf (P_Tgt.CellBackColor.Equals(Color.Magenta)) Then
                T_ArrColored = "MAGENTA"
            Else
                T_ArrColored = "DEFAULT"
            End If
            If (T_ColorStr = "") Then
                T_ColorStr = T_ArrColored
            Else
                T_ColorStr = T_ColorStr & "," & T_ArrColored
            End If
            T_CurMcol = T_CurMcol + 1
        Next
        ' After the loop the counter is one past the range, so this closes the final strip
        ' with the last column.
        TNxtVal = T_CurCol - 1
        t_position = Val(T_PrvVal) & "-" & Val(TNxtVal)
        T_TotLen = 0
        T_CurMcol = 0
        If (T_T = "") Then
            T_T = t_position
        Else
            T_T = T_T & "," & t_position
        End If
        T_PrnLineSeq = 0
        T_TotAvlLine = 0
        If (Val(P_PageNo) > 0) And (Val(T_Mcol) > 0) Then
            T_PrnLineSeq = Val(T_PrnLineSeq) + 1
        End If
        If (Val(P_CHeader) > 0) Then
            T_ArrCh = Split(P_CHeaderText, vbCr)
            For T_CurCol = LBound(T_ArrCh) To UBound(T_ArrCh)
                If (LTrim(RTrim(LTrim(RTrim(T_ArrCh(T_CurCol))))) <> "") Then
                    T_ArrCh(T_CurCol) = LTrim(RTrim(T_ArrCh(T_CurCol)))
                    T_NoofSpaces = 0
                    T_RightSp = 0
                    ' Each non-blank header line is left-padded by half the free space,
                    ' rounded down. A 30-character title on a 120-character line gets 45
                    ' spaces. Lines are split on carriage returns only.
                    T_NoofSpaces = Val(T_MaxLineLen) - Val(Len(Trim(T_ArrCh(T_CurCol))))
                    T_RightSp = Val(T_NoofSpaces) / 2
                    T_RightSp = Fix(Val(T_RightSp))
                    If (T_NCText = "") Then
                        T_NCText = Space(Val(T_RightSp)) & T_ArrCh(T_CurCol)
                    Else
                        T_NCText = T_NCText & "|P|M|S|" & Space(Val(T_RightSp)) & T_ArrCh(T_CurCol)
                    End If
                    T_PrnLineSeq = Val(T_PrnLineSeq) + 1
                End If
            Next
            If (T_NCText = "") Then
                ' A full-width dashed rule always ends the column header block and counts as
                ' one header line.
                T_NCText = New String("-"c, Val(T_MaxLineLen))
            Else
                T_NCText = T_NCText & "|P|M|S|" & New String("-"c, Val(T_MaxLineLen))
            End If
            T_PrnLineSeq = Val(T_PrnLineSeq) + 1
        End If
        If (Val(P_RHeader) > 0) Then
            If (Len(P_RHeaderText) > Val(T_MaxLineLen)) Then
                T_Tempstr = Left(P_RHeaderText, 80)
                T_RhLen = Len(T_Tempstr)
                T_RhLen = Len(P_RHeaderText)
                For T_CurCol = T_RhLen To 1 Step -1
                    T_Tmp = Mid(T_Tempstr, T_CurCol, 1)
                    If (T_Tmp = " ") Then
                        T_CHead = Left(P_RHeaderText, T_CurCol)
                        T_CHead = LTrim(RTrim(T_CHead))
                        T_NoofSpaces = 0
                        T_RightSp = 0
                        T_LeftSp = 0
                        T_NoofSpaces = Val(T_MaxLineLen) - Val(Len(T_CHead))
                        T_RightSp = Val(T_NoofSpaces) / 2
                        T_RightSp = Fix(Val(T_RightSp))
                        T_LeftSp = Val(T_NoofSpaces) - Val(T_RightSp)
                        T_CHead = Space(Val(T_RightSp)) & T_CHead
                        T_CHead1 = Right(P_RHeaderText, T_RhLen - T_CurCol)
                        T_CHead1 = LTrim(RTrim(T_CHead1))
                        T_NoofSpaces = 0
                        T_RightSp = 0
                        T_LeftSp = 0
                        T_NoofSpaces = Val(T_MaxLineLen) - Val(Len(T_CHead1))
                        T_RightSp = Val(T_NoofSpaces) / 2
                        T_RightSp = Fix(Val(T_RightSp))
                        T_LeftSp = Val(T_NoofSpaces) - Val(T_RightSp)
                        T_CHead1 = Space(Val(T_RightSp)) & T_CHead1
                        Exit For
                    End If
                Next
                T_CHead = "|~|" & T_CHead
                T_CHead1 = "|~|" & T_CHead1
                T_RHead = LTrim(RTrim(T_CHead)) & "|P|M|S|" & LTrim(RTrim(T_CHead1))
                ' Text longer than the line counts as two header lines, and each part is
                ' prefixed with "|~|".
                T_PrnLineSeq = Val(T_PrnLineSeq) + 2
            Else
                T_NoofSpaces = 0
                T_RightSp = 0
                T_LeftSp = 0
                T_NoofSpaces = Val(T_MaxLineLen) - Val(Len(P_RHeaderText))
                T_RightSp = Val(T_NoofSpaces) / 2
                T_RightSp = Fix(Val(T_RightSp))
                T_LeftSp = Val(T_NoofSpaces) - Val(T_RightSp)
                ' This writes the centred, "|~|"-prefixed text back into the caller's
                ' variable.
                P_RHeaderText = Space(Val(T_RightSp)) & P_RHeaderText
                P_RHeaderText = "|~|" & P_RHeaderText
                T_RHead = P_RHeaderText
                T_PrnLineSeq = Val(T_PrnLineSeq) + 1
            End If
            If (T_NCText = "") Then
                T_NCText = T_RHead
            Else
                T_NCText = T_NCText & "|P|M|S|" & T_RHead
            End If
        End If
        ' One blank line always separates the headers from the grid and is counted.
        If (T_NCText = "") Then
            T_NCText = Space(10)
        Else
            T_NCText = T_NCText & "|P|M|S|" & Space(10)
        End If
        T_PrnLineSeq = Val(T_PrnLineSeq) + 1
        T_TmpRline = 0
        ' The first row whose column-0 text is cyan marks the end of the heading rows. Rows 0
        ' through that row are repeated at the top of every page. With no cyan row, only row 0
        ' is repeated.
        For T_CurRow = 1 To P_Tgt.Rows - 1 Step 1
            P_Tgt.Row = T_CurRow
            P_Tgt.Col = 0
            If (P_Tgt.CellForeColor.Equals(Color.Cyan)) Then
                T_TmpRline = T_CurRow
                Exit For
            End If
        Next
        If (T_TmpRline > 0) Then
            T_PrnLineSeq = Val(T_PrnLineSeq) + T_TmpRline
        End If
        If (Val(P_PageNo) > 0) Then
            T_TotAvlLine = Val(T_TotAvlLine) + 1
        End If
        ' Body lines per page are the page length minus header lines, the footer line and four
        ' more lines. For example, a 66-line page with 5 header lines and page numbers leaves
        ' 66-5-1-4 = 56.
        T_TotPrnLine = Val(P_PageLength) - Val(T_PrnLineSeq) - Val(T_TotAvlLine) - 4
        T_CurCol = 0
        ' These are P_LineSpacing blank lines, built once and reused between rows when
        ' vertical lines are off.
        While Not (T_CurCol >= Val(P_LineSpacing))
            If (T_NxtPageLen = "") Then
                T_NxtPageLen = Space(10)
            Else
                T_NxtPageLen = T_NxtPageLen & "|P|M|S|" & Space(10)
            End If
            T_CurCol = T_CurCol + 1
        End While
        T_ArrRLine = Split(T_T, ",", , vbBinaryCompare)
        T_PrnPage = 0
        T_ExtVLine = 0
        T_ToPage = P_ToPage
        T_LineClr = Split(T_ColorStr, ",", , vbBinaryCompare)
        For T_Mcol = LBound(T_ArrRLine) To UBound(T_ArrRLine) Step 1
            T_ArrRh = Split(T_ArrRLine(T_Mcol), "-", , vbBinaryCompare)
            T_ArrPrintStr = Val(T_ArrRh(0))
            T_AllColSel = Val(T_ArrRh(1))
            T_PrnLineCntPage = 0
            T_SumStr = ""
            If (T_Mcol = LBound(T_ArrRLine)) Then T_PrnPage = Val(T_PrnPage) + 1
            T_PrnStr = ""
            T_SpcCol = ""
            T_RLine = ""
            T_StrHolder = ""
            ' With no end page given, P_ToPage is kept one past the current page. That makes
            ' every footer except the last strip's final page read "Contd...", and it lets
            ' every page pass the range filter. T_ToPage keeps the caller's original value, so
            ' this check still sees zero after P_ToPage has been overwritten.
            If (Val(T_ToPage) = 0) Then
                P_ToPage = Val(T_PrnPage) + 1
            End If
            T_TmpRline = 0
            For T_CurRow = 1 To P_Tgt.Rows - 1 Step 1
                P_Tgt.Row = T_CurRow
                P_Tgt.Col = 0
                If (P_Tgt.CellForeColor.Equals(Color.Cyan)) Then
                    T_TmpRline = T_CurRow
                    Exit For
                End If
            Next
            ' The heading block is built once per strip. Each heading row ends with the
            ' marker, and then the dashed rule sized to the strip's cell widths is added.
            For T_R = 0 To T_TmpRline Step 1
                T_RLine = ""
                For T_CurCol = T_ArrPrintStr To T_AllColSel Step 1
                    P_Tgt.Row = 1
                    P_Tgt.Col = T_CurCol
                    If (T_NxtPage = 0) Or (T_LineClr(T_CurCol) = "RED") Then
                        T_ColAdj = P_Tgt.get_ColWidth(T_CurCol)
                        If (T_ColAdj <= -1) Then T_ColAdj = 1000
                        t_getcolwdth = T_ColAdj / 135
                        t_prvcol = Int(Val(t_getcolwdth))
                        t_prvcol = t_prvcol + 1
                        t_RTxtLen = Val(t_prvcol)
                        T_ColTxt = t_RTxtLen
                        T_RowClr = LTrim(RTrim(P_Tgt.get_TextMatrix(T_R, T_CurCol)))
                        T_TtProb = Len(T_RowClr)
                        If (T_RLine = "") Then
                            T_RLine = New String("-"c, t_RTxtLen)
                        Else
                            T_RLine = T_RLine & New String("-"c, t_RTxtLen)
                        End If
                        ' With vertical lines, one character of each cell goes to the leading
                        ' "|", so the full cell width is unchanged.
                        If (Val(P_VLine) > 0) Then
                            t_RTxtLen = t_RTxtLen - 1
                        End If
                        ' Alignment 7 is right-centre, and only that value is right-aligned.
                        ' Text as long as the cell or longer is cut to width-1 characters so a
                        ' trailing space always separates columns. For example, "Amount" in an
                        ' 8-character right-aligned cell becomes " Amount ".
                        If (P_Tgt.get_ColAlignment(T_CurCol) = 7) Then
                            If (T_TtProb >= t_RTxtLen) Then
                                T_StrHolder = Left(T_RowClr, t_RTxtLen - 1) & Space(1)
                            Else
                                T_StrHolder = Space(t_RTxtLen - T_TtProb - 1) & T_RowClr & Space(1)
                            End If
                        ElseIf (T_TtProb >= t_RTxtLen) Then
                            T_StrHolder = Left(T_RowClr, t_RTxtLen - 1) & Space(1)
                        Else
                            T_StrHolder = T_RowClr & Space(t_RTxtLen - T_TtProb)
                        End If
                        ' The marker pair wraps a yellow cell only when both markers are
                        ' non-blank. The markers are not counted in the column width. Headings
                        ' take the colour from row 1, and body cells from their own row.
                        If (LTrim(RTrim(P_YellowTxt1)) <> "") And (LTrim(RTrim(P_YellowTxt2)) <> "") Then
                            P_Tgt.Row = 1
                            P_Tgt.Col = T_CurCol
                            If (P_Tgt.CellBackColor.Equals(Color.Yellow)) Then
                                T_StrHolder = P_YellowTxt1 & T_StrHolder & P_YellowTxt2
                            End If
                        End If
                        If (Val(P_VLine) > 0) Then
                            T_StrHolder = "|" & T_StrHolder
                        End If
                        If (Val(P_VLine) > 0) Then
                            If (T_SpcCol = "") Then
                                T_SpcCol = "|" & Space(t_RTxtLen)
                            Else
                                T_SpcCol = T_SpcCol & "|" & Space(t_RTxtLen)
                            End If
                        End If
                        If (T_PrnStr = "") Then
                            T_PrnStr = T_StrHolder
                        Else
                            T_PrnStr = T_PrnStr & T_StrHolder
                        End If
                    End If
                Next
                T_PrnStr = T_PrnStr & "|P|M|S|"
            Next
            T_PrnStr = T_PrnStr & T_RLine
            ' The body starts at the first selected row, or after the heading rows if those
            ' reach further, so heading rows are not printed twice.
            For T_CurCol = IIf(Val(t_CumRowIdx) > Val(T_TmpRline), t_CumRowIdx, T_TmpRline + 1) To T_Lastpage Step 1
                P_Tgt.Col = P_Tgt.FixedCols
                P_Tgt.Row = T_CurCol
                T_RowIdx = 0
                ' A blue cell in the first non-fixed column puts a blank line before that row.
                ' The blank line counts toward the page and can close the page by itself.
                If (P_Tgt.CellBackColor.Equals(Color.Blue)) Then
                    If (T_SumStr = "") Then
                        T_SumStr = Space(10)
                    Else
                        T_SumStr = T_SumStr & "|P|M|S|" & Space(10)
                    End If
                    T_PrnLineCntPage = T_PrnLineCntPage + 1
                    If (Val(T_PrnLineCntPage) = Val(T_TotPrnLine)) Then
                        T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                        If (T_NCText <> "") Then
                            T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(T_ExtVLine) > 0) Then
                            T_TLPage = "Contd..."
                            T_PLines = Len(T_TLPage) + 5
                            ' This right-aligns the text with a five-character margin. On an
                            ' 80-character line, "Contd..." (8 characters) gets 80-13 = 67
                            ' leading spaces.
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(P_PageNo) > 0) Then
                            T_TLPage = "Page " & Val(T_PrnPage)
                            If (Val(T_PrnPage) < Val(P_ToPage)) Then
                                T_TLPage = T_TLPage & "  Contd..."
                            End If
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                            ' After the first numbered page, each page gets a "Contd..." line
                            ' at its top. One body line is taken away from every later page to
                            ' make room for it.
                            If (Val(T_ExtVLine) = 0) Then
                                T_ExtVLine = 5
                                T_TotPrnLine = Val(T_TotPrnLine) - 1
                            End If
                        End If
                        ' Every completed page ends with two blank lines.
                        T_SumStr = T_SumStr & "|P|M|S|" & Space(10) & "|P|M|S|" & Space(10)
                        ' Pages outside the requested range are still built and numbered. Only
                        ' inclusion in the output is filtered, so page numbers stay the same
                        ' whatever range is asked for.
                        If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                            If (t_prnline = "") Then
                                t_prnline = T_SumStr
                            Else
                                t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                            End If
                        End If
                        T_PrnLineCntPage = 0
                        ' The page number is shared by all strips, so a strip's pages continue
                        ' the count from the previous strip.
                        T_PrnPage = Val(T_PrnPage) + 1
                        T_SumStr = ""
                        If (Val(T_ToPage) = 0) Then
                            P_ToPage = Val(T_PrnPage) + 1
                        End If
                    End If
                End If
                T_ContsStr = ""
                T_PrnRLine = 0
                T_ExtPrnLine = ""
                T_NxtCol = 0
                For T_PalPrnCol = T_ArrPrintStr To T_AllColSel Step 1
                    T_ColAdj = P_Tgt.get_ColWidth(T_PalPrnCol)
                    If (T_ColAdj <= -1) Then T_ColAdj = 1000
                    T_DataColWdth = T_ColAdj / 135
                    t_RTxtLen = Int(Val(T_DataColWdth))
                    t_RTxtLen = t_RTxtLen + 1
                    If (T_NxtPage = 0) Or (T_LineClr(T_PalPrnCol) = "RED") Then
                        T_RowClr = LTrim(RTrim(P_Tgt.get_TextMatrix(T_CurCol, T_PalPrnCol)))
                        T_TtProb = Len(Trim(T_RowClr))
                        If (Val(P_VLine) > 0) Then
                            t_RTxtLen = t_RTxtLen - 1
                        End If
                        If (P_Tgt.get_ColAlignment(T_PalPrnCol) = 7) Then
                            If (T_TtProb >= t_RTxtLen) Then
                                T_STR1 = Left(T_RowClr, t_RTxtLen - 1) & Space(1)
                            Else
                                T_STR1 = Space(t_RTxtLen - T_TtProb - 1) & T_RowClr & Space(1)
                            End If
                        ElseIf (T_TtProb >= t_RTxtLen) Then
                            T_STR1 = Left(T_RowClr, t_RTxtLen - 1) & Space(1)
                        Else
                            T_STR1 = T_RowClr & Space(t_RTxtLen - T_TtProb)
                        End If
                        If (LTrim(RTrim(P_YellowTxt1)) <> "") And (LTrim(RTrim(P_YellowTxt2)) <> "") Then
                            P_Tgt.Row = T_CurCol
                            P_Tgt.Col = T_PalPrnCol
                            If (P_Tgt.CellBackColor.Equals(Color.Yellow)) Then
                                T_STR1 = P_YellowTxt1 & T_STR1 & P_YellowTxt2
                            End If
                        End If
                        If (Val(P_VLine) > 0) Then
                            T_STR1 = "|" & T_STR1
                        End If
                        If (T_ContsStr = "") Then
                            T_ContsStr = T_STR1
                        Else
                            T_ContsStr = T_ContsStr & T_STR1
                        End If
                        If (Val(P_Hline) > 0) Then
                            T_NxtCol = t_RTxtLen + 1
                        Else
                            T_NxtCol = t_RTxtLen
                        End If
                    ElseIf (T_LineClr(T_PalPrnCol) = "MAGENTA") Then
                        If (T_NxtPage > 0) Then
                            P_Tgt.Col = T_PalPrnCol
                            t_spaces = T_NxtCol
                            T_RowClr = LTrim(RTrim(P_Tgt.get_TextMatrix(T_CurCol, T_PalPrnCol)))
                            T_TtProb = Len(Trim(T_RowClr))
                            If (Val(P_VLine) > 0) Then
                                t_spaces = t_spaces - 1
                            End If
                            If ((T_MaxLineLen - T_ColTxt) + 2 > t_RTxtLen) Then
                                T_STR1 = Space(T_ColTxt + 1) & Left(T_RowClr, t_RTxtLen) & Space(1)
                            Else
                                T_STR1 = Space(T_ColTxt + 1) & Left(T_RowClr, t_RTxtLen - T_ColTxt - 2) & Space(1)
                            End If
                            If (Val(P_VLine) > 0) Then
                                T_STR1 = "|" & T_STR1
                            End If
                            T_ExtPrnLine = T_STR1
                            T_PrnRLine = 5
                        End If
                    End If
                    If (T_NxtPage > 0) And (P_Tgt.CellBackColor.Equals(Color.Red)) Then
                        If (T_ExtPrnLine = "") Then
                            T_ExtPrnLine = Space(t_RTxtLen)
                        Else
                            T_ExtPrnLine = T_ExtPrnLine & Space(t_RTxtLen)
                        End If
                    End If
                Next
                If (T_SumStr = "") Then
                    T_SumStr = T_ContsStr
                Else
                    T_SumStr = T_SumStr & "|P|M|S|" & T_ContsStr
                End If
                T_PrnLineCntPage = T_PrnLineCntPage + 1
                If (Val(T_PrnLineCntPage) = Val(T_TotPrnLine)) Then
                    T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                    If (T_NCText <> "") Then
                        T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                    End If
                    If (Val(T_ExtVLine) > 0) Then
                        T_TLPage = "Contd..."
                        T_PLines = Len(T_TLPage) + 5
                        T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                        T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                    End If
                    If (Val(P_PageNo) > 0) Then
                        T_TLPage = "Page " & Val(T_PrnPage)
                        If (Val(T_PrnPage) < Val(P_ToPage)) Then
                            T_TLPage = T_TLPage & "  Contd..."
                        End If
                        T_PLines = Len(T_TLPage) + 5
                        T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                        T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                        If (Val(T_ExtVLine) = 0) Then
                            T_ExtVLine = 5
                            T_TotPrnLine = Val(T_TotPrnLine) - 1
                        End If
                    End If
                    T_SumStr = T_SumStr & "|P|M|S|" & Space(10) & "|P|M|S|" & Space(10)
                    If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                        If (t_prnline = "") Then
                            t_prnline = T_SumStr
                        Else
                            t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                        End If
                    End If
                    T_SumStr = ""
                    T_PrnLineCntPage = 0
                    T_PrnPage = Val(T_PrnPage) + 1
                    If (Val(T_ToPage) = 0) Then
                        P_ToPage = Val(T_PrnPage) + 1
                    End If
                End If
                If (Val(T_PrnRLine) > 0) And (T_NxtPage > 0) Then
                    If (T_SumStr = "") Then
                        T_SumStr = T_ExtPrnLine
                    Else
                        T_SumStr = T_SumStr & "|P|M|S|" & T_ExtPrnLine
                    End If
                    T_PrnLineCntPage = T_PrnLineCntPage + 1
                    If (Val(T_PrnLineCntPage) = Val(T_TotPrnLine)) Then
                        T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                        If (T_NCText <> "") Then
                            T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(T_ExtVLine) > 0) Then
                            T_TLPage = "Contd..."
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(P_PageNo) > 0) Then
                            T_TLPage = "Page " & Val(T_PrnPage)
                            If (Val(T_PrnPage) < Val(P_ToPage)) Then
                                T_TLPage = T_TLPage & "  Contd..."
                            End If
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                            If (Val(T_ExtVLine) = 0) Then
                                T_ExtVLine = 5
                                T_TotPrnLine = Val(T_TotPrnLine) - 1
                            End If
                        End If
                        T_SumStr = T_SumStr & "|P|M|S|" & Space(10) & "|P|M|S|" & Space(10)
                        If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                            If (t_prnline = "") Then
                                t_prnline = T_SumStr
                            Else
                                t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                            End If
                        End If
                        T_SumStr = ""
                        T_PrnLineCntPage = 0
                        T_PrnPage = Val(T_PrnPage) + 1
                        If (Val(T_ToPage) = 0) Then
                            P_ToPage = Val(T_PrnPage) + 1
                        End If
                    End If
                End If
                ' The rule is skipped when the page has just been closed, so a new page never
                ' starts with a rule line.
                If (Val(P_Hline) > 0) And (Val(T_PrnLineCntPage) > 0) Then
                    If (T_SumStr = "") Then
                        T_SumStr = T_RLine
                    Else
                        T_SumStr = T_SumStr & "|P|M|S|" & T_RLine
                    End If
                    T_PrnLineCntPage = T_PrnLineCntPage + 1
                    If (Val(T_PrnLineCntPage) = Val(T_TotPrnLine)) Then
                        T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                        If (T_NCText <> "") Then
                            T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(T_ExtVLine) > 0) Then
                            T_TLPage = "Contd..."
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(P_PageNo) > 0) Then
                            T_TLPage = "Page " & Val(T_PrnPage)
                            If (Val(T_PrnPage) < Val(P_ToPage)) Then
                                T_TLPage = T_TLPage & "  Contd..."
                            End If
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                            If (Val(T_ExtVLine) = 0) Then
                                T_ExtVLine = 5
                                T_TotPrnLine = Val(T_TotPrnLine) - 1
                            End If
                        End If
                        T_SumStr = T_SumStr & "|P|M|S|" & Space(10) & "|P|M|S|" & Space(10)
                        If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                            If (t_prnline = "") Then
                                t_prnline = T_SumStr
                            Else
                                t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                            End If
                        End If
                        T_SumStr = ""
                        T_PrnLineCntPage = 0
                        T_PrnPage = Val(T_PrnPage) + 1
                        If (Val(T_ToPage) = 0) Then
                            P_ToPage = Val(T_PrnPage) + 1
                        End If
                    End If
                End If
                ' Spacing also needs a non-empty page. With vertical lines, the gap lines
                ' repeat the bar pattern from T_SpcCol; otherwise the blank lines built before
                ' the strip loop are used. The count grows by the whole spacing at once.
                If (Val(P_LineSpacing) > 0) And (Val(T_PrnLineCntPage) > 0) Then
                    If (Val(P_VLine) > 0) Then
                        T_NxtPageLen = ""
                        t_repeat = 0
                        While Not (t_repeat >= Val(P_LineSpacing))
                            If (T_NxtPageLen = "") Then
                                T_NxtPageLen = T_SpcCol
                            Else
                                T_NxtPageLen = T_NxtPageLen & "|P|M|S|" & T_SpcCol
                            End If
                            t_repeat = t_repeat + 1
                        End While
                        If (T_NxtPageLen <> "") Then
                            T_SumStr = T_SumStr & "|P|M|S|" & T_NxtPageLen
                        End If
                    ElseIf (T_NxtPageLen <> "") Then
                        T_SumStr = T_SumStr & "|P|M|S|" & T_NxtPageLen
                    End If
                    T_PrnLineCntPage = T_PrnLineCntPage + Val(P_LineSpacing)
                    If (Val(T_PrnLineCntPage) = Val(T_TotPrnLine)) Then
                        T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                        If (T_NCText <> "") Then
                            T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(T_ExtVLine) > 0) Then
                            T_TLPage = "Contd..."
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                        End If
                        If (Val(P_PageNo) > 0) Then
                            T_TLPage = "Page " & Val(T_PrnPage)
                            If (Val(T_PrnPage) < Val(P_ToPage)) Then
                                T_TLPage = T_TLPage & "  Contd..."
                            End If
                            T_PLines = Len(T_TLPage) + 5
                            T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                            T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                            If (Val(T_ExtVLine) = 0) Then
                                T_ExtVLine = 5
                                T_TotPrnLine = Val(T_TotPrnLine) - 1
                            End If
                        End If
                        T_SumStr = T_SumStr & "|P|M|S|" & Space(10) & "|P|M|S|" & Space(10)
                        If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                            If (t_prnline = "") Then
                                t_prnline = T_SumStr
                            Else
                                t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                            End If
                        End If
                        T_SumStr = ""
                        T_PrnLineCntPage = 0
                        T_PrnPage = Val(T_PrnPage) + 1
                        If (Val(T_ToPage) = 0) Then
                            P_ToPage = Val(T_PrnPage) + 1
                        End If
                    End If
                End If
            Next
            ' This closes the strip's partly filled last page with a full-width rule. The page
            ' number is advanced after the page is added, so the next strip continues from it.
            If (Val(T_PrnLineCntPage) > 0) Then
                T_SumStr = T_SumStr & "|P|M|S|" & New String("-"c, Val(T_MaxLineLen))
                T_SumStr = T_PrnStr & "|P|M|S|" & T_SumStr
                If (T_NCText <> "") Then
                    T_SumStr = T_NCText & "|P|M|S|" & T_SumStr
                End If
                If (Val(T_ExtVLine) > 0) Then
                    T_TLPage = "Contd..."
                    T_PLines = Len(T_TLPage) + 5
                    T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                    T_SumStr = T_TLPage & "|P|M|S|" & T_SumStr
                End If
                If (Val(P_PageNo) > 0) Then
                    T_TLPage = "Page " & Val(T_PrnPage)
                    If (Val(T_PrnPage) < Val(P_ToPage)) Then
                        ' The last strip's final page never says "Contd...", even when
                        ' P_ToPage was pushed past it automatically.
                        If (T_Mcol = UBound(T_ArrRLine)) Then
                            T_TLPage = T_TLPage
                        Else
                            T_TLPage = T_TLPage & "  Contd..."
                        End If
                    Else
                        T_TLPage = T_TLPage
                    End If
                    T_PLines = Len(T_TLPage) + 5
                    T_TLPage = Space(Val(T_MaxLineLen) - Val(T_PLines)) & T_TLPage
                    T_SumStr = T_SumStr & "|P|M|S|" & T_TLPage
                    If (Val(T_ExtVLine) = 0) Then
                        T_ExtVLine = 5
                        T_TotPrnLine = Val(T_TotPrnLine) - 1
                    End If
                End If
                ' Every strip except the last is padded with blank lines to the full body
                ' length, so the next strip starts on a new page. With 56 body lines and 20
                ' used, 36 blank lines are added.
                If (T_Mcol < UBound(T_ArrRLine)) Then
                    If (Val(T_TotPrnLine) > Val(T_PrnLineCntPage)) Then
                        T_RemLines = Val(T_TotPrnLine) - Val(T_PrnLineCntPage)
                        T_CurCol = 0
                        While Not (T_CurCol >= Val(T_RemLines))
                            T_SumStr = T_SumStr & "|P|M|S|" & Space(10)
                            T_CurCol = T_CurCol + 1
                        End While
                    End If
                End If
                T_SumStr = T_SumStr & "|P|M|S|" & Space(10)
                If (Val(T_PrnPage) >= Val(P_FromPage)) And (Val(T_PrnPage) <= Val(P_ToPage)) Then
                    If (t_prnline = "") Then
                        t_prnline = T_SumStr
                    Else
                        t_prnline = t_prnline & "|P|M|S|" & T_SumStr
                    End If
                End If
                T_SumStr = ""
                T_PrnLineCntPage = 0
                T_PrnPage = Val(T_PrnPage) + 1
            End If
        Next
        ' Returns the joined pages. If no page falls in the requested range, the result holds
        ' nothing.
        SK_PrintTextPages = t_prnline
        Exit Function
        MsgBox(Err.Description)
        Resume Next
    End Function
End Module
