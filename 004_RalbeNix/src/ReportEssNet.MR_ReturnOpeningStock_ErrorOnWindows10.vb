Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

    Public Function MR_ReturnOpeningStock_ErrorOnWindows10(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String, ByRef mytemp2000 As ADODB.Recordset, ByRef mytemp200 As ADODB.Recordset, ByRef myoprsd As ADODB.Recordset, Optional ByVal Gname As String = "", Optional ByVal BATCH_NO As String = "")

        On Error Resume Next

        Gname = Replace(Gname, "'", "''")
        Dim errLog As New clsPmsErrorLog
        Dim cnobj As New ADODB.Connection
        cnobj = New ADODB.Connection
        cnobj.Open(constring)

        Dim wbchk1 As String
        Dim bp As Double
        Dim d1, d2 As Date
        Dim wchk, rm21, S, rm22, PR, mq, m1, m2, m3, m4, m5, m6, m7, m8, m9, m10, m11, m12, m13 As String
        Dim m14, m15, m16, m18, m19, m20, m21, m22, m23 As String
        Dim rstab As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rslaw As New ADODB.Recordset
        Dim rscno As New ADODB.Recordset
        Dim rsf1 As New ADODB.Recordset
        Dim rsf As New ADODB.Recordset

        If BATCH_NO <> "" Then
            wchk = " and BATCHNO IN (" & BATCH_NO & ") "
            wbchk1 = " BATCHNO IN (" & BATCH_NO & ") "
            rm21 = " and  processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            rm22 = " and  processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "
        Else
            wchk = ""
            rm21 = ""
            rm22 = ""
            wbchk1 = ""
        End If

        rstab = cnobj.OpenSchema(SchemaEnum.adSchemaTables)
        Dim flaghavingprocessing As Boolean = False
        Do Until rstab.EOF
            If rstab.Fields("TABLE_NAME").Value.ToString.ToUpper = "PROCESSING" Then
                flaghavingprocessing = True
                Exit Do
            End If
            rstab.MoveNext()
        Loop
        rstab.Close()

        d2 = cdtt.AddDays(-1)

        S = "SELECT yearfrom, yearto,prefix From company"
        rscno = Nothing
        rscno = New ADODB.Recordset
        rscno.Open(S, cnobj, 3, -1)
        d1 = rscno.Fields("yearfrom").Value

        '*************************************************************
        '                CONSIDERED IN OPENING STOCK                 *
        '*************************************************************
        'Purchase,CreditNote,TransferIn,Hold,Surplus,
        'Sale,Sample,TransferOut,DebitNote,PurchaseReturn,TinReturn,
        'Breakage,Shortage,ReplaceIn,ReplaceOut,
        'Release,Pack,Challan,SalesReturn,ToutReturn,PackReturn
        'IN SEPERATE TABLE
        '--------------
        '**************************************************************
        '                TO BE ADJUSTED WITH SALES UNDER NEW TABLE          *
        '**************************************************************
        'Sale,PurchaseReturn,SalesReturn,ToutReturn,PackReturn
        'SALES RETURN CONSISTS OF NORMAL SALES RETURN,HOLD/BREAK/SHORT/
        'SURPLUS REPLACE SALES RETURN AND PACK RETURN SALES SUM
        '                  **********************
        '                  *   CODE USED         *
        '                  **********************
        'SALES            SALES,SALE(STATUS=F)
        'SALES RETURN     SRDET,HOLD/BREAK/SHORT ETC(STATUS=F)
        'P.RETURN        PRDET,DEBIT(S.RETURN),TIN RETURN(PDET) / TOUT RETURN(SALEDET)
        'PACK RETURN     SRDET(TEMP TABLE BASED ON PACKRETURNNO)
        'PURCHASE        PDET
        'C.NOTE          CRDET,S.SURPLUS,P.SURPLUS,P.SHORTAGE,S.SHORTAGE
        'TIN             PDET

        If Gname = "" Then
            If wchk <> "" Then
                S = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where " & wbchk1 & " group by pno1 order by pno1 "
            Else
                S = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening  group by pno1 order by pno1"
            End If
        Else
            If wchk <> "" Then
                S = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "' " & wchk & " group by pno1 order by pno1"
            Else
                S = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "'  group by pno1 order by pno1"
            End If

        End If

        mytemp2000 = Nothing
        mytemp2000 = New ADODB.Recordset
        mytemp2000.Open(S, cnobj, 3, -1)

        bp = 0

        If d2 < d1 Then
            myoprsd = mytemp2000.Clone(-1)
            MR_ReturnOpeningStock_ErrorOnWindows10 = bp
            Exit Function
        End If

        'Filtered from String generated in MoveDemoToMainTables i.e BATCHNO1 is taken
        'Gname = "" for Engine Call and has value for Godown Call

        If Gname = "" Then
            'FOR ENGINE
            'NOT REVERSE CONCLUSION with d2 as date  for not mis opening stock 28.Jun.2005

            'SELECT NOT REQUIRED IN INDETAIL AGAINST THE PROCESSINGNAME AS THAT IS OUT OF
            'SCOPE OF OPERATIONAL PROCESSING

            m1 = "select  '1' as Type1,  purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m7 = "select  '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F')    " & wchk & " group by pno1 "
            m2 = "select  '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# )   " & wchk & " group by pno1 "

            m8 = "select  '2' as Type1, holddetail.pno1, sum(quantity+freequantity)  as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            '9-MAY-2000 FOR SURPLUS
            '11-MAY-2000 FOR HOLD
            m9 = "select  '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m10 = "select  '2' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)  as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m11 = "select  '2' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)  as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# )   " & wchk & " group by pno1 "
            m12 = "select  '2' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)  as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m13 = "select  '2' as Type1, debitdetail.pno1, sum(quantity+quantityfree)  as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F' )   " & wchk & " group by pno1 "
            m14 = "select  '2' as Type1, purreturndetail.pno1, sum(quantity+quantityfree)  as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' ))   " & wchk & " group by pno1 "
            m15 = "select  '2' as Type1, tinreturndetail.pno1, sum(quantity+quantityfree)  as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' ))   " & wchk & " group by pno1 "
            m16 = "select  '2' as Type1, breakagedetail.pno1, sum(quantity+freequantity)  as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            'WRONGLY USED SRDET TABLE WITH PND CONDITION
            m18 = "select  '2' as Type1, shortagedetail.pno1, sum(quantity+freequantity)  as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#))   " & wchk & " group by pno1 "

            m3 = "select  '1' as Type1, replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F' )   " & wchk & " group by pno1 "
            m4 = "select  '2' as Type1, replaceoutdetail.pno1, sum(quantity+freequantity)  as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m5 = "select  '1' as Type1, releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "

            m6 = "select  '2' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)  as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "
            m20 = "select  '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   " & wchk & " group by pno1 "

            m19 = "select  '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' ))   " & wchk & " group by pno1 "
            m21 = "select  '1' as Type1, toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' ))   " & wchk & " group by pno1 "
            mq = "select  '1' as Type1, packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and convert=false) and (status='F'))   " & wchk & " group by pno1 "
            'CODE ADDED ON 3/7/02
            m22 = "select  '1' as Type1, processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  " & rm22 & " group by outpno1"
            m23 = "select  '2' as Type1, processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)  as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  " & rm21 & " group by inpno1"
        Else
            'GODOWN: ISSUES ARE NEGATIVE AND EVERY ROW IS TYPE1 '1', SO EACH PRODUCT SUMS TO ONE NET ROW
            m1 = "select '1' as Type1, purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m7 = "select '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m2 = "select '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# )  And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m8 = "select '1' as Type1, holddetail.pno1, sum(quantity+freequantity)*(-1) as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m9 = "select '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m10 = "select '1' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)*(-1) as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m11 = "select '1' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# )  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m12 = "select '1' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m13 = "select '1' as Type1, debitdetail.pno1, sum(quantity+quantityfree)*(-1) as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m14 = "select '1' as Type1, purreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m15 = "select '1' as Type1, tinreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m16 = "select '1' as Type1, breakagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            'WRONG QUERY RETAINED TO BE DIFFERENT FROM ENGINE AS SRDE RECEIPT OF SHORTAGE
            'IS NOT INCLUDED
            m18 = "select '1' as Type1, shortagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#))  And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m3 = "select '1' as Type1, replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m4 = "select '1' as Type1, replaceoutdetail.pno1, sum(quantity+freequantity)*(-1) as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m5 = "select '1' as Type1, releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m6 = "select '1' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)*(-1) as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#   And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m20 = "select '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'   " & wchk & " group by pno1 "

            m19 = "select '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            m21 = "select '1' as Type1, toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            mq = "select '1' as Type1, packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#) and convert=false) and (status='F' )) And godownname='" & Gname & "'   " & wchk & " group by pno1 "
            'CODE ADDED ON 3/7/02
            m22 = "select '1' as Type1, processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'" & rm22 & "group by outpno1"
            m23 = "select '1' as Type1, processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)*(-1) as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(d1, 4, 2) & "-" & Mid(d1, 1, 2) & "-" & Mid(d1, 7, 4) & "# and #" & Mid(d2, 4, 2) & "-" & Mid(d2, 1, 2) & "-" & Mid(d2, 7, 4) & "#  And godownname='" & Gname & "'" & rm21 & "group by inpno1"

        End If
        If Not IsNothing(rscno) Then
            If rscno.State = 1 Then rscno.Close()
            rscno = Nothing
        End If

        'FOR ENGINE
        'STATUS =F CHECK IS ADDING IN H,B,S,S,S,S SALE,SA,TO
        'NOT NEEDED FOR SR

        If flaghavingprocessing Then
            PR = m1 & " Union ALL " & m7 & " Union ALL " & m2 & " Union ALL " & m8 & " Union ALL " & m9 & " Union ALL " & m10 & " Union ALL " & m11 & " Union ALL " & m12 & " Union ALL " & m13 & " Union ALL " & m14 & " Union ALL " & m15 & " Union ALL " & m16 & " Union ALL " & m18 & " Union ALL " & m3 & " Union ALL " & m4 & " Union ALL " & m5 & " Union ALL " & m6 & " Union ALL " & m20 & " Union ALL " & m19 & " Union ALL " & m21 & " Union ALL " & mq & " Union ALL " & m22 & " Union ALL " & m23

        Else
            PR = m1 & " Union ALL " & m7 & " Union ALL " & m2 & " Union ALL " & m8 & " Union ALL " & m9 & " Union ALL " & m10 & " Union ALL " & m11 & " Union ALL " & m12 & " Union ALL " & m13 & " Union ALL " & m14 & " Union ALL " & m15 & " Union ALL " & m16 & " Union ALL " & m18 & " Union ALL " & m3 & " Union ALL " & m4 & " Union ALL " & m5 & " Union ALL " & m6 & " Union ALL " & m20 & " Union ALL " & m19 & " Union ALL " & m21 & " Union ALL " & mq

        End If

        'edited to remove sum temp2 during union and then aggregate for new approach for mistake in op stock
        '31.08.2016
        S = "Select Type1,pno1, sum(temp) as temp2 from (" & PR & ")  group by Type1,pno1 order by pno1"
        mytemp200 = Nothing
        mytemp200 = New ADODB.Recordset
        mytemp200.Open(S, cnobj, 3, -1)
        myoprsd = New ADODB.Recordset
        myoprsd.Open(S, cnobj, 3, -1)
        rslaw = Nothing
        rslaw = New ADODB.Recordset
        rslaw.Open(S, cnobj, 3, -1)

        If mytemp200.RecordCount > 0 Then
            mytemp200.MoveFirst()
            S = "delete * from temp1"
            cnobj.Execute(S)
            S = "Select * from temp1"
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(S, cnobj, 3, 2)
            Do Until mytemp200.EOF
                If Not mytemp2000.BOF Then mytemp2000.MoveFirst()
                mytemp2000.Filter = "pno1=" & mytemp200.Fields("pno1").Value
                bp = 0
                If Not mytemp2000.EOF Then
                    bp = mytemp2000.Fields("temp2").Value
                End If
                If Not IsDBNull(mytemp200.Fields("temp2").Value) Then
                    If mytemp200.Fields("type1").Value = "1" Then
                        bp = bp + mytemp200.Fields("temp2").Value
                    End If
                    If Not rslaw.BOF Then rslaw.MoveFirst()
                    rslaw.Filter = "pno1=" & mytemp200.Fields("pno1").Value
                    If rslaw.RecordCount > 1 Then
                        If Not mytemp200.EOF Then mytemp200.MoveNext()
                    End If

                    If mytemp200.Fields("type1").Value = "2" Then
                        bp = bp - mytemp200.Fields("temp2").Value
                    End If
                End If
                'Following changes introduced as at present we relay on oprate table and not the actual
                'Corresponding Stock table for the field wise stock report,below corresponding changes have not done as for
                'the record number stock table is still being used .This is temporary step and will ultimately lead to the
                'abondonment of this table ,anyway when that happen stock table will become temp1 table and hence load of 
                'temp1 with field wise stock will never be required.Hence as such no change in the code of passing this 
                'inforamtion to temp1 table required and could be dispensed.

                rs.AddNew()
                rs.Fields("dlong").Value = mytemp200.Fields("pno1").Value
                rs.Fields("dlong1").Value = bp
                rs.Update()
                If Not mytemp200.EOF Then mytemp200.MoveNext()
            Loop
        End If
        If rs.State = 1 Then rs.Close()
        S = "SElect dlong as pno1,dlong1 as temp2 from temp1"
        myoprsd = Nothing
        myoprsd = New ADODB.Recordset
        myoprsd.Open(S, cnobj, 3, -1)

        mytemp2000.Filter = ADODB.FilterGroupEnum.adFilterNone
        mytemp200.Filter = ADODB.FilterGroupEnum.adFilterNone
        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If

        'Called from Engine Module
        MR_ReturnOpeningStock_ErrorOnWindows10 = bp
    End Function
End Class
