Imports Xunit

' Issue 59 (reviewer's mends to ReportEssNet.41, .42): the dated copies of the party / product
' order-in report, with non-settled products (no menu item runs them; called as their callers
' would, party-wise, batch-wise: without batches their product query joins TEMP5 on an
' ambiguous pno1 and lists nothing).
Public Class Issue59G2OrderInTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,pack1,pack2) values (1,'AMOXY','10','TAB')", "insert into product (pno1,pname,pack1,pack2) values (2,'CROCIN','1','BTL')",
        "insert into orderin (sno,[date],pcode) values (41,#12/02/2026#,7)", "insert into orderindetail (sno,pno1,batchno,quantity,rate) values (41,2,'B1',10,5)",
        "insert into sale (invno,invdate,pcode) values ('S1',#12/05/2026#,7)", "insert into saledetail (invno,pno1,batchno,quantity,rate) values ('S1',1,'B1',3,4)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the copy over December 2026 for party 7, products 1 to 3 and batch B1.</summary>
    Private Sub Run(copy As String)
        CallByName(New RalbeNix.ReportEssNet, copy, CallType.Method, f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), "7", "1,2,3", False, 1, "'B1'", 0, 1, "op")
    End Sub

    ''' <summary>Column col of the first row whose name starts with label.</summary>
    Private Function Cell(label As String, col As Integer) As String
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            If f.MSHFlexGrid1.get_TextMatrix(i, 0).StartsWith(label) Then Return f.MSHFlexGrid1.get_TextMatrix(i, col)
        Next
        Return Nothing
    End Function

    ''' <summary>AMOXY, sold but not ordered, comes before CROCIN, ordered at 5: each row shows its own order rate.</summary>
    <Theory>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_gg12032021")>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_g12032021")>
    Public Sub OrderRateIsTheRowsOwnProducts(copy As String)
        Run(copy)
        Assert.Equal("0|5", Cell("AMOXY", 12) & "|" & Cell("CROCIN", 12))
    End Sub

    ''' <summary>Closing quantities -3 (AMOXY) and 10 (CROCIN): the grand total shows 7.</summary>
    <Theory>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_gg12032021")>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_g12032021")>
    Public Sub GrandTotalAddsTheClosingQuantity(copy As String)
        Run(copy)
        Assert.Equal("7.0", Cell("GTotal", 7))
    End Sub

    ''' <summary>ZINC, only replaced (2 in replacement, no quantity sold), is the party's last row with all quantities 0: the subtotal written over it keeps none of its cells.</summary>
    <Theory>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_gg12032021")>
    <InlineData("MR_PartyProductByOrderInIncludingNonSettledProduct_g12032021")>
    Public Sub SubtotalOverAnEmptyProductRowKeepsNoCells(copy As String)
        For Each s In {"insert into product (pno1,pname,pack1,pack2) values (3,'ZINC','P','Q')", "insert into stock (pno1,batchno,quantity) values (3,'B1',9)",
                       "insert into sale (invno,invdate,pcode) values ('S2',#12/07/2026#,7)", "insert into saledetail (invno,pno1,batchno,repqty) values ('S2',3,'B1',2)"}
            t.Con.Execute(s)
        Next
        Run(copy)
        Assert.Equal("||", Cell("Total Pending Order", 2) & "|" & Cell("Total Pending Order", 11) & "|" & Cell("Total Pending Order", 12))
    End Sub
End Class
