Imports Xunit

' The All Party Pending Report that the Orders menu runs (MR_AllPartyPendingOrder_Main and its worker
' MR_PartyWiseOrderSale), run as the Reports menu runs it over December 2026, the party/product
' dialog accepted (all).
Public Class AllPartyPendingOrderTests
    Private Const Product As String = "insert into product (pno1,pname,pack1,pack2) values (4,'BETA','1','10')"
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>A report from the first day of the company year: that day's order is in the period, not also in the product's opening.</summary>
    <Fact>
    Public Sub FirstDayOrderIsNotAlsoOpening()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", Product, "update company set yearfrom=#12/01/2026#",
            "insert into orderin (sno,[date],pcode) values (1,#12/01/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)")
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_AllPartyPendingOrder_Main")
        Assert.Contains("BETA|01/12/26|0||0|||" & vbLf & " S-ORD-1|01/12/26|10||10|12.00||", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Two parties ordering the same product: the first party's two orders get their Total row before the second party's header.</summary>
    <Fact>
    Public Sub SameProductOfTheNextPartyKeepsTheTotal()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (8,'SITA TRADERS',1)", Product,
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)",
            "insert into orderin (sno,[date],pcode) values (2,#12/06/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (2,4,6,12)",
            "insert into orderin (sno,[date],pcode) values (3,#12/07/2026#,8)", "insert into orderindetail (sno,pno1,quantity,rate) values (3,4,4,12)")
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_AllPartyPendingOrder_Main")
        Assert.Contains(" S-ORD-2|06/12/26|6||16|12.00||" & vbLf & "Total||16|0|16|||" & vbLf & "SITA TRADERS|", ReportWindow.Shown(f))
    End Sub
End Class
