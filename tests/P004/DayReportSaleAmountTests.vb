Imports Xunit

' The SALE AMT column of the day / week / month reports (AddDwmActAmtColumn and the daily map it
' reads in ReportEssNet.ReportWorkers), run as the Reports menu runs it (SK_DayReport_Main) over December
' 2026 on a machine whose dates are written dd-MM-yyyy (en-IN).
Public Class DayReportSaleAmountTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>
    ''' Monthly, overall, sale amount less discount: bill 11 of 10 at 50 less 20 discount shows 480.00
    ''' beside its total sale of 500.00.
    ''' </summary>
    <Fact>
    Public Sub MonthlySaleAmountOnADashDatedMachine()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into sale (invno,invdate,pcode,gross,invoicetype) values ('11',#12/05/2026#,7,500,1)",
            "insert into saledetail (invno,quantity,rate,discount) values ('11',10,50,20)")
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-IN")
        Try
            ReportWindow.Run(f, t.Con.ConnectionString, "SK_DayReport_Main", Sub(d)
                                                                             CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(3, 1, "1")
                                                                             ReportWindow.Accept(d)
                                                                         End Sub, Sub(d)
                                                                                      Dim g = CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                                                                      g.set_TextMatrix(1, 1, "0")
                                                                                      g.set_TextMatrix(2, 1, "1")
                                                                                      ReportWindow.Accept(d)
                                                                                  End Sub)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("December 2026|1|500.00|480.00|", s)
        Assert.Contains("G TOTAL|1|500.00|480.00|", s)
    End Sub
End Class
