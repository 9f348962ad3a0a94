Imports System.Data.OleDb
Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Builds the single-product stock ledger into dtMain and binds it to myform.dg. The first row
    ''' holds the opening balance. Then comes one row per movement, day by day, and a yellow Total
    ''' row at the end. myform is late-bound, so it must expose lblGSTR, dg, text and show. A
    ''' missing member fails only at run time.
    ''' </summary>
    Public Sub ar_StockLedgerProduct_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_Rtype As Object, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_RtypeName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim adocn As New OleDbConnection()
        adocn.ConnectionString = constring : adocn.Open() : Dim adoda As New OleDbDataAdapter
        Try

        Dim dr As DataRow
        Dim fr As Font
        Dim ar As New ArrayList
        Dim strar As String = ""
        Dim dtpdetail As New DataTable
        Dim dtscreditdetail As New DataTable
        Dim dttransferindetail As New DataTable
        Dim dtsurplusdetail As New DataTable
        Dim dtholddetail As New DataTable
        Dim dtsaledetail As New DataTable
        Dim dtsampledetail As New DataTable
        Dim dttransferoutdetail As New DataTable
        Dim dtdebitdetail As New DataTable
        Dim dtbreakagedetail As New DataTable
        Dim dtshortagedetail As New DataTable
        Dim dtreplaceindetail As New DataTable
        Dim dtreplaceoutdetail As New DataTable
        Dim dtreleasedetail As New DataTable
        Dim dtpackdetail As New DataTable
        Dim dtleavechallandetail As New DataTable
        Dim dtsalesreturndetail As New DataTable
        Dim dttoutreturndetail As New DataTable

        Dim dtprocessingoutdetail As New DataTable
        Dim dtprocessingindetail As New DataTable

        ' P_Rtype is converted implicitly to Int64. A value that isn't numeric raises an
        ' InvalidCastException before any query runs.
        Dim pn As Int64 = P_Rtype

        ' The header label text is set before the form is shown, so the title appears with the
        ' window.
        CType(CType(myform, Object).lblGSTR, Object).Text = "Stock Single Ledger For " & LTrim(RTrim(P_RtypeName)) & " From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Stock-Single ledger "
        ' The form is shown before the data is built, so the progress bar below has a visible
        ' owner. The grid is bound only at the very end.
        myform.show()

        Dim ncddt1 As Date
        Dim closingstckinqty As Double = 0, closingstckinfreeqty As Double = 0, closingstckinreplqty As Double = 0, closingstckoutqty As Double = 0, closingstckoutfreeqty As Double = 0, closingstckoutreplqty As Double = 0, closingstckamt As Double = 0

        ncddt1 = cdt1

        ' dtMain is passed ByVal, so this new table replaces only the local reference. The
        ' caller's DataTable is never changed.
        dtMain = Nothing
        ' The column layout is fixed, and every later step addresses columns by index. 0-3 are
        ' date, voucher number, party and batch. 4-7 are inward qty, free, replacement and total.
        ' 8-11 are the same four for outward movements. 12 is rate, 13 the running balance and 14
        ' the amount. Inserting a column shifts every index below.
        dtMain = New DataTable : dtMain.Columns.Add(New DataColumn("Date", GetType(String))) : dtMain.Columns.Add(New DataColumn("No", GetType(String))) : dtMain.Columns.Add(New DataColumn("Party Name", GetType(String))) : dtMain.Columns.Add(New DataColumn("BatchName", GetType(String))) : dtMain.Columns.Add(New DataColumn("In Qty", GetType(String))) : dtMain.Columns.Add(New DataColumn("Free_1", GetType(String))) : dtMain.Columns.Add(New DataColumn("Repl.", GetType(String))) : dtMain.Columns.Add(New DataColumn("Total_1", GetType(String))) : dtMain.Columns.Add(New DataColumn("Out Qty", GetType(String))) : dtMain.Columns.Add(New DataColumn("Free", GetType(String))) : dtMain.Columns.Add(New DataColumn("Repl", GetType(String))) : dtMain.Columns.Add(New DataColumn("Total", GetType(String))) : dtMain.Columns.Add(New DataColumn("Rate", GetType(String))) : dtMain.Columns.Add(New DataColumn("Balance", GetType(String))) : dtMain.Columns.Add(New DataColumn("Amt", GetType(String)))

        JK_ShowProgressbar("Stock Single Ledger", "Preparing...", myform, 0, 0, "")
        Dim strPwd As String
        Dim strPmsPwd As String = ""
        Dim intPos As Integer
        ' InStr is 1-based and the key "Database Password=" is 18 characters long. For a key
        ' starting at 0-based index 10, InStr returns 11, and Substring(11 + 17) starts at 28, the
        ' first character after "=". Everything from there to the end of the connection string is
        ' taken.
        intPos = InStr(constring, "Database Password=")
        If intPos > 0 Then
            strPmsPwd = constring.Substring(intPos + 17)
        End If

        ' The file name after the last backslash of the connected database names the companion
        ' database. For "PMSMABC.MDB", upper-casing and removing "PMSM" leaves "ABC.MDB".
        ' Lower-casing and prefixing gives "pmsabc.mdb".
        Dim xpath As String = adocn.DataSource
        strPwd = xpath.Substring(xpath.LastIndexOf("\") + 1)

        Dim cn As String = "pms" & strPwd.ToUpper.Replace("PMSM", "").ToLower

        ' The range is rebuilt as Access date literals in month-first order. The code assumes CStr
        ' gives dd/MM/yyyy text: day at characters 1-2, month at 4-5 and year at 7-10. Mid then
        ' reorders this to #MM-dd-yyyy#. A different regional date format would feed wrong
        ' positions into every query that uses this pattern.
        Dim dadt1 As String = "#" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#"
        Dim i As Object = 0

        'condition
        Dim pdcnd, scdcnd, tindcnd, surdcnd, holdcnd, saldcnd, samdcnd, toutdcnd, ddcnd, bkdcnd, shdcnd, replidcnd, replodcnd, rldcnd, pkdcnd, pchadcnd, srdcnd, srtoutcnd,
            prodcnd
        ' The "[; PWD=...;DATABASE=...]" prefix lets Jet read a table in the companion Access file
        ' through this same connection. Each detail query keeps only rows whose header date lies
        ' in the range.
        pdcnd = " select purchasedetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].purchasedetail where (sno in (select purchase.sno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].purchase where sdate between " & dadt1 & " and pno1=" & LTrim(RTrim(Str(pn))) & "))"
        adoda.SelectCommand = New OleDbCommand(pdcnd, adocn) : adoda.Fill(dtpdetail)

        ' Credit note detail rows count only when their status is 'F'. The same rule is applied to
        ' debit, replace-in, sales-return and transfer-out-return details below.
        scdcnd = "select creditdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].creditdetail where ((creditno in (select credit.creditno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].credit where creditdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & " and status='F'))"
        adoda.SelectCommand = New OleDbCommand(scdcnd, adocn) : adoda.Fill(dtscreditdetail)

        ' Transfer-in headers must have postinginreport set to true. Sample and transfer-out
        ' headers use the same flag below.
        tindcnd = "select transferindetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].transferindetail where (sno in (select transferin.sno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].transferin where (sdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(tindcnd, adocn) : adoda.Fill(dttransferindetail)

        surdcnd = "select surplusdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].surplusdetail where (invno in (select surplus.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].surplus where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(surdcnd, adocn) : adoda.Fill(dtsurplusdetail)

        holdcnd = "select holddetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].holddetail where (invno in (select hold.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].hold where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(holdcnd, adocn) : adoda.Fill(dtholddetail)


        ' Sale details are ordered by invno. Within a day, rows of one movement type appear in the
        ' order their detail table was filled.
        saldcnd = "select saledetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].saledetail where (invno in (select sale.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].sale where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ") order by invno"
        adoda.SelectCommand = New OleDbCommand(saldcnd, adocn) : adoda.Fill(dtsaledetail)

        samdcnd = "select sampledetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].sampledetail where (invno in (select sample.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].sample where (invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(samdcnd, adocn) : adoda.Fill(dtsampledetail)

        toutdcnd = "select transferoutdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].transferoutdetail where (invno in (select transferout.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].transferout where (invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(toutdcnd, adocn) : adoda.Fill(dttransferoutdetail)

        ddcnd = "select debitdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].debitdetail where ((creditno in (select debit.creditno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].debit where creditdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & " and status='F'))"
        adoda.SelectCommand = New OleDbCommand(ddcnd, adocn) : adoda.Fill(dtdebitdetail)

        bkdcnd = "select breakagedetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].breakagedetail where (invno in (select breakage.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].breakage where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(bkdcnd, adocn) : adoda.Fill(dtbreakagedetail)

        shdcnd = "select shortagedetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].shortagedetail where (invno in (select shortage.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].shortage where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(shdcnd, adocn) : adoda.Fill(dtshortagedetail)

        replidcnd = "select replaceindetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].replaceindetail where ((creditno in (select replacein.creditno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].replacein where creditdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & " and status='F'))"
        adoda.SelectCommand = New OleDbCommand(replidcnd, adocn) : adoda.Fill(dtreplaceindetail)

        replodcnd = "select replaceoutdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].replaceoutdetail where (invno in (select replaceout.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].replaceout where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ") order by invno"
        adoda.SelectCommand = New OleDbCommand(replodcnd, adocn) : adoda.Fill(dtreplaceoutdetail)

        rldcnd = "select releasedetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].releasedetail where (invno in (select release.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].release where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(rldcnd, adocn) : adoda.Fill(dtreleasedetail)

        ' Pack headers marked convert=true are left out of the ledger entirely.
        pkdcnd = "select packdetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].packdetail where (invno in (select pack.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].pack where (invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and convert=false) and pno1=" & LTrim(RTrim(Str(pn))) & ") order by invno"
        adoda.SelectCommand = New OleDbCommand(pkdcnd, adocn) : adoda.Fill(dtpackdetail)

        pchadcnd = "select challandetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].challandetail where (sno in (select challan.sno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].challan where sdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pn))) & ")"
        adoda.SelectCommand = New OleDbCommand(pchadcnd, adocn) : adoda.Fill(dtleavechallandetail)

        ' Sales-return rows are chosen by matching their creditno against sale invoices dated in
        ' the range. The per-day loop then dates each row by the sale whose invno the return row
        ' carries.
        srdcnd = "select salesreturndetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].salesreturndetail where (creditno in (select sale.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].sale where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "# and postinginreport=true) and pno1=" & LTrim(RTrim(Str(pn))) & " and status='F') order by creditno"
        adoda.SelectCommand = New OleDbCommand(srdcnd, adocn) : adoda.Fill(dtsalesreturndetail)

        srtoutcnd = "select toutreturndetail.* from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].toutreturndetail where (creditno in (select transferout.invno from [; PWD=" & strPmsPwd & ";DATABASE=" & cn & "].transferout where invdate between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "# and postinginreport=true) and pno1=" & LTrim(RTrim(Str(pn))) & " and status='F') order by creditno"
        adoda.SelectCommand = New OleDbCommand(srtoutcnd, adocn) : adoda.Fill(dttoutreturndetail)

        ' Processing tables are read from the connected database itself, with no companion prefix.
        ' inpno1 is the product consumed by a processing run.
        prodcnd = "select processingindetail.* from processingindetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(CStr(cdt1), 4, 2) & "-" & Mid(CStr(cdt1), 1, 2) & "-" & Mid(CStr(cdt1), 7, 4) & "# and #" & Mid(CStr(cdt2), 4, 2) & "-" & Mid(CStr(cdt2), 1, 2) & "-" & Mid(CStr(cdt2), 7, 4) & "#)) and inpno1=" & LTrim(RTrim(Str(pn))) & ") order by processingname"
        adoda.SelectCommand = New OleDbCommand(prodcnd, adocn) : adoda.Fill(dtprocessingindetail)

        ' Processing-out rows are those where this product is produced (outpno1). The WHERE clause
        ' tests the joined processing date, so detail rows without a processing row in range drop
        ' out. pn is concatenated directly here, while the other queries use the trimmed Str form.
        strar = " Select processingoutdetail.*, processing.dateofprocessing, processing.planforprocessing From processingoutdetail LEFT Join processing On processingoutdetail.processingname = processing.processingname Where (((processing.dateofprocessing) Between " & dadt1 & " ) And ((processingoutdetail.[outpno1])=" & pn & ")) Order By processing.processingname;" : adoda.SelectCommand = New OleDbCommand(strar, adocn) : adoda.Fill(dtprocessingoutdetail)

        'data
        dr = dtMain.NewRow
        ' The opening row is added empty and filled afterwards. Values set on a DataRow after Add
        ' still land in the table.
        dtMain.Rows.Add(dr)
        strar = "Select pname,pno1 from product where pno1 =  " & pn & "" : Dim dtproduct As New DataTable : dtproduct = New DataTable : adoda.SelectCommand = New OleDbCommand(strar, adocn) : adoda.Fill(dtproduct)
        ' If no product row exists, the party column shows only the trimmed product number.
        If dtproduct.Rows.Count <> 0 Then dr(2) = "Product:" & dtproduct.Rows(0)("pname") & "  -  " & dtproduct.Rows(0)("pno1") Else dr(2) = LTrim(RTrim(Str(pn)))
        dr(3) = "OPENING"
        ' The running balance is a stock quantity, despite its name. It is seeded with the opening
        ' stock from ReturnOpeningStock_Mfg, and every movement below adds to it or subtracts from
        ' it.
        closingstckamt = ReturnOpeningStock_Mfg(pn, cdt1)
        ' The pattern "#########0.0###" shows at least one and at most four decimals. For example,
        ' 3 becomes "3.0", 12.5 becomes "12.5" and 1.23456 becomes "1.2346".
        If closingstckamt <> 0 Then dr(4) = Format(closingstckamt, "#########0.0###") Else closingstckamt = "0" : dr(4) = 0
        ncddt1 = cdt1
        ' Invariant for the rest of the method: dr is always a blank row already in dtMain. Each
        ' movement fills it and then appends the next blank row. As a result, one empty row always
        ' sits between the last movement and the Total row.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        Dim ptcount As Integer = 0
        ' The header tables serve as in-memory lookups for date, invoice number and party.
        ' dtcredit holds purchase headers, dtdebit holds credit headers and dtdebit1 holds debit
        ' headers. dtprocessing comes from PmsConMfg, while all the others come from ADOStrcnn.
        Dim dtcredit As New DataTable : dtcredit = GetDateTable("purchase", ADOStrcnn)
        Dim dtdebit As New DataTable : dtdebit = GetDateTable("credit", ADOStrcnn)
        Dim dtprocessing As New DataTable : dtprocessing = GetDateTable("processing", PmsConMfg)
        Dim dttransfer As New DataTable : dttransfer = GetDateTable("transferin", ADOStrcnn)
        Dim dtsurplus As New DataTable : dtsurplus = GetDateTable("surplus", ADOStrcnn)
        Dim dtreplacein As New DataTable : dtreplacein = GetDateTable("replacein", ADOStrcnn)
        Dim dtrelease As New DataTable : dtrelease = GetDateTable("release", ADOStrcnn)
        Dim dtchallan As New DataTable : dtchallan = GetDateTable("challan", ADOStrcnn)
        Dim dtsale As New DataTable : dtsale = GetDateTable("sale", ADOStrcnn)
        Dim dttransferout As New DataTable : dttransferout = GetDateTable("transferout", ADOStrcnn)
        Dim dtreplaceout As New DataTable : dtreplaceout = GetDateTable("replaceout", ADOStrcnn)
        Dim dtsample As New DataTable : dtsample = GetDateTable("sample", ADOStrcnn)
        Dim dtparameter As New DataTable : dtparameter = GetDateTable("parameter", ADOStrcnn)
        Dim dtdebit1 As New DataTable : dtdebit1 = GetDateTable("debit", ADOStrcnn)
        Dim dtparty As New DataTable : dtparty = GetDateTable("party", ADOStrcnn)
        Dim dtbreak As New DataTable : dtbreak = GetDateTable("breakage", ADOStrcnn)
        Dim dtshort As New DataTable : dtshort = GetDateTable("shortage", ADOStrcnn)
        Dim dthold As New DataTable : dthold = GetDateTable("hold", ADOStrcnn)
        Dim dtpack As New DataTable : dtpack = GetDateTable("pack", ADOStrcnn)
        Dim ptyname As String = ""
        ' The loop walks every calendar day from cdt1 to cdt2 inclusive. If cdt1 is later than
        ' cdt2, the body never runs and only the opening and Total rows appear. Every detail row
        ' is rechecked on every day, so the work grows with days × detail rows.
        Do While ncddt1 <= cdt2
            'for purchase 
            If JK_ReSetProgressbar("Stock Single Ledger", "Preparing...", 0, 0, "", -1) Then Exit Sub
            ' Within one day, all inward types are listed first. These are purchase, credit,
            ' processing out, transfer in, surplus, replace in, release, challan, sales return and
            ' transfer-out return. Then come the outward types: replace out, processing in, sale,
            ' sample, transfer out, debit, breakage, shortage, hold and pack. Reordering the
            ' blocks changes the balances shown on intermediate rows but not the balance at the
            ' end of the day.
            For Each drpdetail As DataRow In dtpdetail.Rows
                ' These filters are built with +, which concatenates only while sno is text. If
                ' the column held a number, VB would attempt a numeric addition with "Sno='" and
                ' throw.
                If dtcredit.Select("Sno='" + drpdetail("sno") + "'").Count <> 0 Then
                    ' A detail row appears only on the day its header date matches the loop day
                    ' written as dd/MM/yyyy text. On every other day it is skipped.
                    If dtcredit.Select("Sno='" + drpdetail("sno") + "'")(0)("sdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "PUR-" + drpdetail("sno") + "/" + dtcredit.Select("Sno='" + drpdetail("sno") + "'")(0)("invno")
                        Dim ptcode As String = "" : ptcode = dtcredit.Select("Sno='" + drpdetail("sno") + "'")(0)("pcode")
                        ' The party is looked up by an unquoted numeric pcode. If no party row
                        ' matches, indexing (0) on the empty result throws and ends the report.
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = drpdetail("batchno")
                        dr(4) = drpdetail("qtybilled") 'in qty
                        If Int(drpdetail("qtyfree")) <> drpdetail("qtyfree") Then dr(5) = Format(drpdetail("qtyfree"), "########0.0###") Else dr(5) = drpdetail("qtyfree") 'in free
                        dr(6) = drpdetail("qtyrepl") 'in replacement
                        ' The inward total is billed + free + replacement. For example, 100 + 10 +
                        ' 2 gives "112.0".
                        dr(7) = Format(drpdetail("qtybilled") + drpdetail("qtyfree") + drpdetail("qtyrepl"), "########0.0###")
                        dr(12) = DecimalUpto24Num(drpdetail("purchaserate"))
                        ' The balance rises by the full quantity, including free and replacement.
                        ' The three separate sums feed the Total row.
                        closingstckamt = closingstckamt + drpdetail("qtybilled") + drpdetail("qtyfree") + drpdetail("qtyrepl")
                        closingstckinqty = closingstckinqty + drpdetail("qtybilled")
                        closingstckinfreeqty = closingstckinfreeqty + drpdetail("qtyfree")
                        closingstckinreplqty = closingstckinreplqty + drpdetail("qtyrepl")
                        dr(13) = Format(closingstckamt, "########0.0")
                        ' The amount counts only billed quantity times rate, so free and
                        ' replacement goods carry no value. For example, 100 × 2.5 gives "250.00".
                        dr(14) = Format((drpdetail("qtybilled") * drpdetail("purchaserate")), "########0.00")
                        i = i + 1 : dr = dtMain.NewRow : dtMain.Rows.Add(dr)
                    End If
                End If
            Next
            'for credit note
            For Each drscredit As DataRow In dtscreditdetail.Rows

                If dtdebit.Select("creditno='" + drscredit("creditno") + "'").Count <> 0 Then
                    If dtdebit.Select("creditno='" + drscredit("creditno") + "'")(0)("creditdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "CDT-" + drscredit("creditno")
                        Dim ptcode As String = "" : ptcode = dtdebit.Select("creditno='" + drscredit("creditno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = drscredit("batchno")
                        dr(4) = Format(drscredit("quantity"), "########0.0###")
                        ' Both branches format the free quantity the same way here. In the other
                        ' blocks, a whole free quantity is written raw and only a fractional one
                        ' is formatted.
                        If Int(drscredit("quantityfree")) <> drscredit("quantityfree") Then dr(5) = Format(drscredit("quantityfree"), "########0.0###") Else dr(5) = Format(drscredit("quantityfree"), "########0.0###")
                        dr(7) = Format(drscredit("quantity") + drscredit("quantityfree"), "########0.0###")
                        closingstckamt = closingstckamt + drscredit("quantity") + drscredit("quantityfree")
                        closingstckinqty = closingstckinqty + drscredit("quantity")
                        closingstckinfreeqty = closingstckinfreeqty + drscredit("quantityfree")
                        dr(13) = Format(closingstckamt, "########0.0")
                        dr(14) = Format((drscredit("quantity") * drscredit("rate1")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            'for processing out
            For Each dro As DataRow In dtprocessingoutdetail.Rows
                ' Processing out is inward stock for this product. The party column shows the
                ' processing plan instead of a party name.
                If dtprocessing.Select("processingname='" + dro("processingname") + "'").Count <> 0 Then
                    If dtprocessing.Select("processingname='" + dro("processingname") + "'")(0)("dateofprocessing") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "PrOut-" & LTrim(dro("processingname"))
                        dr(2) = dtprocessing.Select("processingname='" + dro("processingname") + "'")(0)("planforprocessing")
                        dr(3) = dro("batchno") : dr(4) = Format(dro("outpno1qty"), "########0.0###")
                        dr(7) = Format(dro("outpno1qty"), "########0.0###")
                        closingstckamt = closingstckamt + dro("outpno1qty")
                        closingstckinqty = closingstckinqty + dro("outpno1qty")
                        dr(13) = Format(closingstckamt, "########0.0")
                        dr(14) = Format((dro("outpno1qty") * dro("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr1 As DataRow In dttransferindetail.Rows
                If dttransfer.Select("sno='" + dr1("sno") + "'").Count <> 0 Then
                    If dttransfer.Select("sno='" + dr1("sno") + "'")(0)("sdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy")
                        ptyname = ""
                        ' The voucher prefix comes from tinreportword in the first parameter row.
                        ' With no parameter row, the prefix is left blank and only "-" precedes
                        ' the number.
                        If dtparameter.Rows.Count <> 0 Then ptyname = dtparameter.Rows(0)("tinreportword")
                        dr(1) = ptyname + "-" + LTrim(dr1("sno")) + "/" + dttransfer.Select("sno='" + dr1("sno") + "'")(0)("invno")
                        Dim ptcode As String = "" : ptcode = dttransfer.Select("sno='" + dr1("sno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dr1("batchno")
                        dr(4) = Format(dr1("qtybilled"), "########0.0###")
                        If Int(dr1("qtyfree")) <> dr1("qtyfree") Then dr(5) = Format(dr1("qtyfree"), "########0.0###") Else dr(5) = dr1("qtyfree")
                        dr(6) = dr1("qtyrepl")
                        Dim amtrr = dr1("qtybilled") + dr1("qtyfree") + dr1("qtyrepl")
                        dr(7) = Format(amtrr, "########0.0###")
                        dr(12) = DecimalUpto24Num(dr1("purchaserate"))
                        closingstckamt = closingstckamt + amtrr
                        closingstckinqty = closingstckinqty + dr1("qtybilled")
                        closingstckinfreeqty = closingstckinfreeqty + dr1("qtyfree")
                        closingstckinreplqty = closingstckinreplqty + dr1("qtyrepl")
                        dr(13) = Format(closingstckamt, "########0.0")
                        dr(14) = Format((dr1("qtybilled") * dr1("purchaserate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next
            For Each dr2 As DataRow In dtsurplusdetail.Rows
                If dtsurplus.Select("invno='" + dr2("invno") + "'").Count <> 0 Then
                    If dtsurplus.Select("invno='" + dr2("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SURPLUS-" + LTrim(Str(dr2("invno")))
                        dr(3) = dr2("batchno") : dr(4) = Format(dr2("quantity"), "########0.0###")
                        If Int(dr2("freequantity")) <> dr2("freequantity") Then dr(5) = Format(dr2("freequantity"), "########0.0###") Else dr(5) = dr2("freequantity")
                        dr(7) = Format(dr2("quantity") + dr2("freequantity"), "########0.0###")
                        closingstckinqty = closingstckinqty + dr2("quantity") : closingstckinfreeqty = closingstckinfreeqty + dr2("freequantity")
                        closingstckamt = closingstckamt + dr2("quantity") + dr2("freequantity")
                        dr(12) = DecimalUpto24Num(dr2("rate")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr2("quantity") * dr2("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next
            For Each dr3 As DataRow In dtreplaceindetail.Rows
                If dtreplacein.Select("creditno='" + dr3("creditno") + "'").Count <> 0 Then
                    If dtreplacein.Select("creditno='" + dr3("creditno") + "'")(0)("creditdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "RPL IN-" + LTrim(Str(dr3("creditno")))
                        Dim ptcode As String = "" : ptcode = dtreplacein.Select("creditno='" + dr3("creditno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dr3("batchno")
                        dr(4) = Format(dr3("quantity"), "########0.0###")
                        If Int(dr3("quantityfree")) <> dr3("quantityfree") Then dr(5) = Format(dr3("quantityfree"), "########0.0###") Else dr(5) = dr3("quantityfree")
                        dr(7) = Format(dr3("quantity") + dr3("quantityfree"), "########0.0")
                        closingstckinqty = closingstckinqty + dr3("quantity") : closingstckinfreeqty = closingstckinfreeqty + dr3("quantityfree")
                        closingstckamt = closingstckamt + dr3("quantity") + dr3("quantityfree")
                        dr(12) = DecimalUpto24Num(dr3("rate1")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr3("quantity") * dr3("rate1")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next
            For Each dro2 As DataRow In dtreleasedetail.Rows
                ' Release and hold lookups convert invno with ToString, so those keys don't depend
                ' on the column being text.
                If dtrelease.Select("invno='" + dro2("invno").ToString + "'").Count <> 0 Then
                    If dtrelease.Select("invno='" + dro2("invno").ToString + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy")
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "RLE-" + LTrim(Str(dro2("invno"))) : dr(3) = dro2("batchno")
                        dr(4) = Format(dro2("quantity"), "########0.0###")
                        If Int(dro2("freequantity")) <> dro2("freequantity") Then dr(5) = Format(dro2("freequantity"), "########0.0###") Else dr(5) = dro2("freequantity")
                        dr(7) = Format(dro2("quantity") + dro2("freequantity"), "########0.0")
                        closingstckinqty = closingstckinqty + dro2("quantity") : closingstckinfreeqty = closingstckinfreeqty + dro2("freequantity")
                        closingstckamt = closingstckamt + dro2("quantity") + dro2("freequantity")
                        dr(12) = DecimalUpto24Num(dro2("rate")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro2("quantity") * dro2("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next
            For Each dro1 As DataRow In dtleavechallandetail.Rows
                If dtchallan.Select("sno='" + dro1("sno") + "'").Count <> 0 Then
                    If dtchallan.Select("sno='" + dro1("sno") + "'")(0)("sdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "PCHA-" + LTrim(Str(dro1("sno")))
                        Dim ptcode As String = "" : ptcode = dtchallan.Select("sno='" + dro1("sno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dro1("batchno")
                        ' When part of the challan quantity has been converted, only the remainder
                        ' counts as inward. For example, qtybilled 50 with convqty 20 gives 30.
                        ' The amount column still uses the full qtybilled × rate.
                        If dro1("convqty") > 0 Then
                            dr(4) = Format(dro1("qtybilled") - dro1("convqty"), "########0.0###") : closingstckinqty = closingstckinqty + dro1("qtybilled") - dro1("convqty")
                            closingstckamt = closingstckamt + (dro1("qtybilled") - dro1("convqty"))
                            dr(7) = Format(dro1("qtybilled") - dro1("convqty"), "########0.0###")
                        Else
                            dr(4) = Format(dro1("qtybilled"), "########0.0###") : closingstckinqty = closingstckinqty + dro1("qtybilled")
                            closingstckamt = closingstckamt + dro1("qtybilled")
                            dr(7) = Format(dro1("qtybilled"), "########0.0###")
                        End If
                        dr(12) = DecimalUpto24Num(dro1("purchaserate")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro1("qtybilled") * dro1("purchaserate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            ' Sales returns add stock back and count as inward movement.
            For Each dr5 As DataRow In dtsalesreturndetail.Rows
                If dtsale.Select("invno='" + dr5("invno") + "'").Count <> 0 Then
                    If dtsale.Select("invno='" + dr5("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SALES RT-" + LTrim(dr5("creditno"))
                        Dim ptcode As String = "" : ptcode = dtsale.Select("invno='" + dr5("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dr5("batchno")
                        dr(4) = Format(dr5("quantity"), "########0.0###")
                        If Int(dr5("quantityfree")) <> dr5("quantityfree") Then dr(5) = Format(dr5("quantityfree"), "########0.0###") Else dr(5) = dr5("quantityfree")
                        dr(7) = Format(dr5("quantity") + dr5("quantityfree"), "########0.0###")
                        closingstckinqty = closingstckinqty + dr5("quantity") : closingstckinfreeqty = closingstckinfreeqty + dr5("quantityfree")
                        closingstckamt = closingstckamt + dr5("quantity") + dr5("quantityfree")
                        dr(12) = DecimalUpto24Num(dr5("rate1")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr5("quantity") * dr5("rate1")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr6 As DataRow In dttoutreturndetail.Rows
                If dttransferout.Select("invno='" + dr6("creditno") + "'").Count <> 0 Then
                    If dttransferout.Select("invno='" + dr6("creditno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "TOUT RT-" + LTrim(dr6("creditno"))
                        Dim ptcode As String = "" : ptcode = dttransferout.Select("invno='" + dr6("creditno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dr6("batchno")
                        dr(4) = Format(dr6("quantity"), "#########0.0###")
                        If Int(dr6("quantityfree")) <> dr6("quantityfree") Then dr(5) = Format(dr6("quantityfree"), "########0.0###") Else dr(5) = dr6("quantityfree")
                        closingstckinqty = closingstckinqty + dr6("quantity") : closingstckinfreeqty = closingstckinfreeqty + dr6("quantityfree")
                        closingstckamt = closingstckamt + dr6("quantity") + dr6("quantityfree")
                        dr(7) = Format(dr6("quantity") + dr6("quantityfree"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dr6("rate1")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr6("quantity") * dr6("rate1")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dro4 As DataRow In dtreplaceoutdetail.Rows
                ' The replace-out header is found by its invno, as the detail query selects it.
                If dtreplaceout.Select("invno='" + dro4("invno") + "'").Count <> 0 Then
                    If dtreplaceout.Select("invno='" + dro4("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "RPL OUT-" + LTrim(Str(dro4("invno")))
                        Dim ptcode As String = "" : ptcode = dtreplaceout.Select("invno='" + dro4("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dro4("batchno")
                        dr(8) = Format(dro4("quantity"), "########0.0###")
                        If Int(dro4("freequantity")) <> dro4("freequantity") Then dr(9) = Format(dro4("freequantity"), "########0.0###") Else dr(9) = dro4("freequantity")
                        dr(11) = Format(dro4("quantity") + dro4("freequantity"), "########0.0###")
                        closingstckoutqty = closingstckoutqty + dro4("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dro4("freequantity")
                        closingstckamt = closingstckamt - dro4("quantity") - dro4("freequantity")
                        dr(12) = DecimalUpto24Num(dro4("rate")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro4("quantity") * dro4("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            ' Processing in consumes this product, so it is outward. The party column shows the
            ' plan followed by the header batch in brackets.
            For Each dro7 As DataRow In dtprocessingindetail.Rows
                If dtprocessing.Select("processingname='" + dro7("processingname") + "'").Count <> 0 Then
                    If dtprocessing.Select("processingname='" + dro7("processingname") + "'")(0)("dateofprocessing") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "PrIn-" & LTrim(dro7("processingname"))
                        dr(2) = dtprocessing.Select("processingname='" + dro7("processingname") + "'")(0)("planforprocessing") & " (" & dtprocessing.Select("processingname='" + dro7("processingname") + "'")(0)("batchno") & ")"
                        dr(3) = dro7("batchno") : dr(8) = Format(dro7("inpno1qty"), "########0.0###")
                        dr(11) = Format(dro7("inpno1qty"), "########0.0###")
                        closingstckamt = closingstckamt - dro7("inpno1qty")
                        closingstckoutqty = closingstckoutqty + dro7("inpno1qty")
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro7("inpno1qty") * dro7("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            ' Outward movements subtract billed, free and replacement quantities from the balance.
            ' Each part also goes into its own out-total.
            For Each dro8 As DataRow In dtsaledetail.Rows
                If dtsale.Select("invno='" + dro8("invno") + "'").Count <> 0 Then
                    If dtsale.Select("invno='" + dro8("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SALE-" + LTrim(dro8("invno"))
                        Dim ptcode As String = "" : ptcode = dtsale.Select("invno='" + dro8("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dro8("batchno")
                        dr(8) = Format(dro8("quantity"), "########0.0###")
                        If Int(dro8("freequantity")) <> dro8("freequantity") Then dr(9) = Format(dro8("freequantity"), "########0.0###") Else dr(9) = dro8("freequantity")
                        dr(10) = dro8("repqty")
                        dr(11) = Format(dro8("quantity") + dro8("freequantity") + dro8("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dro8("rate"))
                        closingstckoutqty = closingstckoutqty + dro8("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dro8("freequantity")
                        closingstckoutreplqty = closingstckoutreplqty + dro8("repqty")
                        closingstckamt = closingstckamt - dro8("quantity") - dro8("freequantity") - dro8("repqty")
                        dr(13) = Format(closingstckamt, "#######0.0###")
                        dr(14) = Format((dro8("quantity") * dro8("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dro5 As DataRow In dtsampledetail.Rows
                If dtsample.Select("invno='" + dro5("invno") + "'").Count <> 0 Then
                    If dtsample.Select("invno='" + dro5("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SAMPLE-" + LTrim(Str(dro5("invno")))
                        Dim ptcode As String = "" : ptcode = dtsample.Select("invno='" + dro5("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dro5("batchno")
                        dr(8) = Format(dro5("quantity"), "########0.0###")
                        If Int(dro5("freequantity")) <> dro5("freequantity") Then dr(9) = Format(dro5("freequantity"), "########0.0###") Else dr(9) = dro5("freequantity")
                        dr(10) = dro5("repqty")
                        dr(11) = Format(dro5("quantity") + dro5("freequantity") + dro5("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dro5("rate"))
                        closingstckoutqty = closingstckoutqty + dro5("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dro5("freequantity")
                        closingstckoutreplqty = closingstckoutreplqty + dro5("repqty")
                        closingstckamt = closingstckamt - dro5("quantity") - dro5("freequantity") - dro5("repqty")
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro5("quantity") * dro5("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dro6 As DataRow In dttransferoutdetail.Rows
                If dttransferout.Select("invno='" + dro6("invno") + "'").Count <> 0 Then
                    If dttransferout.Select("invno='" + dro6("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy")
                        ptyname = ""
                        If dtparameter.Rows.Count <> 0 Then ptyname = dtparameter.Rows(0)("toutreportword")
                        dr(1) = ptyname + "-" + LTrim(dro6("invno"))
                        Dim ptcode As String = "" : ptcode = dttransferout.Select("invno='" + dro6("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dro6("batchno")
                        dr(8) = Format(dro6("quantity"), "########0.0###")
                        If Int(dro6("freequantity")) <> dro6("freequantity") Then dr(9) = Format(dro6("freequantity"), "########0.0###") Else dr(9) = dro6("freequantity")
                        dr(10) = dro6("repqty")
                        dr(11) = Format(dro6("quantity") + dro6("freequantity") + dro6("repqty"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dro6("rate"))
                        closingstckoutqty = closingstckoutqty + dro6("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dro6("freequantity")
                        closingstckoutreplqty = closingstckoutreplqty + dro6("repqty")
                        closingstckamt = closingstckamt - dro6("quantity") - dro6("freequantity") - dro6("repqty")
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dro6("quantity") * dro6("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr7 As DataRow In dtdebitdetail.Rows
                If dtdebit1.Select("creditno='" + dr7("creditno") + "'").Count <> 0 Then
                    If dtdebit1.Select("creditno='" + dr7("creditno") + "'")(0)("creditdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "DEBIT-" + LTrim(dr7("creditno"))
                        Dim ptcode As String = "" : ptcode = dtdebit1.Select("creditno='" + dr7("creditno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname")
                        dr(3) = dr7("batchno") : dr(8) = dr7("quantity")
                        If Int(dr7("quantityfree")) <> dr7("quantityfree") Then dr(9) = Format(dr7("quantityfree"), "########0.0###") Else dr(9) = dr7("quantityfree")
                        dr(11) = Format(dr7("quantity") + dr7("quantityfree"), "########0.0###")
                        dr(12) = DecimalUpto24Num(dr7("rate1"))
                        closingstckamt = closingstckamt - dr7("quantity") - dr7("quantityfree")
                        closingstckoutqty = closingstckoutqty + dr7("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dr7("quantityfree")
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr7("quantity") * dr7("rate1")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr8 As DataRow In dtbreakagedetail.Rows
                If dtbreak.Select("invno='" + dr8("invno") + "'").Count <> 0 Then
                    If dtbreak.Select("invno='" + dr8("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "BREAKAGE-" + LTrim(Str(dr8("invno")))
                        Dim ptcode As String = "" : ptcode = dtbreak.Select("invno='" + dr8("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname") : dr(3) = dr8("batchno")
                        dr(8) = Format(dr8("quantity"), "########0.0###")
                        If Int(dr8("freequantity")) <> dr8("freequantity") Then dr(9) = Format(dr8("freequantity"), "########0.0###") Else dr(9) = dr8("freequantity")
                        dr(11) = Format(dr8("quantity") + dr8("freequantity"), "########0.0###")
                        closingstckoutqty = closingstckoutqty + dr8("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dr8("freequantity")
                        closingstckamt = closingstckamt - dr8("quantity") - dr8("freequantity") : dr(12) = DecimalUpto24Num(dr8("rate"))
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr8("quantity") * dr8("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr9 As DataRow In dtshortagedetail.Rows
                If dtshort.Select("invno='" + dr9("invno") + "'").Count <> 0 Then
                    If dtshort.Select("invno='" + dr9("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SHORTAGE-" + LTrim(Str(dr9("invno"))) : dr(3) = dr9("batchno")
                        dr(8) = Format(dr9("quantity"), "########0.0###")
                        If Int(dr9("freequantity")) <> dr9("freequantity") Then dr(9) = Format(dr9("freequantity"), "########0.0###") Else dr(9) = dr9("freequantity")
                        dr(11) = Format(dr9("quantity") + dr9("freequantity"), "########0.0###")
                        closingstckoutqty = closingstckoutqty + dr9("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dr9("freequantity")
                        closingstckamt = closingstckamt - dr9("quantity") - dr9("freequantity")
                        dr(12) = DecimalUpto24Num(dr9("rate"))
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr9("quantity") * dr9("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr10 As DataRow In dtholddetail.Rows
                If dthold.Select("invno='" + dr10("invno").ToString + "'").Count <> 0 Then
                    If dthold.Select("invno='" + dr10("invno").ToString + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "HOLD-" + LTrim(Str(dr10("invno"))) : dr(3) = dr10("batchno")
                        dr(8) = Format(dr10("quantity"), "########0.0###")
                        If Int(dr10("freequantity")) <> dr10("freequantity") Then dr(9) = Format(dr10("freequantity"), "########0.0###") Else dr(9) = dr10("freequantity")
                        dr(11) = Format(dr10("quantity") + dr10("freequantity"), "########0.0###")
                        closingstckoutqty = closingstckoutqty + dr10("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dr10("freequantity")
                        closingstckamt = closingstckamt - dr10("quantity") - dr10("freequantity") : dr(12) = DecimalUpto24Num(dr10("rate"))
                        dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr10("quantity") * dr10("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            For Each dr11 As DataRow In dtpackdetail.Rows
                If dtpack.Select("invno='" + dr11("invno") + "'").Count <> 0 Then
                    If dtpack.Select("invno='" + dr11("invno") + "'")(0)("invdate") = Format(ncddt1, "dd/MM/yyyy") Then
                        dr(0) = Format(ncddt1, "dd/MM/yyyy") : dr(1) = "SCHA-" + LTrim(Str(dr11("invno")))
                        Dim ptcode As String = "" : ptcode = dtpack.Select("invno='" + dr11("invno") + "'")(0)("pcode")
                        dr(2) = dtparty.Select("pcode=" & ptcode)(0)("pname")
                        dr(3) = dr11("batchno")
                        ' When convqty is positive, the pack row shows a single net figure in Out
                        ' Qty and counts all of it as billed out. The free and replacement columns
                        ' stay blank. For example, 10 + 2 + 1 − 3 gives 10. The amount still uses
                        ' quantity × rate.
                        If dr11("convqty") > 0 Then
                            dr(8) = Format((dr11("quantity") + dr11("freequantity") + dr11("repqty")) - dr11("convqty"), "########0.0###")
                            closingstckoutqty = closingstckoutqty + dr11("quantity") + dr11("freequantity") + dr11("repqty") - dr11("convqty")
                            closingstckamt = closingstckamt - ((dr11("quantity") + dr11("freequantity") + dr11("repqty")) - dr11("convqty"))
                            dr(11) = Format((dr11("quantity") + dr11("freequantity") + dr11("repqty")) - dr11("convqty"), "########0.0###")
                        Else
                            dr(8) = Format(dr11("quantity"), "########0.0###")
                            If Int(dr11("freequantity")) <> dr11("freequantity") Then dr(9) = Format(dr11("freequantity"), "########0.0###") Else dr(9) = dr11("freequantity")
                            dr(10) = dr11("repqty")
                            closingstckoutqty = closingstckoutqty + dr11("quantity") : closingstckoutfreeqty = closingstckoutfreeqty + dr11("freequantity") : closingstckoutreplqty = closingstckoutreplqty + dr11("repqty")
                            closingstckamt = closingstckamt - dr11("quantity") - dr11("freequantity") - dr11("repqty")
                            dr(11) = Format(dr11("quantity") + dr11("freequantity") + dr11("repqty"), "########0.0###")
                        End If
                        dr(12) = DecimalUpto24Num(dr11("rate")) : dr(13) = Format(closingstckamt, "########0.0###")
                        dr(14) = Format((dr11("quantity") * dr11("rate")), "########0.00")
                        dr = dtMain.NewRow : dtMain.Rows.Add(dr) : ptcount = ptcount + 1
                    End If
                End If
            Next

            ' Advancing by one day keeps the loop inclusive of cdt2.
            ncddt1 = DateAdd(DateInterval.Day, 1, ncddt1)
            i = i + 1
        Loop
        i = i + 1
        ' This adds the Total row after the trailing blank row. Rows.Count − 1 below is therefore
        ' the Total row's index.
        dr = dtMain.NewRow : dtMain.Rows.Add(dr)
        ' Each ar entry has the form "row:col:style". The style codes are BY (bold and yellow), B
        ' (bold), Y (yellow), I (italic) and BYA (bold yellow across the whole row). BYA on column
        ' 3 paints the entire Total row.
        dr(2) = "Total" : ar.Add(dtMain.Rows.Count - 1 & ":2:Y") : dr(3) = ptcount : ar.Add(dtMain.Rows.Count - 1 & ":3:BYA") : dr(4) = Format(closingstckinqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":4:Y") : dr(5) = Format(closingstckinfreeqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":5:Y")
        dr(6) = closingstckinreplqty : ar.Add(dtMain.Rows.Count - 1 & ":6:Y") : dr(7) = Format(closingstckinqty + closingstckinfreeqty + closingstckinreplqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":7:Y")
        dr(8) = Format(closingstckoutqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":8:Y") : dr(9) = Format(closingstckoutfreeqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":9:Y")
        dr(10) = closingstckoutreplqty : ar.Add(dtMain.Rows.Count - 1 & ":10:Y") : dr(11) = Format(closingstckoutqty + closingstckoutfreeqty + closingstckoutreplqty, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":11:Y")
        dr(13) = Format(closingstckamt, "########0.0###") : ar.Add(dtMain.Rows.Count - 1 & ":13:Y")
        ' Setting DataSource to Nothing first makes the grid regenerate its columns from dtMain's
        ' schema. Widths are set for columns 0-13; column 14 keeps the default width.
        CType(CType(myform, Object).dg, Object).DataSource = Nothing : CType(CType(myform, Object).dg, Object).DataSource = dtMain : CType(CType(myform, Object).dg, Object).Columns(0).Width = 90 : CType(CType(myform, Object).dg, Object).Columns(1).Width = 120 : CType(CType(myform, Object).dg, Object).Columns(2).Width = 200 : CType(CType(myform, Object).dg, Object).Columns(3).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(4).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(5).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(6).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(7).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(8).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(9).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(10).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(11).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(12).Width = 100 : CType(CType(myform, Object).dg, Object).Columns(13).Width = 100
        CType(CType(myform, Object).dg, Object).Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : CType(CType(myform, Object).dg, Object).Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : CType(CType(myform, Object).dg, Object).Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : CType(CType(myform, Object).dg, Object).Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft : CType(CType(myform, Object).dg, Object).Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : CType(CType(myform, Object).dg, Object).Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        CType(CType(myform, Object).dg, Object).Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        CType(CType(myform, Object).dg, Object).Columns(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim vr As Integer
        Dim vc As Integer
        ' Cell styles are applied only after binding, because grid rows exist only once DataSource
        ' is set. The row indices in ar assume the grid shows dtMain rows in their original order.
        For k As Integer = 0 To ar.Count - 1
            Dim spar() As String

            spar = ar.Item(k).ToString.Split(":")
            vr = Val(spar(0)) : vc = Val(spar(1))
            If spar(2) = "BY" Then
                fr = New Font("Tahoma", 8, FontStyle.Bold)
                CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(vc), Object).Style.font = fr
                CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(vc), Object).Style.backcolor = Color.Yellow
            ElseIf spar(2) = "B" Then
                fr = New Font("Tahoma", 8, FontStyle.Bold)
                CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(vc), Object).Style.font = fr
            ElseIf spar(2) = "Y" Then
                CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(vc), Object).Style.backcolor = Color.Yellow
            ElseIf spar(2) = "I" Then
                fr = New Font("Tahoma", 8, FontStyle.Italic)
                CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(vc), Object).Style.font = fr
            ElseIf spar(2) = "BYA" Then
                ' This walks every column of the marked row. It reuses i as the loop variable.
                For i = 0 To dtMain.Columns.Count - 1
                    fr = New Font("Tahoma", 8, FontStyle.Bold)
                    CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(i), Object).Style.font = fr
                    CType(CType(CType(CType(myform, Object).dg, Object).Rows(vr), Object).Cells(i), Object).Style.backcolor = Color.Yellow
                Next
            End If
        Next

        ' The progress bar is closed only after the grid is bound and styled.
        Call JK_CloseProgressbar()

        dtMain.Dispose() : dtsurplusdetail.Dispose() : dtbreakagedetail.Dispose() : dtshortagedetail.Dispose() : dtreplaceindetail.Dispose() : dtreplaceoutdetail.Dispose() : dtpackdetail.Dispose() : dtleavechallandetail.Dispose() : dttoutreturndetail.Dispose() : dtsalesreturndetail.Dispose() : dtdebitdetail.Dispose() : dttransferoutdetail.Dispose() : dtholddetail.Dispose() : dtsaledetail.Dispose() : dtprocessingindetail.Dispose() : dtprocessingoutdetail.Dispose() : adocn.Close()
        Finally
            adocn.Close()
        End Try
    End Sub

End Class
