Imports Xunit
Imports PmsUserRightsNet4

' From the start: Reports > Manufacturing Reports > Reports > Listing Register > Intimation Slip.
' The type is ticked in 013's pick list by a mouse click on its box (xdotool clicks the display);
' the tick stays and, Accept clicked, the report lists that type's slip only.
Public Class PickListClickTests
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pms24" & Guid.NewGuid().ToString("N"))
    Private ReadOnly settings As String = dir & ".settings"

    Public Sub New()
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pmsM1.accdb"), SchemaScript("pmsM.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pmsM1.accdb")
        con.Execute("insert into ISliptype (Sno,Sname) values (1,'QC')")
        con.Execute("insert into ISliptype (Sno,Sname) values (2,'RM')")
        con.Execute("insert into ISlip (Sno,Sdate,Pno1,SampleQty,Type) values (4,#4/20/2024#,1,2,'1')")
        con.Execute("insert into ISlip (Sno,Sdate,Pno1,SampleQty,Type) values (5,#4/21/2024#,1,3,'2')")
        con.Close()
    End Sub

    ''' <summary>Clicks the display at this point, as the mouse does.</summary>
    Private Shared Sub Click(ByVal at As Point)
        Diagnostics.Process.Start("xdotool", "mousemove " & at.X & " " & at.Y & " click 1").WaitForExit()
        For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
    End Sub

    <Fact>
    Public Sub MouseClickTicksThePickListBoxOnce()
        Dim rows As String = ""
        Modal.LogIn("programmer", "pms")
        Modal.WhenShown("SK_FrmDateDialog", Sub(d)
                                                Modal.Ctl(d, "MaskedTextBox1").Text = "05/04/2024"
                                                Modal.Ctl(d, "MaskedTextBox2").Text = "30/04/2024"
                                                d.Hide()
                                            End Sub)
        Modal.WhenShown("JK_FrmCusparty", Sub(p)
                                              Dim g = CType(Modal.Ctl(p, "DataGridView1"), DataGridView)
                                              Dim r = g.GetCellDisplayRectangle(0, 0, False)
                                              Click(g.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)))
                                              Dim ok = Modal.Ctl(p, "Command1")
                                              Click(ok.PointToScreen(New Point(ok.Width \ 2, ok.Height \ 2)))
                                          End Sub)
        Modal.WhenShown("MDIForm1", Sub(f)
                                        Dim m = CType(f, MDIForm1)
                                        m.mnureport.DropDownItems("mnurptmfg").PerformClick()
                                        Dim w = CType(m.MdiChildren.Last(), GaldaNex.pmsdisplayMfgNew)
                                        w.IntimationSlipToolStripMenuItem1.PerformClick()
                                        For Each x As DataGridViewRow In w.dg.Rows
                                            rows &= x.Cells(0).Value & ";"
                                        Next
                                        Application.Exit()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Assert.Equal(";QC;4;;", rows)
    End Sub
End Class
