Imports Xunit

' The Orders menu's pending order reports, run as the Reports menu runs them over December 2026,
' each selection dialog accepted as it opens.
Public Class OrdersMenuPendingOrderReportTests
    Private Const Party As String = "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)"
    Private Const Product As String = "insert into product (pno1,pname,pack1,pack2,groupname,company) values (4,'BETA','1','10','G1',9)"
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The grid row whose column col reads text, each cell followed by "|"; Nothing if none.</summary>
    Private Function RowWith(col As Integer, text As String) As String
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            If f.MSHFlexGrid1.get_TextMatrix(i, col) = text Then
                RowWith = ""
                For j As Integer = 0 To f.MSHFlexGrid1.Cols - 1
                    RowWith &= f.MSHFlexGrid1.get_TextMatrix(i, j) & "|"
                Next
                Return RowWith
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Product summary (not batch wise, by order date): orders with different narrations all count against the product's issues.</summary>
    <Fact>
    Public Sub ProductSummaryCountsOrdersOfEveryNarration()
        Dim t As New P002Db(Party, Product, "insert into party (pcode,pname,accounttype) values (9,'ACME',2)", "insert into [group] (gno,groupname) values (1,'G1')",
            "insert into orderin (sno,[date],pcode,narration) values (1,#12/05/2026#,7,'A')", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,5)",
            "insert into orderin (sno,[date],pcode,narration) values (2,#12/06/2026#,7,'B')", "insert into orderindetail (sno,pno1,quantity,rate,ReleaseQty) values (2,4,6,5,4)")
        ReportWindow.Run(f, t.Con.ConnectionString, "ProductPendingOrderSummary_Main")
        Assert.Equal("BETA||1 X 10|12|60.00|B|", RowWith(0, "BETA"))
    End Sub

    ''' <summary>Product summary batch wise ("With Batch" ticked, SALEORDERBATCH 1): likewise for the orders of one batch.</summary>
    <Fact>
    Public Sub BatchWiseSummaryCountsOrdersOfEveryNarration()
        Dim t As New P002Db(Party, Product, "insert into party (pcode,pname,accounttype) values (9,'ACME',2)", "insert into [group] (gno,groupname) values (1,'G1')",
            "insert into parameter2 (FieldName1,FieldValue1) values ('SALEORDERBATCH',1)",
            "insert into orderin (sno,[date],pcode,narration) values (1,#12/05/2026#,7,'A')", "insert into orderindetail (sno,pno1,batchno,quantity,rate) values (1,4,'B1',10,5)",
            "insert into orderin (sno,[date],pcode,narration) values (2,#12/06/2026#,7,'B')", "insert into orderindetail (sno,pno1,batchno,quantity,rate,ReleaseQty) values (2,4,'B1',6,5,4)")
        ReportWindow.Run(f, t.Con.ConnectionString, "ProductPendingOrderSummary_Main", AddressOf ReportWindow.Accept,
                         Sub(d)
                             CType(Modal.Ctl(d, "Check1"), CheckBox).Checked = True
                             ReportWindow.Accept(d)
                         End Sub)
        Assert.Equal("BETA|B1|1 X 10|12|60.00|B|", RowWith(0, "BETA"))
    End Sub

    ''' <summary>Party summary: an order fully issued is not listed among the party's pending orders.</summary>
    <Fact>
    Public Sub PartySummaryListsOnlyPendingOrders()
        Dim t As New P002Db(Party, Product,
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate,ReleaseQty) values (1,4,10,10,10)",
            "insert into orderin (sno,[date],pcode) values (2,#12/06/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (2,4,5,10)")
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyPendingOrderSummary_Main")
        Assert.Equal("RAM STORES|||50.00|2|06/12/26|", RowWith(0, "RAM STORES"))
    End Sub

    ''' <summary>Pending order product wise: an order billed by two sale bills is listed once.</summary>
    <Fact>
    Public Sub BillCopyListsAnOrderBilledTwiceOnce()
        Dim t As New P002Db(Party, Product,
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)",
            "insert into orderindetail (sno,pno1,quantity,rate,amount,netamount,ReleaseQty) values (1,4,10,10,100,100,4)",
            "insert into sale (invno,invdate,pcode,orderno,lrno) values ('11',#12/06/2026#,7,'1','L1')",
            "insert into sale (invno,invdate,pcode,orderno,lrno) values ('12',#12/07/2026#,7,'1','L2')")
        ReportWindow.Run(f, t.Con.ConnectionString, "RG_OrderInBillCopyProductWise")
        Dim total = RowWith(2, "GRAND TOTAL : 1")
        Assert.NotNull(total)
        Assert.StartsWith("||GRAND TOTAL : 1||100.00|0.00|0.00|100.00|10|4|6|", total)
    End Sub
End Class
