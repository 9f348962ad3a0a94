Option Strict Off
Option Explicit On

Partial Module Module3
    Public Function SK_NoofPrintPages(ByRef P_Tgt As Object, ByRef P_NormalCon As Object, ByRef P_AllColSel As Object, ByRef P_CHeader As Object, ByRef P_RHeader As Object, ByRef P_PageNo As Object, ByRef P_CHeaderText As Object, ByRef P_RHeaderText As Object, ByRef P_PageLength As Object, ByRef P_LineSpacing As Object, ByRef P_VLine As Object, ByRef P_Hline As Object, ByRef P_Papersize As Object, ByRef P_Collate As Object, Optional ByRef P_FromPage As Integer = 0, Optional ByRef P_ToPage As Integer = 0, Optional ByRef P_CompanyHeader As String = "", Optional ByRef P_CURROW As Integer = 1, Optional ByRef P_Rowsel As Integer = 1) As Object
        'To find No of Pages
        On Error Resume Next
        Dim I, J, t_cols, t_rowpos As Object
        Dim t_lastpos, testitem, t_Width, t_colpos, t_totalcolpos, t_ColList, t_TotalColsize As Object
        Dim t_totalprintcols, t_fromcolpos, t_tocolpos, t_chrpos, t_ColRow, t_symbolcode As Object
        Dim P_WIDTH, t_width1, t_array, t_array1 As Object
        Dim t_ltrim As Object
        Dim t_swap, t_startcol As Object
        Dim t_pageno, t_cheaderlines, t_pagelines, t_allcolsel, t_NoOfPages, t_pheader As Object
        Dim t_ColRange, t_linecount, t_rowtext, t_ColorList, t_colcount, t_ColArray, t_magentacode, t_rowsize, t_rowlist As Object

        ' Print width in characters: condensed print gives 120 or 190, normal print 80 or 132,
        ' depending on whether the paper size is up to 80 or over.
        If Val(P_NormalCon) > 0 Then
            If P_Papersize <= 80 Then P_WIDTH = 120
            If P_Papersize > 80 Then P_WIDTH = 190
        Else
            If P_Papersize <= 80 Then P_WIDTH = 80
            If P_Papersize > 80 Then P_WIDTH = 132
        End If

        ' Mode 2 uses the grid selection. A selection of a single row or column widens to all rows
        ' from 1 and all columns from 0.
        If Val(P_AllColSel) = 2 Then
            t_rowpos = P_CURROW
            t_lastpos = P_Rowsel
            t_colpos = P_Tgt.col
            t_chrpos = P_Tgt.ColSel
            t_symbolcode = 0
            If Val(t_rowpos) > Val(t_lastpos) Then
                t_swap = t_rowpos
                t_rowpos = t_lastpos
                t_lastpos = t_swap
            End If
            If Val(t_colpos) > Val(t_chrpos) Then
                t_swap = t_colpos
                t_colpos = t_chrpos
                t_chrpos = t_swap
            End If
            If Val(t_rowpos) = Val(t_lastpos) Then
                t_rowpos = 1
                t_lastpos = P_Tgt.Rows - 1
            End If
            If Val(t_colpos) = Val(t_chrpos) Then
                t_colpos = 0
                t_chrpos = P_Tgt.cols - 1
            End If
        Else
            t_symbolcode = 0
            t_rowpos = 1
            t_lastpos = P_Tgt.Rows - 1
            t_colpos = 0
            t_chrpos = P_Tgt.cols - 1
        End If

        ' In modes 1 and 2, if any column in range is red in row 1, only red columns are measured.
        If Val(P_AllColSel) = 1 Or Val(P_AllColSel) = 2 Then
            For I = t_colpos To t_chrpos
                ' A column's marking is its back color in row 1.
                P_Tgt.row = 1
                P_Tgt.col = I
                If P_Tgt.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red) Then ' vbRed
                    t_symbolcode = 5
                    Exit For
                End If
            Next I
        End If

        t_cols = 0
        t_startcol = t_colpos
        t_totalcolpos = t_colpos
        For I = t_colpos To t_chrpos
            P_Tgt.row = 1
            P_Tgt.col = I
            If t_symbolcode = 0 Or P_Tgt.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red) Then ' vbRed
                testitem = P_Tgt.ColWidth(I)
                ' A width below -1 is counted as 1000 twips.
                If testitem < (0 - 1) Then testitem = 1000
                ' Twips become characters at 135 per character, plus one for the gap. For example,
                ' 1000 twips gives Int(7.4) + 1 = 8.
                t_width1 = testitem / 135
                t_Width = Int(Val(t_width1))
                t_Width = t_Width + 1
                t_TotalColsize = Val(t_TotalColsize) + Val(t_Width)
                ' An exact fit closes the band with this column, and the next band starts at I +
                ' 1.
                If Val(t_TotalColsize) = Val(P_WIDTH) Then
                    t_fromcolpos = I
                    t_ColList = Val(t_totalcolpos) & "-" & Val(t_fromcolpos)
                    t_totalcolpos = I + 1
                    t_TotalColsize = 0
                    t_totalprintcols = 0
                    If t_ColRow = "" Then
                        t_ColRow = t_ColList
                    Else
                        t_ColRow = t_ColRow & "," & t_ColList
                    End If
                ElseIf Val(t_TotalColsize) > Val(P_WIDTH) Then
                    t_fromcolpos = I - 1
                    t_ColList = Val(t_totalcolpos) & "-" & Val(t_fromcolpos)
                    t_totalcolpos = I

                    t_TotalColsize = Val(t_Width)

                    t_totalprintcols = 0

                    If t_ColRow = "" Then
                        t_ColRow = t_ColList
                    Else
                        t_ColRow = t_ColRow & "," & t_ColList
                    End If
                End If

                If Val(P_VLine) > 0 Then
                    If Val(t_TotalColsize) = Val(P_WIDTH) Then
                        t_fromcolpos = I
                        t_ColList = Val(t_totalcolpos) & "-" & Val(t_fromcolpos)
                        t_totalcolpos = I + 1
                        t_TotalColsize = 0
                        t_totalprintcols = 0
                        If t_ColRow = "" Then
                            t_ColRow = t_ColList
                        Else
                            t_ColRow = t_ColRow & "," & t_ColList
                        End If
                    ElseIf Val(t_TotalColsize) > Val(P_WIDTH) Then
                        t_fromcolpos = I - 1
                        t_ColList = Val(t_totalcolpos) & "-" & Val(t_fromcolpos)
                        t_totalcolpos = I
                        t_TotalColsize = Val(t_Width)
                        t_totalprintcols = 0
                        If t_ColRow = "" Then
                            t_ColRow = t_ColList
                        Else
                            t_ColRow = t_ColRow & "," & t_ColList
                        End If
                    End If
                End If
                t_allcolsel = "RED"
            ElseIf P_Tgt.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta) Then ' vbMagenta
                t_allcolsel = "MAGENTA"
            Else
                t_allcolsel = "DEFAULT"
            End If

            ' One color entry is kept per column in range, in column order.
            If t_ColorList = "" Then
                t_ColorList = t_allcolsel
            Else
                t_ColorList = t_ColorList & "," & t_allcolsel
            End If
            t_totalprintcols = t_totalprintcols + 1

        Next I
        t_fromcolpos = I - 1
        t_ColList = Val(t_totalcolpos) & "-" & Val(t_fromcolpos)
        t_TotalColsize = 0
        t_totalprintcols = 0
        If t_ColRow = "" Then
            t_ColRow = t_ColList
        Else
            t_ColRow = t_ColRow & "," & t_ColList
        End If

        ' Header lines are the non-blank column header lines plus one. The report header takes two
        ' lines if it is longer than the print width, otherwise one. One more line is always
        ' added.
        t_cheaderlines = 0
        t_pageno = 0
        If Val(P_CHeader) > 0 Then
            t_array = Split(P_CHeaderText, vbCr)
            For I = LBound(t_array) To UBound(t_array)
                If LTrim(RTrim(t_array(I))) <> "" Then
                    t_cheaderlines = Val(t_cheaderlines) + 1
                End If
            Next I
            t_cheaderlines = Val(t_cheaderlines) + 1
        End If

        If Val(P_RHeader) > 0 Then
            If Len(P_RHeaderText) > Val(P_WIDTH) Then
                t_cheaderlines = Val(t_cheaderlines) + 2
            Else
                t_cheaderlines = Val(t_cheaderlines) + 1
            End If
        End If
        t_cheaderlines = Val(t_cheaderlines) + 1
        If Val(P_PageNo) > 0 Then
            t_pageno = Val(t_pageno) + 1
        End If
        ' Lines per page. For example, page length 66 with 5 header lines and a page number gives
        ' 66 - 5 - 1 - 4 = 56.
        t_pagelines = Val(P_PageLength) - Val(t_cheaderlines) - Val(t_pageno) - 4

        t_ColArray = Split(t_ColRow, ",")

        t_NoOfPages = 0
        t_pheader = 0
        t_tocolpos = P_ToPage
        t_array1 = Split(t_ColorList, ",")
        ' Every band prints all rows again, so each band starts at least one new page.
        For J = LBound(t_ColArray) To UBound(t_ColArray)
            t_ColRange = Split(t_ColArray(J), "-")
            t_colpos = Val(t_ColRange(0))
            t_chrpos = Val(t_ColRange(1))
            t_linecount = 0
            t_NoOfPages = Val(t_NoOfPages) + 1
            For I = t_rowpos To t_lastpos
                ' A row's marking is read from the first non-fixed column. A blue row costs one
                ' extra line.
                P_Tgt.col = P_Tgt.FixedCols
                P_Tgt.row = I
                t_colcount = 0
                If P_Tgt.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue) Then ' vbBlue
                    t_linecount = t_linecount + 1
                    If Val(t_linecount) = Val(t_pagelines) Then
                        t_linecount = 0
                        t_NoOfPages = Val(t_NoOfPages) + 1
                    End If
                End If
                t_rowtext = ""
                t_magentacode = 0
                t_rowlist = ""
                t_rowsize = 0

                ' When red columns are filtered, a band holding a magenta column costs each row
                ' one extra line.
                For t_ltrim = t_colpos To t_chrpos
                    If (t_array1(t_ltrim - Val(t_startcol)) = "MAGENTA") And (t_symbolcode > 0) Then
                        t_magentacode = 5
                    End If
                Next t_ltrim

                t_linecount = t_linecount + 1
                ' A page break happens when the count reaches exactly the page lines.
                If Val(t_linecount) = Val(t_pagelines) Then
                    If Val(P_PageNo) > 0 Then
                        ' When page numbers are printed, the first break takes one line off the
                        ' page length of every later page. t_pheader makes this happen only once.
                        If Val(t_pheader) = 0 Then
                            t_pheader = 5
                            t_pagelines = Val(t_pagelines) - 1
                        End If
                    End If
                    t_linecount = 0
                    t_NoOfPages = Val(t_NoOfPages) + 1
                End If

                If (Val(t_magentacode) > 0) And (t_symbolcode > 0) Then
                    t_linecount = t_linecount + 1
                    If Val(t_linecount) = Val(t_pagelines) Then
                        If Val(P_PageNo) > 0 Then
                            If Val(t_pheader) = 0 Then
                                t_pheader = 5
                                t_pagelines = Val(t_pagelines) - 1
                            End If
                        End If
                        t_linecount = 0
                        t_NoOfPages = Val(t_NoOfPages) + 1
                    End If
                End If

                If Val(P_Hline) > 0 Then
                    t_linecount = t_linecount + 1
                    If Val(t_linecount) = Val(t_pagelines) Then
                        If Val(P_PageNo) > 0 Then
                            If Val(t_pheader) = 0 Then
                                t_pheader = 5
                                t_pagelines = Val(t_pagelines) - 1
                            End If
                        End If
                        t_linecount = 0
                        t_NoOfPages = Val(t_NoOfPages) + 1
                    End If
                End If

                If Val(P_LineSpacing) > 0 Then
                    t_linecount = t_linecount + Val(P_LineSpacing)
                    If Val(t_linecount) >= Val(t_pagelines) Then
                        If Val(P_PageNo) > 0 Then
                            If Val(t_pheader) = 0 Then
                                t_pheader = 5
                                t_pagelines = Val(t_pagelines) - 1
                            End If
                        End If
                        t_linecount = 0
                        t_NoOfPages = Val(t_NoOfPages) + 1
                    End If
                End If
            Next I
            ' Leftover lines need no extra page, because that page was already counted when the
            ' band started.
            If Val(t_linecount) > 0 Then
                If Val(P_PageNo) > 0 Then
                    If Val(t_pheader) = 0 Then
                        t_pheader = 5
                        t_pagelines = Val(t_pagelines) - 1
                    End If
                End If
                t_linecount = 0
            End If
        Next J

        SK_NoofPrintPages = Val(t_NoOfPages)

    End Function
End Module
