Imports Xunit

' State wise collection, account group listing, rack list and outstanding entries run as the Reports menu runs
' them, into 002's report window Form11JK, the selection dialogs answered as a user would.
Public Class CollectionListingAgeingReportTests
    Private ReadOnly t As New P002Db(
        "insert into state (statename,stateno) values ('BIHAR',1)", "insert into state (statename,stateno) values ('GOA',2)",
        "insert into area (areaname,areano,stateno) values ('EAST',1,1)", "insert into area (areaname,areano,stateno) values ('WEST',2,2)",
        "insert into district (districtname,districtno,areano) values ('PATNA',1,1)", "insert into district (districtname,districtno,areano) values ('GAYA',2,1)",
        "insert into district (districtname,districtno,areano) values ('PANAJI',3,2)",
        "insert into party (pcode,pname,partydistrict,accounttype) values (7,'RAM STORES',1,1)", "insert into party (pcode,pname,partydistrict,accounttype) values (8,'SHYAM',1,1)",
        "insert into party (pcode,pname,partydistrict,accounttype) values (9,'TARA',2,1)", "insert into party (pcode,pname,partydistrict,accounttype) values (10,'MOHAN',3,1)",
        "insert into party (pcode,pname,accounttype) values (20,'CASH',16)",
        "insert into product (pno1,pname,rack) values (3,'PARACETAMOL','R1')", "insert into product (pno1,pname,rack) values (4,'AMOXY','R1')",
        "insert into stock (pno1,batchno,quantity) values (3,'B1',42)", "insert into stock (pno1,batchno,quantity) values (4,'C1',5)", "insert into stock (pno1,batchno,quantity) values (4,'C2',-5)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does over December 2026, answering the selection dialogs ("grid:row:value") in turn.</summary>
    Private Function Run(entry As String, ParamArray dialogs() As String) As Object
        If dialogs.Length > 0 Then Modal.Picks(dialogs)
        Run = CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
    End Function

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    ''' <summary>A cash receipt of the party, the cash account's debit giving its amount.</summary>
    Private Sub Receipt(mno As String, pcode As Integer, amount As Integer)
        t.Con.Execute("insert into [money] (mno,mdate,mop) values ('" & mno & "',#12/06/2026#,'C')")
        t.Con.Execute("insert into moneydetail (mno,mdate,pcode,cramount) values ('" & mno & "',#12/06/2026#," & pcode & "," & amount & ")")
        t.Con.Execute("insert into moneydetail (mno,mdate,pcode,dramount,acctype) values ('" & mno & "',#12/06/2026#,20," & amount & ",'Dr')")
    End Sub

    ''' <summary>
    ''' State wise collection, detail: BIHAR's last HQtr (PATNA, two parties) gets its HQtr total, and GOA's
    ''' single HQtr no state total, as BIHAR would have none with a single HQtr.
    ''' </summary>
    <Fact>
    Public Sub StateWiseCollectionTotalsTheLastHQtrOfEachStateAndCountsHQtrsPerState()
        Receipt("R1", 9, 50)
        Receipt("R2", 7, 100)
        Receipt("R3", 8, 200)
        Receipt("R4", 10, 70)
        Run("StatewiseCollection", "2:1:0 2:2:1")
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("SHYAM|, ||R3|06/12/26|200.00|200.00|0.00|0.00|0.00|||" & vbLf & "HQtr TOTAL : |||||300.00|300.00|0.00|0.00|0.00|||" & vbLf &
                        New String("|"c, 12) & vbLf & "STATE TOTAL : |||||350.00|", shown)
        Assert.DoesNotContain("STATE TOTAL : |||||70.00|", shown)
    End Sub

    ''' <summary>The account group listing's heads match its columns: the parent group under ACCOUNT UNDER, the type under ACCOUNT TYPE.</summary>
    <Fact>
    Public Sub AccountGroupListingHeadsItsColumns()
        t.Con.Execute("insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'CAPITAL','L',0)")
        t.Con.Execute("insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (2,'RESERVES','L',1)")
        Run("AccountGroupListing")
        Assert.Equal("ACCOUNT UNDER|CAPITAL", Cell(0, 2) & "|" & Cell(2, 2))
        Assert.Equal("ACCOUNT TYPE|Liabilities", Cell(0, 3) & "|" & Cell(2, 3))
    End Sub

    ''' <summary>Rack list, having stock: AMOXY's batches of 5 and -5 net to nothing, so only PARACETAMOL is listed.</summary>
    <Fact>
    Public Sub RackListHavingStockLeavesOutAProductWhoseStockNetsToZero()
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "PMS" AndAlso x.Visible)
                                If d Is Nothing Then Exit Sub
                                tm.Stop()
                                d.Controls.OfType(Of TextBox).First().Text = "3"
                                d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                            End Sub
        tm.Start()
        Run("Sk_RackProductList", "1:1:1 2:1:0 2:2:1")
        Assert.Equal("R1 ( 1 )|PARACETAMOL|42", Cell(2, 0) & "|" & Cell(2, 1) & "|" & Cell(2, 2))
    End Sub

    ''' <summary>
    ''' Sale outstanding, payment date wise, with no sale word set: each bill's receipt is shown under it,
    ''' not as a bill of its own, for two bills of the same day.
    ''' </summary>
    <Fact>
    Public Sub PaymentDateWiseKeepsReceiptsUnderTheirBills()
        For Each s In {"update parameter set salereportword=''",
                       "insert into sale (invno,invdate,pcode,gross,paid) values ('A1',#12/05/2026#,7,300,100)", "insert into sale (invno,invdate,pcode,gross,paid) values ('A2',#12/05/2026#,7,200,50)",
                       "insert into [money] (mno,mdate) values ('R1',#12/08/2026#)", "insert into [money] (mno,mdate) values ('R2',#12/09/2026#)",
                       "insert into adjustvalue (fromno,tono,amount,type,totype) values ('R2','A2',50,15,'Distribution')",
                       "insert into adjustvalue (fromno,tono,amount,type,totype) values ('R1','A1',100,15,'Distribution')"}
            t.Con.Execute(s)
        Next
        Run("RG_SaleOutStandingPayDate", "1:1:1 1:2:0")
        Dim rows = Enumerable.Range(1, 6).Select(Function(i) Cell(i, 4) & "|" & Cell(i, 6) & "|" & Cell(i, 7) & "|" & Cell(i, 9) & "|" & Cell(i, 10)).ToArray()
        Assert.Equal({"A1|300.00||300.00|", "||100.00|200.00|MRT-R1", "|DUES AMT|100.00|200.00|", "A2|200.00||200.00|", "||50.00|150.00|MRT-R2", "|DUES AMT|50.00|150.00|"}, rows)
    End Sub

    ''' <summary>Age wise outstanding, all: the entry pushed records the period's end as its end date, and the report still lists the party and its grand total.</summary>
    <Fact>
    Public Sub AgeingAllRecordsTheEndDateAndListsTheParty()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,paid) values ('11',#12/05/2026#,7,500,200)")
        Dim ret = Run("AgeOutAll")
        Assert.Equal(New Date(2026, 12, 31), CDate(ret("2")(1, 4)))
        Assert.Contains("RAM STORES", ReportWindow.Shown(f))
        Assert.Contains("|||GRAND TOTAL:|", ReportWindow.Shown(f))
    End Sub
End Class
