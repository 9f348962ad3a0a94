Option Strict Off
Option Explicit On
Partial Module PMSModMailSMS
    ''' <summary>
    ''' Values that rkSendSMSFromInvoices puts into the SMS templates: the voucher series
    ''' (ModvchRet), the adjusted bills, the party's address block and the day-report totals. The
    ''' windows that post an entry set them before the SMS is prepared; until then they are empty.
    ''' </summary>
    Public ModvchRet, InvNos, adj_amt, Tax_inv, DISC_AMT, SMSPayMode, SMSPaymodeNO, SMSPaybank, SMSPayBank1, SMSPayDate1, SMSPayClearDate1 As String
    Public RecAddr1_sale, RecAddr2_sale, RecAddr3_sale, RecCity_SALE, RecState_sale, RecPin_sale, RecPhone2_sale, RecPhone3_sale, RecFax_sale, RecEmail_sale, RecTin_Sale, RecBst_Sale, RecDLno1_sale, RecCpers_Sale, RecBalAmt_sale, RecPlace_sale, partycurbalancelift As String
    Public LRNO, LRDT, TRANSPORTER, NO_OF_PACKAGE, DMWDATE, rptCASH_SALE, rptDBT_SALE, rptNetSale, rptNetCRTOTAMT, rptPURCHASE_TOTAL, Rptcoll_amt, gtot, CAMT, BankAmt As String
End Module
