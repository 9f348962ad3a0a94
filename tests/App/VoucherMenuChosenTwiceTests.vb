Imports Xunit

' Payment Voucher chosen again while its window is open says so, and the open window
' still saves its voucher.
Public Class VoucherMenuChosenTwiceTests
    <Fact>
    Public Sub VoucherChosenAgainLeavesTheOpenWindowSaving()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsvoucher" & Guid.NewGuid().ToString("N")), settings As String = dir & ".settings", vno As String = ""
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into party (pcode,pname,accounttype) values (11,'RAM TRADERS',2)")
        con.Execute("insert into party (pcode,pname,accounttype) values (12,'CASH',16)")
        Dim yes As New Timer With {.Interval = 50}
        AddHandler yes.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(m) m.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(m) m.DialogResult = DialogResult.Yes)
        Modal.LogIn("programmer", "pms")
        Modal.WhenShown("MDIForm1", Sub(f)
                                        Dim w = CType(f, PmsUserRightsNet4.MDIForm1)
                                        yes.Start()
                                        w.mnuvocmainent.PerformClick()
                                        w.mnuvocmainent.PerformClick()
                                        Dim v As Form = w.ActiveMdiChild
                                        vno = Modal.Ctl(v, "Text1").Text
                                        For Each l As String() In {"Dr|RAM TRADERS|Text4|500", "Cr|CASH|Text5|500"}.Select(Function(x) x.Split("|"c))
                                            Modal.Ctl(v, "Combo3").Text = l(0)
                                            Modal.Ctl(v, "Text3").Text = l(1)
                                            Modal.Ctl(v, l(2)).Text = l(3)
                                            CType(Modal.Ctl(v, "Command4"), Button).PerformClick()
                                        Next
                                        CType(Modal.Ctl(v, "Command1"), Button).PerformClick()
                                        yes.Stop()
                                        Array.ForEach(w.MdiChildren, Sub(c) c.Dispose())
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Dim rs As New ADODB.Recordset
        rs.Open("select count(*) & '|' & sum(d.dramount) & '|' & max(p.debit) from voucherdetail d, party p where d.mno='" & vno & "' and p.pcode=11", con, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal("2|500|500", rs.Fields(0).Value & "")
    End Sub
End Class
