Imports Xunit

' Issue 42: Sales & Stock Statement > Group > Summary shows each product's last expiry date, read
' with LAST(STOCK.EXPDATE) through the OleDb reader, in EXP DATE. Through the report window
' pmsdisplayMfgNew's menus (MfgWindowTest).
Public Class Issue42Tests
    Inherits MfgWindowTest

    <Fact>
    Public Sub GroupSummaryShowsTheLastExpiryDate()
        Exec(mainCs, "insert into [group] (gno,groupname) values (1,'TABLET'); insert into ProdStockOpening (pno1,Batchno,quantity,quantityfree) values (1,'B1',100,0); insert into Stock (Pno1,pno2,Batchno,quantity,purchaserate) values (1,1,'B1',0,2)")
        Exec(cs, "insert into Stock (Pno1,Batchno,Expdate) values (1,'B1',#4/30/2028#)")
        Run("SummaryToolStripMenuItem", "01/04/2026", "30/04/2026", "TABLET")
        Assert.Equal("30/04/28", f.dg.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value & "" = "PARACETAMOL").Cells("EXP DATE").Value & "")
    End Sub
End Class
