Imports Xunit

' The Order In party/product reports (PartyProductByOrderIn and MR_PendingPartyProductOrderIn) and
' the Order Vs Sale worker (MR_PartyProductByOrderInIncludingNonSettledProduct), run as the Reports
' menu runs them (PartyProductByOrderIn_Main) over December 2026.
Public Class OrderInPartyProductReportTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Two products named ALPHA (packs 1 X 10 and 1 X 20, rate 5) both ordered by RAM; only the second is sold (8).</summary>
    Private Shared Function TwoAlphas() As P002Db
        Return New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,pack1,pack2,saleable) values (3,'ALPHA','1','10',true)", "insert into product (pno1,pname,pack1,pack2,saleable) values (4,'ALPHA','1','20',true)",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,3,10,5)",
            "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,20,5)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/06/2026#,7)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',4,8,5)")
    End Function

    ''' <summary>Both dialogs accepted as they come (all parties and products): each ALPHA row shows its own issue.</summary>
    <Fact>
    Public Sub IssueStaysWithItsProductOfTheSameName()
        Dim t = TwoAlphas()
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main")
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("ALPHA|1 X 10|10|0|10|50.00|0.00|50.00|0|5|", s)
        Assert.Contains("ALPHA|1 X 20|20|8|12|100.00|40.00|60.00|0|5|", s)
    End Sub

    ''' <summary>The same with "PENDING ORDER ONLY" ticked (the options grid's row 3): each ALPHA row shows its own issue.</summary>
    <Fact>
    Public Sub PendingOnlyIssueStaysWithItsProductOfTheSameName()
        Dim t = TwoAlphas()
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main", AddressOf ReportWindow.Accept, Sub(d)
                                                                                                                  Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid3")
                                                                                                                  g.set_TextMatrix(3, 1, "1")
                                                                                                                  ReportWindow.Accept(d)
                                                                                                              End Sub)
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("ALPHA|1 X 10|10|0|10|", s)
        Assert.Contains("ALPHA|1 X 20|20|8|12|", s)
    End Sub

    ''' <summary>The report type answered "Order Vs Sale Report": each ALPHA row shows its own issue.</summary>
    <Fact>
    Public Sub OrderVsSaleIssueStaysWithItsProductOfTheSameName()
        Dim t = TwoAlphas()
        ReportWindow.MonthFirst(Sub() ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main", Sub(d)
                                                                                                              Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid1")
                                                                                                              g.set_TextMatrix(2, 1, "1")
                                                                                                              ReportWindow.Accept(d)
                                                                                                          End Sub))
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("ALPHA|1 X 10|0.0|10.0|0.0|10.0|10.0|50.00|0.00|50.00|", s)
        Assert.Contains("ALPHA|1 X 20|0.0|20.0|8.0|12.0|12.0|100.00|40.00|60.00|", s)
    End Sub
End Class
