Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Module3

    'STARTS THE PRINTING OF ALL GRID DATA (AS SAME AS SCREEN)
    Public Function GridPrintAll(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Short, ByRef pageno As Boolean, ByRef tar As Object) As Integer
        ' Any runtime error is skipped and the next statement runs, so a failure mid-report still
        ' leaves a partial file and the function still returns 1.
        On Error Resume Next
        Dim ch As Long
        Dim rw, i, j, k As Long
        Dim nw, ln, ss As Object
        Dim brk As Object
        Dim ff As New VB.Compatibility.VB6.FixedLengthString(11)
        Dim ds As New VB.Compatibility.VB6.FixedLengthString(6)
        Dim df As New VB.Compatibility.VB6.FixedLengthString(4)
        Dim nh As Object
        Dim fstring As New VB.Compatibility.VB6.FixedLengthString(80)
        Dim i4, dpl, sc, ctr, cr, pg As Long
        Dim l3, l4 As String
        Dim l As Short
        Dim pgline As Object
        fstring.Value = ""
        Dim l5 As Short
        l5 = 1
        dpl = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Rows
        sc = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Cols
        pg = 0
        cr = 1
        Dim f3 As Form
        f3 = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).FindForm
        pgline = Len(remarks)
        If pgline > 0 Then
            If pgline > 70 Then
                ' Long remarks split at the first space at or after position 70. For example, with
                ' a space at 73, l3 gets characters 1-72 and l4 gets everything after that space.
                brk = InStr(70, remarks, " ")
                If brk = 0 Then brk = Len(remarks) + 1
                l3 = Mid(remarks, 1, brk - 1)
                l4 = Mid(remarks, brk + 1, Len(remarks))
            Else
                l3 = remarks
                l4 = " "
            End If
        Else
            l3 = "  "
            l4 = " "
        End If
        ' File number 1 is closed first so it is free to open. The output replaces any earlier
        ' print.txt.
        FileClose(1)
        FileOpen(1, WArea & "\print.txt", OpenMode.Output)
        nh = 0
        Print(1, Chr(18))
        ctr = 1
        ' ctr is always 1 here, so the report width i4 is always 80.
        If ctr = 1 Then
            i4 = 80
        Else
            i4 = 136
        End If
        '-----PRINTS COMPANYHEAD-----
        If comphead = True Then
            CompanyHeadDosGeneralReport(ctr)
            PrintLine(1, Tab(1), StrDup(CInt(i4), "-"))
            nh = nh + 5
        End If
        '-----PRINTS REPORTHEAD-----
        If rhead = True Then
            ln = GridPrintHead(f3, ctr)
            nh = nh + ln
        End If
        '-----PRINTS HEADERS-----
        If footer = True Then
            If note = 1 Then
                nh = nh + 2
            End If
        End If
        If printmode = 1 Then
            Print(1, Chr(18))
        ElseIf printmode = 2 Then
            Print(1, Chr(15))
        End If
        Print(1, "  ")
        nh = nh + 2

        ' nh becomes the number of body lines per page. For example, pagelen 66 with company head
        ' (5), a 3-line report head, a note (2) and 2 gives 66 - (12 + 4) = 50.
        nh = pagelen - (nh + 4)

        'PRINTING STARTS FROM HERE
        Dim c1 As Long
        Dim cc As Long
        Dim blueline As Long
        Dim bline As Boolean
        Dim back As Object
        Dim l6 As Short
        Dim l7 As String
        Dim c As System.Drawing.Color
        c1 = 0
        pg = 1
        For rw = 1 To dpl
            k = 0
            ch = 1
            For cc = 0 To sc - 1
                k = cc
                ' Setting Row and Col selects the cell so that CellBackColor reads this cell.
                CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Row = rw - 1
                CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Col = k
                c = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).CellBackColor
                ' A blue cell marks a separator row. It prints one dash run as wide as all columns
                ' plus one per column, then skips the rest of the row and goes to the page-break check.
                ' For example, widths 1350 and 2700 give 1 + 11 + 21 = 33 dashes.
                If c.Equals(System.Drawing.Color.Blue) Then
                    blueline = 1
                    For cr = 0 To sc - 1
                        blueline = blueline + VB.Int(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColWidth(cr) / 135) + 1
                    Next
                    PrintLine(1, Tab(1), StrDup(CInt(blueline), "-"))
                    GoTo pagecheck
                End If
                back = 0
                c = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).CellBackColor
                If c.Equals(System.Drawing.Color.Yellow) Then
                    back = 1
                End If
                ' The character width comes from the grid column width. For example, 1350 gives 10
                ' characters.
                l6 = VB.Int(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColWidth(k) / 135)
                l7 = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(rw - 1, k)
                If CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(k) = 7 Then
                    ' The value is right-aligned in an 11-character field. Right() then keeps the
                    ' last l6 characters, so numbers line up on the column's right edge.
                    ff.Value = RSet(LTrim(RTrim(l7)), Len(ff.Value))
                    If rw = 1 Then
                        ' In the heading row the trimmed text is shifted by l6 - ss, so its right
                        ' edge matches the data below.
                        ss = Len(Left(LTrim(ff.Value), l6))
                        If back = 1 Then
                            Print(1, Tab(ch + (l6 - ss)), Chr(27) & "G" & Left(LTrim(ff.Value), l6) & Chr(27) & "H")
                        Else
                            Print(1, Tab(ch + (l6 - ss)), Left(LTrim(ff.Value), l6))
                        End If
                    Else
                        If back = 1 Then
                            Print(1, Tab(ch), Chr(27) & "G" & Right(ff.Value, l6))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, Tab(ch), Right(ff.Value, l6))
                        End If
                    End If
                ElseIf CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(k) = 6 Then
                    ds.Value = RSet(l7, Len(ds.Value))
                    If rw = 1 Then
                        ss = Len(Left(LTrim(ds.Value), l6))
                        If back = 1 Then
                            Print(1, Tab(ch + (l6 - ss)), Chr(27) & "G" & Left(LTrim(ds.Value), l6))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, Tab(ch + (l6 - ss)), Left(LTrim(ds.Value), l6))
                        End If
                    Else
                        If back = 1 Then
                            Print(1, Tab(ch), Chr(27) & "G" & Right(ds.Value, l6))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, Tab(ch), Right(ds.Value, l6))
                        End If
                    End If
                ElseIf CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(k) = 8 Then
                    df.Value = RSet(LTrim(RTrim(l7)), Len(df.Value))
                    If rw = 1 Then
                        If back = 1 Then
                            Print(1, Tab(ch), Chr(27) & "G" & Left(LTrim(df.Value), l6))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, Tab(ch), Left(LTrim(df.Value), l6))
                        End If
                    Else
                        If back = 1 Then
                            Print(1, Tab(ch), Chr(27) & "G" & Right(df.Value, l6))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, Tab(ch), Right(df.Value, l6))
                        End If
                    End If
                Else
                    If back = 1 Then
                        ' Other alignments print left-aligned, cut to the column width.
                        l7 = Mid(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(rw - 1, k), 1, l6)
                        Print(1, Tab(ch), Chr(27) & "G" & l7)
                        Print(1, Chr(27) & "H")
                    Else
                        l7 = Mid(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(rw - 1, k), 1, l6)
                        Print(1, Tab(ch), l7)
                    End If
                End If

                If back = 1 Then
                    ' Bold cells advance four extra columns, so the next Tab target stays ahead of
                    ' the bold escape bytes already written on the line.
                    ch = ch + (l6 + 5)
                Else
                    ch = ch + (l6 + 1)
                End If
                c = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).CellBackColor
                If c.Equals(System.Drawing.Color.Yellow) Then
                    back = 0
                End If
            Next
            If rw = 1 Then
                ' The rule under the heading row prints in normal pitch, then the chosen pitch is
                ' selected again for the body.
                PrintLine(1, Tab(1), Chr(18) & StrDup(CInt(i4), "-"))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If

            For i = 1 To linespace - 1
                c1 = c1 + 1
                PrintLine(1, Tab(1), " ")
            Next
            ' A page breaks when rows plus extra blank lines so far reach a multiple of nh. For
            ' example, with nh 50 and linespace 2, row 25 plus 25 blanks breaks. The last row
            ' never breaks here, so the closing footer prints only once.
pagecheck:
            If (rw + c1) Mod nh = 0 And rw < dpl Then
                Print(1, Chr(18))
                PrintLine(1, Tab(1), StrDup(CInt(i4), "-"))
                ' The column position restarts at 1 so the repeated headings align on the new
                ' page.
                ch = 1
                If footer = True Then
                    If note = 1 Then
                        PrintLine(1, l3)
                        PrintLine(1, l4)
                    End If

                End If
                If pageno = True Then
                    PrintLine(1, Tab(i4 - 20), "Page : " & pg, Tab(i4 - 10), " Contd...")
                End If
                For j = 1 To 4
                    Print(1, Chr(10))
                Next
                pg = pg + 1

                PrintLine(1, Tab(i4 - 10), " Contd...")
                If comphead = True Then
                    CompanyHeadDosGeneralReport(ctr)
                    PrintLine(1, Tab(1), StrDup(CInt(i4), "-"))
                End If
                If rhead = True Then
                    ' Line counts from later report heads are not added, so every page keeps the
                    ' body length worked out for the first page.
                    ln = GridPrintHead(f3, ctr)
                End If
                '-----PRINTS HEADERS-----
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
                ' Grid row 0 is reprinted as column headings at the top of each new page.
                For brk = 0 To sc - 1
                    CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Row = 0
                    CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Col = brk
                    l = VB.Int(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColWidth(brk) / 135)

                    l7 = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(0, brk)
                    l7 = Mid(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(0, brk), 1, l) & " "
                    If CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(brk) = 7 Then
                        ff.Value = RSet(l7, Len(ff.Value))
                        ss = Len(Left(LTrim(ff.Value), l))
                        Print(1, Tab(ch + (l - ss)), Left(LTrim(ff.Value), l))
                    ElseIf CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(brk) = 6 Then
                        ds.Value = RSet(l7, Len(ds.Value))
                        ss = Len(Left(LTrim(ds.Value), l))
                        Print(1, Tab(ch + (l - ss)), Left(LTrim(ds.Value), l))
                    ElseIf CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_ColAlignment(brk) = 8 Then
                        df.Value = RSet(l7, Len(df.Value))
                        ss = Len(Left(LTrim(df.Value), l))
                        Print(1, Tab(ch + (l - ss)), Left(LTrim(df.Value), l))
                    Else
                        l7 = Mid(CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(0, brk), 1, l) & " "
                        Print(1, Tab(ch), l7)
                    End If
                    ch = ch + (l + 1)
                Next
                PrintLine(1, Tab(1), Chr(18) & StrDup(CInt(i4), "-"))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If

            End If
        Next

        ' After printing, entries 1 to GrdPrint of dclick are set to -1.
        For i = 1 To GrdPrint
            dclick(i) = -1
        Next
        ' TO REMOVE DUPLICATION
        PrintLine(1, Tab(1), Chr(18) & StrDup(CInt(i4), "-"))
        PrintLine(1, Chr(18))
        If footer = True Then
            PrintLine(1, l3)
            PrintLine(1, l4)
        End If

        If pageno = True Then
            PrintLine(1, Tab(i4 - 10), "Page : " & pg)
        End If
        For j = 1 To 4
            Print(1, Chr(10))
        Next

        FileClose(1)
        Return 1

    End Function


End Module
