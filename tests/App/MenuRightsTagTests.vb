Imports Xunit

' The rights that 008 writes into a menu item's Tag reach the window the start opens from
' that item. CLERK1 lacks Payment Voucher's Modify and Delete and Product's Entry; programmer lacks
' nothing.
Public Class MenuRightsTagTests
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pmsrights" & Guid.NewGuid().ToString("N"))
    Private ReadOnly con As New ADODB.Connection

    ''' <summary>Through the start's menu items as user: enters a voucher (narration RENT), opens it again to
    ''' modify its narration, then to delete it, and offers a new product. Gives the narration after Modify,
    ''' the voucher's rows after Delete and the products saved.</summary>
    Private Function Run(ByVal user As String, ByVal pwd As String) As String
        Dim settings As String = dir & ".settings", vno As String = "", seen As String = ""
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        Dim yes As New Timer With {.Interval = 50}
        AddHandler yes.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(m) m.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(m) m.DialogResult = DialogResult.Yes)
        Modal.LogIn(user, pwd)
        Modal.WhenShown("MDIForm1", Sub(f)
                                        Dim w = CType(f, PmsUserRightsNet4.MDIForm1)
                                        yes.Start()
                                        w.mnuvocmainent.PerformClick()
                                        Dim v As Form = w.ActiveMdiChild
                                        vno = Modal.Ctl(v, "Text1").Text
                                        For Each l As String() In {"Combo3|Dr|Text3|RAM TRADERS|Text4|500", "Combo3|Cr|Text3|CASH|Text5|500"}.Select(Function(x) x.Split("|"c))
                                            Fill(v, l)
                                            CType(Modal.Ctl(v, "Command4"), Button).PerformClick()
                                        Next
                                        Modal.Ctl(v, "Text15").Text = "RENT"
                                        CType(Modal.Ctl(v, "Command1"), Button).PerformClick()
                                        Modal.Ctl(v, "Text1").Text = vno
                                        Modal.Ctl(v, "Text15").Text = "RENT PAID"
                                        CType(Modal.Ctl(v, "Command1"), Button).PerformClick()
                                        seen = Value("select narration from voucher where mno='" & vno & "'")
                                        Modal.Ctl(v, "Text1").Text = vno
                                        CType(Modal.Ctl(v, "Command8"), Button).PerformClick()
                                        w.mnuprdent.PerformClick()
                                        Fill(w.ActiveMdiChild, "txtSname|FREIGHT INWARD|txtHsnNo|996511|txttaxplanName|GST 18|txtItc|ITC NOT ELIGIBLE|txtpcat|GST APPLICABLE".Split("|"c))
                                        CType(Modal.Ctl(w.ActiveMdiChild, "BtnAccept"), Button).PerformClick()
                                        yes.Stop()
                                        Array.ForEach(w.MdiChildren, Sub(c) c.Dispose())
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Return seen & "|" & Value("select count(*) from voucher where mno='" & vno & "'") & "|" & Value("select count(*) from productserve")
    End Function

    ''' <summary>Types the values into the boxes: name, value, name, value...</summary>
    Private Shared Sub Fill(ByVal f As Form, ByVal pairs As String())
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Modal.Ctl(f, pairs(i)).Text = pairs(i + 1)
        Next
    End Sub

    Private Function Value(ByVal sql As String) As String
        Dim rs As New ADODB.Recordset
        rs.Open(sql, con, ADODB.CursorTypeEnum.adOpenStatic)
        Return If(rs.EOF, "", rs.Fields(0).Value & "")
    End Function

    <Fact>
    Public Sub ClerkEntersButCannotModifyOrDeleteAVoucherNorAddAProductAndProgrammerCan()
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        For Each s As String In {"insert into groupaccount (groupaccno,groupname) values (16,'CASH IN HAND')", "insert into party (pcode,pname,accounttype) values (11,'RAM TRADERS',2)", "insert into party (pcode,pname,accounttype) values (12,'CASH',16)",
                                 "insert into operator (Sno, UserName, [Password], [group]) values (2, 'CLERK1', 'c1', 0)"}.Concat(
                                 {"mnuvocmainent|Modify", "mnuvocmainent|Delete", "mnuprdent|Entry"}.Select(Function(r) "insert into operatorright (Sno, Rights, FormName, MenuName, RightName) values (2, 'MDIForm1\" & r.Replace("|", "\") & "', 'MDIForm1', '" & r.Replace("|", "', '") & "')"))
            con.Execute(s)
        Next
        Assert.Equal("RENT|1|0", Run("CLERK1", "c1"))
        Assert.Equal("RENT PAID|0|1", Run("programmer", "pms"))
    End Sub
End Class
