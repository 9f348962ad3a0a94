Imports Xunit

' The company wise profit analysis (Reports > Profit) as the menu runs it into 002's
' report window, its pick list answered as a user would. ALPHA sells 10+1 at 50 from cost 30
' (500, cost 330); BETA, listed last, 5 at 40 from cost 20 (200, cost 100).
Public Class CompanyWiseProfitAnalysisTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,city) values (7,'RAM STORES',1,'PATNA')",
        "insert into party (pcode,pname,accounttype) values (20,'ALPHA PHARMA',2)", "insert into party (pcode,pname,accounttype) values (21,'BETA LABS',2)",
        "insert into product (pno1,pname,saleable,company) values (3,'PARACETAMOL',1,20)", "insert into stock (pno1,batchno,quantity,netrate) values (3,'B1',40,30)",
        "insert into product (pno1,pname,saleable,company) values (4,'CROCIN',1,21)", "insert into stock (pno1,batchno,quantity,netrate) values (4,'C1',40,20)",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,700,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,recpos) values ('11',3,'B1',10,1,50,500,'1')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,recpos) values ('11',4,'C1',5,0,40,200,'2')")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does; pick list n gets the cells of ticks(n) ("grid:row ...") ticked, the other rows of those grids unticked.</summary>
    Private Function Run(ParamArray ticks() As String) As String()
        ReportWindow.Run(f, t.Con.ConnectionString, "ProfitCompanyWise_Main", ticks.Select(Function(a) New Action(Of Form)(
                         Sub(x)
                             Dim cells = a.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                             For Each c In cells
                                 Dim g = CType(Modal.Ctl(x, c.Split(":"c)(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                 For i As Integer = 1 To g.Rows - 1
                                     g.set_TextMatrix(i, 1, If(cells.Contains(c.Split(":"c)(0) & ":" & i), "1", "0"))
                                 Next
                             Next
                             ReportWindow.Accept(x)
                         End Sub)).ToArray())
        Return ReportWindow.Shown(f).Split(ChrW(10))
    End Function

    ''' <summary>BETA's line has no free quantity (null): its cost 5 x 20 still counts, so its margin is 100 on 100.</summary>
    <Fact>
    Public Sub NullFreeQuantityOnTheLastCompanyStillCountsItsCost()
        t.Con.Execute("update saledetail set freequantity=null where pno1=4")
        Assert.Equal("BETA LABS|200.00|100.00|100.00|100.00|0.00|200.00|100.00|100.00|", Run()(1))
    End Sub

    ''' <summary>No stock rates: every cost is 0, and the margin percents, BETA's and the total's too, show 0.00.</summary>
    <Fact>
    Public Sub NoStockRatesShowZeroMarginPercents()
        t.Con.Execute("delete from stock")
        Dim rows = Run()
        Assert.Equal("BETA LABS|200.00|0.00|200.00|0.00|0.00|200.00|0.00|200.00|", rows(1))
        Assert.Equal("TOTAL : |700.00|0.00|700.00|0.00|0.00|700.00|0.00|700.00|", rows(3))
    End Sub

    ''' <summary>Transfers only, over a period of sales only: no company row is written, only the zero total.</summary>
    <Fact>
    Public Sub TransfersOnlyWithNoTransfersWritesNoEmptyCompanyRow()
        Dim rows = Run("MSHFlexGrid1:2")
        Assert.Equal("|||||||||", rows(0))
        Assert.Equal("TOTAL : |0.00|0.00|0.00|0.00|0.00|0.00|0.00|0.00|", rows(1))
    End Sub

    ''' <summary>Less credit: a credit note of gross 100 with two lines of ALPHA's goods counts its gross once.</summary>
    <Fact>
    Public Sub LessCreditCountsACreditNotesGrossOnce()
        t.Con.Execute("insert into credit (creditno,creditdate,pcode,gross,amount) values ('C1',#12/07/2026#,7,100,100)")
        t.Con.Execute("insert into creditdetail (creditno,pno1,batchno,quantity,rate1,retinvno) values ('C1',3,'B1',1,30,'SALE-11')")
        t.Con.Execute("insert into creditdetail (creditno,pno1,batchno,quantity,rate1,retinvno) values ('C1',3,'B1',2,30,'SALE-11')")
        Dim rows = Run("MSHFlexGrid3:1")
        Assert.Equal("100.00|90.00", rows(0).Split("|"c)(9) & "|" & rows(0).Split("|"c)(10))
        Assert.Equal("100.00", rows(3).Split("|"c)(9))
    End Sub

    ''' <summary>HQtr/salesman wise, no stock rates: the total cost is 0, and the TOTAL row's margin percents show 0.00.</summary>
    <Fact>
    Public Sub SalesmanWiseNoStockRatesShowZeroTotalMarginPercents()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (30,'RAVI',30)")
        t.Con.Execute("update sale set salespersonno=30")
        t.Con.Execute("delete from stock")
        Assert.StartsWith("TOTAL :  |700.00|0.00|700.00|0.00|0.00|700.00|0.00|700.00|", Run("MSHFlexGrid4:1", "MSHFlexGrid2:1")(6))
    End Sub

    ''' <summary>HQtr/salesman wise: BETA's line has no free quantity (null), and its cost 5 x 20 still counts.</summary>
    <Fact>
    Public Sub SalesmanWiseNullFreeQuantityOnTheLastCompanyStillCountsItsCost()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (30,'RAVI',30)")
        t.Con.Execute("update sale set salespersonno=30")
        t.Con.Execute("update saledetail set freequantity=null where pno1=4")
        Assert.StartsWith("BETA LABS|200.00|100.00|100.00|100.00|", Run("MSHFlexGrid4:1", "MSHFlexGrid2:1")(4))
    End Sub

    ''' <summary>HQtr/salesman wise over sales and transfers (both types ticked): RAVI's transfer of 10+1 x 50 of ALPHA's goods, a line like the sale's, adds its 500 and cost 330 to ALPHA's 500 of sales (cost 330).</summary>
    <Fact>
    Public Sub SalesmanWiseSalesAndTransfersAddUpPerCompany()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (30,'RAVI',30)")
        t.Con.Execute("update sale set salespersonno=30")
        t.Con.Execute("insert into transferout (invno,invdate,pcode,salespersonno,postinginreport) values ('T1',#12/06/2026#,7,30,-1)")
        t.Con.Execute("insert into transferoutdetail (invno,pno1,batchno,quantity,freequantity,rate,recpos) values ('T1',3,'B1',10,1,50,'1')")
        Assert.Contains("ALPHA PHARMA|1000.00|660.00|", String.Join(vbLf, Run("MSHFlexGrid1:1 MSHFlexGrid1:2 MSHFlexGrid4:1", "MSHFlexGrid2:1")))
    End Sub
End Class
