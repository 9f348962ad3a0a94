Imports Xunit

' The Outstanding menu's Credit Report (Breakage/Expiry) (CreditReportBreakExp and its worker
' au_CreditReportBreakExp), run as the Reports menu runs it.
Public Class BreakageExpiryCreditReportTests
    Private ReadOnly t As New P002Db()
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The run is written to the user log under the operator who ran it ("op"), not under a report date.</summary>
    <Fact>
    Public Sub RunIsLoggedUnderItsOperator()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        ReportWindow.Run(f, t.Con.ConnectionString, "CreditReportBreakExp")
        Dim c As New ADODB.Connection, rs As New ADODB.Recordset
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        rs.Open("select username from userlog", c, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal("op", rs.Fields(0).Value)
        c.Close()
    End Sub
End Class
