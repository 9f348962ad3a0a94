Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Fills the grid dg on myform with a stock ledger for every product of the company numbered
    ''' Val(P_Rtype), covering the days from cdt1 to cdt2. myform is late-bound and must expose
    ''' lblGSTR, text, show and dg. For each product it writes a header row with the opening stock,
    ''' one row per movement with a running balance, and a bold Total row, each product separated by
    ''' blank rows.
    ''' </summary>
    Public Sub ar_StockLedgerProductCompany_Mfg_G160921(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_Rtype As String, ByVal CompanyName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' With On Error Resume Next in force, a failing statement is skipped and execution
        ' continues with the next one. A failed query, a missing column or a DBNull in arithmetic
        ' therefore leaves that cell blank or that sum unchanged instead of stopping the report.
        ' When the failing statement is an If condition, execution resumes with the first
        ' statement inside its block.
        On Error Resume Next
        Dim rc As String

        Dim cn As New System.Data.OleDb.OleDbConnection
        cn.ConnectionString = constring
        cn.Open()

        ' cn1 is opened from common.ADOStrcnn, and its only use is the sale header lookup.
        Dim cn1 As New System.Data.OleDb.OleDbConnection
        cn1.ConnectionString = common.ADOStrcnn
        cn1.Open()

        Dim da As New System.Data.OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim FontNew As Font
        Dim iros_rows As Integer
        Dim iros_cols As Integer
        Dim Templist As New ArrayList

        Dim dtpurchase As New DataTable
        Dim dtCredit As New DataTable
        Dim dtProduct As New DataTable
        Dim dtTranIn As New DataTable
        Dim dtsurplus As New DataTable
        Dim dtHold As New DataTable
        Dim dtSale As New DataTable
        Dim dtSample As New DataTable
        Dim dtTransOut As New DataTable
        Dim dtDebit As New DataTable
        Dim dtBreak As New DataTable
        Dim dtShortage As New DataTable
        Dim dtprin As New DataTable
        Dim dtprout As New DataTable

        Dim d1 As Double = 0.0
        Dim d2 As Double = 0.0
        Dim n As Double = 0.0
        Dim sqlstring As String
        Dim bodtmain As Integer = 0
        Dim iopeningstock As Double = 0.0
        Dim pn1 As Double = 0.0
        Dim qtysum As Object
        Dim o As Object

        Dim sql As Object

        Dim pm As String = CompanyName
        ' The form is shown before the rows are built, so it is already on screen while the
        ' progress bar runs.
        myform.lblGSTR.Text = "Stock Ledger of - " + pm + " From " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        myform.text = "Stock Ledger Company"
        myform.show()
        Dim c_sdate1 As Date

        ' dtMain is passed ByVal, so this new table replaces only the local reference. The caller
        ' sees it only through the grid's DataSource.
        dtMain = Nothing
        dtMain = New DataTable()

        ' Rows are filled by column index, so the order here is a contract with every dr(n) below.
        ' Index 0 is Date, 1 No, 2 Party Name and 3 BatchName. Indexes 4 to 7 are the inward
        ' quantities, 8 to 11 the outward quantities, 12 Rate, 13 Balance and 14 Amt. Inserting a
        ' column shifts all of them.
        dtMain.Columns.Add(New DataColumn("Date", GetType(String)))

        dtMain.Columns.Add(New DataColumn("No", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Party Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BatchName", GetType(String)))
        dtMain.Columns.Add(New DataColumn("In Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Free_1", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rpl", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Total_1", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Out Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Free", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Repl", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Total", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rate", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Balance", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Amt", GetType(String)))
        JK_ShowProgressbar("Stock Ledger Company", "Preparing...", myform, 0, 0, "")

        Dim st1 As String
        Dim st As String = ""

        ' InStr is 1-based and Substring is 0-based, and "Database Password=" is 18 characters
        ' long. pw + 17 is therefore the first character after the "=". If the key starts at
        ' position 10, the password starts at index 27. Everything from there to the end of the
        ' string is taken, so this relies on the password being the final entry. st stays "" when
        ' the key is absent.
        Dim pw As Integer = InStr(constring, "Database Password=", CompareMethod.Text)
        If pw > 0 Then
            st = constring.Substring(pw + 17)
        End If

        ' The companion database name is derived from cn's file name: everything after the last
        ' backslash, with every "PMSM" removed and the rest lower-cased, prefixed with "pms".
        ' Example: C:\data\PMSMabc.mdb gives pmsabc.mdb.
        st1 = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        Dim dbnamepass As String = "pms" + st1.ToUpper.Replace("PMSM", "").ToLower

        Dim c_pno1 As String
        Dim sstring As Object
        sstring = 0
        If (P_Rtype = "0") Then
            ' A table named as [; PWD=...;DATABASE=...].table is read, through Jet's inline
            ' external-database syntax, from the database dbnamepass opened with password st.
            ' Tables without that prefix, such as party, processing and the product lookup below,
            ' come from cn's own database. Val(P_Rtype) gives the company number, and 0 for text
            ' that does not start with a number.
            o = "select product.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].[product]  where company=" & Val(P_Rtype) & " order by pname"
        Else
            o = "select product.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].[product]  where company=" & Val(P_Rtype) & " order by pname"
        End If

        da.SelectCommand = New OleDbCommand(o, cn)
        da.Fill(dtProduct)

        ' A blank first row separates the column headers from the first product.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        For Row3 As Integer = 0 To dtProduct.Rows.Count - 1

            ' A True result from JK_ReSetProgressbar ends the product loop here, and the rows
            ' built so far are still bound and styled below.
            If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...") = True Then Exit For
            c_pno1 = ""
            ' c_pno1 holds the product number as text and is placed unquoted into the queries
            ' below, so pno1 must be numeric.
            c_pno1 = dtProduct.Rows(Row3)("pno1")

            ' Jet reads #...# date literals month first, so Mid rearranges the text of cdt1 from
            ' dd/MM/yyyy into MM-dd-yyyy: 05/03/2021 becomes #03-05-2021#. This needs cdt1 and
            ' cdt2 to convert to ten-character, day-first text. Between includes both end days.
            ' Str turns the product number into text with a leading space for positive values,
            ' which LTrim and RTrim remove: 42 becomes " 42", then "42". Each query in this run
            ' loads, for this product only, the detail lines of one document type whose header
            ' date falls in the range.
            Sqlstring = "Select purchasedetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].purchasedetail where (sno In (Select purchase.sno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & _
            "# And #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) And pno1=" & LTrim(RTrim(Str(c_pno1))) & ") order by sno"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtpurchase = New DataTable
            da.Fill(dtpurchase)

            ' Only credit lines with status 'F' are counted. The debit query below uses the same
            ' filter.
            Sqlstring = "Select creditdetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].creditdetail where ((creditno In " & _
            "(Select credit.creditno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].credit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# And " & _
            "#" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) And pno1=" & LTrim(RTrim(Str(c_pno1))) & " And status='F'))"

            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtCredit = New DataTable
            da.Fill(dtCredit)

            ' Transfers in, samples and transfers out are counted only when their header has
            ' postinginreport set.
            Sqlstring = "select transferindetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferindetail where (sno in (select transferin.sno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferin where (sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ") order by sno"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtTranIn = New DataTable
            da.Fill(dtTranIn)

            Sqlstring = "select surplusdetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].surplusdetail where (invno in (select surplus.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].surplus where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtsurplus = New DataTable
            da.Fill(dtsurplus)

            Sqlstring = "select holddetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].holddetail where (invno in (select hold.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].hold where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtHold = New DataTable
            da.Fill(dtHold)

            Sqlstring = "select saledetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].saledetail where (invno in (select sale.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].sale where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")order by invno"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtSale = New DataTable
            da.Fill(dtSale)

            Sqlstring = "select sampledetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].sampledetail where (invno in (select sample.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].sample where (invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtSample = New DataTable
            da.Fill(dtSample)

            Sqlstring = "select transferoutdetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferoutdetail where (invno in (select transferout.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferout where (invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtTransOut = New DataTable
            da.Fill(dtTransOut)

            Sqlstring = "select debitdetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].debitdetail where ((creditno in (select debit.creditno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].debit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & " and status='F'))"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtDebit = New DataTable
            da.Fill(dtDebit)

            Sqlstring = "select breakagedetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].breakagedetail where (invno in (select breakage.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].breakage where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtBreak = New DataTable
            da.Fill(dtBreak)

            Sqlstring = "select shortagedetail.* from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].shortagedetail where (invno in (select shortage.invno from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].shortage where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(c_pno1))) & ")"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtShortage = New DataTable
            da.Fill(dtShortage)

            Sqlstring = "select processingindetail.* from  processingindetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#)) and inpno1=" & LTrim(RTrim(Str(c_pno1))) & ") order by processingname"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtprin = New DataTable
            da.Fill(dtprin)

            Sqlstring = "select processingoutdetail.* from processingoutdetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#)) and outpno1=" & LTrim(RTrim(Str(c_pno1))) & ") order by processingname"
            da.SelectCommand = New OleDbCommand(Sqlstring, cn)
            dtprout = New DataTable
            da.Fill(dtprout)

            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)

            ' The product name comes from the product table of cn's own database. When pno1 is not
            ' found there, the row shows only the number. The same row also carries the Opening
            ' label and quantity.
            sql = "Select * from product where pno1 =  " & c_pno1 & ""
            Dim dtprod As New DataTable
            dtprod = New DataTable
            da.SelectCommand = New OleDbCommand(sql, cn)
            da.Fill(dtprod)
            If dtprod.Rows.Count <> 0 Then
                dr(2) = "Product:" & dtprod.Rows(0)("pname") & "  -  " & dtprod.Rows(0)("pno1")
            Else
                dr(2) = LTrim(RTrim(Str(c_pno1)))
            End If
            ' Templist queues cell styles as "row:column:code" text and applies them once the grid
            ' is bound. The row index is taken right after the row is added, so it is that row's
            ' position in dtMain, and the bound grid shows the rows in the same order. Example:
            ' "3:2:Y" gives cell (3, 2) a yellow background.
            Templist.Add(dtMain.Rows.Count - 1 & ":2:" & ("Y"))
            dr(3) = "Opening"
            ' The running balance for the product starts from the result of ReturnOpeningStock_Mfg
            ' for cdt1. Every movement row below adds to or subtracts from it.
            iopeningstock = ReturnOpeningStock_Mfg(c_pno1, cdt1)
            If iopeningstock <> 0 Then
                ' The format keeps at least one and at most four decimals: 12 gives 12.0, 12.5
                ' gives 12.5 and 3.14159 gives 3.1416.
                dr(4) = Format(iopeningstock, "########0.0###")
            Else
                dr(4) = 0
                iopeningstock = 0
            End If
            ' The days are walked one at a time from cdt1 to cdt2, both included. On each day the
            ' blocks run in a fixed order: purchase, credit, processing-out, transfer-in and
            ' surplus, then sale, sample, processing-in, transfer-out, debit, hold, breakage and
            ' shortage. Within a day, the Balance column therefore follows that order, with the
            ' inward blocks before the outward ones. If cdt1 is after cdt2, no movement lines
            ' appear and the Total row carries the opening stock as its balance.
            c_sdate1 = cdt1
            Dim rstring As Object
            rstring = 0
            ' From here on, dr always points at the last row of dtMain, which is still empty. Each
            ' movement writes into it and then appends a fresh one. The empty row left after a
            ' product's last movement stays blank and separates the movement lines from the Total
            ' row added after the day loop.
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            While (c_sdate1 <= cdt2)
                ' Inside the day loop, a True result skips the rest of the report and goes straight
                ' to closing the progress bar and the connections.
                If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...") = True Then GoTo CloseReport
                For row As Integer = 0 To dtpurchase.Rows.Count - 1
                    sql = "Select * from purchase where sno =  '" & dtpurchase.Rows(row)("sno") & "'"
                    Dim dtpurchase2 As New DataTable
                    dtpurchase2 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtpurchase2)
                    If dtpurchase2.Rows.Count <> 0 Then
                        ' Only lines whose header date equals the day being walked are written
                        ' now. The others are skipped here and met again on their own day. Dates
                        ' are compared as whole values, so a header date must carry no time of day
                        ' to match any day. The header is fetched again for every detail line on
                        ' every day, so the number of queries grows with days times lines.
                        If Not dtpurchase2.Rows(0)("sdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Purchase" & "-" & LTrim(Str(dtpurchase.Rows(row)("sno")))

                        sql = "Select * from party where pcode =  " & dtpurchase2.Rows(0)("pcode") & ""
                        Dim dtpur As New DataTable
                        dtpur = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtpur)
                        If dtpur.Rows.Count <> 0 Then
                            dr(2) = dtpur.Rows(0)("pname")
                        End If

                        dr(3) = dtpurchase.Rows(row)("batchno")
                        dr(4) = Format(dtpurchase.Rows(row)("qtybilled"), "#########0.0###")

                        ' A whole free quantity is shown as stored, and a fractional one is
                        ' formatted. 2 stays 2 instead of becoming 2.0, 2.5 shows as 2.5, and
                        ' 0.33333 shows as 0.3333.
                        If Int(dtpurchase.Rows(row)("qtyfree")) <> dtpurchase.Rows(row)("qtyfree") Then
                            dr(5) = Format(dtpurchase.Rows(row)("qtyfree"), "########0.0###")
                        Else
                            dr(5) = dtpurchase.Rows(row)("qtyfree")
                        End If
                        dr(6) = dtpurchase.Rows(row)("qtyrepl")

                        dr(7) = Format(dtpurchase.Rows(row)("qtybilled") + dtpurchase.Rows(row)("qtyfree") + dtpurchase.Rows(row)("qtyrepl"), "########0.0###")

                        dr(12) = DecimalUpto24Num(dtpurchase.Rows(row)("purchaserate"))
                        ' The balance takes billed, free and replacement quantities together. The
                        ' per-product totals keep them apart: rstring holds billed, sstring free
                        ' and pn1 replacement.
                        iopeningstock = iopeningstock + dtpurchase.Rows(row)("qtybilled") + dtpurchase.Rows(row)("qtyfree") + dtpurchase.Rows(row)("qtyrepl")
                        rstring = rstring + dtpurchase.Rows(row)("qtybilled")
                        sstring = sstring + dtpurchase.Rows(row)("qtyfree")
                        pn1 = pn1 + dtpurchase.Rows(row)("qtyrepl")
                        dr(13) = iopeningstock
                        ' Amount values only the billed quantity: 10 billed plus 2 free at rate
                        ' 4.5 gives 45.00.
                        dr(14) = Format(dtpurchase.Rows(row)("qtybilled") * dtpurchase.Rows(row)("purchaserate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                For row As Integer = 0 To dtCredit.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].credit where creditno =  '" & dtCredit.Rows(row)("creditno") & "'"
                    Dim dtcredit2 As New DataTable
                    dtcredit2 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtcredit2)
                    If dtcredit2.Rows.Count <> 0 Then
                        If Not dtcredit2.Rows(0)("creditdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Credit" & "-" & LTrim(Str(dtCredit.Rows(row)("creditno")))

                        sql = "Select * from party where pcode =  " & dtcredit2.Rows(0)("pcode") & ""
                        Dim dtparty1 = New DataTable
                        dtparty1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtparty1)
                        If dtparty1.Rows.Count <> 0 Then
                            dr(2) = dtparty1.Rows(0)("pname")
                        End If

                        dr(3) = dtCredit.Rows(row)("batchno")
                        dr(4) = dtCredit.Rows(row)("quantity")
                        If Int(dtCredit.Rows(row)("quantityfree")) <> dtCredit.Rows(row)("quantityfree") Then
                            dr(5) = Format(dtCredit.Rows(row)("quantityfree"), "########0.0###")
                        Else
                            dr(5) = dtCredit.Rows(row)("quantityfree")
                        End If
                        dr(7) = Format(dtCredit.Rows(row)("quantity") + dtCredit.Rows(row)("quantityfree"), "########0.0###")
                        iopeningstock = iopeningstock + dtCredit.Rows(row)("quantity") + dtCredit.Rows(row)("quantityfree")
                        rstring = rstring + dtCredit.Rows(row)("quantity")
                        sstring = sstring + dtCredit.Rows(row)("quantityfree")
                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtCredit.Rows(row)("quantity") * dtCredit.Rows(row)("rate1"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                ' Lines keyed on outpno1 count as inward here: they raise the balance, fill the In
                ' columns and add to the In Qty total only. The inpno1 lines of dtprin do the
                ' opposite further down.
                For ro As Integer = 0 To dtprout.Rows.Count - 1
                    sql = "Select * from processing where processingname =  '" & dtprout.Rows(ro)("processingname") & "'"
                    Dim dtprocessout1 = New DataTable
                    dtprocessout1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtprocessout1)
                    If dtprocessout1.Rows.Count <> 0 Then
                        If Not dtprocessout1.Rows(0)("dateofprocessing") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "PrOut-" & LTrim(dtprout.Rows(ro)("processingname"))
                        dr(3) = dtprout.Rows(ro)("batchno")
                        dr(4) = Format(dtprout.Rows(ro)("outpno1qty"), "########0.0###")
                        dr(7) = Format(dtprout.Rows(ro)("outpno1qty"), "########0.0###")
                        iopeningstock = iopeningstock + dtprout.Rows(ro)("outpno1qty")
                        rstring = rstring + dtprout.Rows(ro)("outpno1qty")
                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtprout.Rows(ro)("outpno1qty") * dtprout.Rows(ro)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    End If
                Next

                For row As Integer = 0 To dtTranIn.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferin where sno =  '" & dtTranIn.Rows(row)("sno") & "'"
                    Dim dtTransferin1 = New DataTable
                    dtTransferin1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtTransferin1)
                    If dtTransferin1.Rows.Count <> 0 Then
                        If Not dtTransferin1.Rows(0)("sdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "TransIn" & "-" & LTrim(Str(dtTranIn.Rows(row)("sno")))

                        sql = "Select * from party where pcode =  " & dtTransferin1.Rows(0)("pcode") & ""
                        Dim dtparty = New DataTable
                        dtparty = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtparty)
                        If dtparty.Rows.Count <> 0 Then
                            dr(2) = dtparty.Rows(0)("pname")
                        End If

                        dr(3) = dtTranIn.Rows(row)("batchno")
                        dr(4) = Format(dtTranIn.Rows(row)("qtybilled"), "########0.0###")
                        If Int(dtTranIn.Rows(row)("qtyfree")) <> dtTranIn.Rows(row)("qtyfree") Then
                            dr(5) = Format(dtTranIn.Rows(row)("qtyfree"), "########0.0###")
                        Else
                            dr(5) = dtTranIn.Rows(row)("qtyfree")
                        End If
                        dr(6) = dtTranIn.Rows(row)("qtyrepl")
                        qtysum = dtTranIn.Rows(row)("qtybilled") + dtTranIn.Rows(row)("qtyfree") + dtTranIn.Rows(row)("qtyrepl")
                        dr(7) = Format(qtysum, "########0.0###")
                        dr(12) = DecimalUpto24Num(dtTranIn.Rows(row)("purchaserate"))
                        iopeningstock = iopeningstock + qtysum
                        rstring = rstring + dtTranIn.Rows(row)("qtybilled")
                        sstring = sstring + dtTranIn.Rows(row)("qtyfree")
                        pn1 = pn1 + dtTranIn.Rows(row)("qtyrepl")
                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtTranIn.Rows(row)("qtybilled") * dtTranIn.Rows(row)("purchaserate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                For row As Integer = 0 To dtsurplus.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].surplus where invno =  '" & dtsurplus.Rows(row)("invno") & "'"
                    Dim dtsurplus1 = New DataTable
                    dtsurplus1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtsurplus1)
                    If dtsurplus1.Rows.Count <> 0 Then
                        If Not dtsurplus1.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If

                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Surplus-" & LTrim(Str(dtsurplus.Rows(row)("invno")))
                        dr(3) = dtsurplus.Rows(row)("batchno")
                        dr(4) = Format(dtsurplus.Rows(row)("quantity"), "########0.0###")
                        If Int(dtsurplus.Rows(row)("freequantity")) <> dtsurplus.Rows(row)("freequantity") Then
                            dr(5) = Format(dtsurplus.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(5) = dtsurplus.Rows(row)("freequantity")
                        End If
                        dr(7) = Format(dtsurplus.Rows(row)("quantity") + dtsurplus.Rows(row)("freequantity"), "########0.0###")
                        rstring = rstring + dtsurplus.Rows(row)("quantity")
                        sstring = sstring + dtsurplus.Rows(row)("freequantity")
                        iopeningstock = iopeningstock + dtsurplus.Rows(row)("quantity") + dtsurplus.Rows(row)("freequantity")
                        dr(12) = DecimalUpto24Num(dtsurplus.Rows(row)("rate"))
                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtsurplus.Rows(row)("quantity") * dtsurplus.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...") = True Then GoTo CloseReport

                For row As Integer = 0 To dtSale.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].sale where invno =  '" & dtSale.Rows(row)("invno") & "'"
                    Dim dtsale2 As New DataTable
                    dtsale2 = New DataTable
                    ' The sale header is read through cn1, while every other lookup uses cn.
                    da.SelectCommand = New OleDbCommand(sql, cn1)
                    da.Fill(dtsale2)
                    If dtsale2.Rows.Count <> 0 Then
                        If Not dtsale2.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If

                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Dist.-" & dtSale.Rows(row)("invno")

                        sql = "Select * from party where pcode =  " & dtsale2.Rows(0)("pcode") & ""
                        Dim dtparty1 = New DataTable
                        dtparty1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtparty1)
                        If dtparty1.Rows.Count <> 0 Then
                            dr(2) = dtparty1.Rows(0)("pname")
                        End If

                        dr(3) = dtSale.Rows(row)("batchno")
                        dr(8) = Format(dtSale.Rows(row)("quantity"), "########0.0###")
                        If Int(dtSale.Rows(row)("freequantity")) <> dtSale.Rows(row)("freequantity") Then
                            dr(9) = Format(dtSale.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtSale.Rows(row)("freequantity")
                        End If
                        dr(10) = dtSale.Rows(row)("repqty")
                        dr(11) = Format(dtSale.Rows(row)("quantity") + dtSale.Rows(row)("freequantity") + dtSale.Rows(row)("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dtSale.Rows(row)("rate"))
                        d1 = d1 + dtSale.Rows(row)("quantity")
                        d2 = d2 + dtSale.Rows(row)("freequantity")
                        n = n + dtSale.Rows(row)("repqty")
                        ' Outward lines lower the balance by quantity, free and replacement
                        ' quantities. They feed the Out totals: d1 quantity, d2 free and n
                        ' replacement.
                        iopeningstock = iopeningstock - dtSale.Rows(row)("quantity") - dtSale.Rows(row)("freequantity") - dtSale.Rows(row)("repqty")
                        dr(13) = Format(iopeningstock, "#########0.0###")
                        dr(14) = Format(dtSale.Rows(row)("quantity") * dtSale.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    End If
                Next
                If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...") = True Then GoTo CloseReport
                For row As Integer = 0 To dtSample.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].sample where invno =  '" & dtSample.Rows(row)("invno") & "'"
                    Dim dtSample2 As New DataTable
                    dtSample2 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtSample2)
                    If dtSample2.Rows.Count <> 0 Then
                        If Not dtSample2.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Sample" & "-" & LTrim(Str(dtSample.Rows(row)("invno")))

                        sql = "Select * from party where pcode =  " & dtSample2.Rows(0)("pcode") & ""
                        Dim dtSamparty1 = New DataTable
                        dtSamparty1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtSamparty1)
                        If dtSamparty1.Rows.Count <> 0 Then
                            dr(2) = dtSamparty1.Rows(0)("pname")
                        End If

                        dr(3) = dtSample.Rows(row)("batchno")
                        dr(8) = Format(dtSample.Rows(row)("quantity"), "########0.0###")
                        If Int(dtSample.Rows(row)("freequantity")) <> dtSample.Rows(row)("freequantity") Then
                            dr(9) = Format(dtSample.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtSample.Rows(row)("freequantity")
                        End If
                        dr(10) = dtSample.Rows(row)("repqty")
                        dr(11) = Format(dtSample.Rows(row)("quantity") + dtSample.Rows(row)("freequantity") + dtSample.Rows(row)("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dtSample.Rows(row)("rate"))
                        d1 = d1 + dtSample.Rows(row)("quantity")
                        d2 = d2 + dtSample.Rows(row)("freequantity")
                        n = n + dtSample.Rows(row)("repqty")
                        iopeningstock = iopeningstock - dtSample.Rows(row)("quantity") - dtSample.Rows(row)("freequantity") - dtSample.Rows(row)("repqty")
                        dr(13) = Format(iopeningstock, "#########0.0###")
                        dr(14) = Format(dtSample.Rows(row)("quantity") * dtSample.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next
                ' Lines keyed on inpno1 count as outward: the quantity lowers the balance and is
                ' added only to the Out Qty total d1, with no free or replacement part.
                For ro As Integer = 0 To dtprin.Rows.Count - 1
                    sql = "Select * from processing where processingname =  '" & dtprin.Rows(ro)("processingname") & "'"
                    Dim dtprdess = New DataTable
                    dtprdess = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtprdess)
                    If dtprdess.Rows.Count <> 0 Then

                        If Not dtprdess.Rows(0)("dateofprocessing") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "PrIn-" & LTrim(dtprin.Rows(ro)("processingname"))

                        dr(3) = dtprin.Rows(ro)("batchno")
                        dr(8) = Format(dtprin.Rows(ro)("inpno1qty"), "########0.0###")
                        dr(11) = Format(dtprin.Rows(ro)("inpno1qty"), "########0.0###")
                        iopeningstock = iopeningstock - dtprin.Rows(ro)("inpno1qty")
                        d1 = d1 + dtprin.Rows(ro)("inpno1qty")
                        dr(13) = Format(iopeningstock, "#########0.0###")
                        dr(14) = Format(dtprin.Rows(ro)("inpno1qty") * dtprin.Rows(ro)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                For row As Integer = 0 To dtTransOut.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].transferout where invno =  '" & dtTransOut.Rows(row)("invno") & "'"
                    Dim dttransout1 = New DataTable
                    dttransout1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dttransout1)
                    If dttransout1.Rows.Count <> 0 Then
                        If Not dttransout1.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")

                        ' The transfer-out label starts with toutreportword from the first
                        ' parameter row. It is read again for every matching line.
                        sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].parameter"
                        Dim dtpara1 = New DataTable
                        dtpara1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtpara1)
                        Dim g_paraT1 As String = ""
                        If dtpara1.Rows.Count <> 0 Then
                            g_paraT1 = dtpara1.Rows(0)("toutreportword")
                        End If

                        dr(1) = g_paraT1 & "-" & LTrim(Str(dtTransOut.Rows(row)("invno")))


                        sql = "Select * from party where pcode =  " & dttransout1.Rows(0)("pcode") & ""
                        Dim dttransoutparty1 = New DataTable
                        dttransoutparty1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dttransoutparty1)
                        If dttransoutparty1.Rows.Count <> 0 Then
                            dr(2) = dttransoutparty1.Rows(0)("pname")
                        End If

                        dr(3) = dtTransOut.Rows(row)("batchno")
                        dr(8) = dtTransOut.Rows(row)("quantity")
                        If Int(dtTransOut.Rows(row)("freequantity")) <> dtTransOut.Rows(row)("freequantity") Then
                            dr(9) = Format(dtTransOut.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtTransOut.Rows(row)("freequantity")
                        End If
                        dr(10) = dtTransOut.Rows(row)("repqty")
                        dr(11) = Format(dtTransOut.Rows(row)("quantity") + dtTransOut.Rows(row)("freequantity") + dtTransOut.Rows(row)("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dtTransOut.Rows(row)("rate"))
                        d1 = d1 + dtTransOut.Rows(row)("quantity")
                        d2 = d2 + dtTransOut.Rows(row)("freequantity")
                        n = n + dtTransOut.Rows(row)("repqty")
                        iopeningstock = iopeningstock - dtTransOut.Rows(row)("quantity") - dtTransOut.Rows(row)("freequantity") - dtTransOut.Rows(row)("repqty")
                        dr(13) = Format(iopeningstock, "#########0.0###")
                        dr(14) = Format(dtTransOut.Rows(row)("quantity") * dtTransOut.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                For row As Integer = 0 To dtDebit.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].debit where creditno =  '" & dtDebit.Rows(row)("creditno") & "'"
                    Dim dtdebit2 As New DataTable
                    dtdebit2 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtdebit2)
                    If dtdebit2.Rows.Count <> 0 Then
                        If Not dtdebit2.Rows(0)("creditdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Debit" & "-" & LTrim(Str(dtDebit.Rows(row)("creditno")))

                        sql = "Select * from party where pcode =  " & dtdebit2.Rows(0)("pcode") & ""
                        Dim dtDebitparty1 = New DataTable
                        dtDebitparty1 = New DataTable
                        da.SelectCommand = New OleDbCommand(sql, cn)
                        da.Fill(dtDebitparty1)
                        If dtDebitparty1.Rows.Count <> 0 Then
                            dr(2) = dtDebitparty1.Rows(0)("pname")
                        End If

                        dr(3) = dtDebit.Rows(row)("batchno")
                        dr(8) = Format(dtDebit.Rows(row)("quantity"), "########0.0###")

                        If Int(dtDebit.Rows(row)("quantityfree")) <> dtDebit.Rows(row)("quantityfree") Then
                            dr(9) = Format(dtDebit.Rows(row)("quantityfree"), "########0.0###")
                        Else
                            dr(9) = dtDebit.Rows(row)("quantityfree")
                        End If
                        dr(11) = Format(dtDebit.Rows(row)("quantity") + dtDebit.Rows(row)("quantityfree"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dtDebit.Rows(row)("rate1"))
                        iopeningstock = iopeningstock - dtDebit.Rows(row)("quantity") - dtDebit.Rows(row)("quantityfree")
                        d1 = d1 + dtDebit.Rows(row)("quantity")
                        d2 = d2 + dtDebit.Rows(row)("quantityfree")
                        dr(13) = Format(iopeningstock, "#########0.0###")
                        dr(14) = Format(dtDebit.Rows(row)("quantity") * dtDebit.Rows(row)("rate1"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                For row As Integer = 0 To dtHold.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].hold where invno =  '" & dtHold.Rows(row)("invno") & "'"
                    Dim dtHoldclose1 = New DataTable
                    dtHoldclose1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtHoldclose1)
                    If dtHoldclose1.Rows.Count <> 0 Then
                        If Not dtHoldclose1.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Hold" & "-" & LTrim(Str(dtHold.Rows(row)("invno")))

                        dr(3) = dtHold.Rows(row)("batchno")
                        dr(8) = Format(dtHold.Rows(row)("quantity"), "########0.0###")

                        If Int(dtHold.Rows(row)("freequantity")) <> dtHold.Rows(row)("freequantity") Then
                            dr(9) = Format(dtHold.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtHold.Rows(row)("freequantity")
                        End If

                        dr(11) = Format(dtHold.Rows(row)("quantity") + dtHold.Rows(row)("freequantity"), "########0.0###")
                        d1 = d1 + dtHold.Rows(row)("quantity")
                        d2 = d2 + dtHold.Rows(row)("freequantity")
                        iopeningstock = iopeningstock - dtHold.Rows(row)("quantity") - dtHold.Rows(row)("freequantity")
                        dr(12) = DecimalUpto24Num(dtHold.Rows(row)("rate"))

                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtHold.Rows(row)("quantity") * dtHold.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...") = True Then GoTo CloseReport
                For row As Integer = 0 To dtBreak.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].breakage where invno =  '" & dtBreak.Rows(row)("invno") & "'"
                    Dim dtbreak1 = New DataTable
                    dtbreak1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtbreak1)
                    If dtbreak1.Rows.Count <> 0 Then
                        If Not dtbreak1.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Breakage" & "-" & LTrim(Str(dtBreak.Rows(row)("invno")))
                        dr(3) = dtBreak.Rows(row)("batchno")
                        dr(8) = Format(dtBreak.Rows(row)("quantity"), "########0.0###")
                        If Int(dtBreak.Rows(row)("freequantity")) <> dtBreak.Rows(row)("freequantity") Then
                            dr(9) = Format(dtBreak.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtBreak.Rows(row)("freequantity")
                        End If
                        dr(11) = Format(dtBreak.Rows(row)("quantity") + dtBreak.Rows(row)("freequantity"), "########0.0###")
                        d1 = d1 + dtBreak.Rows(row)("quantity")
                        d2 = d2 + dtBreak.Rows(row)("freequantity")
                        iopeningstock = iopeningstock - dtBreak.Rows(row)("quantity") - dtBreak.Rows(row)("freequantity")

                        dr(12) = DecimalUpto24Num(dtBreak.Rows(row)("rate"))

                        dr(13) = Format(iopeningstock, "#########0.0###")

                        dr(14) = Format(dtBreak.Rows(row)("quantity") * dtBreak.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)

                    Else
                    End If
                Next

                For row As Integer = 0 To dtShortage.Rows.Count - 1
                    sql = "Select * from [; PWD=" & st & ";DATABASE=" & dbnamepass & "].shortage where invno =  '" & dtShortage.Rows(row)("invno") & "'"

                    Dim dtshortage1 = New DataTable
                    dtshortage1 = New DataTable
                    da.SelectCommand = New OleDbCommand(sql, cn)
                    da.Fill(dtshortage1)
                    If dtshortage1.Rows.Count <> 0 Then
                        If Not dtshortage1.Rows(0)("invdate") = c_sdate1 Then
                            Continue For
                        End If
                        dr(0) = Format(c_sdate1, "dd/MM/yy")
                        dr(1) = "Shortage" & "-" & LTrim(Str(dtShortage.Rows(row)("invno")))

                        dr(3) = dtShortage.Rows(row)("batchno")
                        dr(8) = dtShortage.Rows(row)("quantity")
                        If Int(dtShortage.Rows(row)("freequantity")) <> dtShortage.Rows(row)("freequantity") Then
                            dr(9) = Format(dtShortage.Rows(row)("freequantity"), "########0.0###")
                        Else
                            dr(9) = dtShortage.Rows(row)("freequantity")
                        End If
                        dr(11) = dtShortage.Rows(row)("quantity") + dtShortage.Rows(row)("freequantity")
                        d1 = d1 + dtShortage.Rows(row)("quantity")
                        d2 = d2 + dtShortage.Rows(row)("freequantity")
                        iopeningstock = iopeningstock - dtShortage.Rows(row)("quantity") - dtShortage.Rows(row)("freequantity")
                        dr(12) = DecimalUpto24Num(dtShortage.Rows(row)("rate"))
                        dr(13) = Format(iopeningstock, "########0.0###")
                        dr(14) = Format(dtShortage.Rows(row)("quantity") * dtShortage.Rows(row)("rate"), "########0.00")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    Else
                    End If
                Next

                c_sdate1 = c_sdate1.AddDays(1)
            End While
            ' On the Total row, the In and Out columns carry the product's summed quantities and
            ' Balance carries the closing stock. Example: opening 100, a purchase of 10 billed and
            ' 2 free, and a sale of 5 with 1 free give In 10, 2, total 12, Out 5, 1, total 6, and
            ' a balance of 106.
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)


            dr(2) = "Total"
            Templist.Add(dtMain.Rows.Count - 1 & ":2:" & ("B"))

            dr(4) = Format(rstring, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":4:" & ("B"))

            dr(5) = Format(sstring, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":5:" & ("B"))

            dr(6) = Format(pn1, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":6:" & ("B"))

            dr(7) = Format(rstring + sstring + pn1, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":7:" & ("B"))

            dr(8) = Format(d1, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":8:" & ("B"))

            dr(9) = Format(d2, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":9:" & ("B"))

            dr(10) = Format(n, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":10:" & ("B"))

            dr(11) = Format(d1 + d2 + n, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":11:" & ("B"))

            dr(13) = Format(iopeningstock, "########0.0###")
            Templist.Add(dtMain.Rows.Count - 1 & ":13:" & ("B"))

            ' These accumulators are declared outside the product loop, so without this reset each
            ' product's totals and balance would carry on from the previous product. rstring needs
            ' no reset here because it is set back to 0 before each product's day loop starts.
            rstring = 0
            sstring = 0
            pn1 = 0
            n = 0
            iopeningstock = 0
            d2 = 0
            d1 = 0
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
        Next

        ' A final blank row follows the last product's totals.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)

        ' Clearing DataSource first makes the grid regenerate its columns from dtMain, so
        ' dg.Columns(i) below matches dtMain column i.
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain

        myform.dg.Columns(0).Width = 90
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 200
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(8).Width = 100
        myform.dg.Columns(9).Width = 100
        myform.dg.Columns(10).Width = 100
        myform.dg.Columns(11).Width = 100
        myform.dg.Columns(12).Width = 100
        myform.dg.Columns(13).Width = 100

        ' Text columns 0 to 3 are left-aligned. Quantity, rate, balance and amount columns, along
        ' with their header cells, are right-aligned so the numbers line up.
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Styles are applied only after binding, because the rows they target exist in the grid
        ' only from then on. Binding the grid again builds new rows without these cell styles.
        Dim FontBold As New Font("Tahoma", 8, FontStyle.Bold)
        Dim FontItalic As New Font("Tahoma", 8, FontStyle.Italic)
        While (bodtmain <= Templist.Count - 1)
            rc = Templist.Item(bodtmain).ToString
            Dim biller() = rc.Split(":")
            iros_rows = Val(biller(0))
            iros_cols = Val(biller(1))
            FontNew = FontBold
            If biller(2) = "BY" Then
                FontNew = FontBold
                myform.dg.Rows(iros_rows).Cells(iros_cols).Style.font = FontNew
                myform.dg.Rows(iros_rows).Cells(iros_cols).Style.backcolor = Color.Yellow
            ElseIf biller(2) = "B" Then
                FontNew = FontBold
                myform.dg.Rows(iros_rows).Cells(iros_cols).Style.font = FontNew
            ElseIf biller(2) = "Y" Then
                myform.dg.Rows(iros_rows).Cells(iros_cols).Style.backcolor = Color.Yellow

            ElseIf biller(2) = "I" Then
                FontNew = FontItalic
                myform.dg.Rows(iros_rows).Cells(iros_cols).Style.font = FontNew
            End If
            bodtmain = bodtmain + 1
        End While


        JK_CloseProgressbar()
CloseReport:
        dtMain.Dispose()
        dtpurchase.Dispose()
        dtCredit.Dispose()
        dtProduct.Dispose()
        dtTranIn.Dispose()
        dtsurplus.Dispose()
        dtShortage.Dispose()
        dtBreak.Dispose()
        dtDebit.Dispose()
        dtTransOut.Dispose()
        dtHold.Dispose()
        dtSale.Dispose()
        dtSample.Dispose()
        dtprout.Dispose()
        dtprin.Dispose()
        cn.Close()
        cn1.Close()
    End Sub


End Class
