Imports Xunit

' The start program's own Sub Main on a fresh data folder: the databases are made from the schema,
' 008's log-in form refuses a wrong password and takes the default operator, and the main window
' (008's MDIForm1) opens with its menu.
Public Class StartTests
    <Fact>
    Public Sub LogsInRefusingAWrongPasswordAndOpensTheMainMenu()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsapp" & Guid.NewGuid().ToString("N"))
        Dim settings As String = dir & ".settings"
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        Dim refused As String = Nothing, menu As New List(Of String)
        Modal.WhenShown("JK_FrmLogOutInJK", Sub(f)
                                                Modal.Ctl(f, "Text1").Text = "programmer"
                                                Modal.Ctl(f, "Text2").Text = "wrong"
                                                CType(Modal.Ctl(f, "Command1"), Button).PerformClick()
                                                If f.Visible Then refused = Modal.Ctl(f, "Label3").Text
                                                Modal.Ctl(f, "Text2").Text = "pms"
                                                CType(Modal.Ctl(f, "Command1"), Button).PerformClick()
                                                If f.DialogResult <> DialogResult.OK Then f.DialogResult = DialogResult.Cancel
                                            End Sub)
        Modal.WhenShown("MDIForm1", Sub(f)
                                        If f.IsMdiContainer Then menu.AddRange(CType(f, PmsUserRightsNet4.MDIForm1).MainMenu1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Assert.Equal("Invalid Password ???", refused)
        Assert.Equal("programmer", Pms.StartUp.LoginOperator)
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "pmsur1.accdb")))
        Assert.Contains("&Sale", menu)
        Assert.Contains("Utilit&Y", menu)
        IO.Directory.Delete(dir, True)
        IO.File.Delete(settings)
    End Sub
End Class
