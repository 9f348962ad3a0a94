Imports Xunit

' The Company Wise Collection Report, the Dispatch Register and the Group Wise Profit Analysis, run as
' the Reports menu runs them into 002's report window over December 2026. ALPHA makes PARACETAMOL,
' BETA makes CROCIN (both TABLET).
Public Class CompanyWiseCollectionDispatchGroupProfitTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (20,'ALPHA PHARMA',2)", "insert into party (pcode,pname,accounttype) values (21,'BETA LABS',2)",
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into [group] (gno,groupname) values (1,'TABLET')",
        "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','20','TABLET')", "insert into product (pno1,pname,company,groupname) values (4,'CROCIN','21','TABLET')",
        "insert into stock (pno1,batchno,netrate) values (3,'B1',30)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    Private Sub Exec(ParamArray q() As String)
        For Each s In q
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Runs the entry as the menu does; dialog n gets the ticks of dialogs(n) ("grid:row:value", or a check box's name), then OK.</summary>
    Private Function Run(entry As String, ParamArray dialogs() As String) As String()
        ReportWindow.Run(f, t.Con.ConnectionString, entry, dialogs.Select(Function(d) New Action(Of Form)(
                         Sub(x)
                             For Each c In d.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                 Dim p = c.Split(":"c)
                                 If p.Length = 1 Then
                                     CType(Modal.Ctl(x, c), CheckBox).Checked = True
                                 Else
                                     CType(Modal.Ctl(x, "MSHFlexGrid" & p(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(CInt(p(1)), 1, p(2))
                                 End If
                             Next
                             ReportWindow.Accept(x)
                         End Sub)).ToArray())
        Return ReportWindow.Shown(f).Split(ChrW(10))
    End Function

    ''' <summary>Receipt M1 (book no 15) pays sale S1 in full, 700: 500 of ALPHA's and 200 of BETA's goods.</summary>
    Private Sub SaleOfBothCompaniesPaid()
        Exec("insert into sale (invno,invdate,pcode,gross,type) values ('S1',#12/05/2026#,7,700,'SALE')",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('S1',3,'B1',10,50,500)",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('S1',4,'C1',5,40,200)",
             "insert into [money] (mno,mdate,mop,MRecno) values ('M1',#12/10/2026#,'C',15)",
             "insert into adjustvalue (fromno,tono,amount,type,totype) values ('M1','S1',700,15,'Distribution')")
    End Sub

    ''' <summary>By collection date: each company's amount of one invoice stays on its row, and a company absent from an invoice shows 00, not the receipt's book no.</summary>
    <Fact>
    Public Sub ByCollectionDateKeepsEachCompanysAmountOfAnInvoice()
        SaleOfBothCompaniesPaid()
        Exec("insert into sale (invno,invdate,pcode,gross,type) values ('S2',#12/06/2026#,7,100,'SALE')",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('S2',3,'B1',2,50,100)",
             "insert into [money] (mno,mdate,mop,MRecno) values ('M2',#12/11/2026#,'C',16)",
             "insert into adjustvalue (fromno,tono,amount,type,totype) values ('M2','S2',100,15,'Distribution')")
        Dim rows = Run("Sk_CollectionCompanyWise_MAIN", "Check1 3:1:0")
        Assert.Equal({"500.00|700.00|200.00|700.00|15", "100.00|100.00|00|00|16"}, rows.Take(2).Select(Function(r) String.Join("|", r.Split("|"c).Skip(6).Take(5))))
    End Sub

    ''' <summary>With opening bills shown (RG_OpCollectionCompWise): an adjustment to an invoice not found (S9) writes no book no over S1's row or the header.</summary>
    <Fact>
    Public Sub ShowOpeningBillKeepsTheBookNoOfEachRow()
        SaleOfBothCompaniesPaid()
        Exec("insert into [money] (mno,mdate,mop,MRecno) values ('M9',#12/12/2026#,'C',19)",
             "insert into adjustvalue (fromno,tono,amount,type,totype) values ('M9','S9',50,15,'Distribution')")
        Run("Sk_CollectionCompanyWise_MAIN", "3:1:1")
        Assert.Equal("INV NO|15", f.MSHFlexGrid1.get_TextMatrix(0, 0) & "|" & f.MSHFlexGrid1.get_TextMatrix(1, 10))
    End Sub

    ''' <summary>With opening bills shown: a receipt (book no 17) against an invoice of last year's data file, listed in companylist, shows that invoice as an O-DIST row (also in the 27/03/2021 copy).</summary>
    <Fact>
    Public Sub ShowOpeningBillListsAnOldYearInvoicePaid()
        Dim old As String = t.Dir & "/old", c As New ADODB.Connection
        JetStandIn.Jet.CreateDatabase(old & ".mdb", SchemaScript("pms.sql"))
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & old & ".mdb")
        For Each s In {"insert into party (pcode,pname,accounttype) values (20,'ALPHA PHARMA',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
                       "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','20','TABLET')",
                       "insert into sale (invno,invdate,pcode,gross,type) values ('S0',#03/20/2026#,7,300,'SALE')",
                       "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('S0',3,'B1',6,50,300)"}
            c.Execute(s)
        Next
        c.Close()
        Exec("insert into companylist (companyno,datafile) values (1,'" & old & "')",
             "insert into [money] (mno,mdate,mop,MRecno) values ('M3',#12/12/2026#,'C',17)",
             "insert into adjustvalue (fromno,tono,amount,type,totype) values ('M3','S0',300,15,'Opening')")
        Run("Sk_CollectionCompanyWise_MAIN", "3:1:1")
        Assert.Contains("O-DIST-S0|", ReportWindow.Shown(f))
        Run("Sk_CollectionCompanyWise_MAIN_Original27032021", "3:1:1")
        Assert.Contains("O-DIST-S0|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>The Dispatch Register's total counts the bills it lists.</summary>
    <Fact>
    Public Sub DispatchRegisterTotalCountsTheListedBills()
        SaleOfBothCompaniesPaid()
        Exec("insert into sale (invno,invdate,pcode,gross,type) values ('S2',#12/06/2026#,7,100,'SALE')")
        Assert.Contains("|Total-2|", Run("DispatchRegister_Main").Last(Function(r) r.Contains("Total-")))
    End Sub

    ''' <summary>Sale and transfer: the same line (10 x 50 of B1 at cost 30, line 1) on each counts twice, 1000 sold at cost 600.</summary>
    <Fact>
    Public Sub GroupProfitCountsEqualSaleAndTransferLinesBoth()
        Exec("insert into sale (invno,invdate,pcode,gross,type) values ('S1',#12/05/2026#,7,500,'SALE')",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,recpos) values ('S1',3,'B1',10,50,'1')",
             "insert into transferout (invno,invdate,pcode,gross,type) values ('T1',#12/06/2026#,7,500,'TOUT')",
             "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,recpos) values ('T1',3,'B1',10,50,'1')")
        Assert.StartsWith("TABLET|1000.00|600.00|400.00|", Run("ProfitGroupWise_Main", "1:1:0 1:2:0")(0))
    End Sub
End Class
