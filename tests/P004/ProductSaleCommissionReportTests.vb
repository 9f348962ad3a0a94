Imports Xunit

' The product wise sale report (ProductWiseSaleReport_g25032019, its batch wise ProductWiseSaleReport_BatchWise_Original210220)
' and its commission report (ProductWiseSaleReportCommission),
' each run by its menu entry on a machine whose dates read month first.
Public Class ProductSaleCommissionReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,saleable,commission) values (3,'PARACETAMOL','8',1,2)",
        "insert into sale (invno,invdate,pcode,gross,total,type) values (11,#12/05/2026#,7,500,500,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values (11,3,'B1',10,50,500)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does, under a month-first date format, its selection dialog accepted.</summary>
    Private Sub RunMonthFirst(entry As String, ParamArray answers() As Action(Of Form))
        ReportWindow.MonthFirst(Sub() ReportWindow.Run(f, t.Con.ConnectionString, entry, answers))
    End Sub

    ''' <summary>Product wise sale report: the December sale's quantity and amount are counted.</summary>
    <Fact>
    Public Sub ProductWiseCountsTheSaleWithMonthFirstDates()
        RunMonthFirst("ProductWiseSaleReport_Main")
        Assert.Equal("PARACETAMOL|10|500.00", String.Join("|", f.MSHFlexGrid1.get_TextMatrix(1, 1), f.MSHFlexGrid1.get_TextMatrix(1, 3), f.MSHFlexGrid1.get_TextMatrix(1, 6)))
    End Sub

    ''' <summary>Product wise sale report, batch wise, with one size in SizeMaster: the batch row shows the size's total.</summary>
    <Fact>
    Public Sub BatchWiseShowsTheSizeTotalWithMonthFirstDates()
        For Each s In {"insert into SizeMaster (size) values (7)", "alter table sizedata add column s1 DOUBLE",
                       "insert into sizedata (pno1,rno,recordof,s1) values (3,11,'SALE',4)"}
            t.Con.Execute(s)
        Next
        RunMonthFirst("ProductWiseSaleReport_Main", Sub(x)
                                                        CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                                                        ReportWindow.Accept(x)
                                                    End Sub)
        Assert.Equal("B1|7|4", String.Join("|", f.MSHFlexGrid1.get_TextMatrix(1, 2), f.MSHFlexGrid1.get_TextMatrix(0, 15), f.MSHFlexGrid1.get_TextMatrix(1, 15)))
    End Sub

    ''' <summary>Commission report: the December sale's quantity, amount and 2% commission are counted.</summary>
    <Fact>
    Public Sub CommissionCountsTheSaleWithMonthFirstDates()
        RunMonthFirst("ProductWiseSaleReportCommission_Main")
        Assert.Equal("PARACETAMOL|10|500.00|10.0", String.Join("|", f.MSHFlexGrid1.get_TextMatrix(1, 1), f.MSHFlexGrid1.get_TextMatrix(1, 3), f.MSHFlexGrid1.get_TextMatrix(1, 6), f.MSHFlexGrid1.get_TextMatrix(1, 8)))
    End Sub
End Class
