Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class PrintDialogJK
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes the grid to print.txt in WArea for a dot-matrix printer and returns (i + c1) Mod
    ''' startupl, taken after the row loop ends. A grid of exactly two rows and two columns writes
    ''' only the opening control code and returns 1.
    ''' </summary>
    Function GridPrintAllReport(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Short, ByRef pageno As Boolean, ByRef tar As Object, ByRef pX As Object) As Object
        Dim RSVOU As Object
        Dim startupl As Long
        Dim thlno As Short
        Dim rowno As Object, colno As Object
        Dim fmtlv As Object, pl As Long, i As Object, J As Object, k As Object
        Dim line As Object, cno As Object, l As Object, x As Object
        Dim sp As Object, fg As Short
        Dim pstr As Object
        Dim p As Object, vstr As Object, tv As Object
        Dim newl As Long
        Dim arowt, t1, vstr8, fstr6, fstr11 As Object
        Dim nor As Long, i1 As Long
        Dim tempstr As Object
        Dim vfrx As Object
        Dim totstr As Object
        Dim ph As Long
        Dim c1, pagenumb, un As Object
        Dim yr As Short
        Dim Flexall As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim REMARK1 As String
        Dim REMARK2 As String
        Dim templen As Long
        Dim im As Long
        Dim hd, pagenoc As Short
        ' A failing statement does not stop the routine; it is skipped and the next statement
        ' runs.
        On Error Resume Next

        ' RSet pads on the left to right-align text in these 11-, 6- and 4-character buffers, and
        ' keeps only the leftmost characters of longer text.
        Dim fstr8 As New VB6.FixedLengthString(11)
        Dim fstr5 As New VB6.FixedLengthString(6)
        Dim fstr4 As New VB6.FixedLengthString(4)

        Flexall = tar
        newl = Flexall.Rows
        ph = Flexall.Cols
        Dim inl As System.Windows.Forms.Form
        hd = 0
        pagenoc = 1
        Dim newstr6 As New VB6.FixedLengthString(80)
        inl = Flexall.FindForm
        templen = Len(remarks)
        If templen > 0 Then
            ' Remarks longer than 70 characters split at the first space at or after position 70.
            ' If that space is at 72, REMARK1 holds characters 1 to 71.
            If templen > 70 Then
                im = InStr(70, remarks, " ")
                If im = 0 Then im = templen + 1
                REMARK1 = Mid(remarks, 1, im - 1)
                REMARK2 = Mid(remarks, im + 1, Len(remarks))
            Else
                REMARK1 = remarks
                REMARK2 = " "
            End If
        Else
            REMARK1 = "  "
            REMARK2 = " "
        End If
        ' Closing file number 1 first stops a handle left open by an earlier call from blocking
        ' FileOpen. Output mode replaces the old file.
        FileClose(1)
        FileOpen(1, WArea & "\print.txt", OpenMode.Output)
        startupl = 0
        ' Chr(18) cancels condensed print and Chr(15) selects it, so pitch is set again after
        ' anything that sends Chr(18).
        Print(1, TAB(1), Chr(18))
        If newl = 2 And ph = 2 Then
            FileClose(1)
            GridPrintAllReport = 1
            Exit Function
        End If
        un = 1
        If un = 1 Then
            pl = 80
        Else
            pl = 136
        End If
        If comphead = True Then
            CompanyHeadDosGeneralReport(un)
            PrintLine(1, TAB(4), New String("-", pl))
            startupl = startupl + 5
        End If
        If rhead = True Then
            pstr = GridPrintHeadReport(inl, un)
            startupl = startupl + pstr
        End If
        If footer = True Then
            If note = 1 Then
                startupl = startupl + 2
            End If
        End If
        If printmode = 1 Then
            Print(1, Chr(18))
        ElseIf printmode = 2 Then
            Print(1, Chr(15))
        End If
        ' startupl becomes the body lines per page. With pagelen 72, both headers (5 + 3), a
        ' footer note (2) and these 2, it is 72 - (12 + 4) = 56.
        Print(1, "  "): startupl = startupl + 2
        startupl = pagelen - (startupl + 4)
        c1 = 0
        pagenumb = 1
        ' Output row i is grid row i - 1, and row 1 is the heading row.
        For i = 1 To newl Step 1
            tv = 4
            For J = 0 To ph - 1 Step 1
                k = J
                Flexall.Row = i - 1
                Flexall.Col = k
                ' A blue cell in any column prints the whole row as a ruler. Columns of 1350 and
                ' 2700 twips give 1 + 11 + 21 = 33 dashes. The jump skips that row's blank
                ' lines and goes to the page-break test.
                If Flexall.CellBackColor.Equals(System.Drawing.Color.Blue) Then
                    fmtlv = 1
                    For l = 0 To ph - 1 Step 1
                        fmtlv = fmtlv + Int(Flexall.ColWidth(l) / 135) + 1
                    Next l
                    PrintLine(1, TAB(4), New String("-", fmtlv))
                    GoTo pagecheck
                End If
                sp = 0
                If Flexall.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    sp = 1
                End If
                ' One printed character is taken as 135 twips, so a 1350-twip column holds 10
                ' characters.
                fg = Int(Flexall.ColWidth(k) / 135)
                vstr = Flexall.TextMatrix(i - 1, k)
                If Flexall.ColAlignment(k) = 7 Then
                    fstr8.Value = RSet(LTrim(RTrim(vstr)), Len(fstr8.Value))
                    ' The heading text shifts by fg - p so that it ends at the column's right
                    ' edge. For "Amount" in a 10-character column it starts at tv + 4.
                    If i = 1 Then
                        p = Len(Mid(LTrim(fstr8.Value), 1, fg))
                        If sp = 1 Then
                            ' ESC G and ESC H switch double-strike on and off around highlighted
                            ' cells.
                            Print(1, TAB(tv + (fg - p)), Chr(27) & "G" & Mid(LTrim(fstr8.Value), 1, fg) & Chr(27) & "H")
                        Else
                            Print(1, TAB(tv + (fg - p)), Mid(LTrim(fstr8.Value), 1, fg))
                        End If
                    Else
                        If sp = 1 Then
                            Print(1, TAB(tv), Chr(27) & "G" & VB.Right(fstr8.Value, fg))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, TAB(tv), VB.Right(fstr8.Value, fg))
                        End If
                    End If
                ElseIf Flexall.ColAlignment(k) = 6 Then
                    fstr5.Value = RSet(vstr, Len(fstr5.Value))
                    If i = 1 Then
                        p = Len(Mid(LTrim(fstr5.Value), 1, fg))
                        If sp = 1 Then
                            Print(1, TAB(tv + (fg - p)), Chr(27) & "G" & Mid(LTrim(fstr5.Value), 1, fg))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, TAB(tv + (fg - p)), Mid(LTrim(fstr5.Value), 1, fg))
                        End If
                    Else
                        If sp = 1 Then
                            Print(1, TAB(tv), Chr(27) & "G" & VB.Right(fstr5.Value, fg))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, TAB(tv), VB.Right(fstr5.Value, fg))
                        End If
                    End If
                ElseIf Flexall.ColAlignment(k) = 8 Then
                    fstr4.Value = RSet(LTrim(RTrim(vstr)), Len(fstr4.Value))
                    If i = 1 Then
                        If sp = 1 Then
                            Print(1, TAB(tv), Chr(27) & "G" & Mid(LTrim(fstr4.Value), 1, fg))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, TAB(tv), Mid(LTrim(fstr4.Value), 1, fg))
                        End If
                    Else
                        If sp = 1 Then
                            Print(1, TAB(tv), Chr(27) & "G" & VB.Right(fstr4.Value, fg))
                            Print(1, Chr(27) & "H")
                        Else
                            Print(1, TAB(tv), VB.Right(fstr4.Value, fg))
                        End If
                    End If
                Else
                    If sp = 1 Then
                        vstr = Mid(Flexall.TextMatrix(i - 1, k), 1, fg)
                        Print(1, TAB(tv), Chr(27) & "G" & vstr)
                        Print(1, Chr(27) & "H")
                    Else
                        vstr = Mid(Flexall.TextMatrix(i - 1, k), 1, fg)
                        Print(1, TAB(tv), vstr)
                    End If
                End If
                ' After a highlighted cell the next column starts fg + 5 along (its four escape
                ' bytes count), otherwise fg + 1. For tv 4 and fg 10 that gives 19 or 15.
                If sp = 1 Then
                    tv = tv + fg + 5
                Else
                    tv = tv + fg + 1
                End If
                If Flexall.CellBackColor.Equals(System.Drawing.Color.Yellow) Then
                    sp = 0
                End If
            Next J
            If i = 1 Then
                PrintLine(1, TAB(4), Chr(18) & New String("-", pl))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If

            ' Every row after the first adds linespace - 1 blank lines, and c1 counts them so the
            ' page-break test sees them.
            For r As Object = 1 To linespace - 1 Step 1
                c1 = c1 + 1
                PrintLine(1, TAB(4), " ")
            Next
pagecheck:
            ' The first page loses pX body lines.
            If pagenumb = 1 Then
                tempstr = startupl - pX
            Else
                tempstr = startupl
            End If
            ' A page breaks when rows plus blank lines reach a multiple of the page body. For
            ' example, with 56 body lines and linespace 2, it breaks after row 28. No break
            ' follows the last row.
            If (((i + c1) Mod (tempstr) = 0) And i < newl) Then
                Print(1, Chr(18))
                PrintLine(1, TAB(4), New String("-", pl))
                tv = 4
                ' Footer remarks appear at page breaks only when note = 1. The closing footer
                ' below needs only footer.
                If footer = True Then
                    If note = 1 Then
                        PrintLine(1, REMARK1)
                        PrintLine(1, REMARK2)
                    End If
                End If
                If pageno = True Then
                    PrintLine(1, TAB(pl - 20), "Page : " & pagenumb, TAB(pl - 10), " Contd...")
                End If
                For vfrx = 1 To 4 Step 1
                    Print(1, Chr(10))
                Next vfrx
                pagenumb = pagenumb + 1
                PrintLine(1, TAB(pl - 10), " Contd...")
                If comphead = True Then
                    CompanyHeadDosGeneralReport(un)
                    PrintLine(1, TAB(4), New String("-", pl))
                End If
                If rhead = True Then
                    pstr = GridPrintHeadReport(inl, un)
                End If
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
                ' Each new page repeats the headings from grid row 0, without highlighting.
                For x = 0 To ph - 1 Step 1
                    Flexall.Row = 0
                    Flexall.Col = x
                    fg = Int(Flexall.ColWidth(x) / 135)
                    vstr = Flexall.TextMatrix(0, x)
                    vstr = Mid(Flexall.TextMatrix(0, x), 1, fg) & " "
                    If Flexall.ColAlignment(x) = 7 Then
                        fstr8.Value = RSet(vstr, Len(fstr8.Value))
                        p = Len(Mid(LTrim(fstr8.Value), 1, fg))
                        Print(1, TAB(tv + (fg - p)), Mid(LTrim(fstr8.Value), 1, fg))
                    ElseIf Flexall.ColAlignment(x) = 6 Then
                        fstr5.Value = RSet(vstr, Len(fstr5.Value))
                        p = Len(Mid(LTrim(fstr5.Value), 1, fg))
                        Print(1, TAB(tv + (fg - p)), Mid(LTrim(fstr5.Value), 1, fg))
                    ElseIf Flexall.ColAlignment(x) = 8 Then
                        fstr4.Value = RSet(vstr, Len(fstr4.Value))
                        p = Len(Mid(LTrim(fstr4.Value), 1, fg))
                        Print(1, TAB(tv + (fg - p)), Mid(LTrim(fstr4.Value), 1, fg))
                    Else
                        vstr = Mid(Flexall.TextMatrix(0, x), 1, fg) & " "
                        Print(1, TAB(tv), vstr)
                    End If
                    tv = tv + fg + 1
                Next x
                PrintLine(1, TAB(4), Chr(18) & New String("-", pl))
                If printmode = 1 Then
                    Print(1, Chr(18))
                ElseIf printmode = 2 Then
                    Print(1, Chr(15))
                End If
            End If
        Next i
        For J = 1 To Module2.GrdPrint Step 1
            dclick(J) = True
        Next J
        PrintLine(1, TAB(4), Chr(18) & New String("-", pl))
        PrintLine(1, Chr(18))
        If footer = True Then
            PrintLine(1, REMARK1)
            PrintLine(1, REMARK2)
        End If
        If pageno = True Then
            PrintLine(1, TAB(pl - 10), "Page : " & pagenumb)
        End If
        For vfrx = 1 To 4 Step 1
            Print(1, Chr(10))
        Next vfrx

        FileClose(1)
        ' After the loop i = newl + 1. With 30 rows, no blank lines and 56 body lines, this
        ' returns 31.
        GridPrintAllReport = ((i + c1) Mod startupl)

    End Function
End Class
