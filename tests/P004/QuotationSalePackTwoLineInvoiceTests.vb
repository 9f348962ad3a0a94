Imports Xunit

' The Quotation Vs Sale / Pack report (MR_QuotationSalePack_Main, worker
' MR_QuotationSalePack_g17062019) with an invoice of two lines, run as the
' Reports menu runs it over December 2026: quotation Q1 for 20 CROCIN to RAM, converted by sale S1
' (4 and 6) and then by sale S2 (5).
Public Class QuotationSalePackTwoLineInvoiceTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into [group] (gno,groupname) values (1,'TABS')", "insert into godown (godownname,godownno) values ('MAIN',1)",
        "insert into product (pno1,pname,groupname) values (3,'CROCIN','TABS')",
        "insert into quotation (invno,invdate,pcode,csno) values ('Q1',#12/05/2026#,7,1)",
        "insert into quotationdetail (invno,pno1,quantity,godownname) values ('Q1',3,20,'MAIN')",
        "insert into sale (invno,invdate,pcode,lrno,csno,type) values ('S1',#12/06/2026#,7,'Q1',1,'SALE')",
        "insert into saledetail (invno,pno1,quantity) values ('S1',3,4)", "insert into saledetail (invno,pno1,quantity) values ('S1',3,6)",
        "insert into sale (invno,invdate,pcode,lrno,csno,type) values ('S2',#12/07/2026#,7,'Q1',2,'SALE')",
        "insert into saledetail (invno,pno1,quantity) values ('S2',3,5)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Group and party dialogs accepted (all); the last one answered SALE and only the given report type row (1 ALL, 2 CONVERTED; ALL comes ticked). Returns invoice, issue and pending of rows 1 and 2.</summary>
    Private Function Shown(reportType As Integer) As String
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_QuotationSalePack_Main", AddressOf ReportWindow.Accept, AddressOf ReportWindow.Accept,
                         Sub(d)
                             CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             Dim g3 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid3")
                             g3.set_TextMatrix(1, 1, "0")
                             g3.set_TextMatrix(reportType, 1, "1")
                             ReportWindow.Accept(d)
                         End Sub)
        Dim g = f.MSHFlexGrid1
        Return String.Join(";", From r In {1, 2} Select g.get_TextMatrix(r, 12) & "|" & g.get_TextMatrix(r, 14) & "|" & If(g.Cols > 15, g.get_TextMatrix(r, 15), ""))
    End Function

    ''' <summary>Converted: S1's second line counts on S1's row, not on S2's.</summary>
    <Fact>
    Public Sub ConvertedCountsEveryLineOnItsOwnInvoice()
        Assert.Equal("S1|10.00|;S2|5.00|", Shown(2))
    End Sub

    ''' <summary>All: S1 issues 10 and leaves 10 pending; S2 issues 5 and leaves 5.</summary>
    <Fact>
    Public Sub AllCountsEveryLineInIssueAndPending()
        Assert.Equal("S1|10.00|10.00;S2|5.00|5.00", Shown(1))
    End Sub
End Class
