Imports Xunit
Imports PmsUserRightsNet4

' The start's Sub Main on a company file with a group STAFF (no Quick Sale), its member CLERK (no
' Account Master) and BOSS (no Modify of the sale invoice): switching user, the Operator Group
' window over the main window, 005's Run value and the "True" start that opens the recent item.
Public Class StartSwitchUserAndAutoStartTests
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsusers" & Guid.NewGuid().ToString("N"))
    Private ReadOnly settings As String = dir & ".settings"
    Private ReadOnly con As New ADODB.Connection

    Public Sub New()
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into operatorgroup (Sno, GroupName) values (1, 'STAFF')")
        con.Execute("insert into operatorgroupright (Sno, Rights, FormName, MenuName, RightName) values (1, 'MDIForm1\Sale\Quick Sale', 'MDIForm1', 'mnuQuickSale', '')")
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (2, 'CLERK', 'p1', 1)")
        con.Execute("insert into operatorright (Sno, Rights, FormName, MenuName, RightName) values (2, 'MDIForm1\Master Creation\Account \Account Master', 'MDIForm1', 'mnupartyent', '')")
        con.Execute("insert into operator (Sno, UserName, [Password], [group]) values (3, 'BOSS', 'p2', 0)")
        con.Execute("insert into operatorright (Sno, Rights, FormName, MenuName, RightName) values (3, 'MDIForm1\Sale\Invoice\New / Edit\Modify', 'MDIForm1', 'mnusaleent', 'Modify')")
    End Sub

    ''' <summary>Answers the next log-in form with that operator.</summary>
    Private Shared Sub LogInAs(ByVal user As String, ByVal pwd As String)
        Modal.LogIn(user, pwd)
    End Sub

    ''' <summary>Starts the program logged in as user; act runs on the main window, which then closes.</summary>
    Private Shared Sub Start(ByVal args As String(), ByVal user As String, ByVal pwd As String, ByVal act As Action(Of MDIForm1))
        LogInAs(user, pwd)
        Modal.WhenShown("MDIForm1", Sub(f)
                                        act(CType(f, MDIForm1))
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main(args)
    End Sub

    ''' <summary>Quick Sale, Account Master, Services shown, and the sale invoice's rights Tag.</summary>
    Private Shared Function Menu(ByVal w As MDIForm1) As String
        Return String.Join(" ", w.mnuQuickSale.Available, w.mnupartyent.Available, w.mnuservice.Available, w.mnusaleent.Tag)
    End Function

    <Fact>
    Public Sub SwitchingUserShowsExactlyTheNewOperatorsRights()
        Dim seen As New List(Of String)
        Start({settings}, "CLERK", "p1", Sub(w)
                                               seen.Add(Menu(w))
                                               LogInAs("BOSS", "p2") : w.mnuutlchangeuser.PerformClick()
                                               seen.Add(Menu(w))
                                               LogInAs("programmer", "pms") : w.mnuutlchangeuser.PerformClick()
                                               seen.Add(Menu(w))
                                           End Sub)
        Assert.Equal({"False False False ", "True True True Modify", "True True True "}, seen)
    End Sub

    <Fact>
    Public Sub OperatorGroupWindowLeavesTheOperatorsRightsApplied()
        Dim seen As String = "", favorite As Boolean = True, opened As Boolean
        Start({settings}, "CLERK", "p1", Sub(w)
                                               w.mnuutlusernew.DropDownItems("mnuutlusergroup").PerformClick()
                                               opened = w.MdiChildren.Any(Function(c) c.Name = "Sk_FrmOperatorGroupJK")
                                               seen = Menu(w)
                                               favorite = w.mnuFavorite.Available
                                           End Sub)
        Assert.True(opened)
        Assert.Equal("False False False ", seen)
        Assert.False(favorite)
    End Sub

    <Fact>
    Public Sub RunValueFollowsStartPmsAsSystemStart()
        Dim run As String = "Software\Microsoft\Windows\CurrentVersion\Run", values As New List(Of Object)
        con.Execute("update parameter set StartPmsAsSystemStart = True")
        Start({settings}, "programmer", "pms", Sub(w) values.Add(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(run).GetValue("Pms")))
        con.Execute("update parameter set StartPmsAsSystemStart = False")
        Start({settings}, "programmer", "pms", Sub(w) values.Add(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(run).GetValue("Pms")))
        Assert.Equal({IO.Path.Combine(Pms.StartUp.Home, "Pms.exe") & " True", Nothing}, values)
    End Sub

    <Fact>
    Public Sub TrueStartTakesTheFirstStartsSettingsAndOpensTheRecentItem()
        Dim children As New List(Of String)
        Start({settings}, "programmer", "pms", Sub(w) w.mnuaccmaster.PerformClick())
        Start({"True"}, "programmer", "pms", Sub(w) children.AddRange(w.MdiChildren.Select(Function(c) c.GetType().Name)))
        Assert.Equal(dir, Pms.StartUp.DataFolder)
        Assert.Equal({"JK_FrmPartyModificationJK"}, children)
    End Sub
End Class
