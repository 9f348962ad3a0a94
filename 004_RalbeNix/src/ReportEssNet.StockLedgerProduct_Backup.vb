Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing


Partial Public Class ReportEssNet

    Public Sub StockLedgerProduct_Backup(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, _
                                   ByRef cdt1 As Date, ByVal cdt2 As Date, ByRef P_TPROD1 As Object, ByVal P_TPROD2 As Object, _
                                    ByVal BATCH_NO As Object, ByVal compselec As Object, ByVal showop_In_tot As Object, ByVal LoginOperator As String _
                                  , Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", _
                                    Optional ByVal letterformat As Integer = 0)

        On Error Resume Next

        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim st As String
        Dim st1 As String
        Dim st2 As String
        Dim st3 As String
        Dim st4 As String
        Dim st5 As String
        Dim st6 As String
        Dim st7 As String
        Dim st8 As String
        Dim st9 As String
        Dim st11 As String
        Dim st12 As String
        Dim st13 As String
        Dim st14 As String
        Dim st15 As String
        Dim st16 As String
        Dim st17 As String
        Dim st18 As String
        Dim st19 As String
        Dim st20 As String
        Dim st21 As String
        Dim st22 As String
        Dim st23 As String
        Dim st24 As String

        Dim ConvInReportWord As String = ""
        Dim ConvOutReportWord As String = ""
        Dim strParam As String = "SELECT fieldname1, fieldvalue1, filedvalue2 FROM parameter2 WHERE fieldname1 in('ConvInReportWord','ConvOutReportWord')"
        Dim rc_param As ADODB.Recordset = Nothing
        rc_param = New ADODB.Recordset
        rc_param.Open(strParam, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        If rc_param.RecordCount > 0 Then
            rc_param.MoveFirst()
            Do Until rc_param.EOF
                If rc_param.Fields("fieldname1").Value = "ConvInReportWord" Then
                    ConvInReportWord = rc_param.Fields("filedvalue2").Value
                End If
                If rc_param.Fields("fieldname1").Value = "ConvOutReportWord" Then
                    ConvOutReportWord = rc_param.Fields("filedvalue2").Value
                End If
                rc_param.MoveNext()
            Loop
        End If
        If ConvInReportWord = "" Then ConvInReportWord = "ConIn "
        If ConvOutReportWord = "" Then ConvOutReportWord = "ConOut "

        If IsNothing(rc_param) = False Then
            If rc_param.State = 1 Then
                rc_param.Close()
                rc_param = Nothing
            End If
        End If

        Dim rsDt As New ADODB.Recordset
        rsDt = Nothing
        rsDt = New ADODB.Recordset
        rsDt = cn.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Dim ProcessingDBExists As Boolean = False
        Do Until rsDt.EOF
            If rsDt.Fields("TABLE_NAME").Value.ToString.ToUpper = "PROCESSING" Then
                ProcessingDBExists = True
                Exit Do
            End If
            rsDt.MoveNext()
        Loop
        If IsNothing(rsDt) = False Then
            If rsDt.State = 1 Then
                rsDt.Close()
                rsDt = Nothing
            End If
        End If
        Dim batchtoprintcol As Integer = 0

        Dim rsparm As New ADODB.Recordset
        Dim rsparm2 As New ADODB.Recordset
        Dim opnbatchStr As String
        Dim batchtitle As String

        st = "select * from parameter"
        rsparm.Open(st, cn)
        If rsparm.RecordCount > 0 Then
            If rsparm.Fields("multidiscount").Value = True Then
                st = "select * from parameter2 ORDER BY fieldname1"
                rsparm2.Open(st, cn)
                Do While Not rsparm2.EOF
                    If UCase(rsparm2.Fields("fieldname1").Value) = "BATCHTOPRINTMDISC" And rsparm2.Fields("FIELDVALUE1").Value = 1 Then
                        batchtoprintcol = 1
                        If Not IsDBNull(rsparm.Fields("BATCHTOPRINT").Value) Then
                            opnbatchStr = rsparm.Fields("BATCHTOPRINT").Value
                        Else
                            opnbatchStr = "BATCH TO PRINT"
                        End If
                        Exit Do
                    End If
                    rsparm2.MoveNext()
                Loop
                rsparm2.Close()
            End If
        End If

        Dim Type1 As Integer = 0
        Dim SNO As Integer = 0
        Type1 = Type1 + 1
        SNO = SNO + 1
        Dim counter As Integer = 0 'added for progress bar
        Dim batchstring As String
        Dim batchstring1 As String
        Dim batchstring2 As String

        If BATCH_NO <> "" Then
            batchstring = " AND BATCHNO IN (" & BATCH_NO & ") "
            batchstring1 = " AND processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            batchstring2 = " AND processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "
        Else
            batchstring = ""
            batchstring2 = ""
            batchstring1 = ""
        End If

        Dim q As Integer
        q = 1

        If P_TPROD2 = "" Then
            st1 = "select  purchase.sdate as [DATE],('PUR-'+ purchase.sno+'/'+PURCHASE.INVNO) as [NO],party.pname as [PARTY NAME],purchasedetail.batchno as BATCHNAME,sum(purchasedetail.qtybilled) as [IN QTY],sum(purchasedetail.qtyfree) as [IN FREE],sum(purchasedetail.qtyrepl) as [IN RPL],sum(qtybilled+qtyfree+qtyrepl) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], (purchasedetail.purchaserate + purchasedetail.excise) as RATE,'0.00' AS BALANCE, sum(purchasedetail.qtybilled*(purchasedetail.purchaserate+purchasedetail.Excise)) as AMT,purchase.remarks as REMARKS,purchasedetail.godownname AS GODOWN,'' as batchtoprint,PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((purchasedetail inner join purchase on purchasedetail.sno = purchase.sno)left join party on party.pcode=purchase.pcode)left join product on product.pno1=purchasedetail.pno1)left join party as compp on product.company=compp.pcode where purchase.sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by purchase.sdate,('PUR-'+ purchase.sno+'/'+PURCHASE.INVNO),party.pname ,purchasedetail.batchno, (purchasedetail.purchaserate+ purchasedetail.excise),purchase.remarks,purchasedetail.godownname,PRODDETAIL,product.pname,compp.pname ,Product.pno1 "
            st2 = "select  credit.creditdate as [DATE],('CDT-'+ credit.creditno) as [NO],party.pname as [PARTY NAME],creditdetail.batchno as BATCHNAME,sum(creditdetail.quantity) as [IN QTY],sum(creditdetail.quantityfree) as [IN FREE],'0.00' as [IN RPL],sum(creditdetail.quantity+creditdetail.quantityfree) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], creditdetail.rate1 as RATE,'0.00' AS BALANCE, sum(creditdetail.amount) as AMT,credit.remarks as REMARKS,creditdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((creditdetail inner join credit on creditdetail.creditno = credit.creditno)left join party on party.pcode=credit.pcode)left join product on product.pno1=creditdetail.pno1)left join party as compp on product.company=compp.pcode where credit.creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (creditdetail.status='F' )" & batchstring & " group by credit.creditdate ,('CDT-'+ credit.creditno) ,party.pname ,creditdetail.batchno , creditdetail.rate1 ,credit.remarks ,creditdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st3 = "select  transferin.sdate as [DATE],('TIN-'+ transferin.sno+'/'+transferin.INVNO) as [NO],party.pname as [PARTY NAME],transferindetail.batchno as BATCHNAME,sum(transferindetail.qtybilled) as [IN QTY],sum(transferindetail.qtyfree) as [IN FREE],sum(transferindetail.qtyrepl) as [IN RPL],sum(qtybilled+qtyfree+qtyrepl) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], (transferindetail.purchaserate + transferindetail.excise) as RATE,'0.00' AS BALANCE, sum(transferindetail.qtybilled*(transferindetail.purchaserate+transferindetail.Excise)) as AMT,transferin.remarks as REMARKS,transferindetail.godownname AS GODOWN,'' as batchtoprint,PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((transferindetail inner join transferin on transferindetail.sno = transferin.sno)left join party on party.pcode=transferin.pcode)left join product on product.pno1=transferindetail.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    " & batchstring & " group by transferin.sdate,('TIN-'+ transferin.sno+'/'+transferin.INVNO) ,party.pname ,transferindetail.batchno , (transferindetail.purchaserate + transferindetail.excise) ,transferin.remarks ,transferindetail.godownname ,PRODDETAIL,product.pname,compp.pname ,Product.pno1 "
            st4 = "select hold.invdate as [DATE],'HOLD-' + STR(hold.invno) as [NO],party.pname as [PARTY NAME],holddetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(holddetail.quantity) as [OUT QTY],sum(holddetail.freequantity) as [OUT FREE],'0.00' as [OUT RPL],sum(holddetail.quantity+holddetail.freequantity) AS [OUT TOTAL], holddetail.rate as RATE,'0.00' AS BALANCE, sum(holddetail.amount) as AMT,hold.remarks as REMARKS,holddetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((holddetail inner join hold on holddetail.invno = hold.invno)left join party on party.pcode=hold.pcode)left join product on product.pno1=holddetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by hold.invdate ,('HOLD-' + STR(hold.invno)) ,party.pname ,holddetail.batchno , holddetail.rate ,hold.remarks ,holddetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st5 = "select  SURPLUS.invdate as [DATE],'SURPLUS-' + STR(SURPLUS.invno) as [NO],party.pname as [PARTY NAME],SURPLUSdetail.batchno as BATCHNAME,sum(SURPLUSdetail.quantity) as [IN QTY],sum(SURPLUSdetail.freequantity) as [IN FREE],'0.00' as [IN RPL],sum(SURPLUSdetail.quantity+SURPLUSdetail.freequantity) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], (SURPLUSdetail.rate) as RATE,'0.00' AS BALANCE, sum(SURPLUSdetail.amount) as AMT,SURPLUS.remarks as REMARKS,surplusdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((SURPLUSdetail inner join SURPLUS on SURPLUSdetail.invno = SURPLUS.invno)left join party on party.pcode=SURPLUS.pcode)left join product on product.pno1=SURPLUSdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by SURPLUS.invdate ,('SURPLUS-' + STR(SURPLUS.invno)) ,party.pname ,SURPLUSdetail.batchno , (SURPLUSdetail.rate) ,SURPLUS.remarks ,surplusdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st6 = "select SALE.INVDATE as [DATE],('SALE-'+ SALE.INVNO) as [NO],party.pname as [PARTY NAME],SALEdetail.batchno +iif(len(rtrim(ltrim(saledetail.batchtoprint)))>0,' ['+ saledetail.batchtoprint +']','') as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(SALEdetail.quantity) as [OUT QTY],sum(SALEdetail.freequantity) as [OUT FREE],sum(SALEdetail.repqty) as [OUT RPL],sum(saledetail.quantity+SALEDETAIL.freequantity+saledetail.repqty) AS [OUT TOTAL], (SALEdetail.rate + SALEdetail.excise) as RATE,'0.00' AS BALANCE, sum(SALEdetail.quantity*(SALEdetail.RATE+SALEdetail.Excise)) as AMT,SALE.remarks as REMARKS,saledetail.godownname AS GODOWN,batchtoprint2 as batchtoprint,PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((SALEdetail inner join SALE on SALEdetail.INVNO = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=SALEdetail.pno1)left join party as compp on product.company=compp.pcode where sale.invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by SALE.INVDATE ,('SALE-'+ SALE.INVNO) ,party.pname ,(SALEdetail.batchno +iif(len(rtrim(ltrim(saledetail.batchtoprint)))>0,' ['+ saledetail.batchtoprint +']','')) , (SALEdetail.rate + SALEdetail.excise) ,SALE.remarks ,saledetail.godownname ,batchtoprint2 ,PRODDETAIL,product.pname ,compp.pname ,Product.pno1 "
            st7 = "select SAMPLE.INVDATE as [DATE],'SAMPLE-' & SAMPLE.INVNO as [NO],party.pname as [PARTY NAME],SAMPLEdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(SAMPLEdetail.quantity) as [OUT QTY],sum(SAMPLEdetail.freequantity) as [OUT FREE],'0.00' as [OUT RPL],sum(SAMPLEdetail.quantity+SAMPLEdetail.freequantity) AS [OUT TOTAL], SAMPLEdetail.rate as RATE,'0.00' AS BALANCE, sum(SAMPLEdetail.amount) as AMT,SAMPLE.remarks as REMARKS,sampledetail.godownname AS GODOWN,'' as batchtoprint,'' as PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((SAMPLEdetail inner join SAMPLE on SAMPLEdetail.INVNO = SAMPLE.INVNO)left join party on party.pcode=SAMPLE.pcode)left join product on product.pno1=SAMPLEdetail.pno1)left join party as compp on product.company=compp.pcode where (invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   ) " & batchstring & " group by SAMPLE.INVDATE ,('SAMPLE-' & SAMPLE.INVNO) ,party.pname ,SAMPLEdetail.batchno , SAMPLEdetail.rate ,SAMPLE.remarks ,sampledetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st8 = "select TRANSFEROUT.INVDATE as [DATE],('TOUT-'+ TRANSFEROUT.INVNO) as [NO],party.pname as [PARTY NAME],TRANSFEROUTdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(TRANSFEROUTdetail.quantity) as [OUT QTY],sum(TRANSFEROUTdetail.freequantity) as [OUT FREE],sum(TRANSFEROUTdetail.repqty) as [OUT RPL],sum(TRANSFEROUTdetail.quantity+TRANSFEROUTDETAIL.freequantity+TRANSFEROUTdetail.repqty) AS [OUT TOTAL], TRANSFEROUTdetail.RATE as RATE,'0.00' AS BALANCE, sum(TRANSFEROUTdetail.quantity*(TRANSFEROUTdetail.RATE)) as AMT,TRANSFEROUT.remarks as REMARKS,TRANSFEROUTdetail.godownname AS GODOWN,batchtoprint2 as batchtoprint,PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((TRANSFEROUTdetail inner join TRANSFEROUT on TRANSFEROUTdetail.INVNO = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=TRANSFEROUTdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    " & batchstring & " group by TRANSFEROUT.INVDATE ,('TOUT-'+ TRANSFEROUT.INVNO) ,party.pname ,TRANSFEROUTdetail.batchno , TRANSFEROUTdetail.RATE ,TRANSFEROUT.remarks ,TRANSFEROUTdetail.godownname ,batchtoprint2 ,PRODDETAIL,product.pname ,compp.pname ,Product.pno1 "
            st9 = "select DEBIT.creditdate as [DATE],('DBT-'+ DEBIT.creditno) as [NO],party.pname as [PARTY NAME],DEBITdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(DEBITdetail.quantity) as [OUT QTY],sum(DEBITdetail.quantityfree) as [OUT FREE],'0.00' as [OUT RPL],sum(DEBITdetail.quantity+DEBITdetail.quantityfree) AS [OUT TOTAL], DEBITdetail.rate1 as RATE,'0.00' AS BALANCE, sum(DEBITdetail.amount) as AMT,DEBIT.remarks as REMARKS,debitdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((DEBITdetail inner join DEBIT on debitdetail.creditno = DEBIT.creditno)left join party on party.pcode=DEBIT.pcode)left join product on product.pno1=DEBITdetail.pno1)left join party as compp on product.company=compp.pcode where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (debitdetail.status='F' )" & batchstring & " group by DEBIT.creditdate ,('DBT-'+ DEBIT.creditno),party.pname ,DEBITdetail.batchno , DEBITdetail.rate1 ,DEBIT.remarks ,debitdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st11 = "select PURCHASE.INVDATE as [DATE],'PUR R-' + STR(PURCHASE.sno) as [NO],party.pname as [PARTY NAME],PURRETURNDETAIL.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(PURRETURNDETAIL.quantity) as [OUT QTY],sum(PURRETURNDETAIL.quantityfree) as [OUT FREE],'0.00' as [OUT RPL],sum(PURRETURNDETAIL.quantity+PURRETURNDETAIL.quantityfree) AS [OUT TOTAL], PURRETURNDETAIL.rate1 as RATE,'0.00' AS BALANCE, sum(PURRETURNDETAIL.amount) as AMT,PURCHASE.remarks as REMARKS,PurReturnDetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1  from  ( ((PURRETURNDETAIL inner join PURCHASE on PURRETURNDETAIL.creditno = PURCHASE.sno)left join party on party.pcode=PURCHASE.pcode)left join product on product.pno1=PURRETURNDETAIL.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (PURRETURNDETAIL.status='F' )" & batchstring & " group by PURCHASE.INVDATE ,'PUR R-' + STR(PURCHASE.sno) ,party.pname ,PURRETURNDETAIL.batchno , PURRETURNDETAIL.rate1 ,PURCHASE.remarks ,PurReturnDetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st12 = "select TRANSFERIN.INVDATE as [DATE],'TIN R-' + STR(TRANSFERIN.sno) as [NO],party.pname as [PARTY NAME],TINRETURNDETAIL.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(TINRETURNDETAIL.quantity) as [OUT QTY],sum(TINRETURNDETAIL.quantityfree) as [OUT FREE],'0.00' as [OUT RPL],sum(TINRETURNDETAIL.quantity+TINRETURNDETAIL.quantityfree) AS [OUT TOTAL], TINRETURNDETAIL.rate1 as RATE,'0.00' AS BALANCE, sum(TINRETURNDETAIL.amount) as AMT,TRANSFERIN.remarks as REMARKS,TINReturnDetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((TINRETURNDETAIL inner join TRANSFERIN on TINRETURNDETAIL.creditno = TRANSFERIN.sno)left join party on party.pcode=TRANSFERIN.pcode)left join product on product.pno1=TINRETURNDETAIL.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (TINRETURNDETAIL.status='F' )" & batchstring & " group by TRANSFERIN.INVDATE,('TIN R-' + STR(TRANSFERIN.sno)) ,party.pname ,TINRETURNDETAIL.batchno , TINRETURNDETAIL.rate1 ,TRANSFERIN.remarks ,TINReturnDetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st13 = "select BREAKAGE.invdate as [DATE],'BREAKAGE-' + STR(BREAKAGE.invno) as [NO],party.pname as [PARTY NAME],BREAKAGEdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(BREAKAGEdetail.quantity) as [OUT QTY],sum(BREAKAGEdetail.freequantity) as [OUT FREE],'0.00' as [OUT RPL],sum(BREAKAGEdetail.quantity+BREAKAGEdetail.freequantity) AS [OUT TOTAL], BREAKAGEdetail.rate as RATE,'0.00' AS BALANCE, sum(BREAKAGEdetail.amount) as AMT,BREAKAGE.remarks as REMARKS,breakagedetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((BREAKAGEdetail inner join BREAKAGE on BREAKAGEdetail.invno = BREAKAGE.invno)left join party on party.pcode=BREAKAGE.pcode)left join product on product.pno1=BREAKAGEdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by BREAKAGE.invdate ,('BREAKAGE-' + STR(BREAKAGE.invno)) ,party.pname ,BREAKAGEdetail.batchno , BREAKAGEdetail.rate ,BREAKAGE.remarks ,breakagedetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st14 = "select SHORTAGE.invdate as [DATE],'SHORTAGE-' + STR(SHORTAGE.invno) as [NO],party.pname as [PARTY NAME],SHORTAGEdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(SHORTAGEdetail.quantity) as [OUT QTY],sum(SHORTAGEdetail.freequantity) as [OUT FREE],'0.00' as [OUT RPL],sum(SHORTAGEdetail.quantity+SHORTAGEdetail.freequantity) AS [OUT TOTAL], SHORTAGEdetail.rate as RATE,'0.00' AS BALANCE, sum(SHORTAGEdetail.amount) as AMT,SHORTAGE.remarks as REMARKS,shortagedetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((SHORTAGEdetail inner join SHORTAGE on SHORTAGEdetail.invno = SHORTAGE.invno)left join party on party.pcode=SHORTAGE.pcode)left join product on product.pno1=SHORTAGEdetail.pno1)left join party as compp on product.company=compp.pcode  where ((invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) )" & batchstring & " group by SHORTAGE.invdate ,('SHORTAGE-' + STR(SHORTAGE.invno)) ,party.pname ,SHORTAGEdetail.batchno , SHORTAGEdetail.rate ,SHORTAGE.remarks ,shortagedetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st15 = "select  REPLACEIN.creditdate as [DATE],'REPL IN-' + STR(REPLACEIN.creditno) as [NO],party.pname as [PARTY NAME],REPLACEINdetail.batchno as BATCHNAME,sum(REPLACEINdetail.quantity) as [IN QTY],sum(REPLACEINdetail.quantityfree) as [IN FREE],'0.00' as [IN RPL],sum(REPLACEINdetail.quantity+REPLACEINdetail.quantityfree) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], REPLACEINdetail.rate1 as RATE,'0.00' AS BALANCE, sum(REPLACEINdetail.amount) as AMT,REPLACEIN.remarks as REMARKS,replaceindetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((REPLACEINdetail inner join REPLACEIN on REPLACEINdetail.creditno = REPLACEIN.CREDITNO)left join party on party.pcode=REPLACEIN.pcode)left join product on product.pno1=REPLACEINdetail.pno1)left join party as compp on product.company=compp.pcode where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (REPLACEINdetail.status='F' )" & batchstring & " group by REPLACEIN.creditdate ,('REPL IN-' + STR(REPLACEIN.creditno)) ,party.pname ,REPLACEINdetail.batchno, REPLACEINdetail.rate1 ,REPLACEIN.remarks,replaceindetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st16 = "select REPLACEOUT.INVDATE as [DATE],'REPL OUT-' + STR(REPLACEOUT.INVNO) as [NO],party.pname as [PARTY NAME],REPLACEOUTdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(REPLACEOUTdetail.quantity) as [OUT QTY],sum(REPLACEOUTdetail.freequantity) as [OUT FREE],'0.00' as [OUT RPL],sum(REPLACEOUTdetail.quantity+replaceoutdetail.freequantity) AS [OUT TOTAL], REPLACEOUTdetail.rate as RATE,'0.00' AS BALANCE, sum(REPLACEOUTdetail.amount) as AMT,REPLACEOUT.remarks as REMARKS,replaceoutdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((REPLACEOUTdetail inner join REPLACEOUT on REPLACEOUTdetail.INVNO = REPLACEOUT.INVNO)left join party on party.pcode=REPLACEOUT.pcode)left join product on product.pno1=REPLACEOUTdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by REPLACEOUT.INVDATE ,('REPL OUT-' + STR(REPLACEOUT.INVNO)) ,party.pname ,REPLACEOUTdetail.batchno , REPLACEOUTdetail.rate ,REPLACEOUT.remarks ,replaceoutdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st17 = "select  RELEASE.INVDATE as [DATE],'REL IN-' + STR(RELEASE.INVNO) as [NO],party.pname as [PARTY NAME],RELEASEdetail.batchno as BATCHNAME,sum(RELEASEdetail.quantity) as [IN QTY],sum(RELEASEdetail.freequantity) as [IN FREE],'0.00' as [IN RPL],sum(RELEASEdetail.quantity+RELEASEdetail.freequantity) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], RELEASEdetail.rate as RATE,'0.00' AS BALANCE, sum(RELEASEdetail.amount) as AMT,RELEASE.remarks as REMARKS,RELEASEdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((RELEASEdetail inner join RELEASE on RELEASEdetail.INVNO = RELEASE.INVNO)left join party on party.pcode=RELEASE.pcode)left join product on product.pno1=RELEASEdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   " & batchstring & " group by RELEASE.INVDATE ,('REL IN-' + STR(RELEASE.INVNO)) ,party.pname ,RELEASEdetail.batchno , RELEASEdetail.rate ,RELEASE.remarks ,RELEASEdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st18 = "select PACK.INVDATE as [DATE],'SCHA-' + STR(pack.INVNO) as [NO],party.pname as [PARTY NAME],packdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(packdetail.quantity) as [OUT QTY],sum(packdetail.freequantity) as [OUT FREE],sum(repqty) as [OUT RPL],sum(quantity+freequantity+repqty-convqty) AS [OUT TOTAL], packdetail.rate as RATE,'0.00' AS BALANCE, sum(packdetail.amount) as AMT,pack.remarks as REMARKS,packdetail.godownname AS GODOWN,batchtoprint2 as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((packdetail inner join pack on packdetail.INVNO = pack.INVNO)left join party on party.pcode=pack.pcode)left join product on product.pno1=packdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "# and convert=false and Convert_Tout=false " & batchstring & " group by PACK.INVDATE ,('SCHA-' + STR(pack.INVNO)) ,party.pname ,packdetail.batchno , packdetail.rate ,pack.remarks ,packdetail.godownname ,batchtoprint2 ,product.pname ,compp.pname ,Product.pno1 "
            st19 = "select  CHALLAN.INVDATE as [DATE],'CH-' + STR(CHALLAN.SNO) as [NO],party.pname as [PARTY NAME],CHALLANdetail.batchno as BATCHNAME,sum(CHALLANdetail.qtybilled) as [IN QTY],sum(CHALLANdetail.qtyfree) as [IN FREE],sum(challandetail.qtyrepl) as [IN RPL],sum(qtybilled+qtyfree+qtyrepl-convqty) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], challandetail.actualrate as RATE,'0.00' AS BALANCE, sum(CHALLANdetail.total) as AMT,CHALLAN.remarks as REMARKS,challandetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((CHALLANdetail inner join CHALLAN on CHALLANdetail.SNO = CHALLAN.SNO)left join party on party.pcode=CHALLAN.pcode)left join product on product.pno1=CHALLANdetail.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and convert=false " & batchstring & " group by CHALLAN.INVDATE ,('CH-' + STR(CHALLAN.SNO)) ,party.pname ,CHALLANdetail.batchno  , challandetail.actualrate  ,CHALLAN.remarks  ,challandetail.godownname  ,product.pname  ,compp.pname ,Product.pno1 "
            st20 = "select  SALE.INVDATE as [DATE],'SALE R-' + SALE.INVNO as [NO],party.pname as [PARTY NAME],salesreturndetail.batchno as BATCHNAME,sum(salesreturndetail.quantity) as [IN QTY],sum(salesreturndetail.quantityfree) as [IN FREE],'0.00' as [IN RPL],sum(salesreturndetail.quantity+salesreturndetail.quantityfree) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], salesreturndetail.rate1 as RATE,'0.00' AS BALANCE, sum(salesreturndetail.amount) as AMT,SALE.remarks as REMARKS,salesreturndetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((salesreturndetail inner join SALE on salesreturndetail.creditno = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=salesreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select sale.invno from sale where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and (salesreturndetail.status='F' ))" & batchstring & " group by SALE.INVDATE ,('SALE R-' + SALE.INVNO) ,party.pname ,salesreturndetail.batchno , salesreturndetail.rate1  ,SALE.remarks  ,salesreturndetail.godownname   ,product.pname  ,compp.pname ,Product.pno1 "
            st21 = "select  Transferout.INVDATE as [DATE],'TOUT R-' + STR(TRANSFEROUT.INVNO) as [NO],party.pname as [PARTY NAME],toutreturndetail.batchno as BATCHNAME,sum(toutreturndetail.quantity) as [IN QTY],sum(toutreturndetail.quantityfree) as [IN FREE],'0.00' as [IN RPL],sum(toutreturndetail.quantity+toutreturndetail.quantityfree) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], toutreturndetail.rate1 as RATE,'0.00' AS BALANCE, sum(toutreturndetail.amount) as AMT,TRANSFEROUT.remarks as REMARKS,TOUTreturndetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((toutreturndetail inner join TRANSFEROUT on toutreturndetail.creditno = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=toutreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select TRANSFEROUT.invno from TRANSFEROUT where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and (toutreturndetail.status='F' ))" & batchstring & " group by Transferout.INVDATE ,('TOUT R-' + STR(TRANSFEROUT.INVNO)) ,party.pname ,toutreturndetail.batchno , toutreturndetail.rate1  ,TRANSFEROUT.remarks  ,TOUTreturndetail.godownname  ,product.pname ,compp.pname ,Product.pno1 "
            st22 = "select  PACK.INVDATE as [DATE],'PACK RT-' + STR(PACK.INVNO) as [NO],party.pname as [PARTY NAME],PACKreturndetail.batchno as BATCHNAME,sum(PACKreturndetail.quantity) as [IN QTY],sum(PACKreturndetail.quantityfree) as [IN FREE],'0.00' as [IN RPL],sum(PACKreturndetail.quantity+PACKreturndetail.quantityfree) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], PACKreturndETAIL.rate1 as RATE,'0.00' AS BALANCE, sum(PACKreturndetail.amount) as AMT,pack.remarks as REMARKS,PackReturnDetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( ((PACKreturndetail inner join PACK on PACKreturndetail.creditno = PACK.INVNO)left join party on party.pcode=PACK.pcode)left join product on product.pno1=PACKreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select PACK.invno from PACK where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "# AND convert=false ) and (PACKreturndetail.status='F' ))" & batchstring & " group by PACK.INVDATE ,('PACK RT-' + STR(PACK.INVNO)) ,party.pname ,PACKreturndetail.batchno , PACKreturndETAIL.rate1 ,pack.remarks ,PackReturnDetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st23 = "select  Processing.dateofprocessing as [DATE],'" & ConvOutReportWord & "'+ STR(processing.processingname) as [NO],'' as [PARTY NAME],processingoutdetail.batchno as BATCHNAME,sum(processingoutdetail.outpno1qty) as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],sum(processingoutdetail.outpno1qty) AS [IN TOTAL],'0.00' as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],'0.00' AS [OUT TOTAL], processingoutdetail.rate as RATE,'0.00' AS BALANCE, sum(processingoutdetail.outpno1qty*processingoutdetail.rate) as AMT,PROCESSING.remarks as REMARKS,processingoutdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( (processingoutdetail inner join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingoutdetail.outpno1)left join party as compp on product.company=compp.pcode where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  " & batchstring2 & " group by Processing.dateofprocessing ,('" & ConvOutReportWord & "'+ STR(processing.processingname)) ,processingoutdetail.batchno , processingoutdetail.rate ,PROCESSING.remarks ,processingoutdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "
            st24 = "select Processing.dateofprocessing as [DATE],'" & ConvInReportWord & "' + STR(processing.processingname) as [NO],'' as [PARTY NAME],processingINdetail.batchno as BATCHNAME,'0.00' as [IN QTY],'0.00' as [IN FREE],'0.00' as [IN RPL],'0.00' AS [IN TOTAL],sum(processingINdetail.INpno1qty) as [OUT QTY],'0.00' as [OUT FREE],'0.00' as [OUT RPL],sum(processingINdetail.INpno1qty) AS [OUT TOTAL], processingINdetail.rate as RATE,'0.00' AS BALANCE, sum(processingINdetail.INpno1qty*processingINdetail.rate) as AMT,PROCESSING.remarks as REMARKS,processingINdetail.godownname AS GODOWN,'' as batchtoprint,'' AS PRODDETAIL,product.pname as product,iif(isnull(compp.pname),'Blank',compp.pname) as Company,product.pno1 from  ( (processingINdetail inner join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingINdetail.INpno1)left join party as compp on product.company=compp.pcode where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  " & batchstring1 & " group by Processing.dateofprocessing ,('" & ConvInReportWord & "' + STR(processing.processingname)) ,processingINdetail.batchno , processingINdetail.rate ,PROCESSING.remarks ,processingINdetail.godownname ,product.pname ,compp.pname ,Product.pno1 "

        Else
            st1 = "select  product.pname as product, PRODDETAIL,'' as batchtoprint,purchasedetail.batchno as batchno,('PUR-'+ purchase.sno+'/'+PURCHASE.INVNO) as invno,purchase.sdate as invdate,party.pname as pname,purchasedetail.qtybilled as quantity,purchasedetail.qtyfree as free,purchasedetail.qtyrepl as repl, (purchasedetail.purchaserate + purchasedetail.excise) as rate,  (qtybilled+qtyfree+qtyrepl) as b_qty, purchasedetail.qtybilled*(purchasedetail.purchaserate+purchasedetail.Excise) as amt,purchase.remarks as remarks,purchasedetail.godownname AS GODOWN from  ( ((purchasedetail inner join purchase on purchasedetail.sno = purchase.sno)left join party on party.pcode=purchase.pcode)left join product on product.pno1=purchasedetail.pno1)left join party as compp on product.company=compp.pcode where purchase.sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   AND PARTY.PCODE IN (" & P_TPROD2 & ") " & batchstring
            st2 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,creditdetail.batchno as batchno,('CDT-'+ credit.creditno) as invno,credit.creditdate as invdate,party.pname as pname,creditdetail.quantity as quantity,creditdetail.quantityfree as free,0 as repl, creditdetail.rate1 as rate,  creditdetail.quantity+creditdetail.quantityfree as b_qty, creditdetail.amount as amt,credit.remarks as remarks,creditdetail.godownname AS GODOWN from  ( ((creditdetail inner join credit on creditdetail.creditno = credit.creditno)left join party on party.pcode=credit.pcode)left join product on product.pno1=creditdetail.pno1)left join party as compp on product.company=compp.pcode where credit.creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (creditdetail.status='F' ) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st3 = "select  product.pname as product,PRODDETAIL,'' as batchtoprint,transferindetail.batchno as batchno,('TIN-'+ transferin.sno+'/'+TRANSFERIN.INVNO) as invno,transferin.sdate as invdate,party.pname as pname,transferindetail.qtybilled as quantity,transferindetail.qtyfree as free,transferindetail.qtyrepl as repl, transferindetail.purchaserate + transferindetail.excise as rate,  qtybilled+qtyfree+qtyrepl as b_qty, transferindetail.qtybilled*(transferindetail.purchaserate+transferindetail.Excise) as amt,transferin.remarks as remarks,transferindetail.godownname AS GODOWN from  ( ((transferindetail inner join transferin on transferindetail.sno = transferin.sno)left join party on party.pcode=transferin.pcode)left join product on product.pno1=transferindetail.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#     AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st4 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,holddetail.batchno as batchno,'HOLD-' + STR(hold.invno) as invno,hold.invdate as invdate,party.pname as pname,holddetail.quantity as quantity,holddetail.freequantity as free,0 as repl, holddetail.rate as rate,  holddetail.quantity+holddetail.freequantity as b_qty, holddetail.amount as amt,hold.remarks as remarks,holddetail.godownname from  ( ((holddetail inner join hold on holddetail.invno = hold.invno)left join party on party.pcode=hold.pcode)left join product on product.pno1=holddetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   AND HOLD.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st5 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SURPLUSdetail.batchno as batchno,'SURPLUS-' + STR(SURPLUS.invno) as invno,SURPLUS.invdate as invdate,party.pname as pname,SURPLUSdetail.quantity as quantity,SURPLUSdetail.freequantity as free,0 as repl, SURPLUSdetail.rate as rate,  SURPLUSdetail.quantity+SURPLUSdetail.freequantity as b_qty, SURPLUSdetail.amount as amt,SURPLUS.remarks as remarks,surplusdetail.godownname AS GODOWN from  ( ((SURPLUSdetail inner join SURPLUS on SURPLUSdetail.invno = SURPLUS.invno)left join party on party.pcode=SURPLUS.pcode)left join product on product.pno1=SURPLUSdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st6 = "select product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,SALEdetail.batchno +iif(len(rtrim(ltrim(saledetail.batchtoprint)))>0,' ['+ saledetail.batchtoprint +']','') AS batchno,('SALE-'+ SALE.INVNO) as invno,SALE.INVDATE as invdate,party.pname as pname,SALEdetail.quantity as quantity,SALEdetail.freequantity as free,SALEdetail.repqty as repl, SALEdetail.rate + SALEdetail.excise as rate,  saledetail.quantity+SALEDETAIL.freequantity+saledetail.repqty as b_qty, SALEdetail.quantity*(SALEdetail.RATE+SALEdetail.Excise) as amt,SALE.remarks as remarks,saledetail.godownname AS GODOWN from  ( ((SALEdetail inner join SALE on SALEdetail.INVNO = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=SALEdetail.pno1)left join party as compp on product.company=compp.pcode where sale.invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st7 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SAMPLEdetail.batchno as batchno,'SAMPLE-' & SAMPLE.INVNO as invno,SAMPLE.INVDATE as invdate,party.pname as pname,SAMPLEdetail.quantity as quantity,SAMPLEdetail.freequantity as free,0 as repl, SAMPLEdetail.rate as rate,  SAMPLEdetail.quantity+SAMPLEdetail.freequantity as b_qty, SAMPLEdetail.amount as amt,SAMPLE.remarks as remarks,sampledetail.godownname AS GODOWN from  ( ((SAMPLEdetail inner join SAMPLE on SAMPLEdetail.INVNO = SAMPLE.INVNO)left join party on party.pcode=SAMPLE.pcode)left join product on product.pno1=SAMPLEdetail.pno1)left join party as compp on product.company=compp.pcode where (invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   )  AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st8 = "select product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,TRANSFEROUTdetail.batchno as batchno,('TOUT-'+ TRANSFEROUT.INVNO) as invno,TRANSFEROUT.INVDATE as invdate,party.pname as pname,TRANSFEROUTdetail.quantity as quantity,TRANSFEROUTdetail.freequantity as free,TRANSFEROUTdetail.repqty as repl, TRANSFEROUTdetail.rate  as rate,  TRANSFEROUTdetail.quantity+TRANSFEROUTDETAIL.freequantity+TRANSFEROUTdetail.repqty as b_qty, TRANSFEROUTdetail.quantity*(TRANSFEROUTdetail.RATE) as amt,TRANSFEROUT.remarks as remarks,transferoutdetail.godownname AS GODOWN from  ( ((TRANSFEROUTdetail inner join TRANSFEROUT on TRANSFEROUTdetail.INVNO = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=TRANSFEROUTdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st9 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,DEBITdetail.batchno as batchno,('DBT-'+ DEBIT.creditno) as invno,DEBIT.creditdate as invdate,party.pname as pname,DEBITdetail.quantity as quantity,DEBITdetail.quantityfree as free,0 as repl, DEBITdetail.rate1 as rate,  DEBITdetail.quantity+DEBITdetail.quantityfree as b_qty, DEBITdetail.amount as amt,DEBIT.remarks as remarks,debitdetail.godownname AS GODOWN from  ( ((DEBITdetail inner join DEBIT on debitdetail.creditno = DEBIT.creditno)left join party on party.pcode=DEBIT.pcode)left join product on product.pno1=DEBITdetail.pno1)left join party as compp on product.company=compp.pcode where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (debitdetail.status='F' ) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st11 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PURRETURNDETAIL.batchno as batchno,'PUR R-' + STR(PURCHASE.sno) as invno,PURCHASE.INVDATE as invdate,party.pname as pname,PURRETURNDETAIL.quantity as quantity,PURRETURNDETAIL.quantityfree as free,0 as repl, PURRETURNDETAIL.rate1 as rate,  PURRETURNDETAIL.quantity+PURRETURNDETAIL.quantityfree as b_qty, PURRETURNDETAIL.amount as amt,PURCHASE.remarks as remarks,PurReturnDetail.godownname AS GODOWN from  ( ((PURRETURNDETAIL inner join PURCHASE on PURRETURNDETAIL.creditno = PURCHASE.sno)left join party on party.pcode=PURCHASE.pcode)left join product on product.pno1=PURRETURNDETAIL.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (PURRETURNDETAIL.status='F' ) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st12 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,TINRETURNDETAIL.batchno as batchno,'TIN R-' + STR(TRANSFERIN.sno) as invno,TRANSFERIN.INVDATE as invdate,party.pname as pname,TINRETURNDETAIL.quantity as quantity,TINRETURNDETAIL.quantityfree as free,0 as repl, TINRETURNDETAIL.rate1 as rate,  TINRETURNDETAIL.quantity+TINRETURNDETAIL.quantityfree as b_qty, TINRETURNDETAIL.amount as amt,TRANSFERIN.remarks as remarks,TINReturnDetail.godownname AS GODOWN from  ( ((TINRETURNDETAIL inner join TRANSFERIN on TINRETURNDETAIL.creditno = TRANSFERIN.sno)left join party on party.pcode=TRANSFERIN.pcode)left join product on product.pno1=TINRETURNDETAIL.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (TINRETURNDETAIL.status='F' ) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st13 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,BREAKAGEdetail.batchno as batchno,'BREAKAGE-' + STR(BREAKAGE.invno) as invno,BREAKAGE.invdate as invdate,party.pname as pname,BREAKAGEdetail.quantity as quantity,BREAKAGEdetail.freequantity as free,0 as repl, BREAKAGEdetail.rate as rate,  BREAKAGEdetail.quantity+BREAKAGEdetail.freequantity as b_qty, BREAKAGEdetail.amount as amt,BREAKAGE.remarks as remarks,breakagedetail.godownname AS GODOWN from  ( ((BREAKAGEdetail inner join BREAKAGE on BREAKAGEdetail.invno = BREAKAGE.invno)left join party on party.pcode=BREAKAGE.pcode)left join product on product.pno1=BREAKAGEdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    AND BREAKAGE.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st14 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,SHORTAGEdetail.batchno as batchno,'SHORTAGE-' + STR(SHORTAGE.invno) as invno,SHORTAGE.invdate as invdate,party.pname as pname,SHORTAGEdetail.quantity as quantity,SHORTAGEdetail.freequantity as free,0 as repl, SHORTAGEdetail.rate as rate,  SHORTAGEdetail.quantity+SHORTAGEdetail.freequantity as b_qty, SHORTAGEdetail.amount as amt,SHORTAGE.remarks as remarks,shortagedetail.godownname AS GODOWN from  ( ((SHORTAGEdetail inner join SHORTAGE on SHORTAGEdetail.invno = SHORTAGE.invno)left join party on party.pcode=SHORTAGE.pcode)left join product on product.pno1=SHORTAGEdetail.pno1)left join party as compp on product.company=compp.pcode  where ((invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) ) AND SHORTAGE.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st15 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEINdetail.batchno as batchno,'REPL IN-' + STR(REPLACEIN.creditno) as invno,REPLACEIN.creditdate as invdate,party.pname as pname,REPLACEINdetail.quantity as quantity,REPLACEINdetail.quantityfree as free,0 as repl, REPLACEINdetail.rate1 as rate,  REPLACEINdetail.quantity+REPLACEINdetail.quantityfree as b_qty, REPLACEINdetail.amount as amt,REPLACEIN.remarks as remarks,replaceindetail.godownname AS GODOWN from  ( ((REPLACEINdetail inner join REPLACEIN on REPLACEINdetail.creditno = REPLACEIN.CREDITNO)left join party on party.pcode=REPLACEIN.pcode)left join product on product.pno1=REPLACEINdetail.pno1)left join party as compp on product.company=compp.pcode where creditdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and (REPLACEINdetail.status='F' ) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st16 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,REPLACEOUTdetail.batchno as batchno,'REPL OUT-' + STR(REPLACEOUT.INVNO) as invno,REPLACEOUT.INVDATE as invdate,party.pname as pname,REPLACEOUTdetail.quantity as quantity,REPLACEOUTdetail.freequantity as free,0 as repl, REPLACEOUTdetail.rate as rate,  REPLACEOUTdetail.quantity+replaceoutdetail.freequantity as b_qty, REPLACEOUTdetail.amount as amt,REPLACEOUT.remarks as remarks,replaceoutdetail.godownname AS GODOWN from  ( ((REPLACEOUTdetail inner join REPLACEOUT on REPLACEOUTdetail.INVNO = REPLACEOUT.INVNO)left join party on party.pcode=REPLACEOUT.pcode)left join product on product.pno1=REPLACEOUTdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st17 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,RELEASEdetail.batchno as batchno,'REL IN-' + STR(RELEASE.INVNO) as invno,RELEASE.INVDATE as invdate,party.pname as pname,RELEASEdetail.quantity as quantity,RELEASEdetail.freequantity as free,0 as repl, RELEASEdetail.rate as rate,  RELEASEdetail.quantity+RELEASEdetail.freequantity as b_qty, RELEASEdetail.amount as amt,RELEASE.remarks as remarks,RELEASEdetail.godownname AS GODOWN from  ( ((RELEASEdetail inner join RELEASE on RELEASEdetail.INVNO = RELEASE.INVNO)left join party on party.pcode=RELEASE.pcode)left join product on product.pno1=RELEASEdetail.pno1)left join party as compp on product.company=compp.pcode  where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st18 = "select product.pname as product,'' AS PRODDETAIL,batchtoprint2 as batchtoprint,packdetail.batchno as batchno,'SCHA-' + STR(pack.INVNO) as invno,pack.INVDATE as invdate,party.pname as pname,packdetail.quantity as quantity,packdetail.freequantity as free,repqty as repl, packdetail.rate as rate,  quantity+freequantity+repqty-convqty as b_qty, packdetail.amount as amt,pack.remarks as remarks,packdetail.godownname AS GODOWN from  ( ((packdetail inner join pack on packdetail.INVNO = pack.INVNO)left join party on party.pcode=pack.pcode)left join product on product.pno1=packdetail.pno1)left join party as compp on product.company=compp.pcode where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and convert=false and Convert_Tout=false AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st19 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,CHALLANdetail.batchno as batchno,'CH-' + STR(CHALLAN.SNO) as SNO,CHALLAN.INVDATE as invdate,party.pname as pname,CHALLANdetail.qtybilled as quantity,CHALLANdetail.qtyfree as free,challandetail.qtyrepl as repl, challandetail.actualrate as rate,qtybilled+qtyfree+qtyrepl-convqty as b_qty, CHALLANdetail.total as amt,CHALLAN.remarks as remarks,challandetail.godownname AS GODOWN from  ( ((CHALLANdetail inner join CHALLAN on CHALLANdetail.SNO = CHALLAN.SNO)left join party on party.pcode=CHALLAN.pcode)left join product on product.pno1=CHALLANdetail.pno1)left join party as compp on product.company=compp.pcode where sdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#    and convert=false AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st20 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,salesreturndetail.batchno as batchno,'SALE R-' + SALE.INVNO as invno,SALE.INVDATE as invdate,party.pname as pname,salesreturndetail.quantity as quantity,salesreturndetail.quantityfree as free,0 as repl, salesreturndetail.rate1 as rate,  salesreturndetail.quantity+salesreturndetail.quantityfree as b_qty, salesreturndetail.amount as amt,SALE.remarks as remarks,salesreturndetail.godownname AS GODOWN from  ( ((salesreturndetail inner join SALE on salesreturndetail.creditno = SALE.INVNO)left join party on party.pcode=SALE.pcode)left join product on product.pno1=salesreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select sale.invno from sale where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and (salesreturndetail.status='F' )) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st21 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,toutreturndetail.batchno as batchno,'TOUT R-' + STR(TRANSFEROUT.INVNO) as invno,TRANSFEROUT.INVDATE as invdate,party.pname as pname,toutreturndetail.quantity as quantity,toutreturndetail.quantityfree as free,0 as repl, toutreturndetail.rate1 as rate,  toutreturndetail.quantity+toutreturndetail.quantityfree as b_qty, toutreturndetail.amount as amt,TRANSFEROUT.remarks as remarks,TOUTreturndetail.godownname AS GODOWN from  ( ((toutreturndetail inner join TRANSFEROUT on toutreturndetail.creditno = TRANSFEROUT.INVNO)left join party on party.pcode=TRANSFEROUT.pcode)left join product on product.pno1=toutreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select TRANSFEROUT.invno from TRANSFEROUT where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and (toutreturndetail.status='F' )) AND PARTY.PCODE IN (" & P_TPROD2 & ")" & batchstring
            st22 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,PACKreturndetail.batchno as batchno,'PACK RT-' + STR(PACK.INVNO) as invno,PACK.INVDATE as invdate,party.pname as pname,PACKreturndetail.quantity as quantity,PACKreturndetail.quantityfree as free,0 as repl, PACKreturndETAIL.rate1 as rate,PACKreturndetail.quantity+PACKreturndetail.quantityfree as b_qty, PACKreturndetail.amount as amt,PACK.remarks as remarks,PackReturnDetail.godownname AS GODOWN from  ( ((PACKreturndetail inner join PACK on PACKreturndetail.creditno = PACK.INVNO)left join party on party.pcode=PACK.pcode)left join product on product.pno1=PACKreturndetail.pno1)left join party as compp on product.company=compp.pcode where (creditno in (select PACK.invno from PACK where invdate  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  ) and (PACKreturndetail.status='F' )) AND PACK.PCODE IN (" & P_TPROD2 & ") " & batchstring
            st23 = "select  product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingoutdetail.batchno as batchno,'" & ConvOutReportWord & "'+ STR(processing.processingname) as invno,Processing.dateofprocessing as invdate,product.pname as pname,processingoutdetail.outpno1qty as quantity,0 as free,0 as repl, processingoutdetail.rate as rate,processingoutdetail.outpno1qty as b_qty, processingoutdetail.outpno1qty*processingoutdetail.rate as amt,PROCESSING.remarks as remarks,processingoutdetail.godownname AS GODOWN from  ( (processingoutdetail inner join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingoutdetail.outpno1)left join party as compp on product.company=compp.pcode where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  " & batchstring2 & " "
            st24 = "select product.pname as product,'' AS PRODDETAIL,'' as batchtoprint,processingINdetail.batchno as batchno,'" & ConvInReportWord & "' +STR(processing.processingname) as invno,Processing.dateofprocessing as invdate,product.pname as pname,processingINdetail.INpno1qty as quantity,0 as free,0 as repl, processingINdetail.rate as rate,processingINdetail.INpno1qty as b_qty, processingINdetail.INpno1qty*processingINdetail.rate as amt,PROCESSING.remarks as remarks,processingINdetail.godownname AS GODOWN from ((processingINdetail inner join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)left join product on product.pno1=processingINdetail.INpno1)left join party as compp on product.company=compp.pcode where  PROCESSING.dateofprocessing  between #" & p_Dt1 & "# and #" & p_Dt2 & "#  " & batchstring1 & " "
        End If
        If ProcessingDBExists = True Then
            st = st1 + Chr(13) + " Union ALL " + Chr(13) + st2 + Chr(13) + " Union ALL " + Chr(13) + st3 + Chr(13) + " Union ALL " + Chr(13) + st4 + Chr(13) + " Union ALL " + Chr(13) + st5 + Chr(13) + " Union ALL " + Chr(13) + st6 + Chr(13) + " Union ALL " + Chr(13) + st7 + Chr(13) + " Union ALL " + Chr(13) + st8 + Chr(13) + " Union ALL " + Chr(13) + st9 + Chr(13) + " Union ALL " + Chr(13) + st11 + Chr(13) + " Union ALL " + Chr(13) + st12 + Chr(13) + " Union ALL " + Chr(13) + st13 + Chr(13) + " Union ALL " + Chr(13) + st14 + Chr(13) + " Union ALL " + Chr(13) + st15 + Chr(13) + " Union ALL " + Chr(13) + st16 + Chr(13) + " Union ALL " + Chr(13) + st17 + Chr(13) + " Union ALL " + Chr(13) + st18 + Chr(13) + " Union ALL " + Chr(13) + st19 + Chr(13) + " Union ALL " + Chr(13) + st20 + Chr(13) + " Union ALL " + Chr(13) + st21 + Chr(13) + " Union ALL " + Chr(13) + st22 + Chr(13) + " Union ALL " + Chr(13) + st23 + Chr(13) + " Union ALL " + Chr(13) + st24 + "  order by product,[Date],[PARTY NAME]"
        Else
            st = st1 + Chr(13) + " Union ALL " + Chr(13) + st2 + Chr(13) + " Union ALL " + Chr(13) + st3 + Chr(13) + " Union ALL " + Chr(13) + st4 + Chr(13) + " Union ALL " + Chr(13) + st5 + Chr(13) + " Union ALL " + Chr(13) + st6 + Chr(13) + " Union ALL " + Chr(13) + st7 + Chr(13) + " Union ALL " + Chr(13) + st8 + Chr(13) + " Union ALL " + Chr(13) + st9 + Chr(13) + " Union ALL " + Chr(13) + st11 + Chr(13) + " Union ALL " + Chr(13) + st12 + Chr(13) + " Union ALL " + Chr(13) + st13 + Chr(13) + " Union ALL " + Chr(13) + st14 + Chr(13) + " Union ALL " + Chr(13) + st15 + Chr(13) + " Union ALL " + Chr(13) + st16 + Chr(13) + " Union ALL " + Chr(13) + st17 + Chr(13) + " Union ALL " + Chr(13) + st18 + Chr(13) + " Union ALL " + Chr(13) + st19 + Chr(13) + " Union ALL " + Chr(13) + st20 + Chr(13) + " Union ALL " + Chr(13) + st21 + Chr(13) + " Union ALL " + Chr(13) + st22 + "  order by product,[Date],[PARTY NAME]"
        End If

        Dim baseQuery As String
        Dim rs As New ADODB.Recordset
        rs = Nothing
        rs = New ADODB.Recordset
        baseQuery = st
        rs.Open(st, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim rs6 As New ADODB.Recordset
        Dim rs8 As New ADODB.Recordset
        Dim st25 As String

        Dim delecoll As String
        Dim nm As String
        Dim prodName As String
        Dim In_Qty As Double
        Dim In_Qty_tot As Double
        Dim In_Fre As Double
        Dim In_Fre_tot As Double
        Dim In_Rp As Double
        Dim In_Rp_tot As Double
        Dim in_total As Double
        Dim In_total_tot As Double
        Dim Out_Qty As Double
        Dim Out_Qty_tot As Double
        Dim Out_Fre As Double
        Dim Out_Fre_tot As Double
        Dim Out_Rp As Double
        Dim Out_Rp_tot As Double
        Dim Out_total As Double
        Dim Out_total_tot As Double
        Dim o_total As Double
        Dim i As Integer
        Dim rs1 As Integer
        Dim mdata As String
        Dim Temp As Double
        Dim productNo As Long
        Dim progressNo As Long
        Dim progressTitle As String
        Dim progressText As String
        Dim p As Integer

        Dim opening As New ADODB.Recordset
        Dim opening_tot As Double
        o_total = MR_ReturnOpeningStock(productNo, cdt1, constring, rs6, rs8, opening, "", BATCH_NO)

        st25 = "Select distinct prd.pno1,product as prodname from (" & baseQuery & ") as p_d left join product as prd on p_d.product=prd.pname order by product"

        st = "Select product,count(pno1) as prodcnt from (" & baseQuery & ") group by product"
        Dim rs7 As ADODB.Recordset = Nothing
        rs7 = New ADODB.Recordset
        rs7.Open(st, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        st = "Select Product,sum([IN QTY]) as inqty,sum([IN FREE]) as infree,sum([IN RPL]) as inrpl, sum([IN TOTAL]) as intotal,sum([OUT QTY]) as outqty,sum([OUT FREE]) as outfree,sum([OUT RPL]) as outrpl,sum([OUT TOTAL]) as outtotal from (" & baseQuery & ") group by product"
        Dim rs8t As ADODB.Recordset = Nothing
        rs8t = New ADODB.Recordset
        rs8t.Open(st, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs IsNot Nothing Then
            myform.MSHFlexGrid1.set_Cols(rs.Fields.Count)
            myform.MSHFlexGrid1.Rows = rs.RecordCount + 2
            myform.MSHFlexGrid1.FixedCols = 0
            myform.MSHFlexGrid1.Recordset = rs
        End If
        myform.MSHFlexGrid1.AddItem("New Row", 0)
        myform.MSHFlexGrid1.AddItem("", 1)
        myform.MSHFlexGrid1.AddItem("", 2)

        myform.Text = "STOCK LEDGER PRODCUT"
        myform.Label3.Text = "Stock Report, Stock Ledger From - " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        myform.Show()

        q = 0

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "DATE")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "NO")
        myform.MSHFlexGrid1.set_ColWidth(q, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "PARTY NAME")
        myform.MSHFlexGrid1.set_ColWidth(q, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "BatchName")
        myform.MSHFlexGrid1.set_ColWidth(q, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "IN QTY")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "IN FREE")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "IN RPL")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "IN TOTAL")
        myform.MSHFlexGrid1.set_ColWidth(q, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "OUT QTY")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "OUT FREE")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "OUT RPL")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "OUT TOTAL")
        myform.MSHFlexGrid1.set_ColWidth(q, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "RATE")
        myform.MSHFlexGrid1.set_ColWidth(q, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)

        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "BALANCE")
        myform.MSHFlexGrid1.set_ColWidth(q, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "AMT")
        myform.MSHFlexGrid1.set_ColWidth(q, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 7)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "REMARKS")
        myform.MSHFlexGrid1.set_ColWidth(q, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "GODOWN")
        myform.MSHFlexGrid1.set_ColWidth(q, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "B_T_PRINT")
        myform.MSHFlexGrid1.set_ColWidth(q, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "PROD DETAIL")
        myform.MSHFlexGrid1.set_ColWidth(q, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "PRODUCT NAME")
        myform.MSHFlexGrid1.set_ColWidth(q, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        q = q + 1

        myform.MSHFlexGrid1.set_TextMatrix(0, q, "Company")
        myform.MSHFlexGrid1.set_ColWidth(q, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(q, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(q, 1)
        myform.MSHFlexGrid1.fixedRows = 1
        Dim rs_opening As ADODB.Recordset = Nothing
        rs_opening = New ADODB.Recordset
        rs_opening.Open(st25, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        opening_tot = 0
        rs6.Filter = "pno1=" & rs_opening.Fields("pno1").Value
        If IsDBNull(rs6("Temp").Value) Then
        Else
            opening_tot = opening_tot + rs6("Temp").Value
        End If
        rs8.Filter = "pno1=" & rs_opening.Fields("pno1").Value
        If rs8.State = 1 Then
            If rs8.RecordCount > 0 Then
                Do While Not rs8.EOF
                    If Not IsDBNull(rs8("prdopng").Value) Then
                        If rs8("type1").Value = "1" Then
                            opening_tot = opening_tot + rs8("prdopng").Value
                        ElseIf rs8("type1").Value = "2" Then
                            opening_tot = opening_tot - rs8("prdopng").Value
                        End If
                    End If
                    rs8.MoveNext()
                Loop
            End If
        End If
        myform.MSHFlexGrid1.Row = 2
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(2, 2, rs_opening.Fields("prodname").Value)
        myform.MSHFlexGrid1.set_TextMatrix(2, 3, "opening")
        myform.MSHFlexGrid1.set_TextMatrix(2, 4, Format(Val(opening_tot), "########0.00"))

        rs1 = 2
        nm = rs_opening.Fields("prodname").Value
        If rs_opening.EOF = False Then
            rs_opening.MoveNext()
        End If
        Do While Not rs_opening.EOF
            If letterformat = 0 Then
                counter = counter + 1         ' variable used for progress bar
                progressNo = counter
                progressTitle = "Stock Report, Product Ledger From - " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(progressNo) = 1 Then
                    p = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", progressTitle)
                ElseIf SK_ModGlobal.pmsProcessStatus(p, "") Then
                    rs_opening.Close()
                    rs7.Close()
                    rs8t.Close()
                    SK_ModGlobal.pmsCloseProcess(p)
                    cn.Close()
                    Exit Sub
                End If
                progressText = "Gathering Information....."
            End If
            opening_tot = 0
            rs6.Filter = "pno1=" & rs_opening.Fields("pno1").Value
            If IsDBNull(rs6("Temp").Value) Then
            Else
                opening_tot = opening_tot + rs6("Temp").Value
            End If
            rs8.Filter = "pno1=" & rs_opening.Fields("pno1").Value
            If rs8.State = 1 Then
                If rs8.RecordCount > 0 Then
                    Do While Not rs8.EOF
                        If Not IsDBNull(rs8("prdopng").Value) Then
                            If rs8("type1").Value = "1" Then
                                opening_tot = opening_tot + rs8("prdopng").Value
                            ElseIf rs8("type1").Value = "2" Then
                                opening_tot = opening_tot - rs8("prdopng").Value
                            End If
                        End If
                        rs8.MoveNext()
                    Loop
                End If
            End If
            prodName = rs_opening.Fields("prodname").Value
            If prodName <> nm Then
                rs7.Filter = "product='" & nm.Replace("'", "''") & "'"
                rs1 = rs1 + Val(rs7.Fields("prodcnt").Value)
                rs1 = rs1 + 1
                myform.MSHFlexGrid1.AddItem(" ", rs1)
                myform.MSHFlexGrid1.Row = rs1
                rs8t.Filter = "product='" & nm.Replace("'", "''") & "'"
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 2, "Total:")
                In_Qty = rs8t.Fields("inqty").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 4, Format(Val(In_Qty), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 4
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                In_Fre = rs8t.Fields("infree").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 5, Format(Val(In_Fre), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 5
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                In_Rp = rs8t.Fields("inrpl").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 6, In_Rp)
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 6
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                in_total = rs8t.Fields("intotal").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 7, Format(Val(in_total), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 7
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Out_Qty = rs8t.Fields("outqty").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 8, Format(Val(Out_Qty), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 8
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Out_Fre = rs8t.Fields("outfree").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 9, Format(Val(Out_Fre), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 9
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Out_Rp = rs8t.Fields("outrpl").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 10, Out_Rp)
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 10
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Out_total = rs8t.Fields("outtotal").Value
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 11, Format(Val(Out_total), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 11
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                o_total = opening_tot + (rs8t.Fields("intotal").Value - rs8t.Fields("outtotal").Value)
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 13, Format(Val(o_total), "########0.0##"))
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 13
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                rs1 = rs1 + 1
                myform.MSHFlexGrid1.AddItem(" ", rs1)
                rs1 = rs1 + 1
                myform.MSHFlexGrid1.AddItem(" ", rs1)
                myform.MSHFlexGrid1.Row = rs1
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 2, rs_opening.Fields("prodname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 3, "opening")
                myform.MSHFlexGrid1.set_TextMatrix(rs1, 4, Format(Val(opening_tot), "########0.00"))
            End If
            nm = rs_opening.Fields("prodname").Value
            rs_opening.MoveNext()
        Loop

        rs7.Filter = "product='" & nm.Replace("'", "''") & "'"
        rs1 = rs1 + Val(rs7.Fields("prodcnt").Value)
        rs1 = rs1 + 1
        myform.MSHFlexGrid1.AddItem(" ", rs1)
        myform.MSHFlexGrid1.Row = rs1
        rs8t.Filter = "product='" & nm.Replace("'", "''") & "'"
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 2, "Total:")
        In_Qty = rs8t.Fields("inqty").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 4, Format(Val(In_Qty), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        In_Fre = rs8t.Fields("infree").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 5, Format(Val(In_Fre), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        In_Rp = rs8t.Fields("inrpl").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 6, In_Rp)
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 6
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        in_total = rs8t.Fields("intotal").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 7, Format(Val(in_total), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Out_Qty = rs8t.Fields("outqty").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 8, Format(Val(Out_Qty), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Out_Fre = rs8t.Fields("outfree").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 9, Format(Val(Out_Fre), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 9
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Out_Rp = rs8t.Fields("outrpl").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 10, Out_Rp)
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Out_total = rs8t.Fields("outtotal").Value
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 11, Format(Val(Out_total), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 11
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        o_total = opening_tot + (rs8t.Fields("intotal").Value - rs8t.Fields("outtotal").Value)
        myform.MSHFlexGrid1.set_TextMatrix(rs1, 13, Format(Val(o_total), "########0.0##"))
        myform.MSHFlexGrid1.Row = rs1
        myform.MSHFlexGrid1.Col = 13
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        rs1 = rs1 + 1
        myform.MSHFlexGrid1.AddItem(" ", rs1)
        rs1 = rs1 + 1
        myform.MSHFlexGrid1.AddItem(" ", rs1)


        myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols - 1)

        myform.MSHFlexGrid1.fixedrows = 1
        If IsNothing(rs_opening) = False Then
            If rs_opening.State = 1 Then
                rs_opening.Close()
                rs_opening = Nothing
            End If
        End If
        SK_ModGlobal.pmsCloseProcess(p)
        cn.Close()
    End Sub

End Class
