Imports Xunit

' Issue 28, point 15: Purchase > Company/Product Wise Debit Register, run as the start's Reports menu
' runs it into 002's report window Form11JK, its selection dialog accepted (all parties), over
' December 2026: a party's sale of the company's product is listed (6 x 5 - 2 discount).
Public Class Issue28DebitRegisterTests
    <Fact>
    Public Sub ListsThePartysSaleOfTheCompanysProduct()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','8','TABLET')",
            "insert into sale (invno,invdate,pcode,type) values (11,#12/05/2026#,7,'SALE')",
            "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (11,3,'B1',6,5,2)")
        Dim f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
        Modal.WhenShown("SK_FrmCusparty", Sub(x) CType(Modal.Ctl(x, "Command1"), Button).PerformClick())
        Call New RalbeNix.ReportEssNet().SK_MonthlyPartyReportnew_Main(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Equal("RAM STORES|PARACETAMOL|28.00", f.MSHFlexGrid1.get_TextMatrix(2, 0) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 0) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 6))
    End Sub
End Class
