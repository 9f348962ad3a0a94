Imports ADODB

Imports AxMSHierarchicalFlexGridLib

Imports Microsoft.VisualBasic.Compatibility

Imports System.Data.OleDb

Imports System.Data

Imports System.Data.SqlTypes

Imports MSDATASRC
Imports MSHierarchicalFlexGridLib
Imports BODslNet
Imports ClsPmsReports

Imports System.DateTime
Imports JuliusBER
Imports System.Exception
Partial Public Class ReportEssNet


    'Function to write single balance row-column for comparative balance sheet
    Public Sub writeSingleBalance(ByVal myform As Object, ByVal singlebalance As Double, ByVal row As Integer, ByVal column As Integer, DuesAmt As Double)
        ' A positive balance is shown as debit and zero or negative as credit. The cell always
        ' shows the magnitude with the suffix.
        Dim drcrShort As String = ""
        Dim curBalance As Double = 0
        If singlebalance > 0 Then
            singlebalance = singlebalance
            drcrShort = "Dr."
        Else
            ' Negating makes a credit magnitude positive, so -1500 is written as "1500.00Cr.".
            ' Zero also lands here and shows as "0.00Cr.".
            singlebalance = (singlebalance) * (-1)
            drcrShort = "Cr."

        End If


        ' Row and Col must be set before CellFontBold, because bold applies to the grid's current
        ' cell and not to the TextMatrix target. myform is late bound, so it must expose an
        ' MSHFlexGrid1 member.
        myform.MSHFlexGrid1.Row = row
        myform.MSHFlexGrid1.Col = column
        myform.MSHFlexGrid1.CellFontBold = True
        ' The format gives at least one integer digit, exactly two decimals and no thousands
        ' separator.
        myform.MSHFlexGrid1.TextMatrix(row, column) = Format(Val(singlebalance), "###############0.00") & drcrShort
        ' The second figure goes into the next column of the same row.
        column = column + 1
        myform.MSHFlexGrid1.Row = row
        myform.MSHFlexGrid1.Col = column
        myform.MSHFlexGrid1.CellFontBold = True
        ' The dues are taken from the magnitude, not the signed balance, and the first figure's
        ' suffix is reused unless the dues exceed the magnitude, when the side flips. For -1500
        ' with DuesAmt 200 the two cells read "1500.00Cr." and "1300.00Cr.".
        curBalance = singlebalance - DuesAmt
        If curBalance < 0 Then
            curBalance = curBalance * (-1)
            drcrShort = If(drcrShort = "Dr.", "Cr.", "Dr.")
        End If
        myform.MSHFlexGrid1.TextMatrix(row, column) = Format(curBalance, "###############0.00") & drcrShort


    End Sub

    ''' <summary>
    ''' Returns one account's balance at the start of closingDate. It takes the opening balance,
    ''' adds debits and subtracts credits dated from the company's yearfrom through the day before
    ''' closingDate. A positive result is a debit, as writeSingleBalance expects. For example, a
    ''' 1000 debit opening, 500 of sales and a 300 money credit give 1200. includeSale and
    ''' includeTransferOut count only when equal to 1.
    ''' </summary>
    Public Function ReturnBalanceSingleLedger(accountCode As Long, closingDate As Date, connectionString As String, Optional includeSale As Integer = 1, Optional includeTransferOut As Integer = 1) As Double
        ' A run-time error is not trapped here, so it stops the calculation and reaches the
        ' caller instead of leaving a total at zero.
        On Error GoTo 0

        Dim rsMoneyCredit As DataTable
        Dim rsMoneyDebit As DataTable
        Dim rsVoucherCredit As DataTable
        Dim rsVoucherDebit As DataTable
        Dim rsJournalCredit As DataTable
        Dim rsJournalDebit As DataTable
        Dim rsFooterCredit As DataTable
        Dim rsFooterDebit As DataTable
        Dim rsMJournalCredit As DataTable
        Dim rsMJournalDebit As DataTable
        Dim dtPartyInfo As New DataTable
        Dim dtcompany As New DataTable
        Dim totalMoneyCredit As Double
        Dim totalMoneyDebit As Double
        Dim totalVoucherDebit As Double
        Dim totalVoucherCredit As Double
        Dim totalJournalDebit As Double
        Dim totalJournalCredit As Double
        Dim totalFooterDebit As Double
        Dim totalFooterCredit As Double
        Dim totalMJournalDebit As Double
        Dim totalMJournalCredit As Double
        Dim totalCredit As Double
        Dim totalDebit As Double
        Dim totalSale As Double
        Dim totalTransferOut As Double
        Dim totalPurchase As Double
        Dim totalTransferIn As Double
        Dim totalPurchaseActual As Double
        Dim totalPurchaseActualTransferIn As Double
        Dim totalPurchaseActualOther As Double
        Dim totalSaleActual As Double
        Dim totalSaleActualTransferOut As Double
        Dim totalSaleActualCredit As Double
        Dim accounttype As Integer
        Dim totalTransactionBalance As Double
        Dim strSQL As String = String.Empty
        ' An unknown account returns 0 here; a failed query raises in pmsFillDataTable.
        dtPartyInfo = pmsFillDataTable("SELECT accounttype, dropening, cropening FROM party WHERE pcode=" & accountCode, connectionString)
        If dtPartyInfo.Rows.Count = 0 Then
            Return 0
        End If
        ' Only the first company row is read, and its yearfrom is the start of the summed range.
        dtcompany = pmsFillDataTable("SELECT yearfrom FROM company", connectionString)
        If dtcompany.Rows.Count = 0 Then
            Return 0
        End If


        accounttype = Val(dtPartyInfo.Rows(0).Item("accounttype"))
        ' BETWEEN includes both ends, so stopping at the day before keeps entries dated on
        ' closingDate itself out of the balance.
        Dim dateBefore As Date = closingDate.AddDays(-1)
        Dim strDateFrom As Date = dtcompany.Rows(0).Item("yearfrom")
        ' Debit opening minus credit opening keeps the debit-positive sign used throughout.
        totalTransactionBalance = Val(dtPartyInfo.Rows(0).Item("dropening")) - Val(dtPartyInfo.Rows(0).Item("cropening"))

        strSQL = "SELECT SUM((quantity+quantityfree) * purchaserate) AS openingStockValue FROM prodstockopening"
        Dim openingStockValues As DataTable = pmsFillDataTable(strSQL, connectionString)
        ' The stock query runs for every account, but its value is added only for account 4.
        If accountCode = 4 AndAlso openingStockValues.Rows.Count > 0 Then
            ' SUM over no rows yields one NULL row. So each total is taken only when it is not
            ' DBNull, and otherwise stays zero.
            If IsDBNull(openingStockValues.Rows(0).Item("openingStockValue")) = False Then

                totalTransactionBalance = totalTransactionBalance + Val(openingStockValues.Rows(0).Item("openingStockValue"))
            End If
        End If

        ' When the year starts on or after closingDate there is no range to sum, and dateBefore
        ' would fall before strDateFrom. Only the opening figure is returned.
        If (strDateFrom >= closingDate) Then
            Return totalTransactionBalance
        End If


        ' Account types 1 and 2 collect this party's own sales, purchases, transfers and notes,
        ' filtered by pcode. Every other type goes through the fixed account codes below instead.
        If accounttype = 1 Or accounttype = 2 Then

            If includeSale = 1 Then
                ' The # delimiters with MM-dd-yyyy form Access date literals, which Access reads
                ' month first.
                strSQL = "SELECT SUM(sale.gross) AS totalSale FROM sale WHERE invdate BETWEEN " _
                & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                & "pcode=" & accountCode
                Dim dtcomp As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtcomp.Rows.Count > 0 Then
                    If IsDBNull(dtcomp.Rows(0).Item("totalSale")) = False Then
                        totalSale = Val(dtcomp.Rows(0).Item("totalSale"))
                    End If
                End If
            End If
            If includeTransferOut = 1 Then
                ' Only transfers flagged postinginaccount are counted, as with transfers in and
                ' the notes below.
                strSQL = "SELECT SUM(transferout.gross) AS totalTransferOut FROM transferout WHERE invdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "postinginaccount=True AND pcode=" & accountCode
                Dim dtcomp As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtcomp.Rows.Count > 0 Then
                    If IsDBNull(dtcomp.Rows(0).Item("totalTransferOut")) = False Then
                        totalTransferOut = Val(dtcomp.Rows(0).Item("totalTransferOut"))
                    End If
                End If
            End If
            ' Purchases and transfers in are subtracted as credits in the final sum, while sales
            ' and transfers out are added as debits.
            strSQL = "SELECT SUM(purchase.invamt) AS totalPurchase FROM purchase WHERE sdate BETWEEN " _
             & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
             & "pcode=" & accountCode
            Dim dtpurch As DataTable = pmsFillDataTable(strSQL, connectionString)
            If dtpurch.Rows.Count > 0 Then
                If IsDBNull(dtpurch.Rows(0).Item("totalPurchase")) = False Then
                    totalPurchase = Val(dtpurch.Rows(0).Item("totalPurchase"))
                End If
            End If

            strSQL = "SELECT SUM(transferin.invamt) AS totalTransferIn FROM transferin WHERE sdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "postinginaccount=True AND pcode=" & accountCode
            Dim dtTIn As DataTable = pmsFillDataTable(strSQL, connectionString)
            If dtTIn.Rows.Count > 0 Then
                If IsDBNull(dtTIn.Rows(0).Item("totalTransferIn")) = False Then
                    totalTransferIn = Val(dtTIn.Rows(0).Item("totalTransferIn"))
                End If
            End If
            '********partywisecredit and debit calculation starts here*********
            strSQL = "SELECT SUM(credit.gross) AS totalCredit FROM credit WHERE creditdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "pcode=" & accountCode & " AND postinginaccount=True"
            Dim dtCr As DataTable = pmsFillDataTable(strSQL, connectionString)
            If dtCr.Rows.Count > 0 Then
                If IsDBNull(dtCr.Rows(0).Item("totalCredit")) = False Then
                    totalCredit = Val(dtCr.Rows(0).Item("totalCredit"))
                End If
            End If

            ' The debit table's date column is also named creditdate. Debit notes are added and
            ' credit notes subtracted.
            strSQL = "SELECT SUM(debit.gross) AS totalDebit FROM debit WHERE creditdate BETWEEN " _
                 & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                 & "postinginaccount=True AND pcode=" & accountCode
            Dim dtDr As DataTable = pmsFillDataTable(strSQL, connectionString)
            If dtDr.Rows.Count > 0 Then
                If IsDBNull(dtDr.Rows(0).Item("totalDebit")) = False Then
                    totalDebit = Val(dtDr.Rows(0).Item("totalDebit"))
                End If
            End If
            '********partywisecredit and debit calculation ends here***
        Else
            ' These branches match on accountCode, not accounttype. None of them filter by pcode,
            ' so each sums the whole table for the range.
            If accountCode = 2 Then '*********actual raw purchase calculation starts here******
                strSQL = "SELECT SUM(total+exciseamt+kotamt-proddis) AS totalPurchaseActual FROM purchase WHERE sdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "#"
                Dim dtpurchas As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtpurchas.Rows.Count > 0 Then
                    If IsDBNull(dtpurchas.Rows(0).Item("totalPurchaseActual")) = False Then
                        totalPurchaseActual = Val(dtpurchas.Rows(0).Item("totalPurchaseActual"))
                    End If
                End If
                '*********actual raw purchase calculation ends here*********
                '*********actual rawtransferin calculation starts here*********
                strSQL = "SELECT SUM(total+exciseamt+kotamt-proddis) AS totalPurchaseActualTransferIn FROM transferin WHERE sdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                    & "postinginaccount=True"
                Dim dtpurchTin As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtpurchTin.Rows.Count > 0 Then
                    If IsDBNull(dtpurchTin.Rows(0).Item("totalPurchaseActualTransferIn")) = False Then
                        totalPurchaseActualTransferIn = Val(dtpurchTin.Rows(0).Item("totalPurchaseActualTransferIn"))
                    End If
                End If
            End If
            '*********actual rawtransferin calculation ends here*********
            If accountCode = 6 Then '*********actual other purchase calculation starts here*********
                ' For account 6, debit notes net of discount and purchase otheradj are combined
                ' into one figure that is subtracted.
                strSQL = "SELECT SUM(amount-lessdiscount) AS totalPurchaseActualOther FROM debit WHERE creditdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                    & "postinginaccount=True"
                Dim dtpurchOth As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtpurchOth.Rows.Count > 0 Then
                    If IsDBNull(dtpurchOth.Rows(0).Item("totalPurchaseActualOther")) = False Then
                        totalPurchaseActualOther = Val(dtpurchOth.Rows(0).Item("totalPurchaseActualOther"))
                    End If
                End If
                '*********actual rawpurchase adjustment calculation starts here*********
                strSQL = "SELECT SUM(otheradj) AS totalPurchaseActualOther FROM purchase WHERE sdate BETWEEN " _
                & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "#"
                ' The alias is reused so the adjustment adds onto the debit-note total instead of
                ' replacing it.
                Dim dtpurOth As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtpurOth.Rows.Count > 0 Then
                    If IsDBNull(dtpurOth.Rows(0).Item("totalPurchaseActualOther")) = False Then
                        totalPurchaseActualOther = totalPurchaseActualOther + Val(dtpurOth.Rows(0).Item("totalPurchaseActualOther"))
                    End If
                End If
                '*********actual raw purchase adjustment calculation ends here*********
            End If '*********actual other purchase calculation ends here******
            ' For account 7, credit note amounts net of discount are added on the debit side.
            If accountCode = 7 Then

                '*********actual other sale adjustment calculation starts here*********
                strSQL = "SELECT SUM(amount-lessdiscount) AS totalSaleActualCredit FROM credit WHERE creditdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                    & "postinginaccount=True"
                Dim dtsaleOth As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtsaleOth.Rows.Count > 0 Then
                    If IsDBNull(dtsaleOth.Rows(0).Item("totalSaleActualCredit")) = False Then
                        totalSaleActualCredit = Val(dtsaleOth.Rows(0).Item("totalSaleActualCredit"))
                    End If
                End If
                '*********actual other sale adjustment calculation ends here********* 
            End If
            ' For account 3, sales and transfers out net of product-wise discount are subtracted
            ' as credits.
            If accountCode = 3 Then
                '*********actual raw sale calculation starts here******
                strSQL = "SELECT SUM(total-prodwisediscount) AS totalSaleActual FROM sale WHERE invdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "#"
                Dim dtSale As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtSale.Rows.Count > 0 Then
                    If IsDBNull(dtSale.Rows(0).Item("totalSaleActual")) = False Then
                        totalSaleActual = Val(dtSale.Rows(0).Item("totalSaleActual"))
                    End If
                End If
                '*********actual raw sale calculation ends here*********
                '*********actual transferout calculation starts here*********
                strSQL = "SELECT SUM(total-prodwisediscount) AS totalSaleActualTransferOut FROM transferout WHERE invdate BETWEEN " _
                    & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                    & "postinginaccount=True"
                Dim dtSaleTout As DataTable = pmsFillDataTable(strSQL, connectionString)
                If dtSaleTout.Rows.Count > 0 Then
                    If IsDBNull(dtSaleTout.Rows(0).Item("totalSaleActualTransferOut")) = False Then
                        totalSaleActualTransferOut = Val(dtSaleTout.Rows(0).Item("totalSaleActualTransferOut"))
                    End If
                End If
                '*********actual transferout calculation ends here*********
            End If


        End If
        '***********transactionwise moneypv voucher journalpv manualjournalpv footerpv credit and debit calculation getting start*********
        strSQL = "SELECT SUM(cramount) AS totalMoneyCredit FROM moneydetail LEFT JOIN [money] ON moneydetail.mno=[money].mno WHERE money.mdate BETWEEN " _
        & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
        & "moneydetail.pcode=" & accountCode
        ' The money, voucher, journal and manual journal queries filter on the header's mdate.
        ' Detail rows with no matching header fail the BETWEEN and are not counted, despite the
        ' LEFT JOIN. These queries run for every account type.
        rsMoneyCredit = pmsFillDataTable(strSQL, connectionString)
        If rsMoneyCredit.Rows.Count > 0 Then
            If IsDBNull(rsMoneyCredit.Rows(0).Item("totalMoneyCredit")) = False Then
                totalMoneyCredit = Val(rsMoneyCredit.Rows(0).Item("totalMoneyCredit"))
            End If
        End If
        strSQL = "SELECT SUM(dramount) AS totalMoneyDebit FROM moneydetail LEFT JOIN [money] ON moneydetail.mno=[money].mno WHERE money.mdate BETWEEN " _
        & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
        & "moneydetail.pcode=" & accountCode
        rsMoneyDebit = pmsFillDataTable(strSQL, connectionString)
        If rsMoneyDebit.Rows.Count > 0 Then
            If IsDBNull(rsMoneyDebit.Rows(0).Item("totalMoneyDebit")) = False Then
                totalMoneyDebit = Val(rsMoneyDebit.Rows(0).Item("totalMoneyDebit"))
            End If
        End If
        strSQL = "SELECT SUM(cramount) AS totalVoucherCredit FROM voucherdetail LEFT JOIN voucher ON voucherdetail.mno=voucher.mno WHERE voucher.mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "voucherdetail.pcode=" & accountCode
        rsVoucherCredit = pmsFillDataTable(strSQL, connectionString)
        If rsVoucherCredit.Rows.Count > 0 Then
            If IsDBNull(rsVoucherCredit.Rows(0).Item("totalVoucherCredit")) = False Then
                totalVoucherCredit = Val(rsVoucherCredit.Rows(0).Item("totalVoucherCredit"))
            End If
        End If
        strSQL = "SELECT SUM(dramount) AS totalVoucherDebit FROM voucherdetail LEFT JOIN voucher ON voucherdetail.mno=voucher.mno WHERE voucher.mdate BETWEEN " _
                     & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                     & "voucherdetail.pcode=" & accountCode
        rsVoucherDebit = pmsFillDataTable(strSQL, connectionString)
        If rsVoucherDebit.Rows.Count > 0 Then
            If IsDBNull(rsVoucherDebit.Rows(0).Item("totalVoucherDebit")) = False Then
                totalVoucherDebit = Val(rsVoucherDebit.Rows(0).Item("totalVoucherDebit"))
            End If
        End If
        strSQL = "SELECT SUM(cramount) AS totalJournalCredit FROM journaldetail LEFT JOIN journal ON journaldetail.mno=journal.mno WHERE journal.mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "journaldetail.pcode=" & accountCode
        rsJournalCredit = pmsFillDataTable(strSQL, connectionString)
        If rsJournalCredit.Rows.Count > 0 Then
            If IsDBNull(rsJournalCredit.Rows(0).Item("totalJournalCredit")) = False Then
                totalJournalCredit = Val(rsJournalCredit.Rows(0).Item("totalJournalCredit"))
            End If
        End If
        strSQL = "SELECT SUM(dramount) AS totalJournalDebit FROM journaldetail LEFT JOIN journal ON journaldetail.mno=journal.mno WHERE journal.mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "journaldetail.pcode=" & accountCode
        rsJournalDebit = pmsFillDataTable(strSQL, connectionString)
        If rsJournalDebit.Rows.Count > 0 Then
            If IsDBNull(rsJournalDebit.Rows(0).Item("totalJournalDebit")) = False Then
                totalJournalDebit = Val(rsJournalDebit.Rows(0).Item("totalJournalDebit"))
            End If
        End If
        strSQL = "SELECT SUM(cramount) AS totalFooterCredit FROM footerdetail WHERE mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "footerdetail.pcode=" & accountCode
        ' footerdetail carries its own mdate, so no header join is needed.
        rsFooterCredit = pmsFillDataTable(strSQL, connectionString)
        If rsFooterCredit.Rows.Count > 0 Then
            If IsDBNull(rsFooterCredit.Rows(0).Item("totalFooterCredit")) = False Then
                totalFooterCredit = Val(rsFooterCredit.Rows(0).Item("totalFooterCredit"))
            End If
        End If
        strSQL = "SELECT SUM(dramount) AS totalFooterDebit FROM footerdetail WHERE mdate BETWEEN " _
                & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
                & "footerdetail.pcode=" & accountCode
        rsFooterDebit = pmsFillDataTable(strSQL, connectionString)
        If rsFooterDebit.Rows.Count > 0 Then
            If IsDBNull(rsFooterDebit.Rows(0).Item("totalFooterDebit")) = False Then
                totalFooterDebit = Val(rsFooterDebit.Rows(0).Item("totalFooterDebit"))
            End If
        End If
        strSQL = "SELECT SUM(cramount) AS totalManualJournalCredit FROM mjournaldetail LEFT JOIN mjournal ON mjournaldetail.mno=mjournal.mno WHERE mjournal.mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "mjournaldetail.pcode=" & accountCode
        ' The alias totalManualJournalCredit must match the name read below, even though the
        ' variable is named differently.
        rsMJournalCredit = pmsFillDataTable(strSQL, connectionString)
        If rsMJournalCredit.Rows.Count > 0 Then
            If IsDBNull(rsMJournalCredit.Rows(0).Item("totalManualJournalCredit")) = False Then
                totalMJournalCredit = Val(rsMJournalCredit.Rows(0).Item("totalManualJournalCredit"))
            End If
        End If
        strSQL = "SELECT SUM(dramount) AS totalManualJournalDebit FROM mjournaldetail LEFT JOIN mjournal ON mjournaldetail.mno=mjournal.mno WHERE mjournal.mdate BETWEEN " _
              & "#" & Format(strDateFrom, "MM-dd-yyyy") & "# AND #" & Format(dateBefore, "MM-dd-yyyy") & "# AND " _
              & "mjournaldetail.pcode=" & accountCode
        rsMJournalDebit = pmsFillDataTable(strSQL, connectionString)
        If rsMJournalDebit.Rows.Count > 0 Then
            If IsDBNull(rsMJournalDebit.Rows(0).Item("totalManualJournalDebit")) = False Then
                totalMJournalDebit = Val(rsMJournalDebit.Rows(0).Item("totalManualJournalDebit"))
            End If
        End If


        '***************transactionwise moneypv voucher journalpv manualjournalpv footerpv ends here

        '*********receipt less payment & sale less purchase calculation starts here************
        ReturnBalanceSingleLedger = totalMoneyDebit + totalVoucherDebit + totalJournalDebit +
           totalFooterDebit + totalMJournalDebit + totalSale + totalTransferOut + totalTransactionBalance + totalDebit + totalPurchaseActual + totalPurchaseActualTransferIn + totalSaleActualCredit - (totalMoneyCredit +
          totalVoucherCredit + totalJournalCredit + totalFooterCredit + totalMJournalCredit + totalPurchase + totalTransferIn + totalSaleActualTransferOut + totalSaleActual + totalCredit + totalPurchaseActualOther)
        '*********transaction wise balance ends here
    End Function
    ''' <summary>
    ''' Runs Query and returns its rows in a new DataTable.
    ''' </summary>
    Public Function pmsFillDataTable(ByVal Query As String, Optional ConnectionString As String = "") As DataTable
        ' In VB a Nothing string compares equal to "", so both null and empty fall back to
        ' ADOStrcnn.
        If ConnectionString = "" Or IsNothing(ConnectionString) = True Then
            ConnectionString = ADOStrcnn
        End If
        Dim dt As New DataTable

        Try

            ' The Using blocks close the reader, command and connection even when Load throws.
            Using conn As New OleDbConnection(ConnectionString)
                conn.Open()
                Using comm As New OleDbCommand(Query, conn)
                    Using rdr As OleDbDataReader = comm.ExecuteReader()
                        dt.Load(rdr)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
        ' A failed connection or query is passed on to the caller, so it is not taken for a
        ' table with no rows.
        Return dt
    End Function

End Class
