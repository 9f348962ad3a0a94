Imports Xunit
Imports PmsUserRightsNet4

' 008's pick list ends with Hide: the windows the modal dialog disabled take input again.
Public Class OperatorGroupPickHideTests
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub GroupPickLeavesTheUserFormAndMainWindowEnabled()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p008pick" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection, m As New Main, host As New MDIForm1
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb")
        con.Execute("insert into operatorgroup (Sno, GroupName) values (2, 'STAFF')")
        host.Show()
        m.LoadMain(con, host, "")
        m.ShowOperatorEntry(con, "", host)
        Dim f As Form = Application.OpenForms("Sk_FrmOperatorJK")
        Modal.WhenShown("SK_FrmSelectionJK", Sub(d) Raise(Modal.Ctl(d, "MSHFlexGrid1"), "OnKeyPress", New KeyPressEventArgs(ChrW(13))))
        Raise(Modal.Ctl(f, "Text5"), "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("STAFF", Modal.Ctl(f, "Text5").Text)
        Assert.True(f.Enabled)
        Assert.True(host.Enabled)
    End Sub
End Class
