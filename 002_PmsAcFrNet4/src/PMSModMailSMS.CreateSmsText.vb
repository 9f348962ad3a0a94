Imports ADODB
Imports Dao = Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports PmsAcFrNet4.SK_ModAdjustBill
Partial Module PMSModMailSMS


    ''' <summary>
    ''' Queues one text message for a saved document. It queues nothing if no mobile column is
    ''' configured, no template matches, the template text is empty, or the party has no mobile
    ''' number. invno is ByRef, and document branches overwrite it with the stored number.
    ''' </summary>
    Function CreateSmsText(ByRef invno As String, ByRef SMSType As ADJ_TYPE, Optional ByRef SMSCategory As String = "Entry")
        Dim RsSMS As Dao.Recordset
        Dim Rec As ADODB.Recordset
        Dim Mstmpbal As Object
        Dim mstmpinvnos As Object
        Dim mstmp As Object
        Dim mstmpbal2 As Object
        Dim mstmpinvnos2 As Object
        Dim mstmp2 As Object
        Dim SMSFormName As String
        Dim SmsFieldName As String
        Dim TmpSql As String
        Dim Gross As Double
        Dim CrAmount As Double
        Dim MobileField As String
        Dim SmsOption As String
        Dim SmsMessageText As String
        Dim Pname As String
        Dim SmsEngineval As Object
        Dim Pmobile As String
        Dim Paid As Double
        Dim adjust As Object
        Dim totitem As Object
        Dim Totreqd As Double
        Dim mdate As String
        Dim InvNo1 As String
        Dim Inputdis As Double
        Dim prodreqd As Object
        Dim prodtot As Double
        Dim fld As String
        Dim valfld As Object
        Dim PayMode As String
        Dim Mopno As String
        Dim PayBank As String
        Dim dt As Object
        Dim MopDate As String
        Dim Msg As Object
        Dim Rs As Dao.Recordset
        Dim maxno As Integer

        ' Any other type, including ADJ_VHR, leaves SMSFormName empty, so only a template with an
        ' empty form name can match.
        If SMSType = ADJ_TYPE.ADJ_SALE Then
            SMSFormName = "SALE"
        ElseIf SMSType = ADJ_TYPE.ADJ_PUR Then
            SMSFormName = "PURCHASE"
        ElseIf SMSType = ADJ_TYPE.ADJ_TOUT Then
            SMSFormName = "TRANSFER OUT"
        ElseIf SMSType = ADJ_TYPE.ADJ_TIN Then
            SMSFormName = "TRANSFER IN"
        ElseIf SMSType = ADJ_TYPE.ADJ_CDT Then
            SMSFormName = "CREDIT NOTE"
        ElseIf SMSType = ADJ_TYPE.ADJ_DBT Then
            SMSFormName = "DEBIT NOTE"
        ElseIf SMSType = ADJ_TYPE.ADJ_MRT Then
            SMSFormName = "MONEY RECEIPT"
        End If


        Dim activeUser As Object = LTrim(RTrim(Mytable1000.Fields("name").Value))
        Dim tmpSMSStatusReq1 As Object = 0


        '''' Check whether sms is allowed or not 
        Rec = New ADODB.Recordset
        ' Only the first row of mailsms is read.
        TmpSql = "Select smsfield from mailsms"
        Rec.Open(TmpSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If (Rec.RecordCount > 0) Then
            If Not (IsDBNull(Rec.Fields("smsfield").Value)) Then
                SmsFieldName = Rec.Fields("smsfield").Value
            End If
        End If
        Rec.Close()
        Rec = Nothing

        ' An empty setting turns SMS off. The value is spliced as a column name (party.<field>)
        ' into every query below, so it must name a column of party.
        If SmsFieldName = "" Then
            Exit Function
        End If
        '''' Create Sms Message

        Rec = New ADODB.Recordset

        ' Templates are matched on both category and form name. If no row matches, SmsMessageText
        ' stays empty and the function exits below. Quotes in the category are doubled so the
        ' literal stays intact.
        TmpSql = "Select * from mailsmssetting where smstype='" & Replace(SMSCategory, "'", "''") & "' and smsformname='" & SMSFormName & "'"

        Rec.Open(TmpSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If (Rec.RecordCount > 0) Then
            ' Only the first matching template row is used.
            SmsMessageText = IIf(IsDBNull(Rec.Fields("smsmessagetext").Value), "", Rec.Fields("smsmessagetext").Value)
            SmsOption = UCase(IIf(IsDBNull(Rec.Fields("smsoption").Value), "", Rec.Fields("smsoption").Value))
        End If
        Rec.Close()
        Rec = Nothing


        ' An empty option is treated as BOTH, which passes without further checks.
        If SmsOption = "" Then
            SmsOption = "BOTH"
        End If

        If SmsMessageText = "" Then
            Exit Function
        End If

        If UCase(SmsOption) = "BOTH" Then

        ElseIf UCase(SmsOption) = "ACCEPT" Then
            If Not (UCase(SMSCategory) = "BOTH" Or UCase(SMSCategory) = "ENTRY") Then
                Exit Function
            End If
        ElseIf UCase(SmsOption) = "MODIFY" Then
            If Not (UCase(SMSCategory) = "BOTH" Or UCase(SMSCategory) = "MODIFY") Then
                Exit Function
            End If
        End If


        Select Case SMSType
            Case ADJ_TYPE.ADJ_MRT

                Rs = Nothing
                ' Only credit-side detail lines of accounttype 1 parties qualify. The condition on
                ' party in the WHERE clause drops lines with no matching party. When several lines
                ' match, the first one supplies the amount and mobile number.
                Rs = Db.OpenRecordset("select [money].*,moneydetail.cramount,party.pcode,party.pname,party." & SmsFieldName & " from ([money] inner join moneydetail on [money].mno = moneydetail.mno ) left join party on moneydetail.pcode = party.pcode where party.accounttype =1 and moneydetail.Acctype = 'Cr' And [money].mno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                ' On a DAO dynaset, RecordCount counts only rows visited so far, but it is above
                ' zero whenever any row exists. That makes this an emptiness test.
                If Rs.RecordCount > 0 Then

                    ' Mode "C" is cash and has no instrument. Any other mode reads the cheque/DD
                    ' number and date for <PAYMODENO> and <MOPDATE>.
                    If Rs.Fields("mop").Value = "C" Then
                        PayMode = "CASH "
                        Mopno = ""
                        dt = ""
                    Else
                        PayMode = "CH/DD"
                        Mopno = Rs.Fields("mopno").Value
                        MopDate = VB6.Format(Rs.Fields("mopdate").Value, "dd/MM/yy")
                    End If


                    CrAmount = Rs.Fields("cramount").Value

                    Pname = LTrim(RTrim(Rs.Fields("pname").Value))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_VHR

                Rs = Nothing
                ' Payment vouchers use debit-side lines of accounttype 2 parties.
                Rs = Db.OpenRecordset("select voucher.*,voucherdetail.dramount,party.pcode,party.pname,party." & SmsFieldName & " from (voucher inner join voucherdetail on voucher.mno = voucherdetail.mno ) left join party on voucherdetail.pcode = party.pcode where party.accounttype =2 and voucherdetail.Acctype = 'Dr' And voucher.mno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then

                    If Rs.Fields("mop").Value = "C" Then
                        PayMode = "CASH "
                        Mopno = " "
                        dt = " "
                    Else
                        PayMode = "CH/DD"
                        Mopno = Rs.Fields("mopno").Value & ","
                        dt = VB6.Format(Rs.Fields("mopdate").Value, "DD/MM/YY")
                        MopDate = VB6.Format(Rs.Fields("mopdate").Value, "dd/MM/yy")
                    End If


                    Msg = "" & " " & LTrim(RTrim(Rs.Fields("pname").Value)) & " Amount Paid " & VB6.Format(Rs.Fields("dramount").Value, "#####0.00") & " Dt.:" & VB6.Format(Rs.Fields("mdate").Value, "DD/MM/YY") & " by " & PayMode & LTrim(RTrim(Mopno)) & LTrim(RTrim(dt)) & ". "
                    CrAmount = Rs.Fields("cramount").Value

                    Pname = LTrim(RTrim(Rs.Fields("pname").Value))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If


            Case ADJ_TYPE.ADJ_SALE


                Rs = Nothing
                Rs = Db.OpenRecordset("select sale.*,party.pcode,party.pname,party." & SmsFieldName & " from sale left join party on sale.pcode = party.pcode Where sale.invno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then

                    ' Only invoicetype 1 counts as cash. Every other value is shown as credit.
                    If Rs.Fields("invoicetype").Value = 1 Then
                        PayMode = "CASH "
                    Else
                        PayMode = "CREDIT"
                    End If

                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    ' This writes back through the ByRef parameter, so the caller's variable holds
                    ' the number as stored. The same value fills <INVNO>.
                    invno = Rs.Fields("invno").Value
                    mdate = VB6.Format(Rs.Fields("invdate").Value, "dd/MM/yy")
                    ' Format rounds to at most two decimals before the string is converted back to
                    ' Double. For example, 12.3456 becomes "12.35" and then 12.35.
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodwisetax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("prodwisediscount").Value, "#######0.##")
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_TOUT


                Rs = Nothing
                Rs = Db.OpenRecordset("select TRANSFEROUT.*,party.pcode,party.pname,party." & SmsFieldName & " from TRANSFEROUT left join party on TRANSFEROUT.pcode = party.pcode Where TRANSFEROUT.invno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then

                    If Rs.Fields("invoicetype").Value = 1 Then
                        PayMode = "CASH "
                    Else
                        PayMode = "CREDIT"
                    End If

                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    invno = Rs.Fields("invno").Value
                    mdate = VB6.Format(Rs.Fields("invdate").Value, "dd/MM/yy")
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodwisetax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("prodwisediscount").Value, "#######0.##")
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_CDT


                Rs = Nothing
                ' Credit notes are keyed and dated by creditno and creditdate.
                Rs = Db.OpenRecordset("select credit.*,party.pcode,party.pname,party." & SmsFieldName & " from credit left join party on credit.pcode = party.pcode Where credit.creditno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then


                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    invno = Rs.Fields("creditno").Value
                    mdate = VB6.Format(Rs.Fields("creditdate").Value, "dd/MM/yy")
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noofitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodtax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("lessdiscount").Value, "#######0.##")
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_DBT


                Rs = Nothing
                ' Debit notes use the same creditno and creditdate column names as credit notes.
                Rs = Db.OpenRecordset("select debit.*,party.pcode,party.pname,party." & SmsFieldName & " from debit left join party on debit.pcode = party.pcode Where debit.creditno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then


                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    invno = Rs.Fields("creditno").Value
                    mdate = VB6.Format(Rs.Fields("creditdate").Value, "dd/MM/yy")
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noofitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodtax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("lessdiscount").Value, "#######0.##")
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_PUR


                Rs = Nothing
                ' Purchases are keyed and dated by sno and sdate, not invno and invdate.
                Rs = Db.OpenRecordset("select PURCHASE.*,party.pcode,party.pname,party." & SmsFieldName & " from PURCHASE left join party on PURCHASE.pcode = party.pcode Where PURCHASE.sno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then

                    If Rs.Fields("invoicetype").Value = 1 Then
                        PayMode = "CASH "
                    Else
                        PayMode = "CREDIT"
                    End If

                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    invno = Rs.Fields("sno").Value
                    mdate = VB6.Format(Rs.Fields("sdate").Value, "dd/MM/yy")
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodtax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("proddis").Value, "#######0.##")
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    tmpSMSStatusReq1 = 1

                End If

            Case ADJ_TYPE.ADJ_TIN


                Rs = Nothing
                ' Transfers in follow the purchase layout, keyed by sno and sdate.
                Rs = Db.OpenRecordset("select TRANSFERIN.*,party.pcode,party.pname,party." & SmsFieldName & " from TRANSFERIN left join party on TRANSFERIN.pcode = party.pcode Where TRANSFERIN.sno = '" & Replace(invno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
                If Rs.RecordCount > 0 Then

                    If Rs.Fields("invoicetype").Value = 1 Then
                        PayMode = "CASH "
                    Else
                        PayMode = "CREDIT"
                    End If

                    Pname = LTrim(RTrim(IIf(IsDBNull(Rs.Fields("pname").Value), "", Rs.Fields("pname").Value)))
                    MobileField = IIf(IsDBNull(Rs.Fields(SmsFieldName).Value), "", Rs.Fields(SmsFieldName).Value)
                    invno = Rs.Fields("sno").Value
                    mdate = VB6.Format(Rs.Fields("sdate").Value, "dd/MM/yy")
                    Gross = VB6.Format(Rs.Fields("gross").Value, "#######0.##")
                    Paid = VB6.Format(Rs.Fields("paid").Value, "#######0.##")
                    Totreqd = Rs.Fields("noitem").Value
                    prodtot = VB6.Format(Rs.Fields("prodtax").Value, "#######0.##")
                    Inputdis = VB6.Format(Rs.Fields("proddis").Value, "#######0.##")
                    tmpSMSStatusReq1 = 1

                End If

        End Select
        If Not Rs Is Nothing Then
            Rs.Close()
            Rs = Nothing
        End If


        ''''''''' Update SMS Variables

        SmsMessageText = Replace(SmsMessageText, "<ADJUSTAMT>", Mstmpbal)
        SmsMessageText = Replace(SmsMessageText, "<ADJUSTINVNOS>", mstmpinvnos)
        SmsMessageText = Replace(SmsMessageText, "<BALAMT>", mstmp)
        SmsMessageText = Replace(SmsMessageText, "<GROSS>", Gross)
        SmsMessageText = Replace(SmsMessageText, "<HQTR>", mstmp2)

        ' For receipts and vouchers, invno is still the caller's value here, because those
        ' branches do not replace it.
        SmsMessageText = Replace(SmsMessageText, "<INVNO>", invno)
        SmsMessageText = Replace(SmsMessageText, "<INVDATE>", mdate)
        SmsMessageText = Replace(SmsMessageText, "<ITEMS>", Totreqd)
        SmsMessageText = Replace(SmsMessageText, "<PAID>", Paid)
        SmsMessageText = Replace(SmsMessageText, "<PARTYNAME>", Pname)
        SmsMessageText = Replace(SmsMessageText, "<PAYBANK>", PayBank)
        SmsMessageText = Replace(SmsMessageText, "<PAYMODE>", PayMode)
        SmsMessageText = Replace(SmsMessageText, "<PAYMODENO>", Mopno)
        SmsMessageText = Replace(SmsMessageText, "<MOPDATE>", MopDate)

        ' This check comes after the text is built, so a party without a number still costs the
        ' queries but queues nothing.
        If MobileField = "" Then Exit Function

        ' The next message number is one past the current maximum, for example 41 gives 42. On an
        ' empty table, max returns Null in its single row, so numbering starts at 1.
        TmpSql = "select max(msgno) as tot from mailsmslist"
        RsSMS = Db.OpenRecordset(TmpSql, Dao.RecordsetTypeEnum.dbOpenDynaset)
        If RsSMS.RecordCount > 0 Then
            If Not IsDBNull(RsSMS.Fields("tot").Value) Then
                maxno = RsSMS.Fields("tot").Value + 1
            Else
                maxno = 1
            End If
        Else
            maxno = 1
        End If
        RsSMS.Close()

        ' Quotes in the mobile number and message are doubled so the SQL literals stay intact.
        ' Each row is queued with smsstatus 0.
        TmpSql = "Insert into mailsmslist(msgno,mobileno,smsmessage,smsstatus)values(" & maxno & _
                 ",'" & Replace(MobileField, "'", "''") & "','" & Replace(SmsMessageText, "'", "''") & "',0)"

        Db.Execute(TmpSql)

    End Function


End Module
