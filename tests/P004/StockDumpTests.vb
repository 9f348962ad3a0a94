Imports Xunit

' 004's Stock Dump reports (Detail and Date Wise) as the start's Reports menu runs them
' into 002's report window, their selection dialog accepted as a user would.
Public Class StockDumpTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>CIPLA LTD's PARACETAMOL (pno1 3) in stock, one purchase (PUR-sno : P-1sno, of sdate) a batch, expiring 30/06/28; then the SQL given.</summary>
    Private Shared Function Bought(batches As Object(), ParamArray sql() As String) As P002Db
        Dim ins As New List(Of String) From {"insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into product (pno1,pname,company,pack1,pack2) values (3,'PARACETAMOL','8',1,10)"}
        For Each b In batches
            ins.Add("insert into purchase (sno,sdate,type,invno,invdate,pcode) values ('" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,'PUR','P-1" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,8)")
            ins.Add("insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('" & b.Sno & "',3,'" & b.Batch & "'," & b.Qty & ")")
            ins.Add("insert into stock (pno1,batchno,quantity,purchaserate,expdate) values (3,'" & b.Batch & "'," & b.Qty & "," & b.Rate & ",#06/30/2028#)")
        Next
        ins.AddRange(sql)
        Return New P002Db(ins.ToArray())
    End Function

    ''' <summary>Stock Dump Report Detail, 3-month steps: Z1 bought 6 days ago shows 6 DUMP DAYS and its amount under 3 MONTH, as does Z3 (2 months);
    ''' Z2 (7 months) goes under 9 MONTH, and CIPLA's TOTAL sums each column (340 / 0 / 100).</summary>
    <Fact>
    Public Sub StockDumpDetailShowsEachBatchsDaysAndAgeColumn()
        Dim t = Bought({New With {.Sno = "10", .Batch = "Z1", .Sdate = Today.AddDays(-6), .Qty = 12, .Rate = 20}, New With {.Sno = "11", .Batch = "Z2", .Sdate = Today.AddMonths(-7), .Qty = 5, .Rate = 20}, New With {.Sno = "12", .Batch = "Z3", .Sdate = Today.AddMonths(-2), .Qty = 5, .Rate = 20}})
        Modal.Picks("2:1:1 3:1:1")
        Call New RalbeNix.ReportEssNet().SK_StockDumpReport_MAIN(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Equal("9 MONTH", f.MSHFlexGrid1.get_TextMatrix(0, f.MSHFlexGrid1.Cols - 1))
        Dim s As String = Shown(f)
        Assert.Contains("|Z1|30/06/28|12|20.00|240.00|PUR-10 : P-110|" & Format(Today.AddDays(-6), "dd/MM/yy") & " : " & Format(Today.AddDays(-6), "dd/MM/yy") & "|6||0.00|240.00|||" & vbLf, s)
        Assert.Contains("|Z2|30/06/28|5|20.00|100.00|PUR-11 : P-111|" & Format(Today.AddMonths(-7), "dd/MM/yy") & " : " & Format(Today.AddMonths(-7), "dd/MM/yy") & "|" & (Today - Today.AddMonths(-7)).Days & "||0.00|||100.00|" & vbLf, s)
        Assert.Contains("TOTAL : ||||||440.00|||||0.00|340.00|0.00|100.00|" & vbLf, s)
    End Sub

    ''' <summary>Stock Dump Report Date Wise, 3-month steps at 12% interest: V1 (6 days) stands under 3 MONTH, D2 (4 months) under 6 MONTH and D4 (22 months, step capped)
    ''' under 18 MONTH, which is kept; INT AMT keeps each batch's interest, and the TOTAL's age cells sum the cells above them.</summary>
    <Fact>
    Public Sub StockDumpDateWiseWritesEachAmountUnderItsAgeHeading()
        Dim t = Bought({New With {.Sno = "20", .Batch = "V1", .Sdate = Today.AddDays(-6), .Qty = 76, .Rate = 20}, New With {.Sno = "21", .Batch = "D2", .Sdate = Today.AddMonths(-4), .Qty = 6, .Rate = 20}, New With {.Sno = "22", .Batch = "D4", .Sdate = Today.AddMonths(-22), .Qty = 12, .Rate = 2}},
                       "insert into interestrate (fdate,rate,tdate) values (#01/01/2020#,12,#12/31/2035#)")
        Modal.Picks("2:1:1 3:1:1")
        Call New RalbeNix.ReportEssNet().SK_StockDumpReportDatewise_MAIN(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Equal("18 MONTH", f.MSHFlexGrid1.get_TextMatrix(0, f.MSHFlexGrid1.Cols - 1))
        Dim s As String = Shown(f)
        Assert.Contains("|V1|30/06/28||76|20.00|1520.00|PUR-20 : P-120|" & Format(Today.AddDays(-6), "dd/MM/yy") & " : " & Format(Today.AddDays(-6), "dd/MM/yy") & "|6|12.00|182.40|1520.00||||||" & vbLf, s)
        Assert.Contains("|D2|30/06/28||6|20.00|120.00|PUR-21 : P-121|" & Format(Today.AddMonths(-4), "dd/MM/yy") & " : " & Format(Today.AddMonths(-4), "dd/MM/yy") & "|" & (Today - Today.AddMonths(-4)).Days & "|12.00|14.40||120.00|||||" & vbLf, s)
        Assert.Contains("|D4|30/06/28||12|2.00|24.00|PUR-22 : P-122|" & Format(Today.AddMonths(-22), "dd/MM/yy") & " : " & Format(Today.AddMonths(-22), "dd/MM/yy") & "|" & (Today - Today.AddMonths(-22)).Days & "|12.00|2.88||||||24.00|" & vbLf, s)
        Assert.Contains("TOTAL : |||||||1664.00|||||199.68|1520.00|120.00|0.00|0.00|0.00|24.00|" & vbLf, s)
    End Sub
End Class
