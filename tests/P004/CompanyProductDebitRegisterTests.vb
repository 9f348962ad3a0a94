Imports Xunit

' Purchase > Company/Product Wise Debit Register, run as the start's Reports menu
' runs it into 002's report window Form11JK, its selection dialog accepted (all parties, Transferout
' ticked besides Sale), over December 2026: a party's sale of the company's product is listed
' (6 x 5 - 2 discount); a product's month cells sum its sale (3 x 10) and transfer out (2 x 10), and
' G TOTAL sums all parties (11 / 78).
Public Class CompanyProductDebitRegisterTests
    <Fact>
    Public Sub ListsThePartysSaleOfTheCompanysProduct()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','8','TABLET')",
            "insert into sale (invno,invdate,pcode,type) values (11,#12/05/2026#,7,'SALE')",
            "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (11,3,'B1',6,5,2)",
            "insert into party (pcode,pname,accounttype) values (9,'SHYAM MEDICALS',1)", "insert into product (pno1,pname,company,groupname) values (4,'CROCIN','8','TABLET')",
            "insert into sale (invno,invdate,pcode,type) values (12,#12/07/2026#,9,'SALE')", "insert into saledetail (invno,pno1,batchno,quantity,rate,discount) values (12,4,'B2',3,10,0)",
            "insert into transferout (invno,invdate,pcode,type) values ('13',#12/08/2026#,9,'TOUT')", "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,discount) values ('13',4,'B2',2,10,0)")
        Dim f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
        Modal.WhenShown("SK_FrmCusparty", Sub(x)
                                              CType(Modal.Ctl(x, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                              CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                                          End Sub)
        Call New RalbeNix.ReportEssNet().SK_MonthlyPartyReportnew_Main(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Equal("RAM STORES|PARACETAMOL|28.00", f.MSHFlexGrid1.get_TextMatrix(2, 0) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 0) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 6))
        Assert.Equal("CROCIN|5|50.00|G TOTAL|11|78.00", String.Join("|", {f.MSHFlexGrid1.get_TextMatrix(6, 0), f.MSHFlexGrid1.get_TextMatrix(6, 3), f.MSHFlexGrid1.get_TextMatrix(6, 4), f.MSHFlexGrid1.get_TextMatrix(9, 0), f.MSHFlexGrid1.get_TextMatrix(9, 3), f.MSHFlexGrid1.get_TextMatrix(9, 4)}))
    End Sub
End Class
