Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The voucher-type master's entry types, and the SMS and mail setting windows' Accept
' and the SMS window's management persons, each opened through its Main entry as the start opens it.
Public Class VoucherTypeSmsMailSettingsTests
    Private Shared Function OpenSms(ByVal t As P002Db) As Form
        t.M.pmsShowSmsSetting(t.Con, t.Db, "programmer")
        Return P002Db.OpenForm("frmMailSmsSet")
    End Function

    <Fact>
    Public Sub CrDrBothTypeWithTwoAccountsIsSavedAndReadBackTicked()
        Dim t As New P002Db("insert into groupaccount (groupaccno,groupname) values (16,'CASH IN HAND')",
                            "insert into groupaccount (groupaccno,groupname) values (30,'SUNDRY DEBTORS')")
        t.M.pmsShowMultiVchType(t.Con, t.Db, "programmer")
        Dim v As Form = P002Db.OpenForm("SK_FrmMultiVchType")
        Dim sno As String = Modal.Ctl(v, "Text1").Text
        CType(Modal.Ctl(v, "Option3"), RadioButton).Checked = True
        Modal.Ctl(v, "Text2").Text = "CONTRA"
        Modal.Ctl(v, "Text3").Text = "CN"
        Modal.Ctl(v, "Text11").Text = "CASH IN HAND" : Modal.Ctl(v, "Text7").Text = "16"
        CType(Modal.Ctl(v, "Command4"), Button).PerformClick()
        Modal.Ctl(v, "Text12").Text = "SUNDRY DEBTORS" : Modal.Ctl(v, "Text8").Text = "30"
        CType(Modal.Ctl(v, "Command5"), Button).PerformClick()
        P002Db.Answer(DialogResult.Yes)
        CType(Modal.Ctl(v, "Command2"), Button).PerformClick()
        Assert.Equal("CONTRA|3|16|30", t.Value("select vchname & '|' & entype & '|' & (select account from vchcrtypedetail where sno=v.sno) & '|' & (select account from vchdrtypedetail where sno=v.sno) from vchtype v where sno='" & sno & "'"))
        Modal.Ctl(v, "Text1").Text = sno
        Assert.True(CType(Modal.Ctl(v, "Option3"), RadioButton).Checked)
        Dim first = Function(n As String) CType(Modal.Ctl(v, n), ListBox).GetItemText(CType(Modal.Ctl(v, n), ListBox).Items(0))
        Assert.Equal("CASH IN HAND|SUNDRY DEBTORS", first("List1") & "|" & first("List2"))
        v.Dispose()
    End Sub

    <Fact>
    Public Sub SmsAndMailSettingsAcceptSaveWhatTheyShowOnReopening()
        Dim t As New P002Db("insert into party (pcode,pname) values (11,'RAM TRADERS')", "insert into party (pcode,pname) values (12,'SHYAM')")
        Dim s As Form = OpenSms(t)
        For Each p As String() In {({"RAM TRADERS", "11"}), ({"SHYAM", "12"})}
            Modal.Ctl(s, "Txtmgtperson").Text = p(0)
            Modal.Ctl(s, "txtmgtPersonNo").Text = p(1)
            P002Db.Key(Modal.Ctl(s, "txtmgtPersonNo"), ChrW(13))
        Next
        Modal.Ctl(s, "txtSMSProviderUrl").Text = "http://sms.example.com/send"
        CType(Modal.Ctl(s, "Check5"), CheckBox).Checked = True
        P002Db.Answer(DialogResult.OK)
        CType(Modal.Ctl(s, "Command1"), Button).PerformClick()
        s.Close()
        Assert.Equal("http://sms.example.com/send|YES,NO,NO,NO", t.Value("select smsurl & '|' & smstomgt from mailsms"))
        s = OpenSms(t)
        Dim g = CType(Modal.Ctl(s, "dgSmsMgtPhNoSetting"), AxMSHFlexGrid)
        Assert.Equal("RAM TRADERS|SHYAM|http://sms.example.com/send|True", g.get_TextMatrix(1, 0) & "|" & g.get_TextMatrix(2, 0) & "|" & Modal.Ctl(s, "txtSMSProviderUrl").Text & "|" & CType(Modal.Ctl(s, "Check5"), CheckBox).Checked)
        t.M.pmsShowMailSetting(t.Con, t.Db, "programmer")
        Dim m As Form = P002Db.OpenForm("_Frm_MailSMS")
        Modal.Ctl(m, "Text28").Text = "ac@example.com"
        CType(Modal.Ctl(m, "Option5"), RadioButton).Checked = True
        CType(Modal.Ctl(m, "Command1"), Button).PerformClick()
        m.Close()
        t.M.pmsShowMailSetting(t.Con, t.Db, "programmer")
        m = P002Db.OpenForm("_Frm_MailSMS")
        Assert.Equal("ac@example.com|True", Modal.Ctl(m, "Text28").Text & "|" & CType(Modal.Ctl(m, "Option5"), RadioButton).Checked)
        m.Close()
    End Sub

    ' The mail window's transaction list (mkm_mailsetting) and, for the chosen transaction, its
    ' print layouts (synemex_getRecordName, distributionparameter by remarks style).
    <Fact>
    Public Sub MailWindowListsTheTransactionsAndTheChosenOnesRecordNames()
        Dim t As New P002Db("insert into smsmessagetextsetting (type,transactions,p_type) values ('Entry','Sale',1)",
                            "insert into smsmessagetextsetting (type,transactions,p_type) values ('Entry','Purchase',1)",
                            "insert into distributionparameter (recordname,remarksstyle) values ('SALE BILL','1101')",
                            "insert into distributionparameter (recordname,remarksstyle) values ('PURCHASE BILL','2101')")
        t.M.pmsShowMailSetting(t.Con, t.Db, "programmer")
        Dim m As Form = P002Db.OpenForm("_Frm_MailSMS")
        Dim modl As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.PMSModMailSMS")
        Dim items = Function(n As String) String.Join("|", CType(Modal.Ctl(m, n), ComboBox).Items.Cast(Of Object)())
        modl.GetMethod("mkm_mailsetting").Invoke(Nothing, Nothing)
        Assert.Equal("Outstanding|Purchase|Sale", items("invoicetypeComboBox"))
        Modal.Ctl(m, "invoicetypeComboBox").Text = "Sale"
        modl.GetMethod("synemex_getRecordName").Invoke(Nothing, Nothing)
        Assert.Equal("SALE BILL", items("recordNameCombo"))
        m.Close()
    End Sub

    <Fact>
    Public Sub DoubleClickOnAManagementPersonTakesThatRowOutNotTheLast()
        Dim t As New P002Db("insert into party (pcode,pname) values (11,'RAM TRADERS')", "insert into party (pcode,pname) values (12,'SHYAM')",
                            "insert into party (pcode,pname) values (13,'MOHAN')",
                            "insert into parameter2 (fieldname1,filedvalue2) values ('MGTPERSONALFORSMS','11,12,13')")
        Dim s As Form = OpenSms(t)
        Dim g = CType(Modal.Ctl(s, "dgSmsMgtPhNoSetting"), AxMSHFlexGrid)
        Dim rows = Function() String.Join("|", Enumerable.Range(1, g.Rows - 1).Select(Function(r) g.get_TextMatrix(r, 0)))
        Assert.Equal("RAM TRADERS|SHYAM|MOHAN", rows())
        ' A click on the first person, then the double-click takes it back into the boxes.
        g.Row = 1
        P002Db.Raise(g, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("RAM TRADERS|11|SHYAM|MOHAN", Modal.Ctl(s, "Txtmgtperson").Text & "|" & Modal.Ctl(s, "txtmgtPersonNo").Text & "|" & rows())
        P002Db.Key(Modal.Ctl(s, "txtmgtPersonNo"), ChrW(13))
        Assert.Equal("SHYAM|MOHAN|RAM TRADERS", rows())
        s.Close()
    End Sub
End Class
