Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module3
    Sub CompanyHeadDosGeneralHalf()
        ' Errors never stop the letterhead: a failing field read or print skips only that
        ' statement. File 1 must already be open to the printer, and Mytable1000 must be on the
        ' firm's record.
        On Error Resume Next
        Dim linecount

        Dim pos As Object
        Dim tempLine As Object
        Dim PrintVar As New VB6.FixedLengthString(25)
        Dim posglobal As Object

        Print(1, Chr(18))
        Print(1, Chr(14))
        PrintLine(1, TAB(1), AlignCentre(LTrim(RTrim(Mytable1000.Fields("name").Value)), 40))
        linecount = linecount + 1

        Print(1, Chr(18))
        If Len(LTrim(RTrim(Mytable1000.Fields("bstno").Value))) > 0 Then
            Print(1, TAB(1), Mid(LTrim(RTrim(Mytable1000.Fields("bstno").Value)), 1, 20))
        End If


        Print(1, Chr(18))
        If Len(LTrim(RTrim(Mytable1000.Fields("address1").Value))) > 0 Then
            Print(1, TAB(21), AlignCentre(LTrim(RTrim(Mytable1000.Fields("address1").Value)), 40))
        End If
        tempLine = ""
        If Len(LTrim(RTrim(Mytable1000.Fields("phone1").Value))) > 0 Then
            tempLine = LTrim(RTrim(Mytable1000.Fields("phone1").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields("phone2").Value))) > 0 Then
            If Len(tempLine) > 0 Then tempLine = tempLine + ", "
            tempLine = tempLine + LTrim(RTrim(Mytable1000.Fields("phone2").Value))
        End If

        ' RSet pads the phones on the left to 25 characters, so they end at the same column as the
        ' licence number below.
        PrintVar.Value = RSet(tempLine, Len(PrintVar.Value))
        Print(1, Chr(15))
        PrintLine(1, TAB(68), PrintVar.Value)
        Print(1, Chr(18))

        linecount = linecount + 1
        tempLine = ""
        If Len(LTrim(RTrim(Mytable1000.Fields("cstno").Value))) > 0 Then
            Print(1, TAB(1), Mid(LTrim(RTrim(Mytable1000.Fields("cstno").Value)), 1, 20))
        End If

        ' posglobal becomes 1 once "nature" is printed. This keeps it to a single line, placed
        ' after the licence number when address2 takes this line.
        posglobal = 0
        If Len(LTrim(RTrim(Mytable1000.Fields("address2").Value))) > 0 Then
            Print(1, TAB(21), AlignCentre(LTrim(RTrim(Mytable1000.Fields("address2").Value)), 40))
            linecount = linecount + 1
        ElseIf Len(LTrim(RTrim(Mytable1000.Fields("nature").Value))) > 0 Then
            tempLine = tempLine + LTrim(RTrim(Mytable1000.Fields("Nature").Value))
            Print(1, TAB(21), AlignCentre(LTrim(RTrim(Mytable1000.Fields("Nature").Value)), 40))
            linecount = linecount + 1
            posglobal = 1
        End If
        Print(1, Chr(15))

        If Len(LTrim(RTrim(Mytable1000.Fields("dlno").Value))) > 0 Then
            PrintVar.Value = RSet(Mid(LTrim(RTrim(Mytable1000.Fields("dlno").Value)), 1, 20), Len(PrintVar.Value))
            PrintLine(1, TAB(68), PrintVar.Value)
        End If
        If posglobal = 0 Then

            Print(1, Chr(18))
            If Len(LTrim(RTrim(Mytable1000.Fields("nature").Value))) > 0 Then
                tempLine = tempLine + LTrim(RTrim(Mytable1000.Fields("Nature").Value))
                Print(1, TAB(21), AlignCentre(LTrim(RTrim(Mytable1000.Fields("Nature").Value)), 40))
                linecount = linecount + 1
                posglobal = 1
            End If
        End If

        mytemp = Db.OpenRecordset("select party.prefby from party where accounttype=2 order by prefby", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If mytemp.RecordCount > 0 Then
            mytemp.MoveFirst()
        End If
        ' With no parties the line is just "***".
        tempLine = "**"
        pos = 1
        Print(1, TAB(1), Chr(15))
        Do While Not mytemp.EOF
            ' Lines wrap at 135 condensed columns. Only the first line starts with "**", and each
            ' name ends with "*".
            If Len(tempLine) + Len(LTrim(RTrim(mytemp.Fields("prefby").Value))) > 135 Then
                ' Centres the line: a 95-character line gives (135 - 95) / 2 = 20.
                pos = (135 - Len(LTrim(RTrim(tempLine)))) / 2
                PrintLine(1, TAB(pos), tempLine)
                linecount = linecount + 1
                tempLine = ""
            End If
            If Len(LTrim(RTrim(mytemp.Fields("prefby").Value))) > 0 Then
                tempLine = tempLine + LTrim(RTrim(mytemp.Fields("prefby").Value))
                tempLine = tempLine + "*"
            End If



            mytemp.MoveNext()
        Loop
        tempLine = tempLine + "*"
        pos = (135 - Len(LTrim(RTrim(tempLine)))) / 2
        PrintLine(1, TAB(pos), tempLine)
        linecount = linecount + 1
        tempLine = ""


    End Sub
End Module
