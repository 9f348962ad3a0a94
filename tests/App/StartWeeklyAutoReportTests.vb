Imports Xunit

' The start with 004's weekly automatic report set (its settings file under OPERATION\AutoReport):
' after log-in its report window is open in the main window, with the bill of three days ago.
Public Class StartWeeklyAutoReportTests
    <Fact>
    Public Sub WeeklyAutoReportWindowIsOpenAfterLogIn()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsauto" & Guid.NewGuid().ToString("N")), settings As String = dir & ".settings"
        Dim auto As String = IO.Path.Combine(Application.StartupPath, "OPERATION", "AutoReport"), seen As String = Nothing
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        IO.Directory.CreateDirectory(dir)
        IO.Directory.CreateDirectory(auto)
        IO.File.WriteAllText(IO.Path.Combine(auto, "SaleReportBillCopyByProductDatewise_Weekly.xml"), "<s><qtype>0</qtype></s>")
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into sale (invno,invdate,pcode,gross) values (21," & Date.Today.AddDays(-3).ToString("#MM\/dd\/yyyy#") & ",7,80)")
        con.Execute("insert into saledetail (invno,pno1,quantity,amount) values (21,3,2,80)")
        con.Close()
        Modal.LogIn("programmer", "pms")
        Modal.WhenShown("MDIForm1", Sub(f)
                                        If Not f.IsMdiContainer Then Exit Sub
                                        seen = String.Join(",", f.MdiChildren.OfType(Of PmsAcFrNet4.Form11JK).Where(Function(c) c.Visible).Select(Function(c) c.MSHFlexGrid1.get_TextMatrix(1, 0)))
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        IO.Directory.Delete(auto, True)
        IO.Directory.Delete(dir, True) : IO.File.Delete(settings)
        Assert.Equal("21", seen)
    End Sub
End Class
