Imports System.Data.OleDb

''' <summary>
''' The 013 report window pmsdisplayMfgNew on a manufacturing file and its company file made in a
''' folder of their own (with PARACETAMOL, TABLET and STARCH, RAW when asked), named in the
''' connection string with "\" as the start names them; its menu items are clicked as a user would.
''' </summary>
Public MustInherit Class MfgWindowTest
    Implements IDisposable
    Protected ReadOnly Dir As String = IO.Path.GetFullPath("mfg" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Protected ReadOnly cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & (Dir & "/pmsM1.accdb").Replace("/", "\")
    Protected ReadOnly mainCs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & (Dir & "/pms1.accdb").Replace("/", "\")
    Protected ReadOnly f As GaldaNex.pmsdisplayMfgNew
    ''' <summary>Whether Run ticks the pick list's processing box.</summary>
    Protected Processing As Boolean

    Protected Sub New(Optional products As Boolean = True)
        IO.Directory.CreateDirectory(Dir)
        JetStandIn.Jet.CreateDatabase(Dir & "/pmsM1.accdb", SchemaScript("pmsM.sql"))
        JetStandIn.Jet.CreateDatabase(Dir & "/pms1.accdb", SchemaScript("pms.sql"))
        If products Then Exec(mainCs, "insert into Product (pno1,pname,Groupname) values (1,'PARACETAMOL','TABLET'); insert into Product (pno1,pname,Groupname) values (2,'STARCH','RAW')")
        Call New GaldaNex.ReportEssMfg().InitializeConString(mainCs, cs)
        f = New GaldaNex.pmsdisplayMfgNew
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        OleDbConnection.ReleaseObjectPool()
        IO.Directory.Delete(Dir, True)
    End Sub

    Protected Shared Sub Exec(conStr As String, sql As String)
        Using c As New OleDbConnection(conStr)
            c.Open()
            For Each s As String In sql.Split(";"c)
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Protected Function Rows() As List(Of String)
        Return f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value & ""))).ToList()
    End Function

    ''' <summary>Clicks a menu item of the report window.</summary>
    Protected Sub Click(item As String)
        CType(f.GetType().GetProperty(item, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(f), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>Answers the next n nested pick lists: ticks just the rows of these texts, and the processing box when Processing.</summary>
    Protected Sub Pick(n As Integer, ParamArray ticks() As String)
        Modal.WhenShown("JK_FrmCusparty", Sub(p)
                                              For Each g As String In {"DataGridView1", "DataGridView2", "DataGridView3", "DataGridView4"}
                                                  For Each r As DataGridViewRow In CType(Modal.Ctl(p, g), DataGridView).Rows
                                                      r.Cells(0).Value = ticks.Contains(r.Cells(1).Value & "")
                                                  Next
                                              Next
                                              CType(Modal.Ctl(p, "Check1"), CheckBox).Checked = Processing
                                              If n > 1 Then Pick(n - 1, ticks)
                                              CType(Modal.Ctl(p, "Command1"), Button).PerformClick()
                                          End Sub)
    End Sub

    ''' <summary>Clicks a menu item, answering its date dialog (when dates are given) and its pick list (when texts to tick are given, see Pick).</summary>
    Protected Sub Run(item As String, d1 As String, d2 As String, ParamArray ticks() As String)
        If d1 IsNot Nothing Then Modal.Dates(d1, d2)
        If ticks.Length > 0 Then Pick(1, ticks)
        Click(item)
    End Sub
End Class
