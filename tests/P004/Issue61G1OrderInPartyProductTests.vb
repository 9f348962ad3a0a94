Imports Xunit

' Issue 61's mends to the Order In party/product report (PartyProductByOrderIn, ReportEssNet.43),
' run as the Reports menu runs it (PartyProductByOrderIn_Main) over December 2026.
Public Class Issue61G1OrderInPartyProductTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Two products named ALPHA (packs 1 X 10 and 1 X 20) both ordered by RAM; only the second is sold: each row shows its own issue.</summary>
    <Fact>
    Public Sub IssueStaysWithItsProductOfTheSameName()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,pack1,pack2,saleable) values (3,'ALPHA','1','10',true)", "insert into product (pno1,pname,pack1,pack2,saleable) values (4,'ALPHA','1','20',true)",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,3,10,5)",
            "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,20,5)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/06/2026#,7)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',4,8,5)")
        ' The report type dialog and the party/product dialog are both accepted as they come (all).
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main")
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("ALPHA|1 X 10|10|0|10|50.00|0.00|50.00|0|5|", s)
        Assert.Contains("ALPHA|1 X 20|20|8|12|100.00|40.00|60.00|0|5|", s)
    End Sub
End Class
