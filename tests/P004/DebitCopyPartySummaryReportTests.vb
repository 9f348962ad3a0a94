Imports Xunit

' 004's party summary, bill copy, party/company and debit reports run as the Reports menu
' runs them, into Form11JK, over December 2026, their selection dialogs answered as a user would.
Public Class DebitCopyPartySummaryReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (9,'ZYDUS LTD',2)",
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (21,'VAT 5%',20)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')",
        "insert into taxplan (taxname,account,[percent],orderby,taxonrate,calculateon,afterbefore) values ('5',21,5,1,'1','2',1)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does, each selection dialog answered in turn, then OK.</summary>
    Private Sub Run(entry As String, ParamArray answers() As Action(Of Form))
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                If n < answers.Length Then answers(n)(x)
                                n += 1
                                Accept(x)
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
    End Sub

    ''' <summary>Ticks the given rows of each named grid of the dialog (its other rows unticked).</summary>
    Private Shared Function Tick(ParamArray grids() As Object) As Action(Of Form)
        Return Sub(x)
                   For k As Integer = 0 To grids.Length - 1 Step 2
                       Dim g = CType(Modal.Ctl(x, CStr(grids(k))), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid), rows() As Integer = grids(k + 1)
                       For i As Integer = 1 To g.Rows - 1
                           g.set_TextMatrix(i, 1, If(rows.Contains(i), "1", "0"))
                       Next
                   Next
               End Sub
    End Function

    Private Sub Seed(ParamArray sql() As String)
        For Each s In sql
            t.Con.Execute(s)
        Next
    End Sub

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    ''' <summary>The cell of the first column headed so, in each row whose given column reads key.</summary>
    Private Function Cells(keyCol As Integer, key As String, head As String) As String()
        Dim g = f.MSHFlexGrid1, c As Integer = Enumerable.Range(0, g.Cols).First(Function(j) g.get_TextMatrix(0, j) = head)
        Return Enumerable.Range(1, g.Rows - 1).Where(Function(i) g.get_TextMatrix(i, keyCol) = key).Select(Function(i) g.get_TextMatrix(i, c)).ToArray()
    End Function

    Private Sub Debit(no As String, day As Integer, pcode As Integer, gross As Double, ParamArray qty() As Integer)
        Seed("insert into debit (creditno,creditdate,pcode,gross) values ('" & no & "',#12/" & day.ToString("00") & "/2026#," & pcode & "," & gross & ")")
        For Each q In qty
            Seed("insert into debitdetail (creditno,pno1,quantity,rate1,amount,taxtype) values ('" & no & "',3," & q & ",10," & q * 10 & ",'5')")
        Next
    End Sub

    ''' <summary>Debit copy party wise, 5% tax, with and without the godown column: CIPLA (two one-line bills), MANKIND (one line)
    ''' and ZYDUS (one bill of two lines, the last party). Each party of more than one line gets one subtotal of its own bills,
    ''' every amount sits under its header, the tax base (ON AMT) is the line amount, and the grand total takes all three parties.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub DebitCopySubtotalsEachPartyOnceAndTotalsAllUnderTheirHeads(godown As Integer)
        Seed("update parameter set godown=" & godown, "insert into party (pcode,pname,accounttype) values (10,'MANKIND',2)")
        Debit("A1", 3, 8, 105, 10)
        Debit("A3", 7, 8, 52.5, 5)
        Debit("A4", 8, 10, 21, 2)
        Debit("A2", 4, 9, 210, 10, 10)
        Run("debitpartyWiseDateWise_Main", Tick("MSHFlexGrid1", {1}))
        Assert.Equal({"150.00", "200.00"}, Cells(2, "TOTAL : ", "TOTAL AMT"))
        Assert.Equal({"157.50", "210.00"}, Cells(2, "TOTAL : ", "GROSS"))
        Assert.Equal({"100.00", "5.00"}, {Cells(0, "A1", "ON AMT")(0), Cells(0, "A1", "VAT 5%")(0)})
        Assert.Equal("370.00|370.00|18.50|388.50", String.Join("|", {"TOTAL AMT", "ON AMT", "VAT 5%", "GROSS"}.Select(Function(h) Cells(2, "GRAND TOTAL : ", h)(0))))
        Assert.True(f.MSHFlexGrid1.get_ColWidth(Enumerable.Range(0, f.MSHFlexGrid1.Cols).First(Function(j) Cell(0, j) = "CUR RATE")) > 1)
    End Sub

    ''' <summary>With a debit bill series, a party ticked and no series ticked: every series is taken, so the party's bill is listed.</summary>
    <Fact>
    Public Sub DebitCopyOfATickedPartyWithNoSeriesTickedListsItsBills()
        Seed("insert into billseries (billtype,seriesname) values ('DBT','A')")
        Debit("A1", 3, 8, 105, 10)
        Debit("A2", 4, 9, 210, 20)
        Run("debitpartyWiseDateWise_Main", Tick("MSHFlexGrid1", {1}, "MSHFlexGrid2", {1}))
        Assert.Equal({"CIPLA LTD"}, Cells(0, "A1", "PNAME"))
        Assert.Empty(Cells(0, "A2", "PNAME"))
    End Sub

    ''' <summary>Party summary, plain and with opening: a receipt's two equal lines for the party are both collected.</summary>
    <Theory>
    <InlineData(False, "TOTAL : ")>
    <InlineData(True, "P TOTAL : 3")>
    Public Sub PartySummaryCollectsEqualLinesOfAReceipt(withOpening As Boolean, total As String)
        Seed("insert into sale (invno,invdate,pcode,gross) values (11,#12/05/2026#,7,500)",
             "insert into moneydetail (mno,mdate,pcode,cramount) values ('R1',#12/06/2026#,7,100)",
             "insert into moneydetail (mno,mdate,pcode,cramount) values ('R1',#12/06/2026#,7,100)")
        Run("SK_PartySummaryReport_Main", Sub(x) CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = withOpening)
        Assert.Equal({"200.00"}, Cells(0, total, "COLLECTION"))
    End Sub

    ''' <summary>Purchase bill copy by company: a later bill with no lines leaves the invoice amount of the bill above it.</summary>
    <Theory>
    <InlineData("PurchaseReportBillCopy_Main")>
    <InlineData("PurchaseReportBillCopy_Main_g27062019")>
    Public Sub PurchaseBillCopyKeepsTheInvoiceAmountAboveABillWithNoLines(entry As String)
        Seed("insert into purchase (sno,sdate,type,invno,invdate,pcode,invamt) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
             "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total,netamount) values ('5',3,'B1',50,25,1250,1250)",
             "insert into purchase (sno,sdate,type,invno,invdate,pcode,invamt) values ('6',#12/04/2026#,'PUR','P-2',#12/04/2026#,8,99)")
        Run(entry)
        Assert.Equal("PUR-5|1400.00", Cell(1, 0) & "|" & Cell(1, 16))
    End Sub

    ''' <summary>Party / company wise of sale and transfer out: a transfer equal to the sale adds to it.</summary>
    <Fact>
    Public Sub PartyCompanyReportAddsATransferEqualToTheSale()
        Seed("insert into sale (invno,invdate,pcode) values (11,#12/05/2026#,7)", "insert into saledetail (invno,pno1,quantity,rate) values (11,3,10,50)",
             "insert into transferout (invno,invdate,pcode) values ('T1',#12/06/2026#,7)", "insert into transferoutdetail (invno,pno1,quantity,rate) values ('T1',3,10,50)")
        Run("SK_PartyCompReport_Main", Tick("MSHFlexGrid1", {1}, "MSHFlexGrid2", {1, 2}))
        Assert.Equal("RAM STORES|1000.00|1000.00", Cell(2, 0) & "|" & Cell(2, 1) & "|" & Cell(2, 2))
    End Sub
End Class
