Imports System.Data.OleDb
Imports Xunit

' 013's manufacturing reports run through ReportEssMfg into the report form pmsdisplayMfgNew, on a
' manufacturing database and its main database made here (the workers reach the main one as
' [;DATABASE=pms<x>] beside the working folder). Workers are called where a wrapper would wait on
' the date dialog.
Public Class MfgReportTests
    Implements IDisposable
    Private Shared ReadOnly Tag As String = "p013" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly Mfg As String = "pmsM" & Tag & ".accdb", Main As String = "pms" & Tag & ".accdb"
    Private ReadOnly cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Mfg
    Private ReadOnly mainCs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Main
    Private ReadOnly f As GaldaNex.pmsdisplayMfgNew
    Private ReadOnly r As New GaldaNex.ReportEssMfg
    Private ReadOnly rec(100, 40) As Object

    Public Sub New()
        MakeDb(Mfg, "pmsM.sql")
        MakeDb(Main, "pms.sql")
        ' Columns the reports read that schema/pmsM.sql does not hold yet (kept if it does).
        For Each d As String In {"prodgrouptype ADD COLUMN Groupname TEXT", "dailymfgdmwater ADD COLUMN batchno TEXT", "dailymfgdmwater ADD COLUMN testreportno TEXT", "dailymfgdmwater ADD COLUMN testreportdate DATETIME"}
            Try
                Exec(cs, "ALTER TABLE " & d)
            Catch ex As Exception
            End Try
        Next
        Exec(mainCs, "insert into Product (pno1,pname,Groupname) values (1,'PARACETAMOL','TABLET'); insert into Product (pno1,pname,Groupname) values (2,'STARCH','RAW')")
        Exec(cs, "insert into ProdGroupType (Type,Groupname) values ('R','RAW'); insert into ProdGroupType (Type,Groupname) values ('F','TABLET')")
        r.InitializeConString(mainCs, cs)
        f = New GaldaNex.pmsdisplayMfgNew
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        OleDbConnection.ReleaseObjectPool()
        For Each n As String In {Mfg, Main}
            IO.File.Delete(n)
        Next
    End Sub

    Private Sub MakeDb(name As String, script As String)
        JetStandIn.Jet.CreateDatabase(name, SchemaScript(script))
    End Sub

    Private Sub Exec(conStr As String, sql As String)
        Using c As New OleDbConnection(conStr)
            c.Open()
            For Each s As String In sql.Split(";"c)
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Text of the grid's rows, cells joined with "|".</summary>
    Private Function Rows() As List(Of String)
        Return f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value & ""))).ToList()
    End Function

    ''' <summary>A menu item of the report form (most designer fields are Friend).</summary>
    Private Function Menu(name As String) As ToolStripMenuItem
        Return CType(f.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(f), ToolStripMenuItem)
    End Function

    <Fact>
    Public Sub TypeListMenuPushesHistoryAndListsTypes()
        Exec(cs, "insert into ISlipType (Sno,Sname) values ('2','RAW SLIP'); insert into ISlipType (Sno,Sname) values ('1','FINISHED SLIP')")
        Menu("IntimationSlipTypeListToolStripMenuItem").PerformClick()
        Assert.StartsWith("List Of Intimation Slip Type|PMS|", f.DispRecord(0, 0))
        Assert.Equal({"1|FINISHED SLIP", "2|RAW SLIP", "|"}, Rows())
    End Sub

    <Fact>
    Public Sub DailyMfgRegisterListsWaterOfThePeriod()
        Exec(cs, "insert into DailyMfgDMWater (sno,dateofmfg,batchno,quantityproduced,testreportno,testreportdate) values ('1',#4/15/2024#,'W1',500,'T1',#4/16/2024#); insert into DailyMfgDMWater (sno,dateofmfg,batchno,quantityproduced,testreportno,testreportdate) values ('2',#5/5/2024#,'W2',300,'T2',#5/6/2024#)")
        Modal.WhenShown("SK_FrmDateDialog", Sub(d)
                                                 Modal.Ctl(d, "MaskedTextBox1").Text = "13/04/2024"
                                                 Modal.Ctl(d, "MaskedTextBox2").Text = "30/04/2024"
                                                 d.Hide()
                                             End Sub)
        r.K_Report_DailyMFGRegister(f, cs, False, Today, Today, -1, rec, "op")
        Assert.Contains(Rows(), Function(x) x.Contains("W1") AndAlso x.Contains("500"))
        Assert.DoesNotContain(Rows(), Function(x) x.Contains("W2"))
    End Sub

    <Fact>
    Public Sub ProductionPlanShowsShortageAgainstStock()
        Exec(cs, "insert into Batchtable (batchtablename,BatchSizeLt,BatchSizeUnit) values ('TAB-A','100','1000'); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',50)")
        Exec(mainCs, "insert into Stock (Pno1,pno2,quantity) values (2,1,30)")
        r.ar_ProductionPlan(f, cs, "01/04/2024", "30/04/2024", Today, Today, "'TAB-A'", Nothing, "op")
        Assert.Equal({"TAB-A|1000||", "   STARCH|50|30|20"}, Rows().Take(2))
    End Sub

    <Fact>
    Public Sub QCRegisterShowsRawSlipsWithTheirRelease()
        Exec(cs, "insert into ISlip (Sno,Sdate,Type,Pno1,Batchno,SampleQty,Tested) values ('7',#4/3/2024#,'1',2,'B9',2,1); insert into ISlip (Sno,Sdate,Type,Pno1,Batchno,SampleQty,Tested) values ('8',#4/3/2024#,'1',1,'B1',2,0);" &
            "insert into ROrder (Sno,Sdate,Type,Islip,RStandard) values ('3',#4/4/2024#,'1','7','IP')")
        r.ar_RawQCRegister(f, cs, "01/04/2024", "30/04/2024", Today, Today, Nothing, "op")
        Assert.Equal({"7|03/04/2024||STARCH|B9|2|YES|3|04/04/2024|IP", "|||||||||"}, Rows())
    End Sub

    <Fact>
    Public Sub UntestedFinishedListsBatchesWithoutTestedSlip()
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing,Planforprocessing) values ('P1',#4/10/2024#,'TAB-A');" &
            "insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,1000,2,'B1'); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,500,2,'B2');" &
            "insert into ISlip (Sno,Sdate,Type,Pno1,Batchno,SampleQty,Tested) values ('9',#4/11/2024#,'1',1,'B2',2,1)")
        r.ar_UntestedFinishedMaterials(f, cs, "01/04/2024", "30/04/2024", Today, Today, 0, Nothing, "op")
        Assert.Equal(2, f.dg.Rows.Count)
        Assert.StartsWith("PARACETAMOL|B1|1000", Rows()(0))
    End Sub

    <Fact>
    Public Sub ReleaseOrderRegisterListsOrdersOfPickedType()
        Exec(cs, "insert into ROrderType (Sno,Sname) values ('1','QC'); insert into ROrderType (Sno,Sname) values ('2','RM'); insert into ROrder (Sno,Sdate,Type,Islip,RStandard) values ('4',#4/8/2024#,'1','7','BP'); insert into ROrder (Sno,Sdate,Type,Islip,RStandard) values ('5',#6/8/2024#,'1','8','BP')")
        Modal.WhenShown("JK_FrmCusparty", Sub(p) CType(Modal.Ctl(p, "Command1"), Button).PerformClick())
        r.ar_ReleaseOrderRegisterSeriesWise(f, cs, "01/04/2024", "30/04/2024", Today, Today, Nothing, "op")
        Assert.Contains(Rows(), Function(x) x.Contains("08/04/2024") AndAlso x.Contains("BP"))
        Assert.DoesNotContain(Rows(), Function(x) x.Contains("08/06/2024"))
    End Sub

    <Fact>
    Public Sub ProductionReportByProductTotalsOutput()
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing,BatchNo) values ('P1',#4/10/2024#,'B1');" &
            "insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,1000,2,'B1'); insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('P1',2,50,1)")
        r.ar_MainProcessingReport(f, cs, "01/04/2024", "30/04/2024", Today, Today, 1, Nothing, "op")
        Assert.StartsWith("10/04/2024|P1|", Rows()(0))
        Assert.EndsWith("|B1|PARACETAMOL|1000|2.00|2000.00", Rows()(0))
        Assert.Equal("Total|||||1000||2000.00", Rows()(1))
    End Sub

    <Fact>
    Public Sub StockEvaluationWithoutBatchSumsBatches()
        Exec(mainCs, "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,salerate) values (1,1,'B1',10,2,3); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,salerate) values (1,2,'B2',5,4,3)")
        r.ar_StockStatusEvaluationWithOutBatch_Mfg(f, cs, "01/04/2024", "30/04/2024", Today, Today, Nothing, "op")
        Assert.StartsWith("1|PARACETAMOL|TABLET|15|40.00|45.00", Rows()(0))
    End Sub

    <Fact>
    Public Sub StockStatementGroupSummaryAddsProductionAndSale()
        Exec(mainCs, "insert into ProdStockOpening (pno1,quantity,quantityfree) values (1,100,0); insert into Stock (Pno1,pno2,quantity,purchaserate) values (1,1,0,2);" &
            "insert into Sale (invno,invdate) values ('S1',#4/12/2024#); insert into SaleDetail (invno,pno1,quantity,freequantity,repqty,rate) values ('S1',1,30,0,0,5)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/10/2024#); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,50,2,'B1'); insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('P1',2,40,1)")
        r.ar_StockReconciliationAllSummaryDetail_Mfg(f, cs, "01/04/2024", "30/04/2024", #4/1/2024#, #4/30/2024#, 0, 0, Nothing, "op")
        Assert.Equal({"RAW|0|0.00|0|0.00|40|0.00|-40|0.00", "TABLET|100|200.00|50|100.00|30|60.00|120|240.00"}, Rows().Take(2))
    End Sub

    <Fact>
    Public Sub GridExportsToExcel()
        Exec(cs, "insert into ISlipType (Sno,Sname) values ('1','RAW SLIP')")
        r.SK_ISliptypeList(f, cs, False, Today, Today, -1, rec, "op")
        Menu("ToExcelToolStripMenuItem").PerformClick()
        Dim sh = Microsoft.Office.Interop.Excel.Application.Instances.Last().ActiveWorkbook.Sheets(1)
        Assert.Equal("TYPE NAME", sh.Cells(2, 2).Value & "")
        Assert.Equal("RAW SLIP", sh.Cells(3, 2).Value & "")
    End Sub
End Class
