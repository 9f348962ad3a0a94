Imports Xunit

' 004's sales, pack, order and outstanding reports, each run as the start runs its line of the Reports menu: into
' 002's report window Form11JK with no period of its own (the date dialog answered 01/12/2026 -
' 31/12/2026), the selection dialogs answered as a user would, on bills and orders worked out by hand.
Public Class PeriodDialogReportEntryTests
    Private ReadOnly t As New P002Db(
        "insert into state (statename,stateno) values ('BIHAR',1)", "insert into state (statename,stateno) values ('GOA',2)",
        "insert into district (districtname,districtno) values ('PATNA',1)", "insert into billseries (seriesname,billtype) values ('A','SALE')", "insert into billseries (seriesname,billtype) values ('B','SALE')",
        "insert into party (pcode,pname,state,partydistrict,accounttype) values (7,'RAM STORES','BIHAR',1,1)", "insert into party (pcode,pname,state,partydistrict,accounttype) values (8,'SHYAM','GOA',1,1)",
        "insert into party (pcode,pname,accounttype) values (30,'S1',30)",
        "insert into party (pcode,pname,accounttype) values (9,'CIPLA',2)", "insert into product (pno1,pname,company) values (3,'PARACETAMOL','9')", "insert into product (pno1,pname,company) values (4,'CROCIN','9')",
        "insert into sale (invno,invdate,pcode,gross,total,paid,type) values ('A1',#12/05/2026#,7,300,300,100,'SALE')",
        "insert into sale (invno,invdate,pcode,gross,total,type) values ('B1',#12/06/2026#,8,200,200,'SALE')",
        "insert into sale (invno,invdate,pcode,gross,total,type) values ('B2',#11/20/2026#,8,80,80,'SALE')",
        "insert into sale (invno,invdate,pcode,gross,total,type) values ('A3',#01/15/2027#,7,90,90,'SALE')",
        "insert into saledetail (invno,pno1,quantity,rate,amount) values ('A1',3,10,30,300)", "insert into saledetail (invno,pno1,quantity,rate,amount) values ('B1',3,4,50,200)",
        "insert into saledetail (invno,pno1,quantity,rate,amount) values ('B2',3,8,10,80)", "insert into saledetail (invno,pno1,quantity,rate,amount) values ('A3',3,5,18,90)",
        "insert into transferout (invno,invdate,pcode,gross,type) values ('T1',#12/07/2026#,8,250,'TOUT')",
        "insert into [money] (mno,mdate) values ('R1',#12/08/2026#)", "insert into adjustvalue (fromno,tono,amount,type,totype) values ('R1','A1',100,15,'Distribution')",
        "insert into orderin (sno,[date],pcode,gross) values (41,#12/02/2026#,7,950)", "insert into orderin (sno,[date],pcode,gross) values (42,#12/03/2026#,8,250)",
        "insert into orderindetail (sno,pno1,quantity,amount) values (41,3,10,500)", "insert into orderindetail (sno,pno1,quantity,amount) values (41,4,30,450)",
        "insert into orderindetail (sno,pno1,quantity,amount) values (42,3,5,250)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>
    ''' Runs the entry as the start's menu does (no period): each date dialog gets 01/12/2026 - 31/12/2026,
    ''' each selection dialog the next answer, then OK.
    ''' </summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As String()
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                    If d.Name = "SK_FrmDateDialog" Then
                                        Modal.Ctl(d, "MaskedTextBox1").Text = "01/12/2026"
                                        Modal.Ctl(d, "MaskedTextBox2").Text = "31/12/2026"
                                        d.DialogResult = DialogResult.OK
                                    ElseIf d.Name = "SK_FrmCusparty" Then
                                        n += 1
                                        If n <= answers.Length Then answers(n - 1)(d)
                                        CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                    End If
                                Next
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, False, Today, Today, -1, New Object(100, 20) {}, "op")
        tm.Stop()
        Dim g = f.MSHFlexGrid1
        Return Enumerable.Range(1, g.Rows - 1).Select(Function(i) String.Join("|", Enumerable.Range(0, g.get_Cols()).Select(Function(c) g.get_TextMatrix(i, c)))).ToArray()
    End Function

    Private Shared Function Grid(d As Form, n As Integer) As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Return Modal.Ctl(d, "MSHFlexGrid" & n)
    End Function

    ' Sales: Bill HQtr Wise (its second date dialog) and Party Billwise with the transfer outs ticked.
    <Fact>
    Public Sub BillHqtrWiseTakesTheDialogsPeriod()
        Dim rows = Run("MR_AnalysisProductParty_Main")
        Assert.Contains("Total BIHAR||||300.00|0.00|300.00", rows)
        Assert.Equal("Total||||500.00|0.00|500.00", rows.Last())
    End Sub

    <Fact>
    Public Sub PartyBillwiseNumbersATransferOut()
        Assert.Contains("TOUT-T1|07/12/26|SHYAM|250.00|", Run("SaleReportBillParty_Main", Sub(d) Grid(d, 1).set_TextMatrix(2, 1, "1")))
    End Sub

    ' Pack / Challan: Product Wise Sale Report, invoices picked by hand (series A and B; B2 is of November).
    <Fact>
    Public Sub ProductWiseSaleOffersAndCountsOnlyTheBillsOfThePeriod()
        Dim offered As String = ""
        Dim rows = Run("ProductWiseSalePackReport_Main", Sub(d) Grid(d, 2).set_TextMatrix(1, 1, "1"),
                       Sub(d) offered = String.Join(",", Enumerable.Range(1, Grid(d, 1).Rows - 1).Select(Function(i) Grid(d, 1).get_TextMatrix(i, 2))))
        Assert.Equal("A1,B1", offered)
        Assert.Contains(rows, Function(r) r.StartsWith("3|PARACETAMOL|0.00|14|"))
    End Sub

    ' Orders: each order under its party, and an order's product columns kept under its total row.
    <Fact>
    Public Sub OrderInBillWiseListsEachOrderUnderItsParty()
        Assert.Equal({"", "RAM STORES", "CROCIN", "PARACETAMOL", "TOTAL: 2", "SHYAM", "PARACETAMOL"}, Run("NK_OrderinProductwise220713_Main").Select(Function(r) r.Split("|"c)(0)).Take(7))
    End Sub

    <Fact>
    Public Sub SaleOrderRegisterShowsAnOrdersQuantitiesAndItsTotalOnItsOwnRow()
        Dim rows = Run("MR_SaleOrderRegister_Main")
        Assert.Equal({"41|02/12/26|||RAM STORES|PATNA|40|30|10|950.00|", "|||||||TOTAL:2|40.00||", "42|03/12/26|||SHYAM|PATNA|5||5|250.00|"}, rows.Take(3))
    End Sub

    ' Outstanding: Payment Date Wise writes the parameter row's sale word and 'SALE-' (schema).
    <Fact>
    Public Sub PaymentDateWiseListsABillOnceWithItsReceipt()
        Dim rows = Run("RG_SaleOutStandingPayDate")
        Assert.Equal({"SALE-A1", "", "", "SALE-B1"}, rows.Take(4).Select(Function(r) r.Split("|"c)(4)))
        Assert.Contains("||||||TOTAL DUES|100.00||400.00||", rows)
    End Sub
End Class
