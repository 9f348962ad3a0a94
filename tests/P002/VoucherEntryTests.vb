Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The voucher entry window (Form7JK) opened through Main.jkShowVoucherEntry, driven as a user
' would: lines in the grid, Accept, the number typed again to read it back, Modify, Delete.
Public Class VoucherEntryTests
    Private Shared Sub Lines(ByVal f As Form, ByVal amount As String)
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Rows = 2
        g.set_TextMatrix(0, 0, "Dr") : g.set_TextMatrix(0, 1, "RAM TRADERS") : g.set_TextMatrix(0, 2, amount) : g.set_TextMatrix(0, 3, "0")
        g.set_TextMatrix(1, 0, "Cr") : g.set_TextMatrix(1, 1, "CASH") : g.set_TextMatrix(1, 2, "0") : g.set_TextMatrix(1, 3, amount)
        Modal.Ctl(f, "Text6").Text = amount
        Modal.Ctl(f, "Text8").Text = amount
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        P002Db.Answer(DialogResult.Yes)
        Modal.Ctl(f, button).Enabled = True
        CType(Modal.Ctl(f, button), Button).PerformClick()
    End Sub

    Private Shared Function Open(ByVal t As P002Db) As Form
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (11,'RAM TRADERS',2)")
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (12,'CASH',1)")
        t.M.jkShowVoucherEntry(t.Con, t.Db, "programmer")
        Return P002Db.OpenForm("Form7JK")
    End Function

    ''' <summary>Ctrl+F opens the head/district split panel; the district and share go in with its Add button.</summary>
    Private Shared Sub Split(ByVal f As Form, ByVal district As String, ByVal share As String)
        P002Db.Key(f, Keys.Control Or Keys.F)
        Modal.Ctl(f, "Combo6").Text = district
        Modal.Ctl(f, "Text17").Text = share
        CType(Modal.Ctl(f, "Command5"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub VoucherIsAddedReadBackModifiedAndDeletedIntoTheRecycleBin()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Assert.NotEqual("", vno)
        Lines(f, "500")
        Click(f, "Command1")
        Assert.Equal("500", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Assert.Equal("500", t.Value("select debit from party where pcode=11"))

        ' The number typed again reads the voucher back for modification.
        Modal.Ctl(f, "Text1").Text = vno
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid1"), AxMSHFlexGrid)
        Assert.Equal("&Modify", Modal.Ctl(f, "Command1").Text)
        Assert.Equal("RAM TRADERS", g.get_TextMatrix(0, 1))
        Assert.Equal(500, Val(g.get_TextMatrix(0, 2)))

        Lines(f, "650")
        Click(f, "Command1")
        Assert.Equal("650", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Assert.Equal("650", t.Value("select debit from party where pcode=11"))

        Modal.Ctl(f, "Text1").Text = vno
        Click(f, "Command8")
        Assert.Equal("", t.Value("select mno from voucher where mno='" & vno & "'"))
        Assert.Equal(vno, t.Value("select recno from delerec where rectype='VOUCHER'"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AdjustButtonSpreadsThePaymentOverTheOpenPurchaseBills()
        Dim t As New P002Db("insert into purchase (sno,sdate,gross,paid,pcode) values ('P1','2026-05-01',300,0,11)", "insert into purchase (sno,sdate,gross,paid,pcode) values ('P2','2026-06-01',400,0,11)")
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Lines(f, "500")
        ' Adjust All in the bill window, then Accept.
        Modal.WhenShown("Sk_FrmAdjustBillJK", Sub(w) CType(Modal.Ctl(w, "Command3"), Button).PerformClick())
        Modal.Ctl(f, "Command7").Enabled = True
        CType(Modal.Ctl(f, "Command7"), Button).PerformClick()
        Assert.Equal("P1,P2::300,200::4,4::Purchase,Purchase", Modal.Ctl(f, "LabelAdj").Text)
        Click(f, "Command1")
        Assert.Equal("200", t.Value("select amount from adjustvalue where fromno='" & vno & "' and tono='P2' and type=4"))
        Assert.Equal("300", t.Value("select paid from purchase where sno='P1'"))
        ' The number typed again reads the voucher back with both bills and their amounts.
        Modal.Ctl(f, "Text1").Text = vno
        Assert.Equal("&Modify", Modal.Ctl(f, "Command1").Text)
        Assert.Equal("P1,P2::300,200::4,4::Purchase,Purchase", Modal.Ctl(f, "LabelAdj").Text)
        ' Modify reverses and saves the same adjustments again: the bills stay as they were.
        Click(f, "Command1")
        Assert.Equal("300|200", t.Value("select paid from purchase where sno='P1'") & "|" & t.Value("select paid from purchase where sno='P2'"))
        Assert.Equal("300", t.Value("select amount from adjustvalue where fromno='" & vno & "' and tono='P1' and type=4"))
        f.Close()
    End Sub

    <Fact>
    Public Sub HeadDistrictSplitIsSavedAndReadBack()
        Dim t As New P002Db("insert into district (districtno,districtname) values (5,'NORTH')")
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Lines(f, "500")
        Split(f, "NORTH  5", "60")
        Assert.Equal("60", Modal.Ctl(f, "Text18").Text)
        Click(f, "Command1")
        Assert.Equal("60", t.Value("select headper from voucherheadadj where mno='" & vno & "' and districtno=5"))
        Modal.Ctl(f, "Text1").Text = vno
        Assert.Equal("NORTH  5", CType(Modal.Ctl(f, "List1"), ListBox).Items(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub DoubleClickOnASplitLineTakesItBackAndKeepsTheVoucherNumber()
        Dim t As New P002Db("insert into district (districtno,districtname) values (5,'NORTH')")
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Split(f, "NORTH  5", "60")
        Modal.Ctl(f, "Text17").Text = ""
        Dim l As ListBox = CType(Modal.Ctl(f, "List1"), ListBox)
        l.SelectedIndex = 0
        P002Db.Raise(l, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(vno, Modal.Ctl(f, "Text1").Text)
        Assert.Equal("60|NORTH  5|0", Modal.Ctl(f, "Text17").Text & "|" & Modal.Ctl(f, "Combo6").Text & "|" & l.Items.Count)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ExpenseVoucherSavesAndReadsBackItsReverseChargeDetail()
        Dim t As New P002Db("insert into productserve (ITEMNO,ITEMNAME,PRODPACK,TAXPLAN) values ('1','FREIGHT','996511','NIL')")
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Lines(f, "500")
        CType(Modal.Ctl(f, "Raddexpense"), RadioButton).Checked = True
        ' Accepting an expense of a party with no GSTIN first asks for the reverse-charge lines.
        Modal.WhenShown("pmsFrmRevChargeVhrObjJK", Sub(w)
                                                       Modal.Ctl(w, "txtProductCode").Text = "1"
                                                       Modal.Ctl(w, "txtProductName").Text = "FREIGHT"
                                                       Modal.Ctl(w, "txthsnNo").Text = "996511"
                                                       Modal.Ctl(w, "txtRate").Text = "500"
                                                       Modal.Ctl(w, "txtqty").Text = "1"
                                                       Modal.Ctl(w, "txttaxplan").Text = "NIL"
                                                       Modal.Ctl(w, "txtAmount").Text = "500"
                                                       CType(Modal.Ctl(w, "Command2"), Button).PerformClick()
                                                       CType(Modal.Ctl(w, "Command1"), Button).PerformClick()
                                                   End Sub)
        Click(f, "Command1")
        Assert.Equal("996511|500", t.Value("select ProdPack & '|' & total from voucherrevchargedetail where sno='" & vno & "' and invtype='VHR'"))
        Assert.Equal("2", t.Value("select voucherstate from voucher where mno='" & vno & "'"))
        Modal.Ctl(f, "Text1").Text = vno
        Assert.True(CType(Modal.Ctl(f, "Raddexpense"), RadioButton).Checked)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ReverseChargeLinePulledOutIsNotLostWhenAnotherIsPulledOut()
        Dim t As New P002Db("insert into productserve (ITEMNO,ITEMNAME,PRODPACK,TAXPLAN) values ('1','FREIGHT','996511','NIL')",
                            "insert into productserve (ITEMNO,ITEMNAME,PRODPACK,TAXPLAN) values ('2','LOADING','996719','NIL')")
        Dim f As Form = Open(t)
        Lines(f, "500")
        CType(Modal.Ctl(f, "Raddexpense"), RadioButton).Checked = True
        Dim shown As String = ""
        Modal.WhenShown("pmsFrmRevChargeVhrObjJK", Sub(w)
                                                       For Each l In {"1|FREIGHT|300", "2|LOADING|200"}
                                                           Dim v() As String = l.Split("|"c)
                                                           Modal.Ctl(w, "txtProductCode").Text = v(0)
                                                           Modal.Ctl(w, "txtProductName").Text = v(1)
                                                           Modal.Ctl(w, "txtRate").Text = v(2)
                                                           Modal.Ctl(w, "txtqty").Text = "1"
                                                           Modal.Ctl(w, "txttaxplan").Text = "NIL"
                                                           Modal.Ctl(w, "txtAmount").Text = v(2)
                                                           CType(Modal.Ctl(w, "Command2"), Button).PerformClick()
                                                       Next
                                                       ' Enter on line 1 pulls it out for editing; Enter on line 2 before adding it back.
                                                       Dim g = CType(Modal.Ctl(w, "RkFlexGrid"), AxMSHFlexGrid)
                                                       g.Row = 1
                                                       P002Db.Key(g, ChrW(13))
                                                       g.Row = 2
                                                       P002Db.Key(g, ChrW(13))
                                                       CType(Modal.Ctl(w, "Command2"), Button).PerformClick()
                                                       shown = g.get_TextMatrix(1, 0) & "|" & g.get_TextMatrix(2, 0)
                                                       CType(Modal.Ctl(w, "Button2"), Button).PerformClick()
                                                   End Sub)
        Click(f, "Command1")
        Assert.Equal("FREIGHT|LOADING", shown)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AdvancePaymentDetailIsSavedWithTheVoucherAndShownAgain()
        Dim t As New P002Db("insert into parameter2 (fieldname1,fieldvalue1) values ('GSTACTIVE',1)")
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Lines(f, "500")
        CType(Modal.Ctl(f, "cbAdvancePayment"), CheckBox).CheckState = CheckState.Checked
        Modal.WhenShown("frmMoneyDetailJK", Sub(w)
                                                Modal.Ctl(w, "txtProductDesc").Text = "ADVANCE FOR GOODS"
                                                Modal.Ctl(w, "txtAmount").Text = "500"
                                                Modal.Ctl(w, "txtTaxAmount").Text = "76.27"
                                                CType(Modal.Ctl(w, "Command2"), Button).PerformClick()
                                            End Sub)
        CType(Modal.Ctl(f, "Command9"), Button).PerformClick()
        Click(f, "Command1")
        Assert.Equal("1|ADVANCE FOR GOODS|76.27", t.Value("select isAdvancePayment & '|' & ProductDescription & '|' & AdvanceTaxAmount from voucher where mno='" & vno & "'"))

        ' Read back, the Advance button shows the stored detail again.
        Modal.Ctl(f, "Text1").Text = vno
        Dim shown As String = ""
        Modal.WhenShown("frmMoneyDetailJK", Sub(w)
                                                shown = Modal.Ctl(w, "txtProductDesc").Text & "|" & Modal.Ctl(w, "txtTaxAmount").Text
                                                CType(Modal.Ctl(w, "Command2"), Button).PerformClick()
                                            End Sub)
        CType(Modal.Ctl(f, "Command9"), Button).PerformClick()
        Assert.Equal("ADVANCE FOR GOODS|76.27", shown)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PartyLedgerShowsADebitNoteUnderDebit()
        Dim t As New P002Db("insert into debit (creditno,creditdate,gross,pcode) values ('7','2026-05-01',250,11)")
        Dim f As Form = Open(t)
        ' Ctrl+E on the account shows its ledger up to the voucher date.
        Modal.Ctl(f, "Text3").Text = "RAM TRADERS"
        P002Db.Key(Modal.Ctl(f, "Text3"), Keys.Control Or Keys.E)
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid2"), AxMSHFlexGrid)
        Dim r As Integer = Enumerable.Range(0, g.Rows).First(Function(i) g.get_TextMatrix(i, 2) = "DBT - 7")
        Assert.Equal("250.00||250.00 Dr.", g.get_TextMatrix(r, 3) & "|" & g.get_TextMatrix(r, 4) & "|" & g.get_TextMatrix(r, 5))
        f.Dispose()
    End Sub
End Class
