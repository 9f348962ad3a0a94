Imports System.Data.OleDb

Partial Public Class asClsConvertOrderToSale

#Region "Convert Order To Sale"

    ''Covert Order IN PARTY WISE TO Sale IN Single BILL
    Function asConvertOrderToSale_PartyOrdWise(ByVal asPartyCode As String, ByVal asCon As OleDbConnection, ByVal asDate As Date, ByVal asBillSeries As String) As String
        Dim ssql As String = ""
        Dim rsStock As String = ""
        Dim ScrollingCol As String
        Dim PCode As Long
        Dim BatchNo As String = ""
        Dim Rate As Object
        Dim asTotalAmount As Object

        Dim NegativeBilling As Object
        Dim SchemePCode As Object
        Dim OrderQuantity As Object
        Dim Quantity As Object
        Dim RemainOrderQuantity As Object
        Dim QTTY As Object
        Dim RoundValue As Object
        Dim BeforeRound As Object
        Dim mrp As Object
        Dim ItemNetAmount As Object
        Dim NetRate As Object
        Dim StockCount As Object
        Dim ItemDiscount As Object
        Dim FlatDiscount As Object
        Dim rsVal As Object
        Dim rsValAmount As Object
        Dim ExciseValue As Object
        Dim ItemAmount As Object
        Dim asVal As Object
        Dim asVal1 As Object
        Dim asVal2 As Object
        Dim SchemeQty As Object
        Dim SchemeParts As Object
        Dim SchemeBuy As Object
        Dim SchemeFree As Object
        Dim Scheme As Object
        Dim strJDiscount As Object
        Dim FreeQuantity As Object
        Dim SchemeSets As Object
        Dim SchemeSaleQty As Object
        Dim SchemeFreeQty As Object
        Dim SchemeRemainQty As Object
        Dim SaleQty As Object
        Dim BreakFlag As Object
        Dim ItemTax As Object
        Dim SaleTax As Object
        Dim TotalQuantity As Object
        Dim SchemeTotal As Object
        Dim SchemeUsedQty As Object
        Dim RateDecimal As String

        Dim rsApp As New DataTable
        Dim rsParmDice As New DataTable

        ' Settings are read from the first parameter row, so an empty parameter table throws
        ' here.
        rsParmDice = asFillDataTable("select * from parameter", asCon)

        Dim AutoSchemeSaleFrom As Object = rsParmDice.Rows(0).Item("AutoSchemeSaleFrom")
        Dim NearExpiryDays As Object = rsParmDice.Rows(0).Item("nearexpirydays")
        Dim NegBilling1 As Object
        If rsParmDice.Rows(0).Item("negativebilling") = True Then
            NegBilling1 = 1
        Else
            NegBilling1 = 0
        End If
        Dim MultiDisc1 As Object
        If rsParmDice.Rows(0).Item("multidiscount") = True Then
            MultiDisc1 = 1
        Else
            MultiDisc1 = 0
        End If

        Dim iscash As Int32 = 0
        ' iscash is 1 for a cash default and 2 for credit. The same value is stored as
        ' INVOICETYPE on the invoice.
        iscash = as_GetValue("select iif(defaultcashcredit=true,1,2) as tot from parameter", asCon)
        ScrollingCol = ""
        PCode = 0

        ' Each order serial passes through Val, so only numbers reach the IN list. For
        ' example, "12, 15a" becomes 12,15, and a part with no leading digits becomes 0.
        Dim OrderSnoParts() As String = Split(asPartyCode.ToString(), ",")
        For OrderSnoIndex As Integer = 0 To OrderSnoParts.Length - 1
            OrderSnoParts(OrderSnoIndex) = Val(OrderSnoParts(OrderSnoIndex)).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        ' Only orders that match both a listed serial and asDate are converted. The date is
        ' written MM/dd/yyyy inside # marks for the Access date literal.
        ssql = "select orderin.*, party.statecode  from orderin left join party on orderin.pcode=party.pcode where orderin.sno in " & "(" & Join(OrderSnoParts, ",") & ")" & " and orderin.date=#" & Format(asDate, "MM/dd/yyyy") & "#"
        rsApp = asFillDataTable(ssql, asCon)

        Dim vali As Integer = 0
        Dim DafDate As Object = Now.Date
        Dim narration As String = ""
        Dim OrderNarration As String = ""
        Dim lnLopper As Int32 = 0
        Dim GrossAmount As Double = 0
        Dim TotalTax As Double = 0
        Dim discountper As Double = 0
        Dim netamount As Double = 0
        Dim roundoff As Double = 0
        Dim lnstkLooper As Int32 = 0
        Dim vno As Int32 = 0
        Dim ordershift As Integer = 0
        For lnLopper = 0 To rsApp.Rows.Count - 1
            ordershift = 0
            GrossAmount = 0
            TotalTax = 0
            discountper = 0
            netamount = 0
            roundoff = 0
            lnstkLooper = 0
            vno = 0
            Dim Productlooper As Integer = 0
            Dim SaleSeriesName As String = ""
            Dim SaleInvNo As String = ""
            Dim InvNo As String = ""
            Dim InvType As String = "sale"
            Dim invTable As String = "saledetail"
            PCode = 0
            PCode = rsApp.Rows(lnLopper).Item("pcode")
            ordershift = rsApp.Rows(lnLopper).Item("ordershift")
            Dim SplitInvno() As String
            ' asSaleInvoice returns "invno::series::serial". There must be at least three
            ' parts, or the indexes below fail.
            SplitInvno = Split(asSaleInvoice(asCon, InvType, PCode, asBillSeries), "::")
            InvNo = SplitInvno(0)
            SaleSeriesName = SplitInvno(1)
            SaleInvNo = SplitInvno(2)

            ' From here on, asPartyCode holds the current order's party code. The serial list
            ' was already used above.
            asPartyCode = "0"
            asPartyCode = rsApp.Rows(lnLopper).Item("pcode")

            Dim SaleSno As New DataTable

            ' Only lines that still have unreleased quantity are converted, so running this
            ' twice does not bill the same quantity twice.
            ssql = "Select * from orderindetail where sno=" & rsApp.Rows(lnLopper).Item("sno") & " AND quantity>releaseqty"

            SaleSno = asFillDataTable(ssql, asCon)

            Dim inTot As Int32 = 0
            Dim ln As Integer
            For ln = 0 To SaleSno.Rows.Count - 1
                Dim ProSno As String = "0"
                ProSno = SaleSno.Rows(ln).Item("pno1")
                Rate = SaleSno.Rows(ln).Item("rate")
                ' Only the unreleased remainder is billed. For example, 10 ordered with 4
                ' released gives 6.
                OrderQuantity = SaleSno.Rows(ln).Item("QUANTITY") - SaleSno.Rows(ln).Item("ReleaseQty")
                ' Single quotes are doubled so the batch number can sit inside an SQL string
                ' literal.
                BatchNo = Replace(SaleSno.Rows(ln).Item("batchno").ToString(), "'", "''")
                TotalQuantity = 0
                SchemeQty = 0
                asVal1 = 0
                asVal2 = 0
                rsVal = 0
                asVal = 0
                strJDiscount = ""

                Dim DiscountValues As IDictionary
                DiscountValues = DiscountMasterDistribution_ReturnVal(asCon, rsApp.Rows(lnLopper).Item("pcode"), SaleSno.Rows(ln).Item("pno1"))
                Dim diss As Integer = 0
                Dim DiscPer As Object
                ' iscash is 1 when cash is the default, so the "dis" rate applies. Otherwise
                ' "dis1" applies.
                If iscash = 1 Then
                    DiscPer = DiscountValues("dis")
                Else
                    DiscPer = DiscountValues("dis1")
                End If
                Dim asVals As Object = Val(DiscountValues("dis"))
                Dim asVals1 As Object = Val(DiscountValues("dis1"))
                Dim asVals2 As Object = Val(DiscountValues("dis2"))
                Dim rsDisVal As Object = Val(DiscountValues("rsdis"))
                diss = 0
                Dim strMulti1 As String = ""
                Dim strMulti As String = ""
                ' With multidiscount on, the two rates are joined as text such as "5+2", and
                ' MultiDisc's result replaces DiscPer.
                If rsParmDice.Rows(0).Item("multidiscount") = True Then
                    strMulti = (Val(asVal1) + Val(asVals1)) & "+" & (Val(asVal2) + Val(asVals2))
                    strMulti1 = strMulti
                    DiscPer = MultiDisc(strMulti)
                End If

                Dim rsStk As New DataTable
                If BatchNo.Trim() <> "" Then
                    If NegBilling1 = 0 Then
                        ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "' And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "' And ExpDate is Null"
                    ElseIf NegativeBilling = 1 Then
                        If rsParmDice.Rows(0).Item("negativebilling") = False Then
                            ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "' And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And Quantity > (0) And ExpDate is Null"
                        Else
                            ssql = "Select * From Stock Where (Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "'  And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(ProSno) & ") and batchno='" & BatchNo & "'  And ExpDate is Null)"
                        End If
                    ElseIf rsParmDice.Rows(0).Item("negativebilling") = False Then
                        ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "' And Quantity >= (" & Val(OrderQuantity) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And Quantity >= (" & Val(OrderQuantity) & ") And ExpDate Is Null"
                    Else
                        ssql = "Select * From Stock Where (Pno1 = (" & Val(ProSno) & ") And batchno='" & BatchNo & "' And ExpDate > #" & Format(DafDate, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(ProSno) & ") and batchno='" & BatchNo & "' And ExpDate Is Null)"
                    End If
                ElseIf NegBilling1 = 0 Then
                    ' With no batch on the order line, batches come oldest entry first
                    ' (ordered by entdate). Expired batches are left out, and batches with no
                    ' expiry date are kept.
                    ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And ExpDate is Null Order BY entdate"
                ElseIf NegativeBilling = 1 Then
                    If rsParmDice.Rows(0).Item("negativebilling") = False Then
                        ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And Quantity > (0) And ExpDate is Null Order BY entdate"
                    Else
                        ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ")  And ExpDate is Null Order BY entdate"
                    End If
                ElseIf rsParmDice.Rows(0).Item("negativebilling") = False Then
                    ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And Quantity >= (" & Val(OrderQuantity) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And Quantity >= (" & Val(OrderQuantity) & ") And ExpDate Is Null Order BY entdate"
                Else
                    ssql = "Select * From Stock Where Pno1 = (" & Val(ProSno) & ") And ExpDate > #" & Format(DafDate, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(ProSno) & ") And ExpDate Is Null Order BY entdate"
                End If

                SaleTax = CStr(as_GetValue("select saletax from product where pno1=" & ProSno, asCon))
                rsStk = asFillDataTable(ssql, asCon)
                StockCount = rsStk.Rows.Count
                If StockCount > 0 Then
                    inTot = 0
                    Dim rssklooper As Integer
                    For rssklooper = 0 To rsStk.Rows.Count - 1
                        QTTY = rsStk.Rows(rssklooper).Item("Quantity")
                        ' A stock count of zero or below becomes positive here. For example,
                        ' -3 becomes 4 and 0 becomes 1, so the row is still billed. With
                        ' negative billing off, the count is also raised to at least the order
                        ' quantity.
                        If NegBilling1 = 1 AndAlso Val(QTTY) <= 0 Then
                            QTTY = Val(QTTY) * -1 + 1
                        End If
                        If NegBilling1 = 0 Then
                            If Val(QTTY) < 0 Then
                                QTTY = Val(QTTY) * -1 + 1
                            End If
                            If Val(QTTY) < OrderQuantity Then
                                QTTY = OrderQuantity
                            End If
                        End If
                        If Val(QTTY) = 0 AndAlso NegBilling1 = 0 Then
                            QTTY = OrderQuantity
                        End If

                        If Val(QTTY) > 0 Then
                            ' An order line with rate 0 takes the batch sale rate, and a null
                            ' sale rate counts as 0. Rate is set once per line, so later
                            ' batches reuse it.
                            If Rate = 0 Then
                                Rate = Format(IIf(IsDBNull(rsStk.Rows(rssklooper).Item("Salerate")), 0, rsStk.Rows(rssklooper).Item("Salerate")), "########0.00")
                            End If

                            '' salereport values
                            Dim Pno1_ As String = ""
                            Dim BatchNo_ As String = ""
                            Dim MRP_ As String = ""
                            Dim rate_ As String = ""
                            Dim tQty As Double = 0
                            Dim tFQty As Double = 0
                            Dim amount_ As String = "0"
                            Dim DiscountPER_ As String = "0"
                            Dim Discountrs_ As String = "0"
                            Dim TaxType_ As String = ""
                            Dim Tax_ As String = "0"
                            Dim strMultiDiscount As String = ""
                            Dim Scheme_ As String = ""
                            Dim NetRate_ As String = "0"
                            Dim NetAmount_ As String = "0"
                            Dim ExciseBox_ As String = "0"
                            Dim FlatdiscountPer_ As String = "0"
                            Dim FlatDiscountRs_ As String = "0"
                            Dim BillDiscount_ As String = "0"

                            Pno1_ = Val(ProSno)
                            BatchNo_ = rsStk.Rows(rssklooper).Item("Batchno")
                            MRP_ = Format(rsStk.Rows(rssklooper).Item("mrp"), "########0.00")
                            mrp = Format(rsStk.Rows(rssklooper).Item("mrp"), "########0.00")

                            Dim SaleRateIng As String = ""
                            ' The inclusive-rate result replaces the rate only when it is
                            ' above zero.
                            SaleRateIng = SaleRateInclusiveRateSale(SaleTax, Rate, Pno1_, BatchNo_, asPartyCode, Val(MRP_), asCon, rsParmDice.Rows(0).Item("decimalupto"))
                            If Val(SaleRateIng) > 0 Then
                                Rate = Val(SaleRateIng)
                            End If
                            RateDecimal = as_DecimalUpto24Num(Val(Rate), rsParmDice.Rows(0).Item("decimalupto"))
                            rate_ = RateDecimal

                            ' With negative billing off, Quantity is never below
                            ' OrderQuantity, and the remainder is never above OrderQuantity.
                            ' So one batch takes the whole remainder, and BreakFlag ends the
                            ' batch loop after it.
                            If NegBilling1 = 0 Then
                                If rsStk.Rows(rssklooper).Item("Quantity") > 0 Then
                                    Quantity = rsStk.Rows(rssklooper).Item("Quantity")
                                    If Val(Quantity) < OrderQuantity Then
                                        Quantity = OrderQuantity
                                    End If
                                Else
                                    Quantity = OrderQuantity
                                End If
                                RemainOrderQuantity = Val(OrderQuantity) - Val(TotalQuantity)
                                If Val(Quantity) < Val(RemainOrderQuantity) Then
                                    SaleQty = Quantity
                                    BreakFlag = 0
                                Else
                                    SaleQty = RemainOrderQuantity
                                    BreakFlag = 5
                                End If
                                SaleQty = Format(Val(SaleQty), "########0.00")
                                SaleQty = Val(SaleQty)
                                FreeQuantity = 0
                            Else
                                SaleQty = Format(Val(OrderQuantity), "########0.00")
                                SaleQty = Val(SaleQty)
                                FreeQuantity = 0
                                BreakFlag = 5
                            End If
                            TotalQuantity = Val(TotalQuantity) + Val(SaleQty)

                            If AutoSchemeSaleFrom = 2 Then
                                Scheme = Sk_PartyProductScheme(asCon, PCode, ProSno, SaleQty, Now.Date, 0, 0)
                            Else
                                Scheme = IIf(IsDBNull(rsStk.Rows(rssklooper).Item("Scheme")), "", rsStk.Rows(rssklooper).Item("Scheme"))
                            End If
                            If LTrim(RTrim(Scheme)) <> "" Then
                                If AutoSchemeSaleFrom = 2 Then
                                    ' A party or product scheme is treated as a single number.
                                    ' For example, Scheme 10 on SaleQty 90 gives 10/100*100 =
                                    ' 10 free, so 80 are charged. The fraction is dropped by
                                    ' Fix.
                                    FreeQuantity = Val(Scheme) / (Val(SaleQty) + Val(Scheme)) * 100
                                    FreeQuantity = Fix(Val(FreeQuantity))
                                    SaleQty = Val(SaleQty) - Val(FreeQuantity)
                                ElseIf Scheme <> "0" And Scheme <> "" Then
                                    ' A scheme written as "buy+free" is applied in whole sets,
                                    ' and the free goods come out of the ordered quantity. For
                                    ' example, "10+2" on 25 units gives 2 sets of 12. That is
                                    ' 20 charged plus 1 left over, so 21 are charged and 4 are
                                    ' free, which adds back to 25. The scheme text must
                                    ' contain "+", and it only applies when the sale quantity
                                    ' exceeds the buy part.
                                    SchemeParts = Split(Scheme, "+")
                                    SchemeBuy = Val(SchemeParts(0))
                                    SchemeFree = Val(SchemeParts(1))
                                    If Val(SaleQty) > Val(SchemeBuy) Then
                                        SchemeTotal = Val(SchemeBuy) + Val(SchemeFree)
                                        SchemeSets = Val(SaleQty) / Val(SchemeTotal)
                                        SchemeSets = Fix(Val(SchemeSets))
                                        SchemeSaleQty = Val(SchemeBuy) * Val(SchemeSets)
                                        SchemeFreeQty = Val(SchemeFree) * Val(SchemeSets)
                                        SchemeUsedQty = Val(SchemeSaleQty) + Val(SchemeFreeQty)
                                        SchemeRemainQty = Val(SaleQty) - Val(SchemeUsedQty)
                                        SchemeSaleQty = Val(SchemeSaleQty) + Val(SchemeRemainQty)
                                        SaleQty = Val(SchemeSaleQty)
                                        FreeQuantity = Val(SchemeFreeQty)
                                    End If
                                End If
                            End If

                            tQty = Val(SaleQty)
                            tFQty = Val(FreeQuantity)
                            ' Free units are not charged: the amount covers only the sale
                            ' quantity times the rate.
                            ItemAmount = Val(SaleQty) * Val(rate_)
                            asTotalAmount = asTotalAmount + ItemAmount
                            amount_ = Format(Val(ItemAmount), "########0.00")
                            ' The percentage discount applies to the item amount. For example,
                            ' 1000 at 5% gives 50.
                            ItemDiscount = Val(ItemAmount) * Val(DiscPer) / 100
                            ItemDiscount = Format(Val(ItemDiscount), "########0.00")
                            DiscountPER_ = Format(Val(DiscPer), "########0.00")
                            Discountrs_ = Format(Val(ItemDiscount), "########0.00")
                            TaxType_ = SaleTax
                            If MultiDisc1 = 1 Then
                                strMultiDiscount = strMulti1
                            Else
                                strMultiDiscount = " "
                            End If
                            ItemTax = TaxCal(rate_, MRP_, SaleQty, FreeQuantity, DiscPer, SaleTax, 0, 0, 0, 0, asCon)
                            Tax_ = Format(Val(ItemTax), "########0.00")
                            If AutoSchemeSaleFrom = 1 Then
                                Scheme_ = Scheme
                            Else
                                Scheme_ = " "
                            End If
                            ExciseBox_ = Format(Val(ExciseValue), "########0.00")
                            rsValAmount = Val(rsVal) * Val(SaleQty)
                            FlatdiscountPer_ = Format(Val(rsVal), "########0.00")
                            FlatDiscountRs_ = Format(Val(rsValAmount), "########0.00")
                            BillDiscount_ = Format(Val(FlatDiscount), "########0.00")
                            NetRate = 0
                            ItemNetAmount = 0
                            ' The net rate spreads the item's net value over charged plus free
                            ' units. For example, amount 210 + tax 10 - discount 10.5 over 21
                            ' + 4 units gives 209.5 / 25 = 8.38.
                            NetRate = (Val(ItemAmount) + Val(Tax_) - (Val(Discountrs_) + Val(FlatDiscountRs_) + Val(BillDiscount_))) / (Val(tQty) + Val(tFQty))
                            NetRate_ = Format(Val(NetRate), "########0.00")
                            ItemNetAmount = Val(ItemAmount) + Val(Tax_) - (Val(Discountrs_) + Val(FlatDiscountRs_) + Val(BillDiscount_))
                            NetAmount_ = Format(Val(ItemNetAmount), "########0.00")
                            Productlooper = Productlooper + 1
                            GrossAmount = GrossAmount + Val(ItemAmount)
                            TotalTax = TotalTax + Val(ItemTax)
                            discountper = discountper + Val(ItemDiscount)

                            ' One saledetail row is written for each stock batch used.
                            ' productpos numbers these rows in order within the invoice.
                            ssql = "insert into " & invTable & " (invno,pno1,batchno,quantity,freequantity,taxper,tax,rate,mrp,amount,netrate,NETAMOUNT,scheme,type,excise," & _
                                   " discountrs,rscalamt,rscalamtdis,productpos,orderno,discount,discountper) values('" & InvNo & "'," & Pno1_ & ",'" & Replace(BatchNo_, "'", "''") & "'," & tQty & "," & tFQty & ",'" & TaxType_ & "'," & Tax_ & "," & rate_ & "," & MRP_ & "," & ItemAmount & _
                                   "," & NetRate_ & "," & NetAmount_ & ",'" & Scheme_ & "','SALE'," & ExciseBox_ & "," & FlatdiscountPer_ & "," & FlatDiscountRs_ & "," & FlatdiscountPer_ & "," & Productlooper & "," & rsApp.Rows(lnLopper).Item("sno") & "," & Discountrs_ & "," & DiscountPER_ & ")"
                            asRunInsertUpdateQuery(ssql, asCon)
                            lnstkLooper = lnstkLooper + 1

                            ' Stock is reduced by both charged and free units, so free goods
                            ' leave stock too.
                            ssql = "UPDATE STOCK SET QUANTITY=QUANTITY- " & (tQty + tFQty) & " WHERE BATCHNO='" & Replace(BatchNo_, "'", "''") & "' AND PNO1=" & Pno1_
                            asRunInsertUpdateQuery(ssql, asCon)

                            ' The released quantity grows by charged plus free units. The
                            ' "quantity>releaseqty" filter then leaves out lines that are
                            ' fully released when the conversion is run again.
                            ssql = "update orderindetail set releaseqty=releaseqty+" & (tQty + tFQty).ToString() & " where sno=" & rsApp.Rows(lnLopper).Item("sno") & " and pno1=" & Pno1_
                            asRunInsertUpdateQuery(ssql, asCon)

                            ' The bill total is recomputed after every stock row, so the
                            ' values left after the last row are the final ones for the
                            ' invoice header.
                            netamount = GrossAmount + TotalTax - discountper
                            BeforeRound = netamount
                            ' Rounding goes to the nearest whole unit, with a half rounding
                            ' up. 123.40 gives 123 (roundoff -0.40), 123.70 gives 124
                            ' (roundoff +0.30), and 123.50 gives 124.
                            RoundValue = Fix(netamount)
                            RoundValue = RoundValue + 0.5
                            If Val(RoundValue) > netamount Then
                                RoundValue = RoundValue - 0.5
                            Else
                                RoundValue = RoundValue + 0.5
                            End If
                            netamount = Val(RoundValue)
                            roundoff = Val(RoundValue) - Val(BeforeRound)
                            vno = vno + 1
                            ' Once the line's quantity has been billed, no more batches are
                            ' taken for it.
                            If Val(BreakFlag) > 0 Then
                                Exit For
                            End If
                        Else
                            inTot = inTot + 1
                        End If
                    Next
                End If
            Next

            If inTot > 0 Then
                ssql = "update orderin set WebToSale=true where sno=" & rsApp.Rows(lnLopper).Item("sno")
                asRunInsertUpdateQuery(ssql, asCon)
            End If

            Dim PaidAmount As Double = 0
            ' vno counts the detail rows written. With none, no header or receipt is written,
            ' and the reserved XXX entry is removed below.
            If vno > 0 Then
                If iscash = 1 Then
                    Dim mno As String = ""
                    Dim MoneyCount As Long = 0
                    MoneyCount = as_GetValue("SELECT COUNT(*) AS TOT FROM [MONEY]", asCon)
                    If MoneyCount > 0 Then
                        ' The next money number is the highest numeric mno plus one. An empty
                        ' table leaves mno blank, and the check below turns that into 1.
                        mno = as_GetValue("select max(val(mno))+1 as tot from [money]", asCon)
                    End If
                    If Val(mno) = 0 Then
                        mno = "1"
                    End If
                    Dim PartyCredit As Double = 0
                    Dim CashDebit As Double = 0
                    Dim NewCredit As Double = 0
                    Dim NewDebit As Double = 0
                    ssql = "Select debit from party where pcode=1"
                    CashDebit = as_GetValue(ssql, asCon)
                    ssql = "Select credit from party where pcode=" & PCode
                    PartyCredit = as_GetValue(ssql, asCon)
                    NewCredit = PartyCredit
                    NewDebit = CashDebit
                    ssql = "Update party set credit=" & NewCredit.ToString() & " where pcode=" & PCode
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = "Update party set debit=" & NewDebit.ToString() & " where pcode=1"
                    asRunInsertUpdateQuery(ssql, asCon)

                    ' The Cr entry for the party and the Dr entry for party 1 share one mno,
                    ' so together they form one receipt.
                    ssql = "insert into moneydetail(mno,acctype,pcode,cramount,mdate,padjustment,paid)values('" & mno & "','Cr'," & PCode & "," & netamount & ",#" & Format(Now.Date, "MM/dd/yyyy") & "#," & netamount & "," & netamount & ")"
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""
                    ssql = "Update party set credit=credit+" & netamount & " where pcode=" & PCode
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""

                    ssql = "insert into moneydetail(mno,acctype,pcode,dramount,mdate)values('" & mno & "','Dr',1," & netamount & ",#" & Format(Now.Date, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""
                    ssql = "Update party set debit=debit+" & netamount & " where pcode=1"
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""

                    Dim MoneyRemarks As String = ""
                    MoneyRemarks = as_GetValue("Select iif(moneyremarks is null,'',moneyremarks) as moneyremarks from [message]", asCon)
                    Dim MoneySno As Long = 0
                    ssql = "Insert into [money](mno, numberd,mop,mdate,noofitem,narration,SalesPersonNo,fromwhere,csno) values('" & mno & "',0,'C',#" & Format(Now.Date, "MM/dd/yyyy") & "#,2,'" & Replace(MoneyRemarks, "'", "''") & "',0,1," & mno & ")"
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""

                    ' This links the receipt to the invoice for the full rounded amount. As a
                    ' result, a cash invoice is stored with PAID equal to its total.
                    ssql = "Insert into adjustvalue (orderby,type,fromno,tono,amount,totype)values(1,15,'" & mno & "','" & InvNo & "'," & netamount & ",'Distribution')"
                    asRunInsertUpdateQuery(ssql, asCon)
                    ssql = ""
                    PaidAmount = netamount
                End If

                Dim appNo As String = ""
                appNo = IIf(IsDBNull(rsApp.Rows(lnLopper).Item("apporderno")), "", rsApp.Rows(lnLopper).Item("apporderno"))
                ssql = ""
                Dim rsSort As New DataTable
                ssql = "Select * from company"
                rsSort = asFillDataTable(ssql, asCon)
                Dim companyname As String = ""
                ' companyname holds the company's state code. It is compared with the party's
                ' state: the same state gives invtype 1, and a different state gives 2.
                companyname = rsSort.Rows(0)("statecode").ToString

                ' The header is written after its detail rows, because it needs their totals.
                ' GROSS receives the rounded net amount, and TOTAL receives the amount before
                ' tax and discount.
                ssql = "INSERT INTO " & InvType & " (INVNO,SERIESNAME,CSNO,INVDATE,INVTIME,PCODE,GROSS," & _
                       " NOITEM,PAID,TOTAL,REMARKS,INVOICETYPE,PRODWISETAX,PRODWISEDISCOUNT,ADDRESS1," & _
                       " ROUNDEDOFF,SALESPERSONNO,ORDERNO,ORDERSHIFT,statecode,invtype)VALUES('" & InvNo & "','" & SaleSeriesName & "'," & SaleInvNo & ",#" & _
                       Format(asDate, "MM/dd/yyyy") & "#,#" & Format(Now, "hh:mm tt") & "#," & PCode & "," & netamount & "," & lnstkLooper.ToString() & _
                       "," & PaidAmount & "," & GrossAmount & ",'CONVERTED FROM APP ORDER -" & Replace(appNo, "'", "''") & "'," & iscash & "," & TotalTax & "," & discountper & ",''," & Format(roundoff, "#######.00") & _
                       ",0,'" & narration & "'," & ordershift.ToString() & ",'" & rsApp.Rows(lnLopper).Item("statecode").ToString & "'," & IIf(companyname = rsApp.Rows(lnLopper).Item("statecode").ToString, 1, 2) & ")"
                asRunInsertUpdateQuery(ssql, asCon)
                ssql = ""
                ' The XXX entry keyed 'SALE' plus the invoice number is removed once the
                ' invoice is saved. The same removal happens when nothing was billed.
                ssql = "DELETE * FROM XXX WHERE SNO='SALE" & InvNo & "'"
                asRunInsertUpdateQuery(ssql, asCon)
                ssql = ""

                vali = vali + 1
                ' A null series name is matched as an empty string.
                ssql = "select * from invmaxno where itype='SALE' and iif(SeriesN is null,'',SeriesN)='" & SaleSeriesName & "'"
                rsSort = asFillDataTable(ssql, asCon)
                Dim maxinvdate As Date = Nothing

                If rsSort.Rows.Count > 0 Then
                    maxinvdate = rsSort.Rows(0).Item("maxinvdate")
                    ' The series counter moves only when its stored date is not later than
                    ' asDate. Converting for an earlier date leaves it unchanged.
                    If maxinvdate <= asDate Then
                        ssql = "Update invmaxno set sno='" & SaleInvNo & "', MAXINVDATE=#" & Format(asDate, "MM/dd/yyyy") & "# where seriesn='" & SaleSeriesName & "' and itype='SALE'"
                        asRunInsertUpdateQuery(ssql, asCon)
                    End If
                Else
                    ssql = "insert into invmaxno (itype,seriesn,sno,maxinvdate)values('SALE','" & SaleSeriesName & "'," & SaleInvNo & ",#" & Format(asDate, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(ssql, asCon)
                End If

                ' The result is a comma-separated list of the invoice numbers created. It is
                ' empty when nothing was billed.
                If ScrollingCol = "" Then
                    ScrollingCol = InvNo
                Else
                    ScrollingCol = ScrollingCol & "," & InvNo
                End If
            Else
                ssql = "DELETE * FROM XXX WHERE SNO='SALE" & InvNo & "'"
                asRunInsertUpdateQuery(ssql, asCon)
                ssql = ""
            End If
        Next
        ' This closes the connection the caller passed in.
        asCon.Close()
        Return ScrollingCol
    End Function
#End Region

End Class
