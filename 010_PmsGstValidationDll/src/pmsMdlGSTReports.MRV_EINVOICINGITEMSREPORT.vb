Imports System.Data.OleDb

Partial Module pmsMdlGSTReports
    Private Sub MRV_EINVOICINGITEMSREPORT(ByVal dtMain As DataTable, ByVal FromDate As Date, ByVal ToDate As Date, ByVal asCon As OleDbConnection, ByVal bill_no As String, ByVal dtMn As DataTable, Optional ByVal useCusParty As Boolean = True, Optional ByVal ExNilAll As Boolean = False, Optional ByVal ExNilHsn As Boolean = False, Optional ByVal ExAll As Boolean = False, Optional ByVal ExHsn As Boolean = False, Optional ByVal NilAll As Boolean = False, Optional ByVal NilHsn As Boolean = False, Optional ByVal NonGstAll As Boolean = False, Optional ByVal NonGstHsn As Boolean = False, Optional ByVal NonOpt As Boolean = False, Optional ByVal pflag As Boolean = False, Optional ByVal prjnm As String = "PMS")
        On Error Resume Next
        Dim rt As DataTable = New DataTable, rtHsn As DataTable = New DataTable
        Dim dtPartySearch As DataTable = New DataTable
        Dim drMn1 As DataRow
        Dim k, objcount As Integer
        Dim qrygby, Qstr, strCGST, strSGST, strIGST, strCESS, strCESSNONAdv As String
        Dim strONAMT, strONAMTp, ONAMTCur, strAZ, CurDbStr As String
        Dim caseCGST, caseSGST, caseIGST, caseCess, CurCrStr, caseCessNon As String
        Dim sltamt, countListCGST, countListSGST As Long
        Dim CGSTT, SGSTT, IGSTT, CESSST, CESSADST As String
        Dim CurSlBatchFlt As String = ""
        Dim gstAddFld As String = ""
        Dim BatchName As String = ""
        Dim BatchExpDt As String = ""
        Dim dtIcn As DataTable = New DataTable
        Dim gtinvalue As Double = 0, gtaxvalue As Double = 0, gtcess As Double = 0
        Dim dtPlan As DataTable = New DataTable, dtPlanStr As DataTable = New DataTable, praty1 As New DataTable
        Dim abv As New DataTable
        Dim dt2 As DataRow()
        Dim dtCompany As DataTable = New DataTable
        Dim dtx As New DataTable
        Dim dtGroupTaxType As DataTable = New DataTable
        Dim CmpStateCode, CmpName, CmpAdd1, CmpAdd2, CmpCity, CmpPincode, CmpStateName As Object

        dtPlan = mdlCommon.pmsFillTable("Select * from taxplan", asCon)
        dtPlanStr = mdlCommon.pmsFillTable("Select * from taxplanstructure", asCon)
        praty1 = mdlCommon.pmsFillTable("Select * from Party", asCon)
        dtCompany = mdlCommon.pmsFillTable("Select Company.name,Company.address1,Company.address2,Company.city,Company.pincode,Company.statecode As STCODE,statemaster.statename from Company left join statemaster On company.statecode=statemaster.statecode", asCon)
        CmpStateCode = dtCompany.Rows(0)("STCODE")
        CmpName = "'" & dtCompany.Rows(0)("name") & "'"
        CmpAdd1 = "'" & dtCompany.Rows(0)("address1") & "'"
        CmpAdd2 = "'" & dtCompany.Rows(0)("address2") & "'"
        CmpCity = "'" & dtCompany.Rows(0)("city") & "'"
        CmpPincode = "'" & dtCompany.Rows(0)("pincode") & "'"
        CmpStateName = "'" & dtCompany.Rows(0)("StateName") & "'"

        FromDate = CDate(JK_ModCommonForAll.P_Dt1)
        ToDate = CDate(JK_ModCommonForAll.P_Dt2)

        If useCusParty Then
            If UCase(prjnm) = "PMS" Or UCase(prjnm) = "TMS" Then
            ElseIf UCase(prjnm) = "HMS" Then
            End If
        End If

        Dim dtDTLNew As New DataTable
        Dim dtPartySalesProdtmp As DataTable = New DataTable
        Dim dtSaleNew As DataTable = New DataTable
        Dim dtGSTHSNSales As New DataTable
        Dim dtGstSalesTableNew As DataTable = New DataTable

        If ExNilAll = True Then

        End If

        If ExNilHsn = True Then

        End If

        If ExAll = True Then

        End If
        If ExHsn = True Then

        End If
        If NilAll = True Then

        End If
        If NilHsn = True Then

        End If
        If NonGstAll = True Then

        End If
        If NonGstHsn = True Then

        End If
        If NonOpt = True Then

        End If

        If prjnm = "PMS" Then
            strCGST = "[CGST]"
            strSGST = "[SGST]"
            strIGST = "[IGST]"
            strCESS = "[CESS]"
            strCESSNONAdv = "[ADL CESS]"
            countListCGST = 0
            countListSGST = 0

            qrygby = "select pname,pcode,percent,gsttype from(select distinct party.pname,party.pcode,taxplan.percent,taxplanstructure.StructureName,taxplanstructure.gsttype from ( party left join taxplan on party.pcode=taxplan.account) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where accounttype=20) order by pcode"

            dtGroupTaxType = mdlCommon.pmsFillTable(qrygby, asCon)
            If dtGroupTaxType.Rows.Count > 0 Then

                dt2 = dtGroupTaxType.Select("gsttype=2 and percent>0")
                countListCGST = dt2.Length
                dt2 = dtGroupTaxType.Select("gsttype=0 and percent>0")
                countListSGST = dt2.Length

                For ss As Integer = 0 To dtGroupTaxType.Rows.Count - 1
                    CurDbStr = dtGroupTaxType.Rows(ss)("pname").ToString
                    CurDbStr = CurDbStr.Replace(".", "@").Replace(" ", "")
                    sltamt = Val(dtGroupTaxType.Rows(ss)("pcode").ToString)

                    If Not IsDBNull(dtGroupTaxType.Rows(ss)("gsttype")) Then
                        If dtGroupTaxType.Rows(ss)("gsttype") = 0 Then
                            If caseSGST = "" Then
                                caseSGST = "iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            Else
                                caseSGST = caseSGST + "+iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            End If
                        End If

                        If dtGroupTaxType.Rows(ss)("gsttype") = 2 Then
                            If caseCGST = "" Then
                                caseCGST = "iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            Else
                                caseCGST = caseCGST + "+iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            End If
                        End If

                        If dtGroupTaxType.Rows(ss)("gsttype") = 1 Then
                            If caseIGST = "" Then
                                caseIGST = "iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            Else
                                caseIGST = caseIGST + "+iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            End If

                            If CurCrStr = "" Then
                                CurCrStr = "val(iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "])))>0"
                            Else
                                CurCrStr = CurCrStr + " or val(iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "])))>0"
                            End If
                        End If

                        If dtGroupTaxType.Rows(ss)("gsttype") = 4 Then
                            If caseCess = "" Then
                                caseCess = "iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            Else
                                caseCess = caseCess + "+iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            End If
                        End If

                        If dtGroupTaxType.Rows(ss)("gsttype") = 3 Then
                            If caseCessNon = "" Then
                                caseCessNon = "iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            Else
                                caseCessNon = caseCessNon + "+iif(SUM([" & sltamt & "_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                            End If
                        End If
                    End If
                    strAZ = "[ON AMT(T)]"
                    If strONAMT = "" Then
                        ONAMTCur = "iif(SUM([" & sltamt & "_" & CurDbStr & "])is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                        If Not IsDBNull(dtGroupTaxType.Rows(ss)("gsttype")) Then
                            If (dtGroupTaxType.Rows(ss)("gsttype") = 2) Or (dtGroupTaxType.Rows(ss)("gsttype") = 1) Or ((countListCGST = 0 And countListSGST >= 1)) Then
                                strONAMT = "iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                            ElseIf Val(dtGroupTaxType.Rows(ss)("gsttype").ToString) = 0 And Val(dtGroupTaxType.Rows(ss)("percent").ToString) = 0 Then
                                strONAMT = "iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                            End If
                        Else
                            strONAMT = "iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                        End If

                    Else
                        ONAMTCur = ONAMTCur & "+iif(SUM([" & sltamt & "_" & CurDbStr & "])is null,0,SUM([" & sltamt & "_" & CurDbStr & "]))"
                        If Not IsDBNull(dtGroupTaxType.Rows(ss)("gsttype")) Then
                            If (dtGroupTaxType.Rows(ss)("gsttype") = 2) Or (dtGroupTaxType.Rows(ss)("gsttype") = 1) Or ((countListCGST = 0 And countListSGST >= 1)) Then
                                strONAMT = strONAMT & "+iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                            ElseIf Val(dtGroupTaxType.Rows(ss)("gsttype").ToString) = 0 And Val(dtGroupTaxType.Rows(ss)("percent").ToString) = 0 Then
                                strONAMT = strONAMT & "+iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                            End If
                        Else
                            strONAMT = strONAMT & "+iif(SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]) is null,0,SUM([" & sltamt & "_ON_AMT_" & CurDbStr & "]))"
                        End If

                    End If
                Next

                qrygby = "select distinct taxplanstructure.StructureName,taxplanstructure.gsttype from taxplanstructure"

                dtGroupTaxType = mdlCommon.pmsFillTable(qrygby, asCon)
                If dtGroupTaxType.Rows.Count > 0 Then
                    For i2 As Integer = 0 To dtGroupTaxType.Rows.Count - 1
                        If Not IsDBNull(dtGroupTaxType.Rows(i2)("gsttype")) Then
                            If dtGroupTaxType.Rows(i2)("gsttype") = 0 Then
                                strSGST = "[" & dtGroupTaxType.Rows(i2)("StructureName").ToString & "]"
                            End If
                            If dtGroupTaxType.Rows(i2)("gsttype") = 2 Then
                                strCGST = "[" & dtGroupTaxType.Rows(i2)("StructureName").ToString & "]"
                            End If
                            If dtGroupTaxType.Rows(i2)("gsttype") = 1 Then
                                strIGST = "[" & dtGroupTaxType.Rows(i2)("StructureName").ToString & "]"
                            End If
                            If dtGroupTaxType.Rows(i2)("gsttype") = 4 Then
                                strCESS = "[" & dtGroupTaxType.Rows(i2)("StructureName").ToString & "]"
                            End If
                            If dtGroupTaxType.Rows(i2)("gsttype") = 3 Then
                                strCESSNONAdv = "[" & dtGroupTaxType.Rows(i2)("StructureName").ToString & "]"
                            End If

                        End If

                    Next
                End If

                If caseCGST = "" Then
                    caseCGST = "0 AS " & strCGST
                    CGSTT = 0
                Else
                    caseCGST = "(" & caseCGST & ") AS " & strCGST
                    CGSTT = "SUM(" & strCGST & ")"
                End If

                If caseSGST = "" Then
                    caseSGST = "0 AS " & strSGST
                    SGSTT = 0
                Else
                    caseSGST = "(" & caseSGST & ") AS " & strSGST
                    SGSTT = "SUM(" & strSGST & ")"
                End If

                If caseIGST = "" Then
                    caseIGST = "0 AS " & strIGST
                    IGSTT = 0
                Else
                    caseIGST = "(" & caseIGST & ") AS " & strIGST
                    IGSTT = "SUM(" & strIGST & ")"
                End If

                If caseCess = "" Then
                    caseCess = "0 AS " & strCESS
                    CESSST = 0
                Else
                    caseCess = "(" & caseCess & ") AS " & strCESS
                    CESSST = "SUM(" & strCESS & ")"
                End If

                If caseCessNon = "" Then
                    caseCessNon = "0 AS " & strCESSNONAdv
                    CESSADST = 0
                Else
                    caseCessNon = "(" & caseCessNon & ") AS " & strCESSNONAdv
                    CESSADST = "SUM(" & strCESSNONAdv & ")"
                End If
                strONAMT = "(" & strONAMT & ") AS " & strAZ
                strONAMTp = "SUM(" & strAZ & ")"
            End If

            If dtMn.Rows(7).Item(1) = "Yes" Then
                BatchName = ",Stock.batchno,expdate"
                BatchExpDt = ",batchno,expdate"

                CurSlBatchFlt = ",batchno as [Batch Name],Format(expdate,'dd/MM/yyyy')  as [Batch Expiry Dt],'' as [Warranty Dt] "
                gstAddFld = ",batchno,expdate "
            Else
                BatchName = ""
                BatchExpDt = ""

                CurSlBatchFlt = ""
                gstAddFld = ""
            End If

            Qstr = ""
            Qstr = "Select [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],[Quantity *],[Free Quantity],[Unit *],[Unit Price *],  [Gross Amount *],[Discount],[Pre Tax Value]" & ",SUM([Taxable value4 *]) AS [Taxable value *],sum([Rate4]) as [Rate],SUM([Sgst Amt(Rs)4]) AS [Sgst Amt(Rs)],SUM([Cgst Amt (Rs)4]) AS [Cgst Amt (Rs)],SUM([Igst Amt (Rs)4]) AS [Igst Amt (Rs)],sum([Cess Rate (%)4]) as [Cess Rate (%)],SUM([Cess Amt Adval (Rs)4]) AS [Cess Amt Adval (Rs)],sum([Cess Non Adval Amt (Rs)4]) as [Cess Non Adval Amt (Rs)],sum([State Cess Rate (%)4]) as [State Cess Rate (%)],sum([State Cess Adval Amt (Rs)4]) as [State Cess Adval Amt (Rs)], SUM([State Cess Non-Adval Amt (Rs)4]) AS [State Cess Non-Adval Amt (Rs)],[Other charges],[Item Total *] " & CurSlBatchFlt & " ," &
                    "seriesname,csno , invdate" & " from(  Select [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],([Quantity5 *]) as [Quantity *],([Free Quantity5]) as [Free Quantity],[Unit *],[Unit Price *],  [Gross Amount *],([Discount5]) as [Discount],0 AS [Pre Tax Value]" & ",SUM([Taxable Value5]) AS [Taxable value4 *],iif([Ratetype]=2 OR [Ratetype]=1,sum([Rate5]),0) as [Rate4],SUM([State/UT Tax5]) AS [Sgst Amt(Rs)4],SUM([Central Tax5]) AS [Cgst Amt (Rs)4],SUM([Integrated Tax5]) AS [Igst Amt (Rs)4],iif([Ratetype]=4,sum([Rate5]),0) as [Cess Rate (%)4],iif([Ratetype]=3,sum([Rate5]),0) as [Cess Non Adval Rate4],iif([cessperorqty]=1,SUM([Cess Amount5]),0) AS [Cess Amt Adval (Rs)4],iif([cessperorqty]=2,SUM([Cess Non Adval Amount5]),0) AS [Cess Non Adval Amt (Rs)4],0 as [State Cess Rate (%)4], iif([cessperorqty]=3,SUM([State Cess Amt5]),0) AS [State Cess Adval Amt (Rs)4], iif([cessperorqty]=4,SUM([State Cess Amt5]),0) AS [State Cess Non-Adval Amt (Rs)4],([Other charges5]) as [Other charges],([Item Total5 *]) as [Item Total *] " & BatchExpDt & ",[Ratetype],[cessperorqty]," &
                    "seriesname,csno , invdate" & " from( Select [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],sum(saledetail.quantity) as [Quantity5 *],sum(saledetail.freequantity) as [Free Quantity5],[Unit *],[Unit Price *],  iif(afterbefore=2,sum(saledetail.amount),sum(saledetail.amount-saledetail.discount)) as [Gross Amount *],iif(afterbefore=2,sum(saledetail.discount),0) as [Discount5] ,0 as [Other charges5],sum(saledetail.netamount) as [Item Total5 *],iif(mrsql4.GSTTYPE=0,2,mrsql4.GSTTYPE) as [Ratetype],mrsql4.taxwprcnt as [Rate5], iif(mrsql4.GSTTYPE=0 or mrsql4.GSTTYPE=1," & strONAMTp & ",0) as [Taxable Value5],iif(mrsql4.GSTTYPE=1," & IGSTT & ",0) as [Integrated Tax5], iif(mrsql4.GSTTYPE=2," & CGSTT & ",0) as [Central Tax5], iif(mrsql4.GSTTYPE=0," & SGSTT & ",0) as [State/UT Tax5], iif(mrsql4.GSTTYPE=4," & CESSST & ",0) as [Cess Amount5],iif(mrsql4.GSTTYPE=3," & CESSADST & ",0) AS [Cess Non Adval Amount5], 0 as [State Cess Amt5] " & BatchName & ",[cessperorqty],seriesname,csno , invdate" & " from(  Select distinct 'Tax Invoice' as [Document Type *],sale.invno as [Document Number *], Format(sale.invdate,'dd/MM/yyyy') as [Document Date (DD/MM/YYYY) *],0 as [SlNo *],product.pname as [Product Description],iif(Product.producttype='' or Product.producttype='G','No','Yes') as [Is_Service *],IIF(Product.prodpack is null or product.prodpack='','',product.prodpack) as [HSN code *],product.pno as [Bar code],saledetail.quantity,saledetail.freequantity ,unit.unitname as [Unit *],saledetail.rate as [Unit Price *],  saledetail.amount ,saledetail.discount ,sale.otheradj,saledetail.netamount ,sale.roundedoff as [Round off],Stock.batchno,stock.expdate,'S' as doctype,sale.seriesname,sale.csno , sale.invdate, sale.pcode as PartyCode, party.pname as PartyName, party.bstno, party.STATECODE,party.SEZTYPE,StateMaster.StateName, sale.gross,product.pno1 as ProductCode,SALEDETAIL.TAXPER ,sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno," & strONAMT & "," & caseCGST & "," & caseSGST & "," & caseIGST & "," & caseCess & "," & caseCessNon &
                    " from (((((( sale left join Sale_TaxAc on sale.invno=Sale_TaxAc.invno )left join party on sale.pcode=party.pcode)left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode)  left JOIN SALEDETAIL ON (SALE_TAXaC.INVNO=SALEDETAIL.INVNO AND SALE_TAXaC.PNO1=SALEDETAIL.PNO1 AND SALE_TAXaC.BATCHNO=SALEDETAIL.BATCHNO and iif(sale_taxac.prodpos is null,0,sale_taxac.prodpos)=iif(saledetail.productpos is null,0,saledetail.productpos)))  left join product on Saledetail.pno1=product.pno1)left join stock on (saledetail.pno1=stock.pno1 and saledetail.batchno=stock.batchno))left join [unit] on product.unit=[unit].unitno where party.bstno <>'' and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#  AND saledetail.quantity > 0 and sale.invno in (" & bill_no & ")  group by SALE.invno,sale.seriesname,sale.csno , sale.invdate, sale.pcode , party.pname , party.bstno, party.STATECODE,party.SEZTYPE,  StateMaster.StateName, sale.gross,product.pno1,  Product.pname,Product.producttype,product.prodpack,product.pno ,SALEDETAIL.TAXPER ,sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno,  saledetail.quantity,saledetail.freequantity,unit.unitname,saledetail.amount,saledetail.netamount,saledetail.discount,saledetail.rate ,  saledetail.freequantity , saledetail.repqty, saledetail.tax , saledetail.discountrs, saledetail.DisForNet,sale.PLACEOFSUPPLY,party.PLACEOFSUPPLY,party.address1,party.address2,party.city,party.pincode,party.email,party.phone1,sale.otheradj,sale.roundedoff ,Stock.batchno,stock.expdate ) as mrsql3 " &
                    " left join (select taxname,afterbefore,first(LessPerOnAmt) as lponamt, sum(txpercnt) as taxwprcnt,GSTTYPE,[cessperorqty] from (  select distinct  taxplan.taxname,taxplan.LessPerOnAmt,taxplan.orderby,iif((taxplanstructure.GSTTYPE=0 or taxplanstructure.GSTTYPE=1 or taxplanstructure.GSTTYPE=2 or taxplanstructure.GSTTYPE=4),taxplan.percent,iif(taxplanstructure.GSTTYPE=3,taxplan.TAXINQTY,taxplan.percent)) as txpercnt,iif(taxplanstructure.GSTTYPE=4 and taxplan.percent<>0,1,iif(taxplanstructure.GSTTYPE=3 and taxplan.percent=0 and taxplan.TAXINQTY<>0,2,0)) as [cessperorqty]  ,party.pname as tx,  taxplanstructure.GSTTYPE,taxplan.afterbefore from ( taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where applicablefor=1 order by orderby)  group by taxname,GSTTYPE,afterbefore,[cessperorqty]) as mrsql4 on mrsql3.taxper=mrsql4.taxname group by [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],[Unit *],[Unit Price *],mrsql4.taxwprcnt,mrsql4.GSTTYPE,[cessperorqty] , invdate,afterbefore " & BatchName & ",seriesname,csno order by invdate,seriesname,csno,mrsql4.taxwprcnt)  GROUP BY [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],[Unit *],[Unit Price *],[Quantity5 *],[Free Quantity5],[Discount5],[Other charges5],[Item Total5 *],[Gross Amount *],[Ratetype],seriesname,csno , invdate,[cessperorqty] " & BatchExpDt & " order by invdate,seriesname,csno,sum([Rate5]))  GROUP BY  [Document Type *],[Document Number *], [Document Date (DD/MM/YYYY) *],[SlNo *],[Product Description], [Is_Service *],[HSN code *],[Bar code],[Quantity *], [Free Quantity],[Unit *],[Unit Price *],  [Gross Amount *],[Discount],[Pre Tax Value],[Other charges],[Item Total *],seriesname,csno , invdate " & gstAddFld & " order by invdate,seriesname,csno,sum([Rate4])"
        End If

        dtSaleNew.Clear()
        dtSaleNew.Columns.Clear()
        dtSaleNew.Dispose()
        dtSaleNew = New DataTable
        dtSaleNew = mdlCommon.pmsFillTable(Qstr, asCon)
        dtSaleNew.Columns.RemoveAt(dtSaleNew.Columns.Count - 1)
        dtSaleNew.Columns.RemoveAt(dtSaleNew.Columns.Count - 1)
        dtSaleNew.Columns.RemoveAt(dtSaleNew.Columns.Count - 1)
        For Each drrow As DataRow In dtSaleNew.Rows
            For Each Col As DataColumn In dtSaleNew.Columns
                If Col.DataType Is GetType(String) AndAlso IsDBNull(drrow(Col)) Then
                    drrow(Col) = String.Empty
                ElseIf Col.DataType Is GetType(Double) AndAlso IsDBNull(drrow(Col)) Then
                    drrow(Col) = 0
                End If
            Next
        Next
        dtSaleNew.TableName = "eInvoiceItems Detail"
        gsthsn.Tables.Add(dtSaleNew)

        If pflag = True Then

            drMn1 = dtMain.NewRow
            dtMain.Rows.Add(drMn1)

            dtSaleNew.Dispose()
            dtSaleNew = New DataTable
            If gsthsn.Tables.Contains("eInvoiceItems Detail") = True Then
                dtSaleNew = gsthsn.Tables("eInvoiceItems Detail")
                ' Rows 1 and 2 come before the data: row 1 takes the totals below, and the data starts at row 3.
                dtMain.Rows.Add(dtMain.NewRow) : dtMain.Rows.Add(dtMain.NewRow)
                For Slno As Integer = 0 To dtSaleNew.Rows.Count - 1
                    drMn1 = dtMain.NewRow
                    dtMain.Rows.Add(drMn1)
                    For srno As Integer = 0 To dtSaleNew.Columns.Count - 1
                        dtMain.Rows(Slno + 3).Item(srno) = dtSaleNew.Rows(Slno).Item(srno)

                        If srno = 11 Or srno = 12 Then
                            dtMain.Rows(Slno + 3).Item(srno) = Format(Val(dtMain.Rows(Slno + 3).Item(srno).ToString), "########0.00")
                        End If
                    Next
                Next
            End If

            dtIcn = dtSaleNew.DefaultView.ToTable(True, "GSTIN/UIN of Recipient")

            objcount = dtIcn.Rows.Count
            dtIcn.Dispose()
            dtIcn = New DataTable
            dtIcn = dtSaleNew.DefaultView.ToTable(True, "Invoice Number")
            k = dtIcn.Rows.Count

            dtIcn.Dispose()
            dtIcn = New DataTable
            dtIcn = dtSaleNew.DefaultView.ToTable(True, "Invoice Number", "Invoice Value")
            gtinvalue = Val(dtIcn.Compute("sum([Invoice Value])", "").ToString)
            gtaxvalue = Val(dtSaleNew.Compute("sum([Taxable Value])", "").ToString)
            gtcess = Val(dtSaleNew.Compute("sum([Cess Amount])", "").ToString)

            dtMain.Rows(1).Item(0) = objcount
            dtMain.Rows(1).Item(2) = k
            dtMain.Rows(1).Item(4) = Format(gtinvalue, "########0.00")
            dtMain.Rows(1).Item(11) = Format(gtaxvalue, "########0.00")
            dtMain.Rows(1).Item(12) = Format(gtcess, "########0.00")
        End If

    End Sub

End Module
