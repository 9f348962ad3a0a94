Imports System.Data.OleDb
Imports Xunit

' 007's pmsPartyInfo: the party balance fetched in the background for a label, on a company
' database made from the project's schema script.
Public Class BackgroundPartyBalanceTests
    Implements IDisposable
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p007" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String

    ''' <summary>A label as the host passes it: something with a Caption.</summary>
    Public Class Lbl
        Public Property Caption As String
    End Class

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), SchemaScript("pms.sql"))
        cs = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb;Jet OLEDB:Database Password=x"
        Using c As New OleDbConnection(cs)
            c.Open()
            Call New OleDbCommand("insert into party (pcode,pname,accounttype,dropening) values (7,'RAM STORES',1,100)", c).ExecuteNonQuery()
            Call New OleDbCommand("insert into party (pcode,pname,accounttype,cropening) values (8,'CIPLA LTD',2,250)", c).ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : IO.Directory.Delete(dir, True) : Catch : End Try
    End Sub

    ''' <summary>A second party asked for while the first one's balance is still being fetched: the label shows the second party's balance (its 250 Cr. opening on the year's first day), not the first's.</summary>
    <Fact>
    Public Sub ASecondPartyAskedForWhileFetchingShowsItsOwnBalance()
        Dim p As New belteRel.pmsPartyInfo, first As New Lbl, second As New Lbl
        Dim a As Long = 7, b As Long = 8, d As Date = #4/1/2026#
        p.ReturnBalanceBGW(a, d, cs, first)
        p.ReturnBalanceBGW(b, d, cs, second)
        Dim until As Date = Now.AddSeconds(20)
        Do While (p.retBalance Is Nothing OrElse p.bgwReturnBalance.IsBusy) AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.Equal("250.00 Cr.", p.retBalance)
        Assert.Equal("250.00 Cr.", second.Caption)
    End Sub
End Class
