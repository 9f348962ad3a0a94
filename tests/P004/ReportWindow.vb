' 002's report window as 004's report entries fill it.
Public Module ReportWindow
    ''' <summary>The grid's rows under its header, each cell followed by "|" and each row by a line feed.</summary>
    Public Function Shown(f As PmsAcFrNet4.Form11JK) As String
        Shown = ""
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            For j As Integer = 0 To f.MSHFlexGrid1.Cols - 1
                Shown &= f.MSHFlexGrid1.get_TextMatrix(i, j) & "|"
            Next
            Shown &= vbLf
        Next
    End Function
End Module
