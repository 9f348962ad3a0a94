Imports Xunit

' The purchase order versus purchase difference report (MR_PorderDiffPurchase), run as the
' Purchase menu runs it through MR_PorderDiffPurchase_Main over December 2026.
Public Class PurchaseOrderVsPurchaseDifferenceTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>RAM ordered BETA twice (10, then 5) and bought 6 against the first order, 5 against the second: the party's Total row shows 15 ordered, 11 bought, 4 pending.</summary>
    <Fact>
    Public Sub PartyWithTwoOrdersGetsItsTotalRow()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into product (pno1,pname,pack1,pack2,saleable) values (4,'BETA','1','10',-1)",
            "insert into companyorder (sno,[date],pcode) values (1,#12/05/2026#,7)", "insert into companyorderdetail (sno,pno1,quantity) values (1,4,10)",
            "insert into companyorder (sno,[date],pcode) values (2,#12/08/2026#,7)", "insert into companyorderdetail (sno,pno1,quantity) values (2,4,5)",
            "insert into purchase (sno,invdate,pcode,orderno) values ('21',#12/06/2026#,7,'1')", "insert into purchasedetail (sno,pno1,qtybilled) values ('21',4,6)",
            "insert into purchase (sno,invdate,pcode,orderno) values ('22',#12/09/2026#,7,'2')", "insert into purchasedetail (sno,pno1,qtybilled) values ('22',4,5)")
        ' Party Wise ticked; then all parties and products, with Show Pending Order cleared (the difference report).
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_PorderDiffPurchase_Main",
                         Sub(d)
                             CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                             ReportWindow.Accept(d)
                         End Sub,
                         Sub(d)
                             CType(Modal.Ctl(d, "Check1"), CheckBox).Checked = False
                             ReportWindow.Accept(d)
                         End Sub)
        Assert.Equal("Order IN Report, Purchage Order Vs Purchage Difference ", f.Text)
        Assert.Contains("|Total:||15|11|4|" & vbLf, ReportWindow.Shown(f))
    End Sub
End Class
