Imports Microsoft.VisualBasic.Compatibility

Partial Module Module3

    ''' <summary>
    ''' Inserts one extra space after each run of spaces. The counter contr goes up for every
    ''' character scanned, not only for each inserted space. Nothing is added when pos is not
    ''' greater than Len(txt).
    ''' </summary>
    Function AlignJustify(ByRef txt As String, ByRef pos As Short)
        Dim r_i, ch, contr, i, r_j As Object
        r_i = Len(txt) : r_j = (pos - r_i) : ch = txt
        Do While contr < r_j And Len(ch) > 0
            For i = 1 To Len(ch)
                r_i = Mid(ch, i, 1)
                If r_i = " " Then
                    Dim j, c As Object
                    j = i + 1 : c = 0
                    Do While Mid(ch, j, 1) = " "
                        j = j + 1 : c = c + 1
                    Loop
                    ' Moves i to the last space of the run and inserts the new space after it.
                    ' Then i steps past that new space, so it is not scanned again.
                    i = i + c : ch = Mid(ch, 1, i) & " " & Mid(ch, i + 1, Len(ch))
                    i = i + 1 : contr = contr + 1
                    If contr = r_j Then
                        Exit For
                    End If
                    Continue For
                End If
                contr = contr + 1
            Next
        Loop
        AlignJustify = ch
    End Function

    Public Sub CompanyHeadDosGeneral()
        ' A missing field or a Null value skips only that statement, and printing goes on.
        On Error Resume Next

        Dim buf As String
        Dim chrline, r_i, align As Object
        Dim LineWidth As Short

        LineWidth = 45
        ' All output goes to file number 1, which the caller must already have open.
        buf = Mytable1000.Fields("name").Value
        buf = LTrim(RTrim(buf))
        r_i = Len(buf)

        If r_i > LineWidth Then
            buf = LTrim(RTrim(Mid(buf, 1, LineWidth)))
        End If

        ' Centres within LineWidth. For example, a 25-character name gives (45 - 25) / 2 = 10.
        align = (LineWidth - r_i) / 2
        PrintLine(1, Chr(18) & Chr(32))
        Print(1, Chr(14))
        PrintLine(1, TAB(align), buf)
        buf = "" : LineWidth = 80
        buf = Mytable1000.Fields("nature").Value
        buf = LTrim(RTrim(buf))
        r_i = Len(buf)

        If r_i > LineWidth Then
            buf = Mid(buf, 1, LineWidth)
        End If

        align = (LineWidth - r_i) / 2


        If Len(LTrim(RTrim(buf))) > 0 Then
            Print(1, Chr(18))
            Print(1, TAB(align), buf)
        End If
        buf = "" : LineWidth = 80
        ' Address parts are joined with ", " between them.
        buf = Mytable1000.Fields("address1").Value
        If Len(LTrim(RTrim(Mytable1000.Fields("address2").Value))) > 0 Then
            buf = LTrim(RTrim(buf)) & IIf(Len(LTrim(RTrim(buf))) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields("address2").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields("city").Value))) > 0 Then
            buf = LTrim(RTrim(buf)) & IIf(Len(LTrim(RTrim(buf))) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields("city").Value))
        End If

        If Len(LTrim(RTrim(Mytable1000.Fields("pincode").Value))) > 0 Then
            buf = LTrim(RTrim(buf)) & IIf(Len(LTrim(RTrim(buf))) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields("pincode").Value))
        End If
        buf = LTrim(RTrim(buf))
        r_i = Len(buf)

        If r_i > LineWidth Then
            buf = LTrim(RTrim(Mid(buf, 1, LineWidth)))
        End If

        align = (LineWidth - r_i) / 2

        Print(1, Chr(18))
        Print(1, TAB(align), buf)

        buf = "" : LineWidth = 80
        buf = ""



        If Len(LTrim(RTrim(Mytable1000.Fields("bstno").Value))) > 0 Then buf = buf & LTrim(RTrim(Mytable1000.Fields("bstno").Value))


        ' These gaps are added even when a number is empty. The trim below removes them only at
        ' the ends.
        buf = buf & Space(3)

        If Len(LTrim(RTrim(Mytable1000.Fields("cstno").Value))) > 0 Then buf = buf & LTrim(RTrim(Mytable1000.Fields("cstno").Value))
        buf = buf & Space(3)


        If Len(LTrim(RTrim(Mytable1000.Fields("dlno").Value))) > 0 Then buf = buf & LTrim(RTrim(Mytable1000.Fields("dlno").Value))

        ' The second and third phones are printed only when phone1 is present.
        If Len(LTrim(RTrim(Mytable1000.Fields("phone1").Value))) > 0 Then
            buf = buf & Space(3)
            buf = buf & LTrim(RTrim(Mytable1000.Fields("phone1").Value))
            If Len(LTrim(RTrim(Mytable1000.Fields("phone2").Value))) > 0 Then
                buf = buf & "," & LTrim(RTrim(Mytable1000.Fields("phone2").Value))
            End If
            If Len(LTrim(RTrim(Mytable1000.Fields("phone3").Value))) > 0 Then
                buf = buf & "," & LTrim(RTrim(Mytable1000.Fields("phone3").Value))
            End If
        End If


        buf = LTrim(RTrim(buf))
        r_i = Len(buf)

        If r_i > LineWidth Then
            buf = LTrim(RTrim(Mid(buf, 1, LineWidth)))
        End If

        align = (LineWidth - r_i) / 2


        Print(1, Chr(18))
        PrintLine(1, TAB(align), buf)

        Print(1, Chr(18))

    End Sub

End Module
