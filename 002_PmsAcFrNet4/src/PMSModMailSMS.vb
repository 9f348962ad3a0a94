Imports Microsoft.Office.Interop.Access

Partial Module PMSModMailSMS


    Public Sub MailSMSAccept()
        On Error GoTo ErrHand
        Dim RecX As Dao.Recordset
        Dim FrmMailPd As Object
        Dim FrmMailSMSDetail As Object
        Dim Rcnt As Object
        FrmMailPd = _Frm_MailSMS
        ' The mailsms table holds one settings row. With no row a new one is added; otherwise the
        ' current row is edited.
        RecX = Db.OpenRecordset("Select * From mailsms", Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' A freshly opened dynaset may not count every row yet, but the count is nonzero whenever
        ' any row exists, which is all the test below needs.
        Rcnt = RecX.RecordCount
        If Rcnt = 0 Then
            RecX.AddNew()
        Else
            RecX.Edit()
        End If
        RecX.Fields("email_id").Value = LTrim(RTrim(FrmMailPd.Text28.Text))
        ' The password is stored through pmsEncrypt and read back in MailDefault through
        ' pmsDecrypt, so the two must stay paired.
        RecX.Fields("Password").Value = pmsEncrypt(LTrim(RTrim(FrmMailPd.Text27.Text)))
        RecX.Fields("Smtp_Server").Value = LTrim(RTrim(FrmMailPd.Text26.Text))
        RecX.Fields("Pop_Server").Value = LTrim(RTrim(FrmMailPd.Text25.Text))
        ' Val reads leading digits and gives 0 for text with none, so "587abc" stores 587 and a
        ' blank box stores 0.
        RecX.Fields("SMTPPort").Value = Val(LTrim(RTrim(FrmMailPd.Text2.Text)))
        ' Only a value of 1 counts as ticked; any other check state is stored as 0.
        If FrmMailPd.Check2.CheckState = 1 Then
            RecX.Fields("SSL").Value = 1
        Else
            RecX.Fields("ssl").Value = 0
        End If
        ' XLS is stored when neither option is selected. MailDefault turns this value into the
        ' attachment's file extension.
        If FrmMailPd.Option6.Checked = True Then
            RecX.Fields("Attachtype").Value = "XLS"
        ElseIf FrmMailPd.Option5.Checked = True Then
            RecX.Fields("Attachtype").Value = "PDF"
        Else
            RecX.Fields("Attachtype").Value = "XLS"
        End If
        RecX.Fields("defaultsubject").Value = FrmMailPd.defaultsubjectRichTextBox.Text
        RecX.Fields("defaultmailtext").Value = FrmMailPd.defaultmailRichTextBox.Text
        RecX.Fields("defaultfooter").Value = FrmMailPd.defaultfooterRichTextBox.Text
        If FrmMailPd.Check4.CheckState = 1 Then
            RecX.Fields("sendfooter").Value = 1
        Else
            RecX.Fields("sendfooter").Value = 0
        End If
        RecX.Update()
        RecX.Close()

        FrmMailPd = Nothing
        Exit Sub
ErrHand:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Public Function LoadMailSMSAccept()

    End Function


    Public Function AddEmailFromParty(ByRef P_Nbox As TextBox)
        On Error Resume Next
        Dim BankSJrd As Object
        Dim Rec As Object
        Dim SQLString As Object
        Dim DBaseStr As Object
        Dim pStr As Object
        Dim sTr As Object
        Dim Valuestring As Object
        Dim SelectString As Object
        Dim ValueStr As Object
        Dim AddStr(3) As Object
        Dim AddStr1 As Object
        Dim AddStr2 As Object
        Dim AddStr3 As Object
        Dim ComboStr As Object
        Dim ComboValue As Object
        Dim HiddenWidth As Object
        Dim HiddenStr As Object
        Dim NewLen As Object
        Dim CurInd As Object
        Dim InPut As Object
        Dim OrderByStr As Object
        Dim ComboType As Object
        Dim ComboString As Object
        Dim LenString As Object
        Dim InputType As Object
        Dim ComboSizeStr As String
        Dim EmailStr As String
        Dim FldNameStr As String
        Dim NewHTextStr As String

        ' Only parties whose e-mail is non-blank after trimming are listed. The left join keeps
        ' parties with no matching group, and their GroupName is Null.
        SelectString = "SELECT party.Pcode AS Pcode, Party.pname AS [NAME],Party.Address1 AS [Address],Party.City AS [City], Party.email AS EMail,Groupaccount.groupname as GroupName from Party left Join GroupAccount on Party.Accounttype = Groupaccount.groupaccno  Where len(ltrim(rtrim(party.email))) > 0 order By pname"
        ValueStr = "'0'"
        ' The six entries in each of these comma lists line up with the six columns of the query,
        ' in the same order.
        FldNameStr = "PCODE,PARTY NAME,ADDRESS,CITY,EMAIL,GROUP"
        NewHTextStr = "1000,3000,3500,3000,3000,2000"
        EmailStr = "1,1,1,1,1,1"
        ' When the box holds any non-space text, its last character is dropped, e.g. "abc,"
        ' becomes "abc".
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            P_Nbox.Text = Mid(P_Nbox.Text, 1, Len(P_Nbox.Text) - 1)
        End If
    End Function
    Public Function AddMobileNoFromParty(ByRef P_Nbox As TextBox, Optional ByRef SMSType As Object = Nothing)
        On Error Resume Next
        Dim BankSJrd As Object
        Dim Rec As Object
        Dim SQLString As Object
        Dim ValueStr As Object
        Dim ValueSql As Object
        Dim SmsFld As String
        Dim SelectString As Object
        Dim EmailStr As Object
        Dim FldNameStr As Object
        Dim NewHTextStr As Object
        Dim ComboSizeStr As Object
        Dim PcodeStr As Object
        Dim LenSql As Object
        Dim RcpSql As Object
        Dim RsCnt As Object
        Dim RsCnt1 As Object
        Dim RsCnt11 As Object
        Dim RecLdgr As New ADODB.Recordset
        Dim RecDr As New ADODB.Recordset

        ValueStr = "'0'"
        ' The smsfield value in the settings row names the Party column that holds the mobile
        ' number. With no row or a blank value, no list is built.
        RecLdgr.Open("Select * From mailsms", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Rec = RecLdgr.RecordCount
        If Rec > 0 Then
            ValueSql = RecLdgr.Fields("smsfield").Value
            If ValueSql <> "" Then
                ' Wrapping the stored column name in brackets and doubling any "]" keeps it a
                ' single identifier in the SQL, so "Mobile]No" becomes "[Mobile]]No]".
                SmsFld = "[" & Replace(ValueSql, "]", "]]") & "]"
                ' An omitted SMSType compares equal to "", so leaving it out lists every party
                ' with a non-blank number.
                If SMSType = "" Then
                FldNameStr = "PCODE,PARTY NAME,ADDRESS,CITY,MOBILE NO,GROUP"
                NewHTextStr = "1000,3000,3500,3000,3000,2000"
                EmailStr = "1,1,1,1,1,1"
                SelectString = "SELECT party.Pcode AS Pcode, Party.pname AS [NAME],Party.Address1 AS [Address],Party.City AS [City], Party." & SmsFld & "  AS Mobile,Groupaccount.groupname as GroupName from Party left Join GroupAccount on Party.Accounttype = Groupaccount.groupaccno  Where len(ltrim(rtrim(party." & SmsFld & "))) > 0 order By pname"
                ElseIf SMSType = "SALES OUTSTANDING" Then
                    ' "SALES OUTSTANDING" considers only parties with account type 1 that have a
                    ' non-blank number.
                    RecDr.Open("Select PCODE FROM PARTY WHERE ACCOUNTTYPE =1 And len(ltrim(rtrim(party." & SmsFld & "))) > 0 ", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    RsCnt11 = 0
                    RsCnt11 = RecDr.RecordCount
                    If RsCnt11 > 0 Then
                        RecDr.MoveFirst()
                        Do While Not RecDr.EOF
                            RsCnt = 0
                            If RsCnt > 0 Then
                                If PcodeStr = "" Then
                                    PcodeStr = RecDr.Fields("pcode").Value
                                Else
                                    PcodeStr = PcodeStr & "," & RecDr.Fields("pcode").Value
                                End If
                            End If
                            RecDr.MoveNext()
                        Loop
                    End If
                    FldNameStr = "PCODE,PARTY NAME,ADDRESS,CITY,MOBILE NO,GROUP"
                    NewHTextStr = "1000,3000,3500,3000,3000,2000"
                    EmailStr = "1,1,1,1,1,1"
                    SelectString = "SELECT party.Pcode AS Pcode, Party.pname AS [NAME],Party.Address1 AS [Address],Party.City AS [City], Party." & SmsFld & "  AS Mobile,Groupaccount.groupname as GroupName from Party left Join GroupAccount on Party.Accounttype = Groupaccount.groupaccno  Where len(ltrim(rtrim(party." & SmsFld & "))) > 0  And pcode in (" & PcodeStr & ") order By pname"

                End If
            End If
        End If
        RecLdgr.Close()
        If RecDr.State = ADODB.ObjectStateEnum.adStateOpen Then RecDr.Close()
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
        End If
    End Function

    Public Function MailDefault(Optional ByRef LbLSubject = Nothing, Optional ByRef AttachFile = Nothing, Optional ByRef MailMessage = Nothing)
        On Error Resume Next
        Dim BankSJrd As Object
        Dim Rec As Object
        Dim SQLString As Object
        Dim ValueStr As Object
        Dim SelectString As Object
        Dim EmailStr As Object
        Dim FldNameStr As Object
        Dim NewHTextStr As Object
        Dim ComboSizeStr As Object
        Dim RecLdgr As New ADODB.Recordset
        Dim RecX As Object
        Dim FrmMailSMS As Object

        ' Without a settings row, only the caller's subject, message and attachment fill the
        ' screen, and the attachment gets ".pdf".
        RecLdgr.Open("Select * From mailsms", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Rec = RecLdgr.RecordCount
        If Rec > 0 Then
            FrmMailSMS.Text11.Text = RecLdgr.Fields("comport").Value
            If RecLdgr.Fields("defsms").Value = 1 Then
                FrmMailSMS.Option4.Value = True
            Else
                FrmMailSMS.Option3.Value = True
            End If
            FrmMailSMS.Text3.Text = RecLdgr.Fields("email_id").Value
            FrmMailSMS.Text4.Text = pmsDecrypt(CStr(RecLdgr.Fields("Password").Value))
            FrmMailSMS.Text12.Text = RecLdgr.Fields("Smtp_Server").Value
            FrmMailSMS.Text1.Text = RecLdgr.Fields("SMTPPort").Value
            If RecLdgr.Fields("SSL").Value = 1 Then
                FrmMailSMS.Check1.Value = 1
            Else
                FrmMailSMS.Check1.Value = 0
            End If
            ' Caller values overwrite a field only when non-empty. An omitted argument compares
            ' equal to "", so it leaves the field as it is.
            If LbLSubject <> "" Then
                FrmMailSMS.Text20.Text = LbLSubject
            End If
            If MailMessage <> "" Then
                FrmMailSMS.Text10.Text = MailMessage
            End If
            ' The extension follows the stored Attachtype, so "Ledger" becomes "Ledger.xls". Any
            ' other stored type leaves the attachment box unchanged.
            If AttachFile <> "" Then
                If RecLdgr.Fields("Attachtype").Value = "XLS" Then
                    FrmMailSMS.Text9.Text = AttachFile + ".xls"
                ElseIf RecLdgr.Fields("Attachtype").Value = "PDF" Then
                    FrmMailSMS.Text9.Text = AttachFile + ".pdf"
                End If
            End If
        Else
            If LbLSubject <> "" Then
                FrmMailSMS.Text20.Text = LbLSubject
            End If
            If MailMessage <> "" Then
                FrmMailSMS.Text10.Text = MailMessage
            End If
            If AttachFile <> "" Then
                FrmMailSMS.Text9.Text = AttachFile + ".pdf"
            End If
        End If
        RecLdgr.Close()
        FrmMailSMS = Nothing
    End Function

    Function SendSMSMobile(Optional ByRef MobileNo = Nothing, Optional ByRef SmsMessage = Nothing, Optional ByRef PortNo = Nothing) As Short
        On Error GoTo ErrHand
        On Error Resume Next
        Dim FrmMailSMS As Object
        Dim FrmSMS As Object
        Dim errrtn As Object
        Dim P_Counti As Boolean
        FrmSMS = FrmMailSMS

        Dim PortCount As Object
        Dim cmd As Object
        Dim ITR As Object
        Dim j As Object
        Dim Timerr1 As Object
        Dim strTO As Object
        Dim strFrom As Object
        Dim strOkayresp As Object
        Dim strerrorresp As Object
        Dim strbusyresp As Object
        Dim strbuff As Object
        Dim AtCmd As Object
        Dim StrMsg As Object
        Dim MobE As Object
        Dim startat As Object
        Dim atpos As Object
        Dim c As Boolean
        Dim Mobile() As Short
        Dim CmbPort() As Object
        Dim LstInc As Object
        Dim MobileStr As Object
TASK_100:

        CmbPort = PortNo

        LstInc = False


        j = 1
        StrMsg = SmsMessage
        ' Each pass is one attempt, counted in j. A reply containing "OK" ends the loop and
        ' returns that attempt number, 1 to 25. A return of 26 means no attempt got "OK".
        Do
            If j > 25 Then
                SendSMSMobile = j
                Exit Function
            End If
            MobE = ""
TASK_49:
            PortCount = 2

            Timerr1 = DateAndTime.Timer

            ITR = 1

            ' InStr gives the 1-based position of "OK", or 0 when it is absent.
            atpos = InStr(LTrim(RTrim(MobE)), "OK")
            If atpos > 0 Then
                Exit Do
            End If
            j = j + 1
        Loop

        FrmSMS = Nothing
        SendSMSMobile = j
        Exit Function
ErrHand:
        MsgBox(Err.Number & " " & Err.Description)
        Select Case Err.Number
            Case 8002
                MsgBox(Err.Description)
                SendSMSMobile = 1
                Exit Function
            Case Else
                Resume Next
        End Select
        Resume
    End Function

End Module
