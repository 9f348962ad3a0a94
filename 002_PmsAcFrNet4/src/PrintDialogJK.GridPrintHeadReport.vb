Option Strict Off
Option Explicit On
Partial Friend Class PrintDialogJK
    Inherits System.Windows.Forms.Form

    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Option14 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Prints target's Label3 title centred on 70 columns when PrintSize is 1, otherwise 120.
    ''' Returns the lines printed: 0 for a blank title, else 1 or 2.
    ''' </summary>
    Function GridPrintHeadReport(ByRef target As Object, ByRef PrintSize As Object) As Object

        On Error Resume Next
        Dim c As Object
        Dim s As String
        Dim s1 As Object, s2 As Object
        Print(1, Chr(18))
        s = LTrim(RTrim(target.Label3.Text))
        c = 0
        If PrintSize = 1 Then
            If Len(s) > 0 Then
                If Len(s) > 70 Then
                    ' A title longer than the width splits after width-1 characters plus "-": 100
                    ' characters give 69 and "-", then the remaining 31 centred.
                    s1 = AlignCentre(Mid(s, 1, 69), 70) + "-"
                    s2 = AlignCentre(Mid(s, 70), 70)
                    Print(1, TAB(1), Chr(14))
                    PrintLine(1, Chr(15) & s1 & Chr(18))
                    c = c + 1
                    Print(1, TAB(1), Chr(14))
                    PrintLine(1, Chr(15) & s2)
                    c = c + 1
                Else
                    s1 = AlignCentre(s, 70)
                    Print(1, Chr(14))
                    PrintLine(1, Chr(15) & s1)
                    c = c + 1
                End If
            End If
        Else
            If Len(s) > 0 Then
                If Len(s) > 120 Then
                    s1 = AlignCentre(Mid(s, 1, 119), 120) + "-"
                    s2 = AlignCentre(Mid(s, 120), 120)
                    Print(1, TAB(1), Chr(14))
                    PrintLine(1, Chr(15) & s1 & Chr(18))
                    c = c + 1
                    Print(1, TAB(1), Chr(14))
                    PrintLine(1, Chr(15) & s2)
                    c = c + 1
                Else
                    s1 = AlignCentre(s, 120)
                    Print(1, TAB(1), Chr(14))
                    PrintLine(1, Chr(15) & s1)
                    c = c + 1
                End If
            End If
        End If
        ' Errors are skipped, so c counts lines attempted, not lines written.
        GridPrintHeadReport = c

    End Function

    ''' <summary>
    ''' CheckedChanged also fires when Option14 is cleared, enabling the field then too.
    ''' </summary>
    Private Sub Option14_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option14.CheckedChanged
        PrintDialogLoadWindows(Me, Option14.Tag)
        Label4.Enabled = True
        Text4.Enabled = True
    End Sub

    Private Sub Option15_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option15.CheckedChanged
    End Sub

End Class
