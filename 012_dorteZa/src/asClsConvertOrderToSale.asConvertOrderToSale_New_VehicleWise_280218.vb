Imports belteRel.clsFillDatatableI
Imports belteRel.Main
Imports System.Web
Imports System.Web.HttpContext
Imports System.Math
Imports System.Data.OleDb

Imports Microsoft.VisualBasic

Partial Public Class asClsConvertOrderToSale


    Function asConvertOrderToSale_New_VehicleWise_280218(ByVal asPartyCode As String, ByVal asCon As System.Data.OleDb.OleDbConnection, ByVal asDate As Date, ByVal asInvDate As Date _
                                                         , ByVal seriesName As String, ByVal CatType As Integer, ByVal asCon2 As System.Data.OleDb.OleDbConnection) As String
        Dim astr As String = ""

        Dim asCheck As String = ""
        Dim dtSOrder As System.Data.DataTable
        Dim asvalue As Object
        Dim asBatchno As String = ""
        dtSOrder = New System.Data.DataTable
        Dim dtpara As System.Data.DataTable
        dtpara = New System.Data.DataTable
        ' The parameter table must have a row, since Rows(0) is read throughout.
        dtpara = asFillDataTable("select * from parameter", asCon)
        Dim autoSch As Object
        autoSch = dtpara.Rows(0).Item("AutoSchemeSaleFrom")

        Dim nearexpiry As Object
        nearexpiry = dtpara.Rows(0).Item("nearexpirydays")

        Dim asExpDay As Object
        ' negativebilling selects the stock queries and quantity rules that allow billing from
        ' zero or negative stock.
        If dtpara.Rows(0).Item("negativebilling") = True Then
            asExpDay = 1
        Else
            asExpDay = 0
        End If

        Dim asMultiDis As Object
        If dtpara.Rows(0).Item("multidiscount") = True Then
            asMultiDis = 1
        Else
            asMultiDis = 0
        End If

        Dim [cType] As Integer = 0
        [cType] = as_GetValue("select iif(defaultcashcredit=true,1,2) as tot from parameter", asCon)
        Dim asTemp As String = ""
        Dim AutoSchemeFrom As Object
        Dim asCustomerNo As Object
        Dim asVatRetAmount As Object
        Dim asnetamount As Object
        ' The input is a comma list of orderin.sno values, not party codes. Val keeps only numbers
        ' in the IN list, so "12,ab,7" becomes "12,0,7".
        Dim asPara As String() = Split(asPartyCode, ",")
        Dim asSnoList As String = ""
        For Each asSno As String In asPara
            If asSnoList <> "" Then asSnoList = asSnoList & ","
            asSnoList = asSnoList & Val(asSno)
        Next
        Dim sMain As New belteRel.Main
        Dim dtOrderno As New DataTable
        ' One invoice is built per distinct customer and vehicle pair among the selected orders on
        ' asDate.
        astr = "Select distinct orderin.pcode, orderindetail.vehicleno from orderin inner join orderindetail on orderin.sno=orderindetail.sno where orderin.date =#" & Format$(asDate, "MM/dd/yyyy") & "#  and orderin.sno in (" & asSnoList & ") "
        dtOrderno = asFillDataTable(astr, asCon)
        For io As Integer = 0 To dtOrderno.Rows.Count - 1
            Dim vPCode As Long = 0
            Dim vPartyCode As String = ""
            vPartyCode = dtOrderno.Rows(io).Item("pcode")
            vPCode = dtOrderno.Rows(io).Item("pcode")
            asCustomerNo = vPCode
            ' This loads every order of the customer on asDate, not only the selected ones.
            astr = "select * from orderin where pcode =" & vPartyCode & " and date=#" & Format$(asDate, "MM/dd/yyyy") & "#"
            dtSOrder = asFillDataTable(astr, asCon)
            Dim cnt As Integer = 0
            Dim asSerial As String = ""
            Dim asInv As String = ""
            Dim saveinvno As String = ""
            Dim invtype As String = "sale"
            Dim invdtl As String = "saledetail"
            Dim actInv As Long = 0
            ' The number is reserved before it is known whether any line qualifies. It is accepted
            ' after the header is written, or rejected in the Else branch when no line was billed.
            saveinvno = sMain.pmsGenerateInvoiceNoString(asCon.ConnectionString, asCon2.ConnectionString, seriesName, asInvDate, "123456")
            ' This strips the series prefix to get the numeric part, so "S105" with series "S"
            ' gives 105. The remainder must be numeric to fit a Long.
            actInv = saveinvno.Replace(seriesName, "")
            asSerial = seriesName
            asInv = actInv.ToString
            Dim asNow As Object = Now.Date
            Dim asTime As String = ""
            Dim asConvertFrom As String = ""
            Dim asOrdRow As Integer = 0
            Dim asGross As Double = 0
            Dim asTaxTotal As Double = 0
            Dim asDiscTotal As Double = 0
            Dim asTotal As Double = 0
            Dim asRoundOff As Double = 0
            Dim asNoItem As Integer = 0
            Dim ascnt As Integer = 0
            Dim asPrdRemarks As String = ""
            Dim asNett As Object
            Dim asTotalFmt As Object
            Dim ascheme As Object
            Dim asvatamount As Object
            Dim asNetRateTmp As Object

            ' The parameter is reused to hold the current customer code for
            ' SaleRateInclusiveRateSale. The order list was already copied into asSnoList.
            asPartyCode = 0
            asPartyCode = vPCode
            Dim dtsaletmp As New DataTable
            If CatType = -1 Then
                astr = "Select orderindetail.* from orderin inner join orderindetail on orderin.sno=orderindetail.sno " & _
                          " where orderin.pcode=" & vPartyCode & " AND orderindetail.vehicleno=" & Val(dtOrderno.Rows(io).Item("vehicleno")) & " and quantity>releaseqty  " & _
                          " and orderin.[date]=#" & Format$(asDate, "MM/dd/yyyy") & "# and orderin.sno in (" & asSnoList & ")"
            ElseIf CatType = 1 Then
                ' The left join turns a product without a category, or with no product row, into
                ' category 0, which is included here.
                astr = "Select orderindetail.* from ((orderin inner join orderindetail on orderin.sno=orderindetail.sno) " & _
                         " left join product on orderindetail.pno1=product.pno1) " & _
                          " where orderin.pcode=" & vPartyCode & " and orderindetail.vehicleno=" & Val(dtOrderno.Rows(io).Item("vehicleno")) & " AND orderindetail.quantity>orderindetail.releaseqty and " & _
                             " iif(Product.gstProdCategory is null,0,Product.gstProdCategory) in (1,0) " & _
                         " and orderin.[date]=#" & Format$(asDate, "MM/dd/yyyy") & "# and orderin.sno in (" & asSnoList & ")"
            ElseIf CatType = 2 Then
                ' Category must be 2 or 3. Lines whose product has no category, or no product row,
                ' are left out.
                astr = "Select orderindetail.* from ((orderin inner join orderindetail on orderin.sno=orderindetail.sno) " & _
                         " left join product on orderindetail.pno1=product.pno1) " & _
                          " where orderin.pcode=" & vPartyCode & " and orderindetail.vehicleno=" & Val(dtOrderno.Rows(io).Item("vehicleno")) & " AND orderindetail.quantity>orderindetail.releaseqty and " & _
                             "Product.gstProdCategory in (2,3) " & _
                         "  and orderin.[date]=#" & Format$(asDate, "MM/dd/yyyy") & "# and orderin.sno in (" & asSnoList & ")"
            End If
            dtsaletmp = asFillDataTable(astr, asCon)

            Dim acnt As Integer = 0
            Dim asPos As Integer

            For aprod As Integer = 0 To dtsaletmp.Rows.Count - 1

                Dim asprodno As String = "0"
                Dim asprice As Object
                asprodno = dtsaletmp.Rows(aprod).Item("pno1")
                asprice = dtsaletmp.Rows(aprod).Item("rate")
                Dim asreqty As Object
                ' This is the still-open quantity. The query keeps only lines where it is above
                ' zero.
                asreqty = dtsaletmp.Rows(aprod).Item("QUANTITY") - dtsaletmp.Rows(aprod).Item("ReleaseQty")
                asBatchno = dtsaletmp.Rows(aprod).Item("batchno").ToString

                Dim rsCalAmt As Object = 0
                Dim asScheme_Free_Bal As Object = 0
                Dim billBal As Object = 0
                Dim billBal1 As Object = 0
                Dim asDisQty As Object = 0
                Dim asSaleQty As Object = 0
                Dim MDiscount As Object = ""
                Dim asDiscQty As Object
                Dim dis As Object
                Dim dis1 As Object
                Dim dis2 As Object
                Dim rsdis As Object
                Dim asDisVal As Object
                Dim hst As System.Collections.IDictionary

                Dim asStck As Integer


                hst = DiscountMasterDistribution_ReturnVal(asCon, vPCode, dtsaletmp.Rows(aprod).Item("pno1"))
                asStck = 0
                ' [cType] is 1 when defaultcashcredit is true, and then the first discount field
                ' applies. Otherwise dis1 applies.
                If [cType] = 1 Then
                    asDisVal = hst("dis")
                Else
                    asDisVal = hst("dis1")
                End If

                dis = Val(hst("dis"))
                dis1 = Val(hst("dis1"))
                dis2 = Val(hst("dis2"))
                rsdis = Val(hst("rsdis"))
                asStck = 0
                Dim dissaletmp As String = ""
                Dim Dissaletmp1 As String = ""
                If dtpara.Rows(0).Item("multidiscount") = True Then

                    ' billBal and billBal1 are always 0 here, so with discounts 5 and 2 the string
                    ' is "5+2".
                    Dissaletmp1 = Val(billBal) + Val(dis1) & "+" & Val(billBal1) + Val(dis2)
                    dissaletmp = Dissaletmp1
                    asDisVal = MultiDisc(Dissaletmp1)
                End If
                Dim dtStock As New DataTable

                If asBatchno.Trim <> "" Then
                    If asExpDay = 0 Then
                        ' The parentheses keep the batch number in both the unexpired and the
                        ' no-expiry branch.
                        astr = "Select * From Stock Where (Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "' And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "' And ExpDate is Null)"
                    Else
                        If AutoSchemeFrom = 1 Then
                            If dtpara.Rows(0).Item("negativebilling") = False Then
                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "' And Quantity > (0) And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") And Quantity > (0) And ExpDate is Null"
                            Else
                                ' The parentheses keep the batch number in both the unexpired and
                                ' the no-expiry branch.
                                astr = "Select * From Stock Where (Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "'  And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(asprodno) & ") and batchno='" & asSqlText(asBatchno) & "'  And ExpDate is Null)"
                            End If
                        Else
                            If dtpara.Rows(0).Item("negativebilling") = False Then
                                ' Only batches that can cover the whole open quantity qualify when
                                ' billing below zero is not allowed.
                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "' And Quantity >= (" & Val(asreqty) & ") And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") And Quantity >= (" & Val(asreqty) & ") And ExpDate Is Null"
                            Else

                                astr = "Select * From Stock Where (Pno1 = (" & Val(asprodno) & ") And batchno='" & asSqlText(asBatchno) & "' And ExpDate > #" & Format(asNow, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(asprodno) & ") and batchno='" & asSqlText(asBatchno) & "' And ExpDate Is Null)"
                            End If
                        End If
                    End If
                Else
                    If asExpDay = 0 Then
                        ' When no batch was ordered, the oldest entdate comes first, so stock is
                        ' taken in order of entry.
                        astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") And ExpDate is Null Order BY entdate"
                    Else
                        If AutoSchemeFrom = 1 Then
                            If dtpara.Rows(0).Item("negativebilling") = False Then
                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And Quantity > (0) And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") And Quantity > (0) And ExpDate is Null Order BY entdate"
                            Else
                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And Quantity > (0) And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") " & _
                                        " And ExpDate is Null Order BY entdate"
                            End If
                        Else
                            If dtpara.Rows(0).Item("negativebilling") = False Then

                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And Quantity >= (" & Val(asreqty) & ") And ExpDate > #" & Format$(Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(asprodno) & ") " & _
                                           "And Quantity >= (" & Val(asreqty) & ") And ExpDate Is Null Order BY entdate"
                            Else
                                astr = "Select * From Stock Where Pno1 = (" & Val(asprodno) & ") And ExpDate > #" & Format(asNow, "MM/dd/yyyy") & "#" & _
                                    " Or Pno1 = (" & Val(asprodno) & ") And ExpDate Is Null Order BY entdate"
                            End If
                        End If
                    End If
                End If
                Dim astax As Object

                ' The product's sale tax is stored as text in taxper and passed to the rate and
                ' tax calculations.
                astax = CStr(as_GetValue("select saletax from product where pno1=" & asprodno, asCon))
                dtStock = asFillDataTable(astr, asCon)

                Dim asRowCount As Object = dtStock.Rows.Count
                If asRowCount > 0 Then
                    acnt = 0
                    asPos = 0
                    For i As Integer = 0 To dtStock.Rows.Count - 1


                        Dim asQty As Object
                        asQty = dtStock.Rows(i).Item("Quantity")
                        If asExpDay = 1 Then
                            If Val(asQty) <= 0 Then
                                ' Zero or negative stock becomes positive here (-3 becomes 4, 0
                                ' becomes 1). Every row therefore passes the check below. The
                                ' whole open quantity is then billed from the first stock row.
                                asQty = Val(asQty) * -1 + 1
                            End If
                        End If

                        If asExpDay = 0 Then
                            If Val(asQty) < 0 Then
                                asQty = Val(asQty) * -1 + 1
                            End If

                            ' A batch that holds less than the open quantity is treated as if it
                            ' held all of it. For example, stock of 2 against 5 open is treated as
                            ' 5, so the order line is filled from one batch.
                            If Val(asQty) < asreqty Then

                                asQty = asreqty
                            End If
                        End If

                        If Val(asQty) = 0 AndAlso asExpDay = 0 Then
                            asQty = asreqty
                        End If
                        If Val(asQty) > 0 Then
                            ' A zero rate on the order line falls back to the batch's Salerate, or
                            ' to 0 when that is null.
                            If asprice = 0 Then
                                asprice = Format$(IIf(IsDBNull(dtStock.Rows(i).Item("Salerate")) = True, 0, dtStock.Rows(i).Item("Salerate")), "########0.00")
                            End If
                            Dim asprodPno1 As String = ""
                            Dim asBatchdtl As String = ""
                            Dim asMRP As String = ""
                            Dim asrate As String = ""
                            Dim asSQty As Double = 0
                            Dim asFQty As Double = 0
                            Dim asAmount As String = "0"
                            Dim asDiscPer As String = "0"
                            Dim asDiscount As String = "0"
                            Dim asTaxPer As String = ""
                            Dim asTaxAmt As String = "0"
                            Dim asdiscountrs As String = ""
                            Dim asrsCalAmt As String = ""
                            Dim asNetRate As String = "0"
                            Dim asNettotrs As String = "0"
                            Dim asExcise As String = "0"
                            Dim asTaxBagPer As String = "0"
                            Dim assTaxBagAmount As String = "0"
                            Dim asVatRetAmt As String = "0"
                            Dim asLCBatch As String
                            Dim asRateinclusiveTax As String
                            Dim asMRPTax As Object
                            Dim asTaxAmtTmp As Object
                            Dim assRSCalAmt As Object
                            Dim assRScalAmtDis As Object
                            Dim asFree As Object
                            Dim asSchEx As Object
                            Dim asTempdis As Object
                            Dim astempamt As Object
                            Dim assnettamt As Object


                            asprodPno1 = Val(asprodno)
                            asBatchdtl = dtStock.Rows(i).Item("Batchno")
                            asMRP = Format$(dtStock.Rows(i).Item("mrp"), "########0.00")
                            asMRPTax = Format$(dtStock.Rows(i).Item("mrp"), "########0.00")

                            asLCBatch = ""
                            asLCBatch = SaleRateInclusiveRateSale(astax, asprice, asprodPno1, asBatchdtl, asPartyCode, Val(asMRP), asCon, dtpara.Rows(0).Item("decimalupto"))
                            ' Only a positive inclusive rate replaces the order rate.
                            If Val(asLCBatch) > 0 Then
                                asprice = Val(asLCBatch)
                            End If
                            asRateinclusiveTax = as_DecimalUpto24Num(Val(asprice), dtpara.Rows(0).Item("decimalupto"))
                            asrate = asRateinclusiveTax
                            If asExpDay = 0 Then
                                If dtStock.Rows(i).Item("Quantity") > 0 Then
                                    assRSCalAmt = dtStock.Rows(i).Item("Quantity")
                                    If Val(assRSCalAmt) < asreqty Then
                                        assRSCalAmt = asreqty
                                    End If
                                Else
                                    assRSCalAmt = asreqty
                                End If
                                ' This is the open quantity not yet allocated from earlier
                                ' batches. Because the batch quantity was first raised to at least
                                ' the open quantity, the whole remainder is taken here and asSchEx
                                ' = 5 ends the batch loop after this row.
                                assRScalAmtDis = Val(asreqty) - Val(rsCalAmt)
                                If Val(assRSCalAmt) < Val(assRScalAmtDis) Then
                                    asFree = assRSCalAmt
                                    asSchEx = 0
                                Else
                                    asFree = assRScalAmtDis
                                    asSchEx = 5
                                End If
                                asFree = Format$(Val(asFree), "########0.00##")
                                asFree = Val(asFree)
                                asNetRateTmp = 0
                            Else
                                asFree = Format$(Val(asreqty), "########0.00##")
                                asFree = Val(asFree)
                                asNetRateTmp = 0
                                asSchEx = 5

                            End If


                            rsCalAmt = Val(rsCalAmt) + Val(asFree)
                            If autoSch = 2 Then
                                ascheme = Sk_PartyProductScheme(asCon, asCustomerNo, asprodno, asFree, Now.Date, 0, 0)
                            Else
                                ascheme = IIf(IsDBNull(dtStock.Rows(i).Item("Scheme")) = True, "", dtStock.Rows(i).Item("Scheme"))
                            End If
                            If LTrim(RTrim(ascheme)) <> "" Then
                                If autoSch = 2 Then
                                    asNetRateTmp = Val(ascheme) / (Val(asFree) + Val(ascheme)) * 100
                                    asNetRateTmp = Fix(Val(asNetRateTmp))
                                    asFree = Val(asFree) - Val(asNetRateTmp)
                                Else

                                    If ascheme <> "0" And ascheme <> "" Then
                                        Dim s As Object
                                        Dim sch1 As Object
                                        Dim Sch2 As Object
                                        Dim schTot As Object
                                        Dim schFree As Object
                                        Dim Sch11 As Object
                                        Dim Sch22 As Object
                                        Dim schTot1 As Object
                                        Dim schRem As Object
                                        ' The scheme must be in "paid+free" form because s(1)
                                        ' needs the plus sign. For scheme "10+2" and 25 units:
                                        ' Fix(25/12) = 2 full sets, giving 20 paid and 4 free (24
                                        ' units). The leftover 1 is added to paid, so 21 are sold
                                        ' and 4 are free, and the 25 units are still fully
                                        ' allocated. The split only applies when the quantity is
                                        ' larger than the paid part.
                                        s = Split(ascheme, "+")
                                        sch1 = Val(s(0))
                                        Sch2 = Val(s(1))
                                        If Val(asFree) > Val(sch1) Then
                                            schTot = Val(sch1) + Val(Sch2)
                                            schFree = Val(asFree) / Val(schTot)
                                            schFree = Fix(Val(schFree))
                                            Sch11 = Val(sch1) * Val(schFree)
                                            Sch22 = Val(Sch2) * Val(schFree)
                                            schTot1 = Val(Sch11) + Val(Sch22)
                                            schRem = Val(asFree) - Val(schTot1)
                                            Sch11 = Val(Sch11) + Val(schRem)
                                            asFree = Val(Sch11)
                                            asNetRateTmp = Val(Sch22)
                                        End If

                                    End If
                                End If
                            End If

                            asSQty = Val(asFree)
                            asFQty = Val(asNetRateTmp)
                            asTaxAmtTmp = Val(asFree) * Val(asrate)
                            asTaxAmtTmp = Format$(Val(asTaxAmtTmp), "########0.00")
                            asnetamount = asnetamount + asTaxAmtTmp
                            asAmount = Format$(Val(asTaxAmtTmp), "########0.00")
                            ' For an amount of 1050.00 and a 10% discount, this gives 105.00.
                            asDiscQty = Val(asTaxAmtTmp) * Val(asDisVal) / 100
                            asDiscQty = Format$(Val(asDiscQty), "########0.00")


                            asDiscPer = Format$(Val(asDisVal), "########0.00")
                            asDiscQty = Format$(Val(asDiscQty), "########0.00")
                            asDiscount = Format$(Val(asDiscQty), "########0.00")
                            asTaxPer = astax
                            If asMultiDis = 1 Then
                                asdiscountrs = dissaletmp

                            Else
                                asdiscountrs = " "
                            End If
                            asvatamount = TaxCal(asrate, asMRP, asFree, asNetRateTmp, asDisVal, astax, 0, 0, 0, 0, asCon)

                            asvatamount = Format$(Val(asvatamount), "########0.00")
                            asTaxAmt = Format$(Val(asvatamount), "########0.00")
                            If autoSch = 1 Then
                                asrsCalAmt = ascheme
                            Else
                                asrsCalAmt = " "

                            End If

                            asExcise = Format$(Val(asvalue), "########0.00")

                            asTempdis = Val(asDisQty) * Val(asFree)


                            asTaxBagPer = Format$(Val(asDisQty), "########0.00")
                            assTaxBagAmount = Format$(Val(asTempdis), "########0.00")

                            asVatRetAmt = Format$(Val(asVatRetAmount), "########0.00")
                            astempamt = 0
                            assnettamt = 0

                            ' Addi_disc=Total value + total tax - total discount
                            ' Net = Addi_disc /(salesqty+schemefree)
                            astempamt = (Val(asTaxAmtTmp) + Val(asTaxAmt) - (Val(asDiscount) + Val(assTaxBagAmount) + Val(asVatRetAmt))) / (Val(asSQty) + Val(asFQty))
                            asNetRate = Format$(Val(astempamt), "########0.00")
                            assnettamt = Val(asTaxAmtTmp) + Val(asTaxAmt) - (Val(asDiscount) + Val(assTaxBagAmount) + Val(asVatRetAmt))
                            asNettotrs = Format$(Val(assnettamt), "########0.00")

                            asPos = asPos + 1

                            asGross = asGross + Val(asTaxAmtTmp)
                            asTaxTotal = asTaxTotal + Val(asvatamount)
                            asDiscTotal = asDiscTotal + Val(asDiscQty)

                            astr = "insert into " & invdtl & " (invno,pno1,batchno,quantity,freequantity,taxper,tax,rate,mrp,amount,netrate,NETAMOUNT,scheme,type,excise," & _
                            " discountrs,rscalamt,rscalamtdis,productpos,orderno,discount,discountper) values('" & asSqlText(saveinvno) & "'," & asprodPno1 & ",'" & asSqlText(asBatchdtl) & "'," & asSQty & "," & asFQty & ",'" & asTaxPer & "'," & asTaxAmt & "," & asrate & "," & asMRP & "," & asTaxAmtTmp & "," & asNetRate & "," & asNettotrs & ",'" & asSqlText(asrsCalAmt) & "','SALE'," & asExcise & "," & asTaxBagPer & "," & assTaxBagAmount & "," & asTaxBagPer & "," & asPos & "," & dtsaletmp.Rows(aprod).Item("sno") & "," & asDiscount & "," & asDiscPer & ")"

                            asRunInsertUpdateQuery(astr, asCon)

                            asNoItem = asNoItem + 1
                            ' Stock is reduced by sold plus free units on the chosen batch. Under
                            ' negative billing this can take it below zero.
                            astr = "UPDATE STOCK SET QUANTITY=QUANTITY- " & (asSQty + asFQty) & " WHERE BATCHNO='" & asSqlText(asBatchdtl) & "' AND PNO1=" & asprodPno1
                            asRunInsertUpdateQuery(astr, asCon)

                            ' Raising releaseqty drops the line out of the quantity > releaseqty
                            ' filter, so a later run does not bill it again.
                            astr = "update orderindetail set releaseqty=releaseqty+" & (asSQty + asFQty).ToString & " where sno=" & dtsaletmp.Rows(aprod).Item("sno") & " and pno1=" & asprodPno1 & " and autoinc=" & dtsaletmp.Rows(aprod).Item("autoinc")

                            asRunInsertUpdateQuery(astr, asCon)


                            ' asGross, asTaxTotal and asDiscTotal add up across all lines of the
                            ' current customer and vehicle group, so this is the running invoice
                            ' total.
                            asTotal = asGross + asTaxTotal - asDiscTotal
                            asTotalFmt = Format$(asTotal, "#######0.00")
                            asNett = Fix(Val(Format$(asTotal, "#######0.00")))

                            ' This rounds to a whole amount. A fraction below .50 goes down and
                            ' .50 or more goes up. For example, 997.40 becomes 997 with round-off
                            ' -0.40, and 997.50 becomes 998 with round-off +0.50. It is recomputed
                            ' after every line, so the last line's result is what the invoice
                            ' header stores.
                            asNett = asNett + 0.5
                            If Val(asNett) > asTotal Then
                                asNett = asNett - 0.5
                            Else
                                asNett = asNett + 0.5
                            End If

                            asTotal = Val(asNett)
                            asRoundOff = Val(asNett) - Val(asTotalFmt)
                            asRoundOff = Val(Format$(asRoundOff, "########0.00"))
                            ascnt = ascnt + 1
                            ' A value of 5 means the open quantity is fully allocated, so no
                            ' further batches are read for this line.
                            If Val(asSchEx) > 0 Then
                                Exit For
                            End If
                        Else
                            acnt = acnt + 1
                        End If

                    Next

                End If
            Next

            If acnt > 0 Then
                astr = "update orderin set WebToSale=true where sno=" & dtSOrder.Rows(asOrdRow).Item("sno")
                asRunInsertUpdateQuery(astr, asCon)
            End If

            Dim astotamt As Double = 0
            ' The header, receipt and invoice number are written only when at least one line was
            ' inserted.
            If ascnt > 0 Then

                ' Type 1 sales are settled as cash. A receipt is posted in money and moneydetail
                ' for this customer and party 1, and adjustvalue links the receipt to the invoice.
                If [cType] = 1 Then
                    Dim vadvno As String = ""
                    Dim nlen As Long = 0
                    nlen = as_GetValue("SELECT COUNT(*) AS TOT FROM [MONEY]", asCon)
                    If nlen > 0 Then
                        ' The receipt number is the highest numeric mno plus one. It is 1 when the
                        ' table is empty or the result is 0.
                        vadvno = as_GetValue("select max(val(mno))+1 as tot from [money]", asCon)
                    End If
                    If Val(vadvno) = 0 Then
                        vadvno = "1"
                    End If
                    Dim crbalance As Double = 0
                    Dim drbalance As Double = 0
                    Dim crnewbal As Double = 0
                    Dim actbal As Double = 0

                    astr = "Select debit from party where pcode=1"
                    drbalance = as_GetValue(astr, asCon)

                    astr = "Select credit from party where pcode=" & vPCode
                    crbalance = as_GetValue(astr, asCon)

                    crnewbal = crbalance
                    actbal = drbalance

                    'cash & carry
                    astr = "Update party set credit=" & crnewbal.ToString & " where pcode=" & vPCode
                    asRunInsertUpdateQuery(astr, asCon)

                    astr = "Update party set debit=" & actbal.ToString & " where pcode=1"
                    asRunInsertUpdateQuery(astr, asCon)

                    astr = "insert into moneydetail(mno,acctype,pcode,cramount,mdate,padjustment,paid)values('" & vadvno & "','Cr'," & vPCode & "," & asTotal & ",#" & Format$(asInvDate, "MM/dd/yyyy") & "#," & asTotal & "," & asTotal & ")"
                    asRunInsertUpdateQuery(astr, asCon)

                    astr = ""

                    astr = "Update party set credit=credit+" & asTotal & " where pcode=" & vPCode
                    asRunInsertUpdateQuery(astr, asCon)

                    astr = ""

                    astr = "insert into moneydetail(mno,acctype,pcode,dramount,mdate)values('" & vadvno & "','Dr',1," & asTotal & ",#" & Format$(asInvDate, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(astr, asCon)

                    astr = ""

                    astr = "Update party set debit=debit+" & asTotal & " where pcode=1"

                    asRunInsertUpdateQuery(astr, asCon)

                    astr = ""


                    Dim asMrem As String = ""

                    asMrem = as_GetValue("Select iif(moneyremarks is null,'',moneyremarks) as moneyremarks from [message]", asCon)

                    Dim ObMno As Long = 0
                    astr = "Insert into [money](mno, numberd,mop,mdate,noofitem,narration,SalesPersonNo,fromwhere,csno) values('" & vadvno & "',0,'C',#" & Format$(asInvDate, "MM/dd/yyyy") & "#,2,'" & asSqlText(asMrem) & "',0,1," & vadvno & ")"
                    asRunInsertUpdateQuery(astr, asCon)
                    astr = ""
                    astr = "Insert into adjustvalue (orderby,type,fromno,tono,amount,totype)values(1,15,'" & vadvno & "','" & asSqlText(saveinvno) & "'," & asTotal & ",'Distribution')"
                    asRunInsertUpdateQuery(astr, asCon)
                    astr = ""
                    astotamt = asTotal

                End If

                Dim asApporderno As String = ""

                ' The remarks take the app order number from the first order line of the group.
                asApporderno = IIf(IsDBNull(dtsaletmp.Rows(0).Item("apporderno")) = True, "", dtsaletmp.Rows(0).Item("apporderno"))

                astr = ""
                astr = "INSERT INTO " & invtype & " (INVNO,SERIESNAME,CSNO,INVDATE,INVTIME,PCODE,GROSS, NOITEM,PAID,TOTAL,REMARKS,INVOICETYPE,PRODWISETAX,PRODWISEDISCOUNT,ADDRESS1, ROUNDEDOFF,SALESPERSONNO,ORDERNO)VALUES('" & asSqlText(saveinvno) & "','" & asSqlText(asSerial) & "'," & asInv & ",#" & Format$(asInvDate, "MM/dd/yyyy") & "#,#" & Format$(Now, "hh:mm tt") & "#," & vPCode & "," &
       asTotal & "," & asNoItem.ToString & "," & _
       astotamt & "," & asGross & ",'CONVERTED FROM APP ORDER -" & asSqlText(asApporderno) & "'," & [cType] & "," & asTaxTotal & "," &
       asDiscTotal & ",''," & asRoundOff & ",0,'" & dtsaletmp.Rows(0).Item("sno") & "')"
                asRunInsertUpdateQuery(astr, asCon)

                astr = ""
                sMain.JK_AcceptSale(saveinvno)
                astr = "DELETE * FROM XXX WHERE SNO='" & "SALE" & asSqlText(saveinvno) & "'"
                asRunInsertUpdateQuery(astr, asCon)
                astr = ""

                cnt = cnt + 1
                Dim dtChk As New DataTable
                Dim asMaxDt As Date
                astr = "select * from invmaxno where itype='" & "SALE" & "' and iif(SeriesN is null,'',SeriesN)='" & asSqlText(asSerial) & "'"
                dtSOrder = asFillDataTable(astr, asCon)

                If dtSOrder.Rows.Count > 0 Then
                    asMaxDt = dtSOrder.Rows(0).Item("maxinvdate")
                    ' The stored last number only moves forward when this invoice date is not
                    ' earlier than the recorded max date.
                    If asMaxDt <= asInvDate Then
                        astr = "Update invmaxno set sno='" & asInv & "', MAXINVDATE=#" & Format$(asInvDate, "MM/dd/yyyy") & "# where seriesn='" & asSqlText(asSerial) & "' and itype='" & "SALE" & "'"

                        asRunInsertUpdateQuery(astr, asCon)
                    End If
                Else
                    ' The first sale in a new series creates its invmaxno row.
                    astr = "insert into invmaxno (itype,seriesn,sno,maxinvdate)values('" & "SALE" & "','" & asSqlText(asSerial) & "'," & asInv & ",#" & Format$(asInvDate, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(astr, asCon)
                End If

                ' The return value lists the invoice numbers separated by ", ", for example "S105,
                ' S106". It is empty when no invoice was made.
                If asTemp = "" Then
                    asTemp = saveinvno
                Else
                    asTemp = asTemp & ", " & saveinvno
                End If

            Else

                astr = "DELETE * FROM XXX WHERE SNO='" & "SALE" & asSqlText(saveinvno) & "'"
                asRunInsertUpdateQuery(astr, asCon)
                astr = ""
                sMain.JK_RejectSale(saveinvno)


            End If


        Next

        ' This closes the connection the caller passed in.
        asCon.Close()
        Return asTemp
    End Function

    Private Function asSqlText(ByVal asValue As String) As String
        ' Single quotes are doubled for SQL text literals, so it's becomes it''s.
        Return Replace(asValue, "'", "''")
    End Function

End Class
