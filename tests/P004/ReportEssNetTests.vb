Imports System.Data.OleDb
Imports Xunit

' 004's reports run through ReportEssNet into a small report form (the members the workers touch),
' on a company database made from schema/pms.sql with the rows each test writes. Workers are called
' directly where the entry would wait on the selection dialog.
Public Class ReportEssNetTests
    Implements IDisposable
    Private Const Db As String = "pms004t.accdb"
    Private ReadOnly cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=.\" & Db
    Private ReadOnly f As New ReportForm004
    Private ReadOnly r As New RalbeNix.ReportEssNet
    Private ReadOnly d1 As New Date(2026, 12, 1), d2 As New Date(2026, 12, 31)

    ''' <summary>The report form the host passes in, with the members the workers use.</summary>
    Public Class ReportForm004
        Inherits Form
        Public MSHFlexGrid1 As New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Public Label3 As New Label
        Public Frame2 As New Panel
    End Class

    Public Sub New()
        JetStandIn.Jet.CreateDatabase(Db, SchemaScript("pms.sql"))
        Exec("insert into party (pcode,pname,state) values (7,'RAM STORES','BIHAR');" &
             "insert into product (pno1,pname) values (3,'PARACETAMOL');" &
             "insert into sale (invno,invdate,pcode,gross,paid) values (11,#12/05/2026#,7,500,200);" &
             "insert into sale (invno,invdate,pcode,gross,paid) values (12,#11/05/2026#,7,900,0);" &
             "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,taxper,tax) values (11,3,'B1',10,1,50,500,12,60);" &
             "insert into stock (pno1,batchno,quantity,netrate,purchaserate) values (3,'B1',40,30,25);" &
             "insert into moneydetail (mno,mdate,pcode,cramount) values ('R1',#12/06/2026#,7,200);" &
             "insert into purchase (sno,sdate,invno,pcode) values (5,#12/03/2026#,'P-1',7);" &
             "insert into purchasedetail (sno,pno1,qtybilled,qtyfree,total) values (5,3,50,5,1250);" &
             "insert into pack (invno,invdate,pcode) values (31,#12/04/2026#,7);" &
             "insert into packdetail (invno,pno1,quantity,freequantity,amount) values (31,3,6,0,300);" &
             "insert into orderin (sno,[date],pcode) values (41,#12/02/2026#,7);" &
             "insert into orderindetail (sno,pno1,quantity,releaseqty,amount) values (41,3,20,10,1000)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        OleDbConnection.ReleaseObjectPool()
        IO.File.Delete(Db)
    End Sub

    Private Sub Exec(sql As String)
        Using c As New OleDbConnection(cs)
            c.Open()
            For Each s As String In sql.Split(";"c)
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Accepts the next n selection dialogs as they come up.</summary>
    Private Sub AcceptPicks(n As Integer)
        Modal.WhenShown("SK_FrmCusparty", Sub(x)
                                              CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                                              If n > 1 Then AcceptPicks(n - 1)
                                          End Sub)
    End Sub

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    <Fact>
    Public Sub SaleBillReportListsBillsOfThePeriodWithTotal()
        r.SaleReportBillAll(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, 0, 0, 0, 0, 0, 0, 0, "op", "", "", 0, 1)
        Assert.Equal(3, f.MSHFlexGrid1.Rows)
        Assert.Equal("11", Cell(1, 0))
        Assert.Equal("RAM STORES", Cell(1, 2))
        Assert.Equal("Total", Cell(2, 0))
        Assert.Equal("500.00", Cell(2, 3))
        Assert.StartsWith("Sale Report Bill Wise From : 01/12/2026", f.Label3.Text)
    End Sub

    <Fact>
    Public Sub ReportRunIsWrittenToTheUserLog()
        JetStandIn.Jet.CreateDatabase("pmsur004t.accdb", SchemaScript("pmsur.sql"))
        Try
            r.SaleReportBillAll(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, 0, 0, 0, 0, 0, 0, 0, "op", "", "", 0, 1)
            Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=pmsur004t.accdb")
                c.Open()
                Assert.Equal("op", New OleDbCommand("select username from USERLOG where rtype='Sale Report Bill Wise'", c).ExecuteScalar())
            End Using
        Finally
            OleDbConnection.ReleaseObjectPool()
            IO.File.Delete("pmsur004t.accdb")
        End Try
    End Sub

    <Fact>
    Public Sub PackReportListsPackingSlips()
        r.ProductWisePackReport(f, cs, "12/01/2026", "12/31/2026", d1, d2, "", d1, "op", "", "", 1)
        Assert.Equal("31", Cell(1, 0))
        Assert.Equal("6.00", Cell(1, 4))
    End Sub

    <Fact>
    Public Sub SaleOrderReportShowsOrderedAndReleased()
        r.SaleOrderChallan(f, cs, "12/01/2026", "12/31/2026", d1, d2, "", "", "", False)
        Assert.Equal("41", Cell(1, 0))
        Assert.Equal("10.00", Cell(1, 5))
    End Sub

    <Fact>
    Public Sub PurchaseBillCopyRunsThroughReportTelvilioNet()
        Call New RalbeNix.ReportTelvilioNet().PurchaseReportBillCopyByProduct(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, "op", "", "", 1, False)
        Assert.Equal("P-1", Cell(1, 2))
        Assert.Equal("1250.00", Cell(2, 7))
    End Sub

    <Fact>
    Public Sub HsnSummaryTotalsTaxByHsnCode()
        r.RG_HSNSummary(f, cs, "12/01/2026", "12/31/2026", d1, d2, 1, 0, 0, "op")
        Assert.Equal("BLANK HSN", Cell(1, 0))
        Assert.Equal("60.00", Cell(1, 8))
    End Sub

    <Fact>
    Public Sub ProfitDateWiseCostsSoldAndFreeQtyAtPurchaseRate()
        r.ProfitDateWise_06082021(f, cs, "12/01/2026", "12/31/2026", d1, d2, "2", "0", "0", "0", "0", "0", "0", "0", "0", "purchaserate", "op")
        Assert.Equal("05/12/26", Cell(1, 0))
        Assert.Equal("275.00", Cell(1, 3))
        Assert.Equal("225.00", Cell(3, 4))
    End Sub

    <Fact>
    Public Sub AccountGroupListingEntryListsGroups()
        Exec("insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'CAPITAL','L',0)")
        Dim ret = r.AccountGroupListing(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal(1, CInt(ret("1")))
        Assert.Equal("CAPITAL", Cell(1, 1))
        Assert.Equal("Liabilities", Cell(1, 3))
    End Sub

    <Fact>
    Public Sub OutstandingShowsUnpaidBalance()
        r.SK_AllPartyOutStandingReportHQRArea(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, 0, 0, 0, "", 0, 0, "", "", "op", "", "", 1)
        Assert.Equal("RAM STORES", Cell(1, 1))
        Assert.Equal("300.00", Cell(2, 7))
    End Sub

    <Fact>
    Public Sub CollectionListsReceipts()
        r.IncomeReportAll(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, 0, 0, 0, 0, "op", "", "", 1)
        Assert.Equal("R1", Cell(1, 0))
        Assert.Equal("200.00", Cell(2, 3))
    End Sub

    <Fact>
    Public Sub StockStatementShowsSaleAndClosing()
        r.StockReconciliationAllSummary(f, cs, "12/01/2026", "12/31/2026", d1, d2, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, "op", "", "", 1)
        Assert.Equal("PARACETAMOL", Cell(1, 0))
        Assert.Equal("10.00", Cell(1, 5))
        Assert.Equal("40.00", Cell(1, 7))
    End Sub

    <Fact>
    Public Sub DayReportEntryAsksPicksThenTotalsBillsPerDate()
        AcceptPicks(3)
        Dim ret = r.SK_DayReport_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal(1, CInt(ret("1")))
        Assert.Equal("05/12/2026", Cell(1, 0))
        Assert.Equal("500.00", Cell(1, 2))
    End Sub

    <Fact>
    Public Sub AutoReportRunsTheWeeklyBillCopy()
        Dim dir As String = IO.Path.Combine(Application.StartupPath, "OPERATION", "AutoReport")
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "SaleReportBillCopyByProductDatewise_Weekly.xml"), "<s><qtype>0</qtype><letterformat>1</letterformat></s>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "ReportStatus.xml"), "<s><ReportDate>" & Date.Today.AddDays(-3).ToString("yyyy-MM-dd") & "</ReportDate></s>")
        Exec("delete from sale;insert into sale (invno,invdate,pcode,gross) values (21," & Date.Today.AddDays(-3).ToString("#MM\/dd\/yyyy#") & ",7,80);" &
             "insert into saledetail (invno,pno1,batchno,quantity,amount) values (21,3,'B1',2,80)")
        Call New RalbeNix.AutoReportAccSetting().generate(f, cs)
        IO.Directory.Delete(dir, True)
        Assert.Equal("21", Cell(1, 0))
        Assert.Equal("PARACETAMOL", Cell(1, 3))
        Assert.Equal("80.00", Cell(2, 7))
    End Sub

    ''' <summary>Two companies each list a PARACETAMOL: the second company's gets its own row and composition.</summary>
    <Fact>
    Public Sub CompositionListingStartsEachCompanysProductsAfresh()
        Exec("insert into party (pcode,pname) values (8,'CIPLA');insert into party (pcode,pname) values (9,'ZYDUS');update product set company='8' where pno1=3;" &
             "insert into product (pno1,pname,company) values (5,'PARACETAMOL','9');insert into [comp] (compname,compno) values ('PARA 500',1);" &
             "insert into prodcompdetail (compno,pno) values (1,'3');insert into prodcompdetail (compno,pno) values (1,'5')")
        r.SK_CompanyProductListWithCOmposition(f, cs, "8,9", 2)
        Assert.Equal({"ZYDUS", "PARACETAMOL|PARA 500"}, {Cell(4, 0) & Cell(4, 7) & Cell(4, 8), Cell(5, 0) & "|" & Cell(5, 7)})
    End Sub

    ''' <summary>D-W-M party wise, weekly, of sale and transfer out for RAM STORES: the sale of 5/12 (500) and the transfer of 9/12 (300), with no Monday between them, make one week of 800.</summary>
    <Fact>
    Public Sub DailyPartyReportWeeklyOfSaleAndTransferAddsBoth()
        Exec("insert into transferout (invno,invdate,pcode,gross) values ('T1',#12/09/2026#,7,300)")
        r.SK_DailyPartyReport(f, cs, 3, 2, "12/01/2026", "12/31/2026", d1, d2, "7", "", 0, False, "op", "", "", 1)
        Assert.Equal("05/12/26-09/12/26|RAM STORES||800.00|800.00|800.00|800.00", Cell(0, 2) & "|" & String.Join("|", Enumerable.Range(0, 6).Select(Function(c) Cell(1, c))))
    End Sub

    <Fact>
    Public Sub AdvancedReportReturnsSaleBillRows()
        Dim res = New RalbeNix.AdvancedReport.AdvancedReportMasterCreator().Create(New RalbeNix.AdvancedReport.AdvancedReportRequest With {
            .ReportName = "SaleBillAdvanced", .ConnectionString = cs, .FromDate = d1, .ToDate = d2})
        Assert.True(res.Success, res.ErrorMessage)
        Assert.Equal(1, res.Data.Rows.Count)
    End Sub
End Class
