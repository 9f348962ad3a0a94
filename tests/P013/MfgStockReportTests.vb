Imports Xunit

' 013's stock reports from the menus of the report window pmsdisplayMfgNew
' (MfgWindowTest), on plain stock and movements.
Public Class MfgStockReportTests
    Inherits MfgWindowTest

    ''' <summary>All Stock Item Wise gives no Total row to a single-batch product that follows another single-batch one.</summary>
    <Fact>
    Public Sub AllStockItemWiseTotalsOnlyProductsWithSeveralBatches()
        Exec(mainCs, "insert into Product (pno1,pname,Groupname) values (3,'ZINC','RAW');" &
            "insert into Stock (Pno1,pno2,Batchno,quantity) values (1,1,'B1',10); insert into Stock (Pno1,pno2,Batchno,quantity) values (2,2,'B2',5); insert into Stock (Pno1,pno2,Batchno,quantity) values (3,3,'B3',7)")
        Run("AllStockItemWiseToolStripMenuItem", Nothing, Nothing)
        Assert.DoesNotContain(Rows(), Function(x) x.Contains("|Total|5"))
        Assert.Contains(Rows(), Function(x) x.StartsWith("3|ZINC|RAW|B3|"))
    End Sub

    ''' <summary>Evaluation Item Wise values the excise part of the whole batch quantity, as every other value column.</summary>
    <Fact>
    Public Sub EvaluationItemWiseExciseValueTakesTheQuantity()
        Exec(mainCs, "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,salerate,mrp,netrate,traderate,instrate) values (1,1,'B1',10,50,60,112.3648,55,58,57)")
        Run("EvaluationAllItemWiseToolStripMenuItem", Nothing, Nothing)
        Assert.Contains(Rows(), Function(x) x.StartsWith("1|PARACETAMOL|TABLET|B1||10|") AndAlso x.EndsWith("|1123.65|55.00|550.00|58.00|580.00|57.00|570.00|123.65"))
    End Sub

    ''' <summary>Stock Group Wise lists the products of a group whose name holds an apostrophe.</summary>
    <Fact>
    Public Sub StockGroupWiseTakesAGroupNamedWithAnApostrophe()
        Exec(mainCs, "update Product set Company='7', Groupname='CHILDREN''S' where pno1=2; insert into Party (pcode,pname) values (7,'ACME'); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (2,'B2',40,0)")
        Run("StockGroupWiseToolStripMenuItem", "13/04/2026", "30/04/2026", "CHILDREN'S")
        Assert.Contains(Rows(), Function(x) x.StartsWith("STARCH|B2||40|"))
    End Sub

    ''' <summary>Stock Single Ledger lists a replace-out issue in the balance, and dates a release like every other row.</summary>
    <Fact>
    Public Sub SingleLedgerListsReplaceOutAndDatesReleases()
        Exec(mainCs, "insert into Party (pcode,pname) values (7,'ACME');" &
            "insert into Replaceout (invno,Invdate,pcode,lrno) values ('8',#4/20/2026#,7,'LR9'); insert into Replaceoutdetail (invno,pno1,Batchno,quantity,freequantity,rate) values ('8',1,'B1',4,0,2);" &
            "insert into Release (invno,Invdate,pcode) values ('5',#4/21/2026#,7); insert into Releasedetail (invno,pno1,Batchno,quantity,freequantity,rate) values ('5',1,'B1',10,0,2)")
        Run("SingleLedgerToolStripMenuItem", "13/04/2026", "30/04/2026", "PARACETAMOL")
        Assert.Contains(Rows(), Function(x) x.StartsWith("20/04/2026|RPL OUT-8|ACME|B1|") AndAlso x.Contains("|4.0|"))
        Assert.Contains(Rows(), Function(x) x.StartsWith("21/04/2026|RLE-5|"))
    End Sub
End Class
