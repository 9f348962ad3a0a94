Imports System.Data.OleDb
Imports Xunit

' 013's openings of a later period, legends, Stock Group Wise processing and the saved
' column position, through the menus of the report window pmsdisplayMfgNew (MfgWindowTest).
Public Class MfgPeriodLegendAndColumnTests
    Inherits MfgWindowTest

    <Fact>
    Public Sub GroupSummaryOfMayOpensWithAprilsMovements()
        Exec(mainCs, "insert into ProdStockOpening (pno1,quantity,quantityfree) values (2,100,0)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2026#); insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('P1',2,30,1)")
        Run("GroupSummaryToolStripMenuItem1", "01/05/2026", "31/05/2026", "PURCHASE RATE")
        Assert.Contains(Rows(), Function(x) x.StartsWith("RAW|70|"))
    End Sub

    <Fact>
    Public Sub LegendsShowThePeriodJustChosen()
        Exec(cs, "insert into ISliptype (Sno,Sname) values (1,'QC'); insert into ISliptype (Sno,Sname) values (2,'RM'); insert into Batchtable (batchtablename) values ('TAB-A')")
        Run("IntimationSlipToolStripMenuItem1", "05/04/2026", "30/04/2026", "QC")
        Assert.Equal("INTIMATION SLIP REGISTER From : 05/04/2026 To 30/04/2026", f.lblGSTR.Text)
        Run("ProductionStartProcessToolStripMenuItem", "06/04/2026", "29/04/2026")
        Assert.Equal("Product Wise MFG Process Detail From : 06/04/26 To 29/04/26", f.lblGSTR.Text)
        Run("ProductCostAnalysisToolStripMenuItem", "07/04/2026", "28/04/2026", "TAB-A")
        Assert.Equal("Product Cost Analysis From :07/04/26 To 28/04/26", f.lblGSTR.Text)
        Run("ProductionDetailToolStripMenuItem", "08/04/2026", "27/04/2026")
        Assert.Equal("PRODCUTION DETAIL REPORT FROM : 08/04/26 To 27/04/26", f.lblGSTR.Text)
    End Sub

    <Fact>
    Public Sub StockGroupWiseShowsTheProcessingIssues()
        Exec(mainCs, "update Product set Company='7'; insert into Party (pcode,pname) values (7,'ACME'); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (2,'B2',100,0)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2026#); insert into ProcessingInDetail (processingname,inpno1,BatchNo,inpno1qty,rate) values ('P1',2,'B2',60,1)")
        Processing = True
        Run("StockGroupWiseToolStripMenuItem", "13/04/2026", "30/04/2026", "RAW")
        Assert.Contains(Rows(), Function(x) x.StartsWith("STARCH|B2||100|0.00|0|0.00|60|") AndAlso x.Contains("|40|"))
    End Sub

    <Fact>
    Public Sub SaveDefaultColPosKeepsTheDisplayOrder()
        Dim con As New ADODB.Connection
        con.Open(mainCs)
        Dim r As New GaldaNex.ReportEssMfg With {.G_conJK = con}
        Exec(cs, "insert into DailyMfgDMWater (sno,dateofmfg,batchno,quantityproduced) values (1,#4/5/2026#,'W1',500)")
        Run("DailyMfgRegisterToolStripMenuItem", "01/04/2026", "30/04/2026")
        f.dg.Columns(2).DisplayIndex = 0
        f.dg.Rows(0).Cells(0).Style.BackColor = Color.Red
        Run("SaveDefaultColPosToolStripMenuItem", Nothing, Nothing)
        ' (Mono's grid takes no drag, and puts the moved column after S NO; either way BATCH NO now shows before DATE OF MFG.)
        Using c As New OleDbConnection(mainCs)
            c.Open()
            Assert.Matches("Name=BATCH NO.*:RDCW:.*Name=DATE OF MFG", New OleDbCommand("select DefColPos from Report", c).ExecuteScalar() & "")
        End Using
    End Sub
End Class
