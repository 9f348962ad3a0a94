Imports Xunit

' 013's reports run from the menus of the report window pmsdisplayMfgNew, on a
' manufacturing file and its company file made in a folder of their own, named in the connection
' string with "\" as the start names them.
Public Class MfgWindowReportsTests
    Inherits MfgWindowTest

    <Fact>
    Public Sub CompanyFileIsReadBesideTheMfgFile()
        Exec(mainCs, "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,salerate) values (1,1,'B1',10,2,3)")
        Run("EvaluationAllWithoutItemWiseToolStripMenuItem", Nothing, Nothing)
        Assert.StartsWith("1|PARACETAMOL|TABLET|10|20.00|30.00", Rows()(0))
    End Sub
    <Fact>
    Public Sub ProgressWindowShowsOnTheWindowsThread()
        Exec(cs, "insert into FreqMaster (sno,sname) values (1,'DAILY')")
        Dim otherThread As Boolean = True
        Modal.WhenShown("JK_FrmProgressBar", Sub(p) otherThread = p.InvokeRequired)
        Run("TestFrequencyListToolStripMenuItem", Nothing, Nothing)
        Assert.False(otherThread)
        Assert.Contains(Rows(), Function(x) x.Contains("DAILY"))
    End Sub

    <Fact>
    Public Sub SchemaHoldsWhatTheListsRead()
        Exec(cs, "insert into RqTableType (Sno,Sname) values (1,'GENERAL'); insert into Batchtable (batchtablename,BatchSizeLt,BatchSizeUnit) values ('TAB-A','100',1000); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',50)")
        Run("RequisitionSlipTypeProductionToolStripMenuItem", Nothing, Nothing)
        Assert.Equal("1|GENERAL", Rows()(0))
        Run("ProductionListToolStripMenuItem", Nothing, Nothing, "TAB-A")
        Assert.Contains("BATCH SIZE (UNIT)|1000.00", Rows())
        Assert.Contains("STARCH|50.00", Rows())
        Run("ProductionPlanStockStatusToolStripMenuItem", Nothing, Nothing, "TAB-A")
        Assert.Equal({"TAB-A|1000||", "   STARCH|50|0|50"}, Rows().Take(2))
    End Sub

    <Fact>
    Public Sub PlanForProcessingKeepsTheProtocolName()
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing,Planforprocessing,BatchNo) values ('P1',#4/10/2024#,'TAB-A','B1'); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,1000,2,'B1')")
        Run("ProductionReportToolStripMenuItem", "01/04/2024", "30/04/2024", "By Date")
        Assert.StartsWith("10/04/2024|P1|TAB-A|B1|PARACETAMOL|1000", Rows()(0))
    End Sub

    <Fact>
    Public Sub DailyMfgRegisterReadsDayMonthDates()
        Exec(cs, "insert into DailyMfgDMWater (sno,dateofmfg,batchno,quantityproduced) values (1,#4/5/2024#,'W1',500); insert into DailyMfgDMWater (sno,dateofmfg,batchno,quantityproduced) values (2,#5/4/2024#,'W2',300)")
        Run("DailyMfgRegisterToolStripMenuItem", "05/04/2024", "30/04/2024")
        Assert.Contains(Rows(), Function(x) x.StartsWith("1|05/04/2024|W1|500"))
        Assert.DoesNotContain(Rows(), Function(x) x.Contains("W2"))
    End Sub

    <Fact>
    Public Sub AllStockItemWiseTotalsTheBatches()
        Exec(mainCs, "insert into Stock (Pno1,pno2,Batchno,quantity) values (1,1,'B1',10); insert into Stock (Pno1,pno2,Batchno,quantity) values (1,2,'B2',5)")
        Run("AllStockItemWiseToolStripMenuItem", Nothing, Nothing)
        Assert.Contains(Rows(), Function(x) x.Contains("G Total : 2"))
    End Sub
    <Fact>
    Public Sub StartProcessReadsDayMonthDates()
        Exec(cs, "insert into Product (pno1,pname) values (1,'PARACETAMOL'); insert into Prodstart (Sno,Sdate,Protocolname) values (1,#4/20/2024#,'TAB-A'); insert into Batchtabledetail2 (batchtablename,Pno,quantity) values ('TAB-A','1',10)")
        Run("ProductionStartProcessToolStripMenuItem", "05/04/2024", "30/04/2024")
        Assert.Contains(Rows(), Function(x) x.Contains("PARACETAMOL"))
    End Sub

    <Fact>
    Public Sub UntestedRawShowsItsOwnPeriodAfterDayTwelve()
        Exec(cs, "insert into ProdGroupType (Type,Groupname) values ('R','RAW'); insert into Product (pno1,pname,Groupname) values (2,'STARCH','RAW'); insert into Party (pcode,pname) values (5,'ACME');" &
            "insert into Purchase (sno,invno,pcode,sdate,Invdate) values ('3','I3',5,#4/20/2024#,#4/20/2024#); insert into Purchasedetail (sno,pno1,Batchno,qtybilled) values ('3',2,'B7',25)")
        Run("RawMaterialToolStripMenuItem", "05/04/2024", "30/04/2024", "UNTESTED")
        Assert.StartsWith("STARCH|B7|25.00", Rows()(0))
        Assert.EndsWith("From : 05/04/24 To 30/04/24", f.lblGSTR.Text)
    End Sub

    <Fact>
    Public Sub ProductionDetailReadsDayMonthDates()
        Exec(cs, "insert into Product (pno1,pname) values (1,'PARACETAMOL'); insert into Processing (Processingname,Dateofprocessing) values ('1',#4/20/2024#); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,BatchNo) values ('1',1,1000,'B1')")
        Run("ProductionDetailToolStripMenuItem", "05/04/2024", "30/04/2024")
        Assert.Contains(Rows(), Function(x) x.Contains("PARACETAMOL") AndAlso x.Contains("1000"))
    End Sub
    <Fact>
    Public Sub ProductionCostCalculationListsThePickedProtocol()
        Exec(cs, "insert into Batchtable (batchtablename,BatchSizeUnit) values ('TAB-A',1000); insert into Batchtabledetail2 (batchtablename,Pno,quantity) values ('TAB-A','1',1000); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',50); insert into RateType (Rtypename,Ratetype) values ('PURCHASE','purchaserate')")
        Run("ProductionCostCalculationToolStripMenuItem", "01/04/2024", "30/04/2024", "TAB-A", "PURCHASE")
        Assert.Contains(Rows(), Function(x) x.StartsWith("PARACETAMOL|1000.00"))
        Assert.Contains(Rows(), Function(x) x.StartsWith("STARCH|50.00"))
    End Sub

    <Fact>
    Public Sub ProductionCostListsThePickedSerial()
        Exec(cs, "insert into ProdGroupType (Type,Groupname) values ('P','PACK'); insert into Batchtable (batchtablename) values ('TAB-A'); insert into Processing (Processingname,Dateofprocessing,Planforprocessing) values ('12',#4/20/2024#,'TAB-A'); insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('12',2,40,1.5)")
        Run("ProductionCostToolStripMenuItem", "05/04/2024", "30/04/2024", "12")
        Assert.Contains(Rows(), Function(x) x.Contains("STARCH") AndAlso x.Contains("60.00"))
    End Sub
    <Fact>
    Public Sub GroupSummaryAddsTheProductionOfThePeriod()
        Exec(mainCs, "insert into [group] (gno,groupname) values (1,'TABLET'); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate) values (1,1,'B1',0,2)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2024#); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,50,2,'B1'); insert into Stock (Pno1,Batchno,Expdate) values (1,'B1',#4/30/2028#)")
        Run("SummaryToolStripMenuItem", "13/04/2024", "30/04/2024", "TABLET")
        Assert.Contains(Rows(), Function(x) x.Contains("PARACETAMOL") AndAlso x.Contains("|50|"))
        ' EXP DATE is the product's last expiry, LAST(STOCK.EXPDATE) read through the OleDb reader.
        Assert.Equal("30/04/28", f.dg.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value & "" = "PARACETAMOL").Cells("EXP DATE").Value & "")
    End Sub

    <Fact>
    Public Sub SaleRatePickedRunsTheAllSummary()
        Exec(mainCs, "insert into ProdStockOpening (pno1,quantity,quantityfree) values (1,100,0); insert into Stock (Pno1,pno2,quantity,purchaserate,salerate) values (1,1,0,2,5)")
        Run("SummaryToolStripMenuItem1", "13/04/2024", "30/04/2024", "SALE RATE")
        Assert.Contains(Rows(), Function(x) x.Contains("PARACETAMOL") AndAlso x.Contains("|100|500.00|"))
    End Sub

    <Fact>
    Public Sub StockGroupWiseKeepsThePickedGroupAndPeriod()
        Exec(mainCs, "update Product set Company='7'; insert into Party (pcode,pname) values (7,'ACME'); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (1,'B1',100,0); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (2,'B2',40,0)")
        Run("StockGroupWiseToolStripMenuItem", "13/04/2024", "30/04/2024", "RAW")
        Assert.Contains(Rows(), Function(x) x.Contains("STARCH"))
        Assert.DoesNotContain(Rows(), Function(x) x.Contains("PARACETAMOL"))
        Assert.Equal("Stock In/Out Detail From : 13/04/24 To 30/04/24", f.lblGSTR.Text)
    End Sub
    <Fact>
    Public Sub ToolbarCloseClosesTheWindow()
        f.Show()
        Run("ToolStripBtnExit", Nothing, Nothing)
        Assert.False(f.Visible)
    End Sub
    <Fact>
    Public Sub ReportsReadDayMonthPeriodsInDateLiterals()
        Exec(mainCs, "update Product set Company='7'; insert into Party (pcode,pname) values (7,'ACME'); insert into [group] (gno,groupname) values (1,'TABLET'); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (1,1,'B1',0,2,#4/1/2024#);" &
            "insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (1,'B1',100,0); insert into Sale (invno,invdate,pcode) values (11,#4/20/2024#,7); insert into Saledetail (invno,pno1,batchno,quantity,freequantity,repqty,rate,amount,discount) values (11,1,'B1',5,0,0,3,15,0)")
        Exec(cs, "insert into ISliptype (Sno,Sname) values (1,'QC'); insert into ISliptype (Sno,Sname) values (2,'RM'); insert into ISlip (Sno,Sdate,Pno1,SampleQty,Type) values (4,#4/20/2024#,1,2,'1'); insert into PrPlanning (sno,Protocolname,Pdate,batchsize) values (1,'TAB-A',#4/20/2024#,1000);" &
            "insert into Processing (Processingname,Dateofprocessing,BatchNo) values ('P1',#4/20/2024#,'B1'); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,50,2,'B1')")
        Run("IntimationSlipToolStripMenuItem1", "05/04/2024", "30/04/2024", "QC")
        Assert.Contains("4|20/04/2024|PARACETAMOL|2.00|", Rows())
        Run("IntimationSlipPendingCompletedToolStripMenuItem", "05/04/2024", "30/04/2024", "QC")
        Assert.Contains("4|20/04/2024|PARACETAMOL|2.00|", Rows())
        Run("MonthlyPlanningToolStripMenuItem", "05/04/2024", "30/04/2024", "TAB-A")
        Assert.Contains("TAB-A|1000.00|20/04/2024", Rows())
        Run("SummaryToolStripMenuItem", "05/04/2024", "30/04/2024", "TABLET")
        Assert.Contains(Rows(), Function(x) x.StartsWith("1|PARACETAMOL|X|100|200.00|50|100.00|150|300|5|15.00|145|"))
        Run("StockGroupWiseToolStripMenuItem", "05/04/2024", "30/04/2024", "TABLET")
        Assert.Contains("PARACETAMOL|B1||100|0.00|0|0.00|5|15.00|95|0.00|0.00", Rows())
    End Sub
End Class
