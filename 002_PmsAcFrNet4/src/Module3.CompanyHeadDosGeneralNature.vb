Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Partial Module Module3

    ''' <summary>
    ''' Prints a centred letterhead. Any failing statement, such as a field read, is skipped and
    ''' printing goes on with the next.
    ''' </summary>
    Public Sub CompanyHeadDosGeneralNature()
        'DOS PRINT
        On Error Resume Next
        Dim stringx As String
        Dim lenx As Object
        Dim MyLen As Short
        Dim SpaceRequired As Object


        ' Wide type halves the characters per line, so the name is centred in 40 columns against
        ' 80 for normal type.
        MyLen = 40
        stringx = Mytable1000.Fields.Item("name").Value
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then
            stringx = LTrim(RTrim(Mid(stringx, 1, MyLen)))
        End If
        ' A 20-character name gives (40 - 20) / 2 = 10 columns before it. An odd length gives a
        ' half, such as 9.5, which is rounded when passed to TAB.
        SpaceRequired = (MyLen - lenx) / 2
        PrintLine(1, Chr(18) & " ")
        ' Chr(14) switches to wide type for the name only, and each later Chr(18) goes back to
        ' normal.
        Print(1, Chr(14))
        PrintLine(1, TAB(SpaceRequired), stringx)
        MyLen = 80
        stringx = LTrim(RTrim(Mytable1000.Fields.Item("address1").Value))
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("address2").Value))) > 0 Then
            stringx = stringx & IIf(Len(stringx) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields.Item("address2").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("city").Value))) > 0 Then
            stringx = stringx & IIf(Len(stringx) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields.Item("city").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("pincode").Value))) > 0 Then
            stringx = stringx & IIf(Len(stringx) > 0, " - ", "") & LTrim(RTrim(Mytable1000.Fields.Item("pincode").Value))
        End If
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then
            stringx = LTrim(RTrim(Mid(stringx, 1, MyLen)))
        End If
        SpaceRequired = (MyLen - lenx) / 2
        Print(1, Chr(18))
        ' Print leaves the position after the text, and a later TAB to a column already passed
        ' starts a new line, so the next centred line lands below this one.
        Print(1, TAB(SpaceRequired), stringx)
        stringx = ""
        MyLen = 80
        stringx = ""
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("bstno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("bstno").Value))
        End If
        ' The five spaces are added even when a number is empty. The trim below removes any left
        ' at either end.
        stringx = stringx & Space(5)
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("cstno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("cstno").Value))
        End If
        stringx = stringx & Space(5)
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("dlno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("dlno").Value))
        End If
        ' The second and third phones print only when the first is present.
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone1").Value))) > 0 Then
            stringx = stringx & Space(5)
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("phone1").Value))
            If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone2").Value))) > 0 Then
                stringx = stringx & "," & LTrim(RTrim(Mytable1000.Fields.Item("phone2").Value))
            End If
            If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone3").Value))) > 0 Then
                stringx = stringx & "," & LTrim(RTrim(Mytable1000.Fields.Item("phone3").Value))
            End If
        End If
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then
            stringx = LTrim(RTrim(Mid(stringx, 1, MyLen)))
        End If
        SpaceRequired = (MyLen - lenx) / 2
        Print(1, Chr(18))
        PrintLine(1, TAB(SpaceRequired), stringx)
        stringx = ""

        MyLen = 80

        stringx = Mytable1000.Fields.Item("nature").Value
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then
            stringx = Mid(stringx, 1, MyLen)
        End If
        SpaceRequired = (MyLen - lenx) / 2
        ' An empty line of business prints nothing, so no blank line is left.
        If Len(LTrim(RTrim(stringx))) > 0 Then
            Print(1, Chr(18))
            Print(1, TAB(SpaceRequired), stringx)
        End If
        stringx = ""
        MyLen = 80
        ' Leaves the printer in normal type for whatever follows.
        Print(1, Chr(18))
    End Sub
    ''' <summary>
    ''' Prints a letterhead down the left side, with only the line of business centred.
    ''' </summary>
    Public Sub CompanyHeadDosGeneralSide()
        'DOS PRINT
        On Error Resume Next
        Dim stringx As String
        Dim lenx As Object
        Dim MyLen As Short
        Dim SpaceRequired As Object
        MyLen = 45
        stringx = Mytable1000.Fields.Item("name").Value
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then
            stringx = LTrim(RTrim(Mid(stringx, 1, MyLen)))
        End If
        SpaceRequired = (MyLen - lenx) / 2
        PrintLine(1, Chr(18) & " ")
        Print(1, Chr(14))
        PrintLine(1, TAB(1), stringx)
        stringx = Mytable1000.Fields.Item("address1").Value
        ' Chr(18) ends wide type before the address.
        PrintLine(1, TAB(1), Chr(18) & stringx)
        stringx = ""
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("address2").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("address2").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("city").Value))) > 0 Then
            stringx = stringx & IIf(Len(stringx) > 0, ", ", "") & LTrim(RTrim(Mytable1000.Fields.Item("city").Value))
        End If
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("pincode").Value))) > 0 Then
            stringx = stringx & IIf(Len(stringx) > 0, " - ", "") & LTrim(RTrim(Mytable1000.Fields.Item("pincode").Value))
        End If
        If Len(LTrim(RTrim(stringx))) > 0 Then
            PrintLine(1, TAB(1), stringx)
        End If
        stringx = ""
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone1").Value))) > 0 Then
            stringx = stringx & Space(5)
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("phone1").Value))
            If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone2").Value))) > 0 Then
                stringx = stringx & "," & LTrim(RTrim(Mytable1000.Fields.Item("phone2").Value))
            End If
            If Len(LTrim(RTrim(Mytable1000.Fields.Item("phone3").Value))) > 0 Then
                stringx = stringx & "," & LTrim(RTrim(Mytable1000.Fields.Item("phone3").Value))
            End If
        End If
        ' Trimming drops the five spaces added before the first phone.
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > 0 Then
            Print(1, Chr(18))
            Print(1, TAB(1), stringx)
        End If

        stringx = ""

        MyLen = 80

        stringx = " "
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("bstno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("bstno").Value))
            ' Each number is printed without a line end, and the next TAB(1) is behind the current
            ' position, so each number starts a new line.
            Print(1, TAB(1), stringx)

        End If
        stringx = ""
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("cstno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("cstno").Value))
            Print(1, TAB(1), stringx)

        End If

        stringx = ""
        If Len(LTrim(RTrim(Mytable1000.Fields.Item("dlno").Value))) > 0 Then
            stringx = stringx & LTrim(RTrim(Mytable1000.Fields.Item("dlno").Value))
            Print(1, TAB(1), stringx)
        End If
        If lenx > MyLen Then
            stringx = LTrim(RTrim(Mid(stringx, 1, MyLen)))
        End If
        SpaceRequired = (MyLen - lenx) / 2
        stringx = ""

        MyLen = 80
        stringx = Mytable1000.Fields.Item("nature").Value
        stringx = LTrim(RTrim(stringx))
        lenx = Len(stringx)
        If lenx > MyLen Then stringx = Mid(stringx, 1, MyLen)
        SpaceRequired = (MyLen - lenx) / 2
        If Len(LTrim(RTrim(stringx))) > 0 Then
            Print(1, Chr(18))
            Print(1, TAB(SpaceRequired), stringx)
        End If
        stringx = ""
        MyLen = 80
        Print(1, Chr(18))
    End Sub

End Module
