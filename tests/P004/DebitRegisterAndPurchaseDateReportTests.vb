Imports Xunit

' Two of 004's report entries as the start's Reports menu runs them into 002's report window,
' over December 2026, their selection dialogs accepted as a user would.
Public Class DebitRegisterAndPurchaseDateReportTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Company/Product Wise Debit Register: RAM's first product is MOHAN's last (PARACETAMOL), and still gets its own row (10 / 100.00)
    ''' under his name; RAM's TOTAL AVG(Q) is his own products' (10 + 5), though MOHAN's one product (3) comes before him.</summary>
    <Fact>
    Public Sub DebitRegisterStartsTheProductsAndTheirAverageAgainForTheNextParty()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (6,'MOHAN MEDICALS',1)",
            "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','8','TABLET')",
            "insert into product (pno1,pname,company,groupname) values (4,'SARIDON','8','TABLET')",
            "insert into sale (invno,invdate,pcode,type) values (21,#12/03/2026#,6,'SALE')", "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (21,3,'B1',3,10,0)",
            "insert into sale (invno,invdate,pcode,type) values (22,#12/05/2026#,7,'SALE')", "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (22,3,'B1',10,10,0)",
            "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (22,4,'S1',5,10,0)")
        Modal.Picks("3:2:1")
        Call New RalbeNix.ReportEssNet().SK_MonthlyPartyReportnew_Main(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Contains("RAM STORES||||||||" & vbLf & "PARACETAMOL|TABLET|CIPLA LTD|10|100.00|10|100.00|10|" & vbLf & "SARIDON|TABLET|CIPLA LTD|5|50.00|5|50.00|5|" & vbLf & "TOTAL|||15|150.00|15|150.00|15.00|", Shown(f))
    End Sub

    ''' <summary>Sale Report Product Wise: PUR DATE is the batch's last purchase date (Last over a date column, read through a derived table).</summary>
    <Fact>
    Public Sub SaleReportProductWiseShowsTheLastPurchaseDate()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,company,saleable) values (3,'PARACETAMOL','8',1)",
            "insert into purchase (sno,sdate,type,invno,invdate,pcode) values ('5',#11/25/2026#,'PUR','P-1',#11/25/2026#,8)", "insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('5',3,'B1',50)",
            "insert into sale (invno,invdate,pcode,type) values ('11',#12/05/2026#,7,'SALE')", "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('11',3,'B1',10,50,500)")
        Modal.Picks("3:2:1", "1:1:0")
        Call New RalbeNix.ReportEssNet().PartyProductByInvoice_mAIN(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Contains("SALE-11|05/12/26|PARACETAMOL|B1 []|10|0|50.00|500.00|0.00||0.00||||25/11/26|", Shown(f))
    End Sub

    ''' <summary>Party Product By Invoice (27/11/2019 copy) by composition, transfers out only: RAM's transfer T1 (500.00) is listed under his name.</summary>
    <Fact>
    Public Sub PartyProductByInvoiceByCompositionListsTransfersOut()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')", "insert into [comp] (compno,compname) values (1,'PARA 500')",
            "insert into prodcompdetail (pno,compno) values ('3',1)", "insert into stock (pno1,batchno) values (3,'B1')",
            "insert into transferout (invno,invdate,pcode,type) values ('T1',#12/05/2026#,7,'TOUT')", "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,amount) values ('T1',3,'B1',10,50,500)")
        Call New RalbeNix.ReportEssNet().PartyProductByInvoice_g27112019(0, f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), 3, "7", "3", "8", "'PARA 500'", 1, 0, Nothing, "", 0, "op")
        Assert.Contains("||RAM STORES|", Shown(f))
    End Sub
End Class
