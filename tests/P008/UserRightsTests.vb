Imports Xunit
Imports PmsUserRightsNet4

' 008 on a database made from schema/pms.sql: rights saved through the user and group forms as
' denied items, applied by Main.LoadMain to the host's main menu (MDIForm1); the pick lists the
' user form opens; the log-in form; Sk_GetMenuRight locking an entry form's button.
Public Class UserRightsTests
    Private ReadOnly con As New ADODB.Connection
    Private ReadOnly m As New Main
    Private ReadOnly host As New MDIForm1

    Public Sub New()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p008" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), SchemaScript("pms.sql"))
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb")
        con.Execute("insert into company (name) values ('C')")
        con.Execute("insert into parameter (comboascdsc) values (1)")
        con.Execute("insert into operatorgroup (Sno, GroupName) values (2, 'STAFF')")
        host.Show()
        m.LoadMain(con, host, "")
    End Sub

    ''' <summary>The menu as it stands after LoadMain logs the operator in on a fresh main window.</summary>
    Private Function LogIn(ByVal user As String) As MDIForm1
        Dim w As New MDIForm1
        m.LoadMain(con, w, user)
        Return w
    End Function

    Private Shared Sub Deny(ByVal nodes As TreeNodeCollection, ByVal menuName As String, Optional ByVal rightName As String = "")
        For Each n As TreeNode In nodes
            If CStr(n.Tag) = menuName And (rightName = "" Or n.Text = rightName) Then n.Checked = False
            Deny(n.Nodes, menuName, rightName)
        Next
    End Sub

    ''' <summary>The form of that name shown last (earlier tests' forms stay open).</summary>
    Private Shared Function Shown(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form).Last(Function(x) x.Name = name)
    End Function

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub OperatorSavedWithDeniedItemsHasThemHiddenAtLogIn()
        m.ShowOperatorEntry(con, "", host)
        Dim f As Form = Shown("Sk_FrmOperatorJK")
        Modal.Ctl(f, "Text2").Text = "CLERK"
        Modal.Ctl(f, "Text3").Text = "pw1"
        Modal.Ctl(f, "Text4").Text = "pw1"
        Modal.Ctl(f, "Text5").Text = "STAFF"
        Modal.Ctl(f, "Text8").Text = "2"
        Dim tree As TreeView = Modal.Ctl(f, "TreeView1")
        Deny(tree.Nodes, "mnupartyent")
        Deny(tree.Nodes, "mnusaleent", "Entry")
        CType(Modal.Ctl(f, "Command2"), Button).PerformClick()

        Dim w As MDIForm1 = LogIn("CLERK")
        Assert.False(w.mnupartyent.Available)
        Assert.True(w.mnuaccmaster.Available)
        Assert.Contains("Entry", CStr(w.mnusaleent.Tag))
        Assert.DoesNotContain("Modify", CStr(w.mnusaleent.Tag))
        Assert.True(w.mnusaleent.Available)
    End Sub

    <Fact>
    Public Sub GroupPickedFromTheSelectionListByTyping()
        con.Execute("insert into operatorgroup (Sno, GroupName) values (3, 'ACCOUNTS')")
        m.ShowOperatorEntry(con, "", host)
        Dim f As Form = Shown("Sk_FrmOperatorJK")
        Modal.WhenShown("SK_FrmSelectionJK", Sub(d)
                                                 Dim grid As Control = Modal.Ctl(d, "MSHFlexGrid1")
                                                 Raise(grid, "OnKeyPress", New KeyPressEventArgs("S"c))
                                                 Raise(grid, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                                             End Sub)
        Raise(Modal.Ctl(f, "Text5"), "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("STAFF", Modal.Ctl(f, "Text5").Text)
        Assert.Equal("2", Modal.Ctl(f, "Text8").Text)
    End Sub

    <Fact>
    Public Sub F2ListPicksAnOperatorIntoTheUserForm()
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (5, 'CLERK', 'pw1', 2)")
        m.ShowOperatorEntry(con, "CLERK", host)
        Dim f As Form = Shown("Sk_FrmOperatorJK")
        Modal.WhenShown("SK_FrmMulticolSelectionJK", Sub(d)
                                                         Dim grid As Control = Modal.Ctl(d, "MSHFlexGrid1")
                                                         Raise(grid, "OnKeyPress", New KeyPressEventArgs("5"c))
                                                         Raise(grid, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                                                     End Sub)
        Raise(Modal.Ctl(f, "Text1"), "OnKeyUp", New KeyEventArgs(Keys.F2))
        Assert.Equal("5", Modal.Ctl(f, "Text1").Text)
        Assert.Equal("CLERK", Modal.Ctl(f, "Text2").Text)
    End Sub

    <Fact>
    Public Sub GroupDenialReachesItsMember()
        m.ShowOperatorGroupEntry(con, host)
        Dim f As Form = Shown("Sk_FrmOperatorGroupJK")
        Dim no As String = Modal.Ctl(f, "Text1").Text
        Modal.Ctl(f, "Text2").Text = "CASHIERS"
        Deny(CType(Modal.Ctl(f, "TreeView1"), TreeView).Nodes, "mnupartyent")
        CType(Modal.Ctl(f, "Command2"), Button).PerformClick()
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (7, 'MEMBER', 'pw', " & Val(no) & ")")

        Dim w As MDIForm1 = LogIn("MEMBER")
        Assert.False(w.mnupartyent.Available)
        Assert.True(w.mnuaccmaster.Available)
    End Sub

    <Fact>
    Public Sub LogInTakesTheRightPasswordOnly()
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (5, 'CLERK', 'pw1', 2)")
        Dim f As New JK_FrmLogOutInJK
        Dim refused As String = "", openAfterRefusal As Boolean
        Modal.WhenShown("JK_FrmLogOutInJK", Sub(d)
                                                f.Text1.Text = "CLERK"
                                                f.Text2.Text = "pw2"
                                                f.Command1.PerformClick()
                                                refused = f.Label3.Text
                                                openAfterRefusal = f.Visible
                                                f.Text2.Text = "pw1"
                                                f.Command1.PerformClick()
                                            End Sub)
        Assert.Equal(DialogResult.OK, f.ShowDialog())
        Assert.Equal("Invalid Password ???", refused)
        Assert.True(openAfterRefusal)
    End Sub

    <Fact>
    Public Sub DeniedEntryLocksAcceptOnTheEntryForm()
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (5, 'CLERK', 'pw1', 2)")
        con.Execute("insert into operatorright (Sno, Rights, FormName, MenuName, RightName) values (5, 'MDIForm1\&Sale\New / Edit\Entry', 'MDIForm1', 'mnusaleent', 'Entry')")
        Dim w As MDIForm1 = LogIn("CLERK")
        Dim entry As New Form, box As New GroupBox
        Dim accept As New Button With {.Text = "&Accept"}, modify As New Button With {.Text = "&Modify"}
        box.Controls.Add(accept) : box.Controls.Add(modify) : entry.Controls.Add(box)
        Sk_ModOperator.Sk_GetMenuRight(w.mnusaleent, entry)
        Assert.False(accept.Enabled)
        Assert.True(modify.Enabled)
    End Sub
End Class
