Namespace AdvancedReport
Public Class AdvancedReportDataCollector

    ''' <summary>
    ''' When maxRows is above zero, only the first maxRows rows from record 0 are loaded. Fill opens
    ''' and closes the connection itself.
    ''' </summary>
    Public Function Fill(connectionString As String, sqlText As String, maxRows As Integer) As DataTable
        Dim table As New DataTable("AdvancedReport")

        Using connection As New System.Data.OleDb.OleDbConnection(connectionString)
            Using adapter As New System.Data.OleDb.OleDbDataAdapter(sqlText, connection)
                If maxRows > 0 Then
                    adapter.Fill(0, maxRows, New DataTable() {table})
                Else
                    adapter.Fill(table)
                End If
            End Using
        End Using

        Return table
    End Function

End Class
End Namespace
