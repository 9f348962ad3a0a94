Imports Xunit

' The bill-wise sale report (nk_SaleReportBillAll_g2192018), the product-wise ones (ProductWiseSaleReport_Original210220,
' ProductWiseSaleReport_BatchWise_Original210220, ProductWiseSaleReport_BatchWise_OPTIMIZED03102019) and the company
' stock report's picker (SK_StockReportDetail_Main), each run by its entry as the menu runs it.
Public Class BillAndProductWiseSaleReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,saleable) values (3,'PARACETAMOL','8',1)", "insert into product (pno1,pname,company,saleable) values (4,'CROCIN','8',1)",
        "insert into sale (invno,invdate,pcode,gross,paid,total,prodwisetax,type) values (11,#12/05/2026#,7,560,200,500,60,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,taxper,tax) values (11,3,'B1',10,1,50,500,12,60)",
        "insert into stock (pno1,batchno,quantity,netrate,purchaserate) values (3,'B1',40,30,25)",
        "insert into party (pcode,pname,accounttype) values (30,'CGST',16)", "insert into taxplanstructure (AccountNo,GSTTYPE) values (30,2)",
        "insert into taxplan (account,taxname,[percent],taxsur,taxonrate,orderby) values (30,'12',12,0,1,1)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does, each selection dialog answered in turn (accepted when no answer is given).</summary>
    Private Sub Run(entry As String, ParamArray answers() As Action(Of Form))
        ReportWindow.Run(f, t.Con.ConnectionString, entry, answers)
        f.Show()
    End Sub

    ''' <summary>Ticks the given rows of the dialog's first and second grids and, if asked, its Check1; then OK.</summary>
    Private Shared Function Pick(rows1() As Integer, Optional rows2() As Integer = Nothing, Optional check1 As Boolean = False) As Action(Of Form)
        Return Sub(x)
                   For Each g In {"MSHFlexGrid1", "MSHFlexGrid2"}
                       For Each r In If(g = "MSHFlexGrid1", rows1, If(rows2, {}))
                           CType(Modal.Ctl(x, g), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(r, 1, "1")
                       Next
                   Next
                   If check1 Then CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                   Accept(x)
               End Sub
    End Function

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    ''' <summary>
    ''' Bill wise, sale and transfer out with tax detail: one bill of each counts 2 (not 1), so the
    ''' total row follows both bills; the credit note in the period runs the per-bill pass, which adds
    ''' the tax column "12", and the NET AMT total (500 + 60 + 300) stays under NET AMT.
    ''' </summary>
    <Fact>
    Public Sub BillWiseOfBothTypesCountsEachBillAndKeepsNetAmtTotalUnderItsHead()
        For Each s In {"insert into transferout (invno,invdate,pcode,total,gross,type) values ('T1',#12/06/2026#,7,300,300,'TOUT')",
                       "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,amount) values ('T1',3,'B1',6,50,300)",
                       "insert into credit (creditno,creditdate,pcode,gross) values ('C1',#12/07/2026#,7,50)"}
            t.Con.Execute(s)
        Next
        Run("SaleReportBillAll_Main_g2192018", Pick({1, 2}, {2}))
        Assert.Equal("NET AMT|12", Cell(0, 21) & "|" & Cell(0, f.MSHFlexGrid1.Cols - 1))
        Assert.Equal("Total-2|860.00", Cell(4, 2) & "|" & Cell(4, 21))
    End Sub

    ''' <summary>Product wise, two products with fractional replacement quantities: the RPL total is their sum.</summary>
    <Fact>
    Public Sub ProductWiseSumsFractionalReplacements()
        t.Con.Execute("update saledetail set repqty=1.5")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate,amount,repqty) values (11,4,'C1',2,10,20,2.5)")
        Run("ProductWiseSaleReport_Main_Original210220")
        Assert.Equal("Total|4.0", Cell(5, 0) & "|" & Cell(5, 6))
    End Sub

    ''' <summary>Batch wise (the menu's entry and the optimised copy), with one size in SizeMaster: the batch row shows the size's total.</summary>
    <Theory>
    <InlineData("ProductWiseSaleReport_Main")>
    <InlineData("ProductWiseSaleReport_Main_OPTIMIZED03102019")>
    Public Sub BatchWiseShowsTheSizeTotal(entry As String)
        For Each s In {"insert into SizeMaster (size) values (7)", "alter table sizedata add column s1 DOUBLE",
                       "insert into sizedata (pno1,rno,recordof,s1) values (3,11,'SALE',4)"}
            t.Con.Execute(s)
        Next
        Run(entry, Pick({1}, check1:=True))
        Assert.Equal("B1|7|4", Cell(1, 2) & "|" & Cell(0, 15) & "|" & Cell(1, 15))
    End Sub

    ''' <summary>Company wise stock detail: a manufacturer whose name holds an apostrophe is reported.</summary>
    <Fact>
    Public Sub StockDetailReportsAManufacturerWithAnApostrophe()
        For Each s In {"update party set pname='D''SOUZA LABS' where pcode=8", "insert into purchase (sno,sdate,type,invno,pcode) values ('5',#12/03/2026#,'PUR','P-1',8)",
                       "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total) values ('5',3,'B1',50,25,1250)"}
            t.Con.Execute(s)
        Next
        Run("SK_StockReportDetail_Main")
        Assert.Contains(vbLf & "D'SOUZA LABS|0.0|0.00|0.00|50.0|1250.00|", ReportWindow.Shown(f))
    End Sub
End Class
