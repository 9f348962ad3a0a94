Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2


    ''' <summary>
    ''' ByRef, so a blocked apostrophe zeroes the caller's key as well as the result.
    ''' </summary>
    Function KeyValidateCreteria(ByRef Intkeyvalue As Short) As Short

        On Error Resume Next

        Dim strInvalidChar As String

        strInvalidChar = ""
        ' Append more characters here to block them too.
        strInvalidChar = strInvalidChar & "'"
        If InStr(strInvalidChar, Chr(Intkeyvalue)) > 0 Then
            Intkeyvalue = 0
        End If
        KeyValidateCreteria = Intkeyvalue
    End Function

End Module
