Partial Module Module3

    Sub TearOffReport()
        ' Any error, such as file 1 not being open or a missing field, is skipped silently. An
        ' error while evaluating the If test resumes inside the block, not after it.
        On Error Resume Next
        If Mytable328.Fields("tearoffreport").Value = True Then
            ' Values outside 0 to 23 match no Case, so nothing is sent.
            Select Case Mytable328.Fields("tearspaceReport").Value
                Case 0 ' NO TEAR OFF
                    ' Every case sends ESC "j" followed by one count byte. "$", "H" and "l" are
                    ' characters 36, 72 and 108, so the counts step by 36 up to Chr(216).
                    Print(1, Chr(27) & "j" & Chr(0))
                Case 1 ' QUARTER INCH TEAROFF
                    Print(1, Chr(27) & "j" & "$")
                Case 2 ' EIGHTH INCH TEAR OFF
                    Print(1, Chr(27) & "j" & "H")
                Case 3 ' SIXTYFOURTH
                    Print(1, Chr(27) & "j" & "l")
                Case 4 ' 1 INCH TEAR OFF
                    ' Print adds no line terminator, so only these control bytes reach the print
                    ' file.
                    Print(1, Chr(27) & "j" & Chr(144))
                Case 5 ' 1.25 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(180))
                Case 6 ' BACK UP 1 INCH ADVANCE BACKUP ADVANCE DOT36 TIMES WILL CREATE A 1 INCH TOF
                    ' From here, ESC "j" Chr(216) sequences are chained. For example, case 8 sends
                    ' counts 216 then 72.
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(0))
                Case 7 ' 1.25 INCH TEAR OFF BACKUP ADVANCE QUARTER INCH
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "$")
                Case 8 ' 1.125 INCH TEAR OFF BACKUP ADVANCE EIGHTH INCH
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "H")
                Case 9 ' 1 INCH TEAR OFF  BACKUP ADVANCE SIXTY FOURTH INCH
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "l")
                Case 10 ' 1.25 INCH TEAR OFF BACKUP ADVANCE TWO INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(144))
                Case 11 ' 1.5 INCH TEAR OFF BACKUP ADVANCE TWO INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(180))
                Case 12 '1.5 TEAR OFF TWO INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(0))
                Case 13 '1.5 TEAR OFF 1.25 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "$")
                Case 14 '1.5 TEAR OFF 1.125 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "H")
                Case 15 '1.5 TEAR OFF 1 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "l")
                Case 16 '1.5 TEAR OFF 1.25 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(144))
                Case 17 '1.5 TEAR OFF 1.50 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(180))
                Case 18 '1.5 TEAR OFF 2 INCH TEAR OFF (ONE)
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(0))
                Case 19 '1.5 TEAR OFF 2 INCH TEAR OFF 1/4 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "$")
                Case 20 '1.5 TEAR OFF 2 INCH TEAR OFF 1/8 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "H")
                Case 21 '1.5 TEAR OFF 2 INCH TEAR OFF 1/64TH INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & "l")
                Case 22 '1.5 TEAR OFF 2 INCH TEAR OFF 1 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(144))
                Case 23 '1.5 TEAR OFF 2 INCH TEAR OFF 1.5 INCH TEAR OFF
                    Print(1, Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(216) & Chr(27) & "j" & Chr(180))
            End Select
        End If
    End Sub

End Module
