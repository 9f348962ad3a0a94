Partial Friend Class PrintDialogJK
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes grid rows Row through RowSel to print.txt in WArea, with the chosen headers, footers
    ''' and page breaks. It returns 0 without creating the file when Row equals RowSel. Otherwise it
    ''' returns (index + pagetot) Mod newfilelen after the last row.
    ''' </summary>
    Function GridPrintSelectedReport(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Object, ByRef pageno As Boolean, ByRef tar As Object, ByRef pX As Object) As Object
        ' Any runtime error skips to the next statement, so a failing grid or file call leaves the
        ' report partly written instead of raising.
        On Error Resume Next
        Dim rem1, rem2 As Object
        Dim colcnt As Object ' to count the number of columns
        Dim fileline As Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString
        Dim index As Object
        Dim colindex As Object
        Dim colcntr As Object
        Dim tempalign As Object
        Dim indexmat As Object
        Dim spcresetter As Object
        Dim newalloted As Object
        Dim flgColSelected As Object
        Dim alloted As Short
        Dim pagetot As Object
        Dim newfilelen As Object
        Dim pagenoL As Object
        Dim linecntr As Object
        Dim rowlinecntr As Object
        Dim pageline As Object
        Dim sizex As Object
        Dim remlen As Object
        Dim sizeadd As Object
        Dim noofprint As Object
        Dim scancntr As Object
        Dim colscan As Object
        Dim startpos As Object
        Dim tempcnt As Object
        Dim Condflag As Object
        Dim brkflag As Object
        Dim rowflag As Object
        Dim condensed As Object
        Dim NewAllotted As Object
        Dim tfg As Object
        Dim tempstr1 As Object
        Dim strarry() As Object
        Dim alloted_temp As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(10)
        Dim alloted_temp1 As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(6)
        Dim alloted_temp2 As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(4)
        Dim colstart As Short
        Dim linestart As Short
        Dim frm As System.Windows.Forms.Form

        Dim GridCtl As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim rowcnt As Object

        GridCtl = CType(tar, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        frm = GridCtl.FindForm()
        colstart = 0
        linestart = 1
        fileline = New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(80)
        rowcnt = GridCtl.Rows
        colcnt = GridCtl.Cols
        ' Remarks longer than 70 characters split at the first space at or after position 70. For
        ' a 90-character remark with a space at 75, rem1 gets characters 1 to 74 and rem2 gets 76
        ' onward.
        remlen = Len(remarks)
        If remlen > 0 Then
            If remlen > 70 Then
                sizeadd = InStr(70, remarks, " ")
                If sizeadd = 0 Then sizeadd = remlen + 1
                rem1 = Mid(remarks, 1, sizeadd - 1)
                rem2 = Mid(remarks, sizeadd + 1, Len(remarks))
            Else
                rem1 = remarks
                rem2 = " "
            End If
        Else
            rem1 = "  "
            rem2 = " "
        End If
        ' Channel 1 is closed first so the FileOpen below can reuse it.
        FileClose(1)

        ' Rows print from Row down to RowSel. If RowSel is above Row, the row loop runs no times.
        If GridCtl.Row <> GridCtl.RowSel Then
            tempcnt = GridCtl.Row
            flgColSelected = GridCtl.RowSel
        Else
            GridPrintSelectedReport = 0
            Exit Function
        End If

        FileOpen(1, WArea & "\print.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        linecntr = 0
        ' Chr(18) cancels condensed pitch and Chr(15) selects it. Inside cells, ESC G and ESC H
        ' turn double-strike on and off.
        Print(1, Chr(18))
        indexmat = 1
        ' indexmat is always 1 here, so sizex is always 80.
        If indexmat = 1 Then
            sizex = 80
        Else
            sizex = 136
        End If

        If comphead = True Then
            CompanyHeadDosGeneralReport(indexmat)
            PrintLine(1, TAB(4), New String("-", sizex))
            linecntr = linecntr + 4
        End If
        If rhead = True Then
            newalloted = GridPrintHeadReport(frm, indexmat)
            linecntr = linecntr + newalloted
        End If
        If footer = True Then
            If note = 1 Then linecntr = linecntr + 2
        End If
        If printmode = 1 Then PrintLine(1, Chr(18))
        If printmode = 2 Then PrintLine(1, Chr(15)) ' setting to condensed mode
        Print(1, "  ")
        linecntr = linecntr + 2

        ' linecntr now holds the body lines per page: the page length less the header lines and 4
        ' footer lines. With pagelen 66, company head (4), a report head of 3, a footer note (2)
        ' and the blank line (2): 66 - (11 + 4) = 51.
        linecntr = pagelen - (linecntr + 4)
        pagetot = 0

        ReDim strarry(GridCtl.Cols)

        ' GrdPrint is shared outside this function and is reset at the end. strarry is 1-based and
        ' always starts with the fixed columns.
        GrdPrint = 0 ' used to store the selected col-order
        For colindex = 0 To GridCtl.FixedCols - 1
            GrdPrint = GrdPrint + 1
            strarry(GrdPrint) = colindex
        Next
        Condflag = 0
        For colindex = 0 To GridCtl.Cols - 1

            GridCtl.Row = 1 '  this is done because TO check cellbackcolor
            GridCtl.Col = CInt(colindex)
            ' A red cell in row 1 marks its column for printing.
            If GridCtl.CellBackColor.Equals(System.Drawing.Color.Red) Then
                GrdPrint = GrdPrint + 1
                strarry(GrdPrint) = colindex
                Condflag = 1
            End If
        Next colindex

        ' With no red column, every non-fixed column prints, starting after the GrdPrint fixed
        ' entries.
        If Condflag = 0 Then 'only if no condensed parameters chosen
            For colindex = GrdPrint To GridCtl.Cols - 1
                GridCtl.Row = 1
                GridCtl.Col = colindex
                GrdPrint = GrdPrint + 1
                strarry(GrdPrint) = colindex
                Condflag = 1
            Next colindex
        End If

        scancntr = 0
        For scancntr = 1 To GrdPrint
            tfg = strarry(scancntr)

            GridCtl.Row = 0
            GridCtl.Col = tfg
            ' Column width in twips divided by 135 gives the character width, truncated. For
            ' example, 1350 twips gives 10 characters.
            alloted = Int((GridCtl.get_ColWidth(tfg) / 135))
            tempstr1 = GridCtl.get_TextMatrix(0, tfg)
            tempstr1 = Mid(GridCtl.get_TextMatrix(0, tfg), 1, alloted)
            ' Alignments 7, 6 and 8 are the right-aligned flex grid settings. The text is
            ' right-set into a 10-, 6- or 4-character buffer, trimmed, and tabbed so it ends at
            ' startpos + alloted. For example, alloted 8 and "Amount" gives a tab at startpos + 2.
            If GridCtl.get_ColAlignment(tfg) = 7 Then
                alloted_temp.Value = RSet(tempstr1, Len(alloted_temp.Value))
                NewAllotted = Len(Mid(LTrim(alloted_temp.Value), 1, alloted))
                Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp.Value), 1, alloted))
            ElseIf GridCtl.get_ColAlignment(tfg) = 6 Then
                alloted_temp1.Value = RSet(tempstr1, Len(alloted_temp1.Value))
                NewAllotted = Len(Mid(LTrim(alloted_temp1.Value), 1, alloted))
                Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp1.Value), 1, alloted))
            ElseIf GridCtl.get_ColAlignment(tfg) = 8 Then
                alloted_temp2.Value = RSet(tempstr1, Len(alloted_temp2.Value))
                NewAllotted = Len(Mid(LTrim(alloted_temp2.Value), 1, alloted))
                Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp2.Value), 1, alloted))
            Else
                tempstr1 = Mid(GridCtl.get_TextMatrix(0, tfg), 1, alloted) & " "
                Print(1, TAB(startpos), tempstr1)
            End If
            ' Columns are separated by one space.
            startpos = startpos + (alloted + 1)
        Next

        ' Chr(18) precedes each dash line so its 80 dashes print in normal pitch. The chosen pitch
        ' is restored after.
        PrintLine(1, TAB(4), Chr(18) & New String("-", sizex))
        If printmode = 1 Then Print(1, Chr(18))
        If printmode = 2 Then Print(1, Chr(15))
        noofprint = 1
        pageline = 0
        For index = tempcnt To flgColSelected
            pageline = pageline + 1
            startpos = 1
            rowlinecntr = 0
            For colcntr = 1 To GrdPrint

                tempalign = strarry(colcntr)
                GridCtl.Row = index
                rowflag = 1
                brkflag = 0
                ' A blue cell in column 0 marks a break row. It prints only a dash line and skips
                ' the rest of the row and the line spacing, and goes to the page-break test.
                For colscan = 0 To 0

                    GridCtl.Col = 0

                    If GridCtl.CellBackColor.Equals(System.Drawing.Color.Blue) Then
                        brkflag = 1
                        Exit For
                    End If
                Next
                If brkflag = 1 Then
                    PrintLine(1, TAB(4), New String("-", sizex))
                    GoTo pagecheck
                End If
                GridCtl.Col = CInt(tempalign)
                condensed = 0

                ' A yellow cell prints in double-strike, and the next column starts two positions
                ' further along.
                If GridCtl.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    condensed = 1
                End If

                alloted = Int((GridCtl.get_ColWidth(tempalign) / 135))
                tempstr1 = GridCtl.get_TextMatrix(index, tempalign)
                If GridCtl.get_ColAlignment(tempalign) = 7 Then
                    alloted_temp.Value = RSet(tempstr1, Len(alloted_temp.Value))
                    If index = 1 Then
                        NewAllotted = Len(Mid(LTrim(alloted_temp.Value), 1, alloted))
                        If condensed = 1 Then Print(1, TAB(startpos + (alloted - NewAllotted)), Chr(27) & "G" & Mid(LTrim(alloted_temp.Value), 1, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp.Value), 1, alloted))
                    Else

                        If condensed = 1 Then Print(1, TAB(startpos), Chr(27) & "G" & Microsoft.VisualBasic.Right(alloted_temp.Value, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos), Microsoft.VisualBasic.Right(alloted_temp.Value, alloted))
                    End If
                ElseIf GridCtl.get_ColAlignment(tempalign) = 6 Then
                    alloted_temp1.Value = RSet(tempstr1, Len(alloted_temp1.Value))
                    If index = 1 Then
                        NewAllotted = Len(Mid(LTrim(alloted_temp1.Value), 1, alloted))
                        If condensed = 1 Then Print(1, TAB(startpos + (alloted - NewAllotted)), Chr(27) & "G" & Mid(LTrim(alloted_temp1.Value), 1, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp1.Value), 1, alloted))
                    Else
                        If condensed = 1 Then Print(1, TAB(startpos), Chr(27) & "G" & Microsoft.VisualBasic.Right(alloted_temp1.Value, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos), Microsoft.VisualBasic.Right(alloted_temp1.Value, alloted))
                    End If
                ElseIf GridCtl.get_ColAlignment(tempalign) = 8 Then
                    alloted_temp2.Value = RSet(tempstr1, Len(alloted_temp2.Value))
                    If index = 1 Then
                        NewAllotted = Len(Mid(LTrim(alloted_temp2.Value), 1, alloted))
                        If condensed = 1 Then Print(1, TAB(startpos + (alloted - NewAllotted)), Chr(27) & "G" & Mid(LTrim(alloted_temp2.Value), 1, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp2.Value), 1, alloted))
                    Else

                        If condensed = 1 Then Print(1, TAB(startpos), Chr(27) & "G" & Microsoft.VisualBasic.Right(alloted_temp2.Value, alloted) & Chr(27) & "H") Else Print(1, TAB(startpos), Microsoft.VisualBasic.Right(alloted_temp2.Value, alloted))
                    End If
                Else
                    tempstr1 = Mid(GridCtl.get_TextMatrix(index, tempalign), 1, alloted) & " "
                    If condensed = 1 Then Print(1, TAB(startpos), Chr(27) & "G" & tempstr1 & Chr(27) & "H") Else Print(1, TAB(startpos), tempstr1)
                End If

                If condensed = 1 Then startpos = startpos + (alloted + 5) Else startpos = startpos + (alloted + 1)
                If GridCtl.CellBackColor.Equals(System.Drawing.Color.Yellow) Then condensed = 0

            Next

            ' Grid row 1 is followed by a dash line.
            If index = 1 Then
                PrintLine(1, TAB(4), Chr(18) & New String("-", sizex))
                If printmode = 1 Then Print(1, Chr(18))
                If printmode = 2 Then Print(1, Chr(15))
            End If
            ' Blank lines from line spacing go into pagetot and pageline so the page-break test
            ' counts them. With linespace 2, each row adds one.
            For spcresetter = 1 To linespace - 1
                pagetot = pagetot + 1
                pageline = pageline + 1
                PrintLine(1, TAB(4), " ")
            Next

pagecheck:
            ' The first page's body is shortened by pX lines.
            If noofprint = 1 Then
                newfilelen = linecntr - pX
            Else
                newfilelen = linecntr
            End If

            ' A page breaks when another row with its spacing would not fit in the body length
            ' and rows remain. With newfilelen 51 and 51 lines on the page, the page breaks.
            If ((pageline + linespace > newfilelen Or pageline >= newfilelen) And index < flgColSelected) Then
                PrintLine(1, TAB(4), Chr(18) & New String("-", sizex))
                pageline = 0
                startpos = 1

                If footer = True Then
                    If note = 1 Then
                        PrintLine(1, rem1)
                        PrintLine(1, rem2)
                    End If
                End If

                If pageno = True Then
                    PrintLine(1, TAB(sizex - 20), "Page : " & noofprint, TAB(sizex - 10), "Contd...")
                End If
                ' Pages are separated by four line feeds, not a form feed.
                For pagenoL = 1 To 4
                    Print(1, Chr(10))
                Next pagenoL
                ' "Contd..." is repeated at the top of the next page.
                PrintLine(1, TAB(sizex - 10), "Contd...")

                noofprint = noofprint + 1
                If comphead = True Then
                    CompanyHeadDosGeneralReport(indexmat)
                    PrintLine(1, TAB(4), New String("-", sizex))
                End If

                If rhead = True Then
                    newalloted = GridPrintHeadReport(frm, indexmat)
                    ' Headers on later pages do not change linecntr, which keeps the body length
                    ' set for page 1.
                    Print(1, " ")
                End If
                If printmode = 1 Then Print(1, Chr(18))
                If printmode = 2 Then Print(1, Chr(15))

                scancntr = 0
                ' Continuation headings take their column numbers from strarry in order 1 to
                ' GrdPrint, as the rows below do.
                For tfg = 0 To colcnt - 1
                    If GrdPrint > 0 Then
                        If scancntr = GrdPrint Then Exit For 'order 1 to colcnt
                        scancntr = scancntr + 1
                        tfg = strarry(scancntr)
                    End If

                    GridCtl.Row = 0
                    GridCtl.Col = CInt(tfg)

                    alloted = Int((GridCtl.get_ColWidth(tfg) / 135))
                    tempstr1 = GridCtl.get_TextMatrix(0, tfg)
                    tempstr1 = Mid(GridCtl.get_TextMatrix(0, tfg), 1, alloted) & " "
                    If GridCtl.get_ColAlignment(tfg) = 7 Then
                        alloted_temp.Value = RSet(tempstr1, Len(alloted_temp.Value))
                        NewAllotted = Len(Mid(LTrim(alloted_temp.Value), 1, alloted))
                        Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp.Value), 1, alloted))
                    ElseIf GridCtl.get_ColAlignment(tfg) = 6 Then
                        alloted_temp1.Value = RSet(tempstr1, Len(alloted_temp1.Value))
                        NewAllotted = Len(Mid(LTrim(alloted_temp1.Value), 1, alloted))
                        Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp1.Value), 1, alloted))
                    ElseIf GridCtl.get_ColAlignment(tfg) = 8 Then
                        alloted_temp2.Value = RSet(tempstr1, Len(alloted_temp2.Value))
                        NewAllotted = Len(Mid(LTrim(alloted_temp2.Value), 1, alloted))
                        Print(1, TAB(startpos + (alloted - NewAllotted)), Mid(LTrim(alloted_temp2.Value), 1, alloted))
                    Else
                        tempstr1 = Mid(GridCtl.get_TextMatrix(0, tfg), 1, alloted) & " "
                        Print(1, TAB(startpos), tempstr1)
                    End If

                    startpos = startpos + (alloted + 1)
                Next

                PrintLine(1, TAB(4), Chr(18) & New String("-", sizex))
                If printmode = 1 Then Print(1, Chr(18))
                If printmode = 2 Then Print(1, Chr(15))
            End If
        Next
        PrintLine(1, TAB(4), Chr(18) & New String("-", sizex))
        Print(1, Chr(18))
        If footer = True Then
            PrintLine(1, rem1)
            PrintLine(1, rem2)
        End If
        If pageno = True Then
            PrintLine(1, TAB(sizex - 10), "Page : " & noofprint)
        End If

        For pagenoL = 1 To 4
            Print(1, Chr(10))
        Next pagenoL

        FileClose(1)
        ' strarry and the shared GrdPrint are cleared so the next call starts with no selected
        ' columns.
        For colcntr = 1 To GrdPrint
            strarry(colcntr) = -1
        Next
        GrdPrint = 0
        GridPrintSelectedReport = ((index + pagetot) Mod newfilelen)
    End Function


End Class
