Imports Xunit

' The Order Vs Sale report (PartyProductByOrderIn_Main and its worker
' MR_PartyProductByOrderInIncludingNonSettledProduct), run as the Reports menu runs it over December 2026.
Public Class OrderVsSaleReportTests
    Private Const Parties As String = "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)"
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The report type dialog answered "Order Vs Sale Report", the party/product dialog accepted (all).</summary>
    Private Function Shown(t As P002Db) As String
        ReportWindow.MonthFirst(Sub() ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main", Sub(d)
                                                                                                              Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid1")
                                                                                                              g.set_TextMatrix(2, 1, "1")
                                                                                                              ReportWindow.Accept(d)
                                                                                                          End Sub))
        Return ReportWindow.Shown(f)
    End Function

    ''' <summary>A product sold but not ordered (ALPHA) sorts before the ordered one (BETA, rate 12): each row shows its own order rate.</summary>
    <Fact>
    Public Sub OrderRateStaysWithItsProduct()
        Dim t As New P002Db(Parties,
            "insert into product (pno1,pname,pack1,pack2) values (3,'ALPHA','1','10')", "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/06/2026#,7)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',3,2,9)")
        Dim s = Shown(t)
        Assert.Contains("ALPHA|1 X 10|0.0|0.0|2.0|-2.0|-2.0|0.00|18.00|-18.00|0.0|0|", s)
        Assert.Contains("BETA|1 X 10|0.0|10.0|0.0|10.0|10.0|120.00|0.00|120.00|0.0|12|", s)
    End Sub

    ''' <summary>A report from the first day of the company year: that day's order is in the period, not also in the opening.</summary>
    <Fact>
    Public Sub FirstDayOrderIsNotAlsoOpening()
        Dim t As New P002Db(Parties, "update company set yearfrom=#12/01/2026#",
            "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')",
            "insert into orderin (sno,[date],pcode) values (1,#12/01/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)")
        Assert.Contains("BETA|1 X 10|0.0|10.0|0.0|10.0|10.0|120.00|0.00|120.00|0.0|12|", Shown(t))
    End Sub

    ''' <summary>SHYAM's order pending from November (ZETA) is listed under SHYAM only, not under RAM, who ordered BETA in December.</summary>
    <Fact>
    Public Sub PendingOpeningStaysWithItsParty()
        Dim t As New P002Db(Parties, "insert into party (pcode,pname,accounttype) values (8,'SHYAM AGENCY',1)",
            "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')", "insert into product (pno1,pname,pack1,pack2) values (5,'ZETA','1','10')",
            "insert into orderin (sno,[date],pcode) values (1,#11/10/2026#,8)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,5,5,20)",
            "insert into orderin (sno,[date],pcode) values (2,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (2,4,10,12)")
        Assert.Contains("BETA|1 X 10|0.0|10.0|0.0|10.0|10.0|120.00|0.00|120.00|0.0|12|" & vbLf & "SHYAM AGENCY,||||||||||||" & vbLf &
                        "ZETA|1 X 10|5.0|0.0|0.0|0.0|5.0|0.00|0.00|0.00|0.0|0|" & vbLf, Shown(t))
    End Sub

    ''' <summary>The worker and its 12/03/2021 copy in salesman mode list the salesmen they are given: RAVI, who took RAM's order for BETA.</summary>
    <Fact>
    Public Sub SalesmanModeListsTheGivenSalesmen()
        Dim t As New P002Db(Parties, "insert into party (pcode,pname,accounttype,city) values (30,'RAVI',30,'PATNA')",
            "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')",
            "insert into orderin (sno,[date],pcode,salespersonno) values (1,#12/05/2026#,7,30)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)")
        Call New RalbeNix.ReportEssNet().MR_PartyProductByOrderInIncludingNonSettledProduct(f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), "7", "4", "30", True, 0, "", 1, 1, "op")
        Assert.Contains("RAVI,PATNA|", ReportWindow.Shown(f))
        Call New RalbeNix.ReportEssNet().MR_PartyProductByOrderInIncludingNonSettledProduct_g12032021(f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), "7", "4", "30", True, 0, "", 1, 1, "op")
        Assert.Contains("RAVI,PATNA|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>The 17/03/2021 copy, party wise without batch: RAM's order for BETA (10 at 12, 4 sold) is listed, not an empty report.</summary>
    <Fact>
    Public Sub PartyWiseCopyOf17032021ListsTheOrder()
        Dim t As New P002Db(Parties, "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/06/2026#,7)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',4,4,12)")
        Dim m = Modal.WhenShown("MessageBoxForm", Sub(x) x.Close())
        Call New RalbeNix.ReportEssNet().MR_PartyProductByOrderInIncludingNonSettledProduct_g17032021(f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), "7", "4", "", False, 0, "", 1, 1, "op")
        m.Stop()
        Assert.Contains("BETA|1 X 10|0.0|10.0|4.0|6.0|", ReportWindow.Shown(f))
    End Sub
End Class
