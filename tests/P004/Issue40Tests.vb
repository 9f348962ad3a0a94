Imports Xunit

' Issue 40: 004's Stock Dump Report Detail as the start's Reports menu runs it into 002's report window,
' its selection dialog accepted as a user would.
Public Class Issue40Tests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Stock Dump Report Detail, 3-month steps: Z1 bought 6 days ago shows 6 DUMP DAYS and its amount under 3 MONTH, as does Z3 (2 months);
    ''' Z2 (7 months) goes under 9 MONTH, and CIPLA's TOTAL sums each column (340 / 0 / 100).</summary>
    <Fact>
    Public Sub StockDumpDetailShowsEachBatchsDaysAndAgeColumn()
        Dim ins As New List(Of String) From {"insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into product (pno1,pname,company,pack1,pack2) values (3,'PARACETAMOL','8',1,10)"}
        For Each b In {New With {.Sno = "10", .Batch = "Z1", .Sdate = Today.AddDays(-6), .Qty = 12}, New With {.Sno = "11", .Batch = "Z2", .Sdate = Today.AddMonths(-7), .Qty = 5}, New With {.Sno = "12", .Batch = "Z3", .Sdate = Today.AddMonths(-2), .Qty = 5}}
            ins.Add("insert into purchase (sno,sdate,type,invno,invdate,pcode) values ('" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,'PUR','P-1" & b.Sno & "',#" & Format(b.Sdate, "MM/dd/yyyy") & "#,8)")
            ins.Add("insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('" & b.Sno & "',3,'" & b.Batch & "'," & b.Qty & ")")
            ins.Add("insert into stock (pno1,batchno,quantity,purchaserate,expdate) values (3,'" & b.Batch & "'," & b.Qty & ",20,#06/30/2028#)")
        Next
        Dim t As New P002Db(ins.ToArray())
        Modal.Picks("2:1:1 3:1:1")
        Call New RalbeNix.ReportEssNet().SK_StockDumpReport_MAIN(f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        Assert.Equal("9 MONTH", f.MSHFlexGrid1.get_TextMatrix(0, f.MSHFlexGrid1.Cols - 1))
        Dim s As String = Shown(f)
        Assert.Contains("|Z1|30/06/28|12|20.00|240.00|PUR-10 : P-110|" & Format(Today.AddDays(-6), "dd/MM/yy") & " : " & Format(Today.AddDays(-6), "dd/MM/yy") & "|6||0.00|240.00|||" & vbLf, s)
        Assert.Contains("|Z2|30/06/28|5|20.00|100.00|PUR-11 : P-111|" & Format(Today.AddMonths(-7), "dd/MM/yy") & " : " & Format(Today.AddMonths(-7), "dd/MM/yy") & "|" & (Today - Today.AddMonths(-7)).Days & "||0.00|||100.00|" & vbLf, s)
        Assert.Contains("TOTAL : ||||||440.00|||||0.00|340.00|0.00|100.00|" & vbLf, s)
    End Sub
End Class
