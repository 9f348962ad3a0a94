Imports Xunit

' 013's planning and stock statement reports, through the menus of the report
' window pmsdisplayMfgNew (MfgWindowTest), with a second RAW product LACTOSE.
Public Class MfgPlanningAndStockStatementTests
    Inherits MfgWindowTest

    Public Sub New()
        Exec(mainCs, "insert into Product (pno1,pname,Groupname) values (3,'LACTOSE','RAW')")
        Exec(cs, "insert into Batchtable (batchtablename,BatchSizeUnit) values ('TAB-A',1000); insert into Batchtable (batchtablename,BatchSizeUnit) values ('TAB-B',1000);" &
             "insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',50); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-B','2',40); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','3',20)")
    End Sub

    ''' <summary>Stock Shortage: STARCH needs 50 + 20 of two plans, has 30 in stock and 20 ordered, so 20 short at 2 = 40.00; the RAW group gets its total.</summary>
    <Fact>
    Public Sub StockShortageSumsThePlansLessStockAndOrders()
        Exec(mainCs, "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate) values (2,2,'B2',30,2); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate) values (3,3,'B3',10,1); insert into orderdetail (pno1,quantity) values (2,20)")
        Exec(cs, "insert into PrPlanning (sno,Protocolname,Pdate,batchsize,completed) values (1,'TAB-A',#4/10/2024#,1000,0); insert into PrPlanning (sno,Protocolname,Pdate,batchsize,completed) values (2,'TAB-B',#4/12/2024#,500,0)")
        Run("ProductionPlanningStockShortageToolStripMenuItem", "01/04/2024", "30/04/2024")
        Dim r As List(Of String) = Rows()
        Assert.Contains("|LACTOSE||20|10||10|10.00", r)
        Assert.Contains("|STARCH||70|30|20|20|40.00", r)
        Assert.Equal("Total|||||||50.00", r(r.IndexOf("|STARCH||70|30|20|20|40.00") + 1))
    End Sub

    ''' <summary>Monthly Planning lists three plans of one month by date, and the last group (RAW) gets its TOTAL row.</summary>
    <Fact>
    Public Sub MonthlyPlanningKeepsThePlansInDateOrder()
        Exec(mainCs, "update Product set Company='7'; insert into Party (pcode,pname) values (7,'ACME')")
        Exec(cs, "insert into PrPlanning (sno,Protocolname,Pdate,batchsize) values (1,'TAB-A',#4/5/2024#,1000); insert into PrPlanning (sno,Protocolname,Pdate,batchsize) values (2,'TAB-A',#4/10/2024#,2000); insert into PrPlanning (sno,Protocolname,Pdate,batchsize) values (3,'TAB-A',#4/20/2024#,3000)")
        Run("MonthlyPlanningToolStripMenuItem", "01/04/2024", "30/04/2024", "TAB-A")
        Dim r As List(Of String) = Rows()
        Assert.Equal({"TAB-A|1000.00|05/04/2024", "TAB-A|2000.00|10/04/2024", "TAB-A|3000.00|20/04/2024"}, r.Skip(1).Take(3).Select(Function(x) String.Join("|", x.Split("|"c).Take(3))))
        Assert.Equal("TOTAL|420|420", r(r.IndexOf("STARCH|300|300") + 1))
    End Sub

    ''' <summary>Requisition Material [Monthly], group wise: the last group (RAW) of two products gets its TOTAL row.</summary>
    <Fact>
    Public Sub RequisitionMonthlyTotalsTheLastGroup()
        Exec(cs, "insert into Product (pno1,pname,Groupname,Company) values (2,'STARCH','RAW','7'); insert into Product (pno1,pname,Groupname,Company) values (3,'LACTOSE','RAW','7'); insert into Party (pcode,pname) values (7,'ACME');" &
             "insert into Rqtable (Sno,Sdate) values (1,#4/10/2024#); insert into Rqtabledetail (Sno,Pno1,Quantity) values (1,2,30); insert into Rqtabledetail (Sno,Pno1,Quantity) values (1,3,12)")
        Modal.Dates("01/04/2024", "30/04/2024")
        Pick(2, "Apr 24", "GROUP WISE", "RAW")
        Click("RequisitionMaterialMonthlyToolStripMenuItem")
        Dim r As List(Of String) = Rows()
        Assert.Equal("TOTAL|42|42", r(r.IndexOf("LACTOSE|12|12") + 1))
    End Sub

    ''' <summary>Sales &amp; Stock Statement All Group Summary valued at SALE RATE (second rate) runs: 100 opening at 5 = 500.00.</summary>
    <Fact>
    Public Sub AllGroupSummaryRunsAtSaleRate()
        Exec(mainCs, "insert into ProdStockOpening (pno1,quantity,quantityfree) values (1,100,0); insert into Stock (Pno1,pno2,quantity,purchaserate,salerate) values (1,1,0,2,5)")
        Run("GroupSummaryToolStripMenuItem1", "13/04/2024", "30/04/2024", "SALE RATE")
        Assert.Contains(Rows(), Function(x) x.StartsWith("TABLET|100|500.00|"))
    End Sub
End Class
