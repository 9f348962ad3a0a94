#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports AxMSHierarchicalFlexGridLib.AxMSHierarchicalFlexGrid
Imports Microsoft.VisualBasic.FileSystem

#End Region

Partial Module Module3

    ''' <summary>
    ''' Writes the letterhead to file number 1, which the caller must already have open, from the
    ''' current record of Mytable1000. A PrintSize of 1 selects the 80-column layout, and any other
    ''' value selects 136 columns.
    ''' </summary>
    Function CompanyHeadDosGeneralReport(ByRef PrintSize As Object) As Object
        ' Any failing statement, such as CStr on a null field, is skipped and printing carries on
        ' with the next line.
        On Error Resume Next
        Dim strname As String
        Dim maxcolumn As Short
        Dim temp, columnno As Object
        If PrintSize = 1 Then
            ' The name is printed in enlarged type, so its line holds half the columns of the
            ' other lines: 40 here and 68 in the wide layout.
            maxcolumn = 40
            strname = CStr(Mytable1000.Fields("name").Value)
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            ' Centring uses the trimmed length, so a 20-character name starts at column (40 - 20)
            ' / 2 = 10.
            columnno = (maxcolumn - temp) / 2
            PrintLine(1, Chr(18) + " ")
            Print(1, Chr(14))
            PrintLine(1, TAB(columnno), strname)
            strname = ""

            maxcolumn = 80
            strname = CStr(Mytable1000.Fields("nature").Value)
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = Mid(strname, 1, maxcolumn)
            columnno = (maxcolumn - temp) / 2
            ' A blank line of business prints nothing, but the address line below is always
            ' printed.
            If Len(LTrim(RTrim(strname))) > 0 Then
                Print(1, Chr(18))
                ' Print leaves the line open. TAB moves the address to a new line only when its
                ' column is left of the current print position.
                Print(1, TAB(columnno), strname)
            End If
            strname = ""
            maxcolumn = 80
            strname = CStr(Mytable1000.Fields("address1").Value)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            columnno = (maxcolumn - temp) / 2
            Print(1, Chr(18))
            Print(1, TAB(columnno), strname)
            strname = ""
            maxcolumn = 80
            strname = ""
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))
            ' The three-space gaps stay even when a number is blank, because the trims below only
            ' remove spaces at the ends.
            strname = strname & Space(3)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))
            strname = strname & Space(3)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))
            ' The second and third phone numbers appear only when phone1 is filled in.
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))) > 0 Then
                strname = strname & Space(3)
                strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))
                If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))) > 0 Then strname = strname & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))
                If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))) > 0 Then strname = strname & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))
            End If
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            columnno = (maxcolumn - temp) / 2
            Print(1, Chr(18))
            PrintLine(1, TAB(columnno), strname)

        Else
            maxcolumn = 68
            strname = CStr(Mytable1000.Fields("name").Value)
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            ' A 30-character name starts at column (68 - 30) / 2 = 19.
            columnno = (maxcolumn - temp) / 2
            PrintLine(1, Chr(18) + " ")
            Print(1, Chr(14))
            PrintLine(1, TAB(columnno), strname)
            strname = ""
            maxcolumn = 136
            strname = CStr(Mytable1000.Fields("nature").Value)
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = Mid(strname, 1, maxcolumn)
            columnno = (maxcolumn - temp) / 2
            If Len(LTrim(RTrim(strname))) > 0 Then
                Print(1, Chr(18))
                Print(1, TAB(columnno), strname)
            End If
            strname = ""
            maxcolumn = 136
            strname = CStr(Mytable1000.Fields("address1").Value)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))) > 0 Then strname = strname & ", " & LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            columnno = (maxcolumn - temp) / 2
            Print(1, Chr(18))
            Print(1, TAB(columnno), strname)
            strname = ""
            maxcolumn = 136
            strname = ""
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))
            strname = strname & Space(3)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))
            strname = strname & Space(3)
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))) > 0 Then strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))) > 0 Then
                strname = strname & Space(3)
                strname = strname & LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))
                If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))) > 0 Then strname = strname & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))
                If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))) > 0 Then strname = strname & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))
            End If
            strname = LTrim(RTrim(strname))
            temp = Len(strname)
            If temp > maxcolumn Then strname = LTrim(RTrim(Mid(strname, 1, maxcolumn)))
            columnno = (maxcolumn - temp) / 2
            Print(1, Chr(18))
            PrintLine(1, TAB(columnno), strname)

        End If
        Print(1, Chr(18))
    End Function
End Module
