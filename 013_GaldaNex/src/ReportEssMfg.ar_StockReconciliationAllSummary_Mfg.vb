Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Access.Dao
Imports ADODB
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.ControlChars
Imports System.Drawing
Imports System.Windows.Forms


Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Builds the Sales &amp; Stock All Summary grid on myform: one row per product with opening,
    ''' receipt, issue and closing quantity and value over the chosen period, then a highlighted
    ''' totals row. myform is late bound, so it must expose lblGSTR, dg, text and show, or the call
    ''' fails at run time.
    ''' </summary>
    Sub ar_StockReconciliationAllSummary_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal qtype As Integer, ByVal in_op As Integer, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim dbConn As New OleDbConnection
        dbConn.ConnectionString = constring
        dbConn.Open()

        Dim da As New OleDbDataAdapter

        Dim ss1 As Font
        Dim arrayformat As New ArrayList
        Dim gcost As Double

        Dim dt As New DataTable
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        Dim dt3 As New DataTable
        Dim dt4 As New DataTable
        Dim dt5 As New DataTable
        Dim dt6 As New DataTable
        Dim dt7 As New DataTable
        Dim dt8 As New DataTable
        Dim dt9 As New DataTable
        Dim dt10 As New DataTable
        Dim dt11 As New DataTable
        Dim dt12 As New DataTable
        Dim dt13 As New DataTable
        Dim dt14 As New DataTable
        Dim dt15 As New DataTable
        Dim dt16 As New DataTable
        Dim dt17 As New DataTable
        Dim dt18 As New DataTable
        Dim dt19 As New DataTable
        Dim dt20 As New DataTable
        Dim dtro As New DataTable


        ' A Windows Forms label treats a single & as a mnemonic marker, so the label text doubles
        ' it to show one &; the form caption below does not, so it uses a single &.
        myform.lblGSTR.Text = "Sales && Stock Statement All Summary From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")
        myform.text = "Sales & Stock Statement-All Summary"
        myform.show()
        ''''' For Cutting With Code
        Dim tempaddrs As String
        Dim st33 As Integer
        tempaddrs = ""
        ' InStr is 1-based and the key "Database Password=" is 18 characters, so Substring(st33 +
        ' 17) starts just after the "=". For example, a key found at position 11 puts the value at
        ' index 28. Everything to the end of the string is taken, so the password has to be the
        ' last key in constring.
        st33 = InStr(constring, "Database Password=")
        If st33 > 0 Then
            tempaddrs = constring.Substring(st33 + 17)
        End If
        ''''''''''''''''''
        Dim compname1 As String = dbConn.DataSource.Substring(dbConn.DataSource.LastIndexOf("\") + 1)
        ' Derives the companion database name from the connected file name. For example,
        ' PMSMABC.MDB becomes ABC.MDB once every "PMSM" is removed, then abc.mdb, then pmsabc.mdb.
        ' The [; PWD=...;DATABASE=...] prefix in the queries below reads tables from that file
        ' through the open connection.
        Dim dbcompname As String = "pms" + compname1.ToUpper().Replace("PMSM", "").ToLower()

        Dim ppno As Object
        Dim str As Object

        str = "select count(*) as ppno from [; PWD=" & tempaddrs & ";DATABASE=" & dbcompname & "].Product "
        da.SelectCommand = New OleDbCommand(str, dbConn)
        da.Fill(dt)


        ppno = dt.Rows(0)("ppno")
        ' This product list sets the row order of the report, ascending by pno1.
        str = "select product.* from [; PWD=" & tempaddrs & ";DATABASE=" & dbcompname & "].Product order by pno1"
        da.SelectCommand = New OleDbCommand(str, dbConn)
        dt = New DataTable
        da.Fill(dt)

        dtMain = Nothing
        dtMain = New DataTable

        ' Every column is typed String, so numeric results are stored as text, whether
        ' pre-formatted or converted on assignment.
        dtMain.Columns.Add(New DataColumn("No", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Packing", GetType(String)))
        dtMain.Columns.Add(New DataColumn("MRP", GetType(String)))
        dtMain.Columns.Add(New DataColumn("S. Rate", GetType(String)))
        dtMain.Columns.Add(New DataColumn("P. Rate", GetType(String)))

        dtMain.Columns.Add(New DataColumn("Op. Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Op. Amt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rec. Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rec. Amt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Issue Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Issue. Amt", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Closing Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Closing Amt", GetType(String)))

        JK_ShowProgressbar("Sales && Stock Statement All Summary", "Preparing...", myform, 0, 0, "")
        Dim printline As Object = 0

        Dim str1 As Object
        Dim str2 As Object
        Dim str3 As Object
        Dim str4 As Object
        Dim issueamount As Object
        Dim bcost As Object
        Dim lastamount As Object
        Dim challanamount As Object
        Dim totalrecamount As Object
        Dim allstockqty As Object
        Dim purchaseamount As Object
        Dim transferinamount As Object
        Dim replaceinamount As Object
        Dim processoutamount As Object
        Dim salereturnamount As Object
        Dim creditnoteamount As Object
        Dim debitnoteamount As Object
        Dim surplusamount As Object
        Dim releaseamount As Object
        Dim packamount As Object
        Dim totalissueamount As Object
        Dim saleamount As Object
        Dim transferoutamount As Object
        Dim replaceoutamount As Object
        Dim sampleamount As Object
        Dim purchasereturnamount As Object
        Dim shortageamount As Object
        Dim breakageamount As Object
        Dim processinamount As Object
        Dim holdamount As Object

        ''''''''purchase
        Dim sb1 As Object
        ' Each movement query below sums one document type per product over the period. cdt1 and
        ' cdt2 are cut by position as dd/MM/yyyy and rebuilt as #MM-dd-yyyy#, the month-first form
        ' Access expects in a date literal. BETWEEN includes both end dates. Each query groups by
        ' product, so a product matches at most one row per table.
        sb1 = "select pno1,sum(qtybilled) as m1ss1,sum(qtyfree) as m1ss2,sum(qtyrepl) as m1ss3,sum(qtybilled*purchaserate) as m1ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].purchasedetail where sno in (select purchase.sno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].purchase where sdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt1)
        ''''''''transferin
        sb1 = "select pno1,sum(qtybilled) as m8ss1,sum(qtyfree) as m8ss2,sum(qtyrepl) as m8ss3,sum(qtybilled*purchaserate) as m8ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].transferindetail where sno in (select transferin.sno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].transferin where (sdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and  postinginreport=true) group by pno1 order by pno1"
        ' Transfers in are counted only when postinginreport is true.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt8)
        ''''''''salereturn
        sb1 = "select pno1,sum(quantity) as m4ss1,sum(quantityfree) as m4ss3,sum(amount) as m4ss2 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].creditdetail where (creditno in (select credit.creditno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].credit where creditdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and status='F') group by pno1 order by pno1"
        ' Sale returns, like the other credit and debit style queries, count only lines whose
        ' status is 'F'.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt13)
        ''''''''surplus        
        sb1 = "select pno1,sum(quantity) as m9ss1,sum(freequantity) as m9ss2,sum(quantity*rate) as m9ss3 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].surplusdetail where invno in (select surplus.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].surplus where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt16)
        ''''''''sale
        sb1 = "select pno1,sum(quantity) as m10ss1,sum(freequantity) as m10ss2,sum(repqty) as m10ss3,sum(quantity*rate) as m10ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].saledetail where invno in (select sale.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].sale where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt14)
        ''''''''transferout
        sb1 = "select pno1,sum(quantity) as m11ss1,sum(freequantity) as m11ss2,sum(repqty) as m11ss3,sum(quantity*rate) as m11ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].transferoutdetail where invno in (select transferout.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].transferout where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt4)
        ''''''''sample
        sb1 = "select pno1,sum(quantity) as m12ss1,sum(freequantity) as m12ss2,sum(repqty) as m12ss3,sum(quantity*rate) as m12ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].sampledetail where invno in (select sample.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].sample where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt2)
        ''''''''purchasereturn
        sb1 = "select pno1,sum(quantity) as m13ss1,sum(quantityfree) as m13ss3,sum(amount) as m13ss2 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].debitdetail where (creditno in (select debit.creditno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].debit where creditdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and status='F') group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt5)
        ''''''''shortage
        sb1 = "select pno1,sum(quantity+freequantity) as m14ss1,sum(quantity*rate) as m14ss3 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].shortagedetail where invno in (select shortage.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].shortage where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        ' Shortage quantity already combines quantity and free quantity in SQL, so it arrives as a
        ' single column.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt6)
        ''''''''breakage
        sb1 = "select pno1,sum(quantity) as m15ss1,sum(freequantity) as m15ss2,sum(quantity*rate) as m15ss3 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].breakagedetail where invno in (select breakage.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].breakage where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt7)
        ''''''''processin
        sb1 = "select inpno1,sum(inpno1qty) as m16ss1,sum(inpno1qty*rate) as m16ss3 from processingindetail where processingname in (select processing.processingname from processing where dateofprocessing between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by inpno1  order by inpno1"
        ' Processing tables carry no database prefix, so they are read from the connected database
        ' itself. They are keyed by inpno1, not pno1.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt9)
        ''''''''challan
        sb1 = "select pno1,sum(qtybilled-convqty) as m18ss2,sum((qtybilled-convqty)*purchaserate) as m18ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].challandetail where sno in (select challan.sno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].challan where sdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        ' Challan quantity is billed quantity less convqty, and its value uses the same net
        ' quantity.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt11)
        ''''''''creditnote
        sb1 = "select pno1,sum(quantity) as m19ss1,sum(quantityfree) as m19ss3,sum(amount) as m19ss2 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].salesreturndetail where (creditno in (select sale.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].sale where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and status='F') group by pno1 order by pno1"
        ' These credit note lines are matched by creditno against sale invoice numbers, so the
        ' period filter applies to the sale date.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt15)
        ''''''''debitnote
        sb1 = "select pno1,sum(quantity) as m20ss1,sum(quantityfree) as m20ss3,sum(amount) as m20ss2 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].toutreturndetail where (creditno in (select transferout.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].transferout where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and status='F') group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt3)
        ''''''''processout
        sb1 = "select outpno1,sum(outpno1qty) as m21ss1,sum(outpno1qty*rate) as m21ss3 from processingoutdetail where processingname in (select processing.processingname from processing where dateofprocessing between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by outpno1 order by outpno1"
        ' Processing output is keyed by outpno1 and is read from the connected database.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt10)
        ''''''''replacein
        sb1 = "select pno1,sum(quantity) as m22ss1,sum(quantityfree) as m22ss3,sum(amount) as m22ss2 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].replaceindetail where (creditno in (select replacein.creditno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].replacein where creditdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and status='F') group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt12)
        ''''''''packing
        sb1 = "select pno1,sum(quantity) as m23ss1,sum(freequantity) as m23ss2,sum(repqty) as m23ss3,sum(quantity*rate) as m23ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].packdetail where invno in (select pack.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].pack where (invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) and convert=false) group by pno1 order by pno1"
        ' Packing entries with convert set to true are left out.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt17)
        ''''''''replaceout
        sb1 = "select pno1,sum(quantity) as m24ss1,sum(freequantity) as m24ss2,sum(quantity*rate) as m24ss4 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].replaceoutdetail where invno in (select replaceout.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].replaceout where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        ' Replace-out selects no repqty column, so its issue quantity is quantity plus free
        ' quantity only.
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt18)
        ''''''''hold
        sb1 = "select pno1,sum(quantity) as m25ss1,sum(freequantity) as m25ss2,sum(quantity*rate) as m25ss3 from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].holddetail where invno in (select hold.invno from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].hold where invdate between #" + VB.Mid(cdt1, 4, 2) + "-" + VB.Mid(cdt1, 1, 2) + "-" + VB.Mid(cdt1, 7, 4) + "# and #" + VB.Mid(cdt2, 4, 2) + "-" + VB.Mid(cdt2, 1, 2) + "-" + VB.Mid(cdt2, 7, 4) + "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt19)
        ''''''''release
        sb1 = "select pno1,sum(quantity) as m26ss1,sum(freequantity) as m26ss2,sum(quantity*rate) as m26ss3 from [; PWD=" & tempaddrs & ";DATABASE=" & dbcompname & "].releasedetail where invno in (select release.invno from [; PWD=" & tempaddrs & ";DATABASE=" & dbcompname & "].release where invdate between #" & VB.Mid(cdt1, 4, 2) & "-" & VB.Mid(cdt1, 1, 2) & "-" & VB.Mid(cdt1, 7, 4) & "# and #" & VB.Mid(cdt2, 4, 2) & "-" & VB.Mid(cdt2, 1, 2) & "-" & VB.Mid(cdt2, 7, 4) & "#) group by pno1 order by pno1"
        da.SelectCommand = New OleDbCommand(sb1, dbConn)
        da.Fill(dt20)

        Dim totalmaincounter As Object = 0


        ' The loop fills this blank row and appends a fresh one after each printed product, so
        ' exactly one empty row always waits at the end.
        Dim drNew As DataRow = dtMain.NewRow
        dtMain.Rows.Add(drNew)
        ' Products are visited in pno1 order. The movement tables are searched in memory instead
        ' of being queried once per product.
        For ii As Integer = 0 To dt.Rows.Count - 1
            ' A True return ends the report at once. The grid is bound only after the loop, so it
            ' is left as it was.
            If JK_ReSetProgressbar("Sales && Stock Statement All Summary", "Preparing...", 0, 0, "", -1) = True Then
                dbConn.Close()
                Exit Sub

            End If

            str1 = 0
            str2 = 0
            str4 = 0
            str3 = 0
            issueamount = 0
            totalmaincounter = 0
            ' pno1 must be numeric, because it is placed unquoted into the DataTable.Select
            ' filters.
            Dim pnoval As Integer = dt.Rows(ii)("pno1")
            Dim totalprodcounter As Object = 0
            ' Counts how many movement sources have a row for this product. A product is printed
            ' only when this count is non-zero or its opening stock is positive.
            If dt14.Rows.Count > 0 Then
                If dt14.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt1.Rows.Count > 0 Then
                If dt1.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt16.Rows.Count > 0 Then
                If dt16.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt8.Rows.Count > 0 Then
                If dt8.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt17.Rows.Count > 0 Then
                If dt17.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt2.Rows.Count > 0 Then
                If dt2.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt4.Rows.Count > 0 Then
                If dt4.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt6.Rows.Count > 0 Then
                If dt6.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt7.Rows.Count > 0 Then
                If dt7.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt9.Rows.Count > 0 Then
                If dt9.Select("inpno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt11.Rows.Count > 0 Then
                If dt11.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt15.Rows.Count > 0 Then
                If dt15.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt3.Rows.Count > 0 Then
                If dt3.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt18.Rows.Count > 0 Then
                If dt18.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt10.Rows.Count > 0 Then
                If dt10.Select("outpno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt12.Rows.Count > 0 Then
                If dt12.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt13.Rows.Count > 0 Then
                If dt13.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If
            If dt5.Rows.Count > 0 Then
                If dt5.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt19.Rows.Count > 0 Then
                If dt19.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            If dt20.Rows.Count > 0 Then
                If dt20.Select("pno1=" & pnoval).Length <> 0 Then
                    totalprodcounter = totalprodcounter + 1
                End If
            End If

            Dim balanceamt_forw As Object = 0
            balanceamt_forw = ReturnOpeningStock_Mfg(dt.Rows(ii)("pno1"), cdt1)

            ' Opening stock counts toward printing only when it is above zero. A product with zero
            ' or negative opening stock and no movement in the period is skipped entirely.
            If balanceamt_forw > 0 Then
                totalprodcounter = totalprodcounter + 1
            End If

            If totalprodcounter > 0 Then
                drNew(0) = VB.Str(dt.Rows(ii)("pno1"))
                drNew(1) = dt.Rows(ii)("pname")
                ' Stock batches are ordered by pno2, and the last one (lastindexdt) supplies the
                ' MRP and the rates used for every value in this row.
                Dim dbro As Object = "Select stock.*  from [; PWD=" + tempaddrs + ";DATABASE=" + dbcompname + "].stock  WHERE pno1=" + LTrim(RTrim(VB.Str(pnoval))) + " order by pno2 asc"
                da.SelectCommand = New OleDbCommand(dbro, dbConn)
                dtro = New DataTable
                da.Fill(dtro)

                Dim lastindexdt As Integer = dtro.Rows.Count - 1

                Dim db0 As Object = ""
                ' Builds the packing text. For example, pack1 10 and pack2 15 give "10X15", and
                ' pack1 0 with pack2 15 gives "15".
                If VB.Val(dt.Rows(ii)("pack1")) > 0.0 Then
                    db0 = LTrim(RTrim(VB.Str(dt.Rows(ii)("pack1")))) & "X"
                End If
                If VB.Val(dt.Rows(ii)("pack2")) > 0.0 Then
                    db0 = db0 + LTrim(RTrim(VB.Str(dt.Rows(ii)("pack2"))))
                End If

                Dim punit As Object = dt.Rows(ii)("unit")

                drNew(2) = db0
                ' When the product has no stock rows, MRP, sale rate and purchase rate are shown
                ' as 0.00.
                If dtro.Rows.Count > 0 Then
                    drNew(3) = VB.Format(dtro.Rows(lastindexdt)("mrp"), "########0.00")
                    drNew(4) = DecimalUpto24Num(dtro.Rows(lastindexdt)("salerate"))
                    drNew(5) = DecimalUpto24Num(dtro.Rows(lastindexdt)("purchaserate"))
                Else
                    drNew(3) = "0.00"
                    drNew(4) = "0.00"
                    drNew(5) = "0.00"
                End If

                balanceamt_forw = ReturnOpeningStock_Mfg(dt.Rows(ii)("pno1"), cdt1)

                Dim bqty As Object = 0

                ' If the first option in DataGridView2 is ticked, the opening value uses billed
                ' opening stock. Otherwise it uses the full opening quantity. The displayed
                ' opening quantity is always the full one.
                If common.SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
                    bqty = ReturnOpeningStockBilled_Mfg(dt.Rows(ii)("pno1"), cdt1)
                Else
                    bqty = balanceamt_forw
                End If


                Dim balanceamt_billed As Object = 0

                ' The first ticked row of DataGridView1 selects the valuation rate: 0 purchase, 1
                ' sale, 2 trade, 3 inst, 4 net, 5 MRP. Purchase rate is used when none is ticked.
                ' The closing value below follows the same order.
                If common.SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("purchaserate") * bqty
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("salerate") * bqty
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("traderate") * bqty
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("instrate") * bqty
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("netrate") * bqty
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then
                    balanceamt_billed = dtro.Rows(lastindexdt)("mrp") * bqty
                Else
                    balanceamt_billed = dtro.Rows(lastindexdt)("purchaserate") * bqty
                End If


                ' str1 is the running closing quantity for this product: opening plus every
                ' receipt minus every issue.
                str1 = str1 + balanceamt_forw
                bcost = bcost + balanceamt_billed

                ' Fractional quantities are shown with up to four decimals, and whole ones as they
                ' are. For example, 12.5 shows as 12.5 and 12 shows as 12.
                If Int(balanceamt_forw) <> balanceamt_forw Then
                    drNew(6) = VB.Format(balanceamt_forw, "########0.0###")
                Else
                    drNew(6) = balanceamt_forw
                End If
                drNew(7) = VB.Format(balanceamt_billed, "########0.00")

                ' lastamount accumulates the opening values of all printed products and becomes
                ' the total for column 7.
                lastamount = lastamount + balanceamt_billed

                If common.SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("purchaserate") * balanceamt_forw)
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("salerate") * balanceamt_forw)
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("traderate") * balanceamt_forw)
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("instrate") * balanceamt_forw)
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("netrate") * balanceamt_forw)
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("mrp") * balanceamt_forw)
                Else
                    totalmaincounter = totalmaincounter + (dtro.Rows(lastindexdt)("purchaserate") * balanceamt_forw)
                End If

                ' receipts
                If dt11.Rows.Count > 0 Then
                    ' Receipts: each source adds its quantity to str1 and to the receipt quantity
                    ' str2, and adds its document value to str3 and to the report total
                    ' totalrecamount. Quantity and value are each added only when they are
                    ' positive, so a negative net for a source is ignored.
                    If dt11.Select("pno1=" & pnoval).Length <> 0 Then

                        ' Select returns DataRow objects, so IndexOf turns the single match back
                        ' into a row index.
                        Dim roq As Integer = dt11.Rows.IndexOf(dt11.Select("pno1=" & pnoval)(0))

                        If dt11.Rows(roq)("m18ss2") > 0 Then
                            str1 = str1 + dt11.Rows(roq)("m18ss2")
                            str2 = str2 + dt11.Rows(roq)("m18ss2")
                        End If

                        If dt11.Rows(roq)("m18ss4") > 0 Then
                            challanamount = challanamount + dt11.Rows(roq)("m18ss4")
                            str3 = str3 + dt11.Rows(roq)("m18ss4")
                            totalrecamount = totalrecamount + dt11.Rows(roq)("m18ss4")
                            allstockqty = allstockqty + dt11.Rows(roq)("m18ss4")
                            totalmaincounter = totalmaincounter + dt11.Rows(roq)("m18ss4")
                        End If
                    End If
                End If

                If dt1.Rows.Count > 0 Then
                    If dt1.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt1.Rows.IndexOf(dt1.Select("pno1=" & pnoval)(0))

                        ' Purchase quantity counts billed, free and replacement units, but the
                        ' purchase value covers billed units only (qtybilled × purchaserate).
                        If dt1.Rows(roq)("m1ss1") + dt1.Rows(roq)("m1ss2") + dt1.Rows(roq)("m1ss3") > 0 Then
                            str1 = str1 + dt1.Rows(roq)("m1ss3") + dt1.Rows(roq)("m1ss1") + dt1.Rows(roq)("m1ss2")
                            str2 = str2 + dt1.Rows(roq)("m1ss3") + dt1.Rows(roq)("m1ss1") + dt1.Rows(roq)("m1ss2")
                        End If

                        If dt1.Rows(roq)("m1ss4") > 0 Then
                            purchaseamount = purchaseamount + dt1.Rows(roq)("m1ss4")
                            str3 = str3 + dt1.Rows(roq)("m1ss4")
                            totalrecamount = totalrecamount + dt1.Rows(roq)("m1ss4")
                            allstockqty = allstockqty + dt1.Rows(roq)("m1ss4")
                            totalmaincounter = totalmaincounter + dt1.Rows(roq)("m1ss4")
                        End If
                    End If

                End If
                If dt8.Rows.Count > 0 Then
                    If dt8.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt8.Rows.IndexOf(dt8.Select("pno1=" & pnoval)(0))

                        If dt8.Rows(roq)("m8ss1") + dt8.Rows(roq)("m8ss2") + dt8.Rows(roq)("m8ss3") > 0 Then
                            str1 = str1 + dt8.Rows(roq)("m8ss3") + dt8.Rows(roq)("m8ss1") + dt8.Rows(roq)("m8ss2")
                            str2 = str2 + dt8.Rows(roq)("m8ss3") + dt8.Rows(roq)("m8ss1") + dt8.Rows(roq)("m8ss2")
                        End If

                        If dt8.Rows(roq)("m8ss4") > 0 Then
                            transferinamount = transferinamount + dt8.Rows(roq)("m8ss4")
                            allstockqty = allstockqty = dt8.Rows(roq)("m8ss4")
                            str3 = str3 + dt8.Rows(roq)("m8ss4")
                            totalrecamount = totalrecamount + dt8.Rows(roq)("m8ss4")
                            totalmaincounter = totalmaincounter + dt8.Rows(roq)("m8ss4")
                        End If
                    End If
                End If
                If dt12.Rows.Count > 0 Then
                    If dt12.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt12.Rows.IndexOf(dt12.Select("pno1=" & pnoval)(0))

                        If dt12.Rows(roq)("m22ss1") + dt12.Rows(roq)("m22ss3") > 0 Then
                            str1 = str1 + dt12.Rows(roq)("m22ss1") + dt12.Rows(roq)("m22ss3")
                            str2 = str2 + dt12.Rows(roq)("m22ss1") + dt12.Rows(roq)("m22ss3")
                        End If

                        If dt12.Rows(roq)("m22ss2") > 0 Then
                            replaceinamount = replaceinamount + dt12.Rows(roq)("m22ss2")
                            str3 = str3 + dt12.Rows(roq)("m22ss2")
                            allstockqty = allstockqty = dt12.Rows(roq)("m22ss2")
                            totalrecamount = totalrecamount + dt12.Rows(roq)("m22ss2")
                            totalmaincounter = totalmaincounter + dt12.Rows(roq)("m22ss2")
                        End If
                    End If
                End If

                If dt10.Rows.Count > 0 Then
                    ' Processing output is treated as a receipt and is matched on outpno1.
                    If dt10.Select("outpno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt10.Rows.IndexOf(dt10.Select("outpno1=" & pnoval)(0))

                        If dt10.Rows(roq)("m21ss1") > 0 Then
                            str1 = str1 + dt10.Rows(roq)("m21ss1")
                            str2 = str2 + dt10.Rows(roq)("m21ss1")
                        End If
                        If dt10.Rows(roq)("m21ss3") > 0 Then
                            processoutamount = processoutamount + dt10.Rows(roq)("m21ss3")
                            str3 = str3 + dt10.Rows(roq)("m21ss3")
                            allstockqty = allstockqty = dt10.Rows(roq)("m21ss3")
                            totalrecamount = totalrecamount + dt10.Rows(roq)("m21ss3")
                            totalmaincounter = totalmaincounter + dt10.Rows(roq)("m21ss3")
                        End If
                    End If
                End If

                If dt13.Rows.Count > 0 Then
                    If dt13.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt13.Rows.IndexOf(dt13.Select("pno1=" & pnoval)(0))

                        If dt13.Rows(roq)("m4ss3") + dt13.Rows(roq)("m4ss1") > 0 Then
                            str1 = str1 + dt13.Rows(roq)("m4ss3") + dt13.Rows(roq)("m4ss1")
                            str2 = str2 + dt13.Rows(roq)("m4ss3") + dt13.Rows(roq)("m4ss1")
                        End If

                        If dt13.Rows(roq)("m4ss2") > 0 Then
                            str3 = str3 + dt13.Rows(roq)("m4ss2")
                            salereturnamount = salereturnamount + dt13.Rows(roq)("m4ss2")
                            allstockqty = allstockqty = dt13.Rows(roq)("m4ss2")
                            totalrecamount = totalrecamount + dt13.Rows(roq)("m4ss2")
                            totalmaincounter = totalmaincounter + dt13.Rows(roq)("m4ss2")
                        End If
                    End If
                End If

                If dt15.Rows.Count > 0 Then
                    If dt15.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt15.Rows.IndexOf(dt15.Select("pno1=" & pnoval)(0))

                        If dt15.Rows(roq)("m19ss1") + dt15.Rows(roq)("m19ss3") > 0 Then
                            str1 = str1 + dt15.Rows(roq)("m19ss1") + dt15.Rows(roq)("m19ss3")
                            str2 = str2 + dt15.Rows(roq)("m19ss1") + dt15.Rows(roq)("m19ss3")
                        End If

                        If dt15.Rows(roq)("m19ss2") > 0 Then
                            str3 = str3 + dt15.Rows(roq)("m19ss2")
                            creditnoteamount = creditnoteamount + dt15.Rows(roq)("m19ss2")
                            allstockqty = allstockqty = dt15.Rows(roq)("m19ss2")
                            totalrecamount = totalrecamount + dt15.Rows(roq)("m19ss2")
                            totalmaincounter = totalmaincounter + dt15.Rows(roq)("m19ss2")
                        End If
                    End If
                End If

                If dt3.Rows.Count > 0 Then
                    If dt3.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt3.Rows.IndexOf(dt3.Select("pno1=" & pnoval)(0))

                        If dt3.Rows(roq)("m20ss1") + dt3.Rows(roq)("m20ss3") > 0 Then
                            str1 = str1 + dt3.Rows(roq)("m20ss1") + dt3.Rows(roq)("m20ss3")
                            str2 = str2 + dt3.Rows(roq)("m20ss1") + dt3.Rows(roq)("m20ss3")
                        End If
                        If dt3.Rows(roq)("m20ss2") > 0 Then
                            str3 = str3 + dt3.Rows(roq)("m20ss2")
                            debitnoteamount = debitnoteamount + dt3.Rows(roq)("m20ss2")
                            allstockqty = allstockqty = dt3.Rows(roq)("m20ss2")
                            totalrecamount = totalrecamount + dt3.Rows(roq)("m20ss2")
                            totalmaincounter = totalmaincounter + dt3.Rows(roq)("m20ss2")
                        End If
                    End If
                End If

                If dt16.Rows.Count > 0 Then
                    If dt16.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt16.Rows.IndexOf(dt16.Select("pno1=" & pnoval)(0))

                        If dt16.Rows(roq)("m9ss1") > 0 Or dt16.Rows(roq)("m9ss2") > 0 Then
                            str1 = str1 + dt16.Rows(roq)("m9ss1") + dt16.Rows(roq)("m9ss2")
                            str2 = str2 + dt16.Rows(roq)("m9ss1") + dt16.Rows(roq)("m9ss2")
                        End If

                        If dt16.Rows(roq)("m9ss3") > 0 Then
                            surplusamount = surplusamount + dt16.Rows(roq)("m9ss3")
                            str3 = str3 + dt16.Rows(roq)("m9ss3")
                            allstockqty = allstockqty = dt16.Rows(roq)("m9ss3")
                            totalrecamount = totalrecamount + dt16.Rows(roq)("m9ss3")
                            totalmaincounter = totalmaincounter + dt16.Rows(roq)("m9ss3")
                        End If
                    End If
                End If
                If dt20.Rows.Count > 0 Then
                    If dt20.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim curinvindex As Integer = dt20.Rows.IndexOf(dt20.Select("pno1=" & pnoval)(0))

                        If dt20.Rows(curinvindex)("m26ss1") > 0 Or dt20.Rows(curinvindex)("m26ss2") > 0 Then
                            str1 = str1 + dt20.Rows(curinvindex)("m26ss1") + dt20.Rows(curinvindex)("m26ss2")
                            str2 = str2 + dt20.Rows(curinvindex)("m26ss1") + dt20.Rows(curinvindex)("m26ss2")
                        End If

                        If dt20.Rows(curinvindex)("m26ss3") > 0 Then
                            releaseamount = releaseamount + dt20.Rows(curinvindex)("m26ss3")
                            str3 = str3 + dt20.Rows(curinvindex)("m26ss3")
                            allstockqty = allstockqty = dt20.Rows(curinvindex)("m26ss3")
                            totalrecamount = totalrecamount + dt20.Rows(curinvindex)("m26ss3")
                            totalmaincounter = totalmaincounter + dt20.Rows(curinvindex)("m26ss3")
                        End If
                    End If
                End If

                ' Receipt quantity and value are written once all receipt sources are summed,
                ' before any issues are applied.
                If Int(str2) <> str2 Then
                    drNew(8) = VB.Format(str2, "########0.0###")
                Else
                    drNew(8) = str2
                End If
                drNew(9) = VB.Format(str3, "########0.00")

                ' issues
                If dt17.Rows.Count > 0 Then
                    ' Issues: each source subtracts its quantity from str1 and adds it to the
                    ' issue quantity str4. Its value goes to issueamount for this row and to
                    ' totalissueamount for the report, again only when positive.
                    If dt17.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt17.Rows.IndexOf(dt17.Select("pno1=" & pnoval)(0))

                        If dt17.Rows(roq)("m23ss1") + dt17.Rows(roq)("m23ss2") + dt17.Rows(roq)("m23ss3") > 0 Then
                            str1 = str1 - (dt17.Rows(roq)("m23ss1") + dt17.Rows(roq)("m23ss2") + dt17.Rows(roq)("m23ss3"))
                            str4 = str4 + dt17.Rows(roq)("m23ss1") + dt17.Rows(roq)("m23ss2") + dt17.Rows(roq)("m23ss3")
                        End If
                        If dt17.Rows(roq)("m23ss4") > 0 Then
                            packamount = packamount + dt17.Rows(roq)("m23ss4")
                            totalissueamount = totalissueamount + dt17.Rows(roq)("m23ss4")
                            issueamount = issueamount + dt17.Rows(roq)("m23ss4")
                            totalmaincounter = totalmaincounter - dt17.Rows(roq)("m23ss4")
                        End If
                    End If
                End If

                If dt14.Rows.Count > 0 Then
                    If dt14.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt14.Rows.IndexOf(dt14.Select("pno1=" & pnoval)(0))

                        If dt14.Rows(roq)("m10ss3") + dt14.Rows(roq)("m10ss1") + dt14.Rows(roq)("m10ss2") > 0 Then
                            str1 = str1 - (dt14.Rows(roq)("m10ss3") + dt14.Rows(roq)("m10ss1") + dt14.Rows(roq)("m10ss2"))
                            str4 = str4 + dt14.Rows(roq)("m10ss3") + dt14.Rows(roq)("m10ss1") + dt14.Rows(roq)("m10ss2")
                        End If

                        If dt14.Rows(roq)("m10ss4") > 0 Then
                            saleamount = saleamount + dt14.Rows(roq)("m10ss4")
                            totalissueamount = totalissueamount + dt14.Rows(roq)("m10ss4")
                            issueamount = issueamount + dt14.Rows(roq)("m10ss4")
                            totalmaincounter = totalmaincounter - dt14.Rows(roq)("m10ss4")
                        End If
                    End If
                End If

                If dt4.Rows.Count > 0 Then
                    If dt4.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt4.Rows.IndexOf(dt4.Select("pno1=" & pnoval)(0))

                        If dt4.Rows(roq)("m11ss3") + dt4.Rows(roq)("m11ss2") + dt4.Rows(roq)("m11ss1") > 0 Then
                            str1 = str1 - (dt4.Rows(roq)("m11ss3") + dt4.Rows(roq)("m11ss2") + dt4.Rows(roq)("m11ss1"))
                            str4 = str4 + dt4.Rows(roq)("m11ss3") + dt4.Rows(roq)("m11ss2") + dt4.Rows(roq)("m11ss1")
                        End If

                        If dt4.Rows(roq)("m11ss4") > 0 Then
                            transferoutamount = transferoutamount + dt4.Rows(roq)("m11ss4")
                            totalissueamount = totalissueamount + dt4.Rows(roq)("m11ss4")
                            issueamount = issueamount + dt4.Rows(roq)("m11ss4")
                            totalmaincounter = totalmaincounter - dt4.Rows(roq)("m11ss4")
                        End If
                    End If
                End If

                If dt18.Rows.Count > 0 Then
                    If dt18.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt18.Rows.IndexOf(dt18.Select("pno1=" & pnoval)(0))

                        If dt18.Rows(roq)("m24ss1") + dt18.Rows(roq)("m24ss2") > 0 Then
                            str1 = str1 - (dt18.Rows(roq)("m24ss1") + dt18.Rows(roq)("m24ss2"))
                            str4 = str4 + dt18.Rows(roq)("m24ss1") + dt18.Rows(roq)("m24ss2")
                        End If

                        If dt18.Rows(roq)("m24ss4") > 0 Then
                            replaceoutamount = replaceoutamount + dt18.Rows(roq)("m24ss4")
                            transferoutamount = transferoutamount + dt18.Rows(roq)("m24ss4")
                            totalissueamount = totalissueamount + dt18.Rows(roq)("m24ss4")
                            issueamount = issueamount + dt18.Rows(roq)("m24ss4")
                            totalmaincounter = totalmaincounter - dt18.Rows(roq)("m24ss4")
                        End If
                    End If
                End If

                If dt2.Rows.Count > 0 Then
                    If dt2.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt2.Rows.IndexOf(dt2.Select("pno1=" & pnoval)(0))

                        If dt2.Rows(roq)("m12ss3") + dt2.Rows(roq)("m12ss1") + dt2.Rows(roq)("m12ss2") > 0 Then
                            str1 = str1 - (dt2.Rows(roq)("m12ss3") + dt2.Rows(roq)("m12ss1") + dt2.Rows(roq)("m12ss2"))
                            str4 = str4 + dt2.Rows(roq)("m12ss3") + dt2.Rows(roq)("m12ss1") + dt2.Rows(roq)("m12ss2")
                        End If

                        If dt2.Rows(roq)("m12ss4") > 0 Then
                            sampleamount = sampleamount + dt2.Rows(roq)("m12ss4")
                            totalissueamount = totalissueamount + dt2.Rows(roq)("m12ss4")
                            issueamount = issueamount + dt2.Rows(roq)("m12ss4")
                            totalmaincounter = totalmaincounter - dt2.Rows(roq)("m12ss4")
                        End If
                    End If
                End If

                If dt5.Rows.Count > 0 Then
                    If dt5.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt5.Rows.IndexOf(dt5.Select("pno1=" & pnoval)(0))

                        If dt5.Rows(roq)("m13ss3") + dt5.Rows(roq)("m13ss1") > 0 Then
                            str1 = str1 - (dt5.Rows(roq)("m13ss3") + dt5.Rows(roq)("m13ss1"))
                            str4 = str4 + dt5.Rows(roq)("m13ss3") + dt5.Rows(roq)("m13ss1")
                        End If

                        If dt5.Rows(roq)("m13ss2") > 0 Then
                            purchasereturnamount = purchasereturnamount + dt5.Rows(roq)("m13ss2")
                            totalissueamount = totalissueamount + dt5.Rows(roq)("m13ss2")
                            issueamount = issueamount + dt5.Rows(roq)("m13ss2")
                            totalmaincounter = totalmaincounter - dt5.Rows(roq)("m13ss2")
                        End If
                    End If
                End If

                If dt6.Rows.Count > 0 Then
                    If dt6.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt6.Rows.IndexOf(dt6.Select("pno1=" & pnoval)(0))

                        If dt6.Rows(roq)("m14ss1") > 0 Then
                            str1 = str1 - dt6.Rows(roq)("m14ss1")
                            str4 = str4 + dt6.Rows(roq)("m14ss1")
                        End If

                        If dt6.Rows(roq)("m14ss3") > 0 Then
                            shortageamount = shortageamount + dt6.Rows(roq)("m14ss3")
                            totalissueamount = totalissueamount + dt6.Rows(roq)("m14ss3")
                            issueamount = issueamount + dt6.Rows(roq)("m14ss3")
                            totalmaincounter = totalmaincounter - dt6.Rows(roq)("m14ss3")
                        End If
                    End If
                End If

                If dt7.Rows.Count > 0 Then
                    If dt7.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt7.Rows.IndexOf(dt7.Select("pno1=" & pnoval)(0))

                        If dt7.Rows(roq)("m15ss1") + dt7.Rows(roq)("m15ss2") > 0 Then
                            str1 = str1 - (dt7.Rows(roq)("m15ss1") + dt7.Rows(roq)("m15ss2"))
                            str4 = str4 + dt7.Rows(roq)("m15ss1") + dt7.Rows(roq)("m15ss2")
                        End If

                        If dt7.Rows(roq)("m15ss3") > 0 Then
                            breakageamount = breakageamount + dt7.Rows(roq)("m15ss3")
                            totalissueamount = totalissueamount + dt7.Rows(roq)("m15ss3")
                            issueamount = issueamount + dt7.Rows(roq)("m15ss3")
                            totalmaincounter = totalmaincounter - dt7.Rows(roq)("m15ss3")
                        End If
                    End If
                End If

                If dt9.Rows.Count > 0 Then
                    ' Processing input is treated as an issue and is matched on inpno1.
                    If dt9.Select("inpno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt9.Rows.IndexOf(dt9.Select("inpno1=" & pnoval)(0))

                        If dt9.Rows(roq)("m16ss1") > 0 Then
                            str1 = str1 - dt9.Rows(roq)("m16ss1")
                            str4 = str4 + dt9.Rows(roq)("m16ss1")
                        End If

                        If dt9.Rows(roq)("m16ss3") > 0 Then
                            processinamount = processinamount + dt9.Rows(roq)("m16ss3")
                            totalissueamount = totalissueamount + dt9.Rows(roq)("m16ss3")
                            issueamount = issueamount + dt9.Rows(roq)("m16ss3")
                            totalmaincounter = str1 * dt.Rows(0)("purchaserate")
                        End If
                    End If
                End If

                If dt19.Rows.Count > 0 Then
                    If dt19.Select("pno1=" & pnoval).Length <> 0 Then

                        Dim roq As Integer = dt19.Rows.IndexOf(dt19.Select("pno1=" & pnoval)(0))

                        If dt19.Rows(roq)("m25ss1") > 0 Then
                            str1 = str1 - dt19.Rows(roq)("m25ss1")
                            str4 = str4 + dt19.Rows(roq)("m25ss1")
                        End If

                        If dt19.Rows(roq)("m25ss3") > 0 Then
                            holdamount = holdamount + dt19.Rows(roq)("m25ss3")
                            totalissueamount = totalissueamount + dt19.Rows(roq)("m25ss3")
                            issueamount = issueamount + dt19.Rows(roq)("m25ss3")
                            totalmaincounter = totalmaincounter - dt19.Rows(roq)("m25ss3")
                        End If
                    End If
                End If


                If Int(str4) <> str4 Then
                    drNew(10) = VB.Format(str4, "########0.0###")
                Else
                    drNew(10) = str4
                End If
                drNew(11) = VB.Format(issueamount, "########0.00")

                ' str1 now holds opening + receipts − issues. For example, 20 + 30 − 10 = 40.
                If Int(str1) <> str1 Then
                    drNew(12) = VB.Format(str1, "########0.0###")
                Else
                    drNew(12) = str1
                End If

                ' Closing quantity for valuation. Billed stock at cdt2 caps it only when the
                ' DataGridView2 option is ticked. For example, a computed 40 against a billed 35
                ' is valued as 35; without the option, 40 is valued. Column 12 still shows the
                ' computed str1.
                Dim currentq As Object = 0
                currentq = ReturnOpeningStockBilled_Mfg(dt.Rows(ii)("pno1"), cdt2)
                If common.SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
                    If str1 < currentq Then
                        currentq = str1
                    End If
                Else
                    currentq = str1
                End If

                If common.SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("purchaserate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    ' gcost adds the rounded text converted back to a number, so the total matches
                    ' the sum of the displayed column. For example, 3 × 3.3333 = 9.9999 displays
                    ' as 10.00, and 10.00 is what gets added.
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("salerate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("traderate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("instrate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("netrate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                ElseIf common.SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("mrp")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                Else
                    Dim rateoa As Object = 0
                    rateoa = dtro.Rows(lastindexdt)("purchaserate")
                    totalmaincounter = totalmaincounter + (rateoa * currentq)
                    drNew(13) = VB.Format((currentq * rateoa), "########0.00")
                    gcost = gcost + VB.Format((currentq * rateoa), "########0.00")
                End If


                ' printline counts printed products. It is used for the product count in the
                ' totals row.
                printline = printline + 1

                ' Prepares the next empty row. Products that are not printed leave this row
                ' untouched.
                drNew = dtMain.NewRow
                dtMain.Rows.Add(drNew)

            End If
        Next

        ' total
        printline = printline + 1
        ' The trailing empty row from the loop stays in place, so one blank row separates the
        ' products from the totals row.
        drNew = dtMain.NewRow
        dtMain.Rows.Add(drNew)
        drNew(2) = "Total"
        arrayformat.Add(dtMain.Rows.Count - 1 & ":2:BYA")
        ' printline was incremented once more just before the totals row, so subtracting 1 gives
        ' the number of products printed. For example, 5 products give 6 − 1 = 5.
        drNew(3) = printline - 1
        arrayformat.Add(dtMain.Rows.Count - 1 & ":3:Y")

        ' Only the value columns (7, 9, 11 and 13) are totalled.
        drNew(7) = VB.Format(lastamount, "########0.00")
        arrayformat.Add(dtMain.Rows.Count - 1 & ":7:Y")
        drNew(9) = VB.Format(totalrecamount, "########0.00")
        arrayformat.Add(dtMain.Rows.Count - 1 & ":9:Y")
        drNew(11) = VB.Format(totalissueamount, "########0.00")
        arrayformat.Add(dtMain.Rows.Count - 1 & ":11:Y")
        drNew(13) = gcost
        arrayformat.Add(dtMain.Rows.Count - 1 & ":13:Y")

        ' Clearing the data source first makes the grid rebuild its columns from dtMain's 14
        ' columns. The indexes 0 to 13 below rely on that.
        myform.dg.datasource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 90
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(2).Width = 90
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(8).Width = 100
        myform.dg.Columns(9).Width = 100
        myform.dg.Columns(10).Width = 110
        myform.dg.Columns(11).Width = 110
        myform.dg.Columns(12).Width = 110
        myform.dg.Columns(13).Width = 110

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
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
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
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

        ' Styles are applied after binding, because the grid rows exist only then. Grid row
        ' indexes are taken to match dtMain row order.
        For waaray As Integer = 0 To arrayformat.Count - 1
            Dim jjstr() As String = arrayformat(waaray).ToString.Split(":")
            Dim chnro As Integer = Val(jjstr(0))
            Dim chncol As Integer = Val(jjstr(1))

            If jjstr(2) = "BY" Then
                ss1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(chnro).Cells(chncol).Style.font = ss1
                myform.dg.Rows(chnro).Cells(chncol).Style.backcolor = Color.Yellow

            ElseIf jjstr(2) = "B" Then
                ss1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(chnro).Cells(chncol).Style.font = ss1

            ElseIf jjstr(2) = "Y" Then

                myform.dg.Rows(chnro).Cells(chncol).Style.backcolor = Color.Yellow
            ElseIf jjstr(2) = "I" Then
                ss1 = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(chnro).Cells(chncol).Style.font = ss1

            ElseIf jjstr(2) = "BYA" Then
                ' BYA styles every column of the totals row, not just the cell named in the entry.
                For jk As Integer = 0 To dtMain.Columns.Count - 1
                    ss1 = New Font("Tahoma", 8, FontStyle.Bold)
                    myform.dg.Rows(chnro).Cells(jk).Style.font = ss1
                    myform.dg.Rows(chnro).Cells(jk).Style.backcolor = Color.Yellow
                Next
            End If
        Next

        ' The progress display is closed only after the grid is bound and styled.
        JK_CloseProgressbar()

        dtMain.Dispose()
        dt.Dispose()
        dt1.Dispose()
        dt2.Dispose()
        dt4.Dispose()
        dt5.Dispose()
        dt6.Dispose()
        dt8.Dispose()
        dt7.Dispose()
        dtro.Dispose()
        dt9.Dispose()
        dt10.Dispose()
        dt11.Dispose()
        dt12.Dispose()
        dt13.Dispose()
        dt14.Dispose()
        dt17.Dispose()
        dt18.Dispose()
        dt16.Dispose()
        dt15.Dispose()
        dt3.Dispose()
        dbConn.Close()


    End Sub

End Class
