Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' Bill Wise Detail Profit (SK_SaleTransferInvReport), Sale Report Product Wise (PartyProductByInvoice_mAIN)
' and Age Wise Party Outstanding (Sk_AgewisePartyOut_040210_Main), run as the Reports menu runs them.
Public Class BillWiseProfitProductSaleAgeWiseTests
    ' Sale 11: PARACETAMOL 10 at net 50 (cost 30) and CROCIN 10 at net 10 (cost 8): margin 220 on 380,
    ' 57.89%. Transfer out 11, the same number: PARACETAMOL 4 at 50, margin 80 on 120. Both: 300 on 500, 60%.
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,saleable,groupname) values (3,'PARACETAMOL','8',1,'TAB')", "insert into product (pno1,pname,company,saleable,groupname) values (4,'CROCIN','8',1,'TAB')",
        "insert into stock (pno1,batchno,quantity,netrate) values (3,'B1',40,30)", "insert into stock (pno1,batchno,quantity,netrate) values (4,'C1',40,8)",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,600,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,rate,amount,netrate) values ('11',3,'B1',10,50,500,50)",
        "insert into saledetail (invno,pno1,batchno,quantity,rate,amount,netrate) values ('11',4,'C1',10,10,100,10)",
        "insert into transferout (invno,invdate,pcode,gross,type) values ('11',#12/06/2026#,7,200,'TOUT')",
        "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,amount,netrate) values ('11',3,'B1',4,50,200,50)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The first grid row whose column col reads text, its cells joined by "|".</summary>
    Private Function Row(col As Integer, text As String) As String
        Return Shown(f).Split(ChrW(10)).FirstOrDefault(Function(r) r.Split("|"c).ElementAtOrDefault(col) = text)
    End Function

    ''' <summary>Bill Wise Detail Profit of sales and transfers, the invoice picker's rows of the given types ticked (none: every invoice).</summary>
    Private Sub Profit(ParamArray types() As String)
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_SaleTransferInvReport",
                         Sub(x)
                             CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                             ReportWindow.Accept(x)
                         End Sub,
                         Sub(x)
                             Dim g As AxMSHFlexGrid = Modal.Ctl(x, "MSHFlexGrid1")
                             For i As Integer = 1 To g.Rows - 1
                                 If types.Contains(g.get_TextMatrix(i, 4)) Then g.set_TextMatrix(i, 1, "1")
                             Next
                             ReportWindow.Accept(x)
                         End Sub)
    End Sub

    ''' <summary>A ticked invoice of two lines: its total row shows its margin %.</summary>
    <Fact>
    Public Sub TickedInvoiceTotalShowsItsMarginPercent()
        Profit("SALE")
        Assert.Equal("220.00|57.89|", Row(3, "TOTAL : 2").Split({"|"c}, 14)(13))
    End Sub

    ''' <summary>Every invoice: the two-line invoice's total and the grand total show their margin %.</summary>
    <Fact>
    Public Sub AllInvoicesTotalAndGrandTotalShowTheirMarginPercent()
        Profit()
        Assert.Equal("57.89|60.00", Row(3, "TOTAL : 2").Split("|"c)(14) & "|" & Row(3, "GRAND TOTAL : ").Split("|"c)(14))
    End Sub

    ''' <summary>A sale and a transfer out of one number: the transfer's line shows its number too.</summary>
    <Fact>
    Public Sub TransferOfTheSaleNumberShowsItsNumber()
        Profit()
        Assert.Equal("11|06/12/26|RAM STORES|PARACETAMOL", String.Join("|", Row(10, "4+0+0").Split("|"c).Take(4)))
    End Sub

    ''' <summary>Both invoices ticked: the grand total row is written.</summary>
    <Fact>
    Public Sub TwoTickedInvoicesGetTheGrandTotal()
        Profit("SALE", "TOUT")
        Assert.Equal("24+0+0|500.00|800.00|300.00|60.00|", Row(3, "GRAND TOTAL : ").Split({"|"c}, 11)(10))
    End Sub

    ''' <summary>Sale Report Product Wise: a line whose batch has no stock row still shows its group.</summary>
    <Fact>
    Public Sub ProductWiseShowsTheGroupOfABatchWithoutStock()
        t.Con.Execute("update saledetail set batchno='B9' where pno1=4")
        ReportWindow.Run(f, t.Con.ConnectionString, "PartyProductByInvoice_mAIN")
        Assert.Equal("TAB", Row(2, "CROCIN").Split("|"c)(12))
    End Sub

    ''' <summary>Age Wise Party Outstanding, the party D'SOUZA ticked: its bill is listed, the other party's not.</summary>
    <Fact>
    Public Sub AgeWiseListsTheTickedPartyWithAnApostrophe()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (9,'D''SOUZA',1)")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,paid) values ('12',#12/07/2026#,9,300,0)")
        ReportWindow.Run(f, t.Con.ConnectionString, "Sk_AgewisePartyOut_040210_Main", AddressOf ReportWindow.Accept,
                         Sub(x)
                             Dim g As AxMSHFlexGrid = Modal.Ctl(x, "MSHFlexGrid1")
                             For i As Integer = 1 To g.Rows - 1
                                 If g.get_TextMatrix(i, 3) = "D'SOUZA" Then g.set_TextMatrix(i, 1, "1")
                             Next
                             ReportWindow.Accept(x)
                         End Sub)
        Assert.StartsWith("D'SOUZA|12|", Shown(f))
        Assert.DoesNotContain("RAM STORES", Shown(f))
    End Sub
End Class
