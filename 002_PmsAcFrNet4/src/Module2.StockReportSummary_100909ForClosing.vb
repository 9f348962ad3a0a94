Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
    ''' <summary>
    ''' Year-end closing pass. It walks every stock movement row in company, product, batch order
    ''' and works out each batch's paid and free closing quantity. It writes both figures back to
    ''' the stock table, then clears prodstockopening and rebuilds it from every stock row as the
    ''' next year's opening stock. The report totals built along the way, such as values, tax,
    ''' near-expiry, non-moving, cases and stock period, are not written anywhere by this routine.
    ''' </summary>
    Public Sub StockReportSummary_100909ForClosing()
        ' On Error Resume Next skips any failing statement and continues. A failed open, filter or
        ' update therefore does not stop the closing, and later steps run on whatever state
        ' remains.
        On Error Resume Next
        Dim OpeningSql, CreditSql, SalesRetSql As Object
        Dim ToutRetSql As String
        Dim PurchaseSql, TransferInSql As Object
        Dim BatchSql As String
        Dim PrevBatchNo, NextBatchNo As Object
        Dim NextPno As Object
        Dim ExtraFilter, ExtraOption As Object
        Dim FetchType, cmbgroup, cmbcombi, cmbsign As Object
        Dim StockFreeFlag, ValueFreeFlag, ProductTotals, BatchTotals, AmtWithFree, ShowZero As Object
        Dim FreeFlag, PercentAdd, UseLastRate As Object
        Dim CmbOn As Object
        Dim ExpiryDays, dt, mm, ll As Object
        Dim SelMode, ListIdx, Filterstring, SelNames As Object
        Dim RateChoice, RateBasis, RateExpr, RateField As Object
        Dim ExpDaysNeg, SaleFrom, SaleTo, SaleSql, ToutSql As Object
        Dim MainSql, LastRateSql As Object
        Dim RecCnt, DetCnt, PeriodDays As Object
        Dim CurPno As Integer
        Dim QtyStr, FreeStr, TotQty As Object
        Dim CurGroup, PrevGroup, CurProduct, PrevProduct, CurBatch, PrevBatch As Object
        Dim GrpCtr, ProdCtr, BatchCtr As Object
        Dim Pack1, Pack2, TaxName, PrevTaxName As Object
        Dim LastPrate, LastSrate, LastMrp, LastNet, LastRate, FilterPno As Object
        Dim SalePno, NonMoving, SaleCnt, DetPno As Object
        Dim SNo, SDate, Invno, Invdate As Object
        Dim RowQty, RowFree, StockQty, ValueQty, Rate, RowValue, RowAmount, RowMrp As Double
        Dim RateStr, RateParts, ExpDate As Object
        Dim PurRate, SaleRate, MrpRate, NetRate As Object
        Dim TaxQty, TaxFree, TaxRate, TaxMrp, TaxValue As Object
        Dim MrpValue, PurValue, SaleValue, NetValue As Object
        Dim Cases, FullCases, LooseQty, CaseText As Object
        Dim DaySale, StockDays, StockMonths, StockRemDays, StockPeriod As Object
        Dim LastPno, StockCnt As Object
        Dim DelSql As Object
        ' batch totals
        Dim BClQty, BClVal, BOpQty, BOpVal, BRecQty, BRecAmt, BRecRetQty, BRecRetAmt As Double
        Dim BOthRecQty, BOthRecAmt, BIssQty, BIssAmt, BNmQty, BNmVal, BNeQty, BNeVal As Double
        Dim BFree, BOpFree, BRecFree, BRecRetFree, BOthRecFree, BIssFree As Double
        Dim BTax, BMrpVal, BPurVal, BSaleVal, BNetVal, BSoldQty As Object
        ' product totals
        Dim PClQty, PClVal, POpQty, POpVal, PRecQty, PRecAmt, PRecRetQty, PRecRetAmt As Double
        Dim POthRecQty, POthRecAmt, PIssQty, PIssAmt, PNmQty, PNmVal, PNeQty, PNeVal As Double
        Dim PFree, POpFree, PRecFree, PRecRetFree, POthRecFree, PIssFree As Double
        Dim PTax, PMrpVal, PPurVal, PSaleVal, PNetVal As Object
        ' group totals
        Dim GClQty, GClVal, GOpQty, GOpVal, GRecQty, GRecAmt, GRecRetQty, GRecRetAmt As Double
        Dim GOthRecQty, GOthRecAmt, GIssQty, GIssAmt, GNmQty, GNmVal, GNeQty, GNeVal As Double
        Dim GFree, GOpFree, GRecFree, GRecRetFree, GOthRecFree, GIssFree As Double
        Dim GTax, GMrpVal, GPurVal, GSaleVal, GNetVal As Object
        ' grand totals
        Dim TClQty, TClVal, TOpQty, TOpVal, TRecQty, TRecAmt, TRecRetQty, TRecRetAmt As Double
        Dim TOthRecQty, TOthRecAmt, TIssQty, TIssAmt, TNmQty, TNmVal, TNeQty, TNeVal As Double
        Dim TFree, TOpFree, TRecFree, TRecRetFree, TOthRecFree, TIssFree As Double
        Dim TTax, TMrpVal, TPurVal, TSaleVal, TNetVal As Object

        Dim YearFrom As Object = VB6.Format(Mytable1000.Fields("yearfrom").Value, "mm/dd/yyyy")
        Dim YearTo As Object = VB6.Format(Mytable1000.Fields("yearto").Value, "mm/dd/yyyy")
        Dim StrValue As Object = "Stock Report From " & VB6.Format(YearFrom, "dd/mm/yy") & " To " & VB6.Format(YearTo, "dd/mm/yy")

        Dim StockGrid39 As New ADODB.Connection
        Dim RsRep1 As New ADODB.Recordset
        Dim RsRep2 As New ADODB.Recordset
        StockGrid39.Open(ADOStrcnn)

        Dim RsRep11 As New ADODB.Recordset
        Dim RsRep22 As New ADODB.Recordset
        Dim RsRep32 As ADODB.Recordset
        Dim rsstock As New ADODB.Recordset
        DateFormatDllClass1_definst.cusParty.close()


        RsRep1.Open("Select * From Parameter", StockGrid39, ADODB.CursorTypeEnum.adOpenDynamic)
        ' An empty near-expiry setting falls back to 180 days. Text1 is read again when the sales
        ' window is built.
        If RsRep1.Fields("nearexpirydays").Value <> "" Then
            DateFormatDllClass1_definst.cusParty.Text1.Text = RsRep1.Fields("nearexpirydays").Value
        Else
            DateFormatDllClass1_definst.cusParty.Text1.Text = 180
        End If
        If RsRep1.Fields("Useexpdate").Value = True Then
            CmbOn = 1
        Else
            CmbOn = 0
        End If
        RsRep1.Close()
        '---------------------------
        FetchType = 3
        cmbgroup = 1
        cmbcombi = 1
        cmbsign = 1
        ExpiryDays = 90
        ' This step takes the first day of the month that contains cdt2 plus 90 days. Example: 90
        ' days after the 15th of March is the 13th of June, so dt becomes the 1st of June. Batches
        ' expiring on or before dt count as near-expiry.
        dt = DateAdd(DateInterval.Day, Val(ExpiryDays), cdt2)
        mm = VB6.Format(dt, "mm")
        ll = VB6.Format(dt, "yyyy")
        dt = DateSerial(CInt(Val(ll)), CInt(Val(mm)), 1)
        DateFormatDllClass1_definst.cusParty.close()
        DateFormatDllClass1_definst.cusParty.List1.Clear()
        DateFormatDllClass1_definst.cusParty.List2.Clear()
        DateFormatDllClass1_definst.cusParty.List3.Clear()
        DateFormatDllClass1_definst.cusParty.List4.Clear()
        If cmbgroup = 1 Then
            RsRep1.Open("Select Distinct Party.pname As Name From Product INNER JOIN Party On Product.Company = Party.Pcode", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        ElseIf cmbgroup = 2 Then
            RsRep1.Open("Select Distinct Groupname As Name From Product Order By Groupname", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        End If


        Do While Not RsRep1.EOF
            DateFormatDllClass1_definst.cusParty.List1.AddItem(RsRep1.Fields("Name"))
            RsRep1.MoveNext()
        Loop
        RsRep1.Close()

        ' SelMode 0 takes every listed name, whether or not it is selected. The filter becomes an
        ' OR of all companies, with embedded quotes doubled.
        SelMode = 0
        For ListIdx = 0 To DateFormatDllClass1_definst.cusParty.List1.ListCount - 1
            If SelMode = 0 Or DateFormatDllClass1_definst.cusParty.List1.Selected(ListIdx) = True Then
                If cmbgroup = 1 Then
                    If Filterstring = "" Then
                        Filterstring = "Company = '" & Replace(DateFormatDllClass1_definst.cusParty.List1.List(ListIdx), "'", "''") & "'"
                    Else
                        Filterstring = Filterstring & " Or Company = '" & Replace(DateFormatDllClass1_definst.cusParty.List1.List(ListIdx), "'", "''") & "'"
                    End If
                Else
                    If Filterstring = "" Then
                        Filterstring = "GroupName = '" & Replace(DateFormatDllClass1_definst.cusParty.List1.List(ListIdx), "'", "''") & "'"
                    Else
                        Filterstring = Filterstring & " Or GroupName = '" & Replace(DateFormatDllClass1_definst.cusParty.List1.List(ListIdx), "'", "''") & "'"
                    End If
                End If
                If SelNames = "" Then
                    SelNames = DateFormatDllClass1_definst.cusParty.List1.List(ListIdx)
                Else
                    SelNames = SelNames & "::" & DateFormatDllClass1_definst.cusParty.List1.List(ListIdx)
                End If
            End If
        Next
        StockFreeFlag = 2
        ValueFreeFlag = 2
        ProductTotals = 1
        AmtWithFree = 1
        ShowZero = 1
        PercentAdd = 0
        FreeFlag = 1
        BatchTotals = 2
        UseLastRate = 2
        ' The packed rate string joins purchase, sale, MRP and net rate with ":$:". When
        ' RateChoice evaluates to 0, the purchase rate is appended again as the fifth part, the
        ' valuation rate.
        RateExpr = "Format(First(Stock.Purchaserate),'########0.00#####') + ':$:' + Format(First(Stock.Salerate),'########0.00#####') + ':$:' + Format(First(Stock.MRP),'########0.00#####') + ':$:' + Format(First(Stock.Netrate),'########0.00#####')"
        If Val(RateChoice) = 0 Then
            RateBasis = "PUR RATE"
            RateExpr = "" & RateExpr & " + ':$:' + Format(First(Stock.Purchaserate),'########0.00##')"
        End If
        ' The expiry date is appended as a sixth part only when the batch has one. The parser
        ' below therefore treats part 5 as optional.
        RateField = "iif(Not IsNull(First(Stock.expdate))," & RateExpr & " + ':$:' + Format(First(Stock.expdate),'dd/MM/yyyy')," & RateExpr & ")"
        ExpDaysNeg = 0 - Val(DateFormatDllClass1_definst.cusParty.Text1.Text)
        SaleTo = VB6.Format(cdt2, "mm/dd/yyyy")
        SaleFrom = DateAdd(DateInterval.Day, Val(ExpDaysNeg), cdt2)
        SaleFrom = VB6.Format(SaleFrom, "mm/dd/yyyy")
        ' The sales window runs from cdt2 back by the near-expiry days held in Text1 up to cdt2.
        ' Dates go into the Access literals as mm/dd/yyyy.
        SaleSql = "Select Saledetail.Pno1 As Pno1,Count(Saledetail.Pno1) As Nitem From Saledetail INNER JOIN Sale On Sale.Invno = Saledetail.Invno Where Sale.Invdate Between #" & SaleFrom & "# And #" & SaleTo & "# Group By Saledetail.Pno1"
        ToutSql = "Select Transferoutdetail.Pno1 As Pno1,Count(Transferoutdetail.Pno1) As Nitem From Transferoutdetail INNER JOIN Transferout On Transferout.Invno = Transferoutdetail.Invno Where Transferout.Invdate Between #" & SaleFrom & "# And #" & SaleTo & "# Group By Transferoutdetail.Pno1"
        If FetchType = 1 Then
            RsRep2.Open("" & SaleSql & " Order By Saledetail.Pno1", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        ElseIf FetchType = 2 Then
            RsRep2.Open("" & ToutSql & " Order By Saledetail.Pno1", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        ElseIf FetchType = 3 Then
            ' FetchType is fixed at 3, so sale and transfer-out counts are combined. A product can
            ' then have one row from each source.
            RsRep2.Open("" & SaleSql & " UNION " & ToutSql & " Order By Pno1", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        End If
        RecCnt = RsRep2.RecordCount
        MainSql = StockReportSummarySql_100909ForClosing(ExtraFilter, FetchType, RateField, YearFrom, YearTo, ShowZero, cmbgroup, cmbcombi, FreeFlag, StrValue, ExtraOption)
        LastRateSql = "SELECT product.pname As Pname, stock.pno1 As Pno1, Last(stock.entdate) AS entdate, Last(stock.purchaserate) AS Prate, Last(stock.salerate) AS Srate, Last(stock.mrp) AS mrp, Last(stock.instrate) AS instrate, Last(stock.netrate) AS netrate, Last(stock.traderate) AS traderate FROM product INNER JOIN stock ON product.pno1 = stock.pno1 GROUP BY product.pname, stock.pno1 ORDER BY Last(stock.entdate)"
        RsRep32 = New ADODB.Recordset
        RsRep32.Open(LastRateSql, StockGrid39, ADODB.CursorTypeEnum.adOpenDynamic)
        If cmbgroup = 1 Then
            ' The control breaks below depend on this sort order. Group, product and batch changes
            ' are found by comparing each row with the one before, and the write-back at the end
            ' of the loop needs all rows of one batch to be contiguous.
            RsRep1.Open("" & MainSql & " Order By Company,Product,Batchno,Type1,Type", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        Else
            RsRep1.Open("" & MainSql & " Order By Groupname,Product,Batchno,Type1,Type", StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
        End If
        ' The filter is applied to the already-fetched recordset, so RecordCount and EOF below
        ' reflect only matching rows.
        RsRep1.Filter = Filterstring
        RecCnt = RsRep1.RecordCount
        CurPno = 0
        If RecCnt > 0 Then
            If RsRep22.State = ADODB.ObjectStateEnum.adStateOpen Then
                RsRep22.Close()
            End If
            ' Each part of the union returns the same eight columns. Empty-string placeholders
            ' fill the columns a source does not have, so that UNION can combine them. UNION also
            ' drops identical rows.
            OpeningSql = "SELECT p.pno1 As Pno1, p.batchno As batchno, '' As Party, '' As bstno, '' As Sno, '' As Sdate, '' As Invno, '' AS  Invdate FROM prodstockopening as p"
            PurchaseSql = "SELECT purchasedetail.pno1 As Pno1, purchasedetail.batchno As batchno, party.pname As Party, party.bstno As bstno, purchase.sno As Sno, purchase.sdate As Sdate, purchase.invno As Invno, purchase.invdate As Invdate FROM (purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN party ON purchase.pcode = party.pcode"
            TransferInSql = "SELECT Transferindetail.pno1 As Pno1, Transferindetail.batchno As batchno, party.pname As Party, party.bstno As bstno, Transferin.sno As sno, Transferin.sdate As Sdate, Transferin.invno As Invno, Transferin.invdate As Invdate FROM (Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN party ON Transferin.pcode = party.pcode"
            CreditSql = "SELECT creditdetail.pno1 As Pno1, creditdetail.batchno As batchno, party.pname As Party, party.bstno As bstno, credit.creditno As sno, credit.creditdate As Sdate, '' As Invno, '' As Invdate FROM (credit INNER JOIN creditdetail ON credit.creditno = creditdetail.creditno) INNER JOIN party ON credit.pcode = party.pcode"
            SalesRetSql = "SELECT salesreturndetail.pno1 As Pno1, salesreturndetail.batchno As batchno, party.pname As Party, party.bstno As bstno, sale.invno As sno, sale.invdate As Sdate, '' As Invno, '' As Invdate FROM (sale INNER JOIN salesreturndetail ON sale.invno = salesreturndetail.creditno) INNER JOIN party ON sale.pcode = party.pcode"
            ToutRetSql = "SELECT toutreturndetail.pno1 As Pno1, toutreturndetail.batchno As batchno, party.pname As Party, party.bstno As bstno, transferout.invno As sno, transferout.invdate As Sdate, '' As Invno, '' As Invdate FROM (transferout INNER JOIN toutreturndetail ON transferout.invno = toutreturndetail.creditno) INNER JOIN party ON transferout.pcode = party.pcode"
            ' Sdate DESC puts the latest document of each product and batch first, and the
            ' filtered read below uses only that first row.
            BatchSql = "" & OpeningSql & " UNION " & PurchaseSql & " UNION " & TransferInSql & " UNION " & CreditSql & " UNION " & SalesRetSql & " UNION " & ToutRetSql & " Order By Pno1,Batchno,Sdate DESC"
            RsRep22.Open(BatchSql, StockGrid39, ADODB.CursorTypeEnum.adOpenStatic)
            DetCnt = RsRep22.RecordCount
            ' The period is counted inclusively. Example: a span from the first to the last day of
            ' a 365-day year gives DateDiff 364, plus 1, so 365.
            PeriodDays = DateDiff(DateInterval.Day, cdt1, cdt2) + 1
            Do While Not RsRep1.EOF
                CurPno = 0
                CurPno = RsRep1.Fields("Pno1").Value
                If RsRep1.Fields("Qty").Value <> 0 Then
                    QtyStr = VB6.Format(RsRep1.Fields("Qty").Value, "########0.00")
                Else
                    QtyStr = 0
                End If
                If RsRep1.Fields("Free").Value <> 0 Then
                    FreeStr = VB6.Format(RsRep1.Fields("Free").Value, "########0.00")
                Else
                    FreeStr = 0
                End If
                TotQty = Val(QtyStr) + Val(FreeStr)
                ' This condition holds for every row, because it tests a value and its negation.
                ' Every row is therefore accumulated, including rows with zero quantity.
                If Not Val(TotQty) = 0 Or Val(TotQty) = 0 Or ShowZero = 1 Then
                    If cmbgroup = 1 Then
                        CurGroup = RsRep1.Fields("Company").Value
                    Else
                        CurGroup = RsRep1.Fields("Groupname").Value
                    End If
                    ' At a group change, group and grand values are rounded to two places and
                    ' every batch, product and group accumulator is reset. The T totals are never
                    ' reset, so they run across the whole pass.
                    If UCase(CurGroup) <> UCase(PrevGroup) Then
                        GOpVal = CDbl(VB6.Format(GOpVal, "########0.00"))
                        GClVal = CDbl(VB6.Format(GClVal, "########0.00"))
                        GRecAmt = CDbl(VB6.Format(GRecAmt, "########0.00"))
                        GRecRetAmt = CDbl(VB6.Format(GRecRetAmt, "########0.00"))
                        TOpVal = CDbl(VB6.Format(TOpVal, "########0.00"))
                        TClVal = CDbl(VB6.Format(TClVal, "########0.00"))
                        TRecAmt = CDbl(VB6.Format(TRecAmt, "########0.00"))
                        TRecRetAmt = CDbl(VB6.Format(TRecRetAmt, "########0.00"))
                        ProdCtr = 0
                        BatchCtr = 0
                        CurProduct = ""
                        PrevProduct = ""
                        CurBatch = ""
                        PrevBatch = ""
                        GrpCtr = GrpCtr + 1
                        PTax = 0
                        GTax = 0
                        BOpQty = 0
                        BOpVal = 0
                        BClQty = 0
                        BClVal = 0
                        BOthRecQty = 0
                        BOthRecAmt = 0
                        BIssQty = 0
                        BIssAmt = 0
                        POpQty = 0
                        POpVal = 0
                        PClQty = 0
                        PClVal = 0
                        POthRecQty = 0
                        POthRecAmt = 0
                        PIssQty = 0
                        PIssAmt = 0
                        GOthRecQty = 0
                        GOthRecAmt = 0
                        GIssQty = 0
                        GIssAmt = 0
                        GClQty = 0
                        GClVal = 0
                        GOpQty = 0
                        GOpVal = 0
                        BRecQty = 0
                        BRecAmt = 0
                        BRecRetQty = 0
                        BRecRetAmt = 0
                        PRecQty = 0
                        PRecAmt = 0
                        PRecRetQty = 0
                        PRecRetAmt = 0
                        GRecQty = 0
                        GRecAmt = 0
                        GRecRetQty = 0
                        GRecRetAmt = 0
                        BNmQty = 0
                        BNeQty = 0
                        PNmQty = 0
                        PNeQty = 0
                        GNmQty = 0
                        GNeQty = 0
                        BNmVal = 0
                        BNeVal = 0
                        PNmVal = 0
                        PNeVal = 0
                        GNmVal = 0
                        GNeVal = 0
                        BMrpVal = 0
                        BPurVal = 0
                        BSaleVal = 0
                        BTax = 0
                        PMrpVal = 0
                        PPurVal = 0
                        PSaleVal = 0
                        GMrpVal = 0
                        GPurVal = 0
                        GSaleVal = 0
                        BSoldQty = 0
                        BOpFree = 0
                        BFree = 0
                        BOthRecFree = 0
                        BIssFree = 0
                        BRecFree = 0
                        BRecRetFree = 0
                        POpFree = 0
                        PFree = 0
                        POthRecFree = 0
                        PIssFree = 0
                        PRecFree = 0
                        PRecRetFree = 0
                        GOpFree = 0
                        GFree = 0
                        GOthRecFree = 0
                        GIssFree = 0
                        GRecFree = 0
                        GRecRetFree = 0
                        BNetVal = 0
                        PNetVal = 0
                        GNetVal = 0
                    End If
                    If cmbgroup = 1 Then
                        PrevGroup = RsRep1.Fields("Company").Value
                    Else
                        PrevGroup = RsRep1.Fields("Groupname").Value
                    End If
                    CurProduct = RsRep1.Fields("Product").Value
                    ' At a product change, with cmbcombi other than 3, batch and product
                    ' accumulators restart, and pack sizes and tax name are taken from this
                    ' product's first row.
                    If UCase(CurProduct) <> UCase(PrevProduct) Then
                        If cmbcombi <> 3 Then
                            BatchCtr = 0
                            BOpQty = 0
                            BOpVal = 0
                            BClQty = 0
                            BClVal = 0
                            BOthRecQty = 0
                            BOthRecAmt = 0
                            BIssQty = 0
                            BIssAmt = 0
                            ProdCtr = ProdCtr + 1
                            POpQty = 0
                            POpVal = 0
                            PClQty = 0
                            PClVal = 0
                            POthRecQty = 0
                            POthRecAmt = 0
                            PIssQty = 0
                            PIssAmt = 0
                            BRecQty = 0
                            BRecAmt = 0
                            BRecRetQty = 0
                            BRecRetAmt = 0
                            PRecQty = 0
                            PRecAmt = 0
                            PRecRetQty = 0
                            PRecRetAmt = 0
                            BNmQty = 0
                            BNeQty = 0
                            PNmQty = 0
                            PNeQty = 0
                            BNmVal = 0
                            BNeVal = 0
                            PNmVal = 0
                            PNeVal = 0
                            GOpVal = CDbl(VB6.Format(GOpVal, "########0.000"))
                            GClVal = CDbl(VB6.Format(GClVal, "########0.00"))
                            GRecAmt = CDbl(VB6.Format(GRecAmt, "########0.00"))
                            GRecRetAmt = CDbl(VB6.Format(GRecRetAmt, "########0.00"))
                            TOpVal = CDbl(VB6.Format(TOpVal, "########0.000"))
                            TClVal = CDbl(VB6.Format(TClVal, "########0.00"))
                            TRecAmt = CDbl(VB6.Format(TRecAmt, "########0.00"))
                            TRecRetAmt = CDbl(VB6.Format(TRecRetAmt, "########0.00"))
                            PMrpVal = 0
                            PPurVal = 0
                            PSaleVal = 0
                            BSoldQty = 0
                            PTax = 0
                            BMrpVal = 0
                            BPurVal = 0
                            BSaleVal = 0
                            BTax = 0
                            BNetVal = 0
                            PNetVal = 0
                            BOpFree = 0
                            BFree = 0
                            BOthRecFree = 0
                            BIssFree = 0
                            BRecFree = 0
                            BRecRetFree = 0
                            POpFree = 0
                            PFree = 0
                            POthRecFree = 0
                            PIssFree = 0
                            PRecFree = 0
                            PRecRetFree = 0
                            If RsRep1.Fields("Pack1").Value > 0 Then
                                Pack1 = RsRep1.Fields("Pack1").Value
                            Else
                                Pack1 = 0
                            End If
                            If RsRep1.Fields("Pack2").Value > 0 Then
                                Pack2 = RsRep1.Fields("Pack2").Value
                            Else
                                Pack2 = 0
                            End If
                            If RsRep1.Fields("PurTax").Value <> "" Then
                                TaxName = RsRep1.Fields("PurTax").Value
                            Else
                                TaxName = ""
                            End If
                        End If
                        LastPrate = 0
                        LastSrate = 0
                        LastMrp = 0
                        LastNet = 0
                        LastRate = 0
                        ' Last rates are looked up only for cmbcombi 2 or 3. Otherwise they stay 0
                        ' for the product.
                        If cmbcombi = 2 Or cmbcombi = 3 Then
                            If RsRep1.Fields("Pno1").Value > 0 Then
                                FilterPno = RsRep1.Fields("Pno1").Value
                            Else
                                FilterPno = 0
                            End If
                            ' RsRep32 is grouped per product, so the filter leaves at most one
                            ' row. If there is none, every Last rate stays 0.
                            RsRep32.Filter = "Pno1 = (" & Val(FilterPno) & ")"
                            If Not RsRep32.EOF Then
                                LastPrate = VB6.Format(RsRep32.Fields("Prate").Value, "########0.00##")
                                LastSrate = VB6.Format(RsRep32.Fields("Srate").Value, "########0.00##")
                                LastMrp = VB6.Format(RsRep32.Fields("Mrp").Value, "########0.00##")
                                LastNet = VB6.Format(RsRep32.Fields("Netrate").Value, "########0.00##")
                                ' RateBasis selects which last rate becomes the valuation rate. A
                                ' basis not listed here leaves LastRate at 0.
                                If RateBasis = "PUR RATE" Then
                                    LastRate = VB6.Format(RsRep32.Fields("Prate").Value, "########0.00##")
                                End If
                                If RateBasis = "SALE RATE" Then
                                    LastRate = VB6.Format(RsRep32.Fields("Srate").Value, "########0.00##")
                                End If
                                If RateBasis = "TRADE RATE" Then
                                    LastRate = VB6.Format(RsRep32.Fields("Traderate").Value, "########0.00##")
                                End If
                                If RateBasis = "INST RATE" Then
                                    LastRate = VB6.Format(RsRep32.Fields("Instrate").Value, "########0.00##")
                                End If
                                If RateBasis = "NET RATE" Then
                                    LastRate = VB6.Format(RsRep32.Fields("Netrate").Value, "########0.00##")
                                End If
                                If RateBasis = "M.R.P." Then
                                    LastRate = VB6.Format(RsRep32.Fields("Mrp").Value, "########0.00##")
                                End If
                            End If
                        End If
                        CurBatch = ""
                        PrevBatch = ""
                        SalePno = RsRep1.Fields("Pno1").Value
                        ' A product starts flagged non-moving (5). The flag clears to 0 if it has
                        ' any sale or transfer-out line in the near-expiry window counted in
                        ' RsRep2.
                        NonMoving = 5
                        RsRep2.Filter = "Pno1 = (" & Val(SalePno) & ")"
                        SaleCnt = RsRep2.RecordCount
                        If Val(SaleCnt) > 0 Then
                            Do While Not RsRep2.EOF
                                If RsRep2.Fields("Nitem").Value > 0 Then
                                    NonMoving = 0
                                    Exit Do
                                End If
                                RsRep2.MoveNext()
                            Loop
                        End If
                        If RsRep1.Fields("PurTax").Value <> "" Then
                            TaxName = RsRep1.Fields("PurTax").Value
                        Else
                            TaxName = ""
                        End If
                        ' The tax plan is reopened only when the tax name differs from the
                        ' previous product's. RsRep11 stays positioned for the tax calculation
                        ' below.
                        If TaxName <> PrevTaxName Then
                            If RsRep11.State = ADODB.ObjectStateEnum.adStateOpen Then
                                RsRep11.Close()
                            End If
                            RsRep11.Open("Select * From Taxplan Where Taxname = '" & Replace(TaxName & "", "'", "''") & "' Order By [orderby]", StockGrid39, ADODB.CursorTypeEnum.adOpenDynamic)
                        End If
                        PrevTaxName = TaxName
                    End If
                    If RsRep1.Fields("Batchno").Value <> "" Then
                        CurBatch = RsRep1.Fields("Batchno").Value
                    Else
                        CurBatch = ""
                    End If
                    ' Batch numbers are compared trimmed and case-insensitively. With cmbcombi 1,
                    ' every batch starts its accumulators from zero, and this reset is why the
                    ' write-back must happen before the next batch's first row is processed.
                    If UCase(LTrim(RTrim(CurBatch))) <> UCase(LTrim(RTrim(PrevBatch))) Then
                        If cmbcombi = 1 Then
                            BNmVal = 0
                            BNeVal = 0
                            BNmQty = 0
                            BNeQty = 0
                            BOpQty = 0
                            BOpVal = 0
                            BClQty = 0
                            BClVal = 0
                            BOthRecQty = 0
                            BOthRecAmt = 0
                            BIssQty = 0
                            BIssAmt = 0
                            BRecQty = 0
                            BRecAmt = 0
                            BRecRetQty = 0
                            BRecRetAmt = 0
                            BSoldQty = 0
                            BOpFree = 0
                            BFree = 0
                            BOthRecFree = 0
                            BIssFree = 0
                            BRecFree = 0
                            BRecRetFree = 0
                            BMrpVal = 0
                            BPurVal = 0
                            BSaleVal = 0
                            BTax = 0
                            BNetVal = 0
                            BatchCtr = BatchCtr + 1
                            GOpVal = CDbl(VB6.Format(GOpVal, "########0.00"))
                            GClVal = CDbl(VB6.Format(GClVal, "########0.00"))
                            GRecAmt = CDbl(VB6.Format(GRecAmt, "########0.00"))
                            GRecRetAmt = CDbl(VB6.Format(GRecRetAmt, "########0.00"))
                            TOpVal = CDbl(VB6.Format(TOpVal, "########0.00"))
                            TClVal = CDbl(VB6.Format(TClVal, "########0.00"))
                            TRecAmt = CDbl(VB6.Format(TRecAmt, "########0.00"))
                            TRecRetAmt = CDbl(VB6.Format(TRecRetAmt, "########0.00"))
                        End If
                        If RsRep1.Fields("Pno1").Value > 0 Then
                            DetPno = RsRep1.Fields("Pno1").Value
                        Else
                            DetPno = 0
                        End If
                        ' The filter is on product and exact batch text, with quotes doubled for
                        ' the criteria string.
                        RsRep22.Filter = "pno1 = (" & Val(DetPno) & ") And Batchno = '" & Replace(CurBatch & "", "'", "''") & "'"
                        If Not RsRep22.EOF Then
                            If RsRep22.Fields("Sno").Value <> "" Then
                                SNo = RsRep22.Fields("Sno").Value
                            Else
                                SNo = ""
                            End If
                            If RsRep22.Fields("Sdate").Value <> "" Then
                                SDate = VB6.Format(RsRep22.Fields("Sdate").Value, "dd/mm/yy")
                            Else
                                SDate = ""
                            End If
                            If RsRep22.Fields("Invno").Value <> "" Then
                                Invno = RsRep22.Fields("Invno").Value
                            Else
                                Invno = ""
                            End If
                            If RsRep22.Fields("Invdate").Value <> "" Then
                                Invdate = VB6.Format(RsRep22.Fields("Invdate").Value, "dd/mm/yy")
                            Else
                                Invdate = ""
                            End If
                        End If
                    End If
                    ' PrevBatch is set only after the comparison, so the next row is compared with
                    ' this one.
                    If RsRep1.Fields("Batchno").Value <> "" Then
                        PrevBatch = RsRep1.Fields("Batchno").Value
                    Else
                        PrevBatch = ""
                    End If
                    PrevProduct = RsRep1.Fields("Product").Value
                    RowQty = CDbl(VB6.Format(RsRep1.Fields("Qty").Value, "########0.0###"))
                    RowFree = CDbl(VB6.Format(RsRep1.Fields("Free").Value, "########0.0###"))
                    ' StockFreeFlag is 2 here, so StockQty excludes free quantity. BClQty
                    ' therefore holds the paid quantity only, and free quantity is tracked
                    ' separately in BFree. That split is what gets written back to the stock row.
                    If StockFreeFlag = 1 Then
                        StockQty = RowQty + RowFree
                    Else
                        StockQty = RowQty
                    End If
                    If ValueFreeFlag = 1 Then
                        ValueQty = RowQty
                    Else
                        ValueQty = RowQty + RowFree
                    End If
                    If RsRep1.Fields("Amount").Value > 0 Then
                        RowAmount = CDbl(VB6.Format(RsRep1.Fields("Amount").Value, "########0.00"))
                    Else
                        RowAmount = 0
                    End If
                    ' The percentage uplift applies only to positive quantities and amounts, and
                    ' is rounded to four places. PercentAdd is 0 here, so it is skipped.
                    If Val(PercentAdd) > 0 Then
                        If StockQty > 0 Then
                            StockQty += StockQty * Val(PercentAdd) / 100
                            StockQty = CDbl(VB6.Format(StockQty, "########0.0###"))
                        End If
                        If ValueQty > 0 Then
                            ValueQty += ValueQty * Val(PercentAdd) / 100
                            ValueQty = CDbl(VB6.Format(ValueQty, "########0.0###"))
                        End If
                        If RowAmount > 0 Then
                            RowAmount += RowAmount * Val(PercentAdd) / 100
                            RowAmount = CDbl(VB6.Format(RowAmount, "########0.0###"))
                        End If
                    End If
                    If RsRep1.Fields("Rate").Value <> "" Then
                        RateStr = RsRep1.Fields("Rate").Value
                    Else
                        RateStr = ""
                    End If
                    Rate = 0
                    ExpDate = ""
                    PurRate = 0
                    SaleRate = 0
                    MrpRate = 0
                    NetRate = 0
                    ' UseLastRate is 2, so rates come from the Last values found at the product
                    ' break rather than from the packed Rate field. In this branch ExpDate stays
                    ' empty.
                    If Val(UseLastRate) > 0 Then
                        Rate = CDbl(LastRate)
                        PurRate = LastPrate
                        SaleRate = LastSrate
                        MrpRate = LastMrp
                        NetRate = LastNet
                    ElseIf RateStr <> "" Then
                        ' Parts 0 to 3 are the purchase, sale, MRP and net rates, part 4 is the
                        ' valuation rate, and part 5, if present and not blank, is the expiry
                        ' date. Example: "10.5:$:12:$:15:$:11:$:10.5" gives Rate 10.5 and no
                        ' expiry.
                        RateParts = Split(RateStr, ":$:")
                        PurRate = VB6.Format(Val(RateParts(0)), "########0.00##")
                        SaleRate = VB6.Format(Val(RateParts(1)), "########0.00##")
                        MrpRate = VB6.Format(Val(RateParts(2)), "########0.00##")
                        NetRate = VB6.Format(Val(RateParts(3)), "########0.00##")
                        Rate = CDbl(VB6.Format(Val(RateParts(4)), "########0.00##"))
                        If UBound(RateParts) >= 5 Then
                            If LTrim(RTrim(RateParts(5))) <> "" Then
                                ExpDate = RateParts(5)
                            Else
                                ExpDate = ""
                            End If
                        Else
                            ExpDate = ""
                        End If
                    Else
                        Rate = 0
                        ExpDate = ""
                        PurRate = 0
                        SaleRate = 0
                        MrpRate = 0
                        NetRate = 0
                    End If
                    If RsRep1.Fields("Mrp").Value > 0 Then
                        RowMrp = RsRep1.Fields("Mrp").Value
                    Else
                        RowMrp = 0
                    End If
                    ' The row value is ValueQty times Rate, rounded to two places. ValueQty
                    ' includes free quantity here. Example: 10 paid plus 2 free at 10.50 gives
                    ' 126.00.
                    RowValue = CDbl(VB6.Format(ValueQty * Rate, "########0.00"))
                    StockQty = CDbl(VB6.Format(StockQty, "########0.0###"))
                    If cmbsign = 2 Then
                        If AmtWithFree = 1 Then
                            RowAmount = (RowQty + RowFree) * Rate
                        Else
                            RowAmount = StockQty * Rate
                        End If
                    End If
                    TaxQty = Val(CStr(StockQty))
                    If Val(FreeFlag) > 0 Then
                        TaxFree = RowFree
                    Else
                        TaxFree = 0
                    End If
                    TaxRate = Rate
                    TaxMrp = MrpRate
                    TaxValue = 0
                    MrpValue = 0
                    PurValue = 0
                    SaleValue = 0
                    ' Tax is worked out only for a positive stock quantity with a non-blank tax
                    ' name. Otherwise it stays 0.
                    If Val(TaxQty) > 0 And Not LTrim(RTrim(TaxName)) = "" Then
                        TaxValue = Sk_StockClTax_100909(RsRep11, TaxQty, TaxFree, TaxRate, TaxMrp)
                    End If
                    MrpValue = VB6.Format(Val(MrpRate) * Val(CStr(StockQty)), "########0.00")
                    PurValue = VB6.Format(Val(PurRate) * Val(CStr(StockQty)), "########0.00")
                    SaleValue = VB6.Format(Val(SaleRate) * Val(CStr(StockQty)), "########0.00")
                    NetValue = VB6.Format(Val(NetRate) * Val(CStr(StockQty)), "########0.00")
                    ' Type "A" rows add to the closing figures and type "B" rows subtract. Rows of
                    ' any other type change no closing total. Example: opening 100 A, purchase 50
                    ' A and sale 30 B give BClQty 120.
                    If RsRep1.Fields("Type").Value = "A" Then
                        BClQty += StockQty
                        BClVal += RowValue
                        PClQty += StockQty
                        PClVal += RowValue
                        GClQty += StockQty
                        GClVal += RowValue
                        TClQty += StockQty
                        TClVal += RowValue
                        BTax = Val(BTax) + Val(TaxValue)
                        PTax = Val(PTax) + Val(TaxValue)
                        GTax = Val(GTax) + Val(TaxValue)
                        TTax = Val(TTax) + Val(TaxValue)
                        BMrpVal = Val(BMrpVal) + Val(MrpValue)
                        PMrpVal = Val(PMrpVal) + Val(MrpValue)
                        GMrpVal = Val(GMrpVal) + Val(MrpValue)
                        TMrpVal = Val(TMrpVal) + Val(MrpValue)
                        BPurVal = Val(BPurVal) + Val(PurValue)
                        PPurVal = Val(PPurVal) + Val(PurValue)
                        GPurVal = Val(GPurVal) + Val(PurValue)
                        TPurVal = Val(TPurVal) + Val(PurValue)
                        BSaleVal = Val(BSaleVal) + Val(SaleValue)
                        PSaleVal = Val(PSaleVal) + Val(SaleValue)
                        GSaleVal = Val(GSaleVal) + Val(SaleValue)
                        TSaleVal = Val(TSaleVal) + Val(SaleValue)
                        BNetVal = Val(BNetVal) + Val(NetValue)
                        PNetVal = Val(PNetVal) + Val(NetValue)
                        GNetVal = Val(GNetVal) + Val(NetValue)
                        TNetVal = Val(TNetVal) + Val(NetValue)
                    ElseIf RsRep1.Fields("Type").Value = "B" Then
                        BClQty -= StockQty
                        BClVal -= RowValue
                        PClQty -= StockQty
                        PClVal -= RowValue
                        GClQty -= StockQty
                        GClVal -= RowValue
                        TClQty -= StockQty
                        TClVal -= RowValue
                        BTax = Val(BTax) - Val(TaxValue)
                        PTax = Val(PTax) - Val(TaxValue)
                        GTax = Val(GTax) - Val(TaxValue)
                        TTax = Val(TTax) - Val(TaxValue)
                        BMrpVal = Val(BMrpVal) - Val(MrpValue)
                        PMrpVal = Val(PMrpVal) - Val(MrpValue)
                        GMrpVal = Val(GMrpVal) - Val(MrpValue)
                        TMrpVal = Val(TMrpVal) - Val(MrpValue)
                        BPurVal = Val(BPurVal) - Val(PurValue)
                        PPurVal = Val(PPurVal) - Val(PurValue)
                        GPurVal = Val(GPurVal) - Val(PurValue)
                        TPurVal = Val(TPurVal) - Val(PurValue)
                        BSaleVal = Val(BSaleVal) - Val(SaleValue)
                        PSaleVal = Val(PSaleVal) - Val(SaleValue)
                        GSaleVal = Val(GSaleVal) - Val(SaleValue)
                        TSaleVal = Val(TSaleVal) - Val(SaleValue)
                        BNetVal = Val(BNetVal) - Val(NetValue)
                        PNetVal = Val(PNetVal) - Val(NetValue)
                        GNetVal = Val(GNetVal) - Val(NetValue)
                        TNetVal = Val(TNetVal) - Val(NetValue)
                    End If
                    ' Type1 "0" is opening stock. Type1 "1" or "2" counts as receipt (A) or
                    ' receipt return (B). Any other Type1 counts as other receipt (A) or issue
                    ' (B). Type1 is compared as text.
                    If RsRep1.Fields("Type1").Value = "0" Then
                        If RsRep1.Fields("Type").Value = "A" Then
                            BOpQty += StockQty
                            BOpVal += RowValue
                            POpQty += StockQty
                            POpVal += RowValue
                            GOpQty += StockQty
                            GOpVal += RowValue
                            TOpQty += StockQty
                            TOpVal += RowValue
                        ElseIf RsRep1.Fields("Type").Value = "B" Then
                            BOpQty -= StockQty
                            BOpVal -= RowValue
                            POpQty -= StockQty
                            POpVal -= RowValue
                            GOpQty -= StockQty
                            GOpVal -= RowValue
                            TOpQty -= StockQty
                            TOpVal -= RowValue
                        End If
                    ElseIf RsRep1.Fields("Type1").Value = "1" Or RsRep1.Fields("Type1").Value = "2" Then
                        If RsRep1.Fields("Type").Value = "A" Then
                            BRecQty += StockQty
                            BRecAmt += RowAmount
                            PRecQty += StockQty
                            PRecAmt += RowAmount
                            GRecQty += StockQty
                            GRecAmt += RowAmount
                            TRecQty += StockQty
                            TRecAmt += RowAmount
                        ElseIf RsRep1.Fields("Type").Value = "B" Then
                            BRecRetQty += StockQty
                            BRecRetAmt += RowAmount
                            PRecRetQty += StockQty
                            PRecRetAmt += RowAmount
                            GRecRetQty += StockQty
                            GRecRetAmt += RowAmount
                            TRecRetQty += StockQty
                            TRecRetAmt += RowAmount
                        End If
                    Else
                        If RsRep1.Fields("Type").Value = "A" Then
                            BOthRecQty += StockQty
                            BOthRecAmt += RowAmount
                            POthRecQty += StockQty
                            POthRecAmt += RowAmount
                            GOthRecQty += StockQty
                            GOthRecAmt += RowAmount
                            TOthRecQty += StockQty
                            TOthRecAmt += RowAmount
                        ElseIf RsRep1.Fields("Type").Value = "B" Then
                            BIssQty += StockQty
                            BIssAmt += RowAmount
                            PIssQty += StockQty
                            PIssAmt += RowAmount
                            GIssQty += StockQty
                            GIssAmt += RowAmount
                            TIssQty += StockQty
                            TIssAmt += RowAmount
                        End If
                    End If
                    ' Only Type2 codes 25, 26 and 27 count toward sold quantity for the
                    ' stock-period figure.
                    If RsRep1.Fields("Type2").Value = "25" Or RsRep1.Fields("Type2").Value = "26" Or RsRep1.Fields("Type2").Value = "27" Then
                        BSoldQty = Val(BSoldQty) + Val(CStr(StockQty))
                    End If
                    If Val(NonMoving) > 0 Then
                        If RsRep1.Fields("Type").Value = "A" Then
                            BNmQty += StockQty
                            PNmQty += StockQty
                            GNmQty += StockQty
                            TNmQty += StockQty
                            BNmVal += RowValue
                            PNmVal += RowValue
                            GNmVal += RowValue
                            TNmVal += RowValue
                        ElseIf RsRep1.Fields("Type").Value = "B" Then
                            BNmQty -= StockQty
                            PNmQty -= StockQty
                            GNmQty -= StockQty
                            TNmQty -= StockQty
                            BNmVal -= RowValue
                            PNmVal -= RowValue
                            GNmVal -= RowValue
                            TNmVal -= RowValue
                        End If
                    End If
                    If Val(FreeFlag) > 0 Then
                        If RsRep1.Fields("Type").Value = "A" Then
                            BFree += RowFree
                            PFree += RowFree
                            GFree += RowFree
                            TFree += RowFree
                        ElseIf RsRep1.Fields("Type").Value = "B" Then
                            BFree -= RowFree
                            PFree -= RowFree
                            GFree -= RowFree
                            TFree -= RowFree
                        End If
                        If RsRep1.Fields("Type1").Value = "0" Then
                            If RsRep1.Fields("Type").Value = "A" Then
                                BOpFree += RowFree
                                POpFree += RowFree
                                GOpFree += RowFree
                                TOpFree += RowFree
                            ElseIf RsRep1.Fields("Type").Value = "B" Then
                                BOpFree -= RowFree
                                POpFree -= RowFree
                                GOpFree -= RowFree
                                TOpFree -= RowFree
                            End If
                        ElseIf RsRep1.Fields("Type1").Value = "1" Or RsRep1.Fields("Type1").Value = "2" Then
                            If RsRep1.Fields("Type").Value = "A" Then
                                BRecFree += RowFree
                                PRecFree += RowFree
                                GRecFree += RowFree
                                TRecFree += RowFree
                            ElseIf RsRep1.Fields("Type").Value = "B" Then
                                BRecRetFree += RowFree
                                PRecRetFree += RowFree
                                GRecRetFree += RowFree
                                TRecRetFree += RowFree
                            End If
                        Else
                            If RsRep1.Fields("Type").Value = "A" Then
                                BOthRecFree += RowFree
                                POthRecFree += RowFree
                                GOthRecFree += RowFree
                                TOthRecFree += RowFree
                            ElseIf RsRep1.Fields("Type").Value = "B" Then
                                BIssFree += RowFree
                                PIssFree += RowFree
                                GIssFree += RowFree
                                TIssFree += RowFree
                            End If
                        End If
                    End If
                    ' A row counts as near-expiry only when an expiry date was parsed from the
                    ' rate string and falls on or before dt.
                    If ExpDate <> "" Then
                        If CDate(ExpDate) <= CDate(dt) Then
                            If RsRep1.Fields("Type").Value = "A" Then
                                BNeQty += StockQty
                                PNeQty += StockQty
                                GNeQty += StockQty
                                TNeQty += StockQty
                                BNeVal += RowValue
                                PNeVal += RowValue
                                GNeVal += RowValue
                                TNeVal += RowValue
                            ElseIf RsRep1.Fields("Type").Value = "B" Then
                                BNeQty -= StockQty
                                PNeQty -= StockQty
                                GNeQty -= StockQty
                                TNeQty -= StockQty
                                BNeVal -= RowValue
                                PNeVal -= RowValue
                                GNeVal -= RowValue
                                TNeVal -= RowValue
                            End If
                        End If
                    End If
                    If cmbcombi <> 1 Then
                        Rate = CDbl(LastRate)
                        PurRate = LastPrate
                        SaleRate = LastSrate
                        MrpRate = LastMrp
                        NetRate = LastNet
                    End If
                    If RsRep1.Fields("NCases").Value > 0 Then
                        Cases = RsRep1.Fields("NCases").Value
                    Else
                        Cases = 0
                    End If
                    ' The closing quantity is split into whole cases and loose units. Example: 125
                    ' units with 12 per case gives 10 cases and 5 loose, shown as "10-5". When
                    ' either figure is not positive, all three are 0.
                    If Val(Cases) > 0 And Val(CStr(BClQty)) > 0 Then
                        FullCases = Val(CStr(BClQty)) / Val(Cases)
                        FullCases = Fix(Val(FullCases))
                        LooseQty = Val(CStr(BClQty)) Mod Val(Cases)
                        LooseQty = Fix(Val(LooseQty))
                        If Val(LooseQty) > 0 Then
                            CaseText = Val(FullCases) & "-" & Val(LooseQty)
                        Else
                            CaseText = Val(FullCases)
                        End If
                    Else
                        FullCases = 0
                        LooseQty = 0
                        CaseText = 0
                    End If
                    ' Stock days are closing quantity divided by average daily sales over the
                    ' period, shown as 30-day months and leftover days. Example: 365 sold over 365
                    ' days is 1 a day, so a closing of 75 gives 75 days, shown as "2-15". Under
                    ' one day shows "<0-1", and stock with no sales shows ">".
                    If Val(BSoldQty) > 0 And Val(CStr(BClQty)) > 0 Then
                        DaySale = Val(BSoldQty) / Val(PeriodDays)
                        StockDays = Val(CStr(BClQty)) / Val(DaySale)
                        StockDays = Fix(Val(StockDays))
                        If Val(StockDays) >= 1 Then
                            StockMonths = Val(StockDays) / 30
                            StockMonths = Fix(Val(StockMonths))
                            StockRemDays = Val(StockDays) Mod 30
                            StockRemDays = Fix(Val(StockRemDays))
                            If Val(StockRemDays) > 0 Then
                                StockPeriod = Val(StockMonths) & "-" & Val(StockRemDays)
                            Else
                                StockPeriod = Val(StockMonths)
                            End If
                        Else
                            StockPeriod = "<0-1"
                        End If
                    ElseIf Val(CStr(BClQty)) > 0 Then
                        StockPeriod = ">"
                    Else
                        StockPeriod = ""
                    End If
                End If
                ' The product number is taken before MoveNext, because after the move the current
                ' row already belongs to the next batch or product.
                LastPno = RsRep1.Fields("Pno1").Value
                PrevBatchNo = RsRep1.Fields("BatchNo").Value
                RsRep1.MoveNext()
                ' This is the look-ahead write-back. After moving, the next row's batch number is
                ' compared with the batch of the row just processed. When they differ, the
                ' finished batch's BClQty and BFree are written now, before the next row's batch
                ' break resets them. The comparison is exact and looks at batch number and
                ' product. A batch whose number is empty is never written.
                If RsRep1.EOF Then
                    NextBatchNo = ""
                    NextPno = 0
                Else
                    NextBatchNo = RsRep1.Fields("BatchNo").Value
                    NextPno = RsRep1.Fields("Pno1").Value
                End If
                If (PrevBatchNo <> NextBatchNo Or NextPno <> LastPno) And PrevBatchNo <> "" Then
                    ' Only the first stock row for this product and batch is updated. It is opened
                    ' on G_Con with a pessimistic lock, separately from the report connection.
                    rsstock.Open("select * from stock where pno1 =" & LTrim(Str(LastPno)) & " And Batchno ='" & Replace(LTrim(PrevBatchNo), "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                    StockCnt = 0
                    StockCnt = rsstock.RecordCount
                    If StockCnt > 0 Then
                        ' The quantity field gets paid plus free closing. The newmrp and
                        ' newsalerate fields are used here to hold the batch's paid closing
                        ' (BClQty) and free closing (BFree) quantities. The carry-forward loop
                        ' below reads them back as opening quantity and opening free, so both
                        ' sides must keep this meaning. Example: 40 paid and 5 free store 45, 40
                        ' and 5.
                        rsstock.Fields("quantity").Value = BClQty + BFree
                        rsstock.Fields("newmrp").Value = BClQty
                        rsstock.Fields("newsalerate").Value = BFree
                        rsstock.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                        rsstock.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Else
                        ' With no stock row for the batch, a new one is created that carries only
                        ' the product, batch and the three quantities.
                        rsstock.AddNew()
                        rsstock.Fields("pno1").Value = CurPno
                        rsstock.Fields("batchno").Value = PrevBatchNo
                        rsstock.Fields("quantity").Value = BClQty + BFree
                        rsstock.Fields("newmrp").Value = BClQty
                        rsstock.Fields("newsalerate").Value = BFree
                        rsstock.Update()
                    End If
                    rsstock.Close()
                    ' This is cleared once written, so the same batch cannot be written twice
                    ' before the next batch number is assigned.
                    PrevBatchNo = ""
                End If
                If RsRep1.EOF Then
                    PrevBatchNo = ""
                Else
                    PrevBatchNo = RsRep1.Fields("BatchNo").Value
                End If
            Loop
        End If
        RsRep1.Close()
        RsRep2.Close()
        RsRep11.Close()
        RsRep22.Close()
        StockGrid39.Close()
        ' The batch-document query above reads prodstockopening, so clearing it must stay after
        ' that recordset has been consumed. The table is cleared even when the stock table turns
        ' out to be empty and nothing is carried forward.
        DelSql = "delete * from prodstockopening"
        Db.Execute(DelSql)
        ' Every stock row is carried forward, including rows the batch loop did not write. Those
        ' rows keep whatever newmrp and newsalerate already held.
        rsstock.Open("select * from stock ", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        If rsstock.RecordCount > 0 Then
            Dim StrMsg As String = "Do you want to add Opening Free Qty in Opening Quantity ?"
            Dim FgOpFree As Boolean = False
            ' Yes folds free into paid opening quantity and leaves opening free at zero. No keeps
            ' them apart. Example: 40 paid and 5 free become 45 and 0 on Yes, or 40 and 5 on No.
            ' The one answer applies to every row.
            If MsgBox(StrMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm Merging") = MsgBoxResult.Yes Then
                FgOpFree = True
            End If
            While Not rsstock.EOF
                Mytable319.AddNew()
                Mytable319.Fields("pno1").Value = rsstock.Fields("pno1").Value
                Mytable319.Fields("batchno").Value = rsstock.Fields("batchno").Value
                Mytable319.Fields("mfgdate").Value = rsstock.Fields("mfgdate").Value
                Mytable319.Fields("expdate").Value = rsstock.Fields("expdate").Value
                ' Every carried-forward row is dated at the start of the year read from
                ' Mytable1000.
                Mytable319.Fields("openingdate").Value = Mytable1000.Fields("yearfrom").Value
                Dim Tmpopq As Double = 0
                Dim tmpopfree As Double = 0
                If FgOpFree Then
                    Tmpopq = rsstock.Fields("newmrp").Value + rsstock.Fields("newsalerate").Value
                    tmpopfree = 0
                Else
                    Tmpopq = rsstock.Fields("newmrp").Value
                    tmpopfree = rsstock.Fields("newsalerate").Value
                End If
                Mytable319.Fields("quantity").Value = Tmpopq
                Mytable319.Fields("quantityfree").Value = tmpopfree
                Mytable319.Fields("purchaserate").Value = rsstock.Fields("purchaserate").Value
                Mytable319.Fields("salerate").Value = rsstock.Fields("salerate").Value
                Mytable319.Fields("instrate").Value = rsstock.Fields("instrate").Value
                Mytable319.Fields("netrate").Value = rsstock.Fields("netrate").Value
                Mytable319.Fields("excise").Value = rsstock.Fields("excise").Value
                Mytable319.Fields("cstsuffered").Value = rsstock.Fields("cstsuffered").Value
                ' Discount is carried over rounded to two decimals.
                Mytable319.Fields("discount").Value = VB6.Format(rsstock.Fields("discount").Value, "########0.00")
                Mytable319.Fields("scheme").Value = rsstock.Fields("scheme").Value
                Mytable319.Update()
                rsstock.MoveNext()
            End While
        End If
        rsstock.Close()
    End Sub
End Module
