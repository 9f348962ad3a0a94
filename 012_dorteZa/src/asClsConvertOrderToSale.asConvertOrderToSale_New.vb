#Region "Imports"
Imports System.Data.OleDb
Imports belteRel
Imports System.Data.DataRow
#End Region

Partial Public Class asClsConvertOrderToSale

    ''' <summary>
    ''' Converts each order sno in the comma-separated asPartyCode into its own sale invoice. It
    ''' returns "Order No: &lt;snos&gt; --&gt; &lt;invoice&gt;" pairs for the saved ones, and "" if
    ''' none saved. asCon is closed before returning.
    ''' </summary>
    Public Function asConvertOrderToSale_New(ByVal asPartyCode As String, ByVal asCon As OleDbConnection, ByVal asDate As Date, ByVal asInvDate As Date, ByVal seriesName As String, ByVal CatType As Integer, ByVal asCon2 As OleDbConnection) As String
        Dim i, j, k, l As Integer
        Dim asMsg As String
        Dim asPNo1 As String
        Dim tblBillBy, tblMast As String
        Dim tblx As DataTable
        Dim asNetAmount, roundval As Object
        Dim asPartyNetAmount, rounded As Double
        Dim asParty As Long
        Dim Mil As belteRel.Main
        Dim assno As String
        Dim invno, myseriesname As String
        Dim invSno As Long
        Dim invdate As Object
        Dim fQty As Object
        Dim maxRowIdx As Integer
        Dim maxDiscPer, maxDiscPer2, maxRSDiscPer, maxRSDiscPerAmt, rsdiscper, extraDisc As Object
        Dim tblmoneyexist As Long
        Dim mnoMN As String
        Dim crt, drt, Crt1, OldDebit1 As Double
        Dim mstr As String
        Dim tblmon As Long
        Dim existmaxSNo As String
        Dim targetSNo As String
        Dim BoxRejectionSNos As String
        Dim ConvertedAmount As Double
        Dim ordernofromapp As String
        Dim Essn As String
        Dim PcgriesNO As Integer
        Dim ExtraItem As Integer
        Dim totalGrossAmt, totalTax, totalDisc As Double
        Dim defaultcashcredit As Integer
        Dim cashcreditFalg As Object
        Dim isMultiDiscount As Object
        Dim negativebilling As Object
        Dim localParty_lock As Object
        Dim fnrate As Object
        Dim asq As Object
        Dim asitemamount As Object
        Dim grossamt As Object
        Dim fndQty As Object
        Dim taxcaluction As Object
        Dim extraDiscAmt As Object
        Dim exciseAmt As Object
        Dim localExpdate As Object
        Dim netrate, NetAmount As Object
        Dim fnqty, fnstockqty As Object
        Dim Arr As Object
        Dim arrstr, rscalamtnew As Object
        Dim scheme As Object
        Dim Caption As Object
        Dim fninserqty, fnfreeqty, fnRemainQty As Object
        Dim TotSetOfSchemeApplied, TotFreeQtyInKindScheme As Object
        Dim _qty1, _qty2, schemeSetQty, remainQty As Object
        Dim fnTaxAmt As Object
        Dim saletax As Object
        Dim Localdeduct As Object
        Dim asGetDisc, asDiscValue, asdiscValue1, asdiscValue2, asRSDisc As Object
        Dim Arr1 As String
        Dim counter, stockIdx As Integer
        Dim localPNo1, localBatchNo, localMRP As String
        Dim localqty, localfreeqty As Double
        Dim localgrossamt, localDiscPer, localdiscamt, localtaxper, localtaxamt, localdiscount, localscheme As String
        Dim localnetrate, localNetAmount, localexcise, localdiscrs, localrscalamt, localextradisc As String
        Dim massage, fngrossrate As String
        Dim SaleRateInclusiveOrExclusiveVat As String
        Dim sSql As String = ""
        Dim asmsg1 As String = ""
        Dim _BatchNo As String = ""
        Dim tbl3 As New DataTable
        Dim tblparameter As New DataTable
        tblparameter = asFillDataTable("select * from parameter", asCon)
        ' AutoSchemeSaleFrom selects the scheme source. 2 uses the party-product scheme; otherwise
        ' the stock row's scheme text is used, and in mode 1 it is copied onto the line.
        Dim orderByMinDate As Object = tblparameter.Rows(0)("AutoSchemeSaleFrom")
        Dim nearexpirydays As Object = tblparameter.Rows(0)("nearexpirydays")
        If tblparameter.Rows(0)("negativebilling") = True Then
            negativebilling = 1
        Else
            negativebilling = 0
        End If
        If tblparameter.Rows(0)("multidiscount") = True Then
            isMultiDiscount = 1
        Else
            isMultiDiscount = 0
        End If
        defaultcashcredit = 0
        ' 1 means cash by default and 2 means credit. This picks the discount column and whether a
        ' cash receipt is posted.
        defaultcashcredit = as_GetValue("select iif(defaultcashcredit=true,1,2) as tot from parameter", asCon)
        asMsg = ""
        Dim Arrfpc() As String = Split(asPartyCode, ",")
        Mil = New belteRel.Main
        For i = 0 To Arrfpc.Length - 1
            asParty = 0
            Essn = ""
            Essn = Arrfpc(i)
            sSql = "select * from orderin where sno =" & Val(Essn)
            tbl3 = asFillDataTable(sSql, asCon)
            PcgriesNO = 0
            invno = ""
            assno = ""
            myseriesname = ""
            tblBillBy = "sale"
            tblMast = "saledetail"
            invSno = 0

            ' One new invoice number is drawn per order. If nothing is billed, it is handed back
            ' through JK_RejectSale further down.
            myseriesname = Mil.pmsGenerateInvoiceNoString(asCon.ConnectionString, asCon2.ConnectionString, seriesName, asInvDate, "123456")

            ' The numeric part is the generated string minus the series name. For example, series
            ' "A" and "A125" give 125. A non-numeric remainder fails the conversion to Long.
            invSno = myseriesname.Replace(seriesName, "")
            invno = seriesName
            assno = invSno.ToString()

            ' invdate is today, not asInvDate, and is only used in the negative-billing expiry
            ' filters.
            invdate = Now.Date

            BoxRejectionSNos = ""
            targetSNo = ""
            j = 0

            totalGrossAmt = 0
            totalTax = 0
            totalDisc = 0
            asPartyNetAmount = 0
            rounded = 0
            maxRowIdx = 0
            ExtraItem = 0
            existmaxSNo = ""

            For j = 0 To tbl3.Rows.Count - 1
                If j = 0 Then
                    asParty = tbl3.Rows(j).Item("pcode")
                End If
                If targetSNo = "" Or targetSNo <> tbl3.Rows(j).Item("sno").ToString Then
                    If BoxRejectionSNos = "" Then
                        BoxRejectionSNos = tbl3.Rows(j).Item("sno")
                    Else
                        BoxRejectionSNos = BoxRejectionSNos & "," & tbl3.Rows(j).Item("sno")
                    End If
                End If
                existmaxSNo = tbl3.Rows(j).Item("sno")
                ' The comma list was already split into Arrfpc, so reusing asPartyCode to hold the
                ' party code does not disturb the outer loop. From here on it is the party code
                ' passed to SaleRateInclusiveRateSale.
                asPartyCode = 0
                asPartyCode = asParty

                tblx = New DataTable

                ' -1 takes every open line. 1 takes products whose gstProdCategory is 0, 1 or null
                ' (including no product match). 2 takes categories 2 and 3. Only lines with
                ' quantity above releaseqty are read.
                If CatType = -1 Then
                    sSql = "Select orderindetail.* from orderindetail where orderindetail.sno=" & tbl3.Rows(j).Item("sno") & " AND quantity>releaseqty"
                ElseIf CatType = 1 Then
                    sSql = "Select orderindetail.* from orderindetail left join product on orderindetail.pno1=product.pno1 where orderindetail.sno=" & tbl3.Rows(j).Item("sno") & " AND orderindetail.quantity>orderindetail.releaseqty and iif(Product.gstProdCategory is null,0,Product.gstProdCategory) in (1,0)"
                ElseIf CatType = 2 Then
                    sSql = "Select orderindetail.* from orderindetail left join product on orderindetail.pno1=product.pno1 where orderindetail.sno=" & tbl3.Rows(j).Item("sno") & " AND orderindetail.quantity>orderindetail.releaseqty and Product.gstProdCategory in (2,3)"
                End If
                tblx = asFillDataTable(sSql, asCon)
                l = 0

                For k = 0 To tblx.Rows.Count - 1
                    asPNo1 = "0"

                    asPNo1 = tblx.Rows(k).Item("pno1")
                    fnrate = tblx.Rows(k).Item("rate")
                    ' asq is the open quantity. For example, 10 ordered with 4 released leaves 6.
                    asq = tblx.Rows(k).Item("QUANTITY") - tblx.Rows(k).Item("ReleaseQty")

                    _BatchNo = tblx.Rows(k).Item("batchno").ToString
                    Localdeduct = 0
                    rsdiscper = 0
                    maxDiscPer = 0
                    maxDiscPer2 = 0
                    maxRSDiscPer = 0
                    extraDisc = 0
                    Caption = ""

                    Dim sResult As Collections.IDictionary
                    sResult = DiscountMasterDistribution_ReturnVal(asCon, tbl3.Rows(j).Item("pcode"), tblx.Rows(k).Item("pno1"))
                    Dim l3 As Integer
                    l3 = 0
                    ' Cash default uses "dis" and credit uses "dis1". Multi-discount below
                    ' overrides both.
                    If defaultcashcredit = 1 Then
                        asGetDisc = sResult("dis")
                    Else
                        asGetDisc = sResult("dis1")
                    End If

                    asDiscValue = Val(sResult("dis"))
                    asdiscValue1 = Val(sResult("dis1"))
                    asdiscValue2 = Val(sResult("dis2"))

                    asRSDisc = Val(sResult("rsdis"))
                    l3 = 0

                    Arr1 = ""

                    Dim ss As String = ""

                    If tblparameter.Rows(0)("multidiscount") = True Then

                        ' maxDiscPer and maxDiscPer2 are 0 here, so the text is just "dis1+dis2",
                        ' e.g. "5+2". It is also kept in Arr1 for the discount column.
                        ss = (Val(maxDiscPer) + Val(asdiscValue1)) & "+" & (Val(maxDiscPer2) + Val(asdiscValue2))
                        Arr1 = ss
                        asGetDisc = MultiDisc(ss)
                    End If

                    Dim dt1 As New DataTable

                    ' Expired stock is left out, while stock with no expiry date still qualifies.
                    ' Without a batch, rows come oldest entdate first.
                    If _BatchNo.Trim <> "" Then
                        If negativebilling = 0 Then
                            sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "' And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "' And ExpDate is Null"

                        ElseIf cashcreditFalg = 1 Then
                            If tblparameter.Rows(0)("negativebilling") = False Then
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "' And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And Quantity > (0) And ExpDate is Null"
                            Else
                                sSql = "Select * From Stock Where (Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "'  And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(asPNo1) & ") and batchno='" & Replace(_BatchNo, "'", "''") & "'  And ExpDate is Null)"
                            End If

                        Else
                            If tblparameter.Rows(0)("negativebilling") = False Then
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "' And Quantity >= (" & Val(asq) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And Quantity >= (" & Val(asq) & ") And ExpDate Is Null"

                            Else
                                sSql = "Select * From Stock Where (Pno1 = (" & Val(asPNo1) & ") And batchno='" & Replace(_BatchNo, "'", "''") & "' And ExpDate > #" & Format(invdate, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(asPNo1) & ") and batchno='" & Replace(_BatchNo, "'", "''") & "' And ExpDate Is Null)"
                            End If
                        End If
                    Else
                        If negativebilling = 0 Then
                            sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And ExpDate is Null Order BY entdate"
                        ElseIf cashcreditFalg = 1 Then
                            If tblparameter.Rows(0)("negativebilling") = False Then
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And Quantity > (0) And ExpDate is Null Order BY entdate"
                            Else
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And Quantity > (0) And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") " & "" & " And ExpDate is Null Order BY entdate"
                            End If
                        Else
                            If tblparameter.Rows(0)("negativebilling") = False Then
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And Quantity >= (" & Val(asq) & ") And ExpDate > #" & Format(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And Quantity >= (" & Val(asq) & ") And ExpDate Is Null Order BY entdate"
                            Else
                                sSql = "Select * From Stock Where Pno1 = (" & Val(asPNo1) & ") And ExpDate > #" & Format(invdate, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asPNo1) & ") And ExpDate Is Null Order BY entdate"
                            End If
                        End If
                    End If

                    saletax = CStr(as_GetValue("select saletax from product where pno1=" & asPNo1, asCon))

                    dt1 = asFillDataTable(sSql, asCon)
                    fndQty = dt1.Rows.Count
                    ' If no stock row matches, nothing is written for this order line.
                    If fndQty > 0 Then
                        l = 0
                        counter = 0
                        For stockIdx = 0 To dt1.Rows.Count - 1

                            fnqty = dt1.Rows(stockIdx).Item("Quantity")
                            ' With negative billing on, a zero or negative stock quantity q
                            ' becomes -q+1 so the batch still passes the > 0 check below. For
                            ' example, -3 becomes 4 and 0 becomes 1.
                            If negativebilling = 1 Then
                                If Val(fnqty) <= 0 Then

                                    fnqty = Val(fnqty) * -1 + 1
                                End If
                            End If

                            ' With negative billing off, a negative quantity is made positive and
                            ' anything below the open quantity is raised to asq. So a matching
                            ' batch is never skipped for low stock; stock may go below zero.
                            If negativebilling = 0 Then

                                If Val(fnqty) < 0 Then
                                    fnqty = Val(fnqty) * -1 + 1
                                End If


                                If Val(fnqty) < asq Then
                                    fnqty = asq
                                End If
                            End If


                            If Val(fnqty) = 0 AndAlso negativebilling = 0 Then

                                fnqty = asq

                            End If


                            If Val(fnqty) > 0 Then
                                ' A zero order rate falls back to the stock sale rate, and to 0 if
                                ' that is null.
                                If fnrate = 0 Then
                                    fnrate = Format(IIf(IsDBNull(dt1.Rows(stockIdx).Item("Salerate")) = True, 0, dt1.Rows(stockIdx).Item("Salerate")), "########0.00")
                                End If

                                localPNo1 = ""
                                localBatchNo = ""
                                localMRP = ""
                                fngrossrate = ""
                                localqty = 0
                                localfreeqty = 0
                                localgrossamt = "0"
                                localDiscPer = "0"
                                localdiscamt = "0"
                                localtaxper = ""
                                localtaxamt = "0"
                                localdiscount = ""
                                localscheme = ""
                                localnetrate = "0"
                                localNetAmount = "0"
                                localexcise = "0"
                                localdiscrs = "0"
                                localrscalamt = "0"
                                localextradisc = "0"

                                localPNo1 = Val(asPNo1)
                                localBatchNo = dt1.Rows(stockIdx).Item("Batchno")
                                localMRP = Format(dt1.Rows(stockIdx).Item("mrp"), "########0.00")
                                localExpdate = Format(dt1.Rows(stockIdx).Item("mrp"), "########0.00")
                                SaleRateInclusiveOrExclusiveVat = ""
                                SaleRateInclusiveOrExclusiveVat = SaleRateInclusiveRateSale(saletax, fnrate, localPNo1, localBatchNo, asPartyCode, Val(localMRP), asCon, tblparameter.Rows(0)("decimalupto"))

                                ' The inclusive/exclusive rate replaces the order rate only when
                                ' it is positive.
                                If Val(SaleRateInclusiveOrExclusiveVat) > 0 Then
                                    fnrate = Val(SaleRateInclusiveOrExclusiveVat)
                                End If
                                ' The rate is rounded to the decimalupto places from parameter.
                                massage = as_DecimalUpto24Num(Val(fnrate), tblparameter.Rows(0)("decimalupto"))
                                fngrossrate = massage
                                If negativebilling = 0 Then

                                    If dt1.Rows(stockIdx).Item("Quantity") > 0 Then

                                        fnstockqty = dt1.Rows(stockIdx).Item("Quantity")
                                        If Val(fnstockqty) < asq Then
                                            fnstockqty = asq
                                        End If
                                    Else
                                        fnstockqty = asq
                                    End If

                                    fQty = Val(asq) - Val(Localdeduct)

                                    ' fnstockqty is never below asq here, and Localdeduct is 0 on
                                    ' the first batch, so this takes fQty = asq. fnRemainQty 5
                                    ' then stops the batch loop after that one row.
                                    If Val(fnstockqty) < Val(fQty) Then
                                        fninserqty = fnstockqty
                                        fnRemainQty = 0
                                    Else
                                        fninserqty = fQty
                                        fnRemainQty = 5
                                    End If
                                    fninserqty = Format(Val(fninserqty), "########0.00##")
                                    fninserqty = Val(fninserqty)
                                    fnfreeqty = 0

                                Else
                                    fninserqty = Format(Val(asq), "########0.00##")
                                    fninserqty = Val(fninserqty)
                                    fnfreeqty = 0
                                    fnRemainQty = 5
                                End If
                                ' Localdeduct is the quantity already billed for this order line
                                ' across batches. It restarts at 0 for each line.
                                Localdeduct = Val(Localdeduct) + Val(fninserqty)

                                If orderByMinDate = 2 Then
                                    scheme = Sk_PartyProductScheme(asCon, asParty, asPNo1, fninserqty, Now.Date, 0, 0)
                                Else
                                    scheme = IIf(IsDBNull(dt1.Rows(stockIdx).Item("Scheme")) = True, "", dt1.Rows(stockIdx).Item("Scheme"))
                                End If


                                If LTrim(RTrim(scheme)) <> "" Then

                                    If orderByMinDate = 2 Then
                                        ' Party scheme mode: the free part is
                                        ' scheme/(qty+scheme)*100, truncated, and it is taken out
                                        ' of the billed quantity. For example, scheme 2 and qty 18
                                        ' give Fix(10) = 10 free and 8 billed, still 18 in total.
                                        fnfreeqty = ((Val(scheme) / (Val(fninserqty) + Val(scheme))) * 100)
                                        fnfreeqty = Fix(Val(fnfreeqty))
                                        fninserqty = Val(fninserqty) - Val(fnfreeqty)
                                    Else
                                        If scheme <> "0" And scheme <> "" Then

                                            ' Stock scheme text is "buy+free". For "10+2" and qty
                                            ' 25: the set is 12, Fix(25/12) = 2 sets, free = 4,
                                            ' buy = 20, and the leftover 1 is added to buy. That
                                            ' bills 21 and gives 4 free, 25 in total. It applies
                                            ' only when qty exceeds the buy part.
                                            Arr = Split(scheme, "+")
                                            arrstr = Val(Arr(0))
                                            rscalamtnew = Val(Arr(1))
                                            If Val(fninserqty) > Val(arrstr) Then
                                                TotSetOfSchemeApplied = Val(arrstr) + Val(rscalamtnew)
                                                TotFreeQtyInKindScheme = (Val(fninserqty) / Val(TotSetOfSchemeApplied))


                                                TotFreeQtyInKindScheme = Fix(Val(TotFreeQtyInKindScheme))


                                                _qty1 = (Val(arrstr) * Val(TotFreeQtyInKindScheme))


                                                _qty2 = (Val(rscalamtnew) * Val(TotFreeQtyInKindScheme))

                                                schemeSetQty = (Val(_qty1) + Val(_qty2))
                                                remainQty = Val(fninserqty) - Val(schemeSetQty)


                                                _qty1 = (Val(_qty1) + Val(remainQty))



                                                fninserqty = Val(_qty1)

                                                fnfreeqty = Val(_qty2)

                                            End If
                                        End If
                                    End If
                                End If

                                localqty = Val(fninserqty)
                                localfreeqty = Val(fnfreeqty)

                                ' Gross is charged only on billed units, not free ones, at the
                                ' rounded rate. For example, 21 x 12.50 = 262.50.
                                grossamt = Val(fninserqty) * Val(fngrossrate)
                                grossamt = Format(Val(grossamt), "########0.00")
                                asitemamount = asitemamount + grossamt
                                localgrossamt = Format(Val(grossamt), "########0.00")
                                ' The discount is a percentage of gross. For example, 200 at 5
                                ' gives 10.00. This same amount feeds totalDisc and the discount
                                ' column.
                                taxcaluction = Val(grossamt) * Val(asGetDisc) / 100
                                taxcaluction = Format(Val(taxcaluction), "########0.00")
                                localDiscPer = Format(Val(asGetDisc), "########0.00")
                                taxcaluction = Format(Val(taxcaluction), "########0.00")
                                localdiscamt = Format(Val(taxcaluction), "########0.00")
                                localtaxper = saletax

                                If isMultiDiscount = 1 Then
                                    localdiscount = Arr1
                                Else
                                    localdiscount = " "
                                End If

                                'Vat Calculation
                                fnTaxAmt = TaxCal(fngrossrate, localMRP, fninserqty, fnfreeqty, asGetDisc, saletax, 0, 0, 0, 0, asCon)
                                fnTaxAmt = Format(Val(fnTaxAmt), "########0.00")
                                localtaxamt = Format(Val(fnTaxAmt), "########0.00")

                                'Vat Calculation


                                If orderByMinDate = 1 Then
                                    localscheme = scheme
                                Else
                                    localscheme = " "
                                End If
                                localexcise = Format(Val(exciseAmt), "########0.00")
                                maxRSDiscPerAmt = Val(maxRSDiscPer) * Val(fninserqty)
                                localdiscrs = Format(Val(maxRSDiscPer), "########0.00")
                                localrscalamt = Format(Val(maxRSDiscPerAmt), "########0.00")
                                localextradisc = Format(Val(extraDiscAmt), "########0.00")
                                netrate = 0
                                NetAmount = 0
                                ' The net rate spreads the net amount over billed plus free units.
                                ' For example, gross 200 + tax 18 - discount 10 = 208 over 10 + 2
                                ' units gives 17.33.
                                netrate = (Val(grossamt) + Val(localtaxamt) - (Val(localdiscamt) + Val(localrscalamt) + Val(localextradisc))) / (Val(localqty) + Val(localfreeqty))
                                localnetrate = Format(Val(netrate), "########0.00")
                                NetAmount = Val(grossamt) + Val(localtaxamt) - (Val(localdiscamt) + Val(localrscalamt) + Val(localextradisc))
                                localNetAmount = Format(Val(NetAmount), "########0.00")

                                ' productpos restarts at 1 for each order line, since counter is
                                ' reset per line.
                                counter = counter + 1

                                totalGrossAmt = totalGrossAmt + Val(grossamt)
                                totalTax = totalTax + Val(fnTaxAmt)
                                totalDisc = totalDisc + Val(taxcaluction)

                                sSql = "insert into " & tblMast & " (invno,pno1,batchno,quantity,freequantity,taxper,tax,rate,mrp,amount,netrate,NETAMOUNT,scheme,type,excise," _
                                    & " discountrs,rscalamt,rscalamtdis,productpos,orderno,discount,discountper) values('" _
                                    & Replace(myseriesname, "'", "''") & "'," & (localPNo1) & ",'" & Replace(localBatchNo, "'", "''") & "'," _
                                    & (localqty) & "," _
                                    & (localfreeqty) & ",'" _
                                    & Replace(localtaxper, "'", "''") & "'," & (localtaxamt) & "," _
                                    & (fngrossrate) & "," & (localMRP) & "," & (grossamt) & "," & (localnetrate) & "," & (localNetAmount) & ",'" & Replace(localscheme, "'", "''") & "','SALE'," & (localexcise) & "," & (localdiscrs) & "," & (localrscalamt) & "," _
                                    & (localdiscrs) & "," & (counter) & "," & tbl3.Rows(j).Item("sno") & "," & (localdiscamt) & "," & (localDiscPer) & ")"

                                asRunInsertUpdateQuery(sSql, asCon)
                                maxRowIdx = maxRowIdx + 1
                                ' Stock drops by billed plus free quantity (21 + 4 = 25 in the
                                ' scheme example) and may go negative.
                                sSql = "UPDATE STOCK SET QUANTITY=QUANTITY- " & localqty + localfreeqty & " WHERE BATCHNO='" & Replace(localBatchNo, "'", "''") & "' AND PNO1=" & localPNo1
                                asRunInsertUpdateQuery(sSql, asCon)
                                ' releaseqty rises by the same total. A line leaves the
                                ' quantity>releaseqty filter once fully released. Every line of
                                ' this order with the same pno1 is updated.
                                sSql = "update orderindetail set releaseqty=releaseqty+" & (localqty + localfreeqty).ToString & " where sno=" & tbl3.Rows(j).Item("sno") & " and pno1=" & localPNo1
                                asRunInsertUpdateQuery(sSql, asCon)
                                ' Totals are rounded to a whole amount after every line, so the
                                ' last pass gives the invoice figure. For example, 208.40 gives
                                ' Fix 208; 208.5 exceeds 208.40, so it stays 208 and rounded is
                                ' -0.40. 208.60 gives 209 and +0.40. Exactly x.50 rounds up.
                                asPartyNetAmount = totalGrossAmt + totalTax - totalDisc
                                asNetAmount = Format(asPartyNetAmount, "#######0.00")
                                roundval = Fix(Val(Format(asPartyNetAmount, "#######0.00")))
                                roundval = roundval + 0.5
                                If Val(roundval) > asPartyNetAmount Then
                                    roundval = roundval - 0.5
                                Else
                                    roundval = roundval + 0.5
                                End If
                                asPartyNetAmount = Val(roundval)

                                rounded = Val(roundval) - Val(asNetAmount)
                                rounded = Val(Format(rounded, "########0.00"))

                                ' ExtraItem counts written invoice lines. Zero means nothing was
                                ' billed, and the invoice number is rejected instead of saved.
                                ExtraItem = ExtraItem + 1

                                ' A non-zero fnRemainQty means the order line is fully billed, so
                                ' no further batches are taken. With 0 the loop moves on to the
                                ' next stock row.
                                If Val(fnRemainQty) > 0 Then
                                    Exit For
                                End If
                            Else
                                l = l + 1
                            End If
                        Next
                    End If
                Next

                If l > 0 Then
                    sSql = "update orderin set WebToSale=true where sno=" & tbl3.Rows(j).Item("sno")
                    asRunInsertUpdateQuery(sSql, asCon)
                End If

            Next

            ConvertedAmount = 0
            If ExtraItem > 0 Then
                ' Receipt entries are posted only for cash-default sales.
                If defaultcashcredit = 1 Then
                    mnoMN = ""
                    tblmoneyexist = 0
                    tblmoneyexist = as_GetValue("SELECT COUNT(*) AS TOT FROM [MONEY]", asCon)

                    If tblmoneyexist > 0 Then
                        ' The next receipt number is the highest numeric mno plus 1. An empty
                        ' table, or a result of 0, gives "1".
                        mnoMN = as_GetValue("select max(val(mno))+1 as tot from [money]", asCon)
                    End If


                    If Val(mnoMN) = 0 Then
                        mnoMN = "1"
                    End If
                    Crt1 = 0
                    OldDebit1 = 0
                    drt = 0
                    crt = 0
                    sSql = "Select debit from party where pcode=1"
                    OldDebit1 = as_GetValue(sSql, asCon)

                    sSql = "Select credit from party where pcode=" & (asParty)
                    Crt1 = as_GetValue(sSql, asCon)

                    drt = Crt1

                    crt = OldDebit1

                    sSql = "Update party set credit=" & drt.ToString() & " where pcode=" & (asParty)
                    asRunInsertUpdateQuery(sSql, asCon)
                    sSql = "Update party set debit=" & crt.ToString() & " where pcode=1"
                    asRunInsertUpdateQuery(sSql, asCon)

                    ' The party's credit entry pays and adjusts the full rounded net amount.
                    sSql = "insert into moneydetail(mno,acctype,pcode,cramount,mdate,padjustment,paid)values('" & (mnoMN) & "','Cr'," & (asParty) & "," & (asPartyNetAmount) & ",#" & Format(asInvDate, "MM/dd/yyyy") & "#," & (asPartyNetAmount) & "," & (asPartyNetAmount) & ")"
                    asRunInsertUpdateQuery(sSql, asCon)

                    sSql = ""

                    sSql = "Update party set credit=credit+" & (asPartyNetAmount) & " where pcode=" & (asParty)
                    asRunInsertUpdateQuery(sSql, asCon)

                    sSql = ""


                    ' The matching debit goes to account pcode 1 under the same mno.
                    sSql = "insert into moneydetail(mno,acctype,pcode,dramount,mdate)values('" & (mnoMN) & "','Dr',1," & (asPartyNetAmount) & ",#" & Format(asInvDate, "MM/dd/yyyy") & "#)"


                    asRunInsertUpdateQuery(sSql, asCon)
                    sSql = ""


                    'updating value  for cash debitor
                    sSql = "Update party set debit=debit+" & (asPartyNetAmount) & " where pcode=1"
                    asRunInsertUpdateQuery(sSql, asCon)

                    sSql = ""
                    mstr = ""
                    mstr = as_GetValue("Select iif(moneyremarks is null,'',moneyremarks) as moneyremarks from [message]", asCon)
                    tblmon = 0
                    ' The receipt header is mode 'C' with two detail rows, and csno is the same as
                    ' mno.
                    sSql = "Insert into [money](mno, numberd,mop,mdate,noofitem,narration,SalesPersonNo,fromwhere,csno) values('" & mnoMN & "',0,'C',#" & Format(asInvDate, "MM/dd/yyyy") & "#,2,'" & Replace(mstr, "'", "''") & "',0,1," & mnoMN & ")"
                    asRunInsertUpdateQuery(sSql, asCon)

                    sSql = ""

                    ' Links the receipt number to this invoice number and amount.
                    sSql = "Insert into adjustvalue (orderby,type,fromno,tono,amount,totype)values(1,15,'" & (mnoMN) & "','" & Replace(myseriesname, "'", "''") & "'," & (asPartyNetAmount) & ",'Distribution')"
                    asRunInsertUpdateQuery(sSql, asCon)
                    sSql = ""

                    ' Only cash sales carry a paid amount onto the invoice header.
                    ConvertedAmount = asPartyNetAmount

                End If
                ordernofromapp = ""
                ' This is reached only when at least one line was billed, so tbl3 still holds the
                ' order rows and Rows(0) exists.
                ordernofromapp = IIf(IsDBNull(tbl3.Rows(0).Item("apporderno")) = True, "", tbl3.Rows(0).Item("apporderno"))

                sSql = ""
                ' GROSS receives the rounded net, TOTAL the sum of line gross, PAID the cash
                ' receipt (0 on credit), and INVOICETYPE the cash/credit flag 1 or 2.
                sSql = "INSERT INTO " & tblBillBy & " (INVNO,SERIESNAME,CSNO,INVDATE,INVTIME,PCODE,GROSS, NOITEM,PAID,TOTAL,REMARKS,INVOICETYPE,PRODWISETAX,PRODWISEDISCOUNT,ADDRESS1, ROUNDEDOFF,SALESPERSONNO,ORDERNO)VALUES('" & Replace(myseriesname, "'", "''") & "','" & Replace(invno, "'", "''") & "'," & (assno) & ",#" & Format(asInvDate, "MM/dd/yyyy") & "#,#" & Format(Now, "hh:mm tt") & "#," & (asParty) & "," & (asPartyNetAmount) & "," & (maxRowIdx.ToString()) & "," & (ConvertedAmount) & "," & (totalGrossAmt) & ",'CONVERTED FROM APP ORDER -" & Replace(ordernofromapp, "'", "''") & "'," & (defaultcashcredit) & "," & (totalTax) & "," & (totalDisc) & ",''," & (rounded) & ",0,'" & Replace(Essn, "'", "''") & "')"
                asRunInsertUpdateQuery(sSql, asCon)

                sSql = ""


                Mil.JK_AcceptSale(myseriesname)

                'Delete from XXX
                sSql = "DELETE * FROM XXX WHERE SNO='SALE" & Replace(myseriesname, "'", "''") & "'"
                ' Clears the XXX row keyed "SALE" plus the invoice number after the sale is
                ' accepted.
                asRunInsertUpdateQuery(sSql, asCon)
                sSql = ""

                PcgriesNO = PcgriesNO + 1
                Dim tblMaxInvDate1 As DataTable
                tblMaxInvDate1 = New DataTable
                sSql = "select * from invmaxno where itype='SALE' and iif(SeriesN is null,'',SeriesN)='" & Replace(invno, "'", "''") & "'"
                ' tbl3 is overwritten with the invmaxno row here. The order rows are reloaded at
                ' the start of the next order.
                tbl3 = asFillDataTable(sSql, asCon)
                Dim tblMaxInvDate_1 As Date = Nothing
                If tbl3.Rows.Count > 0 Then
                    tblMaxInvDate_1 = tbl3.Rows(0).Item("maxinvdate")
                    ' The series counter only moves forward. A backdated invoice earlier than the
                    ' stored max date leaves sno and maxinvdate unchanged.
                    If tblMaxInvDate_1 <= asInvDate Then
                        sSql = "Update invmaxno set sno='" & assno & "', MAXINVDATE=#" & Format(asInvDate, "MM/dd/yyyy") & "# where seriesn='" & Replace(invno, "'", "''") & "' and itype='SALE'"
                        asRunInsertUpdateQuery(sSql, asCon)
                    End If
                Else
                    ' This is the first invoice in this series, so the counter row is created.
                    sSql = "insert into invmaxno (itype,seriesn,sno,maxinvdate)values('SALE','" & Replace(invno, "'", "''") & "'," & assno & ",#" & Format(asInvDate, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(sSql, asCon)
                End If

                ' Messages accumulate across orders, e.g. "Order No: 12 --> A125, Order No: 13 -->
                ' A126". Rejected orders add nothing.
                If asMsg = "" Then
                    asMsg = "Order No: " & BoxRejectionSNos & " --> " & myseriesname
                Else
                    asMsg = asMsg & ", Order No: " & BoxRejectionSNos & " --> " & myseriesname
                End If
            Else
                ' With nothing billed, the XXX row is cleared and the number goes back through
                ' JK_RejectSale. No header, receipt or counter change is written.
                sSql = "DELETE * FROM XXX WHERE SNO='SALE" & Replace(myseriesname, "'", "''") & "'"
                asRunInsertUpdateQuery(sSql, asCon)
                sSql = ""
                Mil.JK_RejectSale(myseriesname)
            End If


        Next
        ' The caller's connection is closed here; asCon2 is left open.
        asCon.Close()

        asConvertOrderToSale_New = asMsg

    End Function
End Class
