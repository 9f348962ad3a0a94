Imports Xunit

' 013's production reports (Product Wise, Production Yield, Requisition
' Material [Monthly]) run from the menus of the report window.
Public Class MfgProductionReportTests
    Inherits MfgWindowTest

    ''' <summary>Product Wise runs when the date dialog is answered with OK, and names the out products from the company file.</summary>
    <Fact>
    Public Sub ProductWiseNamesTheOutProductsOfThePeriod()
        Exec(cs, "insert into Batchtable (batchtablename) values ('TAB-A'); insert into Processing (Processingname,Dateofprocessing,Planforprocessing) values ('P1',#4/10/2024#,'TAB-A');" &
            "insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('P1',2,50,1); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,1000,2,'B1')")
        Run("ProductWiseToolStripMenuItem", "01/04/2024", "30/04/2024", "TAB-A")
        Assert.Contains("2|STARCH|50|", Rows())
        Assert.Contains("1|PARACETAMOL||1000", Rows())
    End Sub

    ''' <summary>Production Yield shows a product's packing as its first by its second pack size.</summary>
    <Fact>
    Public Sub ProductionYieldShowsBothPackSizes()
        Exec(mainCs, "update Product set Pack1='10', Pack2='20' where pno1=1")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing,BatchSizeUnit) values ('P1',#4/10/2024#,1000); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',1,950,2,'B1')")
        Run("ProductionYieldToolStripMenuItem", "01/04/2024", "30/04/2024")
        Assert.StartsWith("1|PARACETAMOL|10 X 20|950", Rows()(0))
    End Sub

    ''' <summary>Requisition Material [Monthly] offers and counts the period's last month, when the period ends on an earlier day of the month than it starts.</summary>
    <Fact>
    Public Sub RequisitionMonthlyCountsThePeriodsLastMonth()
        Exec(cs, "insert into Product (pno1,pname,Groupname,Company) values (2,'STARCH','RAW','5'); insert into Party (pcode,pname) values (5,'ACME');" &
            "insert into Rqtable (Sno,Sdate) values (1,#3/5/2024#); insert into Rqtabledetail (Sno,Pno1,Quantity) values (1,2,25)")
        Modal.Dates("15/01/2024", "10/03/2024")
        Pick(2, "GROUP WISE", "RAW")
        Click("RequisitionMaterialMonthlyToolStripMenuItem")
        Assert.Equal({"GROUP/PRODUCT NAME", "JAN 24", "FEB 24", "MAR 24", "TOTAL"}, f.dg.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Contains(Rows(), Function(x) x.StartsWith("STARCH|") AndAlso x.EndsWith("|25|25"))
    End Sub
End Class
