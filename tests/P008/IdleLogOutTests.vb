Imports Xunit
Imports PmsUserRightsNet4

' 008's idle log-out (JK_FrmTimerJK) over a main window logged in as programmer, whose idle time is
' 00:00: the log-in form it opens takes CLERK, whose rights must then be on the main window.
Public Class IdleLogOutTests
    <Fact>
    Public Sub LogInAfterIdleLogOutAppliesTheNewOperatorsRights()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p008i" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection, m As New Main, host As New MDIForm1
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb")
        con.Execute("update operator set IdleOutTime = '00:00' where UserName = 'programmer'")
        con.Execute("insert into operator (Sno, UserName, [Password]) values (5, 'CLERK', 'pw1')")
        con.Execute("insert into operatorright (Sno, Rights, FormName, MenuName, RightName) values (5, 'MDIForm1\Master Creation\Account \Account Master', 'MDIForm1', 'mnupartyent', '')")
        host.Show()
        m.LoadMain(con, host, "programmer")
        Dim before As Boolean = host.mnupartyent.Available
        ' The idle time comes from user32, which Mono reports missing in a message box.
        Modal.WhenShown("MessageBoxForm", Sub(f) f.Close())
        Modal.LogIn("CLERK", "pw1")
        Dim timer As New JK_FrmTimerJK
        Assert.True(timer.JK_StartTimer())
        Dim limit As Date = Now.AddSeconds(10)
        Do While host.mnupartyent.Available And Now < limit
            Application.DoEvents() : Threading.Thread.Sleep(20)
        Loop
        timer.Dispose()
        Assert.True(before)
        Assert.False(host.mnupartyent.Available)
    End Sub
End Class
