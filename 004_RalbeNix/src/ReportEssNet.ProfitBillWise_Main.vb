Partial Public Class ReportEssNet

    Public Function ProfitBillWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim retval As Object
        Dim k As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        Dim rsdate As ADODB.Recordset
        Dim strfromdate4 As String
        conn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.text = ""
        myform.text = ""
        Dim p_Dt1 As String
        Dim p_Dt2 As String
        cdt1 = cddt1
        cdt2 = cddt2
        Dim YrFrom As Date
        Dim RateVal As String
        Dim SelectRate As Integer
        Dim stktable As String
        Dim SeriesList As String = ""

        Dim LedgerCondition As Integer
        Dim LesSaleRet As Boolean
        Dim ExcludeLedgers As Boolean
        Dim LessCashDisc As Integer
        Dim LessSpecialDisc As Integer
        Dim LessTradeDiscF5 As Integer
        Dim MarginType As Integer


        If UseReportDateUniv = False Then
            rsdate = New ADODB.Recordset

            strfromdate4 = "SELECT yearfrom, yearto,prefix From company"
            rsdate.Open(strfromdate4, conn)

            ' A missing date, or one equal to midnight with no date part, is treated as unset. In
            ' that case the company's yearfrom and yearto become the range, and YrFrom is only
            ' filled here.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then

                cdt1 = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsdate.Fields("yearto").Value
                cdt1.AddDays(1)
                YrFrom = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsdate.Close()


            ' The date dialog always opens in this branch. A return of 5 stops the report.
            retval = Sk_CallDateDialog(constring, 0)
            If retval = 5 Then

                If conn.State = 1 Then conn.Close()
                Exit Function

            End If

        Else


            ' With the shared report dates, the dialog only opens when a date is unset.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then

                retval = Sk_CallDateDialog(constring, 0)

                If retval = 5 Then

                    If conn.State = 1 Then conn.Close()
                    Exit Function

                End If
            End If

        End If

        ' The dates use # delimiters in the queries, which read them month first. For example, day
        ' 5 of month 3 becomes 03/05/yyyy.
        p_Dt1 = Format(cdt1, "MM/dd/yyyy")

        p_Dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim eai1 As Integer
        Dim QueryTable As String
        Dim RepTitle As String
        Dim RepTitle1 As String
        Dim tmpstr2 As String
        Dim AA As String
        Dim LessSpecDisc As Boolean
        Dim MktDistBillWise As Boolean
        Dim MarketingDist As Integer

        Dim lessdiscF3 As Boolean
        Dim SelCustParty As String
        Dim AllCuspartyHeading As String

        Dim SelMarginOn As String
        Dim SelTaxOrVatType As String
        Dim FirstHead As String

        Dim SelInvoiceType As String
        Dim HlSelectRateType As String
        Dim SelRateType As String
        Dim rate As String


        QueryTable = "|SL|Sale, Transferout"
        RepTitle = "Select type"
        RepTitle1 = "2000"
        tmpstr2 = "1"

        AllCuspartyHeading = "LESS SALE RETURN (F5),LESS CASH DISCOUNT,SHOW DIFFERENTIAL TAX VALUE,SHOW MARGIN WITH DISCOUNT"

        SelCustParty = "SELECT TYPE"
        FirstHead = "3500"
        tmpstr2 = "1"


        SelRateType = "PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,|SL|NET RATE,MRP RATE"

        SelTaxOrVatType = "Cost Value On:"
        HlSelectRateType = "2000"
        rate = "1"

        SelInvoiceType = "Select Invoice Type Rate Wise Report"

        Call Sk_LoadCusparty(QueryTable, 1, RepTitle, RepTitle1, tmpstr2, 1, conn, 0, "", "Include Margin Column", AllCuspartyHeading, 1, SelCustParty, FirstHead, SelMarginOn, 1, conn, "|SL|F5 GROSS,F5 NET", 1, "", "3000", "1", 2, conn, SelRateType, 1, SelTaxOrVatType, HlSelectRateType, rate, 2, conn, "", 0, 0, 0, 0, 0, 0, 0, False, SelInvoiceType)


        ' A rejected first dialog ends the method without returning a value.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo mylabel1
        End If
        ' Row -1 means no selection was made, so no report runs.
        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then

            If conn.State = 1 Then conn.Close()
            Exit Function

        End If

        ' Rows 1 and 2 both checked, or both unchecked, give 1. Only row 1 gives 2, and only row 2
        ' gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then

            LedgerCondition = 1

        Else

            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then

                LedgerCondition = 2

            Else

                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then

                    LedgerCondition = 3

                End If

            End If

        End If

        If SK_FrmCusparty.Check1.Checked = True Then

            MarketingDist = 1

        Else

            MarketingDist = 0

        End If

        LessCashDisc = 0
        LessSpecialDisc = 0
        LessSpecDisc = False
        lessdiscF3 = False

        ' Row 1 sets both the special and the cash discount flags. When it is unchecked,
        ' LessCashDisc stays 0 from the reset above.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            LessSpecialDisc = 1
            LessCashDisc = 1

        Else
            LessSpecialDisc = 0

        End If

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then

            LessTradeDiscF5 = 1

        Else

            LessTradeDiscF5 = 0

        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            lessdiscF3 = True
        Else
            lessdiscF3 = False
        End If
        MktDistBillWise = False

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            MktDistBillWise = True
        Else
            MktDistBillWise = False
        End If
        MarginType = 0

        ' A checked row 1 gives MarginType 0, anything else gives 1.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then

            MarginType = 0

        Else

            MarginType = 1

        End If

        ' Only the first checked row of rows 1 to 6 sets the rate. SelectRate = 5 marks that a row
        ' was found.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then

            stktable = "purchaserate"
            ' AA wraps the rate in First() for grouped queries, while RateVal reads it per row.
            ' Both turn a null rate into 0 and show at least two decimals.
            AA = "Format(First(iif(Stock.purchaserate is null,0,stock.purchaserate)),'########0.00##')"
            RateVal = "Format(iif(Stock.purchaserate is null,0,stock.purchaserate),'########0.00##')"
            SelectRate = 5

        Else

            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then

                stktable = "salerate"
                AA = "Format(First(iif(Stock.salerate is null,0,stock.salerate)),'########0.00##')"
                RateVal = "Format(iif(Stock.salerate is null,0,stock.salerate),'########0.00##')"
                SelectRate = 5

            Else

                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then

                    stktable = "traderate"
                    AA = "Format(First(iif(Stock.traderate is null,0,stock.traderate)),'########0.00##')"
                    RateVal = "Format(iif(Stock.traderate is null,0,stock.traderate),'########0.00##')"
                    SelectRate = 5

                Else

                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then

                        stktable = "instrate"
                        AA = "Format(First(iif(Stock.instrate is null,0,stock.instrate)),'########0.00##')"
                        RateVal = "Format(iif(Stock.instrate is null,0,stock.instrate),'########0.00##')"
                        SelectRate = 5

                    Else

                        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then

                            stktable = "netrate"
                            AA = "Format(First(iif(Stock.netrate is null,0,stock.netrate)),'########0.00##')"
                            RateVal = "Format(iif(Stock.netrate is null,0,stock.netrate),'########0.00##')"
                            SelectRate = 5

                        Else

                            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(6, 1) = 1 Then

                                stktable = "mrp"
                                AA = "Format(First(iif(Stock.mrp is null,0,stock.mrp)),'########0.00##')"
                                RateVal = "Format(iif(Stock.mrp is null,0,stock.mrp),'########0.00##')"
                                SelectRate = 5

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' When no rate row is checked, the net rate is used.
        If CDbl(Val(SelectRate)) = 0 Then

            AA = "Format(First(iif(Stock.netrate is null,0,stock.netrate)),'########0.00##')"
            RateVal = "Format(iif(Stock.netrate is null,0,stock.netrate),'########0.00##')"

        End If
        SK_FrmCusparty.Close()

        'Lines of code to include bill series filter
        QueryTable = "SELECT DISTINCT seriesname FROM billseries WHERE seriesname Is Not Null AND seriesname <> '' ORDER BY seriesname"
        RepTitle = "Select Bill Series"
        RepTitle1 = "2500"
        tmpstr2 = "1"
        SelInvoiceType = "Select Bill Series"
        Call Sk_LoadCusparty(QueryTable, 0, RepTitle, RepTitle1, tmpstr2, 1, conn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, SelInvoiceType)

        ' A rejected series dialog ends the method before anything is put on the report stack.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            If conn.State = 1 Then conn.Close()
            Exit Function
        End If

        ' Row 0 is the header. Column 1 holds the tick, 1 when selected, and column 2 holds the
        ' series name.
        For eai1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(eai1, 1)) = 1 Then

                If SeriesList = "" Then
                    ' Single quotes are doubled so a name can sit inside a SQL literal. For
                    ' example, A and B's become 'A','B''s'. The list stays empty when nothing is
                    ' ticked, so no series filter applies.
                    SeriesList = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(eai1, 2), "'", "''") & "'"
                Else
                    SeriesList = SeriesList & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(eai1, 2), "'", "''") & "'"
                End If

            End If

        Next eai1
        SK_FrmCusparty.Close()

        ' The connection is closed before either report runs. Both reports receive the connection
        ' string rather than this connection.
        If conn.State = 1 Then conn.Close()

        ' The stack index goes up before it is written, so slot DispStack holds this request. Slot
        ' 0 holds the title with the PMS tag and 5, and slots 1 to 17 hold the report arguments.
        ' Slot 16 stores AA whichever report runs.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Bill Wise Profit Analysis|PMS|" + CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = p_Dt1
        DispRecord(DispStack, 4) = p_Dt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(LedgerCondition)
        DispRecord(DispStack, 8) = CStr(MarketingDist)
        DispRecord(DispStack, 9) = CStr(LesSaleRet)
        DispRecord(DispStack, 10) = CStr(ExcludeLedgers)
        DispRecord(DispStack, 11) = CStr(YrFrom)
        DispRecord(DispStack, 12) = CStr(LessCashDisc)
        DispRecord(DispStack, 13) = CStr(LessTradeDiscF5)
        DispRecord(DispStack, 14) = CStr(LessSpecialDisc)
        DispRecord(DispStack, 15) = CStr(MarginType)
        DispRecord(DispStack, 16) = AA
        DispRecord(DispStack, 17) = SeriesList

        ' Row 3 of the discount grid picks the report. ProfitBillWise gets the per-row RateVal,
        ' and MR_ProfitBillWise gets the grouped AA.
        If lessdiscF3 Then

            ProfitBillWise(myform, constring, p_Dt1, p_Dt2, cdt1, cdt2, LedgerCondition, MarketingDist, LesSaleRet, ExcludeLedgers, YrFrom, LessCashDisc, LessTradeDiscF5, LessSpecialDisc, MarginType, RateVal, LoginOperator, MktDistBillWise, SeriesList)

        Else


            MR_ProfitBillWise(myform, constring, p_Dt1, p_Dt2, cdt1, cdt2, LedgerCondition, MarketingDist, LesSaleRet, ExcludeLedgers, YrFrom, LessCashDisc, LessTradeDiscF5, LessSpecialDisc, MarginType, AA, LoginOperator, MktDistBillWise, SeriesList)

        End If

        ' ListDictionary.Add throws on a duplicate key, so the shared dictionary is cleared before
        ' keys 1 and 2 are added again.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        conn.Close()

        Return retval11
mylabel1:
        If conn.State = 1 Then conn.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Adds a bill series filter to a report query. Each date clause listed below gets an "AND
    ''' &lt;table&gt;.seriesname IN (...)" clause appended right after it. An empty or blank series
    ''' list returns the SQL unchanged, meaning every series is included.
    ''' </summary>
    Private Function ApplyProfitBillWiseSeriesFilter(ByVal SqlText As String, ByVal SeriesVal As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String) As String
        If LTrim(RTrim(SeriesVal)) = "" Then
            Return SqlText
        End If

        Dim NoseriesJoin As String = " AND sale.seriesname IN (" & SeriesVal & ") "
        Dim MainSaleJoin As String = " AND SALE.seriesname IN (" & SeriesVal & ") "
        Dim SalereturnJoin As String = " AND s.seriesname IN (" & SeriesVal & ") "
        Dim TransferOutSaleNoJoin As String = " AND Transferout.seriesname IN (" & SeriesVal & ") "
        Dim TransferOutMainSaleJoin As String = " AND TRANSFEROUT.seriesname IN (" & SeriesVal & ") "

        ' Each entry must match the query text exactly, including spacing and letter case, because
        ' String.Replace is case-sensitive. That is why the same clause appears with different
        ' spacing and casing. A query whose date clause is written any other way gets no series
        ' filter.
        Dim Criteria As String() = {"where SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " #", _
                                     "where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #", _
                                     "where sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " #", _
                                     "where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #", _
                                     "where  SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where  sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #", _
                                     "Where s.invdate between #" & P_Dt1 & "# And #" & P_Dt2 & "#", _
                                     "where s.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where (s.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#)", _
                                     "where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " #", _
                                     "where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #", _
                                     "where TRANSFEROUT.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                     "where TRANSFEROUT.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " #", _
                                     "where TRANSFEROUT.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #", _
                                     "where (TRANSFEROUT.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#)", _
                                    "WHERE  Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#", _
                                    "where  Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#"}
        ' Joins runs parallel to Criteria, and Joins(i) is appended after Criteria(i). Adding or
        ' removing an entry in one array without the other shifts every later pairing. The table
        ' prefix in each join must match the alias its clause uses: sale, SALE, s, Transferout or
        ' TRANSFEROUT.
        Dim Joins As String() = {MainSaleJoin, MainSaleJoin, MainSaleJoin, NoseriesJoin, NoseriesJoin, NoseriesJoin, _
                                 MainSaleJoin, NoseriesJoin, SalereturnJoin, SalereturnJoin, SalereturnJoin, TransferOutSaleNoJoin, _
                                 TransferOutSaleNoJoin, TransferOutSaleNoJoin, TransferOutMainSaleJoin, TransferOutMainSaleJoin, _
                                 TransferOutMainSaleJoin, TransferOutMainSaleJoin, TransferOutSaleNoJoin, TransferOutSaleNoJoin}

        Dim i As Integer
        For i = 0 To Criteria.Length - 1
            ' Replace changes every occurrence, so each matching clause in a multi-part query gets
            ' the filter. No two entries match the same text, so no clause is filtered twice.
            SqlText = SqlText.Replace(Criteria(i), Criteria(i) & Joins(i))
        Next

        Return SqlText

    End Function


End Class
