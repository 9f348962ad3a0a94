Imports Xunit

' Bank Stock DETAIL keeps to the companies or groups ticked in its second pick list.
' Through the report window pmsdisplayMfgNew's menus (MfgWindowTest); the company pick list reads
' Party from the manufacturing file.
Public Class MfgBankStockDetailPickTests
    Inherits MfgWindowTest

    Public Sub New()
        Exec(mainCs, "insert into Party (pcode,pname) values (7,'ACME'); insert into Party (pcode,pname) values (8,'BETA'); update Product set Company='7' where pno1=1; update Product set Company='8' where pno1=2; insert into Product (pno1,pname,Company,Groupname) values (3,'CROCIN','7','TABLET');" &
             "insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (1,'PB01',200,0,2); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (2,'ST01',100,0,1); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree,purchaserate) values (3,'CB01',50,0,4);" &
             "insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (1,1,'PB01',0,2,#4/1/2026#); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (2,2,'ST01',0,1,#4/1/2026#); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate,Entdate) values (3,3,'CB01',0,4,#4/1/2026#)")
        Exec(cs, "insert into Party (pcode,pname) values (7,'ACME'); insert into Party (pcode,pname) values (8,'BETA')")
    End Sub

    <Theory>
    <InlineData("COMPANY WISE", "ACME", "COMPANY TOTAL")>
    <InlineData("GROUP WISE", "TABLET", "GROUP TOTAL")>
    Public Sub BankStockDetailShowsOnlyTheTicked(view As String, ticked As String, total As String)
        Modal.Dates("01/04/2026", "30/04/2026")
        Pick(2, "DETAIL REPORT", view, "BATCH WISE", "TRANSACTED RATE", "PURCHASE RATE", ticked)
        Click("BankStockReportToolStripMenuItem")
        Assert.Equal({"", ticked, "CROCIN", "PARACETAMOL", total}, f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & ""))
        Assert.Equal({"250", "600.00"}, {"OP QTY", "OP AMT"}.Select(Function(c) f.dg.Rows(4).Cells(c).Value & ""))
    End Sub
End Class
