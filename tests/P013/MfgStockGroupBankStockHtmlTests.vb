Imports Xunit

' Stock Group Wise gives one line per product and batch, with the processing rows' rates and,
' picked Transferout, the transfers out;
' Bank Stock DETAIL's company total sums its products; To HTML writes the grid's last row. Through
' the report window pmsdisplayMfgNew's menus (MfgWindowTest).
Public Class MfgStockGroupBankStockHtmlTests
    Inherits MfgWindowTest

    Public Sub New()
        Exec(mainCs, "insert into Party (pcode,pname) values (7,'ACME'); insert into Party (pcode,pname) values (8,'BETA'); update Product set Company='7' where pno1=1; update Product set Company='8' where pno1=2;" &
             "insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (1,'PB01',200,0,2); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (2,'ST01',100,0,1);" &
             "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (1,1,'PB01',0,2,#4/1/2026#); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (2,2,'ST01',0,1,#4/1/2026#)")
    End Sub

    Private Function Cell(label As String, col As String) As String
        Return f.dg.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value & "" = label).Cells(col).Value & ""
    End Function

    <Fact>
    Public Sub StockGroupWiseGivesOneLinePerBatch()
        Exec(mainCs, "insert into Purchase (sno,sdate) values (1,#4/5/2026#); insert into Purchasedetail (sno,pno1,Batchno,qtybilled,qtyfree,qtyrepl,Total,ExciseCstAmt,discountamount) values (1,1,'PB01',100,0,0,220,0,0);" &
             "insert into Sale (invno,invdate,type) values ('1',#4/10/2026#,'SALE'); insert into Saledetail (invno,pno1,batchno,quantity,freequantity,repqty,amount,discount) values ('1',1,'PB01',50,0,0,150,0)")
        Run("StockGroupWiseToolStripMenuItem", "01/04/2026", "30/04/2026", "PURCHASE RATE")
        Assert.Contains("PARACETAMOL|PB01||200|400.00|100|220.00|50|150.00|250|2.00|500.00", Rows())
        Assert.Single(Rows(), Function(x) x.StartsWith("TABLET|"))
    End Sub

    <Fact>
    Public Sub StockGroupWiseValuesTheProcessingRows()
        Exec(cs, "insert into Stock (Pno1,Batchno,purchaserate) values (1,'PB01',2); insert into Stock (Pno1,Batchno,purchaserate) values (2,'ST01',1); insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2026#);" &
             "insert into ProcessingInDetail (processingname,inpno1,BatchNo,inpno1qty,rate) values ('P1',2,'ST01',60,1.5); insert into ProcessingOutDetail (processingname,outpno1,BatchNo,outpno1qty,rate) values ('P1',1,'PB01',40,3)")
        Processing = True
        Run("StockGroupWiseToolStripMenuItem", "01/04/2026", "30/04/2026", "PURCHASE RATE")
        Assert.Contains("PARACETAMOL|PB01||200|400.00|40|120.00|0|0.00|240|2.00|480.00", Rows())
        Assert.Contains("STARCH|ST01||100|100.00|0|0.00|60|90.00|40|1.00|40.00", Rows())
    End Sub

    <Fact>
    Public Sub StockGroupWiseTransferOutListsTheTransfersOut()
        Exec(mainCs, "insert into Transferout (invno,invdate) values ('T1',#4/12/2026#); insert into Transferoutdetail (invno,pno1,batchno,quantity,freequantity,repqty,amount,discount) values ('T1',1,'PB01',30,0,0,60,0)")
        Run("StockGroupWiseToolStripMenuItem", "01/04/2026", "30/04/2026", "Transferout", "PURCHASE RATE")
        Assert.Contains("PARACETAMOL|PB01||200|400.00|0|0.00|30|60.00|170|2.00|340.00", Rows())
    End Sub

    <Fact>
    Public Sub BankStockDetailCompanyTotalSumsItsProducts()
        Exec(mainCs, "insert into Product (pno1,pname,Company,Groupname) values (3,'CROCIN','7','TABLET'); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (3,'CB01',50,0,4); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (3,3,'CB01',0,4,#4/1/2026#)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2026#); insert into ProcessingOutDetail (processingname,outpno1,BatchNo,outpno1qty,rate) values ('P1',1,'PB01',40,3)")
        Modal.Dates("01/04/2026", "30/04/2026")
        Pick(2, "DETAIL REPORT", "COMPANY WISE", "BATCH WISE", "TRANSACTED RATE", "PURCHASE RATE")
        Click("BankStockReportToolStripMenuItem")
        Assert.Equal({"250", "600.00", "40", "120.00"}, {"OP QTY", "OP AMT", "PR In", "PR In AMT"}.Select(Function(c) Cell("COMPANY TOTAL", c)))
    End Sub

    <Fact>
    Public Sub ToHtmlWritesTheLastRow()
        f.GetType().Assembly.GetType("GaldaNex.common").GetField("WArea").SetValue(Nothing, Dir)
        Run("StockGroupWiseToolStripMenuItem", "01/04/2026", "30/04/2026", "PURCHASE RATE")
        Modal.WhenShown("MessageBoxForm", Sub(m) m.Close())
        Click("ToHTMLToolStripMenuItem")
        Dim html As String = IO.File.ReadAllText(Dir & "/exhtml.htm")
        Assert.Equal(f.dg.RowCount + 1, Text.RegularExpressions.Regex.Matches(html, "<tr>").Count)
        Assert.Contains("<td >G TOTAL</td>", html)
    End Sub
End Class
