Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.IO.Ports

Partial Module PMSModMailSMS
    ''' <summary>
    ''' Fills the mail template for one transaction type with the party and document values and
    ''' queues it for PartyEmail. It quits quietly when there is no address, no server settings, no
    ''' active template, or a send option that excludes this EntryMode.
    ''' </summary>
    Function asSendMAILFromInvoices(ByRef SMSType As SK_ModAdjustBill.ADJ_TYPE, ByRef PartyCode As Integer, Optional ByRef SMSCategory As String = "Entry", Optional ByRef EntryName As String = "", Optional ByRef invno As String = "", Optional ByRef invDate As String = "", Optional ByRef InvTime As String = "", Optional ByRef InvCashCredit As String = "", Optional ByRef PartyName As String = "", Optional ByRef GrossAmt As Double = 0, Optional ByRef TaxAmt As Double = 0, Optional ByRef DiscountAmt As Double = 0, Optional ByRef paidAmt As Double = 0, Optional ByRef BalanceAmt As Double = 0, Optional ByRef NoOfItem As Short = 0, Optional ByRef HeadQuarter As String = "", Optional ByRef PayBank As String = "", Optional ByRef PayMode As String = "", Optional ByRef PayModeNo As String = "", Optional ByRef AdjustedAmount As Double = 0, Optional ByRef AdjustInvNos As String = "", Optional ByRef PartyCity As String = "", Optional ByRef PartyAddress1 As String = "", Optional ByRef PartyAddress2 As String = "", Optional ByRef PartyAddress3 As String = "", Optional ByRef PartyPhone1 As String = "", Optional ByRef PartyPhone2 As String = "", Optional ByRef PartyPhone3 As String = "", Optional ByRef PartyState As String = "", Optional ByRef PartyPinCode As String = "", Optional ByRef PartyBSTNo As String = "", Optional ByRef PartyCSTNo As String = "", Optional ByRef PartyFax As String = "", Optional ByRef PartyEmail As String = "", Optional ByRef PartyDLNo As String = "", Optional ByRef PartyContactPerson As String = "", Optional ByRef PartyCurrentBalance As String = "", Optional ByRef PartyOutstandingAmt As String = "", Optional ByRef CHDDPaybleAt As String = "", Optional ByRef CHDDDate As String = "", Optional ByRef CHDDClearDate As String = "", Optional ByRef EntryMode As String = "ACCEPT", Optional ByRef MAILTYPE As String = "MAIL", Optional ByRef LetterAttFile As String = "")

        Dim strmailsendoption As String
        Dim strFooter As String
        Dim strMailtext As String
        Dim strSubject As String
        Dim sqlstring As String
        Dim rs1 As ADODB.Recordset
        Dim strSMTPServer As String
        Dim strEmailId As String
        Dim strPassword As String
        Dim intSMTPPort As Integer
        Dim strDefaultSubject As String
        Dim strdefaultmailtext As String
        Dim strDefaultMailFooter As String
        Dim intSendFooter As Short
        Dim intAttachment As Short
        Dim strTrans As String
        Dim strPrintRecordSet As String
        Dim tmpPATH As String
        Dim FILENAME As String
        Dim strSMSMAILCATEGORY As String

        ' An SMSType not listed here leaves the category empty. Then only a template row with an
        ' empty transaction could match.
        If SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
            strSMSMAILCATEGORY = "SALE" : strTrans = "SALE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
            strSMSMAILCATEGORY = "PURCHASE" : strTrans = "PURCHASE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
            strSMSMAILCATEGORY = "TRANSFER OUT" : strTrans = "TOUT"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
            strSMSMAILCATEGORY = "TRANSFER IN" : strTrans = "TIN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
            strSMSMAILCATEGORY = "CREDIT NOTE" : strTrans = "CREDITNOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
            strSMSMAILCATEGORY = "DEBIT NOTE" : strTrans = "DEBITNOTE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
            strSMSMAILCATEGORY = "MONEY RECEIPT" : strTrans = "MONEY"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
            strSMSMAILCATEGORY = "VOUCHER" : strTrans = "VOUCHER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_COMPANYORDER Then
            strSMSMAILCATEGORY = "COMPANY ORDER" : strTrans = "COMPANYORDER"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_ORDERIN Then
            strSMSMAILCATEGORY = "ORDER IN" : strTrans = "ORDERIN"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_QUOTATION Then
            strSMSMAILCATEGORY = "QUOTATION" : strTrans = "QUOTATION"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALEIMPEXP Then
            ' The template lookup uses "SaleImpExp" as written. This type shares the transaction
            ' code SALE with ordinary sales.
            strSMSMAILCATEGORY = "SaleImpExp" : strTrans = "SALE"
        ElseIf SMSType = SK_ModAdjustBill.ADJ_TYPE.ADJ_LMASTER Then
            strSMSMAILCATEGORY = "LETTER MASTER" : strTrans = "LETTERMASTER"
        End If

        FILENAME = ""
        ' This runs before the email check, so the SaleImpExp invoice file is built even when the
        ' party has no email address. UCase lets the mixed-case category match.
        If (UseIEMAIL = True) AndAlso (UCase(strSMSMAILCATEGORY) = "SALEIMPEXP") Then
            FILENAME = dmCreateSaleInvoiceFile(invno, ADOStrcnn)
        End If

        ' Without an email address nothing else is read or sent.
        If Trim(PartyEmail) = "" Then Exit Function

        strSMTPServer = ""
        strEmailId = ""
        strPassword = ""
        intSMTPPort = 0
        strDefaultSubject = ""
        strdefaultmailtext = ""
        strDefaultMailFooter = ""
        intSendFooter = 0
        intAttachment = 0

        rs1 = New ADODB.Recordset
        sqlstring = "Select * from mailsms"
        rs1.Open(sqlstring, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rs1.RecordCount > 0 Then
            If IsDBNull(rs1.Fields("email_id").Value) = False Then strEmailId = rs1.Fields("email_id").Value
            If IsDBNull(rs1.Fields("password").Value) = False Then strPassword = rs1.Fields("password").Value
            If IsDBNull(rs1.Fields("smtp_server").Value) = False Then strSMTPServer = rs1.Fields("smtp_server").Value
            If IsDBNull(rs1.Fields("smtpport").Value) = False Then intSMTPPort = rs1.Fields("smtpport").Value
            If IsDBNull(rs1.Fields("defaultsubject").Value) = False Then strDefaultSubject = rs1.Fields("defaultsubject").Value
            If IsDBNull(rs1.Fields("defaultmailtext").Value) = False Then strdefaultmailtext = rs1.Fields("defaultmailtext").Value
            If IsDBNull(rs1.Fields("defaultfooter").Value) = False Then strDefaultMailFooter = rs1.Fields("defaultfooter").Value
            If IsDBNull(rs1.Fields("sendfooter").Value) = False Then intSendFooter = rs1.Fields("sendfooter").Value
        End If
        rs1.Close()

        ' A missing address, password, server or port means no mail is queued. Only the first row
        ' of mailsms is read.
        If strEmailId = "" Or strPassword = "" Or strSMTPServer = "" Or intSMTPPort = 0 Then
            GoTo EventExit
        End If

        rs1 = New ADODB.Recordset
        sqlstring = "Select * from mailtextsetting where transaction='" & strSMSMAILCATEGORY & "' AND [active]=1 and (mailsendoption IS NOT NULL AND mailsendoption<>'' AND  mailsendoption<>'NEVER')"
        rs1.Open(sqlstring, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ' Only the first matching active template row is used. With no row, the send option stays
        ' empty and the function exits below.
        If rs1.RecordCount > 0 Then
            strSubject = IIf(IsDBNull(rs1.Fields("subject").Value), "", rs1.Fields("subject").Value)
            ' The body and footer are upper-cased, so their tags match the upper-case names below
            ' whatever case the template uses. The mail also goes out in capitals. The subject
            ' keeps its case, so its tags must already be upper case, because Replace compares
            ' case-sensitively by default.
            strMailtext = UCase(IIf(IsDBNull(rs1.Fields("mailtext").Value), "", rs1.Fields("mailtext").Value))
            strFooter = UCase(IIf(IsDBNull(rs1.Fields("footer").Value), "", rs1.Fields("footer").Value))
            strmailsendoption = UCase(IIf(IsDBNull(rs1.Fields("mailsendoption").Value), "", rs1.Fields("mailsendoption").Value))
            intAttachment = IIf(IsDBNull(rs1.Fields("attachment").Value), 0, rs1.Fields("attachment").Value)
            strPrintRecordSet = IIf(IsDBNull(rs1.Fields("printrecordname").Value), "", rs1.Fields("printrecordname").Value)

            ' A template can switch the footer on but never off. With both the default and the
            ' template at 0, no footer is sent.
            If IsDBNull(rs1.Fields("sendfooter").Value) = False AndAlso rs1.Fields("sendfooter").Value > 0 Then
                intSendFooter = 1
            End If
        End If
        rs1.Close()
        ' An empty template footer falls back to the default footer. It is then cleared if footers
        ' are off, so the order of these two lines matters.
        If strFooter = "" Then strFooter = strDefaultMailFooter
        If intSendFooter = 0 Then strFooter = ""

        ' An empty or NEVER option stops here, before any template filling.
        If strmailsendoption = "NEVER" Or strmailsendoption = "" Then GoTo EventExit
        If strmailsendoption = "" Then strmailsendoption = "BOTH"
        ' The default EntryMode "ACCEPT" matches neither branch. In that case any option other
        ' than empty or NEVER lets the mail through.
        If UCase(EntryMode) = "ENTRY" Then
            If Not (strmailsendoption = "BOTH" Or strmailsendoption = "ENTRY") Then GoTo EventExit
        ElseIf UCase(EntryMode) = "MODIFY" Then
            If Not (strmailsendoption = "BOTH" Or strmailsendoption = "MODIFY") Then GoTo EventExit
        End If

        ' Each tag includes its angle brackets, so "<PAYMODE>" does not match inside "<PAYMODENO>"
        ' and "<TAXAMT>" does not match inside "<INVOICETAXAMT>". The order of calls does not
        ' change the result for these tags. Text already substituted is scanned by the later
        ' calls, so a value containing a later tag would be replaced too.
        strSubject = Replace(strSubject, "<ADJUSTAMT>", AdjustedAmount)
        strSubject = Replace(strSubject, "<ADJUSTINVNOS>", AdjustInvNos)
        strSubject = Replace(strSubject, "<BALAMT>", BalanceAmt)
        ' Numbers are turned into text by implicit conversion in the current culture, with no
        ' fixed format. For example, a gross of 1250.5 appears as "1250.5", not "1250.50".
        strSubject = Replace(strSubject, "<GROSS>", GrossAmt)
        strSubject = Replace(strSubject, "<HQTR>", HeadQuarter)
        strSubject = Replace(strSubject, "<INVNO>", invno)
        strSubject = Replace(strSubject, "<INVDATE>", invDate)
        strSubject = Replace(strSubject, "<INVTIME>", InvTime)
        strSubject = Replace(strSubject, "<ITEMS>", NoOfItem)
        strSubject = Replace(strSubject, "<PAID>", paidAmt)
        strSubject = Replace(strSubject, "<PARTYNAME>", PartyName)
        strSubject = Replace(strSubject, "<PAYBANK>", PayBank)
        strSubject = Replace(strSubject, "<PAYMODE>", PayMode)
        strSubject = Replace(strSubject, "<PAYMODENO>", PayModeNo)
        ' <MOPDATE> takes the invoice date; there is no separate payment date parameter.
        strSubject = Replace(strSubject, "<MOPDATE>", invDate)
        strSubject = Replace(strSubject, "<TAXAMT>", TaxAmt)
        strSubject = Replace(strSubject, "<DISCOUNTAMT>", DiscountAmt)
        strSubject = Replace(strSubject, "<CASHCREDIT>", InvCashCredit)
        strSubject = Replace(strSubject, "<ENTRYNAME>", EntryName)
        strSubject = Replace(strSubject, "<PARTYCITY>", PartyCity)
        strSubject = Replace(strSubject, "<PARTYADDRESS1>", PartyAddress1)
        strSubject = Replace(strSubject, "<PARTYADDRESS2>", PartyAddress2)
        strSubject = Replace(strSubject, "<PARTYADDRESS3>", PartyAddress3)
        strSubject = Replace(strSubject, "<PARTYPHONE1>", PartyPhone1)
        strSubject = Replace(strSubject, "<PARTYPHONE2>", PartyPhone2)
        strSubject = Replace(strSubject, "<PARTYPHONE3>", PartyPhone3)
        strSubject = Replace(strSubject, "<PARTYSTATE>", PartyState)
        strSubject = Replace(strSubject, "<PARTYBSTNO>", PartyBSTNo)
        strSubject = Replace(strSubject, "<PARTYCSTNO>", PartyCSTNo)
        strSubject = Replace(strSubject, "<PARTYFAX>", PartyFax)
        strSubject = Replace(strSubject, "<PARTYEMAIL>", PartyEmail)
        strSubject = Replace(strSubject, "<PARTYDLNO>", PartyDLNo)
        strSubject = Replace(strSubject, "<PARTYPINCODE>", PartyPinCode)
        strSubject = Replace(strSubject, "<PARTYCONTACTPERSON>", PartyContactPerson)
        strSubject = Replace(strSubject, "<INVOICETAXAMT>", TaxAmt)
        strSubject = Replace(strSubject, "<INVOICEDISCOUNTAMT>", DiscountAmt)
        strSubject = Replace(strSubject, "<PARTYCURRENTBAL>", PartyCurrentBalance)
        strSubject = Replace(strSubject, "<PARTYOUTSTANDINGAMOUNT>", PartyOutstandingAmt)
        strSubject = Replace(strSubject, "<CHDDPAYBLEAT>", CHDDPaybleAt)
        strSubject = Replace(strSubject, "<CHDDDATE>", CHDDDate)
        strSubject = Replace(strSubject, "<CHDDCLEARDATE>", CHDDClearDate)
        ' The short name is used when present; otherwise the full NAME is used.
        strSubject = Replace(strSubject, "<COMPANYNAME>", IIf(IsDBNull(Mytable1000.Fields("shortname").Value), Mytable1000.Fields("NAME").Value, Mytable1000.Fields("shortname").Value))

        strMailtext = Replace(strMailtext, "<ADJUSTAMT>", AdjustedAmount)
        strMailtext = Replace(strMailtext, "<ADJUSTINVNOS>", AdjustInvNos)
        strMailtext = Replace(strMailtext, "<BALAMT>", BalanceAmt)
        strMailtext = Replace(strMailtext, "<GROSS>", GrossAmt)
        strMailtext = Replace(strMailtext, "<HQTR>", HeadQuarter)
        strMailtext = Replace(strMailtext, "<INVNO>", invno)
        strMailtext = Replace(strMailtext, "<INVDATE>", invDate)
        strMailtext = Replace(strMailtext, "<INVTIME>", InvTime)
        strMailtext = Replace(strMailtext, "<ITEMS>", NoOfItem)
        strMailtext = Replace(strMailtext, "<PAID>", paidAmt)
        strMailtext = Replace(strMailtext, "<PARTYNAME>", PartyName)
        strMailtext = Replace(strMailtext, "<PAYBANK>", PayBank)
        strMailtext = Replace(strMailtext, "<PAYMODE>", PayMode)
        strMailtext = Replace(strMailtext, "<PAYMODENO>", PayModeNo)
        strMailtext = Replace(strMailtext, "<MOPDATE>", invDate)
        strMailtext = Replace(strMailtext, "<TAXAMT>", TaxAmt)
        strMailtext = Replace(strMailtext, "<DISCOUNTAMT>", DiscountAmt)
        strMailtext = Replace(strMailtext, "<CASHCREDIT>", InvCashCredit)
        strMailtext = Replace(strMailtext, "<ENTRYNAME>", EntryName)
        strMailtext = Replace(strMailtext, "<PARTYCITY>", PartyCity)
        strMailtext = Replace(strMailtext, "<PARTYADDRESS1>", PartyAddress1)
        strMailtext = Replace(strMailtext, "<PARTYADDRESS2>", PartyAddress2)
        strMailtext = Replace(strMailtext, "<PARTYADDRESS3>", PartyAddress3)
        strMailtext = Replace(strMailtext, "<PARTYPHONE1>", PartyPhone1)
        strMailtext = Replace(strMailtext, "<PARTYPHONE2>", PartyPhone2)
        strMailtext = Replace(strMailtext, "<PARTYPHONE3>", PartyPhone3)
        strMailtext = Replace(strMailtext, "<PARTYSTATE>", PartyState)
        strMailtext = Replace(strMailtext, "<PARTYBSTNO>", PartyBSTNo)
        strMailtext = Replace(strMailtext, "<PARTYCSTNO>", PartyCSTNo)
        strMailtext = Replace(strMailtext, "<PARTYFAX>", PartyFax)
        strMailtext = Replace(strMailtext, "<PARTYEMAIL>", PartyEmail)
        strMailtext = Replace(strMailtext, "<PARTYDLNO>", PartyDLNo)
        strMailtext = Replace(strMailtext, "<PARTYPINCODE>", PartyPinCode)
        strMailtext = Replace(strMailtext, "<PARTYCONTACTPERSON>", PartyContactPerson)
        strMailtext = Replace(strMailtext, "<INVOICETAXAMT>", TaxAmt)
        strMailtext = Replace(strMailtext, "<INVOICEDISCOUNTAMT>", DiscountAmt)
        strMailtext = Replace(strMailtext, "<PARTYCURRENTBAL>", PartyCurrentBalance)
        strMailtext = Replace(strMailtext, "<PARTYOUTSTANDINGAMOUNT>", PartyOutstandingAmt)
        strMailtext = Replace(strMailtext, "<CHDDPAYBLEAT>", CHDDPaybleAt)
        strMailtext = Replace(strMailtext, "<CHDDDATE>", CHDDDate)
        strMailtext = Replace(strMailtext, "<CHDDCLEARDATE>", CHDDClearDate)
        strMailtext = Replace(strMailtext, "<COMPANYNAME>", IIf(IsDBNull(Mytable1000.Fields("shortname").Value), Mytable1000.Fields("NAME").Value, Mytable1000.Fields("shortname").Value))

        strFooter = Replace(strFooter, "<ADJUSTAMT>", AdjustedAmount)
        strFooter = Replace(strFooter, "<ADJUSTINVNOS>", AdjustInvNos)
        strFooter = Replace(strFooter, "<BALAMT>", BalanceAmt)
        strFooter = Replace(strFooter, "<GROSS>", GrossAmt)
        strFooter = Replace(strFooter, "<HQTR>", HeadQuarter)
        strFooter = Replace(strFooter, "<INVNO>", invno)
        strFooter = Replace(strFooter, "<INVDATE>", invDate)
        strFooter = Replace(strFooter, "<INVTIME>", InvTime)
        strFooter = Replace(strFooter, "<ITEMS>", NoOfItem)
        strFooter = Replace(strFooter, "<PAID>", paidAmt)
        strFooter = Replace(strFooter, "<PARTYNAME>", PartyName)
        strFooter = Replace(strFooter, "<PAYBANK>", PayBank)
        strFooter = Replace(strFooter, "<PAYMODE>", PayMode)
        strFooter = Replace(strFooter, "<PAYMODENO>", PayModeNo)
        strFooter = Replace(strFooter, "<MOPDATE>", invDate)
        strFooter = Replace(strFooter, "<TAXAMT>", TaxAmt)
        strFooter = Replace(strFooter, "<DISCOUNTAMT>", DiscountAmt)
        strFooter = Replace(strFooter, "<CASHCREDIT>", InvCashCredit)
        strFooter = Replace(strFooter, "<ENTRYNAME>", EntryName)
        strFooter = Replace(strFooter, "<PARTYCITY>", PartyCity)
        strFooter = Replace(strFooter, "<PARTYADDRESS1>", PartyAddress1)
        strFooter = Replace(strFooter, "<PARTYADDRESS2>", PartyAddress2)
        strFooter = Replace(strFooter, "<PARTYADDRESS3>", PartyAddress3)
        strFooter = Replace(strFooter, "<PARTYPHONE1>", PartyPhone1)
        strFooter = Replace(strFooter, "<PARTYPHONE2>", PartyPhone2)
        strFooter = Replace(strFooter, "<PARTYPHONE3>", PartyPhone3)
        strFooter = Replace(strFooter, "<PARTYSTATE>", PartyState)
        strFooter = Replace(strFooter, "<PARTYBSTNO>", PartyBSTNo)
        strFooter = Replace(strFooter, "<PARTYCSTNO>", PartyCSTNo)
        strFooter = Replace(strFooter, "<PARTYFAX>", PartyFax)
        strFooter = Replace(strFooter, "<PARTYEMAIL>", PartyEmail)
        strFooter = Replace(strFooter, "<PARTYDLNO>", PartyDLNo)
        strFooter = Replace(strFooter, "<PARTYPINCODE>", PartyPinCode)
        strFooter = Replace(strFooter, "<PARTYCONTACTPERSON>", PartyContactPerson)
        strFooter = Replace(strFooter, "<INVOICETAXAMT>", TaxAmt)
        strFooter = Replace(strFooter, "<INVOICEDISCOUNTAMT>", DiscountAmt)
        strFooter = Replace(strFooter, "<PARTYCURRENTBAL>", PartyCurrentBalance)
        strFooter = Replace(strFooter, "<PARTYOUTSTANDINGAMOUNT>", PartyOutstandingAmt)
        strFooter = Replace(strFooter, "<CHDDPAYBLEAT>", CHDDPaybleAt)
        strFooter = Replace(strFooter, "<CHDDDATE>", CHDDDate)
        strFooter = Replace(strFooter, "<CHDDCLEARDATE>", CHDDClearDate)
        strFooter = Replace(strFooter, "<COMPANYNAME>", IIf(IsDBNull(Mytable1000.Fields("shortname").Value), Mytable1000.Fields("NAME").Value, Mytable1000.Fields("shortname").Value))

        '++++++++++++++++++++++++++++++++++++++++
        tmpPATH = ""

        ' MAILTYPE is compared case-sensitively. Values other than "MAIL" and "MAILIMPEXP" queue
        ' nothing.
        If MAILTYPE = "MAIL" Then
            If UCase(strSMSMAILCATEGORY) = "LETTER MASTER" Then
                ' For letters, the caller's file path is attached as given.
                tmpPATH = LetterAttFile
            Else
                If intAttachment = 1 And strPrintRecordSet <> "" Then
                End If
            End If

            ' Outside letter master, tmpPATH stays empty, so these mails are queued without an
            ' attachment.
            Call asSMSXMLFile(PartyEmail, "", strSubject, strMailtext, strFooter, tmpPATH, "MAIL")

        ElseIf MAILTYPE = "MAILIMPEXP" Then

            If UseIEMAIL = True Then
                ' FILENAME is set only for the SaleImpExp category, so other types sent as
                ' MAILIMPEXP queue nothing.
                If FILENAME <> "" Then
                    Call asSMSXMLFile(PartyEmail, "", strSubject, strMailtext, strFooter, FILENAME, "IEMAIL")
                End If
            End If
        End If

' Every early skip lands here without queuing anything.
EventExit:

    End Function

End Module
