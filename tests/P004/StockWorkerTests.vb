Imports System.Data.OleDb
Imports Xunit

' The outstanding/ageing, stock, stock reconciliation and HSN/tax report workers, each family run
' through the entry that reaches it, with its selection dialog answered as a user would.
Public Class StockWorkerTests
    Implements IDisposable
    Private Const Db As String = "pms004s.accdb"
    Private ReadOnly cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=.\" & Db
    Private ReadOnly f As New ReportEssNetTests.ReportForm004
    Private ReadOnly r As New RalbeNix.ReportEssNet
    Private ReadOnly d1 As New Date(2026, 12, 1), d2 As New Date(2026, 12, 31)

    Public Sub New()
        JetStandIn.Jet.CreateDatabase(Db, SchemaScript("pms.sql"))
        Exec("insert into party (pcode,pname,accounttype) values (21,'ALPHA PHARMA',2);" &
             "insert into party (pcode,pname,accounttype) values (22,'BETA LABS',2);" &
             "insert into product (pno1,pname,company,groupname,prodpack) values (3,'PARACETAMOL','21','TAB','3004');" &
             "insert into product (pno1,pname,company,groupname,prodpack) values (4,'CROCIN','21','TAB','3004');" &
             "insert into product (pno1,pname,company,groupname,prodpack) values (5,'BETADINE','22','LIQ','3003');" &
             "insert into stock (pno1,batchno,quantity,purchaserate,salerate) values (3,'B1',40,25,30);" &
             "insert into stock (pno1,batchno,quantity,purchaserate,salerate) values (4,'C1',10,5,6);" &
             "insert into stock (pno1,batchno,quantity,purchaserate,salerate) values (5,'D1',7,9,9)")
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

    Private Function Row(i As Integer) As String
        Dim g = f.MSHFlexGrid1
        Return String.Join("|", Enumerable.Range(0, g.Cols).Select(Function(c) g.get_TextMatrix(i, c)))
    End Function

    <Fact>
    Public Sub AgeingOfTickedPartySaleBillsBracketsBalances()
        Exec("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1);" &
             "insert into party (pcode,pname,accounttype) values (8,'SHYAM MEDICALS',1);" &
             "insert into sale (invno,invdate,pcode,gross,paid) values ('11',#12/21/2026#,7,1000,400);" &
             "insert into sale (invno,invdate,pcode,gross,paid) values ('12',#10/22/2026#,7,500,0);" &
             "insert into sale (invno,invdate,pcode,gross,paid) values ('13',#12/01/2026#,8,300,0);" &
             "insert into transferout (invno,invdate,pcode,gross,paid) values ('T1',#12/02/2026#,7,200,0)")
        Modal.Picks("1:1:1 1:2:0 2:1:1 2:2:0 2:3:0 2:4:0 2:5:0 3:1:0", "1:1:1 1:2:0")
        r.Sk_AgewisePartyOut_040210_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal("Party|Bill No|Date|Days|Bill Amount|Paid|Balance|30 DAYS|31-60 DAYS|61-90 DAYS|> 90 DAYS", Row(0))
        Assert.Equal("RAM STORES|12|22/10/2026|70|500.00|0.00|500.00|0.00|0.00|500.00|0.00", Row(1))
        Assert.Equal("RAM STORES|11|21/12/2026|10|1000.00|400.00|600.00|600.00|0.00|0.00|0.00", Row(2))
        Assert.Equal("Total RAM STORES||||1500.00|400.00|1100.00|600.00|0.00|500.00|0.00", Row(3))
        Assert.Equal(5, f.MSHFlexGrid1.Rows)
    End Sub

    <Fact>
    Public Sub StockStatementDetailByGroupAtSaleRateListsOnlyTransactedProducts()
        Exec("insert into purchase (sno,sdate,invno,pcode) values ('5',#12/03/2026#,'P-1',21);" &
             "insert into purchasedetail (sno,pno1,qtybilled,qtyfree) values ('5',3,50,5);" &
             "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,22);" &
             "insert into saledetail (invno,pno1,quantity,freequantity) values ('11',3,10,1);" &
             "insert into saledetail (invno,pno1,quantity,freequantity) values ('11',5,2,0);" &
             "insert into sale (invno,invdate,pcode) values ('12',#01/05/2027#,22);" &
             "insert into saledetail (invno,pno1,quantity,freequantity) values ('12',3,4,0)")
        Modal.Picks("1:1:0 1:2:0 1:3:1 2:1:0 2:2:1 3:1:0 3:2:0 3:3:1 3:4:0 3:5:0")
        r.SalesStockStatementAll(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal("Group|Product|Rate|Opening|Purchase|Free In|Sale/Tr.Out|Free Out|Closing|Value", Row(0))
        Assert.Equal("LIQ|BETADINE|9.00|9.00|0.00|0.00|2.00|0.00|7.00|63.00", Row(1))
        Assert.Equal("Total LIQ|||||||||63.00", Row(2))
        Assert.Equal("TAB|PARACETAMOL|30.00|0.00|50.00|5.00|10.00|1.00|44.00|1320.00", Row(3))
        Assert.Equal("Total|||||||||1383.00", Row(5))
        Assert.Equal(6, f.MSHFlexGrid1.Rows)
    End Sub

    <Fact>
    Public Sub HsnBillCopyOfSalesSplitsLocalAndInterStateTaxPerHsn()
        Exec("update company set state='BIHAR';insert into company (name,state) select 'CO','BIHAR' where not exists (select * from company);" &
             "insert into party (pcode,pname,state,bstno) values (7,'RAM STORES','BIHAR','GST7');" &
             "insert into party (pcode,pname,state) values (8,'SHYAM MEDICALS','UP');" &
             "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7);" &
             "insert into saledetail (invno,pno1,quantity,amount,tax) values ('11',3,10,500,60);" &
             "insert into saledetail (invno,pno1,quantity,amount,tax) values ('11',5,2,100,12);" &
             "insert into sale (invno,invdate,pcode) values ('13',#12/05/2026#,8);" &
             "insert into saledetail (invno,pno1,quantity,amount,tax) values ('13',4,5,50,6);" &
             "insert into transferout (invno,invdate,pcode) values ('T1',#12/05/2026#,8);" &
             "insert into transferoutdetail (invno,pno1,quantity,amount,tax) values ('T1',4,1,10,1)")
        Modal.Picks("1:1:1 1:2:0")
        r.RG_HSNBillCopyDateWise_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal("Date|Bill No|Type|Party|GST No|HSN Code|UQC|Qty|Free|Taxable Value|CGST|SGST|IGST|Total Tax", Row(0))
        Assert.Equal("05/12/2026|11|SALE|RAM STORES|GST7|3003||2.00|0.00|100.00|6.00|6.00|0.00|12.00", Row(1))
        Assert.Equal("05/12/2026|11|SALE|RAM STORES|GST7|3004||10.00|0.00|500.00|30.00|30.00|0.00|60.00", Row(2))
        Assert.Equal("05/12/2026|13|SALE|SHYAM MEDICALS||3004||5.00|0.00|50.00|0.00|0.00|6.00|6.00", Row(3))
        Assert.Equal("Total 05/12/2026|||||||17.00|0.00|650.00|36.00|36.00|6.00|78.00", Row(4))
        Assert.Equal(6, f.MSHFlexGrid1.Rows)
    End Sub

    <Fact>
    Public Sub TaxQuarterlyKeepsTheTickedTaxAccountAndAddsItsJournal()
        Exec("update company set state='BIHAR';insert into company (name,state) select 'CO','BIHAR' where not exists (select * from company);" &
             "insert into party (pcode,pname,accounttype) values (31,'GST 12%',20);insert into taxplan (taxname,account) values ('12',31);" &
             "insert into party (pcode,pname,state) values (7,'RAM STORES','BIHAR');" &
             "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7);" &
             "insert into saledetail (invno,pno1,quantity,amount,tax,taxper) values ('11',3,10,500,60,12);" &
             "insert into saledetail (invno,pno1,quantity,amount,tax,taxper) values ('11',5,2,100,5,5);" &
             "insert into journaldetail (mno,mdate,pcode,cramount,dramount) values ('J1',#12/15/2026#,31,10,0)")
        GetType(RalbeNix.ReportEssNet).Assembly.GetType("RalbeNix.Module1").GetField("UseReportDateUniv").SetValue(Nothing, True)
        Modal.Picks("1:1:1 1:2:0 2:1:1 Check1")
        r.RG_TaxQTRreport(f, cs, d1, d2)
        Assert.Equal("Type|HSN Code|UQC|Qty|Free|Taxable Value|CGST|SGST|IGST|Total Tax", Row(0))
        Assert.Equal("JOURNAL|GST 12%||0.00|0.00|0.00|0.00|0.00|0.00|10.00", Row(1))
        Assert.Equal("SALE|3004||10.00|0.00|500.00|30.00|30.00|0.00|60.00", Row(3))
        Assert.Equal(6, f.MSHFlexGrid1.Rows)
    End Sub

    <Fact>
    Public Sub DateWiseLedgerCountsFreeAndTotalsAsTheDialogRowsSay()
        Exec("insert into party (pcode,pname,accounttype) values (31,'GST 0%',20);insert into taxplan (taxname,account) values ('0',31);update product set saletax='0';" &
             "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,22);" &
             "insert into saledetail (invno,pno1,quantity,freequantity) values ('11',3,10,1)")
        Dim m As Type = GetType(RalbeNix.ReportEssNet).Assembly.GetType("RalbeNix.Module1")
        m.GetField("cdt1").SetValue(Nothing, d1)
        m.GetField("cdt2").SetValue(Nothing, d2)
        ' Sale rate; "With Free" unticked; "Do Not Display Row For Total Column" ticked.
        Modal.Picks("1:1:1", "1:1:0 1:2:1 4:1:0 Check1")
        r.SalesStockStatementGroupCompanyDateWise(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal("Company|Date|In|Out|Balance|In Value|Out Value|Value Balance", Row(0))
        Assert.Equal("ALPHA PHARMA|Opening|0.00|0.00|60.00|0.00|0.00|1560.00", Row(1))
        Assert.Equal("ALPHA PHARMA|05/12/2026|0.00|10.00|50.00|0.00|300.00|1260.00", Row(2))
        Assert.Equal("BETA LABS|Opening|0.00|0.00|7.00|0.00|0.00|63.00", Row(3))
        Assert.Equal(5, f.MSHFlexGrid1.Rows)
    End Sub

    <Fact>
    Public Sub MultiUnitStockEvaluationKeepsTheTickedStockStates()
        Exec("insert into unitname (sno,unitname) values (1,'BOX');update product set unit='STRIP' where pno1=3;" &
             "insert into stock (pno1,batchno,quantity) values (4,'C2',0);" &
             "insert into stock (pno1,batchno,quantity,purchaserate) values (5,'D2',-3,9)")
        Modal.Picks("1:1:1 1:2:0 1:3:1 2:1:1 2:2:0 Check1")
        r.StockStatusEvaluation(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op")
        Assert.Equal("Group|Product|Unit|Batch|Exp Date|Qty|Pur Rate|Pur Eval|Sale Rate|Sale Eval|MRP|MRP Eval", Row(0))
        Assert.Equal("LIQ|BETADINE||D1||7.00|9.00|63.00|9.00|63.00|0.00|0.00", Row(1))
        Assert.Equal("Total LIQ|||||7.00||63.00||63.00||0.00", Row(2))
        Assert.Equal("TAB|CROCIN||C2||0.00|0.00|0.00|0.00|0.00|0.00|0.00", Row(4))
        Assert.Equal("TAB|PARACETAMOL|STRIP|B1||40.00|25.00|1000.00|30.00|1200.00|0.00|0.00", Row(5))
        Assert.Equal("Total|||||57.00||1113.00||1323.00||0.00", Row(7))
    End Sub

    ''' <summary>Opening stock of the godown MAIN on 1 December, by the worker and its two copies: its opening 10, purchase 20 and sale 5 give 25; the sale from SHOP is not taken.</summary>
    <Fact>
    Public Sub GodownOpeningStockNetsTheGodownsReceiptsAndIssues()
        Exec("insert into prodstockopening (pno1,quantity,godownname) values (3,10,'MAIN');" &
             "insert into purchase (sno,sdate,pcode) values ('5',#05/01/2026#,21);" &
             "insert into purchasedetail (sno,pno1,qtybilled,godownname) values ('5',3,20,'MAIN');" &
             "insert into sale (invno,invdate,pcode) values ('11',#06/01/2026#,22);" &
             "insert into saledetail (invno,pno1,quantity,godownname) values ('11',3,5,'MAIN');" &
             "insert into saledetail (invno,pno1,quantity,godownname) values ('11',3,7,'SHOP')")
        Dim a As ADODB.Recordset = Nothing, b As ADODB.Recordset = Nothing, o As ADODB.Recordset = Nothing
        Assert.Equal(25.0, CDbl(r.MR_ReturnOpeningStock(3, New Date(2026, 12, 1), cs, a, b, o, "MAIN")))
        Assert.Equal("3|25", o.Fields("pno1").Value & "|" & CDbl(o.Fields("temp2").Value))
        Assert.Equal(25.0, r.MR_ReturnOpeningStock_ErrorOnWindows10(3, New Date(2026, 12, 1), cs, a, b, o, "MAIN"))
        Assert.Equal("3|25", o.Fields("pno1").Value & "|" & CDbl(o.Fields("temp2").Value))
        Assert.Equal(25.0, CDbl(r.MR_ReturnOpeningStock_QUERYTOOCOMPLEX10122020(3, New Date(2026, 12, 1), cs, a, b, o, "MAIN")))
        Assert.Equal("3|25", o.Fields("pno1").Value & "|" & CDbl(o.Fields("temp2").Value))
    End Sub
End Class
