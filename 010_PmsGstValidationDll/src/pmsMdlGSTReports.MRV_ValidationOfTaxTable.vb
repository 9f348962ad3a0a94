Imports System.Data.OleDb

Partial Module pmsMdlGSTReports

    ''' <summary>
    ''' Builds the tax report query for the period from the configured tax accounts and sums its
    ''' Total Value. It then compares that sum with the sum of the documents' line amounts. Returns
    ''' True when the report total is no more than 50 below the line total.
    ''' </summary>
    Private Function MRV_ValidationOfTaxTable(ByVal FromDate As Date, ByVal ToDate As Date, ByVal asCon As OleDbConnection, _
                                              Optional ByVal frm3 As Object = Nothing, Optional ByVal invType As String = "Sale") As Boolean
        ' Any runtime error ends the check and returns False, so a failed step never yields a
        ' result from values it left as they were.
        On Error GoTo ValidationFailed
        Dim dt As New DataTable
        Dim dtTemp As New DataTable
        Dim dsTemp As New DataTable
        Dim dsTemp1 As New DataTable
        Dim strquery As String
        Dim strquery1 As String
        Dim temp1Expr As String
        Dim temp2Expr As String
        Dim temp3Expr As String
        Dim temp4Expr As String
        Dim temp4OnAmt As String
        Dim temp2_OnAmt As String
        Dim temp5 As String
        Dim temp1_OnAmt As String
        Dim temp6 As String
        Dim temp7 As String
        Dim temp8 As String
        Dim temp9 As String
        Dim ds As New DataTable
        Dim dtTemp2 As New DataTable
        Dim dtTemp3 As New DataTable
        Dim dtTemp4 As New DataTable
        Dim dtTemp5 As New DataTable
        Dim dtTemp6 As New DataTable
        Dim dtTemp1 As New DataTable


        'This code is written to fill tables on 30-09-2019 3:42 pm

        pmsFillTable("Select * from taxplan", asCon)
        pmsFillTable("select * from taxplanstructure", asCon)
        pmsFillTable("select * from Party", asCon)
        pmsFillTable("select * from Company", asCon)


        ' The FromDate and ToDate arguments are always replaced by the shared period dates, so the
        ' values passed in have no effect.
        FromDate = CDate(JK_ModCommonForAll.P_Dt1)
        ToDate = CDate(JK_ModCommonForAll.P_Dt2)


        Dim temp1 As String
        Dim temp2 As String
        Dim temp3 As String
        Dim temp4 As String
        Dim countt As Integer

        Dim GstValue As Double = 0
        Dim SaleValue As Double = 0

        temp1 = "[CGST]"
        temp2 = "[SGST]"
        temp3 = "[IGST]"
        temp4 = "[CESS]"

        Dim IGSTInDB As Long = 0
        Dim CGST_SGSTInDB As Long = 0
        Dim structureForOnAmt As String
        Dim acId As Long

        Dim dr() As DataRow


        ' Lists every tax account (accounttype 20) with its percent and gsttype. The left joins
        ' let percent and gsttype be null for accounts with no tax plan or structure.
        strquery = "select pname,pcode,percent,gsttype from(" &
                    "select distinct party.pname,party.pcode,taxplan.percent,taxplanstructure.StructureName,taxplanstructure.gsttype from ( party left join taxplan on party.pcode=taxplan.account) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where accounttype=20)" &
                    " order by pcode"

        dtTemp1 = pmsFillTable(strquery, asCon)
        If dtTemp1.Rows.Count > 0 Then
            ' These counts are taken over all tax accounts before the loop, so the taxable-amount
            ' rule below gives the same result for every row.
            dr = dtTemp1.Select("gsttype=2 and percent>0")
            IGSTInDB = dr.Length
            dr = dtTemp1.Select("gsttype=0 and percent>0")
            CGST_SGSTInDB = dr.Length
            countt = 0
            Do While countt <= dtTemp1.Rows.Count - 1
                structureForOnAmt = dtTemp1.Rows(countt).Item("pname").ToString
                ' Builds the column name suffix: dots become "@" and spaces are dropped. For
                ' example, pcode 12 and pname "Output Tax 2.5" give the column [12_OutputTax2@5].
                structureForOnAmt = structureForOnAmt.Replace(".", "@").Replace(" ", "")
                acId = Val(dtTemp1.Rows(countt).Item("pcode").ToString)

                If IsDBNull(dtTemp1.Rows(countt).Item("gsttype")) Then
                Else
                    ' Routing by gsttype: 0 goes to the State/UT Tax Amount column, 2 to Central
                    ' Tax Amount, 1 to Integrated Tax Amount and 4 to Cess Amount. Other values
                    ' add no tax column.
                    If dtTemp1.Rows(countt).Item("gsttype") = 0 Then
                        If temp2Expr = "" Then
                            ' Each SUM is wrapped so that a column with no values adds 0. Without
                            ' this, one null SUM would make the whole addition null in Jet SQL.
                            temp2Expr = "iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        Else
                            temp2Expr = temp2Expr & "+iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        End If
                    End If

                    If dtTemp1.Rows(countt).Item("gsttype") = 2 Then
                        If temp1Expr = "" Then
                            temp1Expr = "iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        Else
                            temp1Expr = temp1Expr & "+iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        End If
                    End If

                    If dtTemp1.Rows(countt).Item("gsttype") = 1 Then
                        If temp3Expr = "" Then
                            temp3Expr = "iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        Else
                            temp3Expr = temp3Expr & "+iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        End If
                    End If
                    If dtTemp1.Rows(countt).Item("gsttype") = 4 Then
                        If temp4Expr = "" Then
                            temp4Expr = "iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        Else
                            temp4Expr = temp4Expr & "+iif(SUM([" & acId & "_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                        End If
                    End If

                End If


                temp1_OnAmt = "[ON AMT(T)]"
                ' An empty temp4OnAmt means no term has been added yet. If the first row does not
                ' qualify below, the next qualifying row starts the expression instead.
                If temp4OnAmt = "" Then
                    temp5 = "iif(SUM([" & acId & "_" & structureForOnAmt & "])is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"

                    ' A row with a null gsttype adds no tax column but always adds its taxable
                    ' amount column, named pcode, then "_ON_AMT_", then the structure name.
                    If IsDBNull(dtTemp1.Rows(countt).Item("gsttype")) Then
                        temp4OnAmt = "iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"
                    Else
                        ' The taxable amount of a row is added only when its gsttype is 1 or 2, or
                        ' when no gsttype-2 account with a percent above zero exists and at least
                        ' one gsttype-0 one does, or when its gsttype is 0 and its percent is 0.
                        ' So gsttype-0 rows with a percent above zero, and gsttype-4 rows, add
                        ' nothing while any gsttype-2 account exists.
                        If dtTemp1.Rows(countt).Item("gsttype") = 2 Or dtTemp1.Rows(countt).Item("gsttype") = 1 Or (IGSTInDB = 0 And CGST_SGSTInDB >= 1) Then
                            temp4OnAmt = "iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"
                        ElseIf Val(dtTemp1.Rows(countt).Item("gsttype").ToString) = 0 And Val(dtTemp1.Rows(countt).Item("percent").ToString) = 0 Then
                            temp4OnAmt = "iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"

                        End If
                    End If
                Else
                    temp5 = temp5 & "+iif(SUM([" & acId & "_" & structureForOnAmt & "])is null,0,SUM([" & acId & "_" & structureForOnAmt & "]))"
                    If IsDBNull(dtTemp1.Rows(countt).Item("gsttype")) Then
                        temp4OnAmt = temp4OnAmt & "+iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"
                    Else
                        If dtTemp1.Rows(countt).Item("gsttype") = 2 Or dtTemp1.Rows(countt).Item("gsttype") = 1 Or (IGSTInDB = 0 And CGST_SGSTInDB >= 1) Then
                            temp4OnAmt = temp4OnAmt & "+iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"
                        ElseIf Val(dtTemp1.Rows(countt).Item("gsttype").ToString) = 0 And Val(dtTemp1.Rows(countt).Item("percent").ToString) = 0 Then
                            temp4OnAmt = temp4OnAmt & "+iif(SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]) is null,0,SUM([" & acId & "_ON_AMT_" & structureForOnAmt & "]))"
                        End If
                    End If
                End If
                countt += 1
            Loop

            ' This takes the alias for each gsttype column from the tax structures. When several
            ' structures share a gsttype, the last row read wins. A gsttype with no structure
            ' keeps its bracketed default from above.
            strquery = "select distinct taxplanstructure.StructureName,taxplanstructure.gsttype from taxplanstructure"
            dtTemp1 = pmsFillTable(strquery, asCon)
            If dtTemp1.Rows.Count > 0 Then

                countt = 0
                Do While countt <= dtTemp1.Rows.Count - 1
                    If IsDBNull(dtTemp1.Rows(countt).Item("gsttype")) Then
                    Else
                        If dtTemp1.Rows(countt).Item("gsttype") = 0 Then
                            temp2 = "[" & dtTemp1.Rows(countt).Item("StructureName").ToString & "]"
                        End If

                        If dtTemp1.Rows(countt).Item("gsttype") = 2 Then
                            temp1 = "[" & dtTemp1.Rows(countt).Item("StructureName").ToString & "]"
                        End If

                        If dtTemp1.Rows(countt).Item("gsttype") = 1 Then
                            temp3 = "[" & dtTemp1.Rows(countt).Item("StructureName").ToString & "]"
                        End If

                        If dtTemp1.Rows(countt).Item("gsttype") = 4 Then
                            temp4 = "[" & dtTemp1.Rows(countt).Item("StructureName").ToString & "]"
                        End If

                    End If
                    countt += 1

                Loop
            End If
            ' With no accounts of this gsttype, the column is the constant 0 and its outer sum is
            ' "0". The Total Value addition then still has a term in every position.
            If temp1Expr = "" Then
                temp1Expr = "0 AS " & temp1
                temp6 = 0
            Else
                temp1Expr = "(" & temp1Expr & ") AS " & temp1
                temp6 = "SUM(" & temp1 & ")"
            End If

            If temp2Expr = "" Then
                temp2Expr = "0 AS " & temp2
                temp7 = 0
            Else
                temp2Expr = "(" & temp2Expr & ") AS " & temp2
                temp7 = "SUM(" & temp2 & ")"
            End If

            If temp3Expr = "" Then
                temp3Expr = "0 AS " & temp3
                temp8 = 0
            Else
                temp3Expr = "(" & temp3Expr & ") AS " & temp3
                temp8 = "SUM(" & temp3 & ")"
            End If

            If temp4Expr = "" Then
                temp4Expr = "0 AS " & temp4
                temp9 = 0
            Else
                temp4Expr = "(" & temp4Expr & ") AS " & temp4
                temp9 = "SUM(" & temp4 & ")"
            End If

            ' The combined taxable amount is exposed as [ON AMT(T)], and the outer query sums it
            ' into Taxable Value.
            temp4OnAmt = "(" & temp4OnAmt & ") AS " & temp1_OnAmt
            temp2_OnAmt = "SUM(" & temp1_OnAmt & ")"

        End If


        strquery1 = ""
        ' invType is compared after trimming and upper-casing, so "sale" and " Credit Note " are
        ' accepted. Any other value leaves strquery1 empty, and the line total below falls to the
        ' sale query.
        invType = UCase(Trim(invType))
        If invType = "SALE" Then
            ' The inner query gives one row per sale line with quantity above 0 and product
            ' category 0, 1 or null. mrsql4 gives, per tax plan name, the first LessPerOnAmt and
            ' the sum of the gsttype 0, 1 and 2 percents as Rate. The outer query groups by
            ' invoice and Rate.
            strquery1 = "Select bstno as [GSTIN/UIN of Recipient] ,PartyName as [Receiver Name],invno as [Invoice Number],Format(invdate,'dd-MMM-yy') as [Invoice date], gross as [Invoice Value]" _
                & ",STATECODE & ' - ' & StateName as [Place Of Supply],'N' as [Reverse Charge],iif(val(FIRST(lponamt))>0,(100-FIRST(lponamt)),'') as [Applicable % of Tax Rate]," _
                        & "iif(SEZTYPE=0 or SEZTYPE=4 or SEZTYPE is NULL,'Regular',iif(SEZTYPE=1,'SEZ supplies with payment',iif(SEZTYPE=2,'SEZ supplies without payment',iif(SEZTYPE=3,'Deemed Exp',iif(SEZTYPE=5,'Intra-State supplies attracting IGST','Regular'))))) as [Invoice Type],'' as [E-Commerce GSTIN]," _
                        & "mrsql4.taxwprcnt as [Rate], " _
                        & temp2_OnAmt & " + " & temp8 & " + " & temp6 & " + " & temp7 & " + " & temp9 & " AS [Total Value] , " _
                        & temp2_OnAmt & " as [Taxable Value], " _
                        & temp8 & " as [Integrated Tax Amount], " _
                        & temp6 & " as [Central Tax Amount], " _
                        & temp7 & " as [State/UT Tax Amount], " _
                        & temp9 & " as [Cess Amount] from( select * from (" _
                        & "  Select distinct 'S' as doctype,sale.invno,sale.seriesname,sale.csno , sale.invdate, sale.pcode as PartyCode, party.pname as PartyName, party.bstno, party.STATECODE,party.SEZTYPE, " _
                        & " StateMaster.StateName, sale.gross,product.pno1 as ProductCode, " _
                        & " product.pname as ProductName, " _
                        & " SALEDETAIL.TAXPER ,sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno, " _
                        & " saledetail.quantity," _
                        & temp4OnAmt & "," & temp1Expr & "," _
                        & temp2Expr & "," & temp3Expr & "," _
                        & temp4Expr _
                        & " from (((( sale left join Sale_TaxAc on sale.invno=Sale_TaxAc.invno )left join party on sale.pcode=party.pcode)left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) " _
                        & " left JOIN SALEDETAIL ON (SALE_TAXaC.INVNO=SALEDETAIL.INVNO AND SALE_TAXaC.PNO1=SALEDETAIL.PNO1 AND SALE_TAXaC.BATCHNO=SALEDETAIL.BATCHNO and iif(sale_taxac.prodpos is null,0,sale_taxac.prodpos)=iif(saledetail.productpos is null,0,saledetail.productpos))) " _
                        & " left join product on Saledetail.pno1=product.pno1" _
                        & " where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# " _
                        & "  group by SALE.invno,sale.seriesname,sale.csno , sale.invdate, sale.pcode , party.pname , party.bstno, party.STATECODE,party.SEZTYPE, " _
                        & " StateMaster.StateName, sale.gross,product.pno1, " _
                        & " Product.pname ,SALEDETAIL.TAXPER ,sale_taxac.prodpos,saledetail.productpos,product.gstProdCategory, saledetail.batchno, " _
                        & " saledetail.quantity ,  saledetail.freequantity , saledetail.repqty, saledetail.tax , saledetail.discountrs, saledetail.DisForNet) where  (gstProdCategory=1 or gstProdCategory=0 or gstProdCategory is null ) AND quantity > 0    ) as mrsql3 " _
                        & " left join (select taxname,first(LessPerOnAmt) as lponamt, sum(txpercnt) as taxwprcnt from (  select distinct  taxplan.taxname,taxplan.LessPerOnAmt,taxplan.orderby,iif((taxplanstructure.GSTTYPE=0 or taxplanstructure.GSTTYPE=1 or taxplanstructure.GSTTYPE=2),taxplan.percent,0) as txpercnt  ,party.pname as tx, " _
                        & " taxplanstructure.GSTTYPE from (  taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where applicablefor=1 order by orderby)  group by taxname) as mrsql4 on mrsql3.taxper=mrsql4.taxname group by bstno , " _
                        & " PartyName,invdate,invno, STATECODE,SEZTYPE, " _
                        & " StateName, gross,mrsql4.taxwprcnt,seriesname,csno order by invdate,seriesname,csno,mrsql4.taxwprcnt"

        ElseIf invType = "CREDIT" Or invType = "CREDIT NOTE" Then
            ' Credit notes use the same report shape, matched to tax plans through
            ' CreditDETAIL.taxtype and joined on creditno.
            strquery1 = "Select bstno as [GSTIN/UIN of Recipient] ,PartyName as [Receiver Name],creditno as [Invoice Number],Format(creditdate,'dd-MMM-yy') as [Invoice date], gross as [Invoice Value]" _
                    & ",STATECODE & ' - ' & StateName as [Place Of Supply],'N' as [Reverse Charge],iif(val(FIRST(lponamt))>0,(100-FIRST(lponamt)),'') as [Applicable % of Tax Rate]," _
                            & "iif(SEZTYPE=0 or SEZTYPE=4 or SEZTYPE is NULL,'Regular',iif(SEZTYPE=1,'SEZ supplies with payment',iif(SEZTYPE=2,'SEZ supplies without payment',iif(SEZTYPE=3,'Deemed Exp',iif(SEZTYPE=5,'Intra-State supplies attracting IGST','Regular'))))) as [Invoice Type],'' as [E-Commerce GSTIN]," _
                            & "mrsql4.taxwprcnt as [Rate], " _
                            & temp2_OnAmt & " + " & temp8 & " + " & temp6 & " + " & temp7 & " + " & temp9 & " AS [Total Value] , " _
                            & temp2_OnAmt & " as [Taxable Value], " _
                            & temp8 & " as [Integrated Tax Amount], " _
                            & temp6 & " as [Central Tax Amount], " _
                            & temp7 & " as [State/UT Tax Amount], " _
                            & temp9 & " as [Cess Amount] from( select * from (" _
                            & "  Select distinct 'S' as doctype,Credit.creditno,Credit.seriesname,Credit.csno , Credit.creditdate, Credit.pcode as PartyCode, party.pname as PartyName, party.bstno, party.STATECODE,party.SEZTYPE, " _
                            & " StateMaster.StateName, Credit.gross,product.pno1 as ProductCode, " _
                            & " product.pname as ProductName, " _
                            & " CreditDETAIL.taxtype ,Credit_taxac.prodpos,Creditdetail.productpos,product.gstProdCategory, Creditdetail.batchno, " _
                            & " Creditdetail.quantity," _
                            & temp4OnAmt & "," & temp1Expr & "," _
                            & temp2Expr & "," & temp3Expr & "," _
                            & temp4Expr _
                            & " from (((( Credit left join Credit_TaxAc on Credit.creditno=Credit_TaxAc.invno )left join party on Credit.pcode=party.pcode)left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) " _
                            & " left JOIN CreditDETAIL ON (Credit_TAXaC.INVNO=CreditDETAIL.creditno AND Credit_TAXaC.PNO1=CreditDETAIL.PNO1 AND Credit_TAXaC.BATCHNO=CreditDETAIL.BATCHNO and iif(Credit_taxac.prodpos is null,0,Credit_taxac.prodpos)=iif(Creditdetail.productpos is null,0,Creditdetail.productpos))) " _
                            & " left join product on Creditdetail.pno1=product.pno1" _
                            & " where Credit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# " _
                            & "  group by Credit.creditno,Credit.seriesname,Credit.csno , Credit.creditdate, Credit.pcode , party.pname , party.bstno, party.STATECODE,party.SEZTYPE, " _
                            & " StateMaster.StateName, Credit.gross,product.pno1, " _
                            & " Product.pname ,CreditDETAIL.taxtype ,Credit_taxac.prodpos,Creditdetail.productpos,product.gstProdCategory, Creditdetail.batchno, " _
                            & " Creditdetail.quantity ,  Creditdetail.quantityfree , Creditdetail.qtyrepl, Creditdetail.taxamount , Creditdetail.prodtax, Creditdetail.discount) where  (gstProdCategory=1 or gstProdCategory=0 or gstProdCategory is null ) AND quantity > 0    ) as mrsql3 " _
                            & " left join (select taxname,first(LessPerOnAmt) as lponamt, sum(txpercnt) as taxwprcnt from (  select distinct  taxplan.taxname,taxplan.LessPerOnAmt,taxplan.orderby,iif((taxplanstructure.GSTTYPE=0 or taxplanstructure.GSTTYPE=1 or taxplanstructure.GSTTYPE=2),taxplan.percent,0) as txpercnt  ,party.pname as tx, " _
                            & " taxplanstructure.GSTTYPE from (  taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where applicablefor=1 order by orderby)  group by taxname) as mrsql4 on mrsql3.taxtype=mrsql4.taxname group by bstno , " _
                            & " PartyName,creditdate,creditno, STATECODE,SEZTYPE, " _
                            & " StateName, gross,mrsql4.taxwprcnt,seriesname,csno order by creditdate,seriesname,csno,mrsql4.taxwprcnt"

        ElseIf invType = "DEBIT" Or invType = "DEBIT NOTE" Then
            ' Debit notes keep their numbers and dates in creditno and creditdate. LessPerOnAmt
            ' goes through val(x & ''), so a null value counts as 0.
            strquery1 = "Select bstno as [GSTIN/UIN of Recipient] ,PartyName as [Receiver Name],creditno as [Invoice Number],Format(creditdate,'dd-MMM-yy') as [Invoice date], gross as [Invoice Value]" _
                    & ",STATECODE & ' - ' & StateName as [Place Of Supply],'N' as [Reverse Charge],iif(val(FIRST(lponamt) & '')>0,(100-val(FIRST(lponamt) & '')),'') as [Applicable % of Tax Rate]," _
                            & "iif(SEZTYPE=0 or SEZTYPE=4 or SEZTYPE is NULL,'Regular',iif(SEZTYPE=1,'SEZ supplies with payment',iif(SEZTYPE=2,'SEZ supplies without payment',iif(SEZTYPE=3,'Deemed Exp',iif(SEZTYPE=5,'Intra-State supplies attracting IGST','Regular'))))) as [Invoice Type],'' as [E-Commerce GSTIN]," _
                            & "mrsql4.taxwprcnt as [Rate], " _
                            & temp2_OnAmt & " + " & temp8 & " + " & temp6 & " + " & temp7 & " + " & temp9 & " AS [Total Value] , " _
                            & temp2_OnAmt & " as [Taxable Value], " _
                            & temp8 & " as [Integrated Tax Amount], " _
                            & temp6 & " as [Central Tax Amount], " _
                            & temp7 & " as [State/UT Tax Amount], " _
                            & temp9 & " as [Cess Amount] from( select * from (" _
                            & "  Select distinct 'S' as doctype,Debit.creditno,Debit.seriesname,Debit.csno , Debit.creditdate, Debit.pcode as PartyCode, party.pname as PartyName, party.bstno, party.STATECODE,party.SEZTYPE, " _
                            & " StateMaster.StateName, Debit.gross,product.pno1 as ProductCode, " _
                            & " product.pname as ProductName, " _
                            & " DebitDETAIL.taxtype ,Debit_taxac.prodpos,Debitdetail.productpos,product.gstProdCategory, Debitdetail.batchno, " _
                            & " Debitdetail.quantity," _
                            & temp4OnAmt & "," & temp1Expr & "," _
                            & temp2Expr & "," & temp3Expr & "," _
                            & temp4Expr _
                            & " from (((( Debit left join Debit_TaxAc on Debit.creditno=Debit_TaxAc.invno )left join party on Debit.pcode=party.pcode)left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) " _
                            & " left JOIN DebitDETAIL ON (Debit_TAXaC.INVNO=DebitDETAIL.creditno AND Debit_TAXaC.PNO1=DebitDETAIL.PNO1 AND Debit_TAXaC.BATCHNO=DebitDETAIL.BATCHNO and iif(Debit_taxac.prodpos is null,0,Debit_taxac.prodpos)=iif(Debitdetail.productpos is null,0,Debitdetail.productpos))) " _
                            & " left join product on Debitdetail.pno1=product.pno1" _
                            & " where Debit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# " _
                            & "  group by Debit.creditno,Debit.seriesname,Debit.csno , Debit.creditdate, Debit.pcode , party.pname , party.bstno, party.STATECODE,party.SEZTYPE, " _
                            & " StateMaster.StateName, Debit.gross,product.pno1, " _
                            & " Product.pname ,DebitDETAIL.taxtype ,Debit_taxac.prodpos,Debitdetail.productpos,product.gstProdCategory, Debitdetail.batchno, " _
                            & " Debitdetail.quantity ,  Debitdetail.quantityfree , Debitdetail.taxamount , Debitdetail.discount) where  (gstProdCategory=1 or gstProdCategory=0 or gstProdCategory is null ) AND quantity > 0    ) as mrsql3 " _
                            & " left join (select taxname,first(LessPerOnAmt) as lponamt, sum(txpercnt) as taxwprcnt from (  select distinct  taxplan.taxname,taxplan.LessPerOnAmt,taxplan.orderby,iif((taxplanstructure.GSTTYPE=0 or taxplanstructure.GSTTYPE=1 or taxplanstructure.GSTTYPE=2),taxplan.percent,0) as txpercnt  ,party.pname as tx, " _
                            & " taxplanstructure.GSTTYPE from (  taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where applicablefor=1 order by orderby)  group by taxname) as mrsql4 on mrsql3.taxtype=mrsql4.taxname group by bstno , " _
                            & " PartyName,creditdate,creditno, STATECODE,SEZTYPE, " _
                            & " StateName, gross,mrsql4.taxwprcnt,seriesname,csno order by creditdate,seriesname,csno,mrsql4.taxwprcnt"

        End If

        ' The previous table is emptied and replaced before each fill, so no columns carry over
        ' between the two queries.
        ds.Clear()
        ds.Columns.Clear()
        ds.Dispose()
        ds = New DataTable

        ' The report query is run through the connection string, while the other queries pass the
        ' open connection.
        ds = pmsFillTable(strquery1, asCon.ConnectionString)
        If ds Is Nothing Then Return False
        ' A result with no Total Value column returns False, so a failed or empty report never
        ' passes.
        If Not ds.Columns.Contains("Total Value") Then Return False
        ' On an empty table, Compute gives DBNull. Its ToString is "" and Val turns that into 0.
        GstValue = Val(ds.Compute("sum([Total Value])", "").ToString)


        If invType = "CREDIT" Or invType = "CREDIT NOTE" Then
            ' The line total is the sum of (amount - discount) + tax amount over every credit line
            ' in the period, with the same product category and quantity filters as the report.
            strquery = "Select sum((Creditdetail.amount-Creditdetail.discount)+Creditdetail.taxamount) as [Total Value] from (Credit left join Creditdetail on Credit.creditno=Creditdetail.creditno)left join product on Creditdetail.pno1=product.pno1 " _
                & "where Credit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory=1 or product.gstProdCategory=0 or product.gstProdCategory is null ) AND Creditdetail.quantity > 0"
        ElseIf invType = "DEBIT" Or invType = "DEBIT NOTE" Then
            strquery = "Select sum((Debitdetail.amount-Debitdetail.discount)+Debitdetail.taxamount) as [Total Value] from (Debit left join Debitdetail on Debit.creditno=Debitdetail.creditno)left join product on Debitdetail.pno1=product.pno1 " _
                & "where Debit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory=1 or product.gstProdCategory=0 or product.gstProdCategory is null ) AND Debitdetail.quantity > 0"
        Else
            ' Sale is also the fallback when invType matches none of the names above.
            strquery = "Select sum((saledetail.amount-saledetail.discount)+saledetail.tax) as [Total Value] from (sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1 " _
                & "where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory=1 or product.gstProdCategory=0 or product.gstProdCategory is null ) AND saledetail.quantity > 0"
        End If

        ds.Clear()
        ds.Columns.Clear()
        ds.Dispose()
        ds = New DataTable

        ' The same missing-column rule applies to the line total. The check fails rather than
        ' comparing against 0.
        ds = pmsFillTable(strquery, asCon)
        If ds Is Nothing Then Return False
        If Not ds.Columns.Contains("Total Value") Then Return False
        SaleValue = Val(ds.Compute("sum([Total Value])", "").ToString)

        ' Tolerance of 50: with a line total of 10,000, a report total of 9,960 passes and 9,940
        ' fails. Any report total above the line total always passes.
        If GstValue >= SaleValue - 50 Then
            MRV_ValidationOfTaxTable = True
        Else
            MRV_ValidationOfTaxTable = False
        End If
        Exit Function
ValidationFailed:
        MRV_ValidationOfTaxTable = False
    End Function
End Module
