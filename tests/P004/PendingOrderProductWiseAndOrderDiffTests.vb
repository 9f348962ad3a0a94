Imports Xunit

' Pending Order Product Wise (MR_BillCopyProductWise, HQtr branch in MR_BillCopyHqtrSalesmanProductWise)
' and Order Vs Sale Difference (MR_OrdDiffSupply_Main, its worker MR_OrdDiffSupply), run as the
' Reports menu runs them over December 2026.
Public Class PendingOrderProductWiseAndOrderDiffTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    Private ReadOnly t As New P002Db("insert into party (pcode,pname,accounttype,city) values (7,'RAM STORES',1,'PATNA')",
        "insert into product (pno1,pname,pack1,pack2) values (3,'PARACETAMOL','1','10')",
        "insert into orderin (sno,[date],pcode) values (41,#12/02/2026#,7)", "insert into orderindetail (sno,pno1,quantity) values (41,3,10)")

    ''' <summary>"HQtr / SalesMan Wise" chosen: its own selection is the last dialog, and its report stays in the window.</summary>
    <Fact>
    Public Sub HQtrChoiceShowsOnlyTheHQtrReport()
        Dim dialogs As Integer = 0
        Dim answer As Action(Of Form) = Sub(d)
                                            dialogs += 1
                                            ReportWindow.Accept(d)
                                        End Sub
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_BillCopyProductWise", Sub(d)
                                                                                  dialogs += 1
                                                                                  CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                                                                                  ReportWindow.Accept(d)
                                                                              End Sub, answer, answer)
        Assert.Equal(2, dialogs)
        Assert.Equal("Pending Order Product Wise HQtr / Salesman", f.Text)
    End Sub

    ''' <summary>A sale that issues exactly the ordered 10 counts as issued: nothing is left pending.</summary>
    <Fact>
    Public Sub IssueEqualToTheOrderIsCounted()
        t.Con.Execute("insert into sale (invno,invdate,pcode,type,orderno) values ('11',#12/05/2026#,7,'SALE','41')")
        t.Con.Execute("insert into saledetail (invno,pno1,quantity) values ('11',3,10)")
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_OrdDiffSupply_Main")
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("|Total : ||10|10|0|", s)
        Assert.Contains("|G Total : ||10|10|0|", s)
    End Sub
End Class
