Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Turns a comma-separated batch list into SQL literals for an IN (...) clause. Quoted items
    ''' become single-quoted literals and unquoted items must be numbers. Example: input 7, 'B-2'
    ''' ,"C" gives 7,'B-2','C'. Any input that does not fit this form is returned as one quoted
    ''' literal instead.
    ''' </summary>
    Private Function QuoteBatchList(ByVal list As String) As String
        ' This is the fallback for every malformed case: the whole input becomes one string
        ' literal with its single quotes doubled, so A'1 becomes 'A''1'.
        Dim whole As String = "'" & list.Replace("'", "''") & "'"
        Dim result As String = ""
        Dim i As Integer = 0
        Dim n As Integer = list.Length
        Do
            ' Leading blanks are skipped. If the end is reached here, the input was empty, all
            ' blanks, or ended with a comma, and the fallback is returned.
            Do While i < n AndAlso Char.IsWhiteSpace(list.Chars(i))
                i += 1
            Loop
            If i >= n Then Return whole
            Dim item As String
            Dim c As Char = list.Chars(i)
            ' A quoted item may use ' or ". Doubling that same character inside gives one literal
            ' copy, so "a""b" reads as a"b and 'O''K' reads as O'K.
            If c = "'"c OrElse c = """"c Then
                Dim sb As New System.Text.StringBuilder
                Dim closed As Boolean = False
                i += 1
                Do While i < n
                    If list.Chars(i) = c Then
                        If i + 1 < n AndAlso list.Chars(i + 1) = c Then
                            sb.Append(c)
                            i += 2
                        Else
                            i += 1
                            closed = True
                            Exit Do
                        End If
                    Else
                        sb.Append(list.Chars(i))
                        i += 1
                    End If
                Loop
                ' A quote that is never closed makes the whole input fall back to a single
                ' literal.
                If Not closed Then Return whole
                ' The item text is re-quoted with single quotes, doubling any ' it contains. For
                ' example, O'K becomes 'O''K'.
                item = "'" & sb.ToString().Replace("'", "''") & "'"
            Else
                Dim start As Integer = i
                ' An unquoted item runs up to the next comma or blank.
                Do While i < n AndAlso list.Chars(i) <> ","c AndAlso Not Char.IsWhiteSpace(list.Chars(i))
                    i += 1
                Loop
                item = list.Substring(start, i - start)
                Dim num As Decimal
                ' Unquoted items are put into SQL without quotes, so they must parse as
                ' invariant-culture decimals with only a sign and a decimal point. -1.5 passes;
                ' 1e3 and 12abc do not and cause the fallback.
                If Not Decimal.TryParse(item, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, num) Then Return whole
            End If
            If result <> "" Then result &= ","
            result &= item
            Do While i < n AndAlso Char.IsWhiteSpace(list.Chars(i))
                i += 1
            Loop
            If i >= n Then Return result
            ' After an item only a comma or the end may follow, so 1 2 falls back to '1 2'.
            If list.Chars(i) <> ","c Then Return whole
            i += 1
        Loop
    End Function

    ''' <summary>
    ''' Fills three recordsets by reference. mytemp2000 holds opening balances per product (pno1,
    ''' temp2), and mytemp200 holds period receipt and issue totals. myoprsd holds the computed
    ''' opening stock as of cdtt, with the same column names as mytemp2000. Movements are counted
    ''' from the company's yearfrom date through the day before cdtt.
    ''' </summary>
    Function MR_ReturnOpeningStock(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String, ByRef mytemp2000 As ADODB.Recordset, ByRef mytemp200 As ADODB.Recordset, ByRef myoprsd As ADODB.Recordset, Optional ByVal Gname As String = "", Optional ByVal BATCH_NO As String = "")
        ' A failing statement is skipped and execution continues with the next one. Callers get no
        ' exception, and the output recordsets may be only partly filled.
        On Error Resume Next

        Dim massage1, massage2, massage3, massage4, rowssss, mystr, myoprsd1, oForSaleDetail, rowselected, oForReplaceInDetail, oForSampleDetail, rowselected1, rowselected11, rowselected12, rowselected13, rowselected14, rowselected15, rowselected16 As Object
        Dim goret As New clsPmsErrorLog


        Dim cp7 As New ADODB.Connection

        If cp7.State = 1 Then
            cp7.Close()
        End If
        cp7 = New ADODB.Connection
        ' cp7 runs every query and work-table write in this method. The same connection string is
        ' reused for the OLE DB connection cn3, so it must be valid for both ADO and ADO.NET OLE
        ' DB.
        cp7.Open(constring)
        Dim j6AS As String
        Dim prow6AS As Double

        Dim myrs1 As New ADODB.Recordset
        Dim myrs2 As New ADODB.Recordset
        Dim myrs3 As New ADODB.Recordset
        Dim myrs As New ADODB.Recordset
        Dim sdate As Date
        Dim edate As Date
        Dim msg1 As String
        Dim msg2 As String
        Dim msg3 As String
        Dim msg4 As String
        Dim msg5 As String
        Dim msg6 As String
        Dim msg7 As String
        Dim msg8 As String
        Dim msg9 As String
        Dim msg10 As String
        Dim msg11 As String
        Dim msg12 As String
        Dim msg13 As String
        Dim msg14 As String
        Dim msg15 As String
        Dim msg16 As String
        Dim msg17 As String
        Dim msg18 As String
        Dim msg19 As String
        Dim msg20 As String
        Dim msg21 As String
        Dim msg22 As String
        Dim termfr As Date
        Dim termfr1 As Date
        Dim templong As Long
        Dim aconfig As Boolean
        Dim dtpro As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        Dim cn3 As New System.Data.OleDb.OleDbConnection
        Dim ds4 As New DataSet
        Dim mcm As New OleDb.OleDbCommandBuilder

        Dim BATCH_STR As String
        Dim BATCH_CON_STR1 As String
        Dim BATCH_CON_STR2 As String
        Dim BATCH_CON_STR4 As String
        Dim BATCH_CON_STR5 As String

        ' Gname is embedded inside quotes in every warehouse filter, so single quotes are doubled
        ' first.
        If Gname <> "" Then
            Gname = Replace(Gname, "'", "''")
        End If

        If BATCH_NO <> "" Then
            ' Each variant places the same IN list in a different spot. BATCH_STR has no leading
            ' "and" because it is the first condition after "where". BATCH_CON_STR2 and
            ' BATCH_CON_STR4 name the processing detail table for the column.
            BATCH_NO = QuoteBatchList(BATCH_NO)
            BATCH_CON_STR1 = " and BATCHNO IN (" & BATCH_NO & ") "
            BATCH_STR = " BATCHNO IN (" & BATCH_NO & ") "
            BATCH_CON_STR2 = " and  processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            BATCH_CON_STR4 = " and  processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "

            BATCH_CON_STR5 = " where BATCHNO IN (" & BATCH_NO & ") "

        Else
            BATCH_CON_STR1 = ""
            BATCH_CON_STR2 = ""
            BATCH_CON_STR4 = ""
            BATCH_STR = ""
            BATCH_CON_STR5 = ""

        End If
        Dim myrsxc5 As New ADODB.Recordset
        ' flg1 records whether a table named PROCESSING exists. The name is compared
        ' case-insensitively.
        myrsxc5 = cp7.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Dim flg1 As Boolean = False
        Do While myrsxc5.EOF = False

            If myrsxc5.Fields("TABLE_NAME").Value.ToString.ToUpper = "PROCESSING" Then
                flg1 = True
                Exit Do
            End If
            myrsxc5.MoveNext()
        Loop
        myrsxc5.Close()


        ' The period ends the day before cdtt, so movements dated on cdtt itself do not reduce or
        ' add to its opening stock.
        edate = cdtt.AddDays(-1)

        Dim myrg As New ADODB.Recordset

        mystr = "SELECT yearfrom, yearto,prefix From company"
        myrg = Nothing
        myrg = New ADODB.Recordset
        myrg.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ' Only the first company row's yearfrom is read. It is the start of the movement period.
        sdate = myrg.Fields("yearfrom").Value

        Dim ss1 As Double
        If Gname = "" Then
            If BATCH_CON_STR1 <> "" Then
                mystr = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where " & BATCH_STR & " group by pno1 order by pno1 "
            Else
                mystr = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening  group by pno1 order by pno1"
            End If
        Else
            If BATCH_CON_STR1 <> "" Then
                mystr = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "' " & BATCH_CON_STR1 & " group by pno1 order by pno1"
            Else
                mystr = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "'  group by pno1 order by pno1"
            End If

        End If
        mytemp2000 = Nothing
        mytemp2000 = New ADODB.Recordset
        mytemp2000.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ss1 = 0

        ' When cdtt falls on or before the year start, there are no movements to apply. The
        ' opening balances are returned as myoprsd, the return value is 0, and mytemp200 is left
        ' untouched.
        If edate < sdate Then
            myoprsd = mytemp2000.Clone(LockTypeEnum.adLockUnspecified)
            MR_ReturnOpeningStock = ss1
            Exit Function
        Else
            cn3 = New System.Data.OleDb.OleDbConnection

            ' cn3 is a second, ADO.NET connection to the same database. It is used only to write
            ' the TEMP table.
            cn3.ConnectionString = cp7.ConnectionString
            cn3.Open()
            If Gname = "" Then
                ' The date literals take characters 4-5, 1-2 and 7-10 of the date's string form
                ' and rearrange them into Jet's month-first #MM-dd-yyyy# form. This is correct
                ' only when the current culture formats dates as dd/MM/yyyy. Without a warehouse,
                ' each query tags its rows Type1 '1' for stock received or '2' for stock issued,
                ' and keeps the sums positive.
                msg2 = "select  '1' as Type1,  purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "

                massage1 = "select  '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F')    " & BATCH_CON_STR1 & " group by pno1 "

                msg1 = "select  '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# )   " & BATCH_CON_STR1 & " group by pno1 "
                msg7 = "select  '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                ' Challan receipts are counted net of the converted quantity convqty.
                rowssss = "select  '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "

                ' Return lines are chosen by the date of the original sale and by status 'F', not
                ' by any date on the return itself. The other return queries follow the same
                ' pattern.
                massage2 = "select  '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' ))   " & BATCH_CON_STR1 & " group by pno1 "
                massage3 = "select  '1' as Type1, toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' ))   " & BATCH_CON_STR1 & " group by pno1 "
                msg11 = "select  '1' as Type1, replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F' )   " & BATCH_CON_STR1 & " group by pno1 "
                msg3 = "select  '1' as Type1, releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                ' Pack returns count only for packs not marked convert.
                msg5 = "select  '1' as Type1, packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and convert=false) and (status='F'))   " & BATCH_CON_STR1 & " group by pno1 "

                msg22 = "select  '1' as Type1, processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  " & BATCH_CON_STR4 & " group by outpno1"

                rowselected = "select  '2' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)  as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                rowselected1 = "select  '2' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)  as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# )   " & BATCH_CON_STR1 & " group by pno1 "
                rowselected11 = "select  '2' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)  as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                msg14 = "select  '2' as Type1, debitdetail.pno1, sum(quantity+quantityfree)  as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F' )   " & BATCH_CON_STR1 & " group by pno1 "
                msg17 = "select  '2' as Type1, breakagedetail.pno1, sum(quantity+freequantity)  as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                msg20 = "select  '2' as Type1, shortagedetail.pno1, sum(quantity+freequantity)  as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#))   " & BATCH_CON_STR1 & " group by pno1 "

                ' Pack issues are net of convqty.
                msg4 = "select  '2' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)  as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "

                msg6 = "select  '2' as Type1, holddetail.pno1, sum(quantity+freequantity)  as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "
                msg8 = "select  '2' as Type1, purreturndetail.pno1, sum(quantity+quantityfree)  as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' ))   " & BATCH_CON_STR1 & " group by pno1 "
                msg12 = "select  '2' as Type1, tinreturndetail.pno1, sum(quantity+quantityfree)  as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' ))   " & BATCH_CON_STR1 & " group by pno1 "
                msg10 = "select  '2' as Type1, replaceoutdetail.pno1, sum(quantity+freequantity)  as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   " & BATCH_CON_STR1 & " group by pno1 "

                msg21 = "select  '2' as Type1, processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)  as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  " & BATCH_CON_STR2 & " group by inpno1"

            Else
                ' With a warehouse, issue quantities are negated with *(-1) so that direction is
                ' carried by the sign instead, and the rows that the final sum reads are all
                ' tagged Type1 '1', so that each product sums to one net row.
                msg2 = "select '1' as Type1, purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                massage1 = "select '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                msg1 = "select '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# )  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg7 = "select '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                rowssss = "select '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                massage2 = "select '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                massage3 = "select toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg11 = "select replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg3 = "select releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg5 = "select packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and convert=false) and (status='F' )) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                msg22 = "select processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'" & BATCH_CON_STR4 & "group by outpno1"

                rowselected = "select '1' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)*(-1) as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                rowselected1 = "select '1' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# )  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                rowselected11 = "select '1' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg14 = "select '1' as Type1, debitdetail.pno1, sum(quantity+quantityfree)*(-1) as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg17 = "select '1' as Type1, breakagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg20 = "select '1' as Type1, shortagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#))  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                msg4 = "select '1' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)*(-1) as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#   And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                msg6 = "select holddetail.pno1, sum(quantity+freequantity)*(-1) as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg8 = "select purreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg12 = "select tinreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "
                msg10 = "select replaceoutdetail.pno1, sum(quantity+freequantity)*(-1) as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCH_CON_STR1 & " group by pno1 "

                msg21 = "select processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)*(-1) as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(sdate, 4, 2) & "-" & Mid(sdate, 1, 2) & "-" & Mid(sdate, 7, 4) & "# and #" & Mid(edate, 4, 2) & "-" & Mid(edate, 1, 2) & "-" & Mid(edate, 7, 4) & "#  And godownname='" & Gname & "'" & BATCH_CON_STR2 & "group by inpno1"

            End If


            If Not IsNothing(myrg) Then
                If myrg.State = 1 Then
                    myrg.Close()

                End If
                myrg = Nothing
            End If

            oForReplaceInDetail = msg6 & vbCr & " UNION ALL " & vbCr & msg8 & vbCr & " UNION ALL " & vbCr & msg12 & vbCr & " UNION ALL " & vbCr & msg11 & vbCr & " UNION ALL " & vbCr & msg10 & vbCr & " UNION ALL " & vbCr & msg3 & vbCr & " UNION ALL " & vbCr & massage3 & vbCr & " UNION ALL " & vbCr & msg5 & vbCr & " UNION ALL " & vbCr & msg22 & vbCr & " UNION ALL " & vbCr & msg21


            ' TEMP is a shared work table. It is emptied on every call, so it only ever holds this
            ' call's rows.
            cp7.Execute("DELETE * FROM TEMP")

            ds4 = New DataSet
            da = New OleDb.OleDbDataAdapter
            ' Filling from the now-empty TEMP gives ds4 the table's columns, and gives the command
            ' builder a select command to derive the INSERT from.
            da.SelectCommand = New OleDb.OleDbCommand("select * from temp", cn3)

            mcm = New OleDb.OleDbCommandBuilder(da)

            da.Fill(ds4, "tNew")
            oForSampleDetail = Nothing
            oForSampleDetail = New Recordset
            oForSampleDetail.Open(oForReplaceInDetail, cp7, CursorTypeEnum.adOpenStatic)
            If oForSampleDetail.EOF = False Then
                Dim rowid12 As Long = 0

                If Gname = "" Then
                    Do While oForSampleDetail.EOF = False
                        Dim dvr As DataRow = ds4.Tables(0).NewRow
                        ds4.Tables(0).Rows.Add(dvr)
                        ' dstring, dlong and ddouble hold Type1, pno1 and the quantity. In the
                        ' warehouse branch dstring is left unset because those queries have no
                        ' Type1; the read-back below tags those rows '1'.
                        dvr.Item("dstring") = oForSampleDetail.Fields("Type1").Value
                        dvr.Item("dlong") = (oForSampleDetail.Fields("pno1").Value)
                        dvr.Item("ddouble") = oForSampleDetail.Fields("temp").Value
                        oForSampleDetail.MoveNext()
                    Loop
                Else
                    Do While oForSampleDetail.EOF = False
                        Dim dvr As DataRow = ds4.Tables(0).NewRow
                        ds4.Tables(0).Rows.Add(dvr)

                        dvr.Item("dlong") = (oForSampleDetail.Fields("pno1").Value)
                        dvr.Item("ddouble") = oForSampleDetail.Fields("temp").Value
                        oForSampleDetail.MoveNext()
                    Loop
                End If


                ' The quote characters must be set before the builder generates any command.
                ' Brackets let it quote the TEMP column names in the INSERT.
                If mcm.QuotePrefix.Length = 0 Then
                    mcm.QuotePrefix = "["
                    mcm.QuoteSuffix = "]"
                End If
                mcm.GetInsertCommand()

                ' New rows are inserted into TEMP through cn3.
                da.Update(ds4, "tNew")

            End If

            da.Dispose()
            ds4.Dispose()

            If cn3.State = ConnectionState.Open Then
                cn3.Close()
            End If

        End If

            ' This point is reached only after the Else branch, since the other branch exits the
            ' function. TEMP was written through cn3 and is read next through cp7. There is a
            ' two-second pause between the two.
            System.Threading.Thread.Sleep(2000)

            If Gname = "" Then
                oForReplaceInDetail = "select dstring as Type1,dlong as pno1,ddouble as temp from temp"
            Else
                oForReplaceInDetail = "select '1' as Type1,dlong as pno1,ddouble as temp from temp"
            End If

            If flg1 = True Then
                ' Grouping by Type1 and pno1 gives each product at most two rows: total received
                ' ('1') and total issued ('2'), ordered by pno1; with a warehouse, one net row ('1').
                mystr = "Select Type1,pno1, sum(temp) as temp2 from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (" & oForReplaceInDetail & vbCr & " UNION ALL " & vbCr & msg2 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & massage1 & vbCr & " UNION ALL " & vbCr & msg1 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg7 & vbCr & " UNION ALL " & vbCr & rowselected & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & rowselected1 & vbCr & " UNION ALL " & vbCr & rowselected11 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg14 & vbCr & " UNION ALL " & vbCr & msg17 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg20 & vbCr & " UNION ALL " & vbCr & msg4 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & rowssss & vbCr & " UNION ALL " & vbCr & massage2 & ")" & ") group by Type1,pno1 order by pno1 "
            Else
                mystr = "Select Type1,pno1, sum(temp) as temp2 from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (" & oForReplaceInDetail & vbCr & " UNION ALL " & vbCr & msg2 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & massage1 & vbCr & " UNION ALL " & vbCr & msg1 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg7 & vbCr & " UNION ALL " & vbCr & rowselected & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & rowselected1 & vbCr & " UNION ALL " & vbCr & rowselected11 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg14 & vbCr & " UNION ALL " & vbCr & msg17 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & msg20 & vbCr & " UNION ALL " & vbCr & msg4 & ")" & ")" & vbCr & " UNION ALL " & vbCr & "Select * from (" & rowssss & vbCr & " UNION ALL " & vbCr & massage2 & ")" & ")  group by Type1,pno1 order by pno1 "

            End If
            mytemp200 = Nothing
            mytemp200 = New ADODB.Recordset
            mytemp200.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            myoprsd = New ADODB.Recordset
            myoprsd.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            myrs2 = Nothing
            myrs2 = New ADODB.Recordset
            ' myrs2 holds a second copy of the same result. Filtering it to count a product's rows
            ' does not move or filter mytemp200, which drives the loop.
            myrs2.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            If mytemp200.RecordCount > 0 Then
                mytemp200.MoveFirst()
                ' temp3 is a shared work table. It receives one row per product that has
                ' movements: pcode for the product and rate for its opening stock.
                mystr = "delete * from temp3"
                cp7.Execute(mystr)
                Dim rowsclrex As Double
                Dim rowsclrex1 As Double
                mystr = "Select * from temp3"
                myrs = Nothing
                myrs = New ADODB.Recordset
                myrs.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)

                ' Only products present in mytemp200 get a temp3 row. A product with an opening
                ' balance but no movements in the period is absent from the final myoprsd.
                Do While mytemp200.EOF = False
                    If Not mytemp2000.BOF Then
                        mytemp2000.MoveFirst()
                    End If


                    ' The opening-balance recordset is narrowed to this product. If no balance row
                    ' matches, EOF is true and the balance starts at 0.
                    mytemp2000.Filter = "pno1=" & mytemp200.Fields("pno1").Value

                    ss1 = 0

                    If mytemp2000.EOF = False Then
                        ss1 = mytemp2000.Fields("temp2").Value
                    End If

                    ' A null total (every summed value null) leaves the balance at the opening
                    ' figure.
                    If IsDBNull(mytemp200.Fields("temp2").Value) = False Then
                        If mytemp200.Fields("type1").Value = "1" Then
                            ss1 = ss1 + mytemp200.Fields("temp2").Value
                        End If
                        If Not myrs2.BOF Then
                            myrs2.MoveFirst()

                        End If
                        myrs2.Filter = ("pno1=" & mytemp200.Fields("pno1").Value)
                        ' When a product has both a receipt and an issue row, the cursor steps
                        ' onto the second row. That way both rows are consumed in one pass and
                        ' written as one temp3 row. Example: opening 100, received 40, issued 25
                        ' gives 115.
                        If myrs2.RecordCount > 1 Then
                            If mytemp200.EOF = False Then
                                mytemp200.MoveNext()

                            End If
                        End If
                        If mytemp200.Fields("type1").Value = "2" Then
                            ss1 = ss1 - mytemp200.Fields("temp2").Value
                        End If

                    End If

                    myrs.AddNew()
                    myrs.Fields("pcode").Value = mytemp200.Fields("pno1").Value
                    myrs.Fields("rate").Value = ss1
                    myrs.Update()

                    ' This advances past the product's last row, so the loop moves on to the next
                    ' product.
                    If mytemp200.EOF = False Then
                        mytemp200.MoveNext()
                    End If
                Loop

            End If
            If myrs.State = 1 Then
                myrs.Close()
            End If

            ' The aliases match mytemp2000's column names, so callers can read myoprsd and the
            ' opening balances the same way.
            mystr = "SElect pcode as pno1,rate as temp2 from temp3"

            myoprsd = Nothing
            myoprsd = New ADODB.Recordset
            myoprsd.Open(mystr, cp7, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' Filters are cleared so callers get the full recordsets back through the ByRef
            ' parameters.
            mytemp2000.Filter = ADODB.FilterGroupEnum.adFilterNone
            mytemp200.Filter = ADODB.FilterGroupEnum.adFilterNone

            If Not IsNothing(myrs) Then
                If myrs.State = 1 Then
                    myrs.Close()

                End If
                myrs = Nothing
            End If
            If cn3.State = ConnectionState.Open Then
                cn3.Close()
            End If
            ' The return value is the balance of the last product processed, not a total over all
            ' products.
            MR_ReturnOpeningStock = ss1

    End Function
End Class
