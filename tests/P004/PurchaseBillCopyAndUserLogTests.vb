Imports Xunit

' The Purchase menu's single product bill copy (PurchaseReportBillCopyByProductSingle_Main) and the
' User Log report (UserlogrecordRectype_Main) of ReportTelvilioNet, run as the Reports menu runs them.
Public Class PurchaseBillCopyAndUserLogTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')",
        "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,gross) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total) values ('5',3,'B1',50,25,1250)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    Private ReadOnly stack As Object(,) = New Object(100, 20) {}

    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As Object
        Return RunOn(New RalbeNix.ReportTelvilioNet, f, t.Con.ConnectionString, entry, stack, answers)
    End Function

    ''' <summary>Bill by single product: rejecting the product / invoice type dialog runs no report and records no history.</summary>
    <Fact>
    Public Sub RejectingTheSingleProductDialogRunsNoReport()
        Dim r = Run("PurchaseReportBillCopyByProductSingle_Main", Sub(x) CType(Modal.Ctl(x, "Command2"), Button).PerformClick())
        Assert.Null(r)
        Assert.Null(stack(1, 0))
    End Sub

    ''' <summary>User Log: the report's one history entry comes back to the menu (depth 1), not Nothing and not a second entry.</summary>
    <Fact>
    Public Sub UserLogReturnsItsOneHistoryEntry()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        Dim c As New ADODB.Connection
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        c.Execute("insert into userlog (username,udate,utime,rtype,recno) values ('programmer',#12/10/2026#,#10:00:00#,'Sale Entry','11')")
        c.Close()
        Dim r = Run("UserlogrecordRectype_Main")
        Assert.NotNull(r)
        Assert.Equal(1, CInt(r("1")))
        Assert.StartsWith("User Log Report|PMS|", CStr(stack(1, 0)))
        Assert.Null(stack(2, 0))
    End Sub

    ''' <summary>Modified User Log over a user whose name has an apostrophe (D'SOUZA): the user's entry is listed, the report does not hang.</summary>
    <Fact>
    Public Sub ModifiedUserLogListsAUserWhoseNameHasAnApostrophe()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        Dim c As New ADODB.Connection
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        c.Execute("insert into userlog (username,udate,utime,rtype,recno) values ('D''SOUZA',#12/10/2026#,#10:00:00#,'Sale Entry','11')")
        c.Close()
        Run("UserlogrecordRectype_Main", Sub(x)
                                             Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                             g.set_TextMatrix(1, 1, "0") : g.set_TextMatrix(2, 1, "1")
                                             Accept(x)
                                         End Sub)
        Assert.Equal("D'SOUZA|Sale Entry", f.MSHFlexGrid1.get_TextMatrix(3, 1) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 3))
    End Sub
End Class
