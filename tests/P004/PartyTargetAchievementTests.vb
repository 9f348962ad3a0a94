Imports Xunit

' The party target achievement report (MR_PartyTargetAchievement_MAIN and its worker
' MR_PartyTargetAchievement), run as the Reports menu runs it.
Public Class PartyTargetAchievementTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into party (pcode,pname,accounttype) values (8,'SHYAM',1)",
        "insert into party (pcode,pname,accounttype) values (20,'ACME',2)",
        "insert into product (pno1,pname,groupname,company) values (3,'CROCIN','TABS',20)",
        "insert into product (pno1,pname,groupname,company) values (4,'DOLO','TABS',20)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    Private Sub Seed(ParamArray sql() As String)
        For Each s In sql
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Group wise: RAM and SHYAM each bought CROCIN and DOLO (group TABS) against targets of 10 each, all products unticked; RAM's TABS total comes before SHYAM's lines.</summary>
    <Fact>
    Public Sub GroupWiseTotalOfEachParty()
        Seed("insert into target (targetno,msrno,partytype,targetmonth) values (1,7,2,#12/01/2026#)",
             "insert into targetdetail (targetno,pno,quantity) values (1,'3',10)",
             "insert into targetdetail (targetno,pno,quantity) values (1,'4',10)",
             "insert into target (targetno,msrno,partytype,targetmonth) values (2,8,2,#12/01/2026#)",
             "insert into targetdetail (targetno,pno,quantity) values (2,'3',10)",
             "insert into targetdetail (targetno,pno,quantity) values (2,'4',10)",
             "insert into sale (invno,invdate,pcode,gross,type) values ('S1',#12/05/2026#,7,100,'SALE')",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S1',3,4,10,40)",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S1',4,6,10,60)",
             "insert into sale (invno,invdate,pcode,gross,type) values ('S2',#12/06/2026#,8,100,'SALE')",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S2',3,12,10,120)",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S2',4,1,10,10)")
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_PartyTargetAchievement_MAIN", Sub(x)
                                                                                           CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = False
                                                                                           ReportWindow.Accept(x)
                                                                                       End Sub)
        Assert.Contains("DOLO|10.0|6.0|4.0|0.0|" & vbLf & "Group Total|20.0|10.0|10.0|0.0|" & vbLf & "SHYAM|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Group wise: RAM's target is 30 of group TABS, against which he bought 4 CROCIN and 6 DOLO.</summary>
    <Fact>
    Public Sub TargetOfAGroup()
        Seed("insert into target (targetno,msrno,partytype,targetmonth) values (1,7,2,#12/01/2026#)",
             "insert into targetdetail (targetno,pno,groupname,quantity) values (1,'0','TABS',30)",
             "insert into sale (invno,invdate,pcode,gross,type) values ('S1',#12/05/2026#,7,100,'SALE')",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S1',3,4,10,40)",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values ('S1',4,6,10,60)")
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_PartyTargetAchievement_MAIN", Sub(x)
                                                                                           CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = False
                                                                                           ReportWindow.Accept(x)
                                                                                       End Sub)
        Assert.Contains("CROCIN|30.0|4.0|26.0|0.0|", ReportWindow.Shown(f))
    End Sub
End Class
