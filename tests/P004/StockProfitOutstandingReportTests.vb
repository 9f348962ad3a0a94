Imports Xunit

' Stock, profit, outstanding and rack list report entries run as the Reports menu runs them, into the report window
' Form11JK, each selection dialog answered as a user would, on a company loaded through 002's Main.
Public Class StockProfitOutstandingReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (21,'ALPHA PHARMA',2)", "insert into party (pcode,pname,accounttype,partydistrict) values (7,'RAM STORES',1,1)",
        "insert into party (pcode,pname,accounttype,partydistrict) values (8,'SHYAM',1,2)", "insert into district (districtno,districtname) values (1,'PATNA')", "insert into district (districtno,districtname) values (2,'GAYA')",
        "insert into product (pno1,pname,company,groupname,rack) values (3,'PARACETAMOL','21','TABLET','R1')", "insert into product (pno1,pname,company,groupname,rack) values (4,'AMOXY','21','CAPSULE','R1')",
        "insert into stock (pno1,batchno,quantity,salerate,netrate) values (3,'B1',42,30,7.5)", "insert into stock (pno1,batchno,quantity,salerate,netrate) values (4,'C1',5,20,9)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does (the start's dates unless given), answering the selection dialogs in turn.</summary>
    Private Sub Run(entry As String, Optional useDates As Boolean = True, Optional dialogs As String() = Nothing)
        If dialogs IsNot Nothing Then Modal.Picks(dialogs)
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, useDates, If(useDates, New Date(2026, 12, 1), Today), If(useDates, New Date(2026, 12, 31), Today), 0, New Object(100, 20) {}, "op")
    End Sub

    Private Function Row(i As Integer) As String
        Dim g = f.MSHFlexGrid1
        Return String.Join("|", Enumerable.Range(0, g.get_Cols()).Select(Function(c) g.get_TextMatrix(i, c)))
    End Function

    Private Function Rows() As String()
        Return Enumerable.Range(0, f.MSHFlexGrid1.Rows).Select(Function(i) Row(i)).ToArray()
    End Function

    ''' <summary>A purchase of 50, a sale of 10 and a credit note returning 2 fresh and 1 broken, against 42 in hand.</summary>
    Private Sub Moves()
        For Each q In {"insert into purchase (sno,sdate,invno,pcode) values ('5',#12/03/2026#,'P-1',21)", "insert into purchasedetail (sno,pno1,batchno,qtybilled) values ('5',3,'B1',50)",
                       "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7)", "insert into saledetail (invno,pno1,batchno,quantity) values ('11',3,'B1',10)",
                       "insert into credit (creditno,creditdate,pcode) values ('C1',#12/08/2026#,7)", "insert into creditdetail (creditno,pno1,batchno,quantity,status) values ('C1',3,'B1',2,'F')",
                       "insert into creditdetail (creditno,pno1,batchno,quantity,status) values ('C1',3,'B1',1,'B')"}
            t.Con.Execute(q)
        Next
    End Sub

    <Fact>
    Public Sub StockStatementAndLedgerCountCreditNoteReturns()
        Moves()
        ' Group detail at sale rate, only transacted products.
        Run("SalesStockStatementAll", dialogs:={"1:1:0 1:2:0 1:3:1 2:1:0 2:2:1 3:1:0 3:2:0 3:3:1 3:4:0 3:5:0"})
        Assert.Equal("TABLET|PARACETAMOL|30.00|0.00|52.00|0.00|10.00|0.00|42.00|1260.00", Row(1))
        Dim m As Type = GetType(RalbeNix.ReportEssNet).Assembly.GetType("RalbeNix.Module1")
        m.GetField("cdt1").SetValue(Nothing, New Date(2026, 12, 1))
        m.GetField("cdt2").SetValue(Nothing, New Date(2026, 12, 31))
        ' Company wise at sale rate, no total rows.
        Run("SalesStockStatementGroupCompanyDateWise", dialogs:={"1:1:1", "1:1:0 1:2:1 4:1:0 Check1"})
        Assert.Equal({"ALPHA PHARMA|Opening|0.00|0.00|5.00|0.00|0.00|100.00", "ALPHA PHARMA|03/12/2026|50.00|0.00|55.00|1500.00|0.00|1600.00",
                      "ALPHA PHARMA|05/12/2026|0.00|10.00|45.00|0.00|300.00|1300.00", "ALPHA PHARMA|08/12/2026|2.00|0.00|47.00|60.00|0.00|1360.00", "Total||52.00|10.00||1560.00|300.00|"}, Rows().Skip(1))
    End Sub

    <Fact>
    Public Sub FreeStockStatementAsksTheDates()
        Moves()
        t.Con.Execute("update purchasedetail set qtyfree=5")
        t.Con.Execute("update saledetail set freequantity=1")
        Modal.Dates("01/12/2026", "31/12/2026")
        Run("FreeSalesStockStatement", False, {"1:1:1"})
        Assert.Equal({"Group|Product|Free In|Free Out", "TABLET|PARACETAMOL|5.00|1.00", "Total TABLET||5.00|1.00", "Total||5.00|1.00"}, Rows())
    End Sub

    <Fact>
    Public Sub PartyDateWiseProfitKeepsThePartysLastDate()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross) values ('11',#12/05/2026#,7,100)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate) values ('11',3,'B1',10,10)")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross) values ('12',#12/10/2026#,7,80)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate) values ('12',3,'B1',8,10)")
        Run("ProfitPartyDateWiseSingle_Main", dialogs:={"1:1:1 1:2:0 2:1:1"})
        Assert.Equal({"RAM STORES", "05/12/26|100.00|100.00|75.00|25.00", "10/12/26|80.00|80.00|60.00|20.00", "TOTAL : 2|180.00|180.00|135.00|45.00"},
                     Rows().Skip(2).Take(4).Select(Function(x) String.Join("|", x.Split("|"c).Take(5)).TrimEnd("|"c)))
    End Sub

    <Fact>
    Public Sub GroupWiseProfitFindsEachGroupsLines()
        t.Con.Execute("insert into [group] (gno,groupname) values (1,'TABLET')")
        t.Con.Execute("insert into [group] (gno,groupname) values (2,'CAPSULE')")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross) values ('11',#12/05/2026#,7,200)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate,tax) values ('11',3,'B1',10,10,5)")
        t.Con.Execute("insert into saledetail (invno,pno1,batchno,quantity,rate) values ('11',4,'C1',5,20)")
        Run("ProfitGroupWise_Main", dialogs:={"1:1:1 1:2:0"})
        Assert.Equal({"CAPSULE|100.00|45.00|55.00", "TABLET|100.00|75.00|25.00", "", "TOTAL : |200.00|120.00|80.00"},
                     Rows().Skip(1).Take(4).Select(Function(x) String.Join("|", x.Split("|"c).Take(4)).Trim("|"c)))
    End Sub

    <Fact>
    Public Sub AllPartyOutstandingByDueDateKeepsTheTickedHQtr()
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,paid) values ('11',#12/05/2026#,7,100,0)")
        t.Con.Execute("insert into sale (invno,invdate,pcode,gross,paid) values ('12',#12/10/2026#,8,80,0)")
        Modal.Dates("01/12/2026", "31/12/2026")
        ' HQtr wise, due date wise; then GAYA of the HQtrs (row 1), every bill series (none in the company: one blank row).
        Run("SK_AllPartyOutStandingReportHQRArea_Main", False, {"1:1:1 2:1:0 2:3:1", "2:1:1"})
        Assert.Equal({"HQtr|Party|Bill No|Date|Days|Bill Amount|Paid|Balance", "GAYA|SHYAM|12|10/12/2026|21|80.00|0.00|80.00", "Total GAYA|SHYAM||||80.00|0.00|80.00", "Total|||||80.00|0.00|80.00"}, Rows())
    End Sub

    <Fact>
    Public Sub RackListShowsItsWindow()
        ' The "No. Of Product Column" box: 3 gives two product columns.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "PMS" AndAlso x.Visible)
                                If d Is Nothing Then Exit Sub
                                tm.Stop()
                                d.Controls.OfType(Of TextBox).First().Text = "3"
                                d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                            End Sub
        tm.Start()
        Run("Sk_RackProductList", dialogs:={"1:1:1"})
        Assert.True(f.Visible)
        Assert.Equal({"RACK NAME|PRODUCT NAME|QTY|PRODUCT NAME|QTY", "||||", "R1 ( 2 )|AMOXY|5|PARACETAMOL|42"}, Rows().Take(3))
    End Sub
End Class
