Imports System.Data.OleDb

' A company database (and its vat database) made from the schema scripts for 012's tests.
Public Class P012Db
    Implements IDisposable
    Public ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p012" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Cs As String, VatCs As String

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
        Cs = MakeDb("pms1.mdb", "pms.sql")
        VatCs = MakeDb("pmsvat1.mdb", "pmsvat.sql")
    End Sub

    Private Function MakeDb(name As String, script As String) As String
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(Dir, name), SchemaScript(script))
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Dir & "\" & name & ";Jet OLEDB:Database Password=x"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : IO.Directory.Delete(Dir, True) : Catch : End Try
    End Sub

    Public Function Rows(sql As String, Optional conStr As String = Nothing) As DataTable
        Dim t As New DataTable
        Using da As New OleDbDataAdapter(sql, If(conStr, Cs))
            da.Fill(t)
        End Using
        Return t
    End Function

    Public Sub Exec(ParamArray sqls() As String)
        Using c As New OleDbConnection(Cs)
            c.Open()
            For Each s In sqls
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub
End Class
