Imports Xunit

' Issue 45: 004's Stock Dump Report Date Wise as the start's Reports menu runs it into 002's report window,
' its selection dialog accepted as a user would.
Public Class Issue45Tests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>3-month steps at 12% interest: V1 (6 days) stands under 3 MONTH, D2 (4 months) under 6 MONTH and D4 (22 months, step capped)
    ''' under 18 MONTH, which is kept; INT AMT keeps each batch's interest, and the TOTAL's age cells sum the cells above them.</summary>
    <Fact>
    Public Sub StockDumpDateWiseWritesEachAmountUnderItsAgeHeading()
        Dim ins As New List(Of String) From {"insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into product (pno1,pname,company,pack1,pack2) values (3,'PARACETAMOL','8',1,10)",
            "insert into interestrate (fdate,rate,tdate) values (#01/01/2020#,12,#12/31/2035#)"}
        For Each b In {New With {.Sno = "20", .Batch = "V1", .Sdate = Today.AddDays(-6), .Qty = 76, .Rate = 20}, New With {.Sno = "21", .Batch = "D2", .Sdate = Today.AddMonths(-4), .Qty = 6, .Rate = 20}, New With {.Sno = "22", .Batch = "D4", .Sdate = Today.AddMonths(-22), .Qty = 12, .Rate = 2}}
            ins.Add("insert into purchase (sno,sdate,type,invno,invdate,pcode) values ('" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,'PUR','P-1" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,8)")
            ins.Add("insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('" & b.Sno & "',3,'" & b.Batch & "'," & b.Qty & ")")
            ins.Add("insert into stock (pno1,batchno,quantity,purchaserate,expdate) values (3,'" & b.Batch & "'," & b.Qty & "," & b.Rate & ",#06/30/2028#)")
        Next
        Dim t As New P002Db(ins.ToArray())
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
