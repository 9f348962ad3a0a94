Partial Module pmsMdlGSTReports
    Private Sub MRV_EINVOICINGREPORT(ByVal dtMain As DataTable, ByVal FromDate As Date, ByVal ToDate As Date, ByVal asCon As OleDb.OleDbConnection, ByVal bill_no As String, ByVal dtMn As DataTable,
                  Optional ByVal useCusParty As Boolean = True, Optional ByVal ExNilAll As Boolean = False, Optional ByVal ExNilHsn As Boolean = False, Optional ByVal ExAll As Boolean = False,
                  Optional ByVal ExHsn As Boolean = False, Optional ByVal NilAll As Boolean = False, Optional ByVal NilHsn As Boolean = False, Optional ByVal NonGstAll As Boolean = False,
                  Optional ByVal NonGstHsn As Boolean = False, Optional ByVal NonOpt As Boolean = False, Optional ByVal pflag As Boolean = False, Optional ByVal prjnm As String = "PMS")
        On Error Resume Next
        Dim strSql, strSql1, strsql3 As String
        Dim dtTemp As New DataTable
        Dim dtAc As New DataTable
        Dim dtAc1 As New DataTable
        Dim drNew As DataRow
        Dim i, k, j, co1, co2, vol1, vol2 As Integer
        Dim dblEmpRate As Double
        Dim intSno As Integer
        Dim tstr1, tstr2, tstr3, tstr4, tstr5, tstr6, tstr7, tstr8, tstr9, tstr10, tstr11, tstr12, tstr13 As String
        Dim co3, bfval, ofval As Long
        Dim dblVolDisc, dblCD, dblCDPer, dblCust, vol3 As Double
        Dim drMain() As DataRow
        Dim tstr4SQL, tstr13SQL, tstr12SQL, tstr11SQL, tstr2SQL, txStr8SQL, tstr99SQL, CSSTAX_SQL, SGSTSQLVAL, IGSTSQLVAL, CESSSQLVAL, ADDLCESSSQLVAL As String
        Dim IGSTSQL, CESSSQL, ADLCESSSQL As String
        Dim t1, t2, t3, t4, t5, t6 As String
        Dim t7, t8, t9, t10, t11, t12 As Object
        Dim dtC As New DataTable
        Dim dtState As New DataTable
        Dim dtbf As New DataTable
        Dim dtaf As New DataTable
        Dim dtPcode As New DataTable
        Dim stcode, name, add1, add2, city, pin, state As Object
        stcode = 0 : name = "" : add1 = "" : add2 = "" : city = "" : pin = "" : state = ""
        mdlCommon.pmsFillTable("Select * from taxplan", asCon)
        mdlCommon.pmsFillTable("select * from taxplanstructure", asCon)
        mdlCommon.pmsFillTable("select * from Party", asCon)
        dtC = mdlCommon.pmsFillTable("select Company.name,Company.address1,Company.address2,Company.city,Company.pincode,Company.statecode as STCODE,statemaster.statename from Company left join statemaster on company.statecode=statemaster.statecode", asCon)
        stcode = dtC.Rows(0).Item("STCODE") : name = "'" & dtC.Rows(0).Item("name").ToString.Replace("'", "''") & "'" : add1 = "'" & dtC.Rows(0).Item("address1").ToString.Replace("'", "''") & "'" : add2 = "'" & dtC.Rows(0).Item("address2").ToString.Replace("'", "''") & "'" : city = "'" & dtC.Rows(0).Item("city").ToString.Replace("'", "''") & "'" : pin = "'" & dtC.Rows(0).Item("pincode").ToString.Replace("'", "''") & "'" : state = "'" & dtC.Rows(0).Item("StateName").ToString.Replace("'", "''") & "'"

        FromDate = P_Dt1 : ToDate = P_Dt2

        If useCusParty = True Then
            If UCase(prjnm) = "PMS" Or UCase(prjnm) = "TMS" Then
            ElseIf UCase(prjnm) = "HMS" Then
            End If


        End If
        Dim dtPro As New DataTable
        Dim dtPro1 As New DataTable
        Dim dtPro2 As New DataTable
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
            tstr2SQL = "[CGST]" : txStr8SQL = "[SGST]" : tstr11SQL = "[IGST]" : tstr12SQL = "[CESS]" : tstr13SQL = "[ADL CESS]"
            bfval = 0 : ofval = 0
            strSql = "select pname,pcode,percent,gsttype from(select distinct party.pname,party.pcode,taxplan.percent,taxplanstructure.StructureName,taxplanstructure.gsttype from ( party left join taxplan on party.pcode=taxplan.account) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where accounttype=20) order by pcode"
            dtPcode = mdlCommon.pmsFillTable(strSql, asCon)

            If dtPcode.Rows.Count > 0 Then
                drMain = dtPcode.Select("gsttype=2 and percent>0")
                bfval = drMain.Length
                drMain = dtPcode.Select("gsttype=0 and percent>0")
                ofval = drMain.Length
                i = 0
                Do While i <= dtPcode.Rows.Count - 1
                    tstr10 = dtPcode.Rows(i).Item("pname").ToString
                    tstr10 = tstr10.Replace(".", "@").Replace(" ", "")
                    co3 = Val(dtPcode.Rows(i).Item("pcode").ToString)
                    If IsDBNull(dtPcode.Rows(i).Item("gsttype")) = False Then
                        If dtPcode.Rows(i).Item("gsttype") = 0 Then
                            If tstr99SQL = "" Then
                                tstr99SQL = "iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            Else
                                tstr99SQL += "+iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            End If
                        End If
                        If dtPcode.Rows(i).Item("gsttype") = 2 Then
                            If tstr4SQL = "" Then
                                tstr4SQL = "iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            Else
                                tstr4SQL += "+iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            End If
                        End If
                        If dtPcode.Rows(i).Item("gsttype") = 1 Then
                            If IGSTSQL = "" Then
                                IGSTSQL = "iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            Else
                                IGSTSQL += "+iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            End If
                            If IGSTSQLVAL = "" Then
                                IGSTSQLVAL = "val(iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "])))>0"
                            Else
                                IGSTSQLVAL += " or val(iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "])))>0"
                            End If

                        End If
                        If dtPcode.Rows(i).Item("gsttype") = 4 Then
                            If CESSSQL = "" Then
                                CESSSQL = "iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            Else
                                CESSSQL += "+iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            End If
                        End If
                        If dtPcode.Rows(i).Item("gsttype") = 3 Then
                            If ADLCESSSQL = "" Then
                                ADLCESSSQL = "iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            Else
                                ADLCESSSQL += "+iif(SUM([" & co3 & "_" & tstr10 & "]) is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                            End If
                        End If
                    End If
                    tstr8 = "[ON AMT(T)]"
                    If tstr9 = "" Then
                        tstr1 = "iif(SUM([" & co3 & "_" & tstr10 & "])is null,0,SUM([" & co3 & "_" & tstr10 & "]))"
                        If IsDBNull(dtPcode.Rows(i).Item("gsttype")) = False Then
                            If dtPcode.Rows(i).Item("gsttype") = 2 Or dtPcode.Rows(i).Item("gsttype") = 1 Or ((bfval = 0 And ofval >= 1)) Then
                                tstr9 = "iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"
                            ElseIf Val(dtPcode.Rows(i).Item("gsttype").ToString) = 0 And Val(dtPcode.Rows(i).Item("percent").ToString) = 0 Then
                                tstr9 = "iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"
                            End If
                        Else
                            tstr9 = "iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"
                        End If
                    Else
                        tstr1 += "+iif(SUM([" & co3 & "_" & tstr10 & "])is null,0,SUM([" & co3 & "_" & tstr10 & "]))"

                        If IsDBNull(dtPcode.Rows(i).Item("gsttype")) = False Then
                            If dtPcode.Rows(i).Item("gsttype") = 2 Or dtPcode.Rows(i).Item("gsttype") = 1 Or ((bfval = 0 And ofval >= 1)) Then
                                tstr9 += "+iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"
                            ElseIf Val(dtPcode.Rows(i).Item("gsttype").ToString) = 0 And Val(dtPcode.Rows(i).Item("percent").ToString) = 0 Then
                                tstr9 += "+iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"
                            End If
                        Else
                            tstr9 += "+iif(SUM([" & co3 & "_ON_AMT_" & tstr10 & "]) is null,0,SUM([" & co3 & "_ON_AMT_" & tstr10 & "]))"

                        End If
                    End If
                    i = i + 1
                Loop
                strSql = "select distinct taxplanstructure.StructureName,taxplanstructure.gsttype from taxplanstructure" : dtPcode = mdlCommon.pmsFillTable(strSql, asCon)
                If dtPcode.Rows.Count > 0 Then
                    i = 0
                    Do While i <= dtPcode.Rows.Count - 1
                        If IsDBNull(dtPcode.Rows(i).Item("gsttype")) = False Then
                            If dtPcode.Rows(i).Item("gsttype") = 0 Then
                                txStr8SQL = "[" & dtPcode.Rows(i).Item("StructureName").ToString & "]"
                            End If
                            If dtPcode.Rows(i).Item("gsttype") = 2 Then
                                tstr2SQL = "[" & dtPcode.Rows(i).Item("StructureName").ToString & "]"
                            End If
                            If dtPcode.Rows(i).Item("gsttype") = 1 Then
                                tstr11SQL = "[" & dtPcode.Rows(i).Item("StructureName").ToString & "]"
                            End If
                            If dtPcode.Rows(i).Item("gsttype") = 4 Then
                                tstr12SQL = "[" & dtPcode.Rows(i).Item("StructureName").ToString & "]"
                            End If
                            If dtPcode.Rows(i).Item("gsttype") = 3 Then
                                tstr13SQL = "[" & dtPcode.Rows(i).Item("StructureName").ToString & "]"
                            End If
                        End If
                        i = i + 1
                    Loop
                End If
                If tstr4SQL = "" Then
                    tstr4SQL = "0 AS " & tstr2SQL : tstr2 = 0
                Else
                    tstr4SQL = "(" & tstr4SQL & ") AS " & tstr2SQL : tstr2 = "SUM(" & tstr2SQL & ")"
                End If
                If tstr99SQL = "" Then
                    tstr99SQL = "0 AS " & txStr8SQL : tstr3 = 0
                Else
                    tstr99SQL = "(" & tstr99SQL & ") AS " & txStr8SQL : tstr3 = "SUM(" & txStr8SQL & ")"
                End If
                If IGSTSQL = "" Then
                    IGSTSQL = "0 AS " & tstr11SQL : tstr4 = 0 : IGSTSQLVAL = "0>0"
                Else
                    IGSTSQL = "(" & IGSTSQL & ") AS " & tstr11SQL : tstr4 = "SUM(" & tstr11SQL & ")"
                End If
                If CESSSQL = "" Then
                    CESSSQL = "0 AS " & tstr12SQL : tstr5 = 0
                Else
                    CESSSQL = "(" & CESSSQL & ") AS " & tstr12SQL : tstr5 = "SUM(" & tstr12SQL & ")"
                End If
                If ADLCESSSQL = "" Then
                    ADLCESSSQL = "0 AS " & tstr13SQL : tstr6 = 0
                Else
                    ADLCESSSQL = "(" & ADLCESSSQL & ") AS " & tstr13SQL : tstr6 = "SUM(" & tstr13SQL & ")"
                End If
                tstr9 = "(" & tstr9 & ") AS " & tstr8 : tstr7 = "SUM(" & tstr8 & ")"
            End If
            strSql = ""
            strSql = "Select [Supply Type code *],[Reverse Charge],[e-Comm GSTIN],[Igst On Intra], [Document Type *],[Invoice Number] as [Document Number *],Format([Invoice date],'dd/MM/yyyy') as [Document Date (DD/MM/YYYY) *],[Buyer GSTIN *] ,[Buyer Legal Name *],'' as [Buyer Trade Name ],[Buyer POS *],[Buyer Addr1 *],[Buyer Addr2],[Buyer Location *],[Buyer Pin Code],[Buyer State *],[Buyer Phone Number],[Buyer Email Id],[Dispatch Name],[Dispatch Addr1],[Dispatch Addr2],[Dispatch Location], " &
                "[Dispatch Pin Code],[Dispatch State],[Shipping GSTIN],[Shipping Legal Name],[Shipping Trade Name],[Shipping Addr1],[Shipping Addr2],[Shipping Location],[Shipping Pin Code],[Shipping State]," &
                "SUM([Taxable Value5]) AS [Total Taxable value *],SUM([State/UT Tax5]) AS [Sgst Amt],SUM([Central Tax5]) AS [Cgst Amt],SUM([Integrated Tax5]) AS [Igst Amt],(SUM([Cess Amount5])+sum([Cess Non Adval Amount5])) AS [Cess Amt], SUM([State Cess Amt5]) AS [State Cess Amt],[Discount],[Other charges],[Round off], [Total Invoice value *]," &
                "'' as [Shipping Bill No],'' as [Shipping Bill Dt],'' as [Port],'No' as [Supplier Refund],'' as [Foreign Currency],'' as [Country Code],0 as [Export Duty Amount],[Trans ID],[Trans Name],[Trans Mode],[Distance],[Trans Doc No],[Trans Doc Date],[Vehicle No],[Vehicle Type],seriesname,csno , invdate from(" &
                " Select [Supply Type code *],[Reverse Charge],[e-Comm GSTIN],[Igst On Intra], [Document Type *],[Buyer POS *],[Buyer Addr1 *],[Buyer Addr2],[Buyer Location *],[Buyer Pin Code],[Buyer Email Id],[Buyer Phone Number],[Buyer State *],[Dispatch Name],[Dispatch Addr1],[Dispatch Addr2],[Dispatch Location], " &
                "[Dispatch Pin Code],[Dispatch State],[Shipping GSTIN],[Shipping Legal Name],[Shipping Trade Name],[Shipping Addr1],[Shipping Addr2],[Shipping Location],[Shipping Pin Code],[Shipping State],iif(afterbefore=2,sale.prodwisediscount,0) as[Discount],[Other charges],[Round off]," &
                "bstno as [Buyer GSTIN *] ,PartyName as [Buyer Legal Name *],invno as [Invoice Number],Format(invdate,'dd/MM/yyyy') as [Invoice date], gross as [Total Invoice value *],STATECODE & ' - ' & StateName as [Place Of Supply],iif(mrsql4.GSTTYPE=0,2,mrsql4.GSTTYPE) as [Ratetype],mrsql4.taxwprcnt as [Rate5], iif(mrsql4.GSTTYPE=0 or mrsql4.GSTTYPE=1," & tstr7 & ",0) as [Taxable Value5],iif(mrsql4.GSTTYPE=1," & tstr4 & ",0) as [Integrated Tax5], iif(mrsql4.GSTTYPE=2," & tstr2 & ",0) as [Central Tax5]," &
                " iif(mrsql4.GSTTYPE=0," & tstr3 & ",0) as [State/UT Tax5], iif(mrsql4.GSTTYPE=4," & tstr5 & ",0) as [Cess Amount5],iif(mrsql4.GSTTYPE=3," & tstr6 & ",0) AS [Cess Non Adval Amount5], 0 as [State Cess Amt5],[Trans ID],[Trans Name],[Trans Mode],[Distance],[Trans Doc No],[Trans Doc Date],[Vehicle No],[Vehicle Type]," &
                "seriesname,csno , invdate from(  Select distinct 'B2B' AS [Supply Type code *],'No' AS [Reverse Charge],'' AS [e-Comm GSTIN],iif((Party.STATECODE = '" & stcode & "') AND (" & IGSTSQLVAL & "),'Yes','No') as [Igst On Intra],  " &
                " 'Tax Invoice' as [Document Type *],iif(sale.STATECODESUPPLY is null or sale.STATECODESUPPLY ='',StateMaster.StateName,state2.StateName) as [Buyer POS *],party.address1 as [Buyer Addr1 *],party.address2 as [Buyer Addr2],party.city as [Buyer Location *],party.pincode as [Buyer Pin Code],party.email as [Buyer Email Id],party.phone1 as [Buyer Phone Number],StateMaster.StateName as [Buyer State *]," & name & " as [Dispatch Name]," & add1 & " as [Dispatch Addr1]," & add2 & " as [Dispatch Addr2]," & city & " as [Dispatch Location]," & pin & " as [Dispatch Pin Code]," & state & " as [Dispatch State], " _
                & " party.bstno as [Shipping GSTIN],party.pname as [Shipping Legal Name],'' as [Shipping Trade Name], " &
                " IIf(sale.SUPDELIVERYISSAME = 1 OR ((sale.SUPDELIVERYISSAME IS NULL or sale.SUPDELIVERYISSAME=0) AND ((sale.ADDRESSOFDELIVERY IS NULL OR sale.ADDRESSOFDELIVERY='') AND (sale.PLACEOFDELIVERY IS NULL OR sale.PLACEOFDELIVERY='') AND (sale.DELIVERYSTATE IS NULL OR sale.DELIVERYSTATE='') AND (SALE.Deliverypincode is null or SALE.Deliverypincode=''))),party.address1,sale.ADDRESSOFDELIVERY) as [Shipping Addr1], " &
                " iif(sale.SUPDELIVERYISSAME = 1 Or ((sale.SUPDELIVERYISSAME Is NULL Or sale.SUPDELIVERYISSAME=0) And ((sale.ADDRESSOFDELIVERY Is NULL Or sale.ADDRESSOFDELIVERY='') AND (sale.PLACEOFDELIVERY IS NULL OR sale.PLACEOFDELIVERY='') AND (sale.DELIVERYSTATE IS NULL OR sale.DELIVERYSTATE='') AND (SALE.Deliverypincode is null or SALE.Deliverypincode=''))),party.address2,'') as [Shipping Addr2], " &
                " iif(sale.SUPDELIVERYISSAME = 1 OR ((sale.SUPDELIVERYISSAME IS NULL or sale.SUPDELIVERYISSAME=0) AND ((sale.ADDRESSOFDELIVERY IS NULL OR sale.ADDRESSOFDELIVERY='') AND (sale.PLACEOFDELIVERY IS NULL OR sale.PLACEOFDELIVERY='') AND (sale.DELIVERYSTATE IS NULL OR sale.DELIVERYSTATE='') AND (SALE.Deliverypincode is null or SALE.Deliverypincode=''))),party.City,sale.PLACEOFDELIVERY) as [Shipping Location], " &
                " iif(sale.SUPDELIVERYISSAME = 1 Or ((sale.SUPDELIVERYISSAME Is NULL Or sale.SUPDELIVERYISSAME=0) And ((sale.ADDRESSOFDELIVERY Is NULL Or sale.ADDRESSOFDELIVERY='') AND (sale.PLACEOFDELIVERY IS NULL OR sale.PLACEOFDELIVERY='') AND (sale.DELIVERYSTATE IS NULL OR sale.DELIVERYSTATE='') AND (SALE.Deliverypincode is null or SALE.Deliverypincode=''))),party.pincode,SALE.Deliverypincode) as [Shipping Pin Code],  " &
                " iif(sale.SUPDELIVERYISSAME = 1 OR ((sale.SUPDELIVERYISSAME IS NULL or sale.SUPDELIVERYISSAME=0) AND ((sale.ADDRESSOFDELIVERY IS NULL OR sale.ADDRESSOFDELIVERY='') AND (sale.PLACEOFDELIVERY IS NULL OR sale.PLACEOFDELIVERY='') AND (sale.DELIVERYSTATE IS NULL OR sale.DELIVERYSTATE='') AND (SALE.Deliverypincode is null or SALE.Deliverypincode=''))),StateMaster.StateName,state1.StateName) as [Shipping State], " &
                " sale.prodwisediscount,(sale.frieght+sale.Otheradj) as [Other charges],sale.roundedoff as [Round off],'S' as doctype,sale.invno,sale.seriesname,sale.csno , sale.invdate, sale.pcode as PartyCode, party.pname as PartyName, party.bstno, party.STATECODE,party.SEZTYPE,StateMaster.StateName, sale.gross,product.pno1 as ProductCode, " &
                " product.pname as ProductName,SALEDETAIL.TAXPER , " &
                " sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno,saledetail.quantity," & tstr9 & "," & tstr4SQL & "," & tstr99SQL & "," & IGSTSQL & "," & CESSSQL & "," & ADLCESSSQL & ",TransportMaster.transId AS [Trans ID],sale.transport as [Trans Name],IIF(sale.TransModeNo=1,'Road',IIF(sale.TransModeNo=2,'Rail',IIF(sale.TransModeNo=3,'Air',IIF(sale.TransModeNo=4,'Ship','')))) AS [Trans Mode],sale.PartyDistanceInKM as [Distance],sale.lrno as [Trans Doc No],sale.lrdate as [Trans Doc Date],sale.VehicleNo as [Vehicle No],iif(sale.lrno is null or sale.lrno='','','Regular') as [Vehicle Type]" &
                " from (((((((" &
                " sale left join Sale_TaxAc on sale.invno=Sale_TaxAc.invno )left join party on sale.pcode=party.pcode)left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) " &
                " left JOIN SALEDETAIL ON (SALE_TAXaC.INVNO=SALEDETAIL.INVNO AND SALE_TAXaC.PNO1=SALEDETAIL.PNO1 AND SALE_TAXaC.BATCHNO=SALEDETAIL.BATCHNO and iif(sale_taxac.prodpos is null,0,sale_taxac.prodpos)=iif(saledetail.productpos is null,0,saledetail.productpos))) " &
                " left join product on Saledetail.pno1=product.pno1)LEFT JOIN TransportMaster on ltrim(rtrim(sale.Transport))=ltrim(rtrim(TransportMaster.Transportname)))LEFT JOIN statemaster as state1 on sale.DELIVERYSTATE=state1.statecode)LEFT JOIN statemaster as state2 on sale.STATECODESUPPLY=state2.statecode where party.bstno <>'' and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# and saledetail.quantity > 0  and sale.invno in (" & bill_no & ") " &
                " group by SALE.invno,sale.seriesname,sale.csno , sale.invdate, sale.pcode , party.pname , party.bstno, party.STATECODE,party.SEZTYPE,  StateMaster.StateName, sale.gross,product.pno1, " &
                " Product.pname ,SALEDETAIL.TAXPER ,sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno, " &
                " saledetail.quantity ,  saledetail.freequantity , saledetail.repqty, saledetail.tax , saledetail.discountrs, saledetail.DisForNet,sale.PLACEOFSUPPLY,party.PLACEOFSUPPLY,party.address1,party.address2,party.city,party.pincode,party.email,party.phone1,sale.prodwisediscount,sale.frieght,sale.Otheradj,sale.roundedoff,TransportMaster.transId,sale.transport,sale.TransModeNo,sale.PartyDistanceInKM ,sale.lrno ,sale.lrdate,sale.VehicleNo,sale.SUPDELIVERYISSAME,sale.ADDRESSOFDELIVERY,sale.PLACEOFDELIVERY,state1.StateName,state2.StateName,sale.STATECODESUPPLY,sale.DELIVERYSTATE,sale.Deliverypincode ) as mrsql3 " &
                " left join (select taxname,afterbefore,first(LessPerOnAmt) as lponamt, sum(txpercnt) as taxwprcnt,GSTTYPE from ( " &
                " select distinct  taxplan.taxname,taxplan.LessPerOnAmt,taxplan.orderby,iif((taxplanstructure.GSTTYPE=0 or taxplanstructure.GSTTYPE=1 or taxplanstructure.GSTTYPE=2 or taxplanstructure.GSTTYPE=4),taxplan.percent,iif(taxplanstructure.GSTTYPE=3,taxplan.TAXINQTY,taxplan.percent)) as txpercnt  ,party.pname as tx, " &
                " taxplanstructure.GSTTYPE,taxplan.afterbefore from ( taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where applicablefor=1 order by orderby) " &
                " group by taxname,GSTTYPE,afterbefore) as mrsql4 on mrsql3.taxper=mrsql4.taxname group by [Supply Type code *],[Reverse Charge],[e-Comm GSTIN],[Igst On Intra], [Document Type *],[Buyer POS *],[Buyer Addr1 *],[Buyer Addr2],[Buyer Location *],[Buyer Pin Code],[Buyer Email Id],[Buyer Phone Number],[Buyer State *],[Dispatch Name],[Dispatch Addr1],[Dispatch Addr2],[Dispatch Location], " &
                "[Dispatch Pin Code],[Dispatch State],[Shipping GSTIN],[Shipping Legal Name],[Shipping Trade Name],[Shipping Addr1],[Shipping Addr2],[Shipping Location],[Shipping Pin Code],[Shipping State],afterbefore,sale.prodwisediscount,[Other charges],[Round off],bstno ,  PartyName,invdate,invno, STATECODE,SEZTYPE,  StateName, gross,mrsql4.taxwprcnt,mrsql4.GSTTYPE,seriesname,csno,[Trans ID],[Trans Name],[Trans Mode],[Distance],[Trans Doc No],[Trans Doc Date],[Vehicle No],[Vehicle Type] order by invdate,seriesname,csno,mrsql4.taxwprcnt" &
                ") " &
                "GROUP BY [Supply Type code *],[Reverse Charge],[e-Comm GSTIN],[Igst On Intra], [Document Type *],[Buyer POS *],[Buyer Addr1 *],[Buyer Addr2],[Buyer Location *],[Buyer Pin Code],[Buyer Email Id],[Buyer Phone Number],[Buyer State *],[Dispatch Name],[Dispatch Addr1],[Dispatch Addr2],[Dispatch Location], " &
                "[Dispatch Pin Code],[Dispatch State],[Shipping GSTIN],[Shipping Legal Name],[Shipping Trade Name],[Shipping Addr1],[Shipping Addr2],[Shipping Location],[Shipping Pin Code],[Shipping State],[Discount],[Other charges],[Round off],[Buyer GSTIN *] ,[Buyer Legal Name *],[Invoice Number],[Invoice date], [Total Invoice value *],seriesname,csno ,invdate,[Trans ID],[Trans Name],[Trans Mode],[Distance],[Trans Doc No],[Trans Doc Date],[Vehicle No],[Vehicle Type] order by invdate,seriesname,csno "
        End If
        dtPro.Clear()
        dtPro.Columns.Clear()
        dtPro.Dispose()
        dtPro = New DataTable
        dtPro = mdlCommon.pmsFillTable(strSql, asCon)

        dtPro.Columns.RemoveAt(dtPro.Columns.Count - 1)
        dtPro.Columns.RemoveAt(dtPro.Columns.Count - 1)
        dtPro.Columns.RemoveAt(dtPro.Columns.Count - 1)
        For Each dr1 As DataRow In dtPro.Rows
            For Each col As DataColumn In dtPro.Columns
                If col.DataType = GetType(String) AndAlso IsDBNull(dr1(col)) Then
                    dr1(col) = String.Empty
                ElseIf col.DataType = GetType(Double) AndAlso IsDBNull(dr1(col)) Then
                    dr1(col) = 0
                End If
            Next
        Next
        dtPro.TableName = "eInvoice Detail"
        gsthsn.Tables.Add(dtPro)

        If pflag = True Then
            drNew = dtMain.NewRow
            dtMain.Rows.Add(drNew)
            dtPro.Dispose()
            dtPro = New DataTable
            If gsthsn.Tables.Contains("eInvoice Detail") = True Then
                dtPro = gsthsn.Tables("eInvoice Detail")
                ' Rows 1 and 2 come before the data: row 1 takes the totals below, and the data starts at row 3.
                dtMain.Rows.Add(dtMain.NewRow) : dtMain.Rows.Add(dtMain.NewRow)
                For j = 0 To dtPro.Rows.Count - 1
                    drNew = dtMain.NewRow
                    For k = 0 To dtPro.Columns.Count - 1
                        drNew.Item(k) = dtPro.Rows(j).Item(k)
                        If dtPro.Columns(k).DataType Is GetType(Double) OrElse dtPro.Columns(k).DataType Is GetType(Decimal) Then
                            drNew.Item(k) = Format(Val(drNew.Item(k).ToString), "########0.00")
                        End If
                    Next
                    dtMain.Rows.Add(drNew)
                Next
            End If
            dtTemp = dtPro.DefaultView.ToTable(True, "Buyer GSTIN *")
            vol1 = dtTemp.Rows.Count()
            dtTemp.Dispose() : dtTemp = New DataTable
            dtTemp = dtPro.DefaultView.ToTable(True, "Document Number *")
            vol2 = dtTemp.Rows.Count()
            dtTemp.Dispose() : dtTemp = New DataTable
            dtTemp = dtPro.DefaultView.ToTable(True, "Document Number *", "Total Invoice value *")
            vol3 = Val(dtTemp.Compute("sum([Total Invoice value *])", "").ToString())
            dblVolDisc = Val(dtPro.Compute("sum([Total Taxable value *])", "").ToString())
            dblCust = Val(dtPro.Compute("sum([Cess Amt])", "").ToString())
            dtMain.Rows(1).Item(0) = vol1 : dtMain.Rows(1).Item(2) = vol2 : dtMain.Rows(1).Item(4) = Format(vol3, "########0.00") : dtMain.Rows(1).Item(11) = Format(dblVolDisc, "########0.00") : dtMain.Rows(1).Item(12) = Format(dblCust, "########0.00")
        End If
    End Sub

End Module
