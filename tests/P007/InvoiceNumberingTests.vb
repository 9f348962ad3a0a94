Imports System.Data.OleDb
Imports Xunit

' 007's invoice numbering (invnolist in the vat database, reservations in xxx, sale) run through
' the OleDb facade on two small database files made here.
Public Class InvoiceNumberingTests
    Implements IDisposable
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p007" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String, vatCs As String

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
        cs = MakeDb("pms1.mdb", "pms.sql")
        vatCs = MakeDb("pmsvat1.mdb", "pmsvat.sql")
        ' 007 keeps its connections open between calls: a test before this one may have left them on its own files.
        Call New belteRel.Main().DisposeOleCon()
    End Sub

    ' A database file made from the project's schema script (schema/ at the top of the tree).
    Private Function MakeDb(name As String, script As String) As String
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, name), SchemaScript(script))
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\" & name & ";Jet OLEDB:Database Password=x"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : IO.Directory.Delete(dir, True) : Catch : End Try
    End Sub

    Private Function Run(conStr As String, sql As String) As DataTable
        Dim t As New DataTable
        Using da As New OleDbDataAdapter(sql, conStr)
            da.Fill(t)
        End Using
        Return t
    End Function

    Private Sub Exec(conStr As String, sql As String)
        Using c As New OleDbConnection(conStr)
            c.Open()
            Call New OleDbCommand(sql, c).ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub ReservesLowestFreeNumberThenAcceptDatesIt()
        Exec(vatCs, "insert into invnolist (invno,SeriesName,csno,invdate,usingstatus) values ('A1','A',1,#01/05/2024#,1)")
        Exec(vatCs, "insert into invnolist (invno,SeriesName,csno) values ('A2','A',2)")
        Exec(vatCs, "insert into invnolist (invno,SeriesName,csno) values ('A3','A',3)")
        Dim m As New belteRel.Main()
        Try
            m.InitializeSession(cs, vatCs, "op1", #6/1/2024#, #10:00:00 AM#, False, 0)
            Assert.Equal("A2", m.pmsGenerateInvoiceNoString(cs, vatCs, "A", "01/06/2024", "W1"))
            Dim r = Run(vatCs, "select usingstatus, windowid from invnolist where invno='A2'").Rows(0)
            Assert.Equal(2, CInt(r(0)))
            Assert.Equal("W1", r(1))
            Dim x = Run(cs, "select Sno, loggedinuser from xxx")
            Assert.Equal(1, x.Rows.Count)
            Assert.Equal("saleA2", x.Rows(0)(0))
            Assert.Equal("op1", x.Rows(0)(1))

            m.JK_AcceptSale("A2")
            r = Run(vatCs, "select usingstatus, invdate from invnolist where invno='A2'").Rows(0)
            Assert.Equal(1, CInt(r(0)))
            Assert.Equal(#6/1/2024#, CDate(r(1)))
            Assert.Equal(0, Run(cs, "select * from xxx").Rows.Count)
        Finally
            m.DisposeOleCon()
        End Try
    End Sub

    <Fact>
    Public Sub RejectReturnsTheNumberToTheFreePool()
        Exec(vatCs, "insert into invnolist (invno,SeriesName,csno) values ('A7','A',7)")
        Dim m As New belteRel.Main()
        Try
            Assert.Equal("A7", m.pmsGenerateInvoiceNoString(cs, vatCs, "A", "01/06/2024", "W2"))
            m.JK_RejectSale("A7")
            Dim r = Run(vatCs, "select usingstatus, windowid from invnolist where invno='A7'").Rows(0)
            Assert.Equal(0, CInt(r(0)))
            Assert.True(IsDBNull(r(1)))
            Assert.Equal(0, Run(cs, "select * from xxx").Rows.Count)
            ' Free again, so the next request gets the same number.
            Assert.Equal("A7", m.pmsGenerateInvoiceNoString(cs, vatCs, "A", "01/06/2024", "W3"))
        Finally
            m.DisposeOleCon()
        End Try
    End Sub

    <Fact>
    Public Sub EmptyListIsToppedUpFromTheLastSale()
        Exec(cs, "insert into sale (invno,SeriesName,csno,invdate) values ('B7','B',7,#01/05/2024#)")
        Dim m As New belteRel.Main()
        Try
            Assert.Equal("B8", m.pmsGenerateInvoiceNoString(cs, vatCs, "B", "01/06/2024", "W1"))
            ' One sale a day: four times the peak plus one numbers, 8 to 12.
            Dim t = Run(vatCs, "select invno from invnolist order by csno")
            Assert.Equal({"B8", "B9", "B10", "B11", "B12"}, t.Rows.Cast(Of DataRow)().Select(Function(x) CStr(x(0))).ToArray())
        Finally
            m.DisposeOleCon()
        End Try
    End Sub
End Class
