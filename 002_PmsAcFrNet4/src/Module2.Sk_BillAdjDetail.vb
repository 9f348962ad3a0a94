Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop

Partial Module Module2

    ''' <summary>
    ''' Builds a two-line summary for one document: a heading row CASH / CREDIT / DUE and a row of
    ''' amounts. It is Gross less the amounts linked on the document date (cash) and the amounts
    ''' linked on other dates (credit). P_Type picks the document table as listed below. Any other
    ''' value leaves mQry empty.
    ''' </summary>
    Public Function Sk_BillAdjDetail(ByRef P_BillNo As Object, ByRef P_Type As Integer, ByRef P_Con As ADODB.Connection) As Object
        '====================================================================================================================
        ' Program Desc.     := THIS FUNCTION IS USED FOR BILL ADJUSTMENTS USING AGREMENT
        ' P_Type            := 1 = SALE , 2 = TRANSFER OUT, 3 = CREDIT NOTE, 4 = MONEY RECEIPT , 5 = JOURNAL VOUCHER(With Bill Details)
        '                      6 = PURCHASE, 7 = TRANSFER IN, 8 = DEBIT NOTE, 9 = VOUCHER
        '====================================================================================================================
        On Error Resume Next
        ' *** DECLATION OF VARIABLE ***      
        Dim mMonHead1, mMonHead2, mMonHead3 As String
        ' Amounts are held as Object and switch between numbers and formatted strings. Every
        ' arithmetic use goes through Val to read them back as numbers.
        Dim mCredits, mDebits, mBalance, mDate, mInvDate, mGross, mInvno, mAmount, P_TotAmount, mBalAmt As Object
        Dim mLen, mLen1, mLen2, mLen3, mInvtype, mMoRec, mTmpNo, mTmpAmt, mOpen, mOpen1, BillAmt, mDraft, mType As Object
        Dim mCrote, mDebto, mChld, mChlamt, mTchls, mTchlAmt, mBillAmt, mPaidAmt As Object
        Dim mPurAdj, mTinAdj, mCdtAdj, mOpnAdj, mJrnAdj As Object
        Dim mSql, mOrder, mQry As Object
        Dim mBillNo As String
        Dim mMRs As Microsoft.Office.Interop.Access.Dao.Recordset

        '====================================================================================================================
        ' *** INITIALIZATIONS OF VARIABLES ***        
        mCredits = vbNullString : mDebits = 0 : mBalance = 0 : mInvDate = vbNullString : mGross = 0 : BillAmt = 0
        ' mOpen1 and mCrote are not set here. Their first use goes through Val, which starts each
        ' total from the first amount added.
        mDebto = 0 : mChld = 0 : mChlamt = 0 : mTchls = 0 : mTchlAmt = 0 : mPaidAmt = 0 : mBillAmt = 0 : mOpen = 0 : mTmpAmt = 0
        ' Single quotes are doubled so the number can sit inside the '...' literals of every query
        ' below. Concatenating "" turns Nothing into an empty string.
        mBillNo = Replace(P_BillNo & "", "'", "''")

        ' *** INITIALIZATIONS OF REPORT CAPTION ***
        mType = 1 : mMonHead2 = "BILL - " : mMonHead3 = "WISE "

        '====================================================================================================================

        If P_Type = 1 Then
            ' *** SALE DETAIL
            mSql = "SELECT '' As Invno,Sale.Invdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate FROM sale " _
                & "Where Sale.Invno = '" & mBillNo & "'"
            ' Links where this sale is the adjustvalue source (fromno). mChlamt below covers the
            ' reverse direction, where the sale is the target (tono) with Totype 'Distribution'.
            ' Both are needed because an adjustment can be stored from either side.
            mChld = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate " _
                & "FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.fromno) INNER JOIN credit ON adjustvalue.tono = credit.creditno " _
                & "Where adjustvalue.type = (1) And Sale.Invno = '" & mBillNo & "'"
            mChlamt = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate " _
                & "FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno " _
                & "Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & mBillNo & "'"
            ' Only receipt lines with a positive credit amount are linked.
            mTchls = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate " _
                & "FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno " _
                & "Where adjustvalue.type = (11) And Sale.Invno = '" & mBillNo & "' And Moneydetail.Cramount > (0)"
            mTchlAmt = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate " _
                & "FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN moneydetail ON adjustvalue.Fromno = Moneydetail.mno " _
                & "Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & mBillNo & "' And Moneydetail.Cramount > (0)"
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross,Sale.Invdate As mdate " _
                & "FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno " _
                & "Where adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & mBillNo & "' And Journaldetail.Cramount > (0)"
            ' UNION, unlike UNION ALL, drops rows that match in all six columns, so two identical
            ' links are counted only once. The 'CDT-', 'MRT-' and 'JRN-' prefixes keep documents
            ' from different tables apart even when they share a number. Every SELECT must keep
            ' the same column count and order, because UNION matches columns by position.
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & ""


        ElseIf P_Type = 2 Then
            ' *** TRANSFER-OUT DETAIL
            mSql = "SELECT '' As Invno,Transferout.Invdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM Transferout " _
                & "Where Transferout.Invno = '" & mBillNo & "'"
            mChld = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM " _
                & "(Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN credit ON adjustvalue.tono = credit.creditno " _
                & "Where adjustvalue.type = (31) And Transferout.Invno = '" & mBillNo & "'"
            mChlamt = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM " _
                & "(Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno " _
                & "Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & mBillNo & "'"
            mTchls = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM " _
                & "(Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno " _
                & "Where adjustvalue.type = (32) And Transferout.Invno = '" & mBillNo & "' And Moneydetail.Cramount > (0)"
            mTchlAmt = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM " _
                & "(Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Moneydetail ON adjustvalue.Fromno = Moneydetail.mno " _
                & "Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & mBillNo & "' And Moneydetail.Cramount > (0)"
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross,Transferout.Invdate As mdate FROM " _
                & "(Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno " _
                & "Where adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & mBillNo & "' And Journaldetail.Cramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & "  UNION " & mTmpNo & ""


        ElseIf P_Type = 3 Then
            ' *** CREDIT NOTE DETAIL
            mSql = "SELECT '' As Invno,Credit.Creditdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM Credit " _
                & "Where Credit.Creditno = '" & mBillNo & "'"
            ' The same adjustvalue links as for sales, seen from the credit note's side, so fromno
            ' and tono swap roles.
            mChld = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM " _
                & "(Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (1) And Credit.Creditno = '" & mBillNo & "'"
            mChlamt = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM " _
                & "(Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Credit.Creditno = '" & mBillNo & "'"
            mTchls = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM " _
                & "(Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (31) And Credit.Creditno = '" & mBillNo & "'"
            mTchlAmt = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM " _
                & "(Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Credit.Creditno = '" & mBillNo & "'"
            ' Journal links to a credit note count only journal lines with a debit amount.
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross,Credit.Creditdate As mdate FROM " _
                & "(Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno " _
                & "Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'CreditNote' And Credit.Creditno = '" & mBillNo & "' And Journaldetail.dramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & "  UNION " & mTmpNo & ""


        ElseIf P_Type = 4 Then
            'Money Receipt Details
            mSql = "SELECT '' As Invno,[Money].mdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM [Money] " _
                & "Where [Money].mno = '" & mBillNo & "' And moneydetail.cramount > (0)"
            mChld = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM " _
                & "(moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (11) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & mBillNo & "'"
            mChlamt = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM " _
                & "(moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & mBillNo & "'"
            mTchls = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM " _
                & "(moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (32) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & mBillNo & "'"
            mTchlAmt = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM " _
                & "(moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & mBillNo & "'"
            ' Opening balance rows count only when they have a debit amount and are of type
            ' 'Distribution'.
            mTmpNo = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross,[Money].mdate As mdate FROM " _
                & "(moneydetail INNER JOIN adjustvalue ON adjustvalue.Fromno = moneydetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono " _
                & "Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Distribution' And adjustvalue.type = (15) And adjustvalue.Totype = 'Opening' " _
                & "And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & mBillNo & "'"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & ""


        ElseIf P_Type = 5 Then
            ' *** JOURNAL DETAIL
            mSql = "SELECT '' As Invno,Journal.mdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Journaldetail.Cramount As Gross,Journal.mdate As mdate FROM Journal " _
                & "Where Journal.mno = '" & mBillNo & "' And Journaldetail.cramount > (0)"
            mChld = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono " _
                & "Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Journaldetail.mno = '" & mBillNo & "'"
            mChlamt = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono " _
                & "Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Journaldetail.mno = '" & mBillNo & "'"
            mTchls = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono " _
                & "Where Journaldetail.Cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & mBillNo & "'"
            ' Opening balance links are accepted with Totype 'opening' or 'openingCR'.
            mTchlAmt = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono " _
                & "Where Journaldetail.Cramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & mBillNo & "'"
            ' Journaldetail_1 is a second copy of the same table, so one journal line can be
            ' matched to the debit side of another.
            mTmpNo = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno,Journaldetail_1.mdate As Invdate,Journaldetail_1.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono " _
                & "Where Journaldetail.Cramount > (0) And Journaldetail_1.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & mBillNo & "'"
            mPurAdj = "SELECT 'PUR-' + Purchase.Sno As Invno,Purchase.Sdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & mBillNo & "'"
            mTinAdj = "SELECT 'TIN-' + Transferin.Sno As Invno,Transferin.Sdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & mBillNo & "'"
            mCdtAdj = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono " _
                & "Where Journaldetail.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & mBillNo & "'"
            mOpnAdj = "SELECT 'O-CDT-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.cramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono " _
                & "Where Journaldetail.dramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & mBillNo & "'"
            mJrnAdj = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno,Journaldetail_1.mdate As Invdate,Journaldetail_1.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross,Journal.mdate As mdate FROM " _
                & "(Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono " _
                & "Where Journaldetail.dramount > (0) And Journaldetail_1.cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & mBillNo & "'"
            ' A journal can be on both sides. The first six SELECTs take journal lines with a
            ' credit amount, and the last five take lines with a debit amount. Each set reports
            ' its own side of the journal line as Gross.
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & " " _
                & "UNION " & mPurAdj & " UNION " & mTinAdj & " UNION " & mCdtAdj & " UNION " & mOpnAdj & " UNION " & mJrnAdj & ""


        ElseIf P_Type = 6 Then
            ' *** PURCHASE DETAIL
            mSql = "SELECT '' As Invno,Purchase.Sdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Purchase.gross As Gross,Purchase.Sdate As mdate FROM Purchase " _
                & "Where Purchase.Sno = '" & mBillNo & "'"
            ' Links where this purchase is the adjustvalue source, to debit notes. mChlamt takes
            ' the reverse direction, where the purchase is the target.
            mChld = "SELECT 'DBT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross,Purchase.Sdate As mdate FROM " _
                & "(Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno " _
                & "Where adjustvalue.type = (6) And Purchase.Sno = '" & mBillNo & "'"
            mChlamt = "SELECT 'CDT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross,Purchase.Sdate As mdate FROM " _
                & "(Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno " _
                & "Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & mBillNo & "'"
            ' Only voucher lines with a positive debit amount are linked.
            mTchls = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross,Purchase.Sdate As mdate FROM " _
                & "(Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno " _
                & "Where adjustvalue.type = (7) And Purchase.Sno = '" & mBillNo & "' And Voucherdetail.dramount > (0)"
            mTchlAmt = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross,Purchase.Sdate As mdate FROM " _
                & "(Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno " _
                & "Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & mBillNo & "' And Voucherdetail.dramount > (0)"
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross,Purchase.Sdate As mdate FROM " _
                & "(Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno " _
                & "Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & mBillNo & "' And Journaldetail.dramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & ""


        ElseIf P_Type = 7 Then
            ' *** TRANSFER-IN DETAIL
            mSql = "SELECT '' As Invno,Transferin.Sdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Transferin.gross As Gross,Transferin.Sdate As mdate FROM Transferin " _
                & "Where Transferin.Sno = '" & mBillNo & "'"
            mChld = "SELECT 'DBT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross,Transferin.Sdate As mdate FROM " _
                & "(Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno " _
                & "Where adjustvalue.type = (8) And Transferin.Sno = '" & mBillNo & "'"
            mChlamt = "SELECT 'CDT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross,Transferin.Sdate As mdate FROM " _
                & "(Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno " _
                & "Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & mBillNo & "'"
            mTchls = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross,Transferin.Sdate As mdate FROM " _
                & "(Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno " _
                & "Where adjustvalue.type = (9) And Transferin.Sno = '" & mBillNo & "' And Voucherdetail.dramount > (0)"
            mTchlAmt = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross,Transferin.Sdate As mdate FROM " _
                & "(Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno " _
                & "Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & mBillNo & "' And Voucherdetail.dramount > (0)"
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross,Transferin.Sdate As mdate FROM " _
                & "(Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno " _
                & "Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & mBillNo & "' And Journaldetail.dramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & ""


        ElseIf P_Type = 8 Then
            ' *** DEBIT NOTE DETAIL
            mSql = "SELECT '' As Invno,Debit.Creditdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Debit.gross As Gross,Debit.Creditdate As mdate FROM Debit " _
                & "Where Debit.Creditno = '" & mBillNo & "'"
            ' For debit notes and vouchers the linked purchase or transfer-in puts its prefixed
            ' number and date in Sno and Sdate. Its own Invno and Invdate fields fill Invno and
            ' Invdate. The cash or credit test below therefore compares that Invdate with the note
            ' or voucher date.
            mChld = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross,Debit.Creditdate As mdate FROM " _
                & "(Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (6) And Debit.Creditno = '" & mBillNo & "'"
            mChlamt = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross,Debit.Creditdate As mdate FROM " _
                & "(Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Debit.Creditno = '" & mBillNo & "'"
            mTchls = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross,Debit.Creditdate As mdate As Gross FROM " _
                & "(Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (8) And Debit.Creditno = '" & mBillNo & "'"
            mTchlAmt = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross,Debit.Creditdate As mdate FROM " _
                & "(Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Debit.Creditno = '" & mBillNo & "'"
            ' A journal has no separate bill number, so the same prefixed number and date fill
            ' both Sno and Invno.
            mTmpNo = "SELECT 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.mdate As Sdate,'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross,Debit.Creditdate As mdate FROM " _
                & "(Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno " _
                & "Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'DebitNote' And Debit.Creditno = '" & mBillNo & "' And Journaldetail.cramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & ""


        ElseIf P_Type = 9 Then
            ' *** VOUCHER DETAIL
            mSql = "SELECT '' As Invno,Voucher.mdate As Invdate,'0' As BillAmt,'0' As PaidAmt,Voucherdetail.dramount As Gross,Voucher.mdate As mdate FROM Voucher " _
            & "Where Voucher.mno = '" & mBillNo & "' And Voucherdetail.dramount > (0)"
            mChld = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (7) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & mBillNo & "'"
            mChlamt = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & mBillNo & "'"
            mTchls = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno " _
                & "Where adjustvalue.type = (9) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & mBillNo & "'"
            mTchlAmt = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & mBillNo & "'"
            ' Opening balance rows count only when they have a debit amount and are of type
            ' 'Credit'.
            mTmpNo = "SELECT 'O-DIST-' + Openingbalance.no1 As Sno,Openingbalance.date As Sdate,'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono " _
                & "Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Credit' And adjustvalue.type = (4) And adjustvalue.Totype = 'Opening' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & mBillNo & "'"
            mJrnAdj = "SELECT 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.mdate As Sdate,'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross,Voucherdetail.Mdate As mdate FROM " _
                & "(Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.Tono " _
                & "Where adjustvalue.type = (4) And adjustvalue.Totype = 'Journal' And Voucherdetail.mno = '" & mBillNo & "' And Journaldetail.dramount > (0)"
            mQry = mSql & " UNION " & mChld & " UNION " & mChlamt & " UNION " & mTchls & " UNION " & mTchlAmt & " UNION " & mTmpNo & " " _
                & "UNION " & mJrnAdj & ""

        End If

        ' *** APPEND AGREMENT ORDER ***
        If P_Type < 8 Then
            mMRs = Db.OpenRecordset(mQry & " Order By Invdate,Invno", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        Else
            mMRs = Db.OpenRecordset(mQry & " Order By Sdate,Sno", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        End If
        ' On a dynaset, RecordCount only counts the rows reached so far, so right after opening it
        ' is 0 for an empty result and above 0 otherwise. It is only safe to use here as an empty
        ' test, not as a total.
        mInvtype = mMRs.RecordCount
        If mInvtype > 0 Then
            Dim mDbLen, mCrLen, mRef, mAvb, mI
            mMonHead1 = "CREDIT INVOICE - " : mRef = "                 " : mI = 1

            Do While Not mMRs.EOF

                '===================================================================================================================================================================================================================================
                ' *** CONVERSION OF FIELD VALUE ***
                If mMRs.Fields("Invno").Value <> "" Then mInvno = mMRs.Fields("Invno").Value Else mInvno = ""
                ' Dates are turned into dd/mm/yy text here and converted back with CDate in the
                ' cash or credit test.
                If mMRs.Fields("Invdate").Value <> "" Then mInvDate = VB6.Format(mMRs.Fields("Invdate").Value, "dd/mm/yy") Else mInvDate = ""
                ' The "########0.00" format gives at least one whole digit, two decimals and no
                ' thousands separator, for example 1234.5 becomes "1234.50". A blank field becomes
                ' "0.00" so Val still reads it as zero.
                If mMRs.Fields("BillAmt").Value <> "" Then mBillAmt = VB6.Format(mMRs.Fields("BillAmt").Value, "########0.00") Else mBillAmt = "0.00"
                If mMRs.Fields("PaidAmt").Value <> "" Then mAmount = VB6.Format(mMRs.Fields("PaidAmt").Value, "########0.00") Else mAmount = "0.00"
                ' Gross is overwritten on every row, so the balance below uses the value from the
                ' last row read.
                If mMRs.Fields("Gross").Value <> "" Then mGross = VB6.Format(mMRs.Fields("Gross").Value, "########0.00") Else mGross = "0.00"
                ' mdate is the date of the document being summarised, taken from the same table in
                ' every SELECT of a branch.
                If mMRs.Fields("Mdate").Value <> "" Then mDate = VB6.Format(mMRs.Fields("Mdate").Value, "dd/mm/yy") Else mDate = ""

                ' *** ID FOUND PAID AMOUNT ON BILL DATE ADD INTO OPENING VARIABLE OTHER WISE ADDINTO CREDIT VARIABLE ***
                If CDate(mInvDate) = CDate(mDate) Then mOpen1 = Val(mOpen1) + Val(mAmount) Else mCrote = Val(mCrote) + Val(mAmount)
                '===================================================================================================================================================================================================================================

                mI = mI + 1
                ' mI is incremented for each row read.
                mMRs.MoveNext()
            Loop
        End If

        '===================================================================================================================================================================================================================================
        ' *** GET CREDIT AND DEBIT TOTAL AMOUNT ***
        mBalAmt = Val(mGross) - Val(mOpen1) - Val(mCrote)
        mBalAmt = VB6.Format(Val(mBalAmt), "########0.00")
        mOpen1 = VB6.Format(Val(mOpen1), "########0.00")
        mCrote = VB6.Format(Val(mCrote), "########0.00")

        ' The values are formatted first so that a zero amount, now "0.00", prints as an empty
        ' column instead of 0.00.
        If Val(mOpen1) = 0 Then mOpen1 = ""
        If Val(mCrote) = 0 Then mCrote = ""
        If Val(mBalAmt) = 0 Then mBalAmt = ""
        '===================================================================================================================================================================================================================================

        mMRs.Close()

        '===================================================================================================================================================================================================================================
        ' *** GET BLANK SPACE ON FIELDS VALUE ***
        mLen = Len(Trim(mBalAmt))
        ' Each amount is padded to a 13-character column, for example "1234.50" (7 characters)
        ' gets 6 spaces. A blank amount gets 13 spaces. A value longer than 13 characters makes
        ' the count negative, and Space then raises an error. Under On Error Resume Next that
        ' padding statement is skipped and the value stays unpadded.
        mLen = 13 - Val(mLen)
        mLen2 = Len(Trim(mOpen1))
        mLen2 = 13 - Val(mLen2)
        mLen3 = Len(Trim(mCrote))
        mLen3 = 13 - Val(mLen3)

        '===================================================================================================================================================================================================================================
        ' *** MERGE TITLE ON FIELDS VALUE WITH BLANK SPACE 
        mMonHead1 = "CASH" & Space(9)
        mMonHead2 = "CREDIT" & Space(7)
        mMonHead3 = "DUE" & Space(7)
        ' Each amount column is padded to 13 characters so the row lines up under the headings.
        mOpen1 = mOpen1 & Space(Val(mLen2))
        mCrote = mCrote & Space(Val(mLen3))
        mBalAmt = mBalAmt & Space(Val(mLen))
        '===================================================================================================================================================================================================================================

        Return mMonHead1 + mMonHead2 + mMonHead3 & Chr(13) & mOpen1 & mCrote & mBalAmt

    End Function

End Module
