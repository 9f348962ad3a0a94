Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module3

    Function CompanyHeadDosGeneral4Half()

        ' Any statement that fails, such as reading a null field, is skipped and printing carries
        ' on.
        On Error Resume Next

        Dim lineno As Object
        Dim Mylineno1 As Object
        Dim mystr1 As FixedLengthString
        Dim lineon As Object
        Dim resultant1 As Object
        Dim mystr55 As Object
        Dim mystr77 As Object

        mystr1 = New FixedLengthString(25)
        Print(1, Chr(&H12))
        Print(1, Chr(14))

        ' &H28 centres the name in 40 columns.
        mystr77 = AlignCentre(LTrim(RTrim(Mytable1000.Fields("name").Value)), &H28)
        PrintLine(1, TAB(1), mystr77)
        Mylineno1 = Mylineno1 + 1
        Print(1, Chr(&H12))
        If Len(LTrim(RTrim(Mytable1000.Fields("bstno").Value))) > 0 Then
            Print(1, TAB(1), Mid(LTrim(RTrim(Mytable1000.Fields("bstno").Value)), 1, &H14))
        End If
        Print(1, Chr(&H12))
        If Len(LTrim(RTrim(Mytable1000.Fields("address1").Value))) > 0 Then
            mystr77 = AlignCentre(LTrim(RTrim(Mytable1000.Fields("address1").Value)), &H28)
            Print(1, TAB(&H15), mystr77)
        End If
        mystr77 = ""
        If LTrim(RTrim(Mytable1000.Fields("phone1").Value)) > 0 Then
            mystr77 = LTrim(RTrim(Mytable1000.Fields("phone1").Value))
        End If
        If LTrim(RTrim(Mytable1000.Fields("phone2").Value)) > 0 Then
            mystr77 = mystr77 + LTrim(RTrim(Mytable1000.Fields("phone2").Value))
        End If
        ' The 25-character fixed string pads or truncates, so the two phones, joined with no
        ' separator, are cut to 25 characters.
        mystr1.Value = mystr77
        Print(1, Chr(&HF))
        PrintLine(1, TAB(&H44), mystr1.Value())
        Print(1, Chr(&H12))
        Mylineno1 = Mylineno1 + 1
        mystr77 = ""
        If Len(LTrim(RTrim(Mytable1000.Fields("cstno").Value))) > 0 Then
            Print(1, TAB(1), Mid(LTrim(RTrim(Mytable1000.Fields("cstno").Value)), 1, &H14))
        End If
        resultant1 = 0
        Print(1, Chr(&H12))
        If Len(LTrim(RTrim(Mytable1000.Fields("address2").Value))) > 0 Then
            mystr77 = AlignCentre(LTrim(RTrim(Mytable1000.Fields("address2").Value)), &H28)
            Print(1, TAB(&H15), mystr77)
            Mylineno1 = Mylineno1 + 1
        ElseIf Len(LTrim(RTrim(Mytable1000.Fields("nature").Value))) > 0 Then
            mystr77 = mystr77 + LTrim(RTrim(Mytable1000.Fields("nature").Value))
            mystr77 = AlignCentre(LTrim(RTrim(Mytable1000.Fields("nature").Value)), &H28)
            Print(1, TAB(&H15), mystr77)
            Mylineno1 = Mylineno1 + 1
            resultant1 = 1
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields("dlno").Value))) > 0 Then
            ' Cut to 25 characters, the fixed string's width.
            lineon = Mid(LTrim(RTrim(Mytable1000.Fields("dlno").Value)), 1, &H19)
            mystr1.Value = lineon
            Print(1, Chr(&HF))
            PrintLine(1, TAB(&H44), mystr1.Value())
        End If
        ' Nature prints here only if it did not already replace an empty address2, so it never
        ' appears twice.
        If resultant1 = 0 Then
            Print(1, Chr(18))
            If Len(LTrim(RTrim(Mytable1000.Fields("nature").Value))) > 0 Then
                mystr77 = mystr77 + LTrim(RTrim(Mytable1000.Fields("nature").Value))
                mystr77 = AlignCentre(LTrim(RTrim(Mytable1000.Fields("nature").Value)), &H28)
                Print(1, TAB(&H15), mystr77)
                Mylineno1 = Mylineno1 + 1
                resultant1 = 1
            End If
        End If

        lineno = lineno + "*"
        ' Centres on 135 columns: a one-character line gives (135 - 1) / 2 = 67.
        mystr55 = (&H87 - Len(LTrim(RTrim(lineno)))) / 2
        PrintLine(1, TAB(mystr55), lineno)
        Mylineno1 = Mylineno1 + 1
        lineno = ""
        ' The count is 3 to 5: name, phone and separator, plus address2 and nature when present.
        CompanyHeadDosGeneral4Half = Mylineno1

    End Function

End Module
