Imports Xunit

' The monthly sale/purchase report, the date wise
' profit analysis and the short list by minimum qty, run by their menu entries into 002's report
' window, the selection dialogs answered as a user would.
Public Class MonthlySaleProfitShortListReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')",
        "insert into stock (pno1,batchno,quantity,netrate,purchaserate) values (3,'B1',40,30,25)",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,500,'SL')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount) values ('11',3,'B1',10,1,50,500)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the start's menu does, its date dialog answered with d1 - d2 and each selection dialog in turn (accepted when no answer is given); the grid's rows.</summary>
    Private Function Run(entry As String, d1 As String, d2 As String, ParamArray answers() As Action(Of Form)) As String
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                For Each x As Form In Application.OpenForms.Cast(Of Form).Where(Function(d) d.Visible).ToList()
                                    If x.Name = "SK_FrmDateDialog" Then
                                        Modal.Ctl(x, "MaskedTextBox1").Text = d1
                                        Modal.Ctl(x, "MaskedTextBox2").Text = d2
                                        x.DialogResult = DialogResult.OK
                                    ElseIf x.Name = "SK_FrmCusparty" Then
                                        If n < answers.Length Then answers(n)(x) Else Accept(x)
                                        n += 1
                                    End If
                                Next
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, False, Today, Today, -1, New Object(100, 20) {}, "op")
        tm.Stop()
        Return ReportWindow.Shown(f)
    End Function

    Private Function Head() As String
        Head = ""
        For j As Integer = 0 To f.MSHFlexGrid1.Cols - 1
            Head &= f.MSHFlexGrid1.get_TextMatrix(0, j) & "|"
        Next
    End Function

    ''' <summary>Ticks the given "grid:row" cells of the dialog, then OK.</summary>
    Private Shared Function Ticks(ParamArray cells() As String) As Action(Of Form)
        Return Sub(x)
                   For Each c In cells
                       Dim p() As String = c.Split(":"c)
                       CType(Modal.Ctl(x, "MSHFlexGrid" & p(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(CInt(p(1)), 1, "1")
                   Next
                   Accept(x)
               End Sub
    End Function

    ''' <summary>Sale type, no month ticked, over 15 Oct - 10 Dec: a column pair for each of the three months, the part-covered December too, and none more; December's sale of 10 + 1 free.</summary>
    <Fact>
    Public Sub MonthlyReportHasAColumnPairForEachMonthOfAPartMonthRange()
        Dim shown As String = Run("SK_MonthlyReport_Main", "15/10/2026", "10/12/2026", Ticks("2:1"))
        Assert.Equal("PRODUCT NAME|Oct 26 (Q+F+R)|AMT|Nov 26 (Q+F+R)|AMT|Dec 26 (Q+F+R)|AMT|TOTAL(Q+F+R)|TOTAL(AMT)|", Head())
        Assert.StartsWith("PARACETAMOL|0|0.00|0|0.00|11|550.00|11|550.00|", shown)
    End Sub

    ''' <summary>Profit date wise (grid 2 row 5) of sale and transfer out: 05/12 has both, one row each date, then a blank row and the TOTAL.</summary>
    <Fact>
    Public Sub ProfitDateWiseOfBothTypesHasOneRowPerDateAndTheTotalBelow()
        t.Con.Execute("insert into transferout (invno,invdate,pcode,gross,type) values ('21',#12/05/2026#,7,200,'TOUT')")
        t.Con.Execute("insert into transferoutdetail (invno,pno1,batchno,quantity,rate,amount) values ('21',3,'B1',4,50,200)")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,type) values ('12',#12/07/2026#,7,100,'SL')")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('12',3,'B1',2,50,100)")
        Assert.Equal("05/12/26|700.00|700.00|450.00|250.00|55.56|0.00|700.00|55.56|250.00|" & vbLf & "07/12/26|100.00|100.00|60.00|40.00|66.67|0.00|100.00|66.67|40.00|" & vbLf &
                     "||||||||||" & vbLf & "TOTAL|800.00|800.00|510.00|290.00|56.86|0.00|800.00|56.86|290.00|" & vbLf & "||||||||||" & vbLf,
                     Run("ProfitDateWise_Main", "01/12/2026", "31/12/2026", Ticks("1:1", "1:2", "2:5")))
    End Sub

    ''' <summary>Sale at a loss (cost 80 a unit) less cash discount: 07/12's loss of 60 less its discount of 10 is -70, as the TOTAL (-440 less 10) has it, also in the S-C margin with LESS CREDIT; with no cost the TOTAL's margin % is 0.</summary>
    <Fact>
    Public Sub ProfitDateWiseTakesTheCashDiscountOffALossAndShowsNoMarginPercentWithoutCost()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,type,cashdiscount) values ('12',#12/07/2026#,7,100,'SL',10)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('12',3,'B1',2,50,100)")
        t.Con.Execute("update stock set netrate=80,purchaserate=80")
        Assert.Contains("07/12/26|100.00|100.00|160.00|-60.00|-37.50|0.00|100.00|-37.50|-70.00|" & vbLf & "||||||||||" & vbLf & "TOTAL|600.00|600.00|1040.00|-440.00|-42.31|0.00|600.00|-42.31|-450.00|",
                        Run("ProfitDateWise_Main", "01/12/2026", "31/12/2026", Ticks("1:1", "2:4", "2:5")))
        Assert.Contains("07/12/26|100.00|100.00|160.00|-60.00|-37.50|0.00|100.00|-37.50|-60.00|0.00|0.00|0.00|-70.00|",
                        Run("ProfitDateWise_Main", "01/12/2026", "31/12/2026", Ticks("1:1", "2:1", "2:4", "2:5")))
        t.Con.Execute("delete from stock")
        Assert.Contains("TOTAL|600.00|600.00|0.00|600.00|0.00|0.00|600.00|0.00|", Run("ProfitDateWise_Main", "01/12/2026", "31/12/2026", Ticks("1:1", "2:5")))
    End Sub

    ''' <summary>Short list: CROCIN's unit is TABLETS; PARACETAMOL's unit is not set, so its packing is its pack alone, not CROCIN's unit.</summary>
    <Fact>
    Public Sub ShortListPackingOfAProductWithoutUnitTakesNoOtherProductsUnit()
        For Each s In {"insert into unit (unitno,unitname,subhead1) values (1,'TAB','TABLETS')", "update product set minimum=100,pack1='10',pack2='0' where pno1=3",
                       "insert into product (pno1,pname,company,unit,minimum,pack1,pack2) values (4,'CROCIN','8','1',100,'15','0')",
                       "insert into stock (pno1,batchno,quantity) values (4,'C1',5)",
                       "insert into purchase (sno,sdate,type,pcode) values ('5',#12/03/2026#,'PUR',8)", "insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('5',3,'B1',50)",
                       "insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('5',4,'C1',5)"}
            t.Con.Execute(s)
        Next
        Dim shown As String = Run("ShortListProdAllMinMax_Main", "01/12/2026", "31/12/2026")
        Assert.StartsWith("4|CROCIN|15TABLE|100|5.0|", shown)
        Assert.Contains(vbLf & "3|PARACETAMOL|10|100|39.0|", shown)
    End Sub
End Class
