Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao
Partial Module PMSModMailSMS

    ''' <summary>
    ''' Builds one message from the configured template and queues it through asMdlXML.asSMSXMLFile
    ''' for each selected phone. It returns no value, and any early exit simply queues nothing.
    ''' </summary>
    Function asSendSMSFromInvoices(ByRef SMSType As SK_ModAdjustBill.ADJ_TYPE, ByRef PartyCode As Integer, Optional ByRef SMSCategory As String = "Entry", Optional ByRef EntryName As String = "", Optional ByRef invno As String = "", Optional ByRef invDate As String = "", Optional ByRef InvTime As String = "", Optional ByRef InvCashCredit As String = "", Optional ByRef PartyName As String = "", Optional ByRef GrossAmt As Double = 0, Optional ByRef TaxAmt As Double = 0, Optional ByRef DiscountAmt As Double = 0, Optional ByRef paidAmt As Double = 0, Optional ByRef BalanceAmt As Double = 0, Optional ByRef NoOfItem As Short = 0, Optional ByRef HeadQuarter As String = "", Optional ByRef PayBank As String = "", Optional ByRef PayMode As String = "", Optional ByRef PayModeNo As String = "", Optional ByRef AdjustedAmount As Double = 0, Optional ByRef AdjustInvNos As String = "", Optional ByRef PartyCity As String = "", Optional ByRef PartyAddress1 As String = "", Optional ByRef PartyAddress2 As String = "", Optional ByRef PartyAddress3 As String = "", Optional ByRef PartyPhone1 As String = "", Optional ByRef PartyPhone2 As String = "", Optional ByRef PartyPhone3 As String = "", Optional ByRef PartyState As String = "", Optional ByRef PartyPinCode As String = "", Optional ByRef PartyBSTNo As String = "", Optional ByRef PartyCSTNo As String = "", Optional ByRef PartyFax As String = "", Optional ByRef PartyEmail As String = "", Optional ByRef PartyDLNo As String = "", Optional ByRef PartyContactPerson As String = "", Optional ByRef PartyCurrentBalance As String = "", Optional ByRef PartyOutstandingAmt As String = "", Optional ByRef CHDDPaybleAt As String = "", Optional ByRef CHDDDate As String = "", Optional ByRef CHDDClearDate As String = "", Optional ByRef EntryMode As String = "ACCEPT", Optional ByRef SeriesName As String = "", Optional ByRef FormPhoneNo As String = "", Optional ByRef DMWDATE As String = "", Optional ByRef DMWCASHSALE As String = "", Optional ByRef DMWCREDITSALE As String = "", Optional ByRef DMWTOTSALE As String = "", Optional ByRef DMSCREDITNOTE As String = "", Optional ByRef DMWPURCHASE As String = "", Optional ByRef DMWDEBITNOTE As String = "", Optional ByRef DMWCOLLECTION As String = "", Optional ByRef DMWEXPENSE As String = "", Optional ByRef DMWCASHCLOSING As String = "", Optional ByRef DMWCASHTOBANK As String = "", Optional ByRef LrNo As String = "", Optional ByRef LrDt As String = "", Optional ByRef TransPort As String = "", Optional ByRef Cases As Double = 0, Optional ByRef Saddress As String = "")
        Dim SMSText1 As String
        Dim TxtMsg1 As String
        Dim tmpClass As String
        Dim tmpFieldName As String
        Dim PhoneField As Object
        Dim MsrPhone As String
        Dim PartyPhone As String

        Dim UseMgtPhone1, UseMgt1, UsePartyPhone1, UseParty1, UseCityPhone1, UseCity1, UseRSM1, UseDSM1 As String

        Dim CashCredit1, AllEntry1 As String
        ' Errors do not stop the function. A failing statement is skipped and execution continues
        ' with the next one.
        On Error Resume Next
        If asMdlXML.UseSMS = False Then
            Exit Function
        End If
        ' tmpClass is compared with ucase(smsformname). A type not listed here leaves it empty, so
        ' only setting rows with an empty form name can match.
        If SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
            tmpClass = "SALE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
            tmpClass = "PURCHASE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
            tmpClass = "TRANSFER OUT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
            tmpClass = "TRANSFER IN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
            tmpClass = "CREDIT NOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
            tmpClass = "DEBIT NOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
            tmpClass = "MONEY RECEIPT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
            tmpClass = "VOUCHER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_COMPANYORDER Then
            tmpClass = "COMPANY ORDER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_ORDERIN Then
            tmpClass = "ORDER IN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_QUOTATION Then
            tmpClass = "QUOTATION"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DMWREPORT Then
            tmpClass = "DWM REPORT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PACK Then
            tmpClass = "PACK"
        End If
        Dim Mgt As String
        Dim CompName As Object = LTrim(RTrim(mytable1000.Fields("name").Value))
        Dim tmpValue As Object = 0

        Dim rscompInfo As ADODB.Recordset
        rscompInfo = New ADODB.Recordset
        Dim Query As String
        Dim PrevReview As String

        Dim tmpPrevReview As String
        Dim rsvalue As ADODB.Recordset
        Dim buffer() As String

        Dim PartyMsrno As Integer
        Dim WhereStr As String
        Dim CntSel As Short
        Dim MgtPhone As String
        Dim rsmPhone As String
        Dim dsmPhone As String
        Dim Query3 As String

        Mgt = ""
        UseMgtPhone1 = ""
        UseMgt1 = ""
        UsePartyPhone1 = ""
        UseParty1 = ""
        UseCityPhone1 = ""
        UseCity1 = ""
        UseRSM1 = ""
        UseDSM1 = ""
        AllEntry1 = ""
        CashCredit1 = ""

        ' smsfield names the party phone column. smstomgt here holds four comma-separated flags,
        ' read by position below.
        Query = "Select smsfield,iif(smstomgt is null,'',smstomgt) as smsMgt from mailsms"
        rscompInfo.Open(Query, G_Con, CursorTypeEnum.adOpenStatic)

        If rscompInfo.RecordCount > 0 Then
            If IsDBNull(rscompInfo.Fields("smsfield").Value) = False Then
                tmpFieldName = rscompInfo.Fields("smsfield").Value
            End If
            Mgt = rscompInfo.Fields("smsMgt").Value
        End If
        rscompInfo.Close()

        If Mgt <> "" Then
            Dim buffer1() As String
            buffer1 = Split(Mgt, ",")
            UseMgtPhone1 = buffer1(0)
            UseMgt1 = buffer1(1)
            UsePartyPhone1 = buffer1(2)
            UseParty1 = buffer1(3)
        End If

        rscompInfo = Nothing

        ' Without a configured phone field, no recipient can be resolved, so nothing is sent.
        If tmpFieldName = "" Then
            Exit Function
        End If

        Dim rsPPhone As ADODB.Recordset
        rsvalue = New ADODB.Recordset
        rsPPhone = New ADODB.Recordset

        ' smsfield has the form "<party column>:<PHONE1|PHONE2|PHONE3>". For example, "X:PHONE2"
        ' reads the party's phone from column X and management phones from phone2.
        buffer = Split(tmpFieldName, ":")
        tmpFieldName = buffer(0)
        PartyPhone = buffer(1)

        PartyMsrno = 0
        ' When PartyCode has no party row, MsrPhone stays empty and PartyMsrno stays 0, which
        ' skips the sales-team lookup.
        mytable3.Index = ("party1")
        mytable3.Seek("=", PartyCode)
        If mytable3.NoMatch = False Then
            MsrPhone = mytable3.Fields(tmpFieldName).Value
            PartyMsrno = mytable3.Fields("msrno").Value
        End If

        Dim Mgt2 As String
        Mgt2 = ""

        rscompInfo = New ADODB.Recordset
        ' Prefers a template for this exact series. The IIF turns a NULL series into '', so an
        ' empty SeriesName matches rows without a series. Only the first matching row is used.
        WhereStr = "Select * from mailsmssetting" & " where smstype='" & Replace(SMSCategory, "'", "''") & "'" & " and ucase(smsformname)='" & tmpClass & "'" & " AND smsSentOption=1" & " AND IIF(SERIESNAME IS NULL,'',SERIESNAME)='" & Replace(SeriesName, "'", "''") & "'"
        rscompInfo.Open(WhereStr, G_Con, CursorTypeEnum.adOpenStatic)

        If rscompInfo.RecordCount > 0 Then
            SMSText1 = IIf(IsDBNull(rscompInfo.Fields("smsmessagetext").Value), "", rscompInfo.Fields("smsmessagetext").Value)
            TxtMsg1 = UCase(IIf(IsDBNull(rscompInfo.Fields("smsoption").Value), "", rscompInfo.Fields("smsoption").Value))
            Mgt2 = UCase(IIf(IsDBNull(rscompInfo.Fields("smstomgt").Value), "", rscompInfo.Fields("smstomgt").Value))
        End If
        rscompInfo.Close()

        ' The setting's smstomgt holds six flags in this order: city phone, city, RSM, DSM,
        ' all-entry (BOTH/YES/NO) and cash/credit (CASH/CREDIT/ALL). It was uppercased above, so
        ' the flags compare against upper-case words.
        If Mgt2 <> "" Then
            Dim buffer1() As String
            buffer1 = Split(Mgt2, ",")
            UseCityPhone1 = buffer1(0)
            UseCity1 = buffer1(1)
            UseRSM1 = buffer1(2)
            UseDSM1 = buffer1(3)
            AllEntry1 = buffer1(4)
            CashCredit1 = buffer1(5)
        End If

        ' An empty send option means the template applies to both new and modified entries.
        If TxtMsg1 = "" Then
            TxtMsg1 = "BOTH"
        End If

        ' No series-specific text was found, so this falls back to the template without a series.
        ' TxtMsg1 is cleared so the fallback row's option decides. Flags parsed from the first row
        ' stay in effect unless the fallback row supplies its own.
        If SMSText1 = "" Then
            SMSText1 = ""
            TxtMsg1 = ""

            WhereStr = "Select * from mailsmssetting" & " where smstype='" & Replace(SMSCategory, "'", "''") & "'" & " and ucase(smsformname)='" & tmpClass & "'" & " AND smsSentOption=1" & " AND (SERIESNAME IS NULL OR SERIESNAME='')"
            rscompInfo.Open(WhereStr, G_Con, CursorTypeEnum.adOpenStatic)

            If rscompInfo.RecordCount > 0 Then
                SMSText1 = IIf(IsDBNull(rscompInfo.Fields("smsmessagetext").Value), "", rscompInfo.Fields("smsmessagetext").Value)
                TxtMsg1 = UCase(IIf(IsDBNull(rscompInfo.Fields("smsoption").Value), "", rscompInfo.Fields("smsoption").Value))
                Mgt2 = UCase(IIf(IsDBNull(rscompInfo.Fields("smstomgt").Value), "", rscompInfo.Fields("smstomgt").Value))
            End If
            rscompInfo.Close()

            If TxtMsg1 = "" Then
                TxtMsg1 = "BOTH"
            End If

            If Mgt2 <> "" Then
                Dim buffer1() As String
                buffer1 = Split(Mgt2, ",")
                UseCityPhone1 = buffer1(0)
                UseCity1 = buffer1(1)
                UseRSM1 = buffer1(2)
                UseDSM1 = buffer1(3)
                AllEntry1 = buffer1(4)
                CashCredit1 = buffer1(5)
            End If
        End If

        ' With no template text in either lookup, nothing is sent.
        If SMSText1 = "" Then
            Exit Function
        End If

        ' Only "ENTRY" and "MODIFY" are checked against the send option. "ACCEPT" and any other
        ' mode pass through.
        Select Case UCase(EntryMode)
            Case "ENTRY"
                If TxtMsg1 <> "BOTH" And TxtMsg1 <> "ENTRY" Then
                    Exit Function
                End If
            Case "MODIFY"
                If TxtMsg1 <> "BOTH" And TxtMsg1 <> "MODIFY" Then
                    Exit Function
                End If
        End Select

        ' At least one destination is required: the phone given by the form, or the party's phone.
        If MsrPhone = "" And FormPhoneNo = "" Then
            Exit Function
        End If

        ' When the form gives no phone, the party phone must be exactly 10 characters after
        ' trimming.
        If Len(Trim(FormPhoneNo)) = 0 Then
            If Len(Trim(MsrPhone)) <> 10 Then
                Exit Function
            End If
        End If

        tmpPrevReview = ""
        PrevReview = ""
        rsmPhone = ""
        dsmPhone = ""

        ' Walks the sales chain msr → asm → rsm → dsm through left joins. Each level's pcode is
        ' looked up in party, and the same phone column is read. tmpPrevReview ends up holding the
        ' msr phone and PrevReview the asm phone.
        If PartyMsrno > 0 Then
            Query3 = ""
            Query3 = "SELECT msr.pcode AS msrPCode, asm.pcode AS asmPCode, rsm.pcode AS rsmPCode, dsm.pcode AS dsmPCode FROM ((msr LEFT JOIN asm ON msr.asmno = asm.asmno) " & " LEFT JOIN rsm ON asm.rsmno = rsm.rsmno) LEFT JOIN dsm ON rsm.dsmno = dsm.dsmno " & " where msr.msrno=" & PartyMsrno
            rscompInfo.Open(Query3, G_Con, CursorTypeEnum.adOpenStatic)

            If rscompInfo.RecordCount > 0 Then
                If rscompInfo.Fields("msrPcode").Value > 0 Then
                    mytable3.Index = "party1"
                    mytable3.Seek("=", rscompInfo.Fields("msrPcode").Value)
                    If mytable3.NoMatch = False Then
                        tmpPrevReview = IIf(IsDBNull(mytable3.Fields(tmpFieldName).Value), "", mytable3.Fields(tmpFieldName).Value)
                    End If
                End If

                If Not IsDBNull(rscompInfo.Fields("asmPcode").Value) AndAlso rscompInfo.Fields("asmPcode").Value > 0 Then
                    mytable3.Index = "party1"
                    mytable3.Seek("=", rscompInfo.Fields("asmPcode").Value)
                    If mytable3.NoMatch = False Then
                        PrevReview = IIf(IsDBNull(mytable3.Fields(tmpFieldName).Value), "", mytable3.Fields(tmpFieldName).Value)
                    End If
                End If

                If Not IsDBNull(rscompInfo.Fields("rsmPcode").Value) AndAlso rscompInfo.Fields("rsmPcode").Value > 0 Then
                    mytable3.Index = "party1"
                    mytable3.Seek("=", rscompInfo.Fields("rsmPcode").Value)
                    If mytable3.NoMatch = False Then
                        rsmPhone = IIf(IsDBNull(mytable3.Fields(tmpFieldName).Value), "", mytable3.Fields(tmpFieldName).Value)
                    End If
                End If

                If Not IsDBNull(rscompInfo.Fields("dsmPcode").Value) AndAlso rscompInfo.Fields("dsmPcode").Value > 0 Then
                    mytable3.Index = "party1"
                    mytable3.Seek("=", rscompInfo.Fields("dsmPcode").Value)
                    If mytable3.NoMatch = False Then
                        dsmPhone = IIf(IsDBNull(mytable3.Fields(tmpFieldName).Value), "", mytable3.Fields(tmpFieldName).Value)
                    End If
                End If
            End If
            rscompInfo.Close()
        End If

        ' Placeholders are replaced literally and case-sensitively. A placeholder not listed stays
        ' in the text. Numbers are converted with default formatting, so 1250.5 becomes "1250.5"
        ' and 0 becomes "0".
        SMSText1 = Replace(SMSText1, "<ADJUSTAMT>", AdjustedAmount)
        SMSText1 = Replace(SMSText1, "<ADJUSTINVNOS>", AdjustInvNos)
        SMSText1 = Replace(SMSText1, "<BALAMT>", BalanceAmt)
        SMSText1 = Replace(SMSText1, "<GROSS>", GrossAmt)
        SMSText1 = Replace(SMSText1, "<HQTR>", HeadQuarter)
        SMSText1 = Replace(SMSText1, "<INVNO>", invno)
        SMSText1 = Replace(SMSText1, "<INVDATE>", invDate)
        SMSText1 = Replace(SMSText1, "<INVTIME>", InvTime)
        SMSText1 = Replace(SMSText1, "<ITEMS>", NoOfItem)
        SMSText1 = Replace(SMSText1, "<PAID>", paidAmt)
        SMSText1 = Replace(SMSText1, "<PARTYNAME>", PartyName)
        SMSText1 = Replace(SMSText1, "<PAYBANK>", PayBank)
        SMSText1 = Replace(SMSText1, "<PAYMODE>", PayMode)
        SMSText1 = Replace(SMSText1, "<PAYMODENO>", PayModeNo)
        ' <MOPDATE> reuses the invoice date, and <INVOICETAXAMT>/<INVOICEDISCOUNTAMT> repeat the
        ' tax and discount values.
        SMSText1 = Replace(SMSText1, "<MOPDATE>", invDate)
        SMSText1 = Replace(SMSText1, "<TAXAMT>", TaxAmt)
        SMSText1 = Replace(SMSText1, "<DISCOUNTAMT>", DiscountAmt)
        SMSText1 = Replace(SMSText1, "<CASHCREDIT>", InvCashCredit)

        SMSText1 = Replace(SMSText1, "<ENTRYNAME>", EntryName)

        SMSText1 = Replace(SMSText1, "<PARTYCITY>", PartyCity)

        SMSText1 = Replace(SMSText1, "<PARTYADDRESS1>", PartyAddress1)
        SMSText1 = Replace(SMSText1, "<PARTYADDRESS2>", PartyAddress2)
        SMSText1 = Replace(SMSText1, "<PARTYADDRESS3>", PartyAddress3)

        SMSText1 = Replace(SMSText1, "<PARTYPHONE1>", PartyPhone1)
        SMSText1 = Replace(SMSText1, "<PARTYPHONE2>", PartyPhone2)
        SMSText1 = Replace(SMSText1, "<PARTYPHONE3>", PartyPhone3)
        SMSText1 = Replace(SMSText1, "<PARTYSTATE>", PartyState)
        SMSText1 = Replace(SMSText1, "<PARTYBSTNO>", PartyBSTNo)
        SMSText1 = Replace(SMSText1, "<PARTYCSTNO>", PartyCSTNo)

        SMSText1 = Replace(SMSText1, "<PARTYFAX>", PartyFax)
        SMSText1 = Replace(SMSText1, "<PARTYEMAIL>", PartyEmail)
        SMSText1 = Replace(SMSText1, "<PARTYDLNO>", PartyDLNo)
        SMSText1 = Replace(SMSText1, "<PARTYPINCODE>", PartyPinCode)
        SMSText1 = Replace(SMSText1, "<PARTYCONTACTPERSON>", PartyContactPerson)


        SMSText1 = Replace(SMSText1, "<INVOICETAXAMT>", TaxAmt)
        SMSText1 = Replace(SMSText1, "<INVOICEDISCOUNTAMT>", DiscountAmt)
        SMSText1 = Replace(SMSText1, "<PARTYCURRENTBAL>", PartyCurrentBalance)
        SMSText1 = Replace(SMSText1, "<PARTYOUTSTANDINGAMOUNT>", PartyOutstandingAmt)
        SMSText1 = Replace(SMSText1, "<CHDDPAYBLEAT>", CHDDPaybleAt)
        SMSText1 = Replace(SMSText1, "<CHDDDATE>", CHDDDate)
        SMSText1 = Replace(SMSText1, "<CHDDCLEARDATE>", CHDDClearDate)
        SMSText1 = Replace(SMSText1, "<LRNO>", LrNo)
        SMSText1 = Replace(SMSText1, "<LRDT>", LrDt)
        SMSText1 = Replace(SMSText1, "<TRANS>", TransPort)
        SMSText1 = Replace(SMSText1, "<CASES>", Cases)

        SMSText1 = Replace(SMSText1, "<SADDRESS>", Saddress)

        SMSText1 = Replace(SMSText1, "<DMWDATE>", DMWDATE)
        SMSText1 = Replace(SMSText1, "<CSALE>", DMWCASHSALE)
        SMSText1 = Replace(SMSText1, "<CDTSALE>", DMWCREDITSALE)
        SMSText1 = Replace(SMSText1, "<TOTSALE>", DMWTOTSALE)
        SMSText1 = Replace(SMSText1, "<CDTNOTE>", DMSCREDITNOTE)
        SMSText1 = Replace(SMSText1, "<DMWPUR>", DMWPURCHASE)
        SMSText1 = Replace(SMSText1, "<DMWDBT>", DMWDEBITNOTE)
        SMSText1 = Replace(SMSText1, "<DMWCOLL>", DMWCOLLECTION)
        SMSText1 = Replace(SMSText1, "<DMWEXP>", DMWEXPENSE)
        SMSText1 = Replace(SMSText1, "<DMSCASHCLOS>", DMWCASHCLOSING)
        SMSText1 = Replace(SMSText1, "<DMWCTOB>", DMWCASHTOBANK)

        ' <COMPNAMEBIG> takes the first 20 characters of the company name and trims them.
        SMSText1 = Replace(SMSText1, "<COMPNAMEBIG>", VB.Trim(VB.Left(mytable1000.Fields("name").Value, 20)))
        ' <COMPANYNAME> uses the short name. It becomes blank when the short name is null or only
        ' spaces.
        If IsDBNull(mytable1000.Fields("shortname").Value) = True Or VB.Trim(mytable1000.Fields("shortname").Value) = "" Then
            SMSText1 = Replace(SMSText1, "<COMPANYNAME>", "")
        Else
            SMSText1 = Replace(SMSText1, "<COMPANYNAME>", VB.Trim(mytable1000.Fields("shortname").Value))
        End If

        ' The cash/credit filter for entries comes before any send, so it stops every recipient.
        If UCase(SMSCategory) = "ENTRY" And CashCredit1 = "CASH" Then
            If InvCashCredit = "CREDIT" Then
                GoTo EndPart
            End If
        ElseIf UCase(SMSCategory) = "ENTRY" And CashCredit1 = "CREDIT" Then
            If InvCashCredit = "CASH" Then
                GoTo EndPart
            End If
        End If

        ' The form phone is skipped when it equals the party phone, because the party phone may be
        ' messaged again under the all-entry rules below.
        If FormPhoneNo <> "" Then
            If FormPhoneNo <> MsrPhone Then
                asMdlXML.asSMSXMLFile(FormPhoneNo, SMSText1)
            End If
        End If

        ' Each sales-chain phone is sent only when it is exactly 10 characters long, with no
        ' trimming.
        If UseCityPhone1 = "YES" Then
            If tmpPrevReview <> "" And Len(tmpPrevReview) = 10 Then
                asMdlXML.asSMSXMLFile(tmpPrevReview, SMSText1)
            End If
        End If

        If UseCity1 = "YES" Then
            If PrevReview <> "" And Len(PrevReview) = 10 Then
                asMdlXML.asSMSXMLFile(PrevReview, SMSText1)
            End If
        End If

        If UseRSM1 = "YES" Then
            If rsmPhone <> "" And Len(rsmPhone) = 10 Then
                asMdlXML.asSMSXMLFile(rsmPhone, SMSText1)
            End If
        End If

        If UseDSM1 = "YES" Then
            If dsmPhone <> "" And Len(dsmPhone) = 10 Then
                asMdlXML.asSMSXMLFile(dsmPhone, SMSText1)
            End If
        End If

        ' BOTH sends to the party phone and to every management party. YES, below, sends to
        ' management only.
        If AllEntry1 = "BOTH" Then
            If Trim(MsrPhone) <> "" And Len(MsrPhone) = 10 Then
                asMdlXML.asSMSXMLFile(MsrPhone, SMSText1)
            End If
            If PartyPhone = "PHONE1" Then
                PhoneField = "phone1"
            ElseIf PartyPhone = "PHONE2" Then
                PhoneField = "phone2"
            ElseIf PartyPhone = "PHONE3" Then
                PhoneField = "phone3"
            End If

            ' MGTPERSONALFORSMS holds a comma-separated pcode list that is placed directly inside
            ' IN(...). The phone column comes from the second part of smsfield.
            Query = "select iif(FiledValue2 is null,'',FiledValue2) as vl from Parameter2 where ucase(FieldName1)='MGTPERSONALFORSMS'"
            rsvalue.Open(Query, G_Con, CursorTypeEnum.adOpenStatic)
            CntSel = rsvalue.RecordCount

            If CntSel > 0 Then
                Query = ""
                Query = "select " & PhoneField & " from party where pcode in(" & rsvalue.Fields("vl").Value & ")"
                rsPPhone.Open(Query, G_Con, CursorTypeEnum.adOpenStatic)
                While rsPPhone.EOF = False
                    MgtPhone = IIf(IsDBNull(rsPPhone.Fields(PhoneField).Value), "", rsPPhone.Fields(PhoneField).Value)
                    ' Management phones are sent only when exactly 10 characters long.
                    If Len(MgtPhone) = 10 Then
                        asMdlXML.asSMSXMLFile(MgtPhone, SMSText1)
                    End If
                    rsPPhone.MoveNext()

                End While
                rsPPhone.Close()
            End If
            rsvalue.Close()

        End If

        If AllEntry1 = "YES" Then
            If PartyPhone = "PHONE1" Then
                PhoneField = "phone1"
            ElseIf PartyPhone = "PHONE2" Then
                PhoneField = "phone2"
            ElseIf PartyPhone = "PHONE3" Then
                PhoneField = "phone3"
            End If

            Query = "select iif(FiledValue2 is null,'',FiledValue2) as vl from Parameter2 where ucase(FieldName1)='MGTPERSONALFORSMS'"
            rsvalue.Open(Query, G_Con, CursorTypeEnum.adOpenStatic)
            CntSel = rsvalue.RecordCount

            If CntSel > 0 Then
                Query = ""
                Query = "select " & PhoneField & " from party where pcode in(" & rsvalue.Fields("vl").Value & ")"
                rsPPhone.Open(Query, G_Con, CursorTypeEnum.adOpenStatic)
                While rsPPhone.EOF = False
                    MgtPhone = IIf(IsDBNull(rsPPhone.Fields(PhoneField).Value), "", rsPPhone.Fields(PhoneField).Value)
                    If Len(MgtPhone) = 10 Then
                        asMdlXML.asSMSXMLFile(MgtPhone, SMSText1)
                    End If
                    rsPPhone.MoveNext()

                End While
                rsPPhone.Close()
            End If
            rsvalue.Close()

        End If

        ' NO sends to the party phone only. A cash/credit flag other than CASH, CREDIT or ALL
        ' sends nothing here.
        If AllEntry1 = "NO" And CashCredit1 = "CASH" Then
            If Trim(MsrPhone) <> "" And Len(MsrPhone) = 10 Then
                asMdlXML.asSMSXMLFile(MsrPhone, SMSText1)
            End If
            GoTo EndPart
        ElseIf AllEntry1 = "NO" And CashCredit1 = "CREDIT" Then
            If Trim(MsrPhone) <> "" And Len(MsrPhone) = 10 Then
                asMdlXML.asSMSXMLFile(MsrPhone, SMSText1)
            End If
            GoTo EndPart
        ElseIf AllEntry1 = "NO" And CashCredit1 = "ALL" Then
            If Trim(MsrPhone) <> "" And Len(MsrPhone) = 10 Then
                asMdlXML.asSMSXMLFile(MsrPhone, SMSText1)
            End If
        End If
EndPart:
        Exit Function
    End Function

End Module
