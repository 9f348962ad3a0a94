Imports Xunit

' The profit analyses (product date wise, party wise, bill wise) as the Reports menu runs
' them into 002's report window, their pick lists answered as a user would.
Public Class ProfitMarginAnalysisReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,city) values (7,'RAM STORES',1,'PATNA')",
        "insert into product (pno1,pname,saleable) values (3,'PARACETAMOL',1)", "insert into stock (pno1,batchno,quantity,netrate) values (3,'B1',40,30)",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,500,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount) values ('11',3,'B1',10,1,50,500)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does; pick list n gets the cells of answers(n) ("grid:row ...") ticked, every pick list is accepted.</summary>
    Private Function Run(entry As String, ParamArray answers() As String) As String()
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                If n < answers.Length Then
                                    Dim cells = answers(n).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                                    For Each c In cells ' the named grids' other rows unticked
                                        Dim g = CType(Modal.Ctl(x, c.Split(":"c)(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                        For i As Integer = 1 To g.Rows - 1
                                            g.set_TextMatrix(i, 1, If(cells.Contains(c.Split(":"c)(0) & ":" & i), "1", "0"))
                                        Next
                                    Next
                                End If
                                Accept(x)
                                n += 1
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
        Return ReportWindow.Shown(f).Split(ChrW(10))
    End Function

    ''' <summary>CROCIN's last day is PARACETAMOL's first: each keeps its own day row and CROCIN its total; no placeholder row.</summary>
    <Fact>
    Public Sub ProductDateWiseKeepsEachProductsDaysApart()
        For Each s In {"insert into product (pno1,pname,saleable) values (4,'CROCIN',1)", "insert into stock (pno1,batchno,quantity,netrate) values (4,'C1',40,20)",
                       "insert into sale (invno,invdate,pcode,gross) values ('12',#12/05/2026#,7,200)", "insert into saledetail (invno,pno1,batchno,quantity,rate) values ('12',4,'C1',5,40)",
                       "insert into sale (invno,invdate,pcode,gross) values ('13',#12/04/2026#,7,40)", "insert into saledetail (invno,pno1,batchno,quantity,rate) values ('13',4,'C1',1,40)"}
            t.Con.Execute(s)
        Next
        Dim rows = Run("ProfitProductDateWise_Main")
        Assert.Equal({"", "CROCIN", "04/12/26|40.00|20.00|20.00", "05/12/26|200.00|100.00|100.00", "TOTAL : |240.00|120.00|120.00", "PARACETAMOL", "05/12/26|500.00|330.00|170.00"},
                     rows.Take(7).Select(Function(x) String.Join("|", x.Split("|"c).Take(4)).TrimEnd("|"c)))
        Assert.DoesNotContain(rows, Function(x) x.StartsWith("01/01/01"))
    End Sub

    ''' <summary>One product sold on two days: the second day is listed too.</summary>
    <Fact>
    Public Sub ProductDateWiseKeepsTheLastDayOfOneProduct()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross) values ('12',#12/06/2026#,7,100)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate) values ('12',3,'B1',2,50)")
        Assert.Equal({"", "PARACETAMOL", "05/12/26|500.00|330.00|170.00", "06/12/26|100.00|60.00|40.00", "", "TOTAL : |600.00|390.00|210.00"},
                     Run("ProfitProductDateWise_Main").Take(6).Select(Function(x) String.Join("|", x.Split("|"c).Take(4)).TrimEnd("|"c)))
    End Sub

    ''' <summary>ANAND's bill has no lines: ANAND shows no sales, and RAM STORES is still listed with its own.</summary>
    <Fact>
    Public Sub PartyWiseKeepsEachPartysSalesWhenAPartyHasABillWithoutLines()
        t.Con.Execute("insert into party (pcode,pname,accounttype,city) values (9,'ANAND',1,'GAYA')")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross) values ('14',#12/07/2026#,9,100)")
        Dim rows = Run("ProfitPartyWise_Main")
        Assert.StartsWith("ANAND||100.00|0.00|0.00|0.00|", rows(0))
        Assert.StartsWith("RAM STORES|PATNA|500.00|500.00|330.00|170.00|", rows(1))
    End Sub

    ''' <summary>Less cash discount on a bill sold at a loss (cost 11 x 60 = 660): the margin amount is the loss less the discount.</summary>
    <Theory>
    <InlineData("ProfitPartyWise_Main", "MSHFlexGrid3:4", 0, 10)>
    <InlineData("ProfitBillWise_Main", "MSHFlexGrid2:2 MSHFlexGrid2:3", 0, 12)>
    <InlineData("ProfitBillWise_Main", "MSHFlexGrid2:1 MSHFlexGrid2:2 MSHFlexGrid2:3", 0, 20)>
    Public Sub CashDiscountOnALossMakesTheLossBigger(entry As String, ticks As String, row As Integer, col As Integer)
        t.Con.Execute("update stock set netrate=60")
        t.Con.Execute("update sale set cashdiscount=20")
        Assert.Equal("-180.00", Run(entry, ticks)(row).Split("|"c)(col))
    End Sub

    ''' <summary>Less credit: the credit note's totals go into the total row, its S-C margin the total margin less the credit.</summary>
    <Fact>
    Public Sub PartyWiseLessCreditTotalsTheCreditOnTheTotalRow()
        t.Con.Execute("insert into credit (creditno,creditdate,pcode,gross) values ('C1',#12/07/2026#,7,100)")
        Dim total = Run("ProfitPartyWise_Main", "MSHFlexGrid3:1")(2).Split("|"c)
        Assert.Equal("TOTAL : 1|170.00|100.00|0.00|-100.00|70.00", String.Join("|", {total(0), total(5), total(11), total(12), total(13), total(14)}))
    End Sub

    ''' <summary>Margin with discount over two bills (51.52% and 66.67%): the total's net margin % is the whole margin over the whole cost, 210 / 390.</summary>
    <Fact>
    Public Sub BillWiseMarginWithDiscountTotalsTheOverallPercent()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,type) values ('12',#12/06/2026#,7,100,'SALE')")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('12',3,'B1',2,50,100)")
        Dim rows = Run("ProfitBillWise_Main", "MSHFlexGrid2:3 MSHFlexGrid2:4")
        Dim total = rows.First(Function(x) x.StartsWith("TOTAL")).Split("|"c)
        Assert.Equal("53.85|210.00", total(17) & "|" & total(18))
    End Sub

    ''' <summary>Less sale return (F5) in the summary bill wise report: the total row has the one bill's figures.</summary>
    <Fact>
    Public Sub BillWiseSummaryLessSaleReturnFillsTheTotalRow()
        Dim rows = Run("ProfitBillWise_Main", "MSHFlexGrid2:1")
        Assert.Equal("500.00|500.00|330.00|", rows(0).Substring(rows(0).IndexOf("|PATNA|") + 7, 21))
        Assert.Equal(rows(0).Substring(rows(0).IndexOf("|PATNA|") + 7), rows.First(Function(x) x.StartsWith("TOTAL")).Substring(11))
    End Sub

    ''' <summary>The old bill wise worker with less credit and less sale return: its query fails (the F5 part carries credit columns the other parts lack), and the box says the error, not "No Transaction Found".</summary>
    <Fact>
    Public Sub OldBillWiseWhoseQueryFailsShowsTheErrorNotNoTransactionFound()
        Dim boxes As String = "", tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim m = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.GetType().Name = "MessageBoxForm" AndAlso d.Visible)
                                If m Is Nothing Then Exit Sub
                                boxes &= String.Join(" ", m.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(m)))) & ";"
                                m.Close()
                            End Sub
        tm.Start()
        Call New RalbeNix.ReportEssNet().MR_ProfitBillWise_org29012020(f, t.Con.ConnectionString, "12/01/2026", "12/31/2026", New Date(2026, 12, 1), New Date(2026, 12, 31), "2", "1", "True", "False", "01/12/2026", 1, "0", "0", "0", "stock.netrate", "op")
        tm.Stop()
        Assert.NotEqual("", boxes)
        Assert.DoesNotContain("No Transaction Found", boxes)
    End Sub
End Class
