Partial Public Class asClsConvertOrderToSale
    Public Function asConvertOrderToSale(ByVal asPartyCode As String, ByVal asCon As System.Data.OleDb.OleDbConnection, ByVal asDate As Date) As String
        Dim lsquery As String, i As Integer, lsCashCreditno As String, lsbatchno As String, lnCreditCashflag As Integer
        Dim asSaleError As String
        Dim dtxOrderNos As DataTable, ldtparameter As DataTable
        Dim lsNewPartyCode As Long
        Dim ldblSaleRate As Object, ldblOLStock As Object, lngOLStock As Object, lstax As Object
        Dim ldblQty1 As Object, ldblQty2 As Object, ldblQty3 As Object, ldblrate3 As Object, ldbllooseQty As Object, ldblTotalAmt As Object
        Dim lnCount As Object, ldbldisrs As Object, ldblOrgSaleRate As Object, ldblC2 As Object, ldblC3 As Object
        Dim asCrMonthdate As Object, ldblTax6 As Object, llngTax6 As Object, lnMultiScheme As Object, lsMrp As Object
        Dim ldblExAmtInTax As Object, ldblExTaxableAmt As Object, lngscheme As Object, lngstock As Object
        Dim ldblAvailQty As Object, ldblDiff As Object, ldblQty As Object, lnNegativeCheck As Object, lnMRPDefault As Object
        Dim lsMulti_Losequantity As Object, ldMulti_Qty As Object, ldMulti_Loosequanity As Object, lsScheme As Object, lsAgentPartyCode As Object
        Dim llngTotalBox As Object, ldblMultiTotalBox As Object, ldblMultiQty As Object, ldblMultiLoose As Object, llngTotalBoxloose As Object
        Dim ldblTotalqty As Object, lnExitFlag As Object, lnTax As Object, lnCalcsum As Object, ldblMultiSchemeTot As Object

        lsCashCreditno = ""
        lsquery = ""
        lsbatchno = ""
        dtxOrderNos = New System.Data.DataTable
        ldtparameter = New System.Data.DataTable
        ldtparameter = asFillDataTable("select * from parameter", asCon)
        Dim lnDefaultSort As Object = ldtparameter.Rows(0).Item("AutoSchemeSaleFrom")
        Dim lnOrderdate As Object = ldtparameter.Rows(0).Item("nearexpirydays")
        If ldtparameter.Rows(0).Item("negativebilling") = True Then
            lnNegativeCheck = 1
        Else
            lnNegativeCheck = 0
        End If
        If ldtparameter.Rows(0).Item("multidiscount") = True Then
            lnMultiScheme = 1
        Else
            lnMultiScheme = 0
        End If
        lnCreditCashflag = 0
        lnCreditCashflag = as_GetValue("select iif(defaultcashcredit=true,1,2) as tot from parameter", asCon)

        asSaleError = ""
        ' Sales Series changes

        Dim asPartyCodeArr() As String = Split(asPartyCode, ",")
        For i = 0 To asPartyCodeArr.Length - 1
            lsNewPartyCode = 0
            lsNewPartyCode = Val(asPartyCodeArr(i))
            lsquery = "select * from orderin where pcode =" & lsNewPartyCode & " and date=#" & Format(asDate, "MM/dd/yyyy") & "#"
            dtxOrderNos = asFillDataTable(lsquery, asCon)
            Dim lnsaleNo As Integer = 0
            Dim lsSeriesN As String = "", lsMainSeriesv As String = "", lsinvnoAlt As String = "", lstable As String = "sale", lstabled As String = "saledetail"
            Dim lsarrinfo() As String = Split(asSaleInvoice(asCon, lstable, lsNewPartyCode, ""), "::")
            lsinvnoAlt = lsarrinfo(0)
            lsSeriesN = lsarrinfo(1)
            lsMainSeriesv = lsarrinfo(2)
            asCrMonthdate = System.DateTime.Now.Date
            Dim lssno_Temp As String = "", lssno As String = ""
            Dim j As Integer = 0
            Dim ldblamountItem As Double = 0, ldblrateitem As Double = 0, ldbldisamtitem As Double = 0
            Dim ldblnetamountitem As Double = 0, ldblroundedoff As Double = 0
            Dim asCount As Integer = 0, lntotalbill As Integer = 0
            For j = 0 To dtxOrderNos.Rows.Count - 1
                If lssno = "" = True Or lssno <> dtxOrderNos.Rows(j).Item("sno").ToString = True Then
                    If lssno_Temp = "" Then
                        lssno_Temp = dtxOrderNos.Rows(j).Item("sno")
                    Else
                        lssno_Temp = lssno_Temp & "," & dtxOrderNos.Rows(j).Item("sno")
                    End If
                End If
                asPartyCode = 0
                asPartyCode = lsNewPartyCode
                Dim dtx As New DataTable
                lsquery = "Select * from orderindetail where sno=" & dtxOrderNos.Rows(j).Item("sno") & " AND quantity>releaseqty"
                dtx = asFillDataTable(lsquery, asCon)
                Dim lspersoncnt As Integer = 0
                For n1 As Integer = 0 To dtx.Rows.Count - 1
                    Dim lsitno As String = "0"
                    lsitno = dtx.Rows(n1).Item("pno1")
                    ldblSaleRate = dtx.Rows(n1).Item("rate")
                    lngstock = dtx.Rows(n1).Item("QUANTITY") - dtx.Rows(n1).Item("ReleaseQty")
                    lsbatchno = dtx.Rows(n1).Item("batchno").ToString.Replace("'", "''")
                    ldblTotalAmt = 0
                    ldblQty1 = 0
                    ldblQty2 = 0
                    ldblQty3 = 0
                    ldbllooseQty = 0
                    ldblrate3 = 0
                    lsAgentPartyCode = ""
                    Dim ldtDiscount As IDictionary = DiscountMasterDistribution_ReturnVal(asCon, dtxOrderNos.Rows(j).Item("pcode"), dtx.Rows(n1).Item("pno1"))
                    Dim lnMultiSchemeCount As Integer = 0
                    Dim dblMultiScheme1 As Object

                    If lnCreditCashflag = 1 Then
                        dblMultiScheme1 = ldtDiscount.Item("dis")
                    Else
                        dblMultiScheme1 = ldtDiscount.Item("dis1")
                    End If

                    Dim ldblDiscount As Object = Val(ldtDiscount.Item("dis"))
                    Dim ldblDiscount1 As Object = Val(ldtDiscount.Item("dis1"))
                    Dim ldblDiscount2 As Object = Val(ldtDiscount.Item("dis2"))
                    Dim ldblDiscount3 As Object = Val(ldtDiscount.Item("rsdis"))
                    lnMultiSchemeCount = 0
                    Dim lsMultiSchemeFlag As String = ""
                    Dim lsMultiDisc As String = ""

                    If ldtparameter.Rows(0).Item("multidiscount") = True Then
                        lsMultiDisc = Val(ldblQty2) + Val(ldblDiscount1) & "+" & Val(ldblQty3) + Val(ldblDiscount2)
                        lsMultiSchemeFlag = lsMultiDisc
                        dblMultiScheme1 = MultiDisc(lsMultiDisc)
                    End If
                    Dim ldttax As New DataTable
                    If lsbatchno.Trim = "" = False Then
                        If lnNegativeCheck = 0 Then
                            lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "' And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "' And ExpDate is Null"
                        Else
                            If lnMRPDefault = 1 Then
                                If ldtparameter.Rows(0).Item("negativebilling") = False Then
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "' And Quantity > (0) And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And Quantity > (0) And ExpDate is Null"
                                Else
                                    lsquery = "Select * From Stock Where (Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "'  And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(lsitno) & ") and batchno='" & lsbatchno & "'  And ExpDate is Null)"
                                End If
                            Else
                                If ldtparameter.Rows(0).Item("negativebilling") = False Then
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "' And Quantity >= (" & Val(lngstock) & ") And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And Quantity >= (" & Val(lngstock) & ") And ExpDate Is Null"
                                Else
                                    lsquery = "Select * From Stock Where (Pno1 = (" & Val(lsitno) & ") And batchno='" & lsbatchno & "' And ExpDate > #" & Format(asCrMonthdate, "MM/dd/yyyy") & "#) Or (Pno1 = (" & Val(lsitno) & ") and batchno='" & lsbatchno & "' And ExpDate Is Null)"
                                End If
                            End If
                        End If

                    Else
                        If lnNegativeCheck = 0 Then
                            lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And ExpDate is Null Order BY entdate"
                        Else
                            If lnMRPDefault = 1 Then
                                If ldtparameter.Rows(0).Item("negativebilling") = False Then
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And Quantity > (0) And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And Quantity > (0) And ExpDate is Null Order BY entdate"
                                Else
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And Quantity > (0) And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ")  And ExpDate is Null Order BY entdate"
                                End If
                            Else
                                If ldtparameter.Rows(0).Item("negativebilling") = False Then
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And Quantity >= (" & Val(lngstock) & ") And ExpDate > #" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And Quantity >= (" & Val(lngstock) & ") And ExpDate Is Null Order BY entdate"
                                Else
                                    lsquery = "Select * From Stock Where Pno1 = (" & Val(lsitno) & ") And ExpDate > #" & Format(asCrMonthdate, "MM/dd/yyyy") & "# Or Pno1 = (" & Val(lsitno) & ") And ExpDate Is Null Order BY entdate"
                                End If
                            End If
                        End If
                    End If
                    lstax = CStr(as_GetValue("select saletax from product where pno1=" & lsitno, asCon))
                    ldttax = asFillDataTable(lsquery, asCon)

                    lnCount = ldttax.Rows.Count
                    If lnCount > 0 Then
                        lspersoncnt = 0
                        Dim lnProductPos As Integer = 0
                        For aCount As Integer = 0 To ldttax.Rows.Count - 1
                            ldblQty = ldttax.Rows(aCount).Item("Quantity")
                            If lnNegativeCheck = 1 AndAlso Val(ldblQty) <= 0 Then ldblQty = Val(ldblQty) * (-1) + 1
                            If lnNegativeCheck = 0 Then
                                If Val(ldblQty) < 0 Then ldblQty = Val(ldblQty) * (-1) + 1
                                If Val(ldblQty) < lngstock Then ldblQty = lngstock
                            End If
                            If Val(ldblQty) = 0 AndAlso lnNegativeCheck = 0 Then
                                ldblQty = lngstock
                            End If

                            If Val(ldblQty) > 0 Then

                                If ldblSaleRate = 0 Then
                                    ldblSaleRate = Format(IIf(IsDBNull(ldttax.Rows(aCount).Item("Salerate")) = True, 0, ldttax.Rows(aCount).Item("Salerate")), "########0.00")
                                End If
                                Dim asBatchno As String = ""
                                Dim lsStockBatchno As String = ""
                                Dim lsItemcode As String = ""
                                Dim lsTaxper As String = ""
                                Dim ldblrate1 As Double = 0
                                Dim ldblrate2 As Double = 0
                                Dim lsAmount As String = "0"
                                Dim lsDiscountPer As String = "0"
                                Dim lsDiscountAmt As String = "0"
                                Dim lsdevicepno1 As String = ""
                                Dim lsTaxAmt As String = "0"
                                Dim lsMultiSchemeText As String = ""
                                Dim lsMultiScheme As String = ""
                                Dim ldblIncTaxableAmt As String = "0"
                                Dim ldblIncAmtInTax As String = "0"
                                Dim lsRate1 As String = "0"
                                Dim strloosesaleprice As String = "0"
                                Dim strOLStock As String = "0"
                                Dim strSaleRate As String = "0"

                                asBatchno = Val(lsitno)
                                lsStockBatchno = ldttax.Rows(aCount).Item("Batchno")
                                lsItemcode = Format(ldttax.Rows(aCount).Item("mrp"), "########0.00")
                                lsMrp = Format(ldttax.Rows(aCount).Item("mrp"), "########0.00")
                                Dim lsInclRate As String = ""
                                lsInclRate = SaleRateInclusiveRateSale(lstax, ldblSaleRate, asBatchno, lsStockBatchno, asPartyCode, Val(lsItemcode), asCon, ldtparameter.Rows(0).Item("decimalupto"))
                                If Val(lsInclRate) > 0 Then
                                    ldblSaleRate = Val(lsInclRate)
                                End If

                                Dim lsRate As String = as_DecimalUpto24Num(Val(ldblSaleRate), ldtparameter.Rows(0).Item("decimalupto"))

                                lsTaxper = lsRate
                                If lnNegativeCheck = 0 Then
                                    If ldttax.Rows(aCount).Item("Quantity") > 0 Then
                                        ldblAvailQty = ldttax.Rows(aCount).Item("Quantity")
                                        If Val(ldblAvailQty) < lngstock Then ldblAvailQty = lngstock
                                    Else
                                        ldblAvailQty = lngstock
                                    End If

                                    ldblDiff = Val(lngstock) - Val(ldblTotalAmt)
                                    If Val(ldblAvailQty) < Val(ldblDiff) Then
                                        ldblTotalqty = ldblAvailQty
                                        lnExitFlag = 0
                                    Else
                                        ldblTotalqty = ldblDiff
                                        lnExitFlag = 5
                                    End If
                                    ldblTotalqty = Format(Val(ldblTotalqty), "########0.00##")
                                    ldblTotalqty = Val(ldblTotalqty)
                                    llngTotalBox = 0
                                Else
                                    ldblTotalqty = Format(Val(lngstock), "########0.00##")
                                    ldblTotalqty = Val(ldblTotalqty)
                                    llngTotalBox = 0
                                    lnExitFlag = 5
                                End If

                                ldblTotalAmt = Val(ldblTotalAmt) + Val(ldblTotalqty)
                                If lnDefaultSort = 2 Then
                                    lsScheme = Sk_PartyProductScheme(asCon, lsNewPartyCode, lsitno, ldblTotalqty, System.DateTime.Now.Date, 0, 0)
                                Else
                                    lsScheme = IIf(IsDBNull(ldttax.Rows(aCount).Item("Scheme")) = True, "", ldttax.Rows(aCount).Item("Scheme"))
                                End If

                                If LTrim(RTrim(lsScheme)) <> "" Then
                                    If lnDefaultSort = 2 Then
                                        llngTotalBox = Val(lsScheme) / (Val(ldblTotalqty) + Val(lsScheme)) * 100
                                        llngTotalBox = Fix(Val(llngTotalBox))
                                        ldblTotalqty = Val(ldblTotalqty) - Val(llngTotalBox)
                                    ElseIf lsScheme <> "0" And lsScheme <> "" Then
                                        lsMulti_Losequantity = Split(lsScheme, "+")
                                        ldMulti_Qty = Val(lsMulti_Losequantity(0))
                                        ldMulti_Loosequanity = Val(lsMulti_Losequantity(1))
                                        If Val(ldblTotalqty) > Val(ldMulti_Qty) Then
                                            lnCalcsum = Val(ldMulti_Qty) + Val(ldMulti_Loosequanity)
                                            ldblMultiTotalBox = Val(ldblTotalqty) / Val(lnCalcsum)
                                            ldblMultiTotalBox = Fix(Val(ldblMultiTotalBox))
                                            ldblMultiQty = Val(ldMulti_Qty) * Val(ldblMultiTotalBox)
                                            ldblMultiLoose = Val(ldMulti_Loosequanity) * Val(ldblMultiTotalBox)
                                            ldblMultiSchemeTot = Val(ldblMultiQty) + Val(ldblMultiLoose)
                                            llngTotalBoxloose = Val(ldblTotalqty) - Val(ldblMultiSchemeTot)
                                            ldblMultiQty = Val(ldblMultiQty) + Val(llngTotalBoxloose)
                                            ldblTotalqty = Val(ldblMultiQty)
                                            llngTotalBox = Val(ldblMultiLoose)
                                        End If
                                    End If
                                End If
                                ldblrate1 = Val(ldblTotalqty)
                                ldblrate2 = Val(llngTotalBox)
                                lngOLStock = (Val(ldblTotalqty) * Val(lsTaxper))
                                ldblOLStock = ldblOLStock + lngOLStock
                                lsAmount = Format(Val(lngOLStock), "########0.00")
                                ldbldisrs = Val(lngOLStock) * Val(dblMultiScheme1) / 100
                                ldbldisrs = Format(Val(ldbldisrs), "########0.00")
                                lsDiscountPer = Format(Val(dblMultiScheme1), "########0.00")
                                lsDiscountAmt = Format(Val(ldbldisrs), "########0.00")
                                lsdevicepno1 = lstax
                                If lnMultiScheme = 1 Then
                                    lsMultiSchemeText = lsMultiSchemeFlag
                                Else
                                    lsMultiSchemeText = " "
                                End If

                                lnTax = TaxCal(lsTaxper, lsItemcode, ldblTotalqty, llngTotalBox, dblMultiScheme1, lstax, 0, 0, 0, 0, asCon)
                                lsTaxAmt = Format(Val(lnTax), "########0.00")
                                If lnDefaultSort = 1 Then
                                    lsMultiScheme = lsScheme
                                Else
                                    lsMultiScheme = " "
                                End If
                                lsRate1 = Format(Val(ldblC2), "########0.00")

                                ldblOrgSaleRate = Val(ldbllooseQty) * Val(ldblTotalqty)
                                strloosesaleprice = Format(Val(ldbllooseQty), "########0.00")
                                strOLStock = Format(Val(ldblOrgSaleRate), "########0.00")
                                strSaleRate = Format(Val(ldblC3), "########0.00")

                                ldblExTaxableAmt = 0
                                ldblExAmtInTax = 0
                                ldblExTaxableAmt = (Val(lngOLStock) + Val(lsTaxAmt) - (Val(lsDiscountAmt) + Val(strOLStock) + Val(strSaleRate))) / (Val(ldblrate1) + Val(ldblrate2))
                                ldblIncTaxableAmt = Format(Val(ldblExTaxableAmt), "########0.00")
                                ldblExAmtInTax = (Val(lngOLStock) + Val(lsTaxAmt) - (Val(lsDiscountAmt) + Val(strOLStock) + Val(strSaleRate)))
                                ldblIncAmtInTax = Format(Val(ldblExAmtInTax), "########0.00")

                                lnProductPos = lnProductPos + 1
                                ldblamountItem = ldblamountItem + Val(lngOLStock)
                                ldblrateitem = ldblrateitem + Val(lnTax)
                                ldbldisamtitem = ldbldisamtitem + Val(ldbldisrs)

                                lsquery = "insert into " & lstabled & " (invno,pno1,batchno,quantity,freequantity,taxper,tax,rate,mrp,amount,netrate,NETAMOUNT,scheme,type,excise, discountrs,rscalamt,rscalamtdis,productpos,orderno,discount,discountper) values('" & Replace(lsinvnoAlt, "'", "''") & "'," & asBatchno & ",'" & Replace(lsStockBatchno, "'", "''") & "'," & ldblrate1 & "," & ldblrate2 & ",'" & Replace(lsdevicepno1, "'", "''") & "'," & lsTaxAmt & "," & lsTaxper & "," & lsItemcode & "," & lngOLStock & "," & ldblIncTaxableAmt & "," & ldblIncAmtInTax & ",'" & Replace(lsMultiScheme, "'", "''") & "','SALE'," & lsRate1 & "," & strloosesaleprice & "," & strOLStock & "," & strloosesaleprice & "," & lnProductPos & "," & dtxOrderNos.Rows(j).Item("sno") & "," & lsDiscountAmt & "," & lsDiscountPer & ")"
                                asRunInsertUpdateQuery(lsquery, asCon)
                                asCount = asCount + 1
                                lsquery = "UPDATE STOCK SET QUANTITY=QUANTITY- " & ldblrate1 + ldblrate2 & " WHERE BATCHNO='" & Replace(lsStockBatchno, "'", "''") & "' AND PNO1=" & asBatchno
                                asRunInsertUpdateQuery(lsquery, asCon)
                                lsquery = "update orderindetail set releaseqty=releaseqty+" & (ldblrate1 + ldblrate2).ToString & " where sno=" & dtxOrderNos.Rows(j).Item("sno") & " and pno1=" & asBatchno
                                asRunInsertUpdateQuery(lsquery, asCon)
                                ldblnetamountitem = (ldblamountItem + ldblrateitem) - ldbldisamtitem
                                ldblTax6 = ldblnetamountitem
                                llngTax6 = Fix(ldblnetamountitem)
                                llngTax6 = llngTax6 + 0.5
                                If Val(llngTax6) > ldblnetamountitem Then
                                    llngTax6 = llngTax6 - 0.5
                                Else
                                    llngTax6 = llngTax6 + 0.5
                                End If
                                ldblnetamountitem = Val(llngTax6)
                                ldblroundedoff = Val(llngTax6) - Val(ldblTax6)

                                lntotalbill = lntotalbill + 1
                                If Val(lnExitFlag) > 0 = True Then
                                    Exit For
                                End If
                            Else
                                lspersoncnt = lspersoncnt + 1
                            End If
                        Next
                    End If
                Next
                If lspersoncnt > 0 Then
                    lsquery = "update orderin set WebToSale=true where sno=" & dtxOrderNos.Rows(j).Item("sno")
                    asRunInsertUpdateQuery(lsquery, asCon)
                End If
            Next
            Dim ldblRetValue As Double = 0
            If lntotalbill > 0 Then
                If lnCreditCashflag = 1 Then
                    Dim lsMnoNew As String = ""
                    Dim llngmoneyflag As Long = 0
                    llngmoneyflag = as_GetValue("SELECT COUNT(*) AS TOT FROM [MONEY]", asCon)
                    If llngmoneyflag > 0 Then lsMnoNew = as_GetValue("select max(val(mno))+1 as tot from [money]", asCon)
                    If Val(lsMnoNew) = 0 Then lsMnoNew = "1"

                    Dim ldblCredit As Double = 0
                    Dim ldblDebit As Double = 0
                    Dim dblBalAmt As Double = 0
                    Dim ldblNewDebit As Double = 0

                    lsquery = "Select debit from party where pcode=1"
                    ldblDebit = as_GetValue(lsquery, asCon)
                    lsquery = "Select credit from party where pcode=" & lsNewPartyCode
                    ldblCredit = as_GetValue(lsquery, asCon)

                    dblBalAmt = ldblCredit
                    ldblNewDebit = ldblDebit

                    lsquery = "Update party set credit=" & dblBalAmt.ToString & " where pcode=" & lsNewPartyCode
                    asRunInsertUpdateQuery(lsquery, asCon)

                    lsquery = "Update party set debit=" & ldblNewDebit.ToString & " where pcode=1"
                    asRunInsertUpdateQuery(lsquery, asCon)

                    lsquery = "insert into moneydetail(mno,acctype,pcode,cramount,mdate,padjustment,paid)values('" & lsMnoNew & "','Cr'," & lsNewPartyCode & "," & ldblnetamountitem & ",#" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "#," & ldblnetamountitem & "," & ldblnetamountitem & ")"
                    asRunInsertUpdateQuery(lsquery, asCon)

                    lsquery = ""
                    lsquery = "Update party set credit=credit+" & ldblnetamountitem & " where pcode=" & lsNewPartyCode
                    asRunInsertUpdateQuery(lsquery, asCon)
                    lsquery = ""

                    lsquery = "insert into moneydetail(mno,acctype,pcode,dramount,mdate)values('" & lsMnoNew & "','Dr',1," & ldblnetamountitem & ",#" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(lsquery, asCon)
                    lsquery = ""
                    lsquery = "Update party set debit=debit+" & ldblnetamountitem & " where pcode=1"
                    asRunInsertUpdateQuery(lsquery, asCon)
                    lsquery = ""
                    Dim lsmoneyremarks As String = ""
                    lsmoneyremarks = as_GetValue("Select iif(moneyremarks is null,'',moneyremarks) as moneyremarks from [message]", asCon)
                    Dim lncashbankcode As Long = 0
                    lsquery = "Insert into [money](mno, numberd,mop,mdate,noofitem,narration,SalesPersonNo,fromwhere,csno) values('" & lsMnoNew & "',0,'C',#" & Format(System.DateTime.Now.Date, "MM/dd/yyyy") & "#,2,'" & Replace(lsmoneyremarks, "'", "''") & "',0,1," & lsMnoNew & ")"
                    asRunInsertUpdateQuery(lsquery, asCon)
                    lsquery = ""
                    lsquery = "Insert into adjustvalue (orderby,type,fromno,tono,amount,totype)values(1,15,'" & lsMnoNew & "','" & lsinvnoAlt & "'," & ldblnetamountitem & ",'Distribution')"
                    asRunInsertUpdateQuery(lsquery, asCon)
                    lsquery = ""

                    ldblRetValue = ldblnetamountitem
                End If
                Dim lsApporderno As String = ""
                lsApporderno = IIf(IsDBNull(dtxOrderNos.Rows(0).Item("apporderno")) = True, "", dtxOrderNos.Rows(0).Item("apporderno"))
                lsquery = ""
                lsquery = "INSERT INTO " & lstable & " (INVNO,SERIESNAME,CSNO,INVDATE,INVTIME,PCODE,GROSS, NOITEM,PAID,TOTAL,REMARKS,INVOICETYPE,PRODWISETAX,PRODWISEDISCOUNT,ADDRESS1, ROUNDEDOFF,SALESPERSONNO,ORDERNO)VALUES('" & Replace(lsinvnoAlt, "'", "''") & "','" & Replace(lsSeriesN, "'", "''") & "'," & lsMainSeriesv & ",#" & Format(asDate, "MM/dd/yyyy") & "#,#" & Format(Now, "hh:mm tt") & "#," & lsNewPartyCode & "," & ldblnetamountitem & "," & asCount.ToString & "," & ldblRetValue & "," & ldblamountItem & ",'CONVERTED FROM APP ORDER -" & Replace(lsApporderno, "'", "''") & "'," & lnCreditCashflag & "," & ldblrateitem & "," & ldbldisamtitem & ",''," & ldblroundedoff & ",0,'" & lssno_Temp & "')"
                asRunInsertUpdateQuery(lsquery, asCon)

                lsquery = ""
                lsquery = "DELETE * FROM XXX WHERE SNO='SALE" & lsinvnoAlt & "'"
                asRunInsertUpdateQuery(lsquery, asCon)
                lsquery = ""
                lnsaleNo = lnsaleNo + 1
                ' Sales Series changes
                Dim dtsaleserials As DataTable
                dtsaleserials = New DataTable
                lsquery = "select * from invmaxno where itype='SALE' and iif(SeriesN is null,'',SeriesN)='" & Replace(lsSeriesN, "'", "''") & "'"
                dtxOrderNos = asFillDataTable(lsquery, asCon)
                Dim asDateMax As Date = Nothing
                If dtxOrderNos.Rows.Count > 0 = True Then
                    asDateMax = dtxOrderNos.Rows(0).Item("maxinvdate")
                    If asDateMax <= asDate Then
                        lsquery = "Update invmaxno set sno='" & Replace(lsMainSeriesv, "'", "''") & "', MAXINVDATE=#" & Format(asDate, "MM/dd/yyyy") & "# where seriesn='" & Replace(lsSeriesN, "'", "''") & "' and itype='SALE'"
                        asRunInsertUpdateQuery(lsquery, asCon)
                    End If
                Else
                    lsquery = "insert into invmaxno (itype,seriesn,sno,maxinvdate)values('SALE','" & Replace(lsSeriesN, "'", "''") & "'," & lsMainSeriesv & ",#" & Format(asDate, "MM/dd/yyyy") & "#)"
                    asRunInsertUpdateQuery(lsquery, asCon)
                End If
                If asSaleError = "" Then
                    asSaleError = lsinvnoAlt
                Else
                    asSaleError = asSaleError & "," & lsinvnoAlt
                End If
            Else
                lsquery = "DELETE * FROM XXX WHERE SNO='SALE" & lsinvnoAlt & "'"
                asRunInsertUpdateQuery(lsquery, asCon)
                lsquery = ""

            End If
        Next i

        asCon.Close()
        asConvertOrderToSale = asSaleError
        Return asConvertOrderToSale
    End Function
End Class
