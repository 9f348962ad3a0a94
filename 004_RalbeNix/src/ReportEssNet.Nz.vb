Imports Microsoft.VisualBasic
Partial Public Class ReportEssNet
    Private Function Nz(ByVal value As Object, Optional ByVal defaultValue As Integer = 0)
        ' Only DBNull gets the default; Nothing and other values return unconverted.
        If IsDBNull(value) Then
            Return defaultValue
        Else
            Return value
        End If
    End Function
End Class
