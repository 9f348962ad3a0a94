Imports GaldaNex.common

Public Class MDIParent1
    Private m_ChildFormNumber As Integer = 0

    Private pmsdisplayMfgNew As GaldaNex.pmsdisplayMfgNew
    Private Sub MDIParent1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are skipped here, so the window still loads and shows the report screen even when
        ' the database cannot be opened.
        On Error Resume Next
        Dbopen()
        common.LoginOperator = "programmer"
        ' One instance is made at startup and reused by menu reopens until it is closed.
        pmsdisplayMfgNew = New GaldaNex.pmsdisplayMfgNew
        mnuProductionSection_Click(sender, e)
    End Sub


    Public Sub Dbopen()
        On Error Resume Next

        common.WArea = My.Application.Info.DirectoryPath
        common.File = common.WArea + "\PMS1"
        common.FileMfg = common.WArea + "\PMSM1"

        ' With the program folder C:\App, this opens C:\App\PMS1.accdb.
        common.ADOStrcnn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + common.File + ".accdb;Persist Security Info=False"
        ' The manufacturing file is only stored as a connection string, not opened here.
        common.PmsConMfg = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + common.FileMfg + ".accdb;Persist Security Info=False"

        ' Closing first keeps a repeated call from leaving the old connection open when it is
        ' replaced.
        If common.G_Con.State = ADODB.ObjectStateEnum.adStateOpen Then common.G_Con.Close()
        common.G_Con = New ADODB.ConnectionClass
        common.G_Con.Open(common.ADOStrcnn, "", "", -1)
        Exit Sub
        Resume Next
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub mnuProductionSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProductionSection.Click
        On Error Resume Next
        If pmsdisplayMfgNew.IsDisposed Then pmsdisplayMfgNew = New GaldaNex.pmsdisplayMfgNew
        pmsdisplayMfgNew.MdiParent = Me
        pmsdisplayMfgNew.Frame2.Visible = False
        pmsdisplayMfgNew.Combo1.Visible = False
        pmsdisplayMfgNew.Show()
        pmsdisplayMfgNew.BringToFront()
    End Sub

    Private Sub EXITToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EXITToolStripMenuItem1.Click
        Me.Close()
    End Sub
End Class
