Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO.StringReader

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Writes to file number 1, which the caller must have open, from the current record of
    ''' Mytable1000.
    ''' </summary>
    Public Sub CompanyHeadDosGeneral_NEEDNOT121017()
        On Error Resume Next


        Dim tmpstr As String
        Dim lenth As Short
        Dim SpcLeft As Object
        Dim TabPos As Object
        lenth = 45
        tmpstr = CStr(Mytable1000.Fields("name").Value)

        tmpstr = LTrim(RTrim(tmpstr))
        SpcLeft = Len(tmpstr)
        If SpcLeft > lenth Then
            tmpstr = LTrim(RTrim(Mid(tmpstr, 1, lenth)))
        End If

        ' Centring within 45 columns: a 25-character name gives TabPos (45 - 25) / 2 = 10.
        TabPos = (lenth - SpcLeft) / 2

        PrintLine(1, Chr(18) & " ")
        Print(1, Chr(14))
        PrintLine(1, TAB(TabPos), tmpstr)
        ' Clearing tmpstr matters because On Error Resume Next skips a failing field read, leaving
        ' tmpstr as it was. Cleared, it stays empty instead of carrying the previous line.
        tmpstr = ""

        lenth = 80

        tmpstr = CStr(Mytable1000.Fields("nature").Value)
        tmpstr = LTrim(RTrim(tmpstr))
        SpcLeft = Len(tmpstr)
        If SpcLeft > lenth Then
            tmpstr = Mid(tmpstr, 1, lenth)
        End If
        TabPos = (lenth - SpcLeft) / 2
        ' The business line is printed only when not empty; the address and number lines are
        ' always printed.
        If Len(LTrim(RTrim(tmpstr))) > 0 Then
            Print(1, Chr(18))
            Print(1, TAB(TabPos), tmpstr)
        End If
        tmpstr = ""

        lenth = 80

        tmpstr = CStr(Mytable1000.Fields("address1").Value)
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))) > 0 Then
            tmpstr = tmpstr & " " & LTrim(RTrim(CStr(Mytable1000.Fields("address2").Value)))
        End If
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))) > 0 Then
            tmpstr = tmpstr & " " & LTrim(RTrim(CStr(Mytable1000.Fields("city").Value)))
        End If
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))) > 0 Then
            tmpstr = tmpstr & " " & LTrim(RTrim(CStr(Mytable1000.Fields("pincode").Value)))
        End If
        tmpstr = LTrim(RTrim(tmpstr))
        SpcLeft = Len(tmpstr)
        If SpcLeft > lenth Then
            tmpstr = LTrim(RTrim(Mid(tmpstr, 1, lenth)))
        End If
        TabPos = (lenth - SpcLeft) / 2
        Print(1, Chr(18))
        Print(1, TAB(TabPos), tmpstr)
        tmpstr = ""
        lenth = 80

        tmpstr = ""
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))) > 0 Then
            tmpstr = tmpstr + LTrim(RTrim(CStr(Mytable1000.Fields("bstno").Value)))
        End If
        ' The 3-space gap is always added, even when a number is empty; gaps at the ends are
        ' trimmed further down.
        tmpstr = tmpstr + Space(3)
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))) > 0 Then
            tmpstr = tmpstr + LTrim(RTrim(CStr(Mytable1000.Fields("cstno").Value)))
        End If
        tmpstr = tmpstr + Space(3)
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))) > 0 Then
            tmpstr = tmpstr + LTrim(RTrim(CStr(Mytable1000.Fields("dlno").Value)))
        End If

        ' Phones are added only when phone1 is filled; phone2 and phone3 are ignored without it.
        If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))) > 0 Then
            tmpstr = tmpstr + Space(3)
            tmpstr = tmpstr + LTrim(RTrim(CStr(Mytable1000.Fields("phone1").Value)))
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))) > 0 Then
                tmpstr = tmpstr & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone2").Value)))
            End If
            If Len(LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))) > 0 Then
                tmpstr = tmpstr & "," & LTrim(RTrim(CStr(Mytable1000.Fields("phone3").Value)))
            End If
        End If
        tmpstr = LTrim(RTrim(tmpstr))
        SpcLeft = Len(tmpstr)
        If SpcLeft > lenth Then
            tmpstr = LTrim(RTrim(Mid(tmpstr, 1, lenth)))
        End If
        TabPos = (lenth - SpcLeft) / 2
        Print(1, Chr(18))
        PrintLine(1, TAB(TabPos), tmpstr)
        Print(1, Chr(18))
    End Sub

    Public Function AllTrim_NEEDNOT121017(ByRef TXT As Object) As Object
        On Error Resume Next


        ' If TXT cannot be converted, the error is skipped and Nothing is returned.
        AllTrim_NEEDNOT121017 = VB.LTrim(VB.RTrim(CStr(TXT)))

    End Function

    Public Function AllTrimT_NEEDNOT121017(ByRef TXT As Object) As Object
        On Error Resume Next


        ' Str adds a leading space to non-negative numbers (5 gives " 5"), which the trims remove,
        ' giving "5".
        AllTrimT_NEEDNOT121017 = VB.LTrim(VB.RTrim(Str(TXT)))

    End Function
    ''' <summary>
    ''' Fills Tabs and tval from index 1 with the enabled columns of Mytable900, at most 4, so both
    ''' arrays need at least 5 elements. Returns the count, sorted left to right.
    ''' </summary>
    Function ProdColumnHeaderAccount(ByRef Tabs() As Short, ByRef tval() As String) As Object
        On Error Resume Next

        Dim sno As New VB6.FixedLengthString(7)
        Dim productcol As New VB6.FixedLengthString(10)
        Dim amounrate As New VB6.FixedLengthString(9)
        Dim qtycol As New VB6.FixedLengthString(8)
        Dim unitcol As New VB6.FixedLengthString(6)
        Dim free As New VB6.FixedLengthString(5)
        Dim batchcol As New VB6.FixedLengthString(11)
        Dim expdatecol As New VB6.FixedLengthString(11)

        Dim k As Object
        Dim datuk As Object
        Dim ctr As Object
        Dim javk As Object
        Dim rs As Object
        Dim tvallen As Object
        Dim tmpchar As Object
        Dim i As Object
        Dim j As Object
        Dim datchar As Object
        Dim q As Object
        Dim cnt As Object
        Dim ck As Object
        Dim ctr5 As Object
        Dim tmptab As Object
        Dim tmptval As Object
        Dim ctr1 As Object
        datuk = 0
        ctr = 0
        rs = 0
        ck = 0
        k = 0
        i = 0
        tvallen = 0
        datchar = 0
        q = 0
        tmpchar = 0
        javk = 0
        ctr5 = 0
        ctr1 = 0
        cnt = 0

        With Mytable900
            If .Fields("sno").Value = True Then
                cnt = cnt + 1
                Tabs(cnt) = .Fields("snocol").Value
                If Len(LTrim(RTrim(CStr(Mytable900.Fields("snoprint").Value)))) > 0 Then
                    tval(cnt) = LTrim(RTrim(CStr(Mytable900.Fields("snoprint").Value)))
                Else
                    ' A blank caption still takes its slot, as a single space.
                    tval(cnt) = " "
                End If
            End If
            If .Fields("product").Value = True Then
                cnt = cnt + 1
                Tabs(cnt) = .Fields("productcol").Value
                If Len(LTrim(RTrim(CStr(Mytable900.Fields("productprint").Value)))) > 0 Then
                    tval(cnt) = LTrim(RTrim(CStr(Mytable900.Fields("productprint").Value)))
                Else
                    tval(cnt) = " "
                End If
            End If
            If .Fields("amountrate").Value = True Then
                cnt = cnt + 1
                Tabs(cnt) = .Fields("amountratecol").Value
                If Len(LTrim(RTrim(CStr(Mytable900.Fields("amountrateprint").Value)))) > 0 Then
                    ' Captions of up to 7 characters are right-aligned in 9 characters by RSet,
                    ' e.g. "Rate" becomes "     Rate". Longer captions are passed through
                    ' unpadded.
                    If Len(LTrim(RTrim(CStr(Mytable900.Fields("amountrateprint").Value)))) <= Len(sno.Value) Then
                        amounrate.Value = RSet(LTrim(RTrim(CStr(Mytable900.Fields("amountrateprint").Value))), Len(amounrate.Value))
                        tval(cnt) = amounrate.Value
                    Else
                        tval(cnt) = LTrim(RTrim(CStr(Mytable900.Fields("amountrateprint").Value)))
                    End If
                Else
                    tval(cnt) = " "
                End If
            End If
            If .Fields("netsaleamount").Value = True Then
                cnt = cnt + 1
                Tabs(cnt) = .Fields("netsaleamountcol").Value
                If Len(LTrim(RTrim(CStr(Mytable900.Fields("netsaleamountprint").Value)))) > 0 Then
                    If Len(LTrim(RTrim(CStr(Mytable900.Fields("netsaleamountprint").Value)))) <= Len(sno.Value) Then
                        amounrate.Value = RSet(LTrim(RTrim(CStr(Mytable900.Fields("netsaleamountprint").Value))), Len(amounrate.Value))
                        tval(cnt) = amounrate.Value
                    Else
                        tval(cnt) = LTrim(RTrim(CStr(Mytable900.Fields("netsaleamountprint").Value)))
                    End If
                Else
                    tval(cnt) = " "
                End If
            End If

        End With

        Dim passNo

        ' Bubble sort on column position; tval is swapped with Tabs so each caption stays with its
        ' column. Strict > keeps equal positions in their enable order. With 0 or 1 columns the
        ' loop does not run.
        For passNo = 1 To cnt - 1
            For j = 1 To cnt - passNo
                If Tabs(j) > Tabs(j + 1) Then
                    tmptab = Tabs(j)
                    Tabs(j) = Tabs(j + 1)
                    Tabs(j + 1) = tmptab
                    tmptval = tval(j)
                    tval(j) = tval(j + 1)
                    tval(j + 1) = tmptval
                End If
            Next j
        Next passNo

        ProdColumnHeaderAccount = cnt
    End Function

    
End Module
