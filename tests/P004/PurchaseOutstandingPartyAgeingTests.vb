Imports Xunit

' The Outstanding menu's purchase
' outstanding company wise and party age wise reports, run as the Reports menu runs them.
Public Class PurchaseOutstandingPartyAgeingTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (30,'ACME PHARMA',2)",
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into purchase (type,sno,sdate,invno,invdate,duedate,invamt,paid,pcode) values ('PUR','5',#12/02/2026#,'P5',#12/02/2026#,#12/10/2026#,500,100,30)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Column col of the first row whose column key starts with label.</summary>
    Private Function Cell(label As String, col As Integer, Optional key As Integer = 0) As String
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            If f.MSHFlexGrid1.get_TextMatrix(i, key).StartsWith(label) Then Return f.MSHFlexGrid1.get_TextMatrix(i, col)
        Next
        Return Nothing
    End Function

    ''' <summary>Ticks the dialog's check box, then OK.</summary>
    Private Shared Sub Tick(x As Form)
        CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
        ReportWindow.Accept(x)
    End Sub

    ''' <summary>Purchase outstanding, company wise: AMOXY (10 x 5) sold today is no dump stock; CROCIN (4 x 25), never sold, is.</summary>
    <Fact>
    Public Sub PurchaseOutstandingDumpStockLeavesOutStockSoldLately()
        For Each s In {"insert into product (pno1,pname,company) values (1,'AMOXY','30')", "insert into product (pno1,pname,company) values (2,'CROCIN','30')",
                       "insert into stock (pno1,batchno,quantity,netrate) values (1,'B1',10,5)", "insert into stock (pno1,batchno,quantity,netrate) values (2,'C1',4,25)",
                       "insert into sale (invno,invdate,pcode,gross) values ('S1',#" & Format(Date.Today, "MM/dd/yyyy") & "#,7,50)",
                       "insert into saledetail (invno,pno1,quantity) values ('S1',1,1)"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_PurOutReportCompWise_Main")
        Assert.Equal("150.00|100.00|100.00", Cell("CURRENT STOCK VALUE", 8) & "|" & Cell("DUMP STOCK VALUE (SIX MONTH)", 8) & "|" & Cell("DUMP STOCK VALUE (THREE MONTH)", 8))
    End Sub

    ''' <summary>Purchase outstanding with journal details: a journal line, which has no due or bill date, is aged from its own date, not given the bill above it's due days.</summary>
    <Fact>
    Public Sub PurchaseOutstandingAgesAJournalLineFromItsOwnDate()
        t.Con.Execute("insert into journal (mno,mdate,narration) values ('J1',#12/03/2026#,'RATE DIFF')")
        t.Con.Execute("insert into journaldetail (mno,mdate,pcode,cramount,acctype) values ('J1',#12/03/2026#,30,300,'Cr')")
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_PurOutReportCompWise_Main", AddressOf Tick)
        Assert.Equal(CStr(DateDiff("d", New Date(2026, 12, 3), Date.Now)), Cell("JRN-J1", 5))
    End Sub

    ''' <summary>Sale S1 of 1000 (600 paid) and an uncleared cheque M1 of 200 adjusted against it.</summary>
    Private Sub ChequeAdjusted()
        For Each s In {"insert into sale (invno,invdate,pcode,gross,paid) values ('S1',#12/01/2026#,7,1000,600)",
                       "insert into [money] (mno,mdate,mop) values ('M1',#12/02/2026#,'Q')",
                       "insert into moneydetail (mno,mdate,pcode,cramount,paid) values ('M1',#12/02/2026#,7,200,200)",
                       "insert into adjustvalue (fromno,tono,amount,type,totype) values ('M1','S1',200,15,'Distribution')"}
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Party age wise, effected by clear date: the uncleared cheque's 200 is taken off the bill, leaving 200 outstanding.</summary>
    <Fact>
    Public Sub AgeWisePartyTakesAnUnclearedChequeOffTheBill()
        ChequeAdjusted()
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", AddressOf Tick)
        Assert.Equal("200.00", Cell("SALE-S1", 10, 1))
    End Sub

    ''' <summary>The same with the collection column shown (NK_AgeOutParty).</summary>
    <Fact>
    Public Sub AgeWisePartyWithCollectionColumnTakesAnUnclearedChequeOffTheBill()
        ChequeAdjusted()
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", Sub(x)
                                                                            CType(Modal.Ctl(x, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                                            Tick(x)
                                                                        End Sub)
        Assert.Equal("200.00", Cell("SALE-S1", 10, 1))
    End Sub

    ''' <summary>Party age wise, effected by clear date, the bill in the third age band: the band's total takes the cheque off as its cell does.</summary>
    <Fact>
    Public Sub AgeWisePartyThirdBandTotalTakesTheChequeOff()
        ChequeAdjusted()
        t.Con.Execute("update parameter set outstandingage1=-2,outstandingage2=-1,outstandingage3=99999")
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", AddressOf Tick)
        Assert.Equal("200.00|200.00", Cell("SALE-S1", 8, 1) & "|" & Cell("TOTAL", 8, 1))
    End Sub
End Class
