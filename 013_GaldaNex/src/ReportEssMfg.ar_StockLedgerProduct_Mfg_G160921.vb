Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Builds the single-product stock ledger into myform.dg. The form is late bound and must
    ''' expose lblGSTR, text, show and dg. P_Rtype carries the product number (pno1). The date range
    ''' is read from JK_ModCommonForAll.cdt1/cdt2 for the day loop and from the text values
    ''' cdt1/cdt2 for the SQL filters, so both pairs must describe the same range.
    ''' </summary>
    Public Sub ar_StockLedgerProduct_Mfg_G160921(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_Rtype As Object, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_RtypeName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)
        ' With this in force, any failing statement is skipped and the next one runs. A query that
        ' fails leaves its table empty and the report is still shown with those rows missing. The
        ' connection close at the end is still reached.
        On Error Resume Next
        Dim cnnstring As New OleDbConnection
        cnnstring.ConnectionString = constring
        cnnstring.Open()

        Dim daMIS As New OleDbDataAdapter
        Dim dsMIS As New DataTable
        Dim drLooped As DataRow
        Dim newFont As Font

        Dim newisrowbold As New ArrayList
        Dim RowsGrandTotalHeader As String = ""

        Dim dtStockprocessingin As New DataTable
        Dim dtStockprocessingout As New DataTable
        Dim dtStockprocessingout1 As New DataTable
        Dim dtStockpurchase As New DataTable
        Dim dtStockcdt As New DataTable
        Dim dtStocksurplus As New DataTable
        Dim dtStockhold As New DataTable
        Dim dtStocktin As New DataTable
        Dim dtStocksale As New DataTable
        Dim dtStocksrt As New DataTable
        Dim dtStockdbt As New DataTable
        Dim dtStocktout As New DataTable
        Dim dtStocktoutrt As New DataTable
        Dim dtStockrpin As New DataTable
        Dim dtStockrpout As New DataTable
        Dim dtStockchallan As New DataTable
        Dim dtStockpack As New DataTable
        Dim dtStockschallan As New DataTable
        Dim dtStocksample As New DataTable
        Dim dtStockbreak As New DataTable
        Dim dtStockshort As New DataTable
        Dim dtStockreturn As New DataTable
        Dim dtStockconv As New DataTable
        Dim dtStockprocessingin2 As New DataTable
        Dim dtStocktout1 As New DataTable
        Dim dtStockprocessingout2 As New DataTable
        Dim dtStockprocessingout3 As New DataTable
        Dim dtStocksample1 As New DataTable
        Dim dtStockpack1 As New DataTable
        ' Every filter below compares pno1 with this value.
        Dim P_Pno As Long = CLng(P_Rtype)
        Dim tempdatefrm As Date
        Dim W_DateFrom As Date
        Dim W_DateTo As Date
        Dim diff As New TimeSpan
        Dim totqty As Object

        Dim P_stockitem As Object = P_RtypeName
        Dim pinQTY As Double = 0
        Dim pfreeQty As Double = 0
        Dim pReplQTY As Double = 0
        Dim pOUTQTY As Double = 0
        Dim pFreeOutQTY As Double = 0
        Dim pReplOUTQTY As Double = 0
        Dim BalQTY As Double = 0

        myform.lblGSTR.Text = "Stock Single Ledger For " & LTrim(RTrim(P_stockitem)) & " From " & Format(JK_ModCommonForAll.cdt1, "dd/MM/yy") & " To " & Format(JK_ModCommonForAll.cdt2, "dd/MM/yy")
        myform.text = "Stock-Single ledger "
        myform.show()

        ' The loop walks whole days from W_DateFrom to W_DateTo inclusive. If the start is after
        ' the end, no movement rows are produced and the totals equal the opening balance.
        W_DateTo = JK_ModCommonForAll.cdt2
        W_DateFrom = JK_ModCommonForAll.cdt1
        diff = (W_DateTo - W_DateFrom)

        tempdatefrm = Format(JK_ModCommonForAll.cdt1, "dd/MM/yy")

        ' dtMain is passed ByVal, so this new table does not reach the caller's variable. It
        ' reaches the screen only through dg.DataSource further down.
        dtMain = Nothing
        dtMain = New DataTable()
        ' The fill code addresses cells by number, so this column order is fixed: 0 Date, 1 No, 2
        ' Party Name, 3 BatchName, 4 In Qty, 5 Free_1, 6 Repl., 7 Total_1, 8 Out Qty, 9 Free, 10
        ' Repl, 11 Total, 12 Rate, 13 Balance, 14 Amt. Inserting or reordering a column shifts
        ' every receipt, issue and totals write.
        dtMain.Columns.Add(New DataColumn("Date", GetType(String)))
        dtMain.Columns.Add(New DataColumn("No", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Party Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BatchName", GetType(String))) '  BATCH NAME 1ST. COPY 

        ' Columns 4-7 hold receipts and columns 8-11 hold issues. Each column is a String, so
        ' numbers are stored as the formatted text that is shown.
        dtMain.Columns.Add(New DataColumn("In Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Free_1", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Repl.", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Total_1", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Out Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Free", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Repl", GetType(String)))

        dtMain.Columns.Add(New DataColumn("Total", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rate", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Balance", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Amt", GetType(String)))

        JK_Modprogress.JK_ShowProgressbar("Stock Single Ledger", "Preparing...", myform, 0, 0, "")

        Dim dbpwd As String = ""
        ' InStr is 1-based and Substring is 0-based. The key "Database Password=" is 18 characters
        ' long, so the 0-based index A+17 is the first character after "=". Everything from there
        ' to the end of the string is taken. If the key is absent, dbpwd stays empty.
        Dim A As Integer = InStr(constring, "Database Password=")
        If A > 0 Then
            dbpwd = constring.Substring(A + 17)
        End If

        ' The file name is the last segment of the connection's DataSource path. For example,
        ' "C:\data\PMSMabc.mdb" gives "PMSMabc.mdb".
        Dim G_Companyname As String = cnnstring.DataSource.Substring(cnnstring.DataSource.LastIndexOf("\") + 1)
        ' Continuing that example: upper-cased it is "PMSMABC.MDB", with "PMSM" removed it is
        ' "ABC.MDB", lower-cased it is "abc.mdb", and dbname becomes "pmsabc.mdb". Every "[;
        ' PWD=...;DATABASE=...]" table below is read from that file.
        Dim dbname As String = "pms" & G_Companyname.ToUpper.Replace("PMSM", "").ToLower

        ' Access SQL reads #...# literals month first, so the dd/MM/yyyy text is rearranged. For
        ' example, cdt1 "25/03/2021" becomes #03-25-2021#. cdt1 and cdt2 must therefore be at
        ' least 10 characters in exactly dd/MM/yyyy form, or the Mid positions 1, 4 and 7 pick the
        ' wrong parts.
        Dim cdt12 As String = "#" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#"

        Dim C As Object = 0
        Dim xstrsql As Object
        ' Each prefetch takes the detail lines for this product whose header falls in the range.
        ' The detail rows carry no date themselves, which is why the day loop looks up each header
        ' again to find the date.
        xstrsql = " select purchasedetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].purchasedetail where (sno in (select purchase.sno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].purchase where sdate between " & cdt12 & " and pno1=" & LTrim(RTrim(Str(P_Pno))) & "))"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockpurchase)

        ' Credit, debit and replace-in details count only when the line status is 'F'. The same
        ' status filter is applied to sales returns and transfer-out returns below.
        xstrsql = "select creditdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].creditdetail where ((creditno in (select credit.creditno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].credit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & " and status='F'))"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockcdt)

        ' Transfer-in, sample and transfer-out headers count only when postinginreport is true.
        xstrsql = "select transferindetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferindetail where (sno in (select transferin.sno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferin where (sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocktin)

        xstrsql = "select surplusdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].surplusdetail where (invno in (select surplus.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].surplus where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocksurplus)

        xstrsql = "select holddetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].holddetail where (invno in (select hold.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].hold where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockhold)

        ' Sales lines are ordered by invno, so within one day sales appear in invoice-number
        ' order. Categories without an ORDER BY come in whatever order the provider returns.
        xstrsql = "select saledetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].saledetail where (invno in (select sale.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sale where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ") order by invno"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocksale)

        xstrsql = "select sampledetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sampledetail where (invno in (select sample.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sample where (invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocksample1)

        xstrsql = "select transferoutdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferoutdetail where (invno in (select transferout.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferout where (invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocktout1)

        xstrsql = "select debitdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].debitdetail where ((creditno in (select debit.creditno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].debit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & " and status='F'))"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockdbt)

        xstrsql = "select breakagedetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].breakagedetail where (invno in (select breakage.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].breakage where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockbreak)


        xstrsql = "select shortagedetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].shortagedetail where (invno in (select shortage.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].shortage where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockshort)

        xstrsql = "select replaceindetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replaceindetail where ((creditno in (select replacein.creditno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replacein where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & " and status='F'))"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockrpin)

        xstrsql = "select replaceoutdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replaceoutdetail where (invno in (select replaceout.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replaceout where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ") order by invno"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockrpout)

        xstrsql = "select releasedetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].releasedetail where (invno in (select release.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].release where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockpack1)

        ' Pack headers with convert=true are left out. This table feeds the rows numbered "SCHA-".
        xstrsql = "select packdetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].packdetail where (invno in (select pack.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].pack where (invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and convert=false) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ") order by invno"

        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockpack)

        xstrsql = "select challandetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].challandetail where (sno in (select challan.sno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].challan where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(P_Pno))) & ")"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockschallan)


        ' Sales returns are matched through the sale they reference. The subquery selects
        ' sale.invno within the range and the loop looks the return up in sale, so each return is
        ' dated and filtered by that sale invoice's date.
        xstrsql = "select salesreturndetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].salesreturndetail where (creditno in (select sale.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sale where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and postinginreport=true) and pno1=" & LTrim(RTrim(Str(P_Pno))) & " and status='F') order by creditno"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocksrt)

        ' Transfer-out returns follow the same pattern: they are dated by the transferout invoice
        ' they point to.
        xstrsql = "select toutreturndetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].toutreturndetail where (creditno in (select transferout.invno from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferout where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and postinginreport=true) and pno1=" & LTrim(RTrim(Str(P_Pno))) & " and status='F') order by creditno"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStocktoutrt)

        ' processingindetail lines are this product consumed by a processing run (inpno1). They
        ' are booked further down as issues.
        xstrsql = "select processingindetail.* from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].processingindetail where (processingname in (select processing.processingname from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].processing where (dateofprocessing between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#)) and inpno1=" & LTrim(RTrim(Str(P_Pno))) & ") order by processingname"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockprocessingin2)

        ' processingoutdetail lines are this product produced by a run (outpno1). They are booked
        ' as receipts. The table names here carry no bracket prefix, so they are read from the
        ' connection's own database, like product, party, parameter, processing and purchase
        ' below.
        xstrsql = " Select processingoutdetail.*, processing.dateofprocessing, processing.planforprocessing From processingoutdetail LEFT Join processing On processingoutdetail.processingname = processing.processingname Where (((processing.dateofprocessing) Between " & cdt12 & " ) And ((processingoutdetail.[outpno1])=" & P_Pno & ")) Order By processing.processingname;"
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtStockprocessingout2)


        ' Row 0 is the opening row. From here on, drLooped always points at the last row of
        ' dtMain, which is still empty. Each booked entry fills it and then appends a fresh blank
        ' row.
        drLooped = dtMain.NewRow()
        dtMain.Rows.Add(drLooped)

        xstrsql = "Select * from product where pno1 =  " & P_Pno & ""
        Dim dtcomp As New DataTable
        dtcomp = New DataTable
        daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
        daMIS.Fill(dtcomp)
        If (dtcomp.Rows.Count <> 0) Then
            drLooped(2) = "Product:" & dtcomp.Rows(0).Item("pname") & "  -  " & dtcomp.Rows(0).Item("pno1")
        Else
            ' If the product is not found, only the number is shown. Str adds a leading space for
            ' positive numbers, e.g. Str(125) = " 125", so the trims remove it.
            drLooped(2) = LTrim(RTrim(Str(P_Pno)))

        End If
        drLooped(3) = "OPENING"
        ' The returned opening quantity seeds the running balance that every following row adds to
        ' or subtracts from.
        BalQTY = ReturnOpeningStock_Mfg(P_Pno, JK_ModCommonForAll.cdt1)
        If BalQTY <> 0 Then
            drLooped(4) = Format(BalQTY, "#########0.0###")
        Else
            ' A zero opening is shown as 0 rather than formatted. Assigning "0" converts to 0.0
            ' for the Double.
            BalQTY = "0"
            drLooped(4) = 0
        End If
        ' tempdatefrm is the day currently being listed. Header dates are compared with it using
        ' <>, so a header whose date carries a time part never matches any day and its line is
        ' never listed.
        tempdatefrm = JK_ModCommonForAll.cdt1

        ' This blank row receives the first movement entry.
        drLooped = dtMain.NewRow()
        dtMain.Rows.Add(drLooped)

        ' z counts booked entries and is shown on the totals row under BatchName.
        Dim z As Integer = 0
        ' For every day, every prefetched detail table is scanned in full and each line's header
        ' is queried again, so the number of header queries grows with days × lines. Within one
        ' day the blocks run in a fixed order: receipts first (purchase, credit, processing
        ' output, transfer-in, surplus, replace-in, release, challan, sales return, transfer-out
        ' return), then issues. The Balance shown on each row depends on this order, but the
        ' closing balance does not.
        While tempdatefrm <= (W_DateTo)

            For i As Integer = 0 To dtStockpurchase.Rows.Count - 1
                xstrsql = "Select * from purchase where sno = ?"
                Dim dtempPur As New DataTable
                dtempPur = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockpurchase.Rows(i).Item("sno") & "")
                daMIS.Fill(dtempPur)
                If dtempPur.Rows.Count <> 0 Then
                    ' Lines whose header is dated another day are skipped here and picked up on
                    ' their own day. Lines whose header cannot be found are never listed.
                    If dtempPur.Rows(0).Item("sdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    ' The entry number is shown as serial/invoice, e.g. sno 12 with invno "A45"
                    ' shows "PUR-12/A45".
                    drLooped(1) = "PUR-" & LTrim(dtStockpurchase.Rows(i).Item("sno")) & "/" & LTrim(RTrim(dtempPur.Rows(0).Item("invno")))


                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempParty As New DataTable
                    dtempParty = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempPur.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempParty)
                    If dtempParty.Rows.Count <> 0 Then
                        drLooped(2) = dtempParty.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockpurchase.Rows(i).Item("batchno")
                    drLooped(4) = dtStockpurchase.Rows(i).Item("qtybilled")

                    ' Fractional free quantities are formatted to at most four decimals, while
                    ' whole ones are shown as stored. This keeps 3 from appearing as "3.0": the
                    ' format "########0.0###" gives 2.5 -> "2.5", 1.23456 -> "1.2346", 3 -> "3.0".
                    If Int(dtStockpurchase.Rows(i).Item("qtyfree")) <> dtStockpurchase.Rows(i).Item("qtyfree") Then
                        drLooped(5) = Format(dtStockpurchase.Rows(i).Item("qtyfree"), "########0.0###")
                    Else
                        drLooped(5) = dtStockpurchase.Rows(i).Item("qtyfree")
                    End If
                    drLooped(6) = dtStockpurchase.Rows(i).Item("qtyrepl")

                    ' The row total and the balance movement are billed + free + replacement. For
                    ' example, 10 + 2 + 1 = 13.
                    drLooped(7) = Format(dtStockpurchase.Rows(i).Item("qtybilled") + dtStockpurchase.Rows(i).Item("qtyfree") + dtStockpurchase.Rows(i).Item("qtyrepl"), "########0.0###")

                    drLooped(12) = DecimalUpto24Num((dtStockpurchase.Rows(i).Item("purchaserate")))
                    ' The three quantities are also accumulated separately for the totals row.
                    ' pinQTY takes only the billed part.
                    BalQTY = BalQTY + dtStockpurchase.Rows(i).Item("qtybilled") + dtStockpurchase.Rows(i).Item("qtyfree") + dtStockpurchase.Rows(i).Item("qtyrepl")

                    pinQTY = pinQTY + dtStockpurchase.Rows(i).Item("qtybilled")
                    pfreeQty = pfreeQty + dtStockpurchase.Rows(i).Item("qtyfree")
                    pReplQTY = pReplQTY + dtStockpurchase.Rows(i).Item("qtyrepl")
                    ' Balance on this row is rounded to one decimal, e.g. 12.345 shows as "12.3".
                    ' Most other blocks use "0.0###" and would show "12.345".
                    drLooped(13) = Format(BalQTY, "########0.0")
                    ' Amount values only the billed quantity. For example, 10 billed and 2 free at
                    ' rate 5 gives Amt 50.00 while the balance rises by 12.
                    drLooped(14) = Format(dtStockpurchase.Rows(i).Item("qtybilled") * dtStockpurchase.Rows(i).Item("purchaserate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockcdt.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].credit where creditno = ?"
                Dim dtempCDT As New DataTable
                dtempCDT = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockcdt.Rows(i).Item("creditno") & "")
                daMIS.Fill(dtempCDT)
                If dtempCDT.Rows.Count <> 0 Then
                    If dtempCDT.Rows(0).Item("creditdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "CDT-" & LTrim(dtStockcdt.Rows(i).Item("creditno"))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempPARTY As New DataTable
                    dtempPARTY = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempCDT.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempPARTY)
                    If dtempPARTY.Rows.Count <> 0 Then
                        drLooped(2) = dtempPARTY.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockcdt.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStockcdt.Rows(i).Item("quantity"), "########0.0###")

                    If Int(dtStockcdt.Rows(i).Item("quantityfree")) <> dtStockcdt.Rows(i).Item("quantityfree") Then
                        drLooped(5) = Format(dtStockcdt.Rows(i).Item("quantityfree"), "########0.0###")
                    Else
                        drLooped(5) = Format(dtStockcdt.Rows(i).Item("quantityfree"), "########0.0###")
                    End If
                    drLooped(7) = Format(dtStockcdt.Rows(i).Item("quantity") + dtStockcdt.Rows(i).Item("quantityfree"), "########0.0###")
                    BalQTY = BalQTY + dtStockcdt.Rows(i).Item("quantity") + dtStockcdt.Rows(i).Item("quantityfree")
                    pinQTY = pinQTY + dtStockcdt.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStockcdt.Rows(i).Item("quantityfree")
                    drLooped(13) = Format(BalQTY, "########0.0")
                    drLooped(14) = Format(dtStockcdt.Rows(i).Item("quantity") * dtStockcdt.Rows(i).Item("rate1"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            ' Processing output is a receipt. The party column shows the run's planforprocessing
            ' text instead of a party name.
            For i As Integer = 0 To dtStockprocessingout2.Rows.Count - 1
                Dim dtempprocessing As New DataTable
                xstrsql = "Select * from processing where processingname = ?"
                dtempprocessing = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockprocessingout2.Rows(i).Item("processingname") & "")
                daMIS.Fill(dtempprocessing)
                If dtempprocessing.Rows.Count <> 0 Then
                    If dtempprocessing.Rows(0).Item("dateofprocessing") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "PrOut-" & LTrim(dtStockprocessingout2.Rows(i).Item("processingname"))

                    drLooped(2) = (dtempprocessing.Rows(0).Item("planforprocessing"))

                    drLooped(3) = (dtStockprocessingout2.Rows(i).Item("batchno"))
                    drLooped(4) = Format(dtStockprocessingout2.Rows(i).Item("outpno1qty"), "########0.0###")

                    drLooped(7) = Format(dtStockprocessingout2.Rows(i).Item("outpno1qty"), "########0.0###")

                    BalQTY = BalQTY + dtStockprocessingout2.Rows(i).Item("outpno1qty")

                    pinQTY = pinQTY + dtStockprocessingout2.Rows(i).Item("outpno1qty")

                    drLooped(13) = Format(BalQTY, "########0.0")
                    drLooped(14) = Format(dtStockprocessingout2.Rows(i).Item("outpno1qty") * dtStockprocessingout2.Rows(i).Item("rate"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocktin.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferin where sno = ?"
                Dim dtempTin As New DataTable
                dtempTin = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocktin.Rows(i).Item("sno") & "")
                daMIS.Fill(dtempTin)
                If dtempTin.Rows.Count <> 0 Then
                    If dtempTin.Rows(0).Item("sdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")

                    ' The report word used as the transfer-in number prefix comes from the first
                    ' parameter row. If that table is empty, the prefix is blank and the number
                    ' starts with "-".
                    xstrsql = "Select * from parameter"

                    Dim dtempTinparty As New DataTable
                    dtempTinparty = New DataTable

                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.Fill(dtempTinparty)
                    Dim tinword As String = ""
                    If dtempTinparty.Rows.Count <> 0 Then
                        tinword = dtempTinparty.Rows(0).Item("tinreportword")

                    End If
                    drLooped(1) = tinword & "-" & LTrim(dtStocktin.Rows(i).Item("sno")) & "/" & LTrim(RTrim(dtempTin.Rows(0).Item("invno")))
                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempPARTY As New DataTable
                    dtempPARTY = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempTin.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempPARTY)
                    If dtempPARTY.Rows.Count <> 0 Then
                        drLooped(2) = dtempPARTY.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocktin.Rows(i).Item("batchno")

                    drLooped(4) = Format(dtStocktin.Rows(i).Item("qtybilled"), "########0.0###")
                    If Int(dtStocktin.Rows(i).Item("qtyfree")) <> dtStocktin.Rows(i).Item("qtyfree") Then
                        drLooped(5) = Format(dtStocktin.Rows(i).Item("qtyfree"), "########0.0###")
                    Else
                        drLooped(5) = dtStocktin.Rows(i).Item("qtyfree")
                    End If
                    drLooped(6) = dtStocktin.Rows(i).Item("qtyrepl")
                    totqty = dtStocktin.Rows(i).Item("qtybilled") + dtStocktin.Rows(i).Item("qtyfree") + dtStocktin.Rows(i).Item("qtyrepl")
                    drLooped(7) = Format(totqty, "########0.0###")
                    drLooped(12) = DecimalUpto24Num(dtStocktin.Rows(i).Item("purchaserate"))
                    BalQTY = BalQTY + totqty
                    pinQTY = pinQTY + dtStocktin.Rows(i).Item("qtybilled")
                    pfreeQty = pfreeQty + dtStocktin.Rows(i).Item("qtyfree")
                    pReplQTY = pReplQTY + dtStocktin.Rows(i).Item("qtyrepl")
                    drLooped(13) = Format(BalQTY, "########0.0")
                    drLooped(14) = Format(dtStocktin.Rows(i).Item("qtybilled") * dtStocktin.Rows(i).Item("purchaserate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocksurplus.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].surplus where invno = ?"
                Dim dtempSur As New DataTable
                dtempSur = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocksurplus.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempSur)
                If dtempSur.Rows.Count <> 0 Then
                    If dtempSur.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    ' Surplus and release rows have no party, so column 2 stays empty.
                    drLooped(1) = "SURPLUS-" & LTrim(Str(dtStocksurplus.Rows(i).Item("invno")))

                    drLooped(3) = dtStocksurplus.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStocksurplus.Rows(i).Item("quantity"), "########0.0###")

                    If Int(dtStocksurplus.Rows(i).Item("freequantity")) <> dtStocksurplus.Rows(i).Item("freequantity") Then
                        drLooped(5) = Format(dtStocksurplus.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(5) = dtStocksurplus.Rows(i).Item("freequantity")
                    End If
                    drLooped(7) = Format(dtStocksurplus.Rows(i).Item("quantity") + dtStocksurplus.Rows(i).Item("freequantity"), "########0.0###")

                    pinQTY = pinQTY + dtStocksurplus.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStocksurplus.Rows(i).Item("freequantity")

                    BalQTY = BalQTY + dtStocksurplus.Rows(i).Item("quantity") + dtStocksurplus.Rows(i).Item("freequantity")
                    drLooped(12) = DecimalUpto24Num(dtStocksurplus.Rows(i).Item("rate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStocksurplus.Rows(i).Item("quantity") * dtStocksurplus.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockrpin.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replacein where creditno = ?"
                Dim dtemprplin As New DataTable
                dtemprplin = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockrpin.Rows(i).Item("creditno") & "")
                daMIS.Fill(dtemprplin)
                If dtemprplin.Rows.Count <> 0 Then

                    If dtemprplin.Rows(0).Item("creditdate") <> tempdatefrm Then Continue For

                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "RPL IN-" & LTrim(Str(dtStockrpin.Rows(i).Item("creditno")))
                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempPARTY1 As New DataTable
                    dtempPARTY1 = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtemprplin.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempPARTY1)
                    If dtempPARTY1.Rows.Count <> 0 Then
                        drLooped(2) = dtempPARTY1.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockrpin.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStockrpin.Rows(i).Item("quantity"), "########0.0###")


                    If Int(dtStockrpin.Rows(i).Item("quantityfree")) <> dtStockrpin.Rows(i).Item("quantityfree") Then
                        drLooped(5) = Format(dtStockrpin.Rows(i).Item("quantityfree"), "########0.0###")
                    Else
                        drLooped(5) = dtStockrpin.Rows(i).Item("quantityfree")
                    End If

                    drLooped(7) = Format(dtStockrpin.Rows(i).Item("quantity") + dtStockrpin.Rows(i).Item("quantityfree"), "########0.0")
                    pinQTY = pinQTY + dtStockrpin.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStockrpin.Rows(i).Item("quantityfree")

                    BalQTY = BalQTY + dtStockrpin.Rows(i).Item("quantity") + dtStockrpin.Rows(i).Item("quantityfree")
                    drLooped(12) = DecimalUpto24Num(dtStockrpin.Rows(i).Item("rate1"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockrpin.Rows(i).Item("quantity") * dtStockrpin.Rows(i).Item("rate1"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next

            For i As Integer = 0 To dtStockpack1.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].release where invno = ?"

                Dim dtempstockpack1 As New DataTable
                dtempstockpack1 = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockpack1.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempstockpack1)
                If dtempstockpack1.Rows.Count <> 0 Then
                    If dtempstockpack1.Rows(0).Item("invdate") <> tempdatefrm Then Continue For

                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "RLE-" & LTrim(Str(dtStockpack1.Rows(i).Item("invno")))

                    drLooped(3) = dtStockpack1.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStockpack1.Rows(i).Item("quantity"), "########0.0###")

                    If Int(dtStockpack1.Rows(i).Item("freequantity")) <> dtStockpack1.Rows(i).Item("freequantity") Then
                        drLooped(5) = Format(dtStockpack1.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(5) = dtStockpack1.Rows(i).Item("freequantity")
                    End If

                    drLooped(7) = Format(dtStockpack1.Rows(i).Item("quantity") + dtStockpack1.Rows(i).Item("freequantity"), "########0.0")
                    pinQTY = pinQTY + dtStockpack1.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStockpack1.Rows(i).Item("freequantity")

                    BalQTY = BalQTY + dtStockpack1.Rows(i).Item("quantity") + dtStockpack1.Rows(i).Item("freequantity")
                    drLooped(12) = DecimalUpto24Num(dtStockpack1.Rows(i).Item("rate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockpack1.Rows(i).Item("quantity") * dtStockpack1.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next

            For i As Integer = 0 To dtStockschallan.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].challan where sno = ?"

                Dim dtempSchallan As New DataTable
                dtempSchallan = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockschallan.Rows(i).Item("sno") & "")
                daMIS.Fill(dtempSchallan)
                If dtempSchallan.Rows.Count <> 0 Then
                    If dtempSchallan.Rows(0).Item("sdate") <> tempdatefrm Then Continue For

                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "PCHA-" & LTrim(Str(dtStockschallan.Rows(i).Item("sno")))


                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempParty2 As New DataTable
                    dtempParty2 = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempSchallan.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempParty2)
                    If dtempParty2.Rows.Count <> 0 Then
                        drLooped(2) = dtempParty2.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockschallan.Rows(i).Item("batchno")
                    ' When part of a challan line has been converted, only the unconverted part is
                    ' received. For example, 100 billed with 40 converted books 60 in and raises
                    ' the balance by 60. Free and Repl stay empty for challan rows.
                    If dtStockschallan.Rows(i).Item("convqty") > 0 Then
                        drLooped(4) = Format(dtStockschallan.Rows(i).Item("qtybilled") - dtStockschallan.Rows(i).Item("convqty"), "########0.0###")
                        drLooped(7) = Format(dtStockschallan.Rows(i).Item("qtybilled") - dtStockschallan.Rows(i).Item("convqty"), "########0.0###")


                        pinQTY = pinQTY + dtStockschallan.Rows(i).Item("qtybilled") - dtStockschallan.Rows(i).Item("convqty")
                        BalQTY = BalQTY + (dtStockschallan.Rows(i).Item("qtybilled") - dtStockschallan.Rows(i).Item("convqty"))
                    Else
                        drLooped(4) = Format(dtStockschallan.Rows(i).Item("qtybilled"), "########0.0###")
                        pinQTY = pinQTY + dtStockschallan.Rows(i).Item("qtybilled")
                        BalQTY = BalQTY + dtStockschallan.Rows(i).Item("qtybilled")
                        drLooped(7) = Format(dtStockschallan.Rows(i).Item("qtybilled"), "########0.0###")
                    End If

                    drLooped(12) = DecimalUpto24Num(dtStockschallan.Rows(i).Item("purchaserate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockschallan.Rows(i).Item("qtybilled") * dtStockschallan.Rows(i).Item("purchaserate"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocksrt.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sale where invno = ?"
                Dim dtempsrt As New DataTable
                dtempsrt = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocksrt.Rows(i).Item("creditno") & "")
                daMIS.Fill(dtempsrt)
                If dtempsrt.Rows.Count <> 0 Then
                    If dtempsrt.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "SALES RT-" & LTrim(dtStocksrt.Rows(i).Item("creditno"))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempsrtparty As New DataTable
                    dtempsrtparty = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempsrt.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempsrtparty)
                    If dtempsrtparty.Rows.Count <> 0 Then
                        drLooped(2) = dtempsrtparty.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocksrt.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStocksrt.Rows(i).Item("quantity"), "########0.0###")

                    If Int(dtStocksrt.Rows(i).Item("quantityfree")) <> dtStocksrt.Rows(i).Item("quantityfree") Then
                        drLooped(5) = Format(dtStocksrt.Rows(i).Item("quantityfree"), "########0.0###")
                    Else
                        drLooped(5) = dtStocksrt.Rows(i).Item("quantityfree")
                    End If
                    drLooped(7) = Format(dtStocksrt.Rows(i).Item("quantity") + dtStocksrt.Rows(i).Item("quantityfree"), "########0.0###")

                    pinQTY = pinQTY + dtStocksrt.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStocksrt.Rows(i).Item("quantityfree")

                    BalQTY = BalQTY + dtStocksrt.Rows(i).Item("quantity") + dtStocksrt.Rows(i).Item("quantityfree")
                    drLooped(12) = DecimalUpto24Num(dtStocksrt.Rows(i).Item("rate1"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStocksrt.Rows(i).Item("quantity") * dtStocksrt.Rows(i).Item("rate1"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocktoutrt.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferout where invno = ?"
                Dim dtemptoutrt As New DataTable
                dtemptoutrt = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocktoutrt.Rows(i).Item("creditno") & "")
                daMIS.Fill(dtemptoutrt)
                If dtemptoutrt.Rows.Count <> 0 Then
                    If dtemptoutrt.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "TOUT RT-" & LTrim(dtStocktoutrt.Rows(i).Item("creditno"))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempRt As New DataTable
                    dtempRt = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtemptoutrt.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempRt)
                    If dtempRt.Rows.Count <> 0 Then
                        drLooped(2) = dtempRt.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocktoutrt.Rows(i).Item("batchno")
                    drLooped(4) = Format(dtStocktoutrt.Rows(i).Item("quantity"), "#########0.0###")
                    If Int(dtStocktoutrt.Rows(i).Item("quantityfree")) <> dtStocktoutrt.Rows(i).Item("quantityfree") Then
                        drLooped(5) = Format(dtStocktoutrt.Rows(i).Item("quantityfree"), "########0.0###")
                    Else
                        drLooped(5) = dtStocktoutrt.Rows(i).Item("quantityfree")
                    End If

                    pinQTY = pinQTY + dtStocktoutrt.Rows(i).Item("quantity")
                    pfreeQty = pfreeQty + dtStocktoutrt.Rows(i).Item("quantityfree")
                    BalQTY = BalQTY + dtStocktoutrt.Rows(i).Item("quantity") + dtStocktoutrt.Rows(i).Item("quantityfree")

                    drLooped(7) = Format(dtStocktoutrt.Rows(i).Item("quantity") + dtStocktoutrt.Rows(i).Item("quantityfree"), "########0.0###")

                    drLooped(12) = DecimalUpto24Num(dtStocktoutrt.Rows(i).Item("rate1"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStocktoutrt.Rows(i).Item("quantity") * dtStocktoutrt.Rows(i).Item("rate1"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            ' Issue blocks from here on fill columns 8-11 and subtract from the balance. Their
            ' billed, free and replacement parts add to pOUTQTY, pFreeOutQTY and pReplOUTQTY.
            For i As Integer = 0 To dtStockrpout.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].replaceout where invno = ?"
                Dim dtemprplout As New DataTable
                dtemprplout = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockrpout.Rows(i).Item("invno") & "")
                daMIS.Fill(dtemprplout)
                If dtemprplout.Rows.Count <> 0 Then
                    If dtemprplout.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "RPL OUT-" & LTrim(Str(dtStockrpout.Rows(i).Item("invno")))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempPARTYOUT As New DataTable
                    dtempPARTYOUT = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtemprplout.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempPARTYOUT)
                    If dtempPARTYOUT.Rows.Count <> 0 Then
                        drLooped(2) = dtempPARTYOUT.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockrpout.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStockrpout.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStockrpout.Rows(i).Item("freequantity")) <> dtStockrpout.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStockrpout.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStockrpout.Rows(i).Item("freequantity")
                    End If

                    drLooped(11) = Format(dtStockrpout.Rows(i).Item("quantity") + dtStockrpout.Rows(i).Item("freequantity"), "########0.0###")
                    pOUTQTY = pOUTQTY + dtStockrpout.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStockrpout.Rows(i).Item("freequantity")
                    BalQTY = BalQTY - dtStockrpout.Rows(i).Item("quantity") - dtStockrpout.Rows(i).Item("freequantity")

                    drLooped(12) = DecimalUpto24Num(dtStockrpout.Rows(i).Item("rate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockrpout.Rows(i).Item("quantity") * dtStockrpout.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            ' Processing input is an issue of this product. The party column shows the plan
            ' followed by the run's batch in brackets.
            For i As Integer = 0 To dtStockprocessingin2.Rows.Count - 1
                Dim dtempprocessing2 As New DataTable
                xstrsql = "Select * from processing where processingname = ?"
                dtempprocessing2 = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockprocessingin2.Rows(i).Item("processingname") & "")
                daMIS.Fill(dtempprocessing2)
                If dtempprocessing2.Rows.Count <> 0 Then
                    If dtempprocessing2.Rows(0).Item("dateofprocessing") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "PrIn-" & LTrim(dtStockprocessingin2.Rows(i).Item("processingname"))

                    drLooped(2) = (dtempprocessing2.Rows(0).Item("planforprocessing")) & " " & "(" & dtempprocessing2.Rows(0).Item("batchno") & ")"

                    drLooped(3) = (dtStockprocessingin2.Rows(i).Item("batchno"))
                    drLooped(8) = Format(dtStockprocessingin2.Rows(i).Item("inpno1qty"), "########0.0###")

                    drLooped(11) = Format(dtStockprocessingin2.Rows(i).Item("inpno1qty"), "########0.0###")

                    BalQTY = BalQTY - dtStockprocessingin2.Rows(i).Item("inpno1qty")
                    pOUTQTY = pOUTQTY + dtStockprocessingin2.Rows(i).Item("inpno1qty")

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockprocessingin2.Rows(i).Item("inpno1qty") * dtStockprocessingin2.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocksale.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sale where invno = ?"
                Dim dtempsale As New DataTable
                dtempsale = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocksale.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempsale)
                If dtempsale.Rows.Count <> 0 Then
                    If dtempsale.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "SALE-" & LTrim(dtStocksale.Rows(i).Item("invno"))


                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempSale1 As New DataTable
                    dtempSale1 = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempsale.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempSale1)
                    If dtempSale1.Rows.Count <> 0 Then
                        drLooped(2) = dtempSale1.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocksale.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStocksale.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStocksale.Rows(i).Item("freequantity")) <> dtStocksale.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStocksale.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStocksale.Rows(i).Item("freequantity")
                    End If

                    drLooped(10) = dtStocksale.Rows(i).Item("repqty")
                    drLooped(11) = Format(dtStocksale.Rows(i).Item("quantity") + dtStocksale.Rows(i).Item("freequantity") + dtStocksale.Rows(i).Item("repqty"), "########0.0###")

                    drLooped(12) = DecimalUpto24Num(dtStocksale.Rows(i).Item("rate"))



                    pOUTQTY = pOUTQTY + dtStocksale.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStocksale.Rows(i).Item("freequantity")
                    pReplOUTQTY = pReplOUTQTY + dtStocksale.Rows(i).Item("repqty")


                    BalQTY = BalQTY - dtStocksale.Rows(i).Item("quantity") - dtStocksale.Rows(i).Item("freequantity") - dtStocksale.Rows(i).Item("repqty")
                    drLooped(13) = Format(BalQTY, "#######0.0###")
                    drLooped(14) = Format(dtStocksale.Rows(i).Item("quantity") * dtStocksale.Rows(i).Item("rate"), "########0.00")
                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocksample1.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].sample where invno = ?"
                Dim dtempsample As New DataTable
                dtempsample = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocksample1.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempsample)
                If dtempsample.Rows.Count <> 0 Then
                    If dtempsample.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "SAMPLE-" & LTrim(Str(dtStocksample1.Rows(i).Item("invno")))


                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempSample1 As New DataTable
                    dtempSample1 = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempsample.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempSample1)
                    If dtempSample1.Rows.Count <> 0 Then
                        drLooped(2) = dtempSample1.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocksample1.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStocksample1.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStocksample1.Rows(i).Item("freequantity")) <> dtStocksample1.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStocksample1.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStocksample1.Rows(i).Item("freequantity")
                    End If

                    drLooped(10) = dtStocksample1.Rows(i).Item("repqty")
                    drLooped(11) = Format(dtStocksample1.Rows(i).Item("quantity") + dtStocksample1.Rows(i).Item("freequantity") + dtStocksample1.Rows(i).Item("repqty"), "########0.0###")

                    drLooped(12) = DecimalUpto24Num(dtStocksample1.Rows(i).Item("rate"))


                    pOUTQTY = pOUTQTY + dtStocksample1.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStocksample1.Rows(i).Item("freequantity")
                    pReplOUTQTY = pReplOUTQTY + dtStocksample1.Rows(i).Item("repqty")


                    BalQTY = BalQTY - dtStocksample1.Rows(i).Item("quantity") - dtStocksample1.Rows(i).Item("freequantity") - dtStocksample1.Rows(i).Item("repqty")
                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStocksample1.Rows(i).Item("quantity") * dtStocksample1.Rows(i).Item("rate"), "########0.00")
                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStocktout1.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].transferout where invno = ?"
                Dim dtemptout As New DataTable
                dtemptout = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStocktout1.Rows(i).Item("invno") & "")
                daMIS.Fill(dtemptout)
                If dtemptout.Rows.Count <> 0 Then
                    If dtemptout.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    ' The transfer-out prefix comes from toutreportword in the first parameter
                    ' row. If that table is empty, the prefix is blank.
                    xstrsql = "Select * from parameter"

                    Dim dtempTOUTparty2 As New DataTable
                    dtempTOUTparty2 = New DataTable

                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.Fill(dtempTOUTparty2)
                    Dim toutword As String = ""
                    If dtempTOUTparty2.Rows.Count <> 0 Then
                        toutword = dtempTOUTparty2.Rows(0).Item("toutreportword")

                    End If
                    drLooped(1) = toutword & "-" & LTrim(dtStocktout1.Rows(i).Item("invno"))


                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempTOUTParty As New DataTable
                    dtempTOUTParty = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtemptout.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempTOUTParty)
                    If dtempTOUTParty.Rows.Count <> 0 Then
                        drLooped(2) = dtempTOUTParty.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStocktout1.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStocktout1.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStocktout1.Rows(i).Item("freequantity")) <> dtStocktout1.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStocktout1.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStocktout1.Rows(i).Item("freequantity")
                    End If
                    pOUTQTY = pOUTQTY + dtStocktout1.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStocktout1.Rows(i).Item("freequantity")
                    pReplOUTQTY = pReplOUTQTY + dtStocktout1.Rows(i).Item("repqty")


                    BalQTY = BalQTY - dtStocktout1.Rows(i).Item("quantity") - dtStocktout1.Rows(i).Item("freequantity") - dtStocktout1.Rows(i).Item("repqty")
                    drLooped(10) = dtStocktout1.Rows(i).Item("repqty")
                    drLooped(11) = Format(dtStocktout1.Rows(i).Item("quantity") + dtStocktout1.Rows(i).Item("freequantity") + dtStocktout1.Rows(i).Item("repqty"), "########0.0###")

                    drLooped(12) = DecimalUpto24Num(dtStocktout1.Rows(i).Item("rate"))
                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStocktout1.Rows(i).Item("quantity") * dtStocktout1.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockdbt.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].debit where creditno = ?"
                Dim dtempDBT As New DataTable
                dtempDBT = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockdbt.Rows(i).Item("creditno") & "")
                daMIS.Fill(dtempDBT)
                If dtempDBT.Rows.Count <> 0 Then
                    If dtempDBT.Rows(0).Item("creditdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "DEBIT-" & LTrim(dtStockdbt.Rows(i).Item("creditno"))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempDB1 As New DataTable
                    dtempDB1 = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempDBT.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempDB1)
                    If dtempDB1.Rows.Count <> 0 Then
                        drLooped(2) = dtempDB1.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockdbt.Rows(i).Item("batchno")
                    drLooped(8) = dtStockdbt.Rows(i).Item("quantity")
                    If Int(dtStockdbt.Rows(i).Item("quantityfree")) <> dtStockdbt.Rows(i).Item("quantityfree") Then
                        drLooped(9) = Format(dtStockdbt.Rows(i).Item("quantityfree"), "########0.0###")
                    Else
                        drLooped(9) = dtStockdbt.Rows(i).Item("quantityfree")
                    End If

                    drLooped(11) = Format(dtStockdbt.Rows(i).Item("quantity") + dtStockdbt.Rows(i).Item("quantityfree"), "########0.0###")
                    drLooped(12) = DecimalUpto24Num(dtStockdbt.Rows(i).Item("rate1"))

                    BalQTY = BalQTY - dtStockdbt.Rows(i).Item("quantity") - dtStockdbt.Rows(i).Item("quantityfree")
                    pOUTQTY = pOUTQTY + dtStockdbt.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStockdbt.Rows(i).Item("quantityfree")
                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockdbt.Rows(i).Item("quantity") * dtStockdbt.Rows(i).Item("rate1"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockbreak.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].breakage where invno = ?"
                Dim dtempbre As New DataTable
                dtempbre = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockbreak.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempbre)
                If dtempbre.Rows.Count <> 0 Then
                    If dtempbre.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "BREAKAGE-" & LTrim(Str(dtStockbreak.Rows(i).Item("invno")))
                    drLooped(3) = dtStockbreak.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStockbreak.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStockbreak.Rows(i).Item("freequantity")) <> dtStockbreak.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStockbreak.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStockbreak.Rows(i).Item("freequantity")
                    End If

                    drLooped(11) = Format(dtStockbreak.Rows(i).Item("quantity") + dtStockbreak.Rows(i).Item("freequantity"), "########0.0###")
                    pOUTQTY = pOUTQTY + dtStockbreak.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStockbreak.Rows(i).Item("freequantity")
                    BalQTY = BalQTY - dtStockbreak.Rows(i).Item("quantity") - dtStockbreak.Rows(i).Item("freequantity")

                    drLooped(12) = DecimalUpto24Num(dtStockbreak.Rows(i).Item("rate"))
                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockbreak.Rows(i).Item("quantity") * dtStockbreak.Rows(i).Item("rate"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockshort.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].shortage where invno = ?"
                Dim dtempsh As New DataTable
                dtempsh = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockshort.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempsh)
                If dtempsh.Rows.Count <> 0 Then
                    If dtempsh.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "SHORTAGE-" & LTrim(Str(dtStockshort.Rows(i).Item("invno")))
                    drLooped(3) = dtStockshort.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStockshort.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStockshort.Rows(i).Item("freequantity")) <> dtStockshort.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStockshort.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStockshort.Rows(i).Item("freequantity")
                    End If

                    drLooped(11) = Format(dtStockshort.Rows(i).Item("quantity") + dtStockshort.Rows(i).Item("freequantity"), "########0.0###")

                    BalQTY = BalQTY - dtStockshort.Rows(i).Item("quantity") - dtStockshort.Rows(i).Item("freequantity")
                    pOUTQTY = pOUTQTY + dtStockshort.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStockshort.Rows(i).Item("freequantity")

                    drLooped(12) = DecimalUpto24Num(dtStockshort.Rows(i).Item("rate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockshort.Rows(i).Item("quantity") * dtStockshort.Rows(i).Item("rate"), "########0.00")

                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockhold.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].hold where invno = ?"
                Dim dtemphold As New DataTable
                dtemphold = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockhold.Rows(i).Item("invno") & "")
                daMIS.Fill(dtemphold)
                If dtemphold.Rows.Count <> 0 Then
                    If dtemphold.Rows(0).Item("invdate") <> tempdatefrm Then Continue For
                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "HOLD-" & LTrim(Str(dtStockhold.Rows(i).Item("invno")))
                    drLooped(3) = dtStockhold.Rows(i).Item("batchno")
                    drLooped(8) = Format(dtStockhold.Rows(i).Item("quantity"), "########0.0###")
                    If Int(dtStockhold.Rows(i).Item("freequantity")) <> dtStockhold.Rows(i).Item("freequantity") Then
                        drLooped(9) = Format(dtStockhold.Rows(i).Item("freequantity"), "########0.0###")
                    Else
                        drLooped(9) = dtStockhold.Rows(i).Item("freequantity")
                    End If

                    drLooped(11) = Format(dtStockhold.Rows(i).Item("quantity") + dtStockhold.Rows(i).Item("freequantity"), "########0.0###")

                    BalQTY = BalQTY - dtStockhold.Rows(i).Item("quantity") - dtStockhold.Rows(i).Item("freequantity")
                    pOUTQTY = pOUTQTY + dtStockhold.Rows(i).Item("quantity")
                    pFreeOutQTY = pFreeOutQTY + dtStockhold.Rows(i).Item("freequantity")

                    drLooped(12) = DecimalUpto24Num(dtStockhold.Rows(i).Item("rate"))

                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockhold.Rows(i).Item("quantity") * dtStockhold.Rows(i).Item("rate"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            For i As Integer = 0 To dtStockpack.Rows.Count - 1
                xstrsql = "Select * from [; PWD=" & dbpwd & ";DATABASE=" & dbname & "].pack where invno = ?"

                Dim dtempSP As New DataTable
                dtempSP = New DataTable
                daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                daMIS.SelectCommand.Parameters.AddWithValue("?", dtStockpack.Rows(i).Item("invno") & "")
                daMIS.Fill(dtempSP)
                If dtempSP.Rows.Count <> 0 Then
                    If dtempSP.Rows(0).Item("invdate") <> tempdatefrm Then Continue For

                    drLooped(0) = Format(tempdatefrm, "dd/MM/yy")
                    drLooped(1) = "SCHA-" & LTrim(Str(dtStockpack.Rows(i).Item("invno")))

                    xstrsql = "Select * from party where pcode = ?"

                    Dim dtempSPA As New DataTable
                    dtempSPA = New DataTable
                    daMIS = New OleDbDataAdapter(xstrsql, cnnstring)
                    daMIS.SelectCommand.Parameters.AddWithValue("?", dtempSP.Rows(0).Item("pcode"))
                    daMIS.Fill(dtempSPA)
                    If dtempSPA.Rows.Count <> 0 Then
                        drLooped(2) = dtempSPA.Rows(0).Item("pname")

                    End If

                    drLooped(3) = dtStockpack.Rows(i).Item("batchno")
                    ' When part of a pack line has been converted, the unconverted remainder of
                    ' quantity + free + replacement is booked as one figure and counted wholly in
                    ' pOUTQTY. For example, 50 + 5 + 0 - 10 = 45 out. Free and Repl stay empty on
                    ' that row.
                    If dtStockpack.Rows(i).Item("convqty") > 0 Then
                        drLooped(8) = Format(dtStockpack.Rows(i).Item("quantity") + dtStockpack.Rows(i).Item("freequantity") + dtStockpack.Rows(i).Item("repqty") - dtStockpack.Rows(i).Item("convqty"), "########0.0###")

                        BalQTY = BalQTY - (dtStockpack.Rows(i).Item("quantity") + dtStockpack.Rows(i).Item("freequantity") + dtStockpack.Rows(i).Item("repqty") - dtStockpack.Rows(i).Item("convqty"))
                        pOUTQTY = pOUTQTY + dtStockpack.Rows(i).Item("quantity") + dtStockpack.Rows(i).Item("freequantity") + dtStockpack.Rows(i).Item("repqty") - dtStockpack.Rows(i).Item("convqty")

                        drLooped(11) = Format(dtStockpack.Rows(i).Item("quantity") + dtStockpack.Rows(i).Item("freequantity") + dtStockpack.Rows(i).Item("repqty") - dtStockpack.Rows(i).Item("convqty"), "########0.0###")

                    Else
                        drLooped(8) = Format(dtStockpack.Rows(i).Item("quantity"), "########0.0###")

                        If Int(dtStockpack.Rows(i).Item("freequantity")) <> dtStockpack.Rows(i).Item("freequantity") Then
                            drLooped(9) = Format(dtStockpack.Rows(i).Item("freequantity"), "########0.0###")
                        Else
                            drLooped(9) = dtStockpack.Rows(i).Item("freequantity")
                        End If
                        drLooped(10) = dtStockpack.Rows(i).Item("repqty")

                        pOUTQTY = pOUTQTY + dtStockpack.Rows(i).Item("quantity")
                        pFreeOutQTY = pFreeOutQTY + dtStockpack.Rows(i).Item("freequantity")
                        pReplOUTQTY = pReplOUTQTY + dtStockpack.Rows(i).Item("repqty")
                        BalQTY = BalQTY - dtStockpack.Rows(i).Item("quantity") - dtStockpack.Rows(i).Item("freequantity") - dtStockpack.Rows(i).Item("repqty")

                        drLooped(11) = Format(dtStockpack.Rows(i).Item("quantity") + dtStockpack.Rows(i).Item("freequantity") + dtStockpack.Rows(i).Item("repqty"), "########0.0###")

                    End If

                    drLooped(12) = DecimalUpto24Num(dtStockpack.Rows(i).Item("rate"))
                    drLooped(13) = Format(BalQTY, "########0.0###")
                    drLooped(14) = Format(dtStockpack.Rows(i).Item("quantity") * dtStockpack.Rows(i).Item("rate"), "########0.00")


                    drLooped = dtMain.NewRow()
                    dtMain.Rows.Add(drLooped)
                    z = z + 1
                End If
            Next
            ' Moves to the next calendar day. The loop ends once the day passes W_DateTo.
            tempdatefrm = tempdatefrm.AddDays(1)

            C = C + 1
        End While
        C = C + 1
        ' The row left blank after the last entry stays empty and separates the entries from this
        ' totals row.
        drLooped = dtMain.NewRow()
        dtMain.Rows.Add(drLooped)

        drLooped(2) = "Total"
        ' Style entries are "row:column:code" text. Rows.Count - 1 is the index of this totals
        ' row.
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":" & "Y")

        drLooped(3) = z
        ' "BYA" styles every cell of the row bold on yellow, so the whole totals row is
        ' highlighted whatever the other entries for it say.
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "3" & ":" & "BYA")
        drLooped(4) = Format(pinQTY, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "4" & ":" & "Y")
        drLooped(5) = Format(pfreeQty, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "5" & ":" & "Y")
        drLooped(6) = pReplQTY
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "6" & ":" & "Y")
        ' Total receipts = billed + free + replacement totals. For example, 120 + 6 + 2 = 128.
        drLooped(7) = Format(pinQTY + pfreeQty + pReplQTY, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "7" & ":" & "Y")
        drLooped(8) = Format(pOUTQTY, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "8" & ":" & "Y")
        drLooped(9) = Format(pFreeOutQTY, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "9" & ":" & "Y")
        drLooped(10) = pReplOUTQTY
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "10" & ":" & "Y")
        drLooped(11) = Format(pOUTQTY + pFreeOutQTY + pReplOUTQTY, "########0.0###")

        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "11" & ":" & "Y")

        ' Closing balance = opening + all receipts - all issues, as accumulated row by row.
        drLooped(13) = Format(BalQTY, "########0.0###")
        newisrowbold.Add(dtMain.Rows.Count - 1 & ":" & "13" & ":" & "Y")

        myform.dg.DataSource = Nothing

        ' Column widths and alignments can only be set after binding, because dg builds its
        ' columns from dtMain at that point.
        myform.dg.DataSource = dtMain

        ' Widths are set for columns 0-13. Amt (14) keeps the default width.
        myform.dg.Columns(0).Width = 90
        myform.dg.Columns(1).Width = 120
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

        ''' DG ALING SETTING'''''''''''''''''''''''''''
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
        '''''''''''  END'''''''''    DG ALING SETTING''''''''''''''''''''' 


        ''''''''NEW PLACED CODE FOR HEADER ALIGN SIDE OF COLUMN AT EOC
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

        ' Applies each "row:column:code" entry: BY = bold on yellow, B = bold, Y = yellow, I =
        ' italic, BYA = bold on yellow across every column of that row. Unknown codes are ignored.
        For i As Integer = 0 To newisrowbold.Count - 1
            Dim xs() As String = newisrowbold(i).ToString.Split(":")
            Dim RowNo1 As Integer = Val(xs(0))
            Dim ColNo1 As Integer = Val(xs(1))
            If xs(2) = "BY" Then
                newFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(RowNo1).Cells(ColNo1).Style.font = newFont
                myform.dg.Rows(RowNo1).Cells(ColNo1).Style.backcolor = Color.Yellow
            ElseIf xs(2) = "B" Then
                newFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(RowNo1).Cells(ColNo1).Style.font = newFont
            ElseIf xs(2) = "Y" Then
                myform.dg.Rows(RowNo1).Cells(ColNo1).Style.backcolor = Color.Yellow
            ElseIf xs(2) = "I" Then
                newFont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(RowNo1).Cells(ColNo1).Style.font = newFont
            ElseIf xs(2) = "BYA" Then
                ' C, which counted days above, is reused here as the column counter.
                For C = 0 To dtMain.Columns.Count - 1
                    newFont = New Font("Tahoma", 8, FontStyle.Bold)
                    myform.dg.Rows(RowNo1).Cells(C).Style.font = newFont
                    myform.dg.Rows(RowNo1).Cells(C).Style.backcolor = Color.Yellow
                Next
            End If

        Next

        JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()
        dtStockpack.Dispose()
        dtStockbreak.Dispose()
        dtStockrpin.Dispose()
        dtStockrpout.Dispose()
        dtStocksrt.Dispose()
        dtStockchallan.Dispose()
        dtStockschallan.Dispose()
        dtStocksale.Dispose()
        dtStocktout.Dispose()
        dtStocktoutrt.Dispose()
        dtStocksurplus.Dispose()
        dtStockhold.Dispose()
        dtStocksample.Dispose()
        dtStockshort.Dispose()
        dtStockdbt.Dispose()
        dtStockprocessingin.Dispose()
        dtStockprocessingin2.Dispose()
        dtStockprocessingout.Dispose()
        dtStockprocessingout1.Dispose()
        dtStockprocessingout2.Dispose()
        dtStockprocessingout3.Dispose()
        dtStocktout1.Dispose()
        ' With On Error Resume Next this line is reached even after earlier failures, so the
        ' connection is closed on every path through the method.
        cnnstring.Close()
    End Sub

End Class
