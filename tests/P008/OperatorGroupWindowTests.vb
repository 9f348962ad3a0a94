Imports Xunit
Imports PmsUserRightsNet4

' 008's Operator Group window as the Utility menu opens it
' (Main.ShowOperatorGroupEntry) over 008's copy of the main menu, on a database made from
' schema/pms.sql; the group's member then logs in (Main.LoadMain).
Public Class OperatorGroupWindowTests
    Private ReadOnly con As New ADODB.Connection
    Private ReadOnly m As New Main
    Private ReadOnly host As New MDIForm1

    Public Sub New()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p008group" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), SchemaScript("pms.sql"))
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb")
        con.Execute("insert into company (name) values ('C')")
        con.Execute("insert into parameter (comboascdsc) values (1)")
        host.Show()
        m.LoadMain(con, host, "")
    End Sub

    Private Shared Function Node(ByVal nodes As TreeNodeCollection, ByVal menuName As String) As TreeNode
        For Each n As TreeNode In nodes
            If CStr(n.Tag) = menuName Then Return n
            Dim c As TreeNode = Node(n.Nodes, menuName)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    ''' <summary>Utility > Other > Loyality Privilage Program > Card Type Master sits four levels
    ''' down: the group window lists it, and once it is unticked for the group, the member logging
    ''' in no longer has it, while Choice Master beside it stays.</summary>
    <Fact>
    Public Sub FourthLevelItemDeniedToAGroupIsHiddenFromItsMember()
        m.ShowOperatorGroupEntry(con, host)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Name = "Sk_FrmOperatorGroupJK")
        Dim no As String = Modal.Ctl(f, "Text1").Text
        Modal.Ctl(f, "Text2").Text = "LOYALTY DESK"
        Dim item As TreeNode = Node(CType(Modal.Ctl(f, "TreeView1"), TreeView).Nodes, "mnuCardTypeMaster")
        Assert.NotNull(item)
        item.Checked = False
        CType(Modal.Ctl(f, "Command2"), Button).PerformClick()
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (8, 'DESK', 'pw', " & Val(no) & ")")

        Dim w As New MDIForm1
        m.LoadMain(con, w, "DESK")
        Assert.False(w.mnuCardTypeMaster.Available)
        Assert.True(w.mnuChoiceMaster.Available)
    End Sub

    ''' <summary>Opening the window reserves the next group number in XXX for this computer, with
    ''' the time of the reservation, which the two-hour check of another computer reads back.</summary>
    <Fact>
    Public Sub NumberReservedOnOpeningTheWindowKeepsTheTimeOfDay()
        Dim before As Date = TimeOfDay
        m.ShowOperatorGroupEntry(con, host)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Name = "Sk_FrmOperatorGroupJK")
        Dim rs As New ADODB.Recordset
        rs.Open("select [Time] from XXX where Sno = 'OperatorGroup" & Modal.Ctl(f, "Text1").Text & "'", con, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal(1, rs.RecordCount)
        Dim stored As Date = CDate(rs.Fields(0).Value)
        rs.Close()
        Assert.InRange(stored.TimeOfDay, before.TimeOfDay.Subtract(TimeSpan.FromSeconds(1)), TimeOfDay.TimeOfDay.Add(TimeSpan.FromSeconds(1)))
    End Sub
End Class
