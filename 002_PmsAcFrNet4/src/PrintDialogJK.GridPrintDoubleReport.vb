Option Strict Off
Option Explicit On

Imports PmsAcFrNet4.Module1
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class PrintDialogJK
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Writes the grid to print.txt in WArea as a dot-matrix report and returns the final line
	''' total modulo the body lines per page. Only fixed columns and columns whose row-1 cell is red
	''' are printed. tar must be an AxMSHFlexGrid, and pX lines are taken off the first page's body.
	''' </summary>
	Public Function GridPrintDoubleReport(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Object, ByRef pageno As Boolean, ByRef tar As Object, ByRef pX As Object) As Object
		On Error GoTo hell
		' This replaces the handler set on the line above, so a failing statement is skipped and
		' the report carries on with the next one.
		On Error Resume Next
		Dim pageval As Object
		Dim canc, RetVal As Object
		Dim protempvar, pagecount, macount, tvar13, ns, cwidth, coladj, ak As Object
		Dim x, ncol, alignl, alignr As Object
		Dim y As VB6.FixedLengthString
		Dim i, j, k, l, q, r, tot, rtot As Object
		Dim boldint, chk, chkcount, protempvar2 As Object
		Dim com As Object
		Dim rh As Object
		Dim z As Object
		Dim tempval As Object
		Dim p As New VB6.FixedLengthString(10)
		Dim p1 As New VB6.FixedLengthString(6)
		Dim p2 As New VB6.FixedLengthString(4)
		Dim s As Object
		Dim fm As System.Windows.Forms.Form
		Dim clr As Object
		Dim tmp As Object
		
		Dim row, col As Object
		Dim tempaddr As Object
		Dim tbval As Object
		Dim intv1 As Short
		Dim intv2 As Object
		Dim intv3 As Object
		Dim intv4 As Object
		Dim intv5 As Object
		Dim intv6 As Object
		Dim intv7 As Object
		Dim intv8 As Object
        Dim intv9 As Object
        Dim intv11 As Object
        Dim intv12 As Object
        Dim intv13 As Object
        Dim intv14 As Object
        Dim intv15 As Object
        Dim intv16 As Object
        Dim intv17 As Object
        Dim intv18 As Object
        Dim intv19 As Object
        Dim intv20 As Object
        Dim intv21 As Object
		Dim intv22 As Object
		Dim intv23 As Object
		Dim intv24 As Object
		Dim intv25 As Object
		Dim intv26 As Object
		Dim intv27 As Object
		Dim intv28 As Object
		Dim chk1, cgh1, length, count, test As Object
		Dim bl, lm As Short

        Dim grd As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        grd = tar

        bl = 0
        lm = 1
        y = New VB6.FixedLengthString(80)
		row = grd.Rows
		col = grd.Cols
		fm = grd.FindForm
		
		' Remarks longer than 70 characters are split at the first space at or after position 70,
		' and the space is dropped. For example, a 90-character remark with a space at 75 gives
		' characters 1-74 and 76-90.
		tbval = Len(remarks)
		If tbval > 0 Then
			If tbval > 70 Then
				intv28 = InStr(70, remarks, " ")
				If intv28 = 0 Then intv28 = tbval + 1
				intv26 = Mid(remarks, 1, intv28 - 1)
				intv27 = Mid(remarks, intv28 + 1, Len(remarks))
			Else
				intv26 = remarks
				intv27 = " "
			End If
		Else
			' Empty remarks still yield two lines, so the footer always takes the two lines
			' counted for it.
			intv26 = "  "
			intv27 = " "
		End If

        ' Handle 1 is closed first in case an earlier report left it open. Output mode then
        ' empties any previous print.txt.
        FileClose(1)
        FileOpen(1, WArea + "\print.txt", OpenMode.Output)

        pagecount = 0
        ' Chr(18) is the printer code that cancels condensed pitch, so each report starts in
        ' normal pitch.
        Print(1, Chr(18))

        ' cgh1 is always 1 here, so length is always 80 and every rule is 80 dashes.
        cgh1 = 1

        If cgh1 = 1 Then
            length = 80
        Else
            length = 136
        End If

        If comphead = True Then
            CompanyHeadDosGeneralReport(cgh1)
            PrintLine(1, Tab(4), New String("-", length))
            ' The company heading plus its rule is counted as four lines.
            pagecount = pagecount + 4
        End If


        If rhead = True Then
            intv20 = GridPrintHeadReport(fm, cgh1)
            pagecount = pagecount + intv20
        End If


        If footer = True Then
            If note = 1 Then
                pagecount = pagecount + 2
            End If
        End If

        If printmode = 1 Then
            Print(1, Chr(18))
        Else
            If printmode = 2 Then
                Print(1, Chr(15))
            End If
        End If
        Print(1, "  ")
        pagecount = pagecount + 2

        pagecount = pagelen - (pagecount + 4)
        tvar13 = 0
        GrdPrint = 0

        ' dclick is filled from index 1 with the grid column numbers to print, fixed columns
        ' first. GrdPrint holds how many there are.
        For coladj = 0 To grd.FixedCols - 1
            GrdPrint = GrdPrint + 1
            dclick(GrdPrint) = coladj
        Next

        For coladj = 0 To grd.Cols - 1
            ' The print mark is read from row 1, so the grid needs at least two rows.
            grd.Row = 1
            grd.Col = coladj
            If grd.CellBackColor.Equals(System.Drawing.Color.Red) Then
                GrdPrint = GrdPrint + 1
                dclick(GrdPrint) = coladj
            End If
        Next

        pageval = 1
        intv4 = pagecount - pX
        ' Report row i prints grid row i - 1, so the first pass prints the column headings from
        ' grid row 0.
        For i = 1 To row Step 1
            alignl = 4
            For k = 1 To GrdPrint
                cwidth = dclick(k)
                chkcount = 1
                chk1 = 0
                ' Only column 0 is tested. A blue cell there turns the whole row into a separator
                ' line instead of text.
                For ns = 0 To 0
                    ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    grd.Row = i - 1
                    grd.Col = ns
                    If grd.CellBackColor.Equals(System.Drawing.Color.Blue) Then
                        chk1 = 1
                    End If
                Next ns
                If chk1 = 1 Then
                    For rh = 1 To GrdPrint
                        s = dclick(rh)
                        ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        grd.Row = i - 1
                        grd.Col = s
                        ' Each column's character width plus one gap is added to the rule. For
                        ' example, widths of 1350 and 810 twips give 1 + 11 + 7 = 19 dashes.
                        chkcount = chkcount + Int(grd.ColWidth(CInt(s)) / 135) + 1
                    Next
                    PrintLine(1, Tab(4), New String("-", chkcount))
                    ' The jump skips line spacing for a separator row.
                    GoTo sepline
                End If
                ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                grd.Row = i - 1
                grd.Col = cwidth
                chk = 0
                ' A yellow cell prints bold. Chr(27) "G" and Chr(27) "H" switch double-strike on
                ' and off.
                If grd.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    chk = 1
                End If
                ''UPGRADE_WARNING: Couldn't resolve default property of object cwidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                intv1 = Int(grd.ColWidth(CInt(cwidth)) / 135)
                ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                tempaddr = grd.TextMatrix(i - 1, CInt(cwidth))
                ' Alignments 7, 6 and 8 are the grid's right-centre, right-top and right-bottom
                ' settings. The text is right-justified into a 10, 6 or 4 character buffer, and
                ' anything longer is cut to that length.
                If grd.ColAlignment(CInt(cwidth)) = 7 Then
                    p.Value = RSet(CStr(tempaddr), Len(p.Value))
                    If i = 1 Then
                        ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        test = Len(Mid(LTrim(p.Value), 1, CInt(intv1)))
                        If chk = 1 Then
                            ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Print(1, Tab(CShort(alignl + (intv1 - test))), "" & Chr(27) & "G" & Mid(LTrim(p.Value), 1, CInt(intv1)) & Chr(27) & "H")
                        Else
                            ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p.Value), 1, CInt(intv1)))
                        End If
                    Else
                        If chk = 1 Then
                            ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Print(1, Tab(CShort(alignl)), "" & Chr(27) & "G" & Microsoft.VisualBasic.Strings.Right(p.Value, CInt(intv1)) & Chr(27) & "H")
                        Else
                            ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Print(1, Tab(CShort(alignl)), Microsoft.VisualBasic.Strings.Right(p.Value, CInt(intv1)))
                        End If
                    End If
                Else
                    If grd.ColAlignment(CInt(cwidth)) = 6 Then
                        p1.Value = RSet(CStr(tempaddr), Len(p1.Value))
                        If i = 1 Then
                            ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            test = Len(Mid(LTrim(p1.Value), 1, CInt(intv1)))
                            If chk = 1 Then
                                ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl + (intv1 - test))), "" & Chr(27) & "G" & Mid(LTrim(p1.Value), 1, CInt(intv1)) & Chr(27) & "H")
                            Else
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p1.Value), 1, CInt(intv1)))
                            End If
                        Else
                            If chk = 1 Then
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl)), "" & Chr(27) & "G" & Microsoft.VisualBasic.Strings.Right(p1.Value, CInt(intv1)) & Chr(27) & "H")
                            Else
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl)), Microsoft.VisualBasic.Strings.Right(p1.Value, CInt(intv1)))
                            End If
                        End If
                    Else
                        If grd.ColAlignment(CInt(cwidth)) = 8 Then
                            p2.Value = RSet(CStr(tempaddr), Len(p2.Value))
                            If i = 1 Then
                                ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                test = Len(Mid(LTrim(p2.Value), 1, CInt(intv1)))
                                If chk = 1 Then
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    Print(1, Tab(CShort(alignl + (intv1 - test))), "" & Chr(27) & "G" & Mid(LTrim(p2.Value), 1, CInt(intv1)) & Chr(27) & "H")
                                Else
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p2.Value), 1, CInt(intv1)))
                                End If
                            Else
                                If chk = 1 Then
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    Print(1, Tab(CShort(alignl)), "" & Chr(27) & "G" & Microsoft.VisualBasic.Strings.Right(p2.Value, CInt(intv1)) & Chr(27) & "H")
                                Else
                                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    Print(1, Tab(CShort(alignl)), Microsoft.VisualBasic.Strings.Right(p2.Value, CInt(intv1)))
                                End If
                            End If
                        Else
                            ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            tempaddr = Mid(grd.TextMatrix(i - 1, CInt(cwidth)), 1, CInt(intv1)) & " "
                            ' Left and centre aligned text is cut to the column width and followed
                            ' by one space.
                            If chk = 1 Then
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl)), "" & Chr(27) & "G" & tempaddr & Chr(27) & "H")
                            Else
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl)), tempaddr)
                            End If
                        End If
                    End If
                End If
                ' After a bold cell, the following cells in the row move four columns further right
                ' than after a plain cell, past its escape bytes.
                If chk = 1 Then
                    alignl = alignl + intv1 + 5
                Else
                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    alignl = alignl + intv1 + 1
                End If

                If grd.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    chk = 0
                End If

            Next
            ''UPGRADE_WARNING: Couldn't resolve default property of object i. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If i = 1 Then
                ' Chr(18) goes at the start of the line, so the heading rule is printed in normal
                ' pitch. The chosen pitch is then selected again for the data rows.
                PrintLine(1, Tab(4), "" & Chr(18) & "" & New String("-", length))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If

            ' linespace 1 adds no blank lines. Each blank line is counted in tvar13 so that it
            ' takes space on the page.
            For intv2 = 1 To linespace - 1
                tvar13 = tvar13 + 1
                PrintLine(1, Tab(4), " ")
            Next

sepline:
            ' Only the first page loses the pX lines.
            If pageval = 1 Then
                count = pagecount - pX
            Else
                count = pagecount
            End If
            ''UPGRADE_WARNING: Couldn't resolve default property of object count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If ((i + tvar13 + linespace > intv4) And i < row) Then
                PrintLine(1, Tab(4), "" & Chr(18) & "" & New String("-", length))
                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                alignl = 4
                ' The footer and page number are printed in normal pitch, whatever pitch the body
                ' uses.
                Print(1, Chr(18))
                If footer = True Then
                    ' At a page break the remarks print only when note is 1, matching the two
                    ' lines reserved above. On the last page footer alone decides.
                    If note = 1 Then
                        PrintLine(1, intv26)
                        PrintLine(1, intv27)
                    End If
                End If
                If pageno = True Then
                    PrintLine(1, Tab(length - 20), "Page : " & pageval, Tab(length - 10), " Contd...")
                End If
                ' Four line feeds end the page, and the next page opens with "Contd...".
                For intv5 = 1 To 4
                    Print(1, Chr(10))
                Next
                PrintLine(1, Tab(length - 10), " Contd...")
                ' The number printed above belongs to the page just finished.
                pageval = pageval + 1
                intv4 = i + tvar13 + pagecount
                If comphead = True Then
                    CompanyHeadDosGeneralReport(cgh1)
                    PrintLine(1, Tab(4), New String("-", length))
                End If
                If rhead = True Then
                    intv20 = GridPrintHeadReport(fm, cgh1)
                End If
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
                Print(1, "  ")

                ' The column headings are reprinted from grid row 0 on every new page,
                ' right-aligned as on the first page but never bold.
                For intv3 = 1 To GrdPrint
                    tmp = dclick(intv3)
                    ' Setting Row and Col moves the grid's current cell, and it is left on the
                    ' last cell read.
                    grd.Row = 0
                    grd.Col = tmp
                    intv1 = Int(grd.ColWidth(CInt(tmp)) / 135)
                    tempaddr = grd.TextMatrix(0, CInt(tmp))
                    tempaddr = Mid(grd.TextMatrix(0, CInt(tmp)), 1, CInt(intv1)) & " "
                    If grd.ColAlignment(CInt(tmp)) = 7 Then
                        p.Value = RSet(CStr(tempaddr), Len(p.Value))
                        ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        test = Len(Mid(LTrim(p.Value), 1, CInt(intv1)))
                        ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p.Value), 1, CInt(intv1)))
                    Else
                        If grd.ColAlignment(CInt(tmp)) = 6 Then
                            p1.Value = RSet(CStr(tempaddr), Len(p1.Value))
                            ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            test = Len(Mid(LTrim(p1.Value), 1, CInt(intv1)))
                            ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p1.Value), 1, CInt(intv1)))
                        Else
                            If grd.ColAlignment(CInt(tmp)) = 8 Then
                                p2.Value = RSet(CStr(tempaddr), Len(p2.Value))
                                ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                test = Len(Mid(LTrim(p2.Value), 1, CInt(intv1)))
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                ''UPGRADE_WARNING: Couldn't resolve default property of object test. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl + (intv1 - test))), Mid(LTrim(p2.Value), 1, CInt(intv1)))
                            Else
                                tempaddr = Mid(grd.TextMatrix(0, CInt(tmp)), 1, CInt(intv1)) & " "
                                ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Print(1, Tab(CShort(alignl)), tempaddr)
                            End If
                        End If
                    End If
                    ''UPGRADE_WARNING: Couldn't resolve default property of object alignl. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    alignl = alignl + intv1 + 1
                Next
                PrintLine(1, Tab(4), New String("-", length))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If
        Next
        ' The closing rule and the footer are printed in normal pitch.
        PrintLine(1, Tab(4), "" & Chr(18) & "" & New String("-", length))
        Print(1, Chr(18))
		If footer = True Then
			PrintLine(1, intv26)
			PrintLine(1, intv27)
		End If
		If pageno = True Then
			PrintLine(1, Tab(length - 10), "Page : " & pageval)
		End If
        For intv5 = 1 To 4
            Print(1, Chr(10))
        Next
        ' The file must be closed before anything reads print.txt, or the last output may not be
        ' written yet.
        FileClose(1)

        ' dclick and GrdPrint are cleared so the next report builds its column list from empty.
        For k = 1 To GrdPrint Step 1
            dclick(k) = -1
        Next
        GrdPrint = 0
        ' After the loop i is one past the last row, so this is the line position on the last
        ' page.
        tempval = ((i + tvar13) Mod count)
        GridPrintDoubleReport = tempval
        Exit Function
hell:
        MsgBox(Err.Description)
        Resume Next
    End Function
End Class
