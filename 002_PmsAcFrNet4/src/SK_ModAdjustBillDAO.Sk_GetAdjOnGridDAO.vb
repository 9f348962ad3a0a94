Imports PmsAcFrNet4.SK_ModAdjustBill

Partial Module SK_ModAdjustBillDAO

    ''' <summary>
    ''' Fills P_Tgt with the documents that the entry numbered P_Sno was adjusted against, for the
    ''' adjustment kind P_AdType, reading from P_Db. The grid is rebuilt from scratch on every call
    ''' and is left visible only when at least one adjusted document is found. None of the ByRef
    ''' arguments is reassigned here, and the function sets no return value.
    ''' </summary>
    Function Sk_GetAdjOnGridDAO(ByRef P_Sno As Object, ByRef P_AdType As ADJ_TYPE, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)

        ' Each vTempAdjN holds one SELECT of the UNION. A branch uses three to six of them, and
        ' the rest stay unset.
        Dim vTempAdj1 As Object
        Dim vTempAdj2 As Object
        Dim vTempAdj3 As Object
        Dim vTempAdj4 As Object
        Dim vTempAdj5 As Object
        Dim vTempAdj6 As Object
        Dim vSql As Object
        Dim vSno As String

        ' mRow is the index of the next data row, mCnt only tells an empty result from a non-empty
        ' one, and mCol drives the heading colour loop.
        Dim mRow As Object
        Dim mCnt As Object
        Dim mCol As Object

        Dim vTbl As Microsoft.Office.Interop.Access.Dao.Recordset

        ' Single quotes are doubled because vSno is placed inside '...' literals in every query. A
        ' number like 12'A becomes 12''A, so the literal still ends where intended. Concatenating
        ' with "" turns the Object into a String before Replace.
        vSno = Replace("" & P_Sno, "'", "''")

        ' Every SELECT in a branch must return the same twelve columns in the same order, because
        ' UNION matches columns by position. The grid also reads fields 0 to 5 by position: SNo,
        ' Sdate, Gross, Paid, Dues, PreAdj. Reordering one SELECT would put its values under the
        ' wrong headings. Each SELECT joins adjustvalue.tono to one table's number column and
        ' keeps only rows whose fromno is this entry and whose type is the branch's code.
        If P_AdType = ADJ_TYPE.ADJ_SALE Then

            'Sale Passing Condition Is MRT-Moneyreceipt/CDT-Credit/O-Cdt-Opening Credit

            vTempAdj1 = "SELECT 'MRT-' + Moneydetail.Mno As SNo,Format(Moneydetail.mdate,'dd/mm/yy') As Sdate,Format(Moneydetail.cramount,'########0.00') As Gross" & _
                       ",Format((moneydetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Moneydetail.cramount-(moneydetail.paid-adjustvalue.amount)),'########0.00') As Dues" & _
                       ",Format(adjustvalue.amount,'########0.00') As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'11' As Type,'' As ToType,Moneydetail.mno As Invno,moneydetail.mdate As Invdate,Len(Moneydetail.mno) As Linv From Moneydetail" & _
                       " INNER JOIN Adjustvalue On Moneydetail.Mno = Adjustvalue.Tono Where adjustvalue.fromno = '" & vSno & "'" & _
                       " And moneydetail.cramount > (0) And adjustvalue.type = (11)"
            ' Paid removes this adjustment from the document's stored paid total, and Dues is
            ' Gross minus that Paid. For example, Gross 1000, paid 600 and amount 250 show as Paid
            ' 350.00, Dues 650.00 and Adj 250.00. The same arithmetic is used in every SELECT
            ' below.
            vTempAdj2 = "SELECT 'CDT-' + Credit.Creditno As SNo,Format(Credit.Creditdate,'dd/mm/yy') As Sdate,Format(Credit.Gross,'########0.00') As Gross" & _
                        ",Format((Credit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Credit.Gross-(Credit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'1' As Type,'' As ToType,Credit.Creditno As Invno,Credit.Creditdate As Invdate,Len(Credit.Creditno) As Linv From Credit" & _
                        " INNER JOIN Adjustvalue On Credit.creditno = Adjustvalue.Tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (1) "
            ' Opening balances carry the same code 1 as credit notes, so they are further limited
            ' by Totype 'OpeningCR' and openingbalance.type 'Credit'. The 'O-CDT-' prefix keeps
            ' them apart from 'CDT-' rows in the grid.
            vTempAdj3 = "SELECT 'O-CDT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00') As PreAdj" & _
                        ",Format(adjustvalue.amount,'########0.00') As Adj,'1' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "' And adjustvalue.type = (1)" & _
                        " And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Credit'"

            ' ORDER BY on a UNION sorts the combined result. Invdate is the raw date, so rows sort
            ' by date; the 'dd/mm/yy' Sdate text would sort by day first. Linv sorts shorter
            ' numbers first, so "9" comes before "10" even though text comparison alone would put
            ' "10" first. UNION also drops rows that are identical in all twelve columns.
            vSql = "" & vTempAdj1 & " UNION " & vTempAdj2 & " UNION " & vTempAdj3 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then

            'TransferOut Passing Condition Is MRT-Moneyreceipt/CDT-Cdt/O-Cdt-Opening Credit

            vTempAdj1 = "SELECT 'MRT-' + Moneydetail.Mno As SNo,Format(Moneydetail.mdate,'dd/mm/yy') As Sdate,Format(Moneydetail.cramount,'########0.00') As Gross" & _
                       ",Format((moneydetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Moneydetail.cramount-(moneydetail.paid-adjustvalue.amount)),'########0.00') As Dues" & _
                       ",Format(adjustvalue.amount,'########0.00') As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'32' As Type,'' As ToType,Moneydetail.mno As Invno,moneydetail.mdate As Invdate,Len(Moneydetail.mno) As Linv From Moneydetail" & _
                       " INNER JOIN Adjustvalue On Moneydetail.Mno = Adjustvalue.Tono Where adjustvalue.fromno = '" & vSno & "'" & _
                       " And moneydetail.cramount > (0) And adjustvalue.type = (32)"
            ' Same three sources as the sale branch, but with codes 32 and 31 in place of 11 and
            ' 1.
            vTempAdj2 = "SELECT 'CDT-' + Credit.Creditno As SNo,Format(Credit.Creditdate,'dd/mm/yy') As Sdate,Format(Credit.Gross,'########0.00') As Gross" & _
                        ",Format((Credit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Credit.Gross-(Credit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'31' As Type,'' As ToType,Credit.Creditno As Invno,Credit.Creditdate As Invdate,Len(Credit.Creditno) As Linv From Credit" & _
                        " INNER JOIN Adjustvalue On Credit.creditno = Adjustvalue.Tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (31) "
            vTempAdj3 = "SELECT 'O-CDT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'31' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (31) And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Credit'"

            ' Same ordering rule as the sale branch: date, then number length, then number.
            vSql = "" & vTempAdj1 & " UNION " & vTempAdj2 & " UNION " & vTempAdj3 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then

            'Purchase Passing Condition Is VHR-Voucher/DBT-Debit/O-Dbt-Opening Debit

            vTempAdj1 = "SELECT 'VHR-' + Voucherdetail.Mno As SNo,Format(Voucherdetail.mdate,'dd/mm/yy') As Sdate,Format(Voucherdetail.dramount,'########0.00') As Gross" & _
                        ",Format((Voucherdetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Voucherdetail.dramount-(Voucherdetail.paid-adjustvalue.amount)),'########0.00') As Dues" & _
                        ",Format(adjustvalue.amount,'########0.00') As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'7' As Type,'' As ToType,Voucherdetail.mno As Invno,Voucherdetail.mdate As Invdate,Len(Voucherdetail.mno) As Linv From Voucherdetail" & _
                        " INNER JOIN adjustvalue On Voucherdetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And Voucherdetail.dramount > (0) And adjustvalue.type = (7)"

            ' Debit notes are joined on Debit.Creditno and have no amount filter. Vouchers and
            ' opening debits only appear when their dramount is above zero.
            vTempAdj2 = "SELECT 'DBT-' + Debit.Creditno As SNo,Format(Debit.Creditdate,'dd/mm/yy') As Sdate,Format(Debit.Gross,'########0.00') As Gross" & _
                        ",Format((Debit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Debit.Gross-(Debit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'6' As Type,'' As ToType,Debit.Creditno As Invno,Debit.Creditdate As Invdate,Len(Debit.Creditno) As Linv From Debit" & _
                        " INNER JOIN adjustvalue On Debit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "' And adjustvalue.type = (6) "

            ' Opening debits share code 6 with debit notes, so Totype 'OpeningDR' and
            ' openingbalance.type 'Debit' are what pick the opening row for a tono.
            vTempAdj3 = "SELECT 'O-DBT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'6' As Type,'OpeningDR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "' And adjustvalue.type = (6)" & _
                        " And adjustvalue.Totype = 'OpeningDR' And openingbalance.dramount > (0) And openingbalance.type = 'Debit'"

            vSql = "" & vTempAdj1 & " UNION " & vTempAdj2 & " UNION " & vTempAdj3 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then

            'TransferIn Passing Condition Is VHR-Voucher/DBT-Debit/O-Dbt-OpeningDebit

            vTempAdj1 = "SELECT 'VHR-' + Voucherdetail.Mno As SNo,Format(Voucherdetail.mdate,'dd/mm/yy') As Sdate,Format(Voucherdetail.dramount,'########0.00') As Gross" & _
                        ",Format((Voucherdetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Voucherdetail.dramount-(Voucherdetail.paid-adjustvalue.amount)),'########0.00') As Dues" & _
                        ",Format(adjustvalue.amount,'########0.00') As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'9' As Type,'' As ToType,Voucherdetail.mno As Invno,Voucherdetail.mdate As Invdate,Len(Voucherdetail.mno) As Linv From Voucherdetail" & _
                        " INNER JOIN adjustvalue On Voucherdetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And Voucherdetail.dramount > (0) And adjustvalue.type = (9)"

            ' Same shape as the purchase branch, with codes 9 and 8.
            vTempAdj2 = "SELECT 'DBT-' + Debit.Creditno As SNo,Format(Debit.Creditdate,'dd/mm/yy') As Sdate,Format(Debit.Gross,'########0.00') As Gross" & _
                        ",Format((Debit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Debit.Gross-(Debit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'8' As Type,'' As ToType,Debit.Creditno As Invno,Debit.Creditdate As Invdate,Len(Debit.Creditno) As Linv From Debit" & _
                        " INNER JOIN adjustvalue On Debit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "' And adjustvalue.type = (8) "

            vTempAdj3 = "SELECT 'O-DBT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'8' As Type,'OpeningDR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "' And adjustvalue.type = (8)" & _
                        " And adjustvalue.Totype = 'OpeningDR' And openingbalance.dramount > (0) And openingbalance.type = 'Debit'"

            ' The extra "" pieces add nothing to the text, so this query is the same three-part
            ' UNION as the other branches.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then

            'Cdt-Credit-Note Passing Condition Is SALE-Sale/TOUT-TransferOut/O-DIST- Opening Distribution JRN-Journal

            vTempAdj1 = "SELECT 'SALE-' + Sale.Invno As SNo,Format(Sale.Invdate,'dd/mm/yy') As Sdate,Format(Sale.Gross,'########0.00') As Gross" & _
                        ",Format((Sale.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Sale.Gross-(Sale.paid-adjustvalue.amount)),'########0.00') As Dues" & _
                        ",Format(adjustvalue.amount,'########0.00') As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'3' As Type,'Distribution' As ToType,Sale.Invno As Invno,Sale.Invdate As Invdate,Len(Sale.Invno) As Linv From Sale" & _
                        " INNER JOIN adjustvalue On Sale.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution'"

            ' All four sources here share code 3, so Totype alone tells which table a tono refers
            ' to. Without the Totype test, a number that exists in two tables would be joined
            ' against both.
            vTempAdj2 = "SELECT 'TOUT-' + Transferout.Invno As SNo,Format(Transferout.Invdate,'dd/mm/yy') As Sdate,Format(Transferout.Gross,'########0.00') As Gross" & _
                        ",Format((Transferout.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferout.Gross-(Transferout.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'3' As Type,'TransferOut' As ToType,Transferout.Invno As Invno,Transferout.Invdate As Invdate,Len(Transferout.Invno) As Linv From Transferout" & _
                        " INNER JOIN adjustvalue On Transferout.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut'"

            ' On this side, opening balances are shown by their dramount.
            vTempAdj3 = "SELECT 'O-DIST-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'3' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (3) And adjustvalue.Totype = 'Opening'"

            ' Journal lines only appear when they have a debit amount above zero.
            vTempAdj4 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.dramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.dramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'3' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (3) And adjustvalue.Totype = 'Journal' And Journaldetail.dramount > (0)"

            ' Four parts; vTempAdj5 and vTempAdj6 are not used in this branch.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then

            'Dbt-Debit-Note Passing Condition Is PUR-Purchase/TIN-TransferIn/O-PUR-Opening Purchase

            vTempAdj1 = "SELECT 'PUR-' + Purchase.Sno As SNo,Format(Purchase.Sdate,'dd/mm/yy') As Sdate,Format(Purchase.Gross,'########0.00') As Gross" & _
                        ",Format((Purchase.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Purchase.Gross-(Purchase.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'11' As Type,'Purchase' As ToType,Purchase.Sno As Invno,Purchase.Sdate As Invdate,Len(Purchase.Sno) As Linv From Purchase" & _
                        " INNER JOIN adjustvalue On Purchase.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase'"

            ' Every debit-note source uses code 11, so the Totype values 'Purchase', 'TransferIn'
            ' and 'Opening' separate the tables.
            vTempAdj2 = "SELECT 'TIN-' + Transferin.Sno As SNo,Format(Transferin.Sdate,'dd/mm/yy') As Sdate,Format(Transferin.Gross,'########0.00') As Gross" & _
                        ",Format((Transferin.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferin.Gross-(Transferin.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'11' As Type,'TransferIn' As ToType,Transferin.Sno As Invno,Transferin.Sdate As Invdate,Len(Transferin.Sno) As Linv From Transferin" & _
                        " INNER JOIN adjustvalue on Transferin.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn'"

            ' Opening purchases are shown by cramount. Unlike the opening rows in the sale branch,
            ' there is no openingbalance.type or amount test.
            vTempAdj3 = "SELECT 'O-PUR-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'11' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (11) And adjustvalue.Totype = 'Opening'"

            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then

            'Mrt-Moneyreceipt Passing Condition Is O-Dist-Opening Distribution/Sale-Sale/TOUT-Transferout/JRN-Journal/MJRN-MJournal

            vTempAdj1 = "SELECT 'O-DIST-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'15' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (15) And adjustvalue.Totype = 'Opening'"

            ' Money receipts use code 15 for every source, with Totype naming the table.
            vTempAdj2 = "SELECT 'SALE-' + Sale.Invno As SNo,Format(Sale.Invdate,'dd/mm/yy') As Sdate,Format(Sale.Gross,'########0.00') As Gross" & _
                        ",Format((Sale.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Sale.Gross-(Sale.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00') As PreAdj" & _
                        ",Format(adjustvalue.amount,'########0.00') As Adj,'15' As Type,'Distribution' As ToType,Sale.Invno As Invno,Sale.Invdate As Invdate,Len(Sale.Invno) As Linv From Sale" & _
                        " INNER JOIN adjustvalue On Sale.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution'"

            ' Transfer-out rows use the same columns as sale rows, only from the Transferout
            ' table.
            vTempAdj3 = "SELECT 'TOUT-' + Transferout.Invno As SNo,Format(Transferout.Invdate,'dd/mm/yy') As Sdate,Format(Transferout.Gross,'########0.00') As Gross" & _
                        ",Format((Transferout.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferout.Gross-(Transferout.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'15' As Type,'TransferOut' As ToType,Transferout.Invno As Invno,Transferout.Invdate As Invdate,Len(Transferout.Invno) As Linv From Transferout" & _
                        " INNER JOIN adjustvalue On Transferout.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut'"

            ' Journal lines on this side use dramount and need it above zero.
            vTempAdj4 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.dramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.dramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'15' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (15) And adjustvalue.Totype = 'Journal' And Journaldetail.dramount > (0)"

            ' mJournaldetail is matched through Totype 'MJournal', so it never mixes with
            ' Journaldetail rows that share a number.
            vTempAdj5 = "SELECT 'MJRN-' + mJournaldetail.Mno As SNo,Format(mJournaldetail.mdate,'dd/mm/yy') As Sdate,Format(mJournaldetail.dramount,'########0.00') As Gross" & _
                        ",Format((mJournaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((mJournaldetail.dramount-(mJournaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'15' As Type,'MJournal' As ToType,mJournaldetail.mno As Invno,mJournaldetail.mdate As Invdate,Len(mJournaldetail.mno) As Linv From mJournaldetail" & _
                        " INNER JOIN adjustvalue On mJournaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (15) And adjustvalue.Totype = 'MJournal' And mJournaldetail.dramount > (0)"

            ' Five parts; vTempAdj6 is not used in this branch.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 & " UNION " & vTempAdj5 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then

            'Vhr - Voucher Passing Condition Is  O-PUR-Opening Purchase Pur-Purchase TIN-Transferin JRN-Journal

            vTempAdj1 = "SELECT 'O-PUR-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'4' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (4) And adjustvalue.Totype = 'Opening'"

            ' Vouchers use code 4 for every source, with Totype naming the table.
            vTempAdj2 = "SELECT 'PUR-' + Purchase.Sno As SNo,Format(Purchase.Sdate,'dd/mm/yy') As Sdate,Format(Purchase.Gross,'########0.00') As Gross" & _
                        ",Format((Purchase.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Purchase.Gross-(Purchase.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'4' As Type,'Purchase' As ToType,Purchase.Sno As Invno,Purchase.Sdate As Invdate,Len(Purchase.Sno) As Linv From Purchase" & _
                        " INNER JOIN adjustvalue On Purchase.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase'"

            ' Transfer-in rows use the same columns as purchase rows, only from the Transferin
            ' table.
            vTempAdj3 = "SELECT 'TIN-' + Transferin.Sno As SNo,Format(Transferin.Sdate,'dd/mm/yy') As Sdate,Format(Transferin.Gross,'########0.00') As Gross" & _
                        ",Format((Transferin.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferin.Gross-(Transferin.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'4' As Type,'TransferIn' As ToType,Transferin.Sno As Invno,Transferin.Sdate As Invdate,Len(Transferin.Sno) As Linv From Transferin" & _
                        " INNER JOIN adjustvalue On Transferin.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn'"

            ' On the voucher side, journal lines are read from cramount, where the credit-note and
            ' receipt branches read dramount.
            vTempAdj4 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.cramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.cramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'4' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (4) And adjustvalue.Totype = 'Journal' And Journaldetail.cramount > (0) "

            ' Four parts; vTempAdj5 and vTempAdj6 are not used in this branch.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then

            'Jrn - Journal Cr. Selection Passing Condition Is O-DIST-Opening Distribution Sale-Sale TOUT-Transferout DBT-Debit JRN-Journal VHR-Voucher

            vTempAdj1 = "SELECT 'O-DIST-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Opening'"

            ' All six sources of the journal credit selection use code 20 and are split only by
            ' Totype.
            vTempAdj2 = "SELECT 'SALE-' + Sale.Invno As SNo,Format(Sale.Invdate,'dd/mm/yy') As Sdate,Format(Sale.Gross,'########0.00') As Gross" & _
                        ",Format((Sale.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Sale.Gross-(Sale.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00') As PreAdj" & _
                        ",Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Distribution' As ToType,Sale.Invno As Invno,Sale.Invdate As Invdate,Len(Sale.Invno) As Linv From Sale" & _
                        " INNER JOIN adjustvalue On Sale.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution'"

            vTempAdj3 = "SELECT 'TOUT-' + Transferout.Invno As SNo,Format(Transferout.Invdate,'dd/mm/yy') As Sdate,Format(Transferout.Gross,'########0.00') As Gross" & _
                        ",Format((Transferout.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferout.Gross-(Transferout.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'TransferOut' As ToType,Transferout.Invno As Invno,Transferout.Invdate As Invdate,Len(Transferout.Invno) As Linv From Transferout" & _
                        " INNER JOIN adjustvalue On Transferout.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut'"

            ' Debit notes match on Totype 'DebitNote' and have no amount filter.
            vTempAdj4 = "SELECT 'DBT-' + Debit.Creditno As SNo,Format(Debit.Creditdate,'dd/mm/yy') As Sdate,Format(Debit.Gross,'########0.00') As Gross" & _
                        ",Format((Debit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Debit.Gross-(Debit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'DebitNote' As ToType,Debit.Creditno As Invno,Debit.Creditdate As Invdate,Len(Debit.Creditno) As Linv From Debit" & _
                        " INNER JOIN adjustvalue On Debit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'DebitNote'"


            ' Journal lines here need dramount above zero.
            vTempAdj5 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.dramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.dramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Journal' And Journaldetail.dramount > (0)"

            ' Voucher rows on the credit journal side show dramount and need it above zero, unlike
            ' the purchase branch's use of the same table.
            vTempAdj6 = "SELECT 'VHR-' + voucherdetail.Mno As SNo,Format(voucherdetail.mdate,'dd/mm/yy') As Sdate,Format(voucherdetail.dramount,'########0.00') As Gross" & _
                        ",Format((voucherdetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((voucherdetail.dramount-(voucherdetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Voucher' As ToType,voucherdetail.mno As Invno,voucherdetail.mdate As Invdate,Len(voucherdetail.mno) As Linv From voucherdetail" & _
                        " INNER JOIN adjustvalue On voucherdetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Voucher' And voucherdetail.dramount > (0)"

            ' Six parts, so all of vTempAdj1 to vTempAdj6 are used.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 & " UNION " & vTempAdj5 & " UNION " & vTempAdj6 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then

            'Jrn - Journal Selection Passing Condition Is  O-PUR- Opening Purchase O-CDT- Opening Credit PUR-Purchase TIN-Transferin JRN-Journal Cdt-
            'Credit Note

            vTempAdj1 = "SELECT 'O-PUR-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Purchase'"

            ' This SELECT and the one before it share code 21 and Totype 'OpeningCR'. They differ
            ' only by openingbalance.type, 'Purchase' against 'Credit', and by the 'O-PUR-' and
            ' 'O-CDT-' prefixes, which also keep UNION from merging them.
            vTempAdj2 = "SELECT 'O-CDT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Credit'"

            ' Purchase rows in the debit journal selection use code 21 with Totype 'Purchase'.
            vTempAdj3 = "SELECT 'PUR-' + Purchase.Sno As SNo,Format(Purchase.Sdate,'dd/mm/yy') As Sdate,Format(Purchase.Gross,'########0.00') As Gross" & _
                        ",Format((Purchase.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Purchase.Gross-(Purchase.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'Purchase' As ToType,Purchase.Sno As Invno,Purchase.Sdate As Invdate,Len(Purchase.Sno) As Linv From Purchase" & _
                        " INNER JOIN adjustvalue On Purchase.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase'"

            vTempAdj4 = "SELECT 'TIN-' + Transferin.Sno As SNo,Format(Transferin.Sdate,'dd/mm/yy') As Sdate,Format(Transferin.Gross,'########0.00') As Gross" & _
                        ",Format((Transferin.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferin.Gross-(Transferin.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'TransferIn' As ToType,Transferin.Sno As Invno,Transferin.Sdate As Invdate,Len(Transferin.Sno) As Linv From Transferin" & _
                        " INNER JOIN adjustvalue On Transferin.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn'"

            ' Journal lines on the debit side read cramount and need it above zero.
            vTempAdj5 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.cramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.cramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'Journal' And Journaldetail.cramount > (0) "

            ' Credit notes match on Totype 'CreditNote' and have no amount filter.
            vTempAdj6 = "SELECT 'CDT-' + Credit.Creditno As SNo,Format(Credit.Creditdate,'dd/mm/yy') As Sdate,Format(Credit.Gross,'########0.00') As Gross" & _
                        ",Format((Credit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Credit.Gross-(Credit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'CreditNote' As ToType,Credit.Creditno As Invno,Credit.Creditdate As Invdate,Len(Credit.Creditno) As Linv From Credit" & _
                        " INNER JOIN adjustvalue On Credit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'CreditNote'"


            ' Six parts, sorted by date, number length and number like every other branch.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 & " UNION " & vTempAdj5 & " UNION " & vTempAdj6 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then

            'mJrn - mJournal Cr. Selection Passing Condition Is O-DIST-Opening Distribution Sale-Sale TOUT-Transferout DBT-Debit JRN-Journal

            vTempAdj1 = "SELECT 'O-DIST-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.dramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.dramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Opening' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Opening'"

            ' This branch uses the same code 20 and the same Totype values as the journal credit
            ' branch. Only the fromno value separates the two, and there is no voucher part here.
            vTempAdj2 = "SELECT 'SALE-' + Sale.Invno As SNo,Format(Sale.Invdate,'dd/mm/yy') As Sdate,Format(Sale.Gross,'########0.00') As Gross" & _
                        ",Format((Sale.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Sale.Gross-(Sale.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00') As PreAdj" & _
                        ",Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Distribution' As ToType,Sale.Invno As Invno,Sale.Invdate As Invdate,Len(Sale.Invno) As Linv From Sale" & _
                        " INNER JOIN adjustvalue On Sale.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution'"

            vTempAdj3 = "SELECT 'TOUT-' + Transferout.Invno As SNo,Format(Transferout.Invdate,'dd/mm/yy') As Sdate,Format(Transferout.Gross,'########0.00') As Gross" & _
                        ",Format((Transferout.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferout.Gross-(Transferout.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'TransferOut' As ToType,Transferout.Invno As Invno,Transferout.Invdate As Invdate,Len(Transferout.Invno) As Linv From Transferout" & _
                        " INNER JOIN adjustvalue On Transferout.Invno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut'"

            vTempAdj4 = "SELECT 'DBT-' + Debit.Creditno As SNo,Format(Debit.Creditdate,'dd/mm/yy') As Sdate,Format(Debit.Gross,'########0.00') As Gross" & _
                        ",Format((Debit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Debit.Gross-(Debit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'DebitNote' As ToType,Debit.Creditno As Invno,Debit.Creditdate As Invdate,Len(Debit.Creditno) As Linv From Debit" & _
                        " INNER JOIN adjustvalue On Debit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'DebitNote'"

            vTempAdj5 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.dramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.dramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'20' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (20) And adjustvalue.Totype = 'Journal' And Journaldetail.dramount > (0)"

            ' Five parts; vTempAdj6 is not used in this branch.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 & " UNION " & vTempAdj5 _
                & " Order By Invdate,Linv,Invno"

        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then

            'mJrn - mJournal Selection Passing Condition Is  O-PUR- Opening Purchase O-CDT- Opening Credit PUR-Purchase TIN-Transferin JRN-Journal
            'Cdt- CREDIT NOTE

            vTempAdj1 = "SELECT 'O-PUR-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Purchase'"

            ' Same code 21 and the same six sources as the debit journal branch. Again, only
            ' fromno tells them apart.
            vTempAdj2 = "SELECT 'O-CDT-' + Openingbalance.no1 As SNo,Format(openingbalance.date,'dd/mm/yy') As Sdate,Format(openingbalance.cramount,'########0.00') As Gross" & _
                        ",Format((openingbalance.paid-adjustvalue.amount),'########0.00') As Paid,Format((openingbalance.cramount-(openingbalance.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'OpeningCR' As ToType,openingbalance.no1 As Invno,openingbalance.date As Invdate,Len(openingbalance.no1) As Linv From openingbalance" & _
                        " INNER JOIN adjustvalue On openingbalance.no1 = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'OpeningCR' And openingbalance.cramount > (0) And openingbalance.type = 'Credit'"

            vTempAdj3 = "SELECT 'PUR-' + Purchase.Sno As SNo,Format(Purchase.Sdate,'dd/mm/yy') As Sdate,Format(Purchase.Gross,'########0.00') As Gross" & _
                        ",Format((Purchase.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Purchase.Gross-(Purchase.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'Purchase' As ToType,Purchase.Sno As Invno,Purchase.Sdate As Invdate,Len(Purchase.Sno) As Linv From Purchase" & _
                        " INNER JOIN adjustvalue On Purchase.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase'"

            vTempAdj4 = "SELECT 'TIN-' + Transferin.Sno As SNo,Format(Transferin.Sdate,'dd/mm/yy') As Sdate,Format(Transferin.Gross,'########0.00') As Gross" & _
                        ",Format((Transferin.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Transferin.Gross-(Transferin.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'TransferIn' As ToType,Transferin.Sno As Invno,Transferin.Sdate As Invdate,Len(Transferin.Sno) As Linv From Transferin" & _
                        " INNER JOIN adjustvalue On Transferin.Sno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn'"

            vTempAdj5 = "SELECT 'JRN-' + Journaldetail.Mno As SNo,Format(Journaldetail.mdate,'dd/mm/yy') As Sdate,Format(Journaldetail.cramount,'########0.00') As Gross" & _
                        ",Format((Journaldetail.paid-adjustvalue.amount),'#######0.00') As Paid,Format((Journaldetail.cramount-(Journaldetail.paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'Journal' As ToType,Journaldetail.mno As Invno,Journaldetail.mdate As Invdate,Len(Journaldetail.mno) As Linv From Journaldetail" & _
                        " INNER JOIN adjustvalue On Journaldetail.mno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'Journal' And Journaldetail.cramount > (0) "

            vTempAdj6 = "SELECT 'CDT-' + Credit.Creditno As SNo,Format(Credit.Creditdate,'dd/mm/yy') As Sdate,Format(Credit.Gross,'########0.00') As Gross" & _
                        ",Format((Credit.paid-adjustvalue.amount),'########0.00') As Paid,Format((Credit.Gross-(Credit.Paid-adjustvalue.amount)),'########0.00') As Dues,Format(adjustvalue.amount,'########0.00')" & _
                        " As PreAdj,Format(adjustvalue.amount,'########0.00') As Adj,'21' As Type,'CreditNote' As ToType,Credit.Creditno As Invno,Credit.Creditdate As Invdate,Len(Credit.Creditno) As Linv From Credit" & _
                        " INNER JOIN adjustvalue On Credit.Creditno = adjustvalue.tono Where adjustvalue.fromno = '" & vSno & "'" & _
                        " And adjustvalue.type = (21) And adjustvalue.Totype = 'CreditNote'"

            ' Six parts, all of vTempAdj1 to vTempAdj6.
            vSql = "" & vTempAdj1 & "" & " UNION " & vTempAdj2 & "" & " UNION " & vTempAdj3 & " UNION " & vTempAdj4 & " UNION " & vTempAdj5 & " UNION " & vTempAdj6 _
                & " Order By Invdate,Linv,Invno"

        End If

        ' Setting Rows to 3 throws away data rows left from an earlier call. Row 1 is still an
        ' ordinary cell at this point, because FixedRows is 1.
        P_Tgt.Rows = 3
        P_Tgt.Cols = 6
        P_Tgt.FixedRows = 1
        P_Tgt.FixedCols = 0

        ' Row 0 gets identical text in every column so that the merge set up below joins it into
        ' one heading. Different text in any cell would break the merge at that point.
        P_Tgt.set_TextMatrix(0, 0, "***ADJUSTMENT DETAIL***")
        ' Widths are in twips. Column 0 is the widest because it carries prefixed numbers such as
        ' 'O-DIST-'.
        P_Tgt.set_ColWidth(0, 2000)
        ' Alignment 1 is left-centre, used for number and date. Alignment 7 is right-centre, used
        ' for the amount columns.
        P_Tgt.set_ColAlignment(0, 1)
        P_Tgt.set_ColAlignmentFixed(0, 1)

        P_Tgt.set_TextMatrix(0, 1, "***ADJUSTMENT DETAIL***")
        P_Tgt.set_ColWidth(1, 1100)
        P_Tgt.set_ColAlignment(1, 1)
        P_Tgt.set_ColAlignmentFixed(1, 1)

        P_Tgt.set_TextMatrix(0, 2, "***ADJUSTMENT DETAIL***")
        P_Tgt.set_ColWidth(2, 1200)
        P_Tgt.set_ColAlignment(2, 7)
        P_Tgt.set_ColAlignmentFixed(2, 7)

        P_Tgt.set_TextMatrix(0, 3, "***ADJUSTMENT DETAIL***")
        P_Tgt.set_ColWidth(3, 1200)
        P_Tgt.set_ColAlignment(3, 7)
        P_Tgt.set_ColAlignmentFixed(3, 7)

        P_Tgt.set_TextMatrix(0, 4, "***ADJUSTMENT DETAIL***")
        P_Tgt.set_ColWidth(4, 1200)
        P_Tgt.set_ColAlignment(4, 7)
        P_Tgt.set_ColAlignmentFixed(4, 7)

        P_Tgt.set_TextMatrix(0, 5, "***ADJUSTMENT DETAIL***")
        P_Tgt.set_ColWidth(5, 1200)
        P_Tgt.set_ColAlignment(5, 7)
        P_Tgt.set_ColAlignmentFixed(5, 7)

        ' Row 1 holds the captions. Their order must follow fields 0 to 5 of the query.
        P_Tgt.set_TextMatrix(1, 0, "INV NO")
        P_Tgt.set_ColWidth(0, 2000)
        P_Tgt.set_ColAlignment(0, 1)
        P_Tgt.set_ColAlignmentFixed(0, 1)

        P_Tgt.set_TextMatrix(1, 1, "INV DATE")
        P_Tgt.set_ColWidth(1, 1100)
        P_Tgt.set_ColAlignment(1, 1)
        P_Tgt.set_ColAlignmentFixed(1, 1)

        P_Tgt.set_TextMatrix(1, 2, "GROSS")
        P_Tgt.set_ColWidth(2, 1200)
        P_Tgt.set_ColAlignment(2, 7)
        P_Tgt.set_ColAlignmentFixed(2, 7)

        P_Tgt.set_TextMatrix(1, 3, "PAID")
        P_Tgt.set_ColWidth(3, 1200)
        P_Tgt.set_ColAlignment(3, 7)
        P_Tgt.set_ColAlignmentFixed(3, 7)

        P_Tgt.set_TextMatrix(1, 4, "DUES")
        P_Tgt.set_ColWidth(4, 1200)
        P_Tgt.set_ColAlignment(4, 7)
        P_Tgt.set_ColAlignmentFixed(4, 7)

        P_Tgt.set_TextMatrix(1, 5, "ADJ AMT")
        P_Tgt.set_ColWidth(5, 1200)
        P_Tgt.set_ColAlignment(5, 7)
        P_Tgt.set_ColAlignmentFixed(5, 7)


        ' Free merging joins adjacent cells with equal text, but only in rows whose MergeRow is
        ' True. Only row 0 is enabled, so equal neighbouring amounts in data rows stay separate.
        P_Tgt.MergeCells = MSHierarchicalFlexGridLib.MergeCellsSettings.flexMergeFree
        P_Tgt.set_MergeRow(0, True)
        ' This leaves two rows, the heading and the captions, so the first record is written at
        ' index 2.
        P_Tgt.Rows = P_Tgt.Rows - 1

        ' Row and Col choose the cell that the Cell properties act on. Row 1 is not fixed yet, so
        ' it is painted with the fixed colours to look like a heading. CellAlignment 4 centres the
        ' merged heading text.
        For mCol = 0 To P_Tgt.Cols - 1
            P_Tgt.Row = 0
            P_Tgt.Col = mCol
            P_Tgt.CellBackColor = P_Tgt.BackColorFixed
            P_Tgt.CellForeColor = P_Tgt.ForeColorFixed
            P_Tgt.CellAlignment = 4
            P_Tgt.Row = 1
            P_Tgt.Col = mCol
            P_Tgt.CellBackColor = P_Tgt.BackColorFixed
            P_Tgt.CellForeColor = P_Tgt.ForeColorFixed
        Next mCol

        ' The whole SQL text is built above; P_Sno reaches it only through the quote-doubled vSno.
        vTbl = P_Db.OpenRecordset("" & vSql & "")
        ' On a DAO dynaset, RecordCount counts only records accessed so far. Right after opening,
        ' it is zero for an empty result and non-zero otherwise, so it is used here only as an
        ' emptiness test, not as a total.
        mCnt = vTbl.RecordCount
        If mCnt > 0 Then

            Do While Not vTbl.EOF
                ' The current row count is the index of the row about to be added, so each record
                ' adds exactly one row at the bottom.
                mRow = P_Tgt.Rows
                P_Tgt.Rows = mRow + 1
                ' The query already formats the fields as text, so each cell shows the formatted
                ' string and not the raw number or date.
                P_Tgt.set_TextMatrix(mRow, 0, vTbl.Fields(0).Value)
                P_Tgt.set_TextMatrix(mRow, 1, vTbl.Fields(1).Value)
                P_Tgt.set_TextMatrix(mRow, 2, vTbl.Fields(2).Value)
                P_Tgt.set_TextMatrix(mRow, 3, vTbl.Fields(3).Value)
                P_Tgt.set_TextMatrix(mRow, 4, vTbl.Fields(4).Value)
                ' Field 5 is PreAdj, which holds the same adjustvalue.amount as Adj.
                P_Tgt.set_TextMatrix(mRow, 5, vTbl.Fields(5).Value)

                vTbl.MoveNext()
            Loop
            ' FixedRows must stay below Rows. With at least one data row, Rows is at least 3, so
            ' fixing the caption row keeps it on screen while the data scrolls.
            If P_Tgt.Rows > 2 Then
                P_Tgt.FixedRows = 2
            End If
            P_Tgt.Visible = True
        Else
            ' With no records, the grid keeps only its two heading rows and is hidden.
            P_Tgt.Visible = False
        End If
        ' Close runs on both paths, so the recordset is released whether or not any rows were
        ' found.
        vTbl.Close()

    End Function

End Module
