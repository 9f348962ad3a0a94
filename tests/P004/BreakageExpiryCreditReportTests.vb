Imports Xunit

' The Outstanding menu's Credit Report (Breakage/Expiry) (CreditReportBreakExp and its worker
' au_CreditReportBreakExp), run as the Reports menu runs it.
Public Class BreakageExpiryCreditReportTests
    Private ReadOnly t As New P002Db()
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The run is written to the user log under the operator who ran it ("op"), not under a report date.</summary>
    <Fact>
    Public Sub RunIsLoggedUnderItsOperator()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        ReportWindow.Run(f, t.Con.ConnectionString, "CreditReportBreakExp")
        Dim c As New ADODB.Connection, rs As New ADODB.Recordset
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        rs.Open("select username from userlog", c, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal("op", rs.Fields(0).Value)
        c.Close()
    End Sub

    ''' <summary>Breakage Expiry Party: RAM STORES returns 2 of a product broken, SHYAM 3 of the same; each party's row shows its own quantity.</summary>
    <Fact>
    Public Sub PartyBreakageShowsEachPartysOwnQuantity()
        For Each s In {"insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (8,'SHYAM',1)",
                       "insert into product (pno1,pname,pack1,pack2) values (3,'PARACETAMOL','1','10')",
                       "insert into credit (creditno,creditdate,pcode) values ('C1',#12/05/2026#,7)", "insert into creditdetail (creditno,pno1,quantity,amount,status) values ('C1',3,2,20,'B')",
                       "insert into credit (creditno,creditdate,pcode) values ('C2',#12/06/2026#,8)", "insert into creditdetail (creditno,pno1,quantity,amount,status) values ('C2',3,3,30,'B')"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "BreakageReportParty_Main")
        Assert.Equal({"2", "3"}, ReportWindow.Shown(f).Split(ChrW(10)).Where(Function(r) r.Contains("|PARACETAMOL|")).Select(Function(r) r.Split("|"c)(3)))
    End Sub
End Class
