Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module3
    Public Function GridPrintDouble(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Object, ByRef pageno As Boolean, ByRef tar As Object) As Object
        ' Any failing statement is skipped and output continues, so one bad cell or file error
        ' does not stop the report.
        On Error Resume Next
        Dim tempString As New VB6.FixedLengthString(10)
        Dim tempString2 As New VB6.FixedLengthString(6)
        Dim tempString3 As New VB6.FixedLengthString(4)
        Dim y, i, j As Object
        Dim z As Object
        Dim k, l, pbreak As Object
        Dim flag As Object
        Dim linecount, l1, l2 As Object
        Dim tot As Object
        Dim str1 As New VB6.FixedLengthString(80)
        Dim temp As Object
        Dim l3, j1 As Object
        Dim v1 As Object
        Dim lentmp As Object
        Dim n As Object
        Dim y1, w1, z1, j2 As Object
        Dim f As System.Windows.Forms.Form
        Dim gf1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim lenremark As Object
        Dim wd, lenv, rw As Short
        Dim str2 As Object
        Dim rowtot, coltot As Object
        Dim tmp2, pn, d, gb As Object

        ' The target must be an AxMSHFlexGrid; the form it sits on is passed to the report heading
        ' routine.
        gf1 = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        wd = 0
        rw = 1

        ' The row count includes heading row 0, so the main loop's j runs one ahead of the grid
        ' row it reads.
        rowtot = gf1.Rows
        coltot = gf1.Cols
        f = gf1.FindForm

        lenremark = Len(remarks)
        If lenremark > 0 Then
            If lenremark > 70 Then
                ' The remark splits at the first space from position 70 on, giving two footer
                ' lines that break between words.
                d = InStr(70, remarks, " ")
                If d = 0 Then d = lenremark + 1
                gb = Mid(remarks, 1, d - 1)
                str2 = Mid(remarks, d + 1, Len(remarks))
            Else
                gb = remarks
                str2 = " "
            End If
        Else
            gb = "  "
            str2 = " "
        End If

        ' File number 1 is closed first because opening a number that is still open fails; Output
        ' mode overwrites print.txt.
        FileClose(1)
        FileOpen(1, WArea & "\print.txt", OpenMode.Output)

        linecount = 0
        Print(1, Chr(18))
        l = 1

        ' l was just set to 1, so y is 80 here; y sets the divider length and the page-number tab
        ' stops.
        If l = 1 Then
            y = 80
        Else
            y = 136
        End If

        If comphead = True Then
            CompanyHeadDosGeneralReport(l)
            PrintLine(1, TAB(1), New String("-"c, y))
            linecount = linecount + 4
        End If

        'l dimesion correspond to font selected for col ie 80 or 136

        If rhead = True Then
            tmp2 = GridPrintHead(f, l)
            linecount = linecount + tmp2
        End If
        If footer = True Then
            If note = 1 Then
                linecount = linecount + 2
            End If
        End If
        If printmode = 1 Then
            Print(1, Chr(18))
        ElseIf printmode = 2 Then
            Print(1, Chr(15))
        End If
        Print(1, "  ")
        linecount = linecount + 2
        ' Lines left for data rows per page. Example: company heading only, pagelen 66: 66 - (4 +
        ' 2 + 4) = 56.
        linecount = pagelen - (linecount + 4)  'to print double

        tot = 0
        GrdPrint = 0
        ' Printed columns are the fixed columns first, then every column whose row-1 cell is red,
        ' left to right; GrdPrint counts them.
        For pn = 0 To gf1.FixedCols - 1
            GrdPrint = GrdPrint + 1
            dclick(GrdPrint) = pn
        Next pn
        For pn = 0 To gf1.Cols - 1
            gf1.Row = 1
            gf1.Col = pn
            'red clr
            If gf1.CellBackColor.Equals(System.Drawing.Color.Red) Then
                GrdPrint = GrdPrint + 1
                dclick(GrdPrint) = pn
            End If
        Next pn

        'GrdPrint number of column printed
        pbreak = 1
        For j = 1 To rowtot
            z = 1

            For k = 1 To GrdPrint
                i = dclick(k)
                y1 = 1
                j2 = 0

                ' Only column 0 is checked; a blue first cell turns the whole row into a divider
                ' line.
                For z1 = 0 To 0
                    gf1.Row = j - 1
                    gf1.Col = z1
                    If gf1.CellBackColor.Equals(System.Drawing.Color.Blue) Then
                        j2 = 1
                    End If
                Next z1

                If j2 = 1 Then
                    For w1 = 1 To GrdPrint
                        v1 = dclick(w1)
                        gf1.Row = j - 1
                        gf1.Col = v1
                        ' The divider spans every printed column plus one separator each. Example:
                        ' two columns of width 1350: 1 + 11 + 11 = 23 dashes.
                        y1 = y1 + Int(gf1.ColWidth(v1) / 135) + 1
                    Next w1
                    PrintLine(1, TAB(1), New String("-"c, y1))
                    ' Divider rows skip the spacer lines.
                    GoTo pagecheck
                End If
                gf1.Row = j - 1
                gf1.Col = i

                l1 = 0

                'yellow clr
                If gf1.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    l1 = 1
                End If

                ' Column width in characters. Example: ColWidth 1350 gives lenv 10.
                lenv = Int(gf1.ColWidth(i) / 135)

                temp = gf1.TextMatrix(j - 1, i)


                'asc for different font and orignal print
                If gf1.ColAlignment(i) = 7 Then
                    tempString.Value = RSet(CStr(temp), Len(tempString.Value))

                    ' Heading row: the tab is pushed right by the unused width so the text ends
                    ' flush with the column. Example: lenv 8, "Amount": flag 6, text starts at z +
                    ' 2.
                    If j = 1 Then
                        flag = Len(Left(LTrim(tempString.Value), lenv))
                        'to get trailing spaces
                        If l1 = 1 Then
                            Print(1, TAB(CShort(z + (lenv - flag))), Chr(27) & "G" & Left(LTrim(tempString.Value), lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z + (lenv - flag))), Left(LTrim(tempString.Value), lenv))
                        End If
                    Else

                        If l1 = 1 Then
                            Print(1, TAB(CShort(z)), Chr(27) & "G" & Right(tempString.Value, lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z)), Right(tempString.Value, lenv))
                        End If

                    End If
                ElseIf gf1.ColAlignment(i) = 6 Then
                    tempString2.Value = RSet(CStr(temp), Len(tempString2.Value))
                    If j = 1 Then
                        flag = Len(Left(LTrim(tempString2.Value), lenv))
                        'to get trailing spaces
                        If l1 = 1 Then
                            Print(1, TAB(CShort(z + (lenv - flag))), Chr(27) & "G" & Left(LTrim(tempString2.Value), lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z + (lenv - flag))), Left(LTrim(tempString2.Value), lenv))
                        End If
                    Else

                        If l1 = 1 Then
                            Print(1, TAB(CShort(z)), Chr(27) & "G" & Right(tempString2.Value, lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z)), Right(tempString2.Value, lenv))
                        End If

                    End If
                ElseIf gf1.ColAlignment(i) = 8 Then
                    tempString3.Value = RSet(CStr(temp), Len(tempString3.Value))
                    If j = 1 Then
                        flag = Len(Left(LTrim(tempString3.Value), lenv))
                        'to get trailing spaces
                        If l1 = 1 Then
                            Print(1, TAB(CShort(z + (lenv - flag))), Chr(27) & "G" & Left(LTrim(tempString3.Value), lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z + (lenv - flag))), Left(LTrim(tempString3.Value), lenv))
                        End If
                    Else

                        If l1 = 1 Then
                            Print(1, TAB(CShort(z)), Chr(27) & "G" & Right(tempString3.Value, lenv) & Chr(27) & "H")
                        Else
                            Print(1, TAB(CShort(z)), Right(tempString3.Value, lenv))
                        End If

                    End If
                Else

                    ' Other alignments print the first lenv characters plus one separator space.
                    temp = Mid(gf1.TextMatrix(j - 1, i), 1, lenv) & " "
                    If l1 = 1 Then
                        Print(1, TAB(CShort(z)), Chr(27) & "G" & temp & Chr(27) & "H")
                    Else
                        Print(1, TAB(CShort(z)), temp)
                    End If

                End If

                ' A yellow column moves z four more places than a plain one, for the escape bytes.
                ' Example: lenv 10 moves z by 15 instead of 11.
                If l1 = 1 Then
                    z = z + (lenv + 5)
                Else
                    z = z + (lenv + 1)
                End If
                'yellow clr
                If gf1.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    l1 = 0
                End If
            Next k
            ' The heading divider resets pitch with Chr(18), so the chosen pitch is sent again.
            If j = 1 Then
                PrintLine(1, TAB(1), Chr(18) & New String("-"c, y))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If
            ' Each blank spacer line is added to tot so page breaks count spacer lines as well as
            ' rows.
            For j1 = 1 To linespace - 1
                tot = tot + 1
                PrintLine(1, TAB(1), " ")
            Next j1
pagecheck:
            ' A break comes when rows plus spacer lines reach a multiple of linecount, never after
            ' the last row.
            If ((j + tot) Mod linecount = 0) And (j < rowtot) Then
                PrintLine(1, TAB(1), Chr(18) & New String("-"c, y))
                z = 1
                Print(1, Chr(18))
                If footer = True Then
                    If note = 1 Then
                        PrintLine(1, gb)
                        PrintLine(1, str2)
                    End If
                End If
                'form change
                PrintLine(1, TAB(CShort(y - 20)), "Page : " & pbreak, TAB(CShort(y - 10)), " Contd...")
                For l2 = 1 To 4
                    Print(1, Chr(10))
                Next l2
                ' The four line feeds move to the next page, which opens with a "Contd..." note
                ' and then repeats the headings.
                PrintLine(1, TAB(CShort(y - 10)), " Contd...")
                pbreak = pbreak + 1
                If comphead = True Then
                    CompanyHeadDosGeneralReport(l)
                    PrintLine(1, TAB(1), New String("-"c, y))
                End If
                If rhead = True Then
                    tmp2 = GridPrintHead(f, l)
                End If
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
                Print(1, "  ")

                ' Column headings from row 0 are printed again for the new page, without bold.
                For l3 = 1 To GrdPrint
                    n = dclick(l3)
                    gf1.Row = 0
                    gf1.Col = n
                    lenv = Int(gf1.ColWidth(n) / 135)
                    temp = gf1.TextMatrix(0, n)
                    temp = Mid(gf1.TextMatrix(0, n), 1, lenv) & " " 'setting font shift left by one

                    If gf1.ColAlignment(n) = 7 Then
                        tempString.Value = RSet(CStr(temp), Len(tempString.Value))
                        lentmp = Len(Left(LTrim(tempString.Value), lenv))
                        Print(1, TAB(CShort(z + (lenv - lentmp))), Left(LTrim(tempString.Value), lenv))
                    ElseIf gf1.ColAlignment(n) = 6 Then
                        tempString2.Value = RSet(CStr(temp), Len(tempString2.Value))
                        lentmp = Len(Left(LTrim(tempString2.Value), lenv))
                        Print(1, TAB(CShort(z + (lenv - lentmp))), Left(LTrim(tempString2.Value), lenv))
                    ElseIf gf1.ColAlignment(n) = 8 Then
                        tempString3.Value = RSet(CStr(temp), Len(tempString3.Value))
                        lentmp = Len(Left(LTrim(tempString3.Value), lenv))
                        Print(1, TAB(CShort(z + (lenv - lentmp))), Left(LTrim(tempString3.Value), lenv))
                    Else
                        temp = Mid(gf1.TextMatrix(0, n), 1, lenv) & " "
                        Print(1, TAB(CShort(z)), temp)
                    End If

                    z = z + (lenv + 1)
                Next l3

                PrintLine(1, TAB(1), New String("-"c, y))

                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If

            End If
        Next j

        PrintLine(1, TAB(1), Chr(18) & New String("-"c, y))
        Print(1, Chr(18))
        ' The final footer prints whenever footer is True, whatever note holds.
        If footer = True Then
            PrintLine(1, gb)
            PrintLine(1, str2)
        End If
        PrintLine(1, TAB(CShort(y - 10)), "Page : " & pbreak)
        For l2 = 1 To 4
            Print(1, Chr(10))
        Next l2
        FileClose(1)
        ' dclick and GrdPrint are module-level, so they are cleared so that the next call builds
        ' its column list from scratch.
        For k = 1 To GrdPrint
            dclick(k) = -1
        Next k
        GrdPrint = 0
        GridPrintDouble = 1
    End Function
End Module
