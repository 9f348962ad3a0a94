Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class ReportEssMfg

    Sub ar_StockLedgerProductCompany_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_Rtype As String, ByVal CompanyName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' On Error Resume Next covers this whole sub. A runtime error skips only the failing
        ' statement and execution carries on. A failed query leaves its table empty, and a failed
        ' lookup leaves its grid cell blank, so the report is still produced. Any new step that
        ' must stop the report on error cannot rely on an exception here.
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection
        cn.ConnectionString = constring
        cn.Open()
        Dim ADOcn As New OleDb.OleDbConnection
        ADOcn.ConnectionString = ADOStrcnn
        ADOcn.Open()
        Dim dac As New OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        Dim drow As DataRow
        Dim CurrFm As Font
        Dim strNo As Object
        Dim i, ik, il As Integer
        Dim arrhead As New ArrayList
        Dim dtpurchase, dtcredit, dtSale, dtfinishedprod, dtSample, dtTransferin, dtSurplus, dtHold, dtTransferOut, dtDebit, dtbreakage, dtshortage, dtprocessingin, dtprocessingout As New DataTable

        strNo = CompanyName
        myform.lblGSTR.Text = "Stock Ledger of - " + strNo + " From " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        myform.text = "Stock Ledger Company"
        myform.show()

        Dim strcmd As String
        Dim dtpDate1 As Date
        Dim dblPurchaseQty As Double = 0, dblPurchaseFree As Double = 0, dblPurchaseRepl As Double = 0
        Dim dblSaleQty As Double = 0, dblSaleFree As Double = 0, dblSaleRepl As Double = 0
        Dim dblOPStock As Double = 0
        ' dtMain is passed ByVal, so replacing it here never reaches the caller. The result is
        ' visible only through myform.dg.
        dtMain = Nothing
        dtMain = New DataTable
        ' Every later step addresses these columns by index, 0 to 14, and all of them hold
        ' strings. Inserting a column shifts every drow(n), width and alignment below.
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
        Dim PassWord As String
        Dim strDataSource As String
        Dim dbPassword As String = ""
        Dim ipos As Integer = 0
        ' InStr is 1-based and Substring is 0-based, and "Database Password=" is 18 characters
        ' long. So ipos + 17 is the first character after the "=". For example, a key found at
        ' position 5 gives a value starting at index 22. Everything from there to the end of the
        ' string is taken, so the password has to be the last item in constring.
        ipos = InStr(constring, "Database Password=")
        If ipos > 0 Then
            dbPassword = constring.Substring(ipos + 17)
        End If

        ' This takes the file name after the last backslash of the open database, removes "PMSM"
        ' in any case, and prefixes "pms". For example, PMSM01.mdb becomes pms01.mdb. The
        ' extension stays, because only "PMSM" is removed.
        strDataSource = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        PassWord = strDataSource.ToUpper.Replace("PMSM", "").ToLower
        Dim databasename As String = "pms" + PassWord
        Dim x As Object
        Dim y As Object = 0
        Dim sqlstring As Object
        Dim cntrec As Object
        Dim dtppackdate As Object
        Dim selectstring As String

        ' The [; PWD=...;DATABASE=...] prefix makes Jet read the table from the sister file named
        ' by databasename, through the connection cn. Products come back ordered by pname, and the
        ' ledger sections follow that order.
        sqlstring = "select product.pno1 from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].[product]  where company=? order by pname"
        dac.SelectCommand = New OleDb.OleDbCommand(sqlstring, cn)
        ' OleDb parameters are positional, so the "?" name is ignored. Only the order of Add calls
        ' matters.
        dac.SelectCommand.Parameters.AddWithValue("?", P_Rtype)
        dac.Fill(dtfinishedprod)

        Dim dtpPurchase As New DataTable
        ' These header tables are loaded once and searched in memory for every product and day.
        ' Processing headers come from PmsConMfg, while all the others come from ADOStrcnn.
        dtpPurchase = GetDateTable("purchase", ADOStrcnn)
        Dim dtpPurchasePP As New DataTable
        dtpPurchasePP = GetDateTable("credit", ADOStrcnn)
        Dim dtpTransactions As New DataTable
        dtpTransactions = GetDateTable("processing", PmsConMfg)
        Dim dtpTransferIn As New DataTable
        dtpTransferIn = GetDateTable("transferin", ADOStrcnn)
        Dim dtpSurplus As New DataTable
        dtpSurplus = GetDateTable("surplus", ADOStrcnn)
        Dim dtpReplaceIn As New DataTable
        dtpReplaceIn = GetDateTable("replacein", ADOStrcnn)
        Dim dtpRelease As New DataTable
        dtpRelease = GetDateTable("release", ADOStrcnn)
        Dim dtpEChallan As New DataTable
        dtpEChallan = GetDateTable("challan", ADOStrcnn)
        Dim dtpSale As New DataTable
        dtpSale = GetDateTable("sale", ADOStrcnn)
        Dim dtpSalePP As New DataTable
        dtpSalePP = GetDateTable("transferout", ADOStrcnn)
        Dim dtpReplaceOut As New DataTable
        dtpReplaceOut = GetDateTable("replaceout", ADOStrcnn)
        Dim dtpSample As New DataTable
        dtpSample = GetDateTable("sample", ADOStrcnn)
        Dim dtpParameter As New DataTable
        dtpParameter = GetDateTable("parameter", ADOStrcnn)
        Dim dtpDebit As New DataTable
        dtpDebit = GetDateTable("debit", ADOStrcnn)
        Dim dtPartyData As New DataTable
        dtPartyData = GetDateTable("party", ADOStrcnn)
        Dim dtpbreak As New DataTable
        dtpbreak = GetDateTable("breakage", ADOStrcnn)
        Dim dtpshort As New DataTable
        dtpshort = GetDateTable("shortage", ADOStrcnn)
        Dim dtphold As New DataTable
        dtphold = GetDateTable("hold", ADOStrcnn)
        Dim dtppack As New DataTable
        dtppack = GetDateTable("pack", ADOStrcnn)
        Dim tvno As String = ""

        ' A leading empty row sits above the first product heading. Every arrhead index counts it.
        drow = dtMain.NewRow
        dtMain.Rows.Add(drow)

        Dim cnt As Integer
        Dim var As String
        Dim dtProduct As DataTable

        ' Each product adds a heading row with its opening stock, its dated movement rows, a Total
        ' row and a spacer.
        For cnt = 0 To dtfinishedprod.Rows.Count - 1
            ' When this returns True the sub closes both connections and returns, without binding
            ' the grid.
            If JK_ReSetProgressbar("Stock Ledger Company", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : ADOcn.Close() : Exit Sub
            var = ""
            ' pno1 is spliced into each SQL string below as a bare number. Str puts a leading
            ' space for the sign, which LTrim and RTrim remove.
            var = dtfinishedprod.Rows(cnt).Item("pno1")
            ' cdt1 and cdt2 are read as dd/MM/yyyy text, and Mid rebuilds them as #MM-dd-yyyy#,
            ' which is the month-first order Jet reads # date literals in. Any other text layout
            ' in cdt1 or cdt2 silently gives wrong dates. BETWEEN includes both ends of the range.
            strcmd = "Select sno,batchno,qtybilled,qtyfree,qtyrepl,purchaserate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].purchasedetail where (sno In (Select purchase.sno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].purchase where sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# And #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) And pno1=" & LTrim(RTrim(Str(var))) & ") order by sno"

            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtpurchase = New DataTable
            Dim dr As DataRow
            dac.Fill(dtpurchase)
            ' Only credit lines with status 'F' are counted. Debit lines below use the same
            ' filter.
            strcmd = "Select creditno,batchno,quantity,quantityfree,rate1 from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].creditdetail where ((creditno In (Select credit.creditno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].credit where creditdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# And #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) And pno1=" & LTrim(RTrim(Str(var))) & " And status='F'))"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtcredit = New DataTable
            dac.Fill(dtcredit)
            ' Transfer-in, sample and transfer-out headers count only when postinginreport is
            ' true. Other movement types have no such filter.
            strcmd = "select sno,batchno,qtybilled,qtyfree,qtyrepl,purchaserate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].transferindetail where (sno in (select transferin.sno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].transferin where (sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(var))) & ") order by sno"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtTransferin = New DataTable
            dac.Fill(dtTransferin)
            strcmd = "select invno, batchno, quantity, freequantity,rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].surplusdetail where (invno in (select surplus.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].surplus where invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtSurplus = New DataTable
            dac.Fill(dtSurplus)
            strcmd = "select invno, batchno, quantity, freequantity,rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].holddetail where (invno in (select hold.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].hold where invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtHold = New DataTable
            dac.Fill(dtHold)
            'Sale
            strcmd = "select invno, batchno, quantity, freequantity, repqty,rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].saledetail where (invno in (select sale.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].sale where invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & ")order by invno"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtSale = New DataTable
            dac.Fill(dtSale)
            strcmd = "select invno, batchno, quantity, freequantity, repqty,rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].sampledetail where (invno in (select sample.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].sample where (invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtSample = New DataTable
            dac.Fill(dtSample)
            strcmd = "select invno, batchno, quantity, freequantity, repqty,rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].transferoutdetail where (invno in (select transferout.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].transferout where (invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and postinginreport=true) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtTransferOut = New DataTable
            dac.Fill(dtTransferOut)
            ' Debit
            strcmd = "select creditno, batchno, quantity, quantityfree,  rate1 from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].debitdetail where ((creditno in (select debit.creditno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].debit where creditdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & " and status='F'))"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtDebit = New DataTable
            dac.Fill(dtDebit)
            ' Breakage
            strcmd = "select invno, batchno, quantity, freequantity, rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].breakagedetail where (invno in (select breakage.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].breakage where invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtbreakage = New DataTable
            dac.Fill(dtbreakage)
            ' shortage 
            strcmd = "select  invno, batchno, quantity, freequantity, rate from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].shortagedetail where (invno in (select shortage.invno from [; PWD=" + dbPassword + ";DATABASE=" + databasename + "].shortage where invdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#) and pno1=" & LTrim(RTrim(Str(var))) & ")"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtshortage = New DataTable
            dac.Fill(dtshortage)
            'processing in
            strcmd = "select processingname, batchno, inpno1qty,rate from  processingindetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#)) and inpno1=" & LTrim(RTrim(Str(var))) & ") order by processingname"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtprocessingin = New DataTable
            dac.Fill(dtprocessingin)
            'processing OUT
            strcmd = "select   processingname, batchno, outpno1qty, Rate from processingoutdetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) & "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) & "-" + Mid(cdt2, 7, 4) + "#)) and outpno1=" & LTrim(RTrim(Str(var))) & ") order by processingname"
            dac.SelectCommand = New OleDb.OleDbCommand(strcmd, cn)
            dtprocessingout = New DataTable
            dac.Fill(dtprocessingout)

            'productheading
            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
            ' The product name also comes from cn's own database. var goes into the SQL unquoted,
            ' so pno1 must be numeric.
            selectstring = "Select pname,pno1 from product where pno1 =  " & var & ""
            dtProduct = New DataTable : dtProduct = New DataTable

            dac.SelectCommand = New OleDb.OleDbCommand(selectstring, cn)
            dac.Fill(dtProduct)
            ' With no product row, the heading shows just the number.
            If dtProduct.Rows.Count <> 0 Then
                drow(2) = "Product:" & dtProduct.Rows(0)("pname") & "  -  " & dtProduct.Rows(0)("pno1")
            Else
                drow(2) = LTrim(RTrim(Str(var)))
            End If
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":2:Y") ' To set Backcolor
            'Opening
            drow(3) = "Opening"
            ' The opening stock for the product is taken at cdt1 and becomes the start of the
            ' running balance.
            dblOPStock = ReturnOpeningStock_Mfg(var, cdt1)
            ' Format "########0.0###" always shows at least one and at most four decimals. For
            ' example, 12 shows as "12.0" and 12.34567 shows as "12.3457".
            If dblOPStock <> 0 Then
                drow(4) = Format(dblOPStock, "########0.0###")
            Else
                drow(4) = 0
                dblOPStock = 0
            End If

            ' The running balance starts from the opening stock and moves with every row below.
            ' Within one day, rows always appear in this order: purchase, credit, processing out,
            ' transfer in, surplus (all receipts), then sale, sample, processing in, transfer out,
            ' debit, hold, breakage, shortage (all issues). Reordering the blocks changes the
            ' balance printed on each row, though not the closing figure.
            dtpDate1 = cdt1
            x = 0
            ' There is always exactly one empty row at the end of dtMain. Each movement fills it
            ' and then appends a new empty one. After the last movement of a product, that
            ' trailing empty row becomes the spacer above the Total row.
            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
            ' The range runs day by day, both ends included. Every day rescans all detail rows of
            ' every type, so the work grows as days times rows.
            Do While dtpDate1 <= cdt2
                For Each dr In dtpurchase.Rows
                    ' The detail row's sno finds its header among the rows preloaded by
                    ' GetDateTable. The header gives the date, invoice number and party. Only the
                    ' first matching header is used.
                    If dtpPurchase.Select("Sno='" + dr("sno") + "'").Count <> 0 Then
                        ' The match compares the header date with dtpDate1 formatted as
                        ' dd/MM/yyyy. A row appears only if GetDateTable returns its date in
                        ' exactly that form. A detail row whose header has no match never appears
                        ' and is not added to the totals.
                        If dtpPurchase.Select("Sno='" + dr("sno") + "'")(0)("sdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "PUR" + "-" + dr("sno") + "/" + dtpPurchase.Select("Sno='" + dr("sno") + "'")(0)("invno")
                            Dim pcode3 As String = dtpPurchase.Select("Sno='" + dr("sno") + "'")(0)("pcode")
                            ' If no party matches pcode, indexing (0) raises an error. That single
                            ' statement is skipped and column 2 stays empty.
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(4) = dr("qtybilled")
                            ' A fractional free quantity is formatted, for example 2.5 shows as
                            ' "2.5". A whole one is stored as it comes.
                            If Int(dr("qtyfree")) <> dr("qtyfree") Then
                                drow(5) = Format(dr("qtyfree"), "########0.0###")
                            Else
                                drow(5) = dr("qtyfree")
                            End If
                            drow(6) = dr("qtyrepl")
                            ' The Total column and the balance include free and replacement
                            ' quantities, but the amount uses only billed quantity times rate. For
                            ' example, billed 10, free 2, replacement 1 at rate 5.5 gives a total
                            ' of 13.0, the balance rises by 13, and the amount is 55.00.
                            drow(7) = Format(dr("qtybilled") + dr("qtyfree") + dr("qtyrepl"), "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("purchaserate"))
                            dblOPStock = dblOPStock + dr("qtybilled") + dr("qtyfree") + dr("qtyrepl")
                            dblPurchaseQty = dblPurchaseQty + dr("qtybilled")
                            dblPurchaseFree = dblPurchaseFree + dr("qtyfree")
                            dblPurchaseRepl = dblPurchaseRepl + dr("qtyrepl")
                            drow(13) = Format(dblOPStock, "########0.0")
                            drow(14) = Format(dr("qtybilled") * dr("purchaserate"), "########0.00")
                            y = y + 1
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                        End If
                    End If
                Next
                For Each dr In dtcredit.Rows
                    If dtpPurchasePP.Select("creditno='" + dr("creditno") + "'").Count <> 0 Then
                        If dtpPurchasePP.Select("creditno='" + dr("creditno") + "'")(0)("creditdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "CDT-" + dr("creditno")
                            Dim pcode3 As String = dtpPurchasePP.Select("creditno='" + dr("creditno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(4) = Format(dr("quantity"), "########0.0###")
                            ' Free
                            If Int(dr("quantityfree")) <> dr("quantityfree") Then
                                drow(5) = Format(dr("quantityfree"), "########0.0###")
                            Else
                                drow(5) = Format(dr("quantityfree"), "########0.0###")
                            End If
                            ' total
                            drow(7) = Format(dr("quantity") + dr("quantityfree"), "########0.0###")
                            dblOPStock = dblOPStock + dr("quantity") + dr("quantityfree")
                            dblPurchaseQty = dblPurchaseQty + dr("quantity")
                            dblPurchaseFree = dblPurchaseFree + dr("quantityfree")
                            drow(13) = Format(dblOPStock, "########0.0")
                            drow(14) = Format(dr("quantity") * dr("rate1"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next
                ' Processing output of this product is a receipt: it goes into In Qty and raises
                ' the balance. Processing input, further down, is an issue and lowers it.
                For Each dr In dtprocessingout.Rows
                    If dtpTransactions.Select("processingname='" + dr("processingname") + "'").Count <> 0 Then
                        If dtpTransactions.Select("processingname='" + dr("processingname") + "'")(0)("dateofprocessing") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "PrOut-" + LTrim(dr("processingname"))
                            drow(2) = dtpTransactions.Select("processingname='" + dr("processingname") + "'")(0)("planforprocessing")
                            drow(3) = dr("batchno")
                            drow(4) = Format(dr("outpno1qty"), "########0.0###")
                            drow(7) = Format(dr("outpno1qty"), "########0.0###")
                            dblOPStock = dblOPStock + dr("outpno1qty")
                            dblPurchaseQty = dblPurchaseQty + dr("outpno1qty")
                            drow(13) = Format(dblOPStock, "########0.0")
                            drow(14) = Format(dr("outpno1qty") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If

                Next
                For Each dr In dtTransferin.Rows
                    If dtpTransferIn.Select("sno='" + dr("sno") + "'").Count <> 0 Then
                        If dtpTransferIn.Select("sno='" + dr("sno") + "'")(0)("sdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            tvno = ""
                            ' The voucher prefix comes from the first parameter row. With no
                            ' parameter row the label starts with "-".
                            If dtpParameter.Rows.Count <> 0 Then
                                tvno = dtpParameter.Rows(0)("tinreportword")
                            End If
                            drow(1) = tvno + "-" + LTrim(dr("sno")) + "/" + dtpTransferIn.Select("sno='" + dr("sno") + "'")(0)("invno")
                            Dim pcode3 As String = dtpTransferIn.Select("sno='" + dr("sno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(4) = Format(dr("qtybilled"), "########0.0###")
                            If Int(dr("qtyfree")) <> dr("qtyfree") Then
                                drow(5) = Format(dr("qtyfree"), "########0.0###")
                            Else
                                drow(5) = dr("qtyfree")
                            End If
                            drow(6) = dr("qtyrepl")
                            ' dtppackdate holds billed + free + replacement for this row. It is
                            ' used for both the Total column and the balance.
                            dtppackdate = dr("qtybilled") + dr("qtyfree") + dr("qtyrepl")
                            drow(7) = Format(dtppackdate, "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("purchaserate"))
                            dblOPStock = dblOPStock + dtppackdate
                            dblPurchaseQty = dblPurchaseQty + dr("qtybilled")
                            dblPurchaseFree = dblPurchaseFree + dr("qtyfree")
                            dblPurchaseRepl = dblPurchaseRepl + dr("qtyrepl")
                            drow(13) = Format(dblOPStock, "########0.0")
                            drow(14) = Format(dr("qtybilled") * dr("purchaserate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If

                    End If
                Next
                ' Surplus, hold and shortage rows set no party name, so column 2 stays empty for
                ' them.
                For Each dr In dtSurplus.Rows
                    If dtpSurplus.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpSurplus.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "SURPLUS-" + LTrim(Str(dr("invno")))
                            drow(3) = dr("batchno")
                            drow(4) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(5) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(5) = dr("freequantity")
                            End If
                            drow(7) = Format(dr("quantity") + dr("freequantity"), "########0.0###")
                            dblPurchaseQty = dblPurchaseQty + dr("quantity")
                            dblPurchaseFree = dblPurchaseFree + dr("freequantity")
                            dblOPStock = dblOPStock + dr("quantity") + dr("freequantity")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If

                Next

                For Each dr In dtSale.Rows
                    If dtpSale.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpSale.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "SALE-" + LTrim(dr("invno"))
                            Dim pcode3 As String = dtpSale.Select("invno='" + dr("invno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(10) = dr("repqty")
                            drow(11) = Format(dr("quantity") + dr("freequantity") + dr("repqty"), "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblSaleRepl = dblSaleRepl + dr("repqty")
                            ' Issues subtract billed, free and replacement from the balance,
                            ' mirroring the receipts. The amount still uses billed quantity only.
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity") - dr("repqty")
                            drow(13) = Format(dblOPStock, "#######0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next
                For Each dr In dtSample.Rows
                    If dtpSample.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpSample.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "SAMPLE-" + LTrim(Str(dr("invno")))
                            Dim pcode3 As String = dtpSample.Select("invno='" + dr("invno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(10) = dr("repqty")
                            drow(11) = Format(dr("quantity") + dr("freequantity") + dr("repqty"), "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblSaleRepl = dblSaleRepl + dr("repqty")
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity") - dr("repqty")
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next
                ' Processing input consumes stock. Column 2 shows the processing plan followed by
                ' the header batch in brackets.
                For Each dr In dtprocessingin.Rows
                    If dtpTransactions.Select("processingname='" + dr("processingname") + "'").Count <> 0 Then
                        If dtpTransactions.Select("processingname='" + dr("processingname") + "'")(0)("dateofprocessing") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "PrIn-" + LTrim(dr("processingname"))
                            ' The batch in brackets is the processing header's batch. Column 3
                            ' holds the detail row's own batch.
                            drow(2) = dtpTransactions.Select("processingname='" + dr("processingname") + "'")(0)("planforprocessing") & " (" & dtpTransactions.Select("processingname='" + dr("processingname") + "'")(0)("batchno") & ")"
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("inpno1qty"), "########0.0###")
                            drow(11) = Format(dr("inpno1qty"), "########0.0###")
                            dblOPStock = dblOPStock - dr("inpno1qty")
                            dblSaleQty = dblSaleQty + dr("inpno1qty")
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("inpno1qty") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next

                For Each dr In dtTransferOut.Rows
                    If dtpSalePP.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpSalePP.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            tvno = ""
                            If dtpParameter.Rows.Count <> 0 Then
                                tvno = dtpParameter.Rows(0)("toutreportword")
                            End If
                            drow(1) = tvno + "-" + LTrim(dr("invno"))
                            Dim pcode3 As String = dtpSalePP.Select("invno='" + dr("invno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(10) = dr("repqty")
                            drow(11) = Format(dr("quantity") + dr("freequantity") + dr("repqty"), "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblSaleRepl = dblSaleRepl + dr("repqty")
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity") - dr("repqty")
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next
                'Debit
                For Each dr In dtDebit.Rows
                    If dtpDebit.Select("creditno='" + dr("creditno") + "'").Count <> 0 Then
                        If dtpDebit.Select("creditno='" + dr("creditno") + "'")(0)("creditdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "DEBIT-" + LTrim(dr("creditno"))
                            Dim pcode3 As String = dtpDebit.Select("creditno='" + dr("creditno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(8) = dr("quantity")
                            If Int(dr("quantityfree")) <> dr("quantityfree") Then
                                drow(9) = Format(dr("quantityfree"), "########0.0###")
                            Else
                                drow(9) = dr("quantityfree")
                            End If
                            drow(11) = Format(dr("quantity") + dr("quantityfree"), "########0.0###")
                            drow(12) = DecimalUpto24Num(dr("rate1"))
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("quantityfree")
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("quantityfree")
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate1"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If

                Next
                'HOLD
                For Each dr In dtHold.Rows
                    ' ToString lets a numeric invno build the filter text. The other blocks
                    ' concatenate invno directly.
                    If dtphold.Select("invno='" + dr("invno").ToString + "'").Count <> 0 Then
                        If dtphold.Select("invno='" + dr("invno").ToString + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "HOLD-" + LTrim(Str(dr("invno")))
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(11) = Format(dr("quantity") + dr("freequantity"), "########0.0###")
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If

                Next
                'breakage  
                For Each dr In dtbreakage.Rows
                    If dtpbreak.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpbreak.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "BREAKAGE-" + LTrim(Str(dr("invno")))
                            Dim pcode3 As String = dtpbreak.Select("invno='" + dr("invno") + "'")(0)("pcode")
                            drow(2) = dtPartyData.Select("pcode=" + pcode3)(0)("pname")
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(11) = Format(dr("quantity") + dr("freequantity"), "########0.0###")
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")


                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next
                'shortage
                For Each dr In dtshortage.Rows
                    If dtpshort.Select("invno='" + dr("invno") + "'").Count <> 0 Then
                        If dtpshort.Select("invno='" + dr("invno") + "'")(0)("invdate") = Format(dtpDate1, "dd/MM/yyyy") Then
                            drow(0) = Format(dtpDate1, "dd/MM/yyyy")
                            drow(1) = "SHORTAGE-" + LTrim(Str(dr("invno")))
                            drow(3) = dr("batchno")
                            drow(8) = Format(dr("quantity"), "########0.0###")
                            If Int(dr("freequantity")) <> dr("freequantity") Then
                                drow(9) = Format(dr("freequantity"), "########0.0###")
                            Else
                                drow(9) = dr("freequantity")
                            End If
                            drow(11) = Format(dr("quantity") + dr("freequantity"), "########0.0###")
                            dblSaleQty = dblSaleQty + dr("quantity")
                            dblSaleFree = dblSaleFree + dr("freequantity")
                            dblOPStock = (dblOPStock - dr("quantity")) - dr("freequantity")
                            drow(12) = DecimalUpto24Num(dr("rate"))
                            drow(13) = Format(dblOPStock, "########0.0###")
                            drow(14) = Format(dr("quantity") * dr("rate"), "########0.00")
                            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
                            cntrec = cntrec + 1
                        End If
                    End If
                Next

                dtpDate1 = dtpDate1.AddDays(1)
            Loop

            ' Totals cover only rows dated inside the range. Credit, processing out and surplus
            ' count in In Qty, and debit, hold, breakage, shortage and processing in count in Out
            ' Qty. Column 13 carries the closing balance.
            drow = dtMain.NewRow : dtMain.Rows.Add(drow)
            drow(2) = "Total"
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":2:B") ' To set Backcolor
            drow(4) = Format(dblPurchaseQty, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":4:B") ' To set Backcolor
            drow(5) = Format(dblPurchaseFree, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":5:B") ' To set Backcolor
            drow(6) = Format(dblPurchaseRepl, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":6:B") ' To set Backcolor
            ' The total In column is billed + free + replacement. For example, 100 + 8 + 2 gives
            ' 110.0.
            drow(7) = Format(dblPurchaseQty + dblPurchaseFree + dblPurchaseRepl, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":7:B") ' To set Backcolor
            drow(8) = Format(dblSaleQty, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":8:B") ' To set Backcolor
            drow(9) = Format(dblSaleFree, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":9:B") ' To set Backcolor
            drow(10) = Format(dblSaleRepl, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":10:B") ' To set Backcolor
            drow(11) = Format(dblSaleQty + dblSaleFree + dblSaleRepl, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":11:B") ' To set Backcolor
            drow(13) = Format(dblOPStock, "########0.0###")
            arrhead.Add((dtMain.Rows.Count - 1).ToString + ":13:B") ' To set Backcolor

            ' Resetting here keeps one product's totals and balance from carrying into the next
            ' product.
            dblPurchaseQty = 0 : dblPurchaseFree = 0 : dblPurchaseRepl = 0
            dblSaleQty = 0 : dblSaleFree = 0 : dblSaleRepl = 0
            dblOPStock = 0
            drow = dtMain.NewRow : dtMain.Rows.Add(drow) ' For single space
        Next
        ' This adds a final spacer after the last product.
        drow = dtMain.NewRow : dtMain.Rows.Add(drow) ' For single space

        ' Clearing the data source first drops the previous binding before the new table is bound.
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain


        ' Widths and cell alignment are set for columns 0 to 13 only. Column 14 (Amt) gets just
        ' its header alignment.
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

        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim FontBold As New Font("Tahoma", 8, FontStyle.Bold)
        Dim FontItalic As New Font("Tahoma", 8, FontStyle.Italic)
        For i = 0 To arrhead.Count - 1
            Dim ar() As String = arrhead(i).ToString.Split(":")

            ik = Val(ar(0))
            il = Val(ar(1))
            If ar(2) = "BY" Then
                CurrFm = FontBold
                myform.dg.Rows(ik).Cells(il).Style.font = CurrFm
                myform.dg.Rows(ik).Cells(il).Style.backcolor = Color.Yellow
            ElseIf ar(2) = "B" Then
                CurrFm = FontBold
                myform.dg.Rows(ik).Cells(il).Style.font = CurrFm
            ElseIf ar(2) = "Y" Then
                myform.dg.Rows(ik).Cells(il).Style.backcolor = Color.Yellow
            ElseIf ar(2) = "I" Then
                CurrFm = FontItalic
                myform.dg.Rows(ik).Cells(il).Style.font = CurrFm
            End If
        Next
        JK_CloseProgressbar()

        dtMain.Dispose()
        dtpurchase.Dispose()
        dtcredit.Dispose()
        dtfinishedprod.Dispose()
        dtSample.Dispose()
        dtTransferin.Dispose()
        dtSurplus.Dispose()
        dtbreakage.Dispose()
        dtshortage.Dispose()
        dtDebit.Dispose()
        dtTransferOut.Dispose()
        dtHold.Dispose()
        dtSale.Dispose()
        dtprocessingin.Dispose()
        dtprocessingout.Dispose()

        cn.Close()
        ADOcn.Close()

    End Sub

End Class
