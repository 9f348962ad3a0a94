Imports Xunit

' The pending order product summary (MR_ProductWisePendingOrder),
' run as the Reports menu runs it through PartyProductByOrderIn_Main over December 2026.
Public Class PendingOrderPartyProductSummaryTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>RAM and SHYAM both ordered BETA; only SHYAM was sold it. With RAM alone ticked, RAM's 10 stay pending.</summary>
    <Fact>
    Public Sub SaleToUnselectedPartyIsNotIssued()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (8,'SHYAM AGENCY',1)",
            "insert into product (pno1,pname,pack1,pack2,saleable) values (4,'BETA','1','10',-1)",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)",
            "insert into orderin (sno,[date],pcode) values (2,#12/06/2026#,8)", "insert into orderindetail (sno,pno1,quantity,rate) values (2,4,5,12)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/07/2026#,8)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',4,5,12)")
        ' The report type dialog accepted as it is (Order Report); then RAM ticked, with product summary and pending order only.
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main", AddressOf ReportWindow.Accept,
                         Sub(d)
                             CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             Dim o As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid3")
                             o.set_TextMatrix(1, 1, "1")
                             o.set_TextMatrix(3, 1, "1")
                             ReportWindow.Accept(d)
                         End Sub)
        Assert.Equal("Pending Order Party / Product Summary Report", f.Text)
        Assert.StartsWith("BETA|1 X 10|10|0|10|120.00|0.00|120.00|0|0|12|" & vbLf, ReportWindow.Shown(f))
    End Sub

    ''' <summary>The same with the product summary alone ticked (all orders, not pending only): RAM's 10 alone are counted, not SHYAM's order nor his sale.</summary>
    <Fact>
    Public Sub ProductSummaryCountsOnlyTheTickedPartysOrders()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (8,'SHYAM AGENCY',1)",
            "insert into product (pno1,pname,pack1,pack2,saleable) values (4,'BETA','1','10',-1)",
            "insert into orderin (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into orderindetail (sno,pno1,quantity,rate) values (1,4,10,12)",
            "insert into orderin (sno,[date],pcode) values (2,#12/06/2026#,8)", "insert into orderindetail (sno,pno1,quantity,rate) values (2,4,5,12)",
            "insert into sale (invno,invdate,pcode) values ('11',#12/07/2026#,8)", "insert into saledetail (invno,pno1,quantity,rate) values ('11',4,5,12)")
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByOrderIn_Main", AddressOf ReportWindow.Accept,
                         Sub(d)
                             CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             CType(Modal.Ctl(d, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             ReportWindow.Accept(d)
                         End Sub)
        Assert.Equal("Order IN Party / Product Summary Report", f.Text)
        Assert.StartsWith("BETA|1 X 10|10|0|10|120.00|0.00|120.00|", ReportWindow.Shown(f))
    End Sub
End Class
