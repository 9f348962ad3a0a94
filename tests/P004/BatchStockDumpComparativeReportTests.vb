Imports Xunit

' The batch wise stock, stock dump date wise and comparative sale reports,
' each run as the start's Reports menu runs it: into 002's report window, the dialogs answered as a user would.
Public Class BatchStockDumpComparativeReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype,city) values (7,'RAM STORES',1,'PUNE')",
        "insert into product (pno1,pname,company,groupname,noofcase,prodpack) values (3,'PARACETAMOL','8','TABLET','10','3004')")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    Private Shared Function Grid(d As Form, n As Integer) As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Return Modal.Ctl(d, "MSHFlexGrid" & n)
    End Function

    ''' <summary>PARACETAMOL batch B1: 6 in stock at MRP 12.50.</summary>
    Private Sub Stocked()
        t.Con.Execute("insert into stock (pno1,batchno,quantity,mrp,mfgdate,expdate) values (3,'B1',6,12.5,#01/01/2026#,#06/30/2028#)")
    End Sub

    ''' <summary>Batch wise stock with a size (100) in the size master: MRP and HSN stay under their headings, the size's cell under 100.</summary>
    <Fact>
    Public Sub BatchStockKeepsMrpAndHsnBeforeTheSizeColumns()
        Stocked()
        t.Con.Execute("insert into sizemaster (size) values (100)")
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusBatAll")
        Assert.Equal("MRP|HSN|100", String.Join("|", {6, 7, 8}.Select(Function(c) f.MSHFlexGrid1.get_TextMatrix(0, c))))
        Assert.StartsWith("3|PARACETAMOL|TABLET|B1|6|0-6|12.50|3004|0|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Batch wise stock with dates shown: the grand total's 6 stands under QTY (column 6), not MFG DATE.</summary>
    <Fact>
    Public Sub BatchStockWithDatesTotalsUnderQty()
        Stocked()
        t.Con.Execute("update parameter set useexpdate=1")
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusBatAll")
        Assert.Contains("|GRAND TOTAL : 1|||||6||||" & vbLf, ReportWindow.Shown(f))
    End Sub

    ''' <summary>Batch wise stock with totals: two products named PARACETAMOL (3 and 4), batches expiring in turn, each keep their batches together under one heading and TOTAL.</summary>
    <Fact>
    Public Sub BatchStockKeepsAProductsBatchesTogetherWhenNamesRepeat()
        t.Con.Execute("insert into product (pno1,pname,company,groupname,noofcase) values (4,'PARACETAMOL','8','SYRUP','10')")
        t.Con.Execute("insert into stock (pno1,batchno,quantity,expdate) values (3,'A1',1,#01/31/2027#)")
        t.Con.Execute("insert into stock (pno1,batchno,quantity,expdate) values (4,'C1',2,#02/28/2027#)")
        t.Con.Execute("insert into stock (pno1,batchno,quantity,expdate) values (3,'A2',3,#03/31/2027#)")
        t.Con.Execute("insert into stock (pno1,batchno,quantity,expdate) values (4,'C2',4,#04/30/2027#)")
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusBatAll", Sub(d)
                                                                            Grid(d, 1).set_TextMatrix(1, 1, "1")
                                                                            ReportWindow.Accept(d)
                                                                        End Sub)
        Dim s As String = ReportWindow.Shown(f)
        Assert.Contains("3|PARACETAMOL|TABLET|A1|1|0-1|0.00|3004|" & vbLf & "|||A2|3|0-3|0.00|3004|" & vbLf & "||TOTAL : ||4|", s)
        Assert.Contains("4|PARACETAMOL|SYRUP|C1|2|0-2|0.00||" & vbLf & "|||C2|4|0-4|0.00||" & vbLf & "|||TOTAL : |6|", s)
    End Sub

    ''' <summary>Stock dump date wise for the company D'SOUZA PHARMA, whose name holds an apostrophe: its batch is listed.</summary>
    <Fact>
    Public Sub StockDumpDateWiseListsACompanyWithAnApostrophe()
        t.Con.Execute("update party set pname='D''SOUZA PHARMA' where pcode=8")
        t.Con.Execute("insert into purchase (sno,sdate,type,invno,invdate,pcode) values ('10',#12/01/2026#,'PUR','P-1',#12/01/2026#,8)")
        t.Con.Execute("insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('10',3,'Z1',6)")
        t.Con.Execute("insert into stock (pno1,batchno,quantity,purchaserate,expdate) values (3,'Z1',6,20,#06/30/2028#)")
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_StockDumpReportDatewise_MAIN", Sub(d)
                                                                                          Grid(d, 2).set_TextMatrix(1, 1, "1")
                                                                                          Grid(d, 3).set_TextMatrix(1, 1, "1")
                                                                                          ReportWindow.Accept(d)
                                                                                      End Sub)
        Assert.Contains("|Z1|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>RAM STORES bought 2 PARACETAMOL at 50 on a sale bill and 2 at 50 on a transfer out.</summary>
    Private Sub SoldAndTransferred()
        t.Con.Execute("insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7)")
        t.Con.Execute("insert into saledetail (invno,pno1,quantity,rate,amount) values ('11',3,2,50,100)")
        t.Con.Execute("insert into transferout (invno,invdate,pcode) values ('T1',#12/06/2026#,7)")
        t.Con.Execute("insert into transferoutdetail (invno,pno1,quantity,rate,amount) values ('T1',3,2,50,100)")
    End Sub

    ''' <summary>Company/party comparative, distribution and transfer out ticked, party wise: RAM STORES' 2 sold and 2 transferred (same figures) make 4 for 200.00.</summary>
    <Fact>
    Public Sub ComparativeAddsASaleAndATransferOfEqualFigures()
        SoldAndTransferred()
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_CompPartyProductReport_Main", Sub(d)
                                                                                         Grid(d, 1).set_TextMatrix(1, 1, "1")
                                                                                         Grid(d, 1).set_TextMatrix(2, 1, "1")
                                                                                         Grid(d, 4).set_TextMatrix(1, 1, "1")
                                                                                         ReportWindow.Accept(d)
                                                                                     End Sub)
        Assert.StartsWith("RAM STORES|PUNE|4|200.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Party wise company sale, sale and transfer out ticked: RAM STORES' 2 sold and 2 transferred (same figures) make 4 for 200.00.</summary>
    <Fact>
    Public Sub PartyWiseCompanySaleAddsASaleAndATransferOfEqualFigures()
        SoldAndTransferred()
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_CompanyPartySaleReport_main", Sub(d)
                                                                                         Grid(d, 1).set_TextMatrix(1, 1, "1")
                                                                                         Grid(d, 1).set_TextMatrix(2, 1, "1")
                                                                                         ReportWindow.Accept(d)
                                                                                     End Sub)
        Assert.Contains("PARACETAMOL|4|0|0|200.00|0.00|200.00|0|0.00|4|200.00|", ReportWindow.Shown(f))
    End Sub
End Class
