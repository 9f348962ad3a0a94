Imports System.Data.OleDb
Partial Public Class ReportEssMfg
    ''' <summary>
    ''' The result is the production opening quantity, plus receipts, minus issues over the window.
    ''' It is returned as Object holding a Double.
    ''' </summary>
    Public Function ReturnOpeningStockBilled_Mfg(ByVal pco As Long, ByVal cdtt As Date)
        Dim tproductionopening As Double
        Dim xcdt As Date
        Dim mcdt As Date
        Dim M1Connection As New OleDbConnection
        Dim mstring As Object
        ' mstring has just been declared and is Nothing, which VB treats as equal to "", so
        ' pmsConnectionString is always used here.
        If mstring = "" Then mstring = pmsConnectionString
        M1Connection.ConnectionString = mstring
        Call pmsOpenConnection(M1Connection)
        Dim M3Adapter As New OleDbDataAdapter
        Dim M4Table As New DataTable
        Dim Storerec As New DataTable
        Dim Storerec1 As New DataTable
        Dim sSQL As String
        Dim PWD As String
        Dim pPWD As Integer
        Dim p2PWD As String = ""
        Dim companyfilename As String
        Dim pmsfilename As String

        ' InStr is 1-based and Substring is 0-based. If the key starts at position 10,
        ' Substring(27) begins right after the 18-character "Database Password=". Everything up to
        ' the end of the string is taken, so this relies on the password being the last setting.
        pPWD = InStr(mstring, "Database Password=")
        If pPWD > 0 Then p2PWD = mstring.Substring(pPWD + 17)

        ' Takes the file name after the last backslash of the data source path.
        companyfilename = M1Connection.DataSource.Substring((M1Connection.DataSource.LastIndexOf("\")) + 1)
        ' Upper-casing makes the match case-insensitive, and every "PMSM" is removed, not only a
        ' leading one. For example, "pmsmco1.mdb" becomes "co1.mdb" and then "pmsco1.mdb".
        pmsfilename = "pms" & companyfilename.ToUpper.Replace("PMSM", "").ToLower
        ' Str puts a leading space before a non-negative number (42 gives " 42"), and LTrim
        ' removes it before the number is spliced into SQL.
        sSQL = "select sum(quantity) as temp from prodstockopening where pno1 = " & LTrim(Str(pco))
        M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
        M4Table = New DataTable
        M3Adapter.Fill(M4Table)
        tproductionopening = 0
        ' SUM over no matching rows still yields one row whose value is Null, so Rows(0) exists
        ' and an empty result adds nothing.
        If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
            tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
        End If
        ' Movements run from the financial year's start (Company.YearFrom) to the day before cdtt,
        ' and BETWEEN includes both ends. If that day falls before the year's start, nothing has
        ' moved yet, so only the recorded opening quantity is returned.
        mcdt = DateAdd("d", -1, cdtt)
        xcdt = KE_as_TableDataListInDataTable("Select * From Company", M1Connection).Rows(0).Item("YearFrom")
        If mcdt < xcdt Then
            Call pmsCloseConnection(M1Connection)
            Return tproductionopening
        Else
            ' Each Date is turned into text by the current culture, then Mid reorders it into the
            ' month-day-year form that Jet # literals read. Positions 4-5, 1-2 and 7-10 assume a
            ' dd/mm/yyyy short date, so "dd/mm/yyyy" becomes "mm-dd-yyyy". The bracketed
            ' PWD/DATABASE prefix lets this connection read tables in the second Access file.
            ' Purchases add billed plus replacement quantity.
            sSQL = "select sum(qtybilled+qtyrepl) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].purchasedetail where sno in (select purchase.sno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].purchase where sdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' Credit notes add stock only when their status is 'F'.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].creditdetail where (creditno in (select credit.creditno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].credit where creditdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' Transfers in count only when posted in report.
            sSQL = "select sum(qtybilled+qtyrepl) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].transferindetail where sno in (select transferin.sno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].transferin where ((sdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If

            ' Held quantities are taken out of stock.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].holddetail where invno in (select hold.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].hold where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Surplus is added to stock.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].surplusdetail where invno in (select surplus.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].surplus where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If

            ' Sales subtract both sold and replacement quantity.
            sSQL = "select sum(quantity+repqty) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].saledetail where invno in (select sale.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].sale where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Samples subtract only when posted in report.
            sSQL = "select sum(quantity+repqty) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].sampledetail where invno in (select sample.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].sample where ((invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Transfers out subtract only when posted in report, including replacement quantity.
            sSQL = "select sum(quantity+repqty) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].transferoutdetail where invno in (select transferout.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].transferout where ((invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Debit notes subtract only when their status is 'F'.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].debitdetail where (creditno in (select debit.creditno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].debit where creditdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Breakage is subtracted with no posting filter.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].breakagedetail where invno in (select breakage.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].breakage where ((invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Shortage is subtracted with no posting filter.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].shortagedetail where invno in (select shortage.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].shortage where ((invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Replacements received add stock only when their status is 'F'.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].replaceindetail where (creditno in (select replacein.creditno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].replacein where creditdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' Replacements sent out are subtracted.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].replaceoutdetail where invno in (select replaceout.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].replaceout where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Released quantities are added.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].releasedetail where invno in (select release.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].release where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' Packing subtracts sold plus replacement quantity, only for packs not marked convert.
            sSQL = "select sum(quantity+repqty) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].packdetail where invno in (select pack.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].pack where (invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and convert = false) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - M4Table.Rows(0).Item("Temp")
            End If
            ' Challans add billed quantity less converted quantity; billed 10 with 3 converted
            ' adds 7.
            sSQL = "select sum(qtybilled-convqty) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].challandetail where sno in (select challan.sno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].challan where sdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If

            ' Returns are picked by the date of the sale invoice they point to, not by a date of
            ' their own. Only status 'F' rows count.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].salesreturndetail where (creditno in (select sale.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].sale where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' Transfer-out returns are likewise dated by their transfer-out invoice, limited to
            ' status 'F'.
            sSQL = "select sum(quantity) as temp from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].toutreturndetail where (creditno in (select transferout.invno from [; PWD=" & p2PWD & ";DATABASE=" & pmsfilename & "].transferout where invdate between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(M4Table)
            If Not IsDBNull(M4Table.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + M4Table.Rows(0).Item("Temp")
            End If
            ' The processing tables are read from the connection's own database, not the bracketed
            ' file. Input consumed by processing lowers stock. Storerec is filled only once, so
            ' Rows(0) is this sum.
            sSQL = "select sum(inpno1qty) as temp from processingindetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#)) and inpno1=" & LTrim(RTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(Storerec)
            If Not IsDBNull(Storerec.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening - Storerec.Rows(0).Item("Temp")
            End If
            ' Output from processing raises stock. Storerec1 is separate so this sum does not land
            ' beside the input row.
            sSQL = "select sum(outpno1qty) as temp from processingoutdetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(xcdt, 4, 2) & "-" & Mid(xcdt, 1, 2) & "-" & Mid(xcdt, 7, 4) & "# and #" & Mid(mcdt, 4, 2) & "-" & Mid(mcdt, 1, 2) & "-" & Mid(mcdt, 7, 4) & "#)) and outpno1=" & LTrim(RTrim(Str(pco))) & ")"
            M3Adapter.SelectCommand = New OleDbCommand(sSQL, M1Connection)
            M4Table = New DataTable
            M3Adapter.Fill(Storerec1)
            If Not IsDBNull(Storerec1.Rows(0).Item("Temp")) Then
                tproductionopening = tproductionopening + Storerec1.Rows(0).Item("Temp")
            End If
            Call pmsCloseConnection(M1Connection)
            Return tproductionopening
        End If
    End Function

End Class
