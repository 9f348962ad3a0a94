Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility


Partial Module Sk_ModGlobalForDAO


    ''' <summary>
    ''' Sends a reverse paper feed so the printed voucher can be torn off; nothing is sent when
    ''' tearoff is off or notearspace is outside 0 to 23.
    ''' </summary>
    Public Sub TearOff_NEEDNOT121017()


        ' Printer errors are skipped so a failed feed does not stop the print run.
        On Error Resume Next
        ' clear top or tear off
        If Mytable328.Fields("tearoff").Value = True Then
            Select Case Mytable328.Fields("notearspace").Value

                Case 0
                    Print(1, Chr(27) + "j" + Chr(0))
                ' Each notearspace step adds 36 to the feed count. Counts above 216 repeat the
                ' command, e.g. 8 sends 216 and then 72.
                Case 1
                    Print(1, Chr(27) + "j" + Chr(36))
                Case 2
                    Print(1, Chr(27) + "j" + Chr(72))
                Case 3
                    Print(1, Chr(27) + "j" + Chr(108))
                Case 4
                    Print(1, Chr(27) + "j" + Chr(144))
                Case 5
                    Print(1, Chr(27) + "j" + Chr(180))
                Case 6
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 7
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(36))
                Case 8
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(72))
                Case 9
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(108))
                Case 10
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 11
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
                Case 12
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 13
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(36))
                Case 14
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(72))
                Case 15
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(108))
                Case 16
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 17
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
                Case 18
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 19
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(36))
                Case 20
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(72))
                Case 21
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(108))
                Case 22
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 23
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
            End Select
        End If


    End Sub
    ''' <summary>
    ''' Prints the column header between two dashed rules and returns the lines used, 3 in all, for
    ''' the caller's line count.
    ''' </summary>
    Public Function VoucherPrintDosGeneral4444HalfPageHead(ByRef InP As Object, ByRef Tabs() As Short, ByRef tval() As String) As Short
        On Error Resume Next  ' printing may cause error

        Dim bi As New VB6.FixedLengthString(7), dine As New VB6.FixedLengthString(8), j, lp, i As Object, firstti As Object
        Dim firstpage As Object, endpage As Object, ti As New VB6.FixedLengthString(5), f1 As New VB6.FixedLengthString(11), f2 As New VB6.FixedLengthString(11)

        Mytable3.Index = "party1"
        i = Mytable1000.Fields("prefix").Value
        Dim name1 = Mytable1000.Fields("suffix").Value
        ' Resets the print mode so the rule uses the default pitch whatever style was set before.
        Print(1, TAB(1), Chr(27) + Chr(33) + Chr(0))
        Print(1, New String("-", Mytable900.Fields("prodlinesize").Value))
        If Mytable900.Fields("page2").Value = True Then
            ' The second copy's rule starts at page2posline, but its columns are offset by
            ' page2pos, so the two settings are separate.
            firstpage = Mytable900.Fields("page2posline").Value
            Print(1, TAB(firstpage), New String("-", Mytable900.Fields("prodlinesize").Value))
        End If
        lp = lp + 1
        PrintStyle(Mytable900)
        ' Tabs and tval are read from index 1, and tval must be at least as long as Tabs. Columns
        ' with a tab of zero or less are skipped.
        For j = 1 To UBound(Tabs)
            If Tabs(j) > 0 Then
                If Mytable900.Fields("hline").Value = False Then
                    Print(1, TAB(Tabs(j)), tval(j))
                Else
                    Print(1, TAB(Tabs(j)), "|" + tval(j))
                End If
            End If
        Next j
        ' With hline set, each column opens with a bar and this closes the last one.
        If Mytable900.Fields("hline").Value = False Then
        Else
            Print(1, "|")
        End If
        If Mytable900.Fields("page2").Value = True Then
            endpage = Mytable900.Fields("page2pos").Value
            For j = 1 To UBound(Tabs)
                If Tabs(j) > 0 Then
                    If Mytable900.Fields("hline").Value = False Then
                        ' Tabs stay relative to the copy, so the second copy adds page2pos to each
                        ' one.
                        Print(1, TAB(endpage + Tabs(j)), tval(j))
                    Else
                        Print(1, TAB(endpage + Tabs(j)), "|" + tval(j))
                    End If
                End If
            Next j
            If Mytable900.Fields("hline").Value = False Then
            Else
                Print(1, "|")
            End If
        End If
        lp = lp + 1
        Print(1, TAB(1), Chr(27) + Chr(33) + Chr(0))
        Print(1, New String("-", Mytable900.Fields("prodlinesize").Value))
        If Mytable900.Fields("page2").Value = True Then
            firstpage = Mytable900.Fields("page2posline").Value
            Print(1, TAB(firstpage), New String("-", Mytable900.Fields("prodlinesize").Value))
        End If
        lp = lp + 1
        Return lp


    End Function


End Module
