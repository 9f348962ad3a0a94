Partial Module PMSModMailSMS

    Public Function rkSendSMSFromInvoices(ByRef SMSType As SK_ModAdjustBill.ADJ_TYPE, ByRef PartyCode As Integer, Optional ByRef SMSCategory As String = "Entry", Optional ByRef EntryName As String = "", Optional ByRef invno As String = "", Optional ByRef invDate As String = "", Optional ByRef InvTime As String = "", Optional ByRef InvCashCredit As String = "", Optional ByRef PartyName As String = "", Optional ByRef GrossAmt As Double = 0, Optional ByRef paidAmt As Double = 0, Optional ByRef BalanceAmt As Double = 0, Optional ByRef NoOfItem As Short = 0, Optional ByRef PartyPhone1 As String = "", Optional ByRef INVDUEDATE As String = "", Optional ByRef DUEDAYS1 As String = "", Optional ByRef DUEDAYS2 As String = "", Optional ByRef FormPhoneNo As String = "", Optional ByRef DLRNO As String = "", Optional ByRef DLRDT As String = "", Optional ByRef DINVTYP As String = "", Optional ByRef DINVNO As String = "", Optional ByRef DINVDT As String = "", Optional ByRef DCNM As String = "", Optional ByRef DCNO As String = "", Optional ByRef DCRDT As String = "", Optional ByRef DNOCS As String = "", Optional ByRef EntryMode As String = "ACCEPT", Optional ByRef EMINO As Integer = 0, Optional ByRef EMICDATE As String = "", Optional ByRef EMIPARTY As String = "", Optional ByRef EMIMOB As String = "", Optional ByRef EMISDATE As String = "", Optional ByRef EMINOS As Short = 0, Optional ByRef EMIAMTPM As Double = 0, Optional ByRef EMIPFEE As Double = 0, Optional ByRef EMIPDAY As String = "", Optional ByRef EMIINV As String = "", Optional ByRef EMITTOTAMT As Double = 0, Optional ByRef EMILOANAMT As Double = 0, Optional ByRef EMIFROMTO As String = "", Optional ByRef EMISNO As String = "")
        Dim EntryType As String

        ' Any runtime error moves on to the next statement, so a failed lookup or send never stops
        ' the save that called this.
        On Error Resume Next

        ' This is the global switch; when SMS is off, nothing is queried or sent.
        If UseSMS = False Then
            Exit Function
        End If

        ' The text is compared with the upper-cased smsformname of the template. A type not listed
        ' here leaves EntryType empty, and the lookup then matches only a template with an empty
        ' form name.
        If SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
            EntryType = "SALE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
            EntryType = "PURCHASE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
            EntryType = "TRANSFER OUT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
            EntryType = "TRANSFER IN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
            EntryType = "CREDIT NOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
            EntryType = "DEBIT NOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
            EntryType = "MONEY RECEIPT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
            EntryType = "VOUCHER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_COMPANYORDER Then
            EntryType = "COMPANY ORDER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_ORDERIN Then
            EntryType = "ORDER IN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_QUOTATION Then
            EntryType = "QUOTATION"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DMWREPORT Then
            EntryType = "DWM REPORT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DISPATCH Then
            EntryType = "LRDISPATCH"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_EMI Then
            EntryType = "EMI Entry"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_EMIALERT Then
            EntryType = "EMI Alert"
        End If

        Dim i As Integer
        Dim FValue As Object = LTrim(RTrim(Mytable1000.Fields("name").Value))

        Dim SmsOption, smsText As String

        Dim rs As ADODB.Recordset
        Dim X() As String
        Dim SmsFieldName, SmsDealerField As String
        Dim rsSMS, rsPhones As ADODB.Recordset
        Dim dealerRec As Object = 0
        rs = New ADODB.Recordset

        Dim sql As String
        Dim DealerF1, DealerF2, DealerF3, CustF2, CustF3, EntryF1 As String
        Dim MailDealerF1, MailDealerF2, MailDealerF3, MailEntryF1 As String
        DealerF1 = ""
        DealerF2 = ""
        DealerF3 = "" : EntryF1 = ""
        CustF2 = "" : CustF3 = ""
        MailDealerF1 = "" : MailDealerF2 = "" : MailDealerF3 = "" : MailEntryF1 = ""
        SmsFieldName = "" : SmsDealerField = ""

        sql = "Select smsfield,iif(smstomgt is null,'',smstomgt) as smsMgt from mailsms"
        rs.Open(sql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first mailsms row is read. Without a phone-column setting the function returns
        ' before any template lookup.
        If rs.RecordCount > 0 Then
            If Not IsDBNull(rs.Fields("smsfield").Value) Then SmsFieldName = rs.Fields("smsfield").Value
            SmsDealerField = rs.Fields("smsMgt").Value
        End If
        rs.Close()

        If SmsDealerField <> "" Then
            X = Split(SmsDealerField, ",")
            MailDealerF1 = X(0)
            MailDealerF2 = X(1)
            MailDealerF3 = X(2)

            MailEntryF1 = X(3)
        End If

        rs = Nothing

        If SmsFieldName = "" Then
            Exit Function
        End If

        Dim Ph1, P1 As String
        rsPhones = New ADODB.Recordset
        rsSMS = New ADODB.Recordset
        ' The setting has the form "column:PHONEn". The part before the colon names the party
        ' column that holds each recipient's mobile number. The part after it chooses which phone
        ' column is read for the managers below. If there is no colon, X(1) raises an error that
        ' On Error Resume Next passes over, and Ph1 stays empty.
        X = Split(SmsFieldName, ":")
        SmsFieldName = X(0)
        Ph1 = X(1)

        Dim dealer As String

        Dim rs55 As ADODB.Recordset
        rs55 = New ADODB.Recordset
        Dim FF1 As String
        Dim phnoEnroll As String
        Dim PCodeList As String

        i = 0
        ' The party is found through the DAO party1 index. On no match, the party number stays
        ' empty and the hierarchy is skipped.
        Mytable3.Index = "party1"
        Mytable3.Seek(("="), PartyCode)
        If Not Mytable3.NoMatch Then
            dealer = Mytable3.Fields(SmsFieldName).Value
            i = Mytable3.Fields("msrno").Value
        End If

        Dim cst As String
        cst = ""
        rsSMS = New ADODB.Recordset

        ' Only enabled templates (smsSentOption = 1) for this category and form are read. If
        ' several match, the first row wins.
        sql = "Select * from mailsmssetting where smstype='" & Replace(SMSCategory, "'", "''") & "' and ucase(smsformname)='" & EntryType & "' AND smsSentOption=1 AND IIF(SERIESNAME IS NULL,'',SERIESNAME)='" & Replace(ModvchRet, "'", "''") & "'"

        rsSMS.Open(sql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        If rsSMS.RecordCount > 0 Then
            smsText = IIf(IsDBNull(rsSMS.Fields("smsmessagetext").Value) = True, "", rsSMS.Fields("smsmessagetext").Value)
            SmsOption = UCase(IIf(IsDBNull(rsSMS.Fields("smsoption").Value) = True, "", rsSMS.Fields("smsoption").Value))
            cst = UCase(IIf(IsDBNull(rsSMS.Fields("smstomgt").Value) = True, "", rsSMS.Fields("smstomgt").Value))
        End If
        rsSMS.Close()

        ' The template's smstomgt holds six comma-separated flags in this order: the sales-rep,
        ' area, regional and divisional levels (YES to send), then the party/manager mode (BOTH,
        ' YES or NO), then the cash/credit filter (CASH, CREDIT or ALL). If the list has fewer
        ' than six items, the read that runs past the end errors and is skipped, so the remaining
        ' flags keep their earlier values.
        If cst <> "" Then
            X = Split(cst, ",")
            DealerF1 = X(0)
            DealerF2 = X(1)
            DealerF3 = X(2)

            EntryF1 = X(3)
            CustF2 = X(4)
            CustF3 = X(5)
        End If
        ' An empty option means the template applies to both new and modified entries.
        If SmsOption = "" Then SmsOption = "BOTH"

        ' A template tied to the current series (ModvchRet) takes priority. Only when that gives
        ' no text is the series-less template used, and its option and flags replace the earlier
        ' ones.
        If smsText = "" Then
            smsText = ""
            SmsOption = ""
            sql = "Select * from mailsmssetting where smstype='" & Replace(SMSCategory, "'", "''") & "' and ucase(smsformname)='" & EntryType & "' AND smsSentOption=1 AND (SERIESNAME IS NULL OR SERIESNAME='')"
            rsSMS.Open(sql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

            If rsSMS.RecordCount > 0 Then
                smsText = IIf(IsDBNull(rsSMS.Fields("smsmessagetext").Value) = True, "", rsSMS.Fields("smsmessagetext").Value)
                SmsOption = UCase(IIf(IsDBNull(rsSMS.Fields("smsoption").Value) = True, "", rsSMS.Fields("smsoption").Value))
                cst = UCase(IIf(IsDBNull(rsSMS.Fields("smstomgt").Value) = True, "", rsSMS.Fields("smstomgt").Value))
            End If
            rsSMS.Close()
            If SmsOption = "" Then SmsOption = "BOTH"
            If cst <> "" Then
                X = Split(cst, ",")
                DealerF1 = X(0)
                DealerF2 = X(1)
                DealerF3 = X(2)

                EntryF1 = X(3)
                CustF2 = X(4)
                CustF3 = X(5)
            End If
        End If
        ' With no template text from either lookup, nothing is sent.
        If smsText = "" Then
            Exit Function
        End If

        ' Any other mode, including the default "ACCEPT", skips this check and sends whatever the
        ' template option is.
        If UCase(EntryMode) = "ENTRY" Then
            If SmsOption = "BOTH" Or SmsOption = "ENTRY" Then

            Else
                Exit Function
            End If
        ElseIf UCase(EntryMode) = "MODIFY" Then

            If SmsOption = "BOTH" Or SmsOption = "MODIFY" Then

            Else
                Exit Function
            End If
        End If

        ' At least one target is required. With no form number, the party's number must be exactly
        ' 10 characters after trimming, or nothing is sent.
        If dealer = "" And FormPhoneNo = "" Then
            Exit Function
        Else
            If Len(Trim(FormPhoneNo)) = 0 Then
                If Len(Trim(dealer)) <> 10 Then
                    Exit Function
                End If
            End If

        End If

        Dim SMSUndlerDealer, smsDealerEntry As String
        Dim smsDealer2 As String
        Dim smsdealer3 As String

        smsDealerEntry = "" : SMSUndlerDealer = ""
        smsDealer2 = ""
        smsdealer3 = ""

        ' i is the party's msrno. It stays 0 when the party is not found or has no rep, and then
        ' no hierarchy numbers are looked up.
        If i > 0 Then
            sql = ""
            ' The left joins keep the rep row even when the area, regional or divisional level is
            ' missing. Each level found is then looked up in the party table by its pcode, reading
            ' the same SmsFieldName column.
            sql = "SELECT msr.pcode AS msrPCode, asm.pcode AS asmPCode, rsm.pcode AS rsmPCode, dsm.pcode AS dsmPCode FROM ((msr LEFT JOIN asm ON msr.asmno = asm.asmno)  LEFT JOIN rsm ON asm.rsmno = rsm.rsmno) LEFT JOIN dsm ON rsm.dsmno = dsm.dsmno  where msr.msrno=" & i
            rsSMS.Open(sql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsSMS.RecordCount > 0 Then

                If rsSMS.Fields("msrPcode").Value > 0 Then
                    Mytable3.Index = "party1"
                    Mytable3.Seek(("="), rsSMS.Fields("msrPcode").Value)
                    If Not Mytable3.NoMatch Then
                        smsDealerEntry = IIf(IsDBNull(Mytable3.Fields(SmsFieldName).Value) = True, "", Mytable3.Fields(SmsFieldName).Value)
                    End If
                End If
                If Not IsDBNull(rsSMS.Fields("asmPcode").Value) AndAlso rsSMS.Fields("asmPcode").Value > 0 Then
                    Mytable3.Index = "party1"
                    Mytable3.Seek(("="), rsSMS.Fields("asmPcode").Value)
                    If Not Mytable3.NoMatch Then
                        SMSUndlerDealer = IIf(IsDBNull(Mytable3.Fields(SmsFieldName).Value) = True, "", Mytable3.Fields(SmsFieldName).Value)
                    End If
                End If
                If Not IsDBNull(rsSMS.Fields("rsmPcode").Value) AndAlso rsSMS.Fields("rsmPcode").Value > 0 Then
                    Mytable3.Index = "party1"
                    Mytable3.Seek(("="), rsSMS.Fields("rsmPcode").Value)
                    If Not Mytable3.NoMatch Then
                        smsDealer2 = IIf(IsDBNull(Mytable3.Fields(SmsFieldName).Value) = True, "", Mytable3.Fields(SmsFieldName).Value)
                    End If
                End If
                If Not IsDBNull(rsSMS.Fields("dsmPcode").Value) AndAlso rsSMS.Fields("dsmPcode").Value > 0 Then
                    Mytable3.Index = "party1"
                    Mytable3.Seek(("="), rsSMS.Fields("dsmPcode").Value)
                    If Not Mytable3.NoMatch Then
                        smsdealer3 = IIf(IsDBNull(Mytable3.Fields(SmsFieldName).Value) = True, "", Mytable3.Fields(SmsFieldName).Value)
                    End If
                End If

            End If
        End If

        ' Numbers are inserted using default string conversion with no fixed format, so a gross of
        ' 1250 appears as "1250", not "1250.00". Placeholders absent from the template are left
        ' alone.
        smsText = Replace(smsText, "<ADJUSTAMT>", adj_amt)
        smsText = Replace(smsText, "<ADJUSTINVNOS>", InvNos)
        smsText = Replace(smsText, "<BALAMT>", BalanceAmt)
        smsText = Replace(smsText, "<GROSS>", GrossAmt)
        smsText = Replace(smsText, "<HQTR>", RecPlace_sale)
        smsText = Replace(smsText, "<INVNO>", invno)
        smsText = Replace(smsText, "<INVDATE>", invDate)
        smsText = Replace(smsText, "<INVTIME>", InvTime)
        smsText = Replace(smsText, "<ITEMS>", NoOfItem)
        smsText = Replace(smsText, "<PAID>", paidAmt)
        smsText = Replace(smsText, "<PARTYNAME>", PartyName)
        smsText = Replace(smsText, "<PAYBANK>", SMSPaybank)
        smsText = Replace(smsText, "<PAYMODE>", SMSPayMode)
        smsText = Replace(smsText, "<PAYMODENO>", SMSPaymodeNO)
        smsText = Replace(smsText, "<MOPDATE>", invDate)
        smsText = Replace(smsText, "<TAXAMT>", Tax_inv)
        smsText = Replace(smsText, "<DISCOUNTAMT>", DISC_AMT)
        smsText = Replace(smsText, "<CASHCREDIT>", InvCashCredit)
        smsText = Replace(smsText, "<ENTRYNAME>", EntryName)
        smsText = Replace(smsText, "<PARTYCITY>", RecCity_SALE)
        smsText = Replace(smsText, "<PARTYADDRESS1>", RecAddr1_sale)
        smsText = Replace(smsText, "<PARTYADDRESS2>", RecAddr2_sale)
        smsText = Replace(smsText, "<PARTYADDRESS3>", RecAddr3_sale)
        smsText = Replace(smsText, "<PARTYPHONE1>", PartyPhone1)
        smsText = Replace(smsText, "<PARTYPHONE2>", RecPhone2_sale)
        smsText = Replace(smsText, "<PARTYPHONE3>", RecPhone3_sale)
        smsText = Replace(smsText, "<PARTYSTATE>", RecState_sale)
        smsText = Replace(smsText, "<PARTYBSTNO>", RecBst_Sale)
        smsText = Replace(smsText, "<PARTYCSTNO>", RecTin_Sale)
        smsText = Replace(smsText, "<PARTYFAX>", RecFax_sale)
        smsText = Replace(smsText, "<PARTYEMAIL>", RecEmail_sale)
        smsText = Replace(smsText, "<PARTYDLNO>", RecDLno1_sale)
        smsText = Replace(smsText, "<PARTYPINCODE>", RecPin_sale)
        smsText = Replace(smsText, "<PARTYCONTACTPERSON>", RecCpers_Sale)
        smsText = Replace(smsText, "<INVOICETAXAMT>", Tax_inv)
        smsText = Replace(smsText, "<INVOICEDISCOUNTAMT>", DISC_AMT)
        smsText = Replace(smsText, "<PARTYCURRENTBAL>", RecBalAmt_sale)
        smsText = Replace(smsText, "<PARTYOUTSTANDINGAMOUNT>", partycurbalancelift)
        smsText = Replace(smsText, "<CHDDPAYBLEAT>", SMSPayBank1)
        smsText = Replace(smsText, "<CHDDDATE>", SMSPayDate1)
        smsText = Replace(smsText, "<CHDDCLEARDATE>", SMSPayClearDate1)
        smsText = Replace(smsText, "<LRNO>", LRNO)
        smsText = Replace(smsText, "<LRDT>", LRDT)
        smsText = Replace(smsText, "<TRANS>", TRANSPORTER)
        smsText = Replace(smsText, "<CASES>", NO_OF_PACKAGE)
        smsText = Replace(smsText, "<DMWDATE>", DMWDATE)
        smsText = Replace(smsText, "<CSALE>", rptCASH_SALE)
        smsText = Replace(smsText, "<CDTSALE>", rptDBT_SALE)
        smsText = Replace(smsText, "<TOTSALE>", rptNetSale)
        smsText = Replace(smsText, "<CDTNOTE>", rptNetCRTOTAMT)
        smsText = Replace(smsText, "<DMWPUR>", rptPURCHASE_TOTAL)
        smsText = Replace(smsText, "<DMWDBT>", rptDBT_SALE)
        smsText = Replace(smsText, "<DMWCOLL>", Rptcoll_amt)
        smsText = Replace(smsText, "<DMWEXP>", gtot)
        smsText = Replace(smsText, "<DMSCASHCLOS>", CAMT)
        smsText = Replace(smsText, "<DMWCTOB>", BankAmt)
        smsText = Replace(smsText, "<INVDUEDT>", INVDUEDATE)
        smsText = Replace(smsText, "<DUEDAYS1>", DUEDAYS1)
        smsText = Replace(smsText, "<DUEDAYS2>", DUEDAYS2)
        ' Only the first 20 characters of the full company name are used, with spaces trimmed.
        smsText = Replace(smsText, "<COMPNAMEBIG>", Trim(Left(Mytable1000.Fields("name").Value, 20)))

        ' A null or blank short name removes the placeholder instead of leaving "<COMPANYNAME>" in
        ' the text.
        If IsDBNull(Mytable1000.Fields("shortname").Value) = True Or Trim(Mytable1000.Fields("shortname").Value) = "" Then
            smsText = Replace(smsText, "<COMPANYNAME>", "")
        Else
            smsText = Replace(smsText, "<COMPANYNAME>", Trim(Mytable1000.Fields("shortname").Value))
        End If

        smsText = Replace(smsText, "<DLRNO>", DLRNO)
        smsText = Replace(smsText, "<DLRDT>", DLRDT)
        smsText = Replace(smsText, "<DINVTYP>", DINVTYP)
        smsText = Replace(smsText, "<DINVNO>", DINVNO)
        smsText = Replace(smsText, "<DINVDT>", DINVDT)
        smsText = Replace(smsText, "<DCNM>", DCNM)
        smsText = Replace(smsText, "<DCNO>", DCNO)
        smsText = Replace(smsText, "<DCRDT>", DCRDT)
        smsText = Replace(smsText, "<DNOCS>", DNOCS)

        smsText = Replace(smsText, "<EMINO>", EMINO)
        smsText = Replace(smsText, "<EMICDATE>", EMICDATE)
        smsText = Replace(smsText, "<EMIPARTY>", EMIPARTY)
        smsText = Replace(smsText, "<EMIMOB>", EMIMOB)
        smsText = Replace(smsText, "<EMISDATE>", EMISDATE)
        smsText = Replace(smsText, "<EMINOS>", EMINOS)
        smsText = Replace(smsText, "<EMIAMTPM>", EMIAMTPM)
        smsText = Replace(smsText, "<EMIPFEE>", EMIPFEE)
        smsText = Replace(smsText, "<EMIPDAY>", EMIPDAY)
        smsText = Replace(smsText, "<EMIINV>", EMIINV)
        smsText = Replace(smsText, "<EMITTOTAMT>", EMITTOTAMT)
        smsText = Replace(smsText, "<EMILOANAMT>", EMILOANAMT)
        smsText = Replace(smsText, "<EMIFROMTO>", EMIFROMTO)
        smsText = Replace(smsText, "<EMISNO>", EMISNO)

        'cash/credit filter for entries
        If UCase(SMSCategory) = "ENTRY" And CustF3 = "CASH" Then
            If InvCashCredit = "CREDIT" Then
                Exit Function
            End If
        ElseIf UCase(SMSCategory) = "ENTRY" And CustF3 = "CREDIT" Then
            If InvCashCredit = "CASH" Then
                Exit Function
            End If

        End If

        If FormPhoneNo <> "" Then
            ' The form number is skipped when it equals the party's own number, so the party is
            ' not messaged twice when a later branch also sends to it.
            If FormPhoneNo <> dealer Then
                asSMSXMLFile(FormPhoneNo, smsText, "", "", "", "", "SMS")
            End If
        End If
        'sms for the sales hierarchy
        If DealerF1 = "YES" Then
            If Not smsDealerEntry = "" And Len(smsDealerEntry) = 10 Then
                asSMSXMLFile(smsDealerEntry, smsText, "", "", "", "", "SMS")
            End If
        End If
        If DealerF2 = "YES" Then
            If Not SMSUndlerDealer = "" And Len(SMSUndlerDealer) = 10 Then
                asSMSXMLFile(SMSUndlerDealer, smsText, "", "", "", "", "SMS")
            End If
        End If
        If DealerF3 = "YES" Then
            If Not smsDealer2 = "" And Len(smsDealer2) = 10 Then
                asSMSXMLFile(smsDealer2, smsText, "", "", "", "", "SMS")
            End If
        End If
        If EntryF1 = "YES" Then
            If Not smsdealer3 = "" And Len(smsdealer3) = 10 Then
                asSMSXMLFile(smsdealer3, smsText, "", "", "", "", "SMS")
            End If
        End If
        'to party and managers
        If CustF2 = "BOTH" Then
            If Not Trim(dealer) = "" And Len(dealer) = 10 Then
                asSMSXMLFile(dealer, smsText, "", "", "", "", "SMS")
            End If

            ' Only PHONE1, PHONE2 and PHONE3 are recognised as the manager phone column.
            If Ph1 = "PHONE1" Then
                P1 = "phone1"
            ElseIf Ph1 = "PHONE2" Then
                P1 = "phone2"
            ElseIf Ph1 = "PHONE3" Then
                P1 = "phone3"
            End If

            phnoEnroll = "select iif(FiledValue2 is null,'',FiledValue2) as vl from Parameter2 where ucase(FieldName1)='MGTPERSONALFORSMS'"
            rs55.Open(phnoEnroll, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim DCntr As Int16
            DCntr = rs55.RecordCount
            If DCntr > 0 Then
                phnoEnroll = ""
                PCodeList = Trim(CStr(rs55.Fields("vl").Value))
                ' The list goes straight into the IN clause. Any character other than a digit,
                ' comma or space skips the manager messages entirely; for example "12, 40,7"
                ' passes.
                If PCodeList <> "" And Not PCodeList Like "*[!0-9, ]*" Then
                    phnoEnroll = "select " & P1 & " from party where pcode in(" & PCodeList & ")"
                    rsPhones.Open(phnoEnroll, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

                    While rsPhones.EOF = False
                        FF1 = IIf(IsDBNull(rsPhones.Fields(P1).Value), "", rsPhones.Fields(P1).Value)
                        ' Manager numbers that are not exactly 10 characters are skipped one at a
                        ' time; the rest of the list is still sent.
                        If Len(FF1) = 10 Then asSMSXMLFile(FF1, smsText, "", "", "", "", "SMS")
                        rsPhones.MoveNext()
                    End While

                    rsPhones.Close()
                End If

            End If
            rs55.Close()

        End If

        'to managers
        If CustF2 = "YES" Then

            If Ph1 = "PHONE1" Then
                P1 = "phone1"
            ElseIf Ph1 = "PHONE2" Then
                P1 = "phone2"
            ElseIf Ph1 = "PHONE3" Then
                P1 = "phone3"
            End If

            phnoEnroll = "select iif(FiledValue2 is null,'',FiledValue2) as vl from Parameter2 where ucase(FieldName1)='MGTPERSONALFORSMS'"
            rs55.Open(phnoEnroll, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim DCntr As Int16
            DCntr = rs55.RecordCount
            If DCntr > 0 Then
                phnoEnroll = ""
                PCodeList = Trim(CStr(rs55.Fields("vl").Value))
                If PCodeList <> "" And Not PCodeList Like "*[!0-9, ]*" Then
                    phnoEnroll = "select " & P1 & " from party where pcode in(" & PCodeList & ")"
                    rsPhones.Open(phnoEnroll, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

                    While rsPhones.EOF = False
                        FF1 = IIf(IsDBNull(rsPhones.Fields(P1).Value), "", rsPhones.Fields(P1).Value)
                        If Len(FF1) = 10 Then asSMSXMLFile(FF1, smsText, "", "", "", "", "SMS")
                        rsPhones.MoveNext()
                    End While

                    rsPhones.Close()
                End If

            End If
            rs55.Close()
        End If

        ' NO sends only to the party. After the filter above, the CASH and CREDIT cases differ
        ' only in that they return immediately.
        If CustF2 = "NO" And CustF3 = "CASH" Then
            If Not Trim(dealer) = "" And Len(dealer) = 10 Then
                asSMSXMLFile(dealer, smsText, "", "", "", "", "SMS")
            End If
            Exit Function

        ElseIf CustF2 = "NO" And CustF3 = "CREDIT" Then
            If Not Trim(dealer) = "" And Len(dealer) = 10 Then
                asSMSXMLFile(dealer, smsText, "", "", "", "", "SMS")
            End If
            Exit Function
        ElseIf CustF2 = "NO" And CustF3 = "ALL" Then
            If Not Trim(dealer) = "" And Len(dealer) = 10 Then
                asSMSXMLFile(dealer, smsText, "", "", "", "", "SMS")
            End If
        End If

    End Function

End Module
