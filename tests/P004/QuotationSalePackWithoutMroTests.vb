Imports Xunit

' The Quotation Vs Sale / Pack report (MR_QuotationSalePack_Main,
' worker MR_QuotationSalePack_g17062019), run as the Reports menu runs it over
' December 2026: quotation Q1 for 20 CROCIN to RAM, with a sale order SO9 of 3 but no MRO
' (challan number, date and quantity left empty), converted by sale S1 (5).
Public Class QuotationSalePackWithoutMroTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into [group] (gno,groupname) values (1,'TABS')", "insert into godown (godownname,godownno) values ('MAIN',1)",
        "insert into product (pno1,pname,groupname) values (3,'CROCIN','TABS')",
        "insert into quotation (invno,invdate,pcode,csno,bank,orderno,orderdate,sorderby) values ('Q1',#12/05/2026#,7,1,NULL,'SO9',#12/04/2026#,'3')",
        "insert into quotationdetail (invno,pno1,quantity,godownname) values ('Q1',3,20,'MAIN')",
        "insert into sale (invno,invdate,pcode,lrno,csno,type) values ('S1',#12/06/2026#,7,'Q1',1,'SALE')",
        "insert into saledetail (invno,pno1,quantity) values ('S1',3,5)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>No MRO quantity: the MRO QTY cell stays empty and the sale order's number and quantity stand under SRO and SRO QTY.</summary>
    <Fact>
    Public Sub SaleOrderStaysUnderItsHeadingsWithoutMroQuantity()
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_QuotationSalePack_Main", AddressOf ReportWindow.Accept, AddressOf ReportWindow.Accept,
                         Sub(d)
                             CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             ReportWindow.Accept(d)
                         End Sub)
        Dim g = f.MSHFlexGrid1
        Assert.Equal("SRO|SO9", g.get_TextMatrix(0, 8) & "|" & g.get_TextMatrix(1, 8))
        Assert.Equal("|3.00", g.get_TextMatrix(1, 7) & "|" & g.get_TextMatrix(1, 10))
    End Sub
End Class
