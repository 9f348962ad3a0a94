Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access

Partial Module Module3
    
    ''' <summary>
    ''' Returns the heading as one string of printer codes and text, built from the current row of
    ''' mytable1000. PrintSize 1 selects the 80-column layout. Any other value, including an empty
    ''' one, selects the 136-column layout.
    ''' </summary>
    Public Function CompanyHeadDosGeneralReportNew(ByRef PrintSize As Object) As Object
        ' Errors are swallowed, so a field that cannot be read as text leaves tStr1 holding its
        ' earlier value. Each later block clears tStr1 first, so that case gives an empty line,
        ' which is then skipped.
        On Error Resume Next
        Dim HeadStr As String
        Dim TmpLineLen As Object
        Dim NLines As Integer
        Dim tStr1 As String
        Dim ll As Short
        Dim x As Integer
        Dim y As Integer

        If PrintSize = 1 Then

            ' The name prints at double width, so it gets half of the 80 columns: 40 characters.
            ll = 40

            tStr1 = mytable1000.Fields("name").Value
            tStr1 = LTrim(RTrim(tStr1))
            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            ' Chr(18) cancels condensed mode and Chr(14) turns on double width for one line. The
            ' name line is always emitted, even when the name is empty.
            HeadStr = Chr(18)
            NLines = NLines + 1
            HeadStr = HeadStr & Chr(14)
            HeadStr = HeadStr & tStr1 & Chr(13)
            NLines = NLines + 1

            tStr1 = ""
            ll = 80

            tStr1 = mytable1000.Fields("nature").Value
            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = Mid(tStr1, 1, ll)
            End If

            y = (ll - x) / 2

            ' A line that is empty after trimming is left out, and NLines is not counted for it.
            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If

            tStr1 = ""
            ll = 80

            tStr1 = mytable1000.Fields("address1").Value

            If Len(LTrim(RTrim(mytable1000.Fields("address2").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("address2").Value))
            End If
            If Len(LTrim(RTrim(mytable1000.Fields("city").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("city").Value))
            End If
            If Len(LTrim(RTrim(mytable1000.Fields("pincode").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("pincode").Value))
            End If
            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If

            tStr1 = ""
            ll = 80

            tStr1 = ""
            If Len(LTrim(RTrim(mytable1000.Fields("bstno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("bstno").Value))
            End If
            ' The three-space gaps are added whether or not the numbers exist, and the trim below
            ' strips the leading and trailing ones. With bstno empty, cstno "C1" and dlno "D1",
            ' the result is "C1   D1". With all three empty and no phone1, the line is dropped.
            tStr1 = tStr1 & Space(3)
            If Len(LTrim(RTrim(mytable1000.Fields("cstno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("cstno").Value))
            End If
            tStr1 = tStr1 & Space(3)
            If Len(LTrim(RTrim(mytable1000.Fields("dlno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("dlno").Value))
            End If
            ' phone2 and phone3 appear only when phone1 is present, each joined by a comma.
            If Len(LTrim(RTrim(mytable1000.Fields("phone1").Value))) > 0 Then
                tStr1 = tStr1 & Space(3)
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("phone1").Value))
                If Len(LTrim(RTrim(mytable1000.Fields("phone2").Value))) > 0 Then
                    tStr1 = tStr1 & "," & LTrim(RTrim(mytable1000.Fields("phone2").Value))
                End If
                If Len(LTrim(RTrim(mytable1000.Fields("phone3").Value))) > 0 Then
                    tStr1 = tStr1 & "," & LTrim(RTrim(mytable1000.Fields("phone3").Value))
                End If
            End If

            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If

        Else

            ' The wide layout uses 136 columns, so the double-width name gets half of them: 68
            ' characters.
            ll = 68

            tStr1 = mytable1000.Fields("name").Value
            tStr1 = LTrim(RTrim(tStr1))
            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            HeadStr = HeadStr & Chr(18) & " "
            NLines = NLines + 1
            HeadStr = HeadStr & Chr(14)
            HeadStr = HeadStr & tStr1 & Chr(13)
            NLines = NLines + 1

            tStr1 = ""
            ll = 136

            tStr1 = mytable1000.Fields("nature").Value
            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = Mid(tStr1, 1, ll)
            End If

            y = (ll - x) / 2

            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If

            tStr1 = ""
            ll = 136

            tStr1 = mytable1000.Fields("address1").Value

            If Len(LTrim(RTrim(mytable1000.Fields("address2").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("address2").Value))
            End If
            If Len(LTrim(RTrim(mytable1000.Fields("city").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("city").Value))
            End If
            If Len(LTrim(RTrim(mytable1000.Fields("pincode").Value))) > 0 Then
                tStr1 = LTrim(RTrim(tStr1)) & IIf(Len(LTrim(RTrim(tStr1))) > 0, ", ", "") & LTrim(RTrim(mytable1000.Fields("pincode").Value))
            End If
            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If

            tStr1 = ""
            ll = 136

            tStr1 = ""
            If Len(LTrim(RTrim(mytable1000.Fields("bstno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("bstno").Value))
            End If
            tStr1 = tStr1 & Space(3)
            If Len(LTrim(RTrim(mytable1000.Fields("cstno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("cstno").Value))
            End If
            tStr1 = tStr1 & Space(3)
            If Len(LTrim(RTrim(mytable1000.Fields("dlno").Value))) > 0 Then
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("dlno").Value))
            End If
            If Len(LTrim(RTrim(mytable1000.Fields("phone1").Value))) > 0 Then
                tStr1 = tStr1 & Space(3)
                tStr1 = tStr1 & LTrim(RTrim(mytable1000.Fields("phone1").Value))
                If Len(LTrim(RTrim(mytable1000.Fields("phone2").Value))) > 0 Then
                    tStr1 = tStr1 & "," & LTrim(RTrim(mytable1000.Fields("phone2").Value))
                End If
                If Len(LTrim(RTrim(mytable1000.Fields("phone3").Value))) > 0 Then
                    tStr1 = tStr1 & "," & LTrim(RTrim(mytable1000.Fields("phone3").Value))
                End If
            End If

            tStr1 = LTrim(RTrim(tStr1))

            x = Len(tStr1)
            If x > ll Then
                tStr1 = LTrim(RTrim(Mid(tStr1, 1, ll)))
            End If

            y = (ll - x) / 2

            If Len(LTrim(RTrim(tStr1))) > 0 Then
                HeadStr = HeadStr & Chr(18)
                HeadStr = HeadStr & tStr1 & Chr(13)
                NLines = NLines + 1
            End If
        End If

        CompanyHeadDosGeneralReportNew = HeadStr

    End Function
    
End Module
