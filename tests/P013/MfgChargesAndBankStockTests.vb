Imports Xunit

' 013's reports whose SQL the data stand-in runs as Jet does, from the report window's
' menus on a manufacturing file and its company file of their own.
Public Class MfgChargesAndBankStockTests
    Inherits MfgWindowTest

    Public Sub New()
        MyBase.New(False)
    End Sub

    Private Overloads Sub Run(item As String, d1 As String, d2 As String, n As Integer, ParamArray ticks() As String)
        Modal.Dates(d1, d2)
        Pick(n, ticks)
        Click(item)
    End Sub

    Private Sub Pick(n As Integer, ticks() As String)
        Modal.WhenShown("JK_FrmCusparty", Sub(p)
                                              For Each g As String In {"DataGridView1", "DataGridView2", "DataGridView3"}
                                                  For Each r As DataGridViewRow In CType(Modal.Ctl(p, g), DataGridView).Rows
                                                      If ticks.Contains(r.Cells(1).Value & "") Then r.Cells(0).Value = True
                                                  Next
                                              Next
                                              If n > 1 Then Pick(n - 1, ticks)
                                              CType(Modal.Ctl(p, "Command1"), Button).PerformClick()
                                          End Sub)
    End Sub

    <Fact>
    Public Sub ProductionCostNamesTheOtherCharges()
        Exec(mainCs, "insert into Product (pno1,pname) values (2,'STARCH')")
        Exec(cs, "insert into ProdGroupType (Type,Groupname) values ('P','PACK'); insert into Batchtable (batchtablename) values ('TAB-A'); insert into Processing (Processingname,Dateofprocessing,Planforprocessing) values ('12',#4/20/2024#,'TAB-A');" &
             "insert into ProcessingInDetail (processingname,inpno1,inpno1qty,rate) values ('12',2,40,1.5); insert into ProdCharge (Sno,Sname) values (1,'LABOUR'); insert into ProdCharge (Sno,Sname) values (2,'POWER');" &
             "insert into ProcessingChargedetail (Processingname,Chargeno,Amount) values ('12',1,300); insert into ProcessingChargedetail (Processingname,Chargeno,Amount) values ('12',2,80)")
        Run("ProductionCostToolStripMenuItem", "05/04/2024", "30/04/2024", 1, "12")
        Assert.Contains("LABOUR|0|0|300|", Rows())
        Assert.Contains("POWER|0|0|80|380.00", Rows())
    End Sub

    <Fact>
    Public Sub BankStockCarriesEachProductFromMonthToMonth()
        Exec(mainCs, "insert into Party (pcode,pname) values (8,'CIPLA'); insert into Product (pno1,pname,company,groupname) values (1,'PARACETAMOL',8,'TABLET'); insert into Product (pno1,pname,company,groupname) values (2,'CROCIN',8,'TABLET');" &
             "insert into ProdStockOpening (pno1,batchno,quantity,purchaserate) values (1,'B1',100,2); insert into ProdStockOpening (pno1,batchno,quantity,purchaserate) values (2,'C1',50,3);" &
             "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,entdate) values (1,1,'B1',0,2,#4/1/2024#); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,entdate) values (2,2,'C1',0,3,#4/1/2024#);" &
             "insert into Sale (invno,invdate,pcode,type) values ('1',#4/10/2024#,8,'SALE'); insert into Saledetail (invno,pno1,batchno,quantity,amount) values ('1',1,'B1',30,90);" &
             "insert into Sale (invno,invdate,pcode,type) values ('2',#5/10/2024#,8,'SALE'); insert into Saledetail (invno,pno1,batchno,quantity,amount) values ('2',1,'B1',20,60); insert into Saledetail (invno,pno1,batchno,quantity,amount) values ('2',2,'C1',10,40)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2024#); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',2,40,3,'C1')")
        Run("BankStockReportToolStripMenuItem", "01/04/2024", "30/04/2024", 2)
        Assert.Contains(Rows(), Function(x) x.StartsWith("CROCIN|C1||50|150.00|40|120.00|0|0.00|90|270.00|"))
        Assert.Contains(Rows(), Function(x) x.StartsWith("PARACETAMOL|B1||100|200.00|0|0.00|30|90.00|70|140.00|"))
        Run("BankStockReportToolStripMenuItem", "01/05/2024", "31/05/2024", 2)
        Assert.Contains(Rows(), Function(x) x.StartsWith("PARACETAMOL|B1||70|140.00|0|0.00|20|60.00|50|100.00|"))
        Assert.Contains(Rows(), Function(x) x.StartsWith("CROCIN|C1||90|270.00|0|0.00|10|40.00|80|240.00|"))
    End Sub

    <Fact>
    Public Sub BankStockShowsTheExpiryOfAProducedBatch()
        Exec(mainCs, "insert into Party (pcode,pname) values (8,'CIPLA'); insert into Product (pno1,pname,company,groupname) values (2,'CROCIN',8,'TABLET');" &
             "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,entdate,expdate) values (2,2,'C1',0,3,#4/1/2024#,#12/31/2026#)")
        Exec(cs, "insert into Processing (Processingname,Dateofprocessing) values ('P1',#4/20/2024#); insert into ProcessingOutDetail (processingname,outpno1,outpno1qty,rate,BatchNo) values ('P1',2,40,3,'C1')")
        Run("BankStockReportToolStripMenuItem", "01/04/2024", "30/04/2024", 2)
        Assert.Contains(Rows(), Function(x) x.StartsWith("CROCIN|C1|12/2026|0|0.00|40|120.00|"))
    End Sub
End Class
