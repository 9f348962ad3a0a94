Imports Xunit

' The Pack / Challan menu's quotation without order report, and the two reports that share its
' godown step, run as the Reports menu runs them.
Public Class QuotationWithoutOrderGodownTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into [group] (gno,groupname) values (1,'TABS')",
        "insert into product (pno1,pname,groupname) values (3,'CROCIN','TABS')",
        "insert into product (pno1,pname,groupname) values (4,'DOLO','TABS')",
        "insert into quotation (invno,invdate,pcode,gross,remarks) values ('Q1',#12/05/2026#,7,100,'URGENT')",
        "insert into quotationdetail (invno,pno1,quantity) values ('Q1',3,5)",
        "insert into quotation (invno,invdate,pcode,gross,remarks) values ('Q2',#12/06/2026#,7,200,'LATER')",
        "insert into quotationdetail (invno,pno1,quantity) values ('Q2',4,7)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does, every selection dialog accepted and a message box closed.</summary>
    Private Sub Run(entry As String)
        Modal.WhenShown("MessageBoxForm", Sub(m) m.Close())
        ReportWindow.Run(f, t.Con.ConnectionString, entry)
    End Sub

    Private Function Cells(row As Integer, ParamArray cols() As Integer) As String
        Return String.Join("|", cols.Select(Function(c) f.MSHFlexGrid1.get_TextMatrix(row, c)))
    End Function

    ''' <summary>A company with no godown: both quotations are listed (not "No Transaction Found").</summary>
    <Fact>
    Public Sub WithoutAGodownBothQuotationsAreListed()
        Run("MR_QuotationWithoutOrder_Main")
        Assert.Equal("Q1|CROCIN|5", Cells(1, 0, 7, 8))
        Assert.Equal("Q2|DOLO|7", Cells(2, 0, 7, 8))
    End Sub

    ''' <summary>With a godown, two quotations: each shows its own remarks, the first one too.</summary>
    <Fact>
    Public Sub TheFirstQuotationShowsItsRemarks()
        t.Con.Execute("insert into godown (godownname,godownno) values ('MAIN',1)")
        t.Con.Execute("update quotationdetail set godownname='MAIN'")
        Run("MR_QuotationWithoutOrder_Main")
        Assert.Equal("Q1|URGENT|MAIN", Cells(1, 0, 10, 11))
        Assert.Equal("Q2|LATER|MAIN", Cells(2, 0, 10, 11))
    End Sub

    ''' <summary>Quotation Vs Sale / Pack, no godown: the quotation is listed.</summary>
    <Fact>
    Public Sub WithoutAGodownQuotationVsSalePackListsTheQuotation()
        Run("MR_QuotationSalePack_Main")
        Assert.Equal("Q1|RAM STORES|CROCIN", Cells(1, 0, 2, 4))
    End Sub

    ''' <summary>Quotation Without Order (Pack), no godown: the pack is listed.</summary>
    <Fact>
    Public Sub WithoutAGodownPackWithoutOrderListsThePack()
        t.Con.Execute("insert into pack (invno,invdate,pcode,gross) values (31,#12/04/2026#,7,300)")
        t.Con.Execute("insert into packdetail (invno,pno1,quantity,amount) values (31,3,6,300)")
        Run("MR_PackWithoutOrderQuotation_Main")
        Assert.Equal("31|CROCIN|6", Cells(1, 0, 9, 10))
    End Sub
End Class
