Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The voucher entry window as a user types it (lines through its Ok button), its layout,
' Accept Print, the recycle bin, and the settings windows, each opened through its Main entry.
Public Class VoucherEntryWindowTests
    Private Shared Function Open(ByVal t As P002Db) As Form
        t.Con.Execute("insert into groupaccount (groupaccno,groupname) values (16,'CASH IN HAND')")
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (11,'RAM TRADERS',2)")
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (12,'CASH',16)")
        t.M.jkShowVoucherEntry(t.Con, t.Db, "programmer")
        Return P002Db.OpenForm("Form7JK")
    End Function

    ''' <summary>Types a line into Combo3/Text3/Text4/Text5 and presses Ok.</summary>
    Private Shared Sub Line(ByVal f As Form, ByVal side As String, ByVal party As String, ByVal amount As String)
        Modal.Ctl(f, "Combo3").Text = side
        Modal.Ctl(f, "Text3").Text = party
        Modal.Ctl(f, If(side = "Dr", "Text4", "Text5")).Text = amount
        CType(Modal.Ctl(f, "Command4"), Button).PerformClick()
    End Sub

    ''' <summary>Answers every message box of the test with Yes (an OK box closes the same way).</summary>
    Private Shared Answers As Timer

    Private Shared Sub AnswerAll()
        Answers = New Timer With {.Interval = 50}
        AddHandler Answers.Tick, Sub()
                                     For Each m As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If m.GetType().Name = "MessageBoxForm" AndAlso m.Visible Then m.DialogResult = DialogResult.Yes
                                     Next
                                 End Sub
        Answers.Start()
    End Sub

    <Fact>
    Public Sub TwoTypedLinesGoIntoTheGridAndAreSavedAndTheNextVoucherStartsWithoutNarration()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Line(f, "Dr", "RAM TRADERS", "500")
        Line(f, "Cr", "CASH", "500")
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid1"), AxMSHFlexGrid)
        Assert.Equal("Cr|CASH|0.00|500.00", String.Join("|", Enumerable.Range(0, 4).Select(Function(c) g.get_TextMatrix(1, c))))
        Assert.Equal("2", Modal.Ctl(f, "Text7").Text)
        Assert.True(Modal.Ctl(f, "Command1").Enabled)
        Modal.Ctl(f, "Text15").Text = "RENT FOR MAY"
        P002Db.Answer(DialogResult.Yes)
        CType(Modal.Ctl(f, "Command1"), Button).PerformClick()
        Assert.Equal("500|2", t.Value("select sum(cramount) & '|' & count(*) from voucherdetail where mno='" & vno & "'"))
        Assert.Equal("2", t.Value("select noofitem from voucher where mno='" & vno & "'"))
        ' Without a message row the new voucher's narration is empty.
        Assert.Equal("", Modal.Ctl(f, "Text15").Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ButtonsGridsAndTheSplitPanelAreOnTopWhereShown()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        For Each n As String In {"Command8", "Command7", "Command10", "Command6"}
            Dim c As Control = Modal.Ctl(f, n)
            Assert.Same(c, f.GetChildAtPoint(New Drawing.Point(c.Left + c.Width \ 2, c.Top + c.Height \ 2)))
        Next
        Assert.True(Modal.Ctl(f, "Command10").Enabled)
        P002Db.Key(f, Keys.Control Or Keys.F)
        Dim p As Control = Modal.Ctl(f, "Frame8")
        Assert.Same(p, f.GetChildAtPoint(New Drawing.Point(p.Left + 10, p.Top + 10)))
        Modal.Ctl(f, "Text3").Text = "RAM TRADERS"
        P002Db.Key(Modal.Ctl(f, "Text3"), Keys.F12)
        Dim g As Control = Modal.Ctl(f, "MSHFlexGrid3")
        Assert.Same(g, f.GetChildAtPoint(New Drawing.Point(g.Left + 10, g.Top + 10)))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub BillAdjustmentWindowKeepsItsButtonsAtTheirDesignedSize()
        Dim t As New P002Db("insert into purchase (sno,sdate,gross,paid,pcode) values ('P1','2026-05-01',300,0,11)")
        Dim f As Form = Open(t)
        Line(f, "Dr", "RAM TRADERS", "300")
        Dim shown As String = ""
        Modal.WhenShown("Sk_FrmAdjustBillJK", Sub(w)
                                                  Dim b As Control = Modal.Ctl(w, "Command3")
                                                  shown = b.Text & "|" & b.Height
                                                  CType(b, Button).PerformClick()
                                              End Sub)
        Modal.Ctl(f, "Command7").Enabled = True
        CType(Modal.Ctl(f, "Command7"), Button).PerformClick()
        ' Scaled to Mono's font metrics the 25-pixel buttons were too low to show their captions.
        Assert.Equal("&Adjust All|25", shown)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AcceptPrintSavesTheVoucherAndWritesItsPrint()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Line(f, "Dr", "RAM TRADERS", "750")
        Line(f, "Cr", "CASH", "750")
        P002Db.Answer(DialogResult.Yes)
        Dim printed As Boolean
        Modal.WhenShown("PrintDialogJK", Sub(w)
                                             printed = True
                                             w.DialogResult = DialogResult.Cancel
                                         End Sub)
        CType(Modal.Ctl(f, "Command3"), Button).PerformClick()
        Assert.True(printed)
        Assert.Equal("750", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Dim text As String = IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.txt"))
        Assert.Contains("PAYMENT VOUCHER", text)
        Assert.Matches("RAM TRADERS +750\.00", text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ADeletedVoucherIsRestoredFromTheRecycleBin()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Line(f, "Dr", "RAM TRADERS", "500")
        Line(f, "Cr", "CASH", "500")
        AnswerAll()
        CType(Modal.Ctl(f, "Command1"), Button).PerformClick()
        Modal.Ctl(f, "Text1").Text = vno
        CType(Modal.Ctl(f, "Command8"), Button).PerformClick()
        Assert.Equal("", t.Value("select mno from voucher where mno='" & vno & "'"))

        t.M.pmsShowRecycleBin(t.Con, t.Db, "programmer")
        Dim r As Form = P002Db.OpenForm("Sk_FrmRecycleBinJK")
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        Assert.Equal(vno & "|VOUCHER", g.get_TextMatrix(1, 1) & "|" & g.get_TextMatrix(1, 2))
        g.Row = 1
        P002Db.Key(g, Keys.Space)
        CType(Modal.Ctl(r, "Command1"), Button).PerformClick()
        Assert.Equal("500", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Assert.Equal("0", t.Value("select count(*) from delerec"))
        r.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub VoucherTypeMailAndSmsSettingsOpenWithTheirStoredValues()
        Dim t As New P002Db("insert into party (pcode,pname) values (11,'RAM TRADERS')",
                            "insert into parameter2 (fieldname1,filedvalue2) values ('MGTPERSONALFORSMS','11')",
                            "insert into mailsms (email_id,smtp_server,smtpport) values ('ac@example.com','smtp.example.com',587)")
        t.M.pmsShowMultiVchType(t.Con, t.Db, "programmer")
        Dim v As Form = P002Db.OpenForm("SK_FrmMultiVchType")
        ' The serial number is checked on leaving it (not the control focus went to).
        Modal.Ctl(v, "Text1").Focus()
        Dim refusal As Timer = P002Db.Answer(DialogResult.OK)
        Modal.Ctl(v, "Text2").Focus()
        Assert.True(Modal.Ctl(v, "Text2").Focused)
        ' A usable number shows no box: the answer must not wait on into the next test.
        refusal.Stop()
        t.M.pmsShowMailSetting(t.Con, t.Db, "programmer")
        Dim m As Form = P002Db.OpenForm("_Frm_MailSMS")
        Assert.Equal("ac@example.com|smtp.example.com|587", Modal.Ctl(m, "Text28").Text & "|" & Modal.Ctl(m, "Text26").Text & "|" & Modal.Ctl(m, "Text2").Text)
        t.M.pmsShowSmsSetting(t.Con, t.Db, "programmer")
        Dim g = CType(Modal.Ctl(P002Db.OpenForm("frmMailSmsSet"), "dgSmsMgtPhNoSetting"), AxMSHFlexGrid)
        Assert.Equal("RAM TRADERS|11|0", g.get_TextMatrix(1, 0) & "|" & g.get_TextMatrix(1, 1) & "|" & g.LeftCol)
    End Sub

    <Fact>
    Public Sub AVoucherBalancedInPaiseCanBeAccepted()
        Dim t As New P002Db()
        Dim f As Form = Open(t)
        Line(f, "Dr", "RAM TRADERS", "0.10")
        Line(f, "Dr", "RAM TRADERS", "0.20")
        Line(f, "Cr", "CASH", "0.30")
        Assert.Equal("0.30|0.30", Modal.Ctl(f, "Text6").Text & "|" & Modal.Ctl(f, "Text8").Text)
        Assert.True(Modal.Ctl(f, "Command1").Enabled)
        f.Dispose()
    End Sub

    ' Sk_MaskDateConversion (Module2) on the voucher date: a day past the month's end is
    ' refused with a warning, not rolled over into the next month.
    <Fact>
    Public Sub VoucherDatePastTheMonthEndIsRefusedNotRolledOver()
        Dim f As Form = Open(New P002Db())
        Dim d As Control = Modal.Ctl(f, "Text2")
        d.Text = "31/04/2026"
        Dim e As New System.ComponentModel.CancelEventArgs()
        P002Db.Answer(DialogResult.OK)
        P002Db.Raise(d, "OnValidating", e)
        Assert.Equal("31/04/2026", d.Text)
        Assert.True(e.Cancel)
        f.Close()
    End Sub
End Class
