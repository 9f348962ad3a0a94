Imports Microsoft.Office.Interop.Access.Dao
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Module Module3

    ''' <summary>
    ''' Sends nothing unless the "tearoff" field is True and "notearspace" is a value from 0 to 23.
    ''' Every value of 6 or more puts one more ESC "j" Chr(216) block in front, so the six trailing
    ''' endings repeat for 6-11, 12-17 and 18-23.
    ''' </summary>
    Public Sub TearOff()
        If Mytable328.Fields("tearoff").Value = True Then
            Select Case Mytable328.Fields("notearspace").Value
                Case 0
                    Print(1, Chr(27) + "j" + Chr(0))
                Case 1
                    Print(1, Chr(27) + "j" + "$")
                Case 2
                    Print(1, Chr(27) + "j" + "H")
                Case 3
                    Print(1, Chr(27) + "j" + "l")

                Case 4
                    Print(1, Chr(27) + "j" + Chr(144))
                Case 5
                    Print(1, Chr(27) + "j" + Chr(180))
                Case 6
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 7
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "$")
                Case 8
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "H")
                Case 9
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "l")
                Case 10
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 11
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
                Case 12
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 13
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "$")
                Case 14
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "H")
                Case 15
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "l")
                Case 16
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 17
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
                Case 18
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(0))
                Case 19
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "$")
                Case 20
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) _
                    + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "H")
                Case 21
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + "l")
                Case 22
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(144))
                Case 23
                    Print(1, Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(216) + Chr(27) + "j" + Chr(180))
            End Select
        End If
    End Sub

    Public Function GridPrintHead(ByRef target, ByRef PrintSize)
        On Error Resume Next

        Dim Num, LN1
        Dim st As String
        Dim OverFlowLN2

        ' Chr(18) is sent before anything else, even when the caption is empty and no heading is
        ' printed.
        Print(1, Chr(18))

        st = LTrim(RTrim(target.Label3.Text))
        Num = 0
        If PrintSize = 1 Then
            If Len(st) > 0 Then
                ' A caption longer than the width is split over two lines. With width 70 and a
                ' 100-character caption, the first 69 characters are centred in 70 with "-"
                ' appended, and the remaining 31 are centred on the second line.
                If Len(st) > 70 Then
                    LN1 = AlignCentre(Mid(st, 1, 69), 70) + "-"
                    OverFlowLN2 = AlignCentre(Mid(st, 70), 70)
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & LN1 & Chr(18))
                    Num = Num + 1
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & OverFlowLN2)
                    Num = Num + 1
                Else
                    LN1 = AlignCentre(st, 70)
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & LN1)
                    Num = Num + 1
                End If
            End If
        Else
            If Len(st) > 0 Then
                ' Same split as the PrintSize 1 branch, but any other PrintSize value uses a width
                ' of 120.
                If Len(st) > 120 Then
                    LN1 = AlignCentre(Mid(st, 1, 119), 120) + "-"
                    OverFlowLN2 = AlignCentre(Mid(st, 120), 120)
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & LN1 & Chr(18))
                    Num = Num + 1
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & OverFlowLN2)
                    Num = Num + 1
                Else
                    LN1 = AlignCentre(st, 120)
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & LN1)
                    Num = Num + 1
                End If
            End If
        End If
        ' Returns the number of heading lines printed: 0 for an empty caption, otherwise 1 or 2.
        ' Callers can use this to count lines on the page.
        Return (Num)

    End Function

    Public Function AllTrim(ByRef txt)
        On Error Resume Next
        Return (LTrim(RTrim(txt)))

    End Function
    Public Function AllTrimT(ByRef txt)
        On Error Resume Next
        ' Str gives a non-negative number a leading space, so Str(5) is " 5". Trimming turns this
        ' into "5".
        Return (LTrim(RTrim(Str(txt))))

    End Function

    Public Function ReadTxt()
        On Error Resume Next
        Dim lineItem
        Dim Result
        Dim filename
        filename = InputBox("Enter ")
        Err.Clear()
        FileOpen(1, filename, OpenMode.Input)
        If Err.Number <> 0 Then Exit Function
        FileOpen(2, WArea + "\print.txt", OpenMode.Output)
        While Not EOF(1)
            lineItem = LineInput(1)
            ' Drops the first and last characters of the line, so "~abc~" becomes "abc".
            Result = Mid(lineItem, 2, Len(lineItem) - 2)
            If Mid(lineItem, 1, 1) = "~" Then

            End If
        End While
        FileClose(1, 2)
    End Function
End Module
