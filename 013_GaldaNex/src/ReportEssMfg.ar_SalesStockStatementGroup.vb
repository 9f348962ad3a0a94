Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class ReportEssMfg

    Public Sub ar_SalesStockStatementGroup(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TPROD1 As String, ByVal QTYPE As Integer, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim cn As New System.Data.OleDb.OleDbConnection
        Dim rsA As New System.Data.OleDb.OleDbDataAdapter
        cn.ConnectionString = constring
        pmsOpenConnection(cn)
        Dim rsMain As New DataTable
        Dim rsStkOp As New DataTable
        Dim RsTemp As New DataTable
        Dim strsql As String
        Dim sqlsrt1 As String
        Dim sqlsrt2 As String
        Dim rdd As DataRow
        Dim rate1 As String
        Dim msdb As String
        Dim mstr, mstr1, mstr2, mstr3 As String
        Dim desc2 As String
        Dim strTout, strSample, strDebit, strShortage, strBreakage, strHold, strChallan As String
        Dim strSalesRet, strToutRet, strRelease, strReplaceIn, strPack, strReplaceOut, strTinRet, strPurRet, strPackRet As String
        Dim mstrIn, strTemp, strPeriod, strWhere, strMain As String
        Dim strOpening As Object
        Dim c1, c As Integer
        Dim rptarray As New ArrayList
        Dim night As Object
        Dim emp, opt, cas, qcase As Object
        Dim desc As String
        Dim lformat As Integer
        Dim ncase As Object
        Dim closec, closeGc, TcoGtotit As Long
        Dim TotopAmt, TotInAmt, TotoAmt, outamt, Tot_Ramt As Double
        Dim GtotopAmt, GtotIncAmt, GtotClsAmt, GtotRAmt, GtotOAmt As Object
        Dim TotopqTY, CCqI, coutq, CeOQ As Double
        Dim Qry As Object

        myform.lblGSTR.Text = "Sales && Stock Statement (Summary) Report Group " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Sales & Stock Statement- Group-(Summary)"
        myform.show()

        night = DateDiff("d", cdt1, cdt2)
        c1 = 1
        If QTYPE = 1 Then
            rate1 = "purchaserate"
        ElseIf QTYPE = 2 Then
            rate1 = "salerate"
        ElseIf QTYPE = 3 Then
            rate1 = "traderate"
        ElseIf QTYPE = 4 Then
            rate1 = "instrate"
        ElseIf QTYPE = 5 Then
            rate1 = "netrate"
        ElseIf QTYPE = 6 Then
            rate1 = "mrp"
        Else
            rate1 = "purchaserate"
        End If

        Dim PWD As String = ""
        Dim indxpwd As Integer = InStr(constring, "Database Password=")
        If indxpwd > 0 Then
            PWD = constring.Substring(indxpwd + 17)
        End If
        Dim SvrDbName As String = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        Dim CurDB As String = "pms" + SvrDbName.ToUpper.Replace("PMSM", "").ToLower

        sqlsrt1 = " LAST(STOCK." + rate1 + ") AS RATE,LAST(STOCK.MRP) AS MRP,LAST(STOCK.SALERATE) AS SALERATE,LAST(STOCK.PURCHASERATE) AS PURCHASERATE,pNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2,"
        sqlsrt2 = "select " & sqlsrt1 & " sum(prodstockopening.quantity+prodstockopening.quantityfree) as Oqty,sum((prodstockopening.quantity+prodstockopening.quantityfree))*LAST(STOCK." + rate1 + ") as Oamt,"
        sqlsrt2 = sqlsrt2 & "0 AS INQTY,0 AS INAMT,"
        sqlsrt2 = sqlsrt2 & "0 AS OUTQTY,0 AS OUTAMT from  ( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].prodstockopening left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].product on product.pno1=prodstockopening.pno1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 WHERE STOCK.batchno=prodstockopening.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        msdb = "select " & sqlsrt1 & "sum(qtybilled+qtyfree+qtyrepl) as OQTY,sum(qtybilled)*LAST(STOCK." + rate1 + ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchasedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=purchasedetail.batchno  GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr1 = "select  " & sqlsrt1 & "sum(qtybilled+qtyfree+qtyrepl) as OQTY,sum(qtybilled)*LAST(STOCK." + rate1 + ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferindetail left join [; PWD=" & PWD & ";DATABASE=" + CurDB + "].transferin on transferindetail.sno=transferin.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" + CurDB + "].PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" + CurDB + "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & MfgJetDate(P_Dt1) & "# and " & " postinginreport=true and STOCK.batchno=TRANSFERINDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr2 = "select " & sqlsrt1 & "sum(creditdetail.quantity+quantityfree) as OQTY,sum(creditdetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].creditdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].credit on credit.creditno=creditdetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & MfgJetDate(P_Dt1) & "# and creditdetail.status='F'and STOCK.batchno=CREDITDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr3 = "select " & sqlsrt1 & "sum(surplusdetail.quantity+freequantity) as OQTY,sum(surplusdetail.quantity)*LAST(STOCK." + rate1 + ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT  from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].surplusdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=SURPLUSDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        desc2 = "select " & sqlsrt1 & "sum(saledetail.quantity+freequantity+repqty)*(-1) as OQTY,sum(saledetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].saledetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sale on sale.invno=saledetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1) LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=SALEDETAIL.batchno  GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strTout = "select " & sqlsrt1 & "sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty)*(-1) as OQTY,sum(transferoutdetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferoutdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & MfgJetDate(P_Dt1) & "# and " & " postinginreport=true and STOCK.batchno=TRANSFEROUTDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strSample = "select " & sqlsrt1 & "sum(sampledetail.quantity+sampledetail.freequantity+repqty)*(-1) as OQTY,sum(sampledetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sampledetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sample on sample.invno=sampledetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=SAMPLEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strDebit = "select " & sqlsrt1 & "sum(debitdetail.quantity+quantityfree)*(-1) as OQTY,sum(debitdetail.amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].debitdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].debit on debit.creditno=debitdetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & MfgJetDate(P_Dt1) & "# and debitdetail.status='F' and STOCK.batchno=DEBITDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strShortage = "select " & sqlsrt1 & "sum(shortagedetail.quantity+freequantity)*(-1) AS OQTY,sum(shortagedetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].shortagedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=SHORTAGEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strBreakage = "select " & sqlsrt1 & "sum(breakagedetail.quantity+freequantity)*(-1) as OQTY,sum(breakagedetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].breakagedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=breakagedetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strHold = "select " & sqlsrt1 & "sum(holddetail.quantity+freequantity)*(-1) as OQTY,sum(holddetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].holddetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].hold on hold.invno=holddetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=holddetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strChallan = "select " & sqlsrt1 & "sum(qtybilled+qtyfree-convqty) as OQTY,sum((qtybilled-convqty))*LAST(STOCK." + rate1 + ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].challandetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].challan on challandetail.sno=challan.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1) LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=CHALLANDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strSalesRet = "select " & sqlsrt1 & "sum(salesreturndetail.quantity+quantityfree) as OQTY,sum(salesreturndetail.amount)AS OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT  from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].salesreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and salesreturndetail.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strToutRet = "select " & sqlsrt1 & "sum(toutreturndetail.quantity+quantityfree) as OQTY,sum(toutreturndetail.amount)AS OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].toutreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and toutreturndetail.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno AND postinginreport=true GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strRelease = "select " & sqlsrt1 & "sum(releasedetail.quantity+freequantity) as OQTY,sum(releasedetail.quantity)*LAST(STOCK." + rate1 + ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].releasedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].release on release.invno=releasedetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=RELEASEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strReplaceIn = "select " & sqlsrt1 & "sum(replaceindetail.quantity+quantityfree) as OQTY,sum(replaceindetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceindetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & MfgJetDate(P_Dt1) & "# and replaceindetail.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPack = "select " & sqlsrt1 & "sum(packdetail.quantity+freequantity+repqty-convqty)*(-1) as OQTY,sum(packdetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].packdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].pack on packdetail.invno=pack.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & MfgJetDate(P_Dt1) & "# and convert=false and STOCK.batchno=packdetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strReplaceOut = "select " & sqlsrt1 & "sum(replaceoutdetail.quantity+freequantity)*(-1) as OQTY,sum(replaceoutdetail.quantity)*LAST(STOCK." + rate1 + ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceoutdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & MfgJetDate(P_Dt1) & "# and STOCK.batchno=replaceoutdetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strTinRet = "select " & sqlsrt1 & " SUM(TinReturnDetail.quantity+quantityfree)*(-1) as OQTY,SUM(amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].TinReturnDetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where transferin.sdate < #" & MfgJetDate(P_Dt1) & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno AND postinginreport=true GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPurRet = "select " & sqlsrt1 & " SUM(PurReturnDetail.quantity+quantityfree)*(-1) as OQTY,SUM(amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PurReturnDetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where purchase.sdate < #" & MfgJetDate(P_Dt1) & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPackRet = "select " & sqlsrt1 & " sum(packreturndetail.quantity+quantityfree) as OQTY, sum(packreturndetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].packreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where pACK.INVDATE < # " & MfgJetDate(P_Dt1) & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        'processing
        mstr = "select LAST(Rate) AS RATE1,processingoutdetail.BatchNo,outpno1 AS PNO1,sum(processingoutdetail.outpno1qty) AS OQTY,sum(processingoutdetail.outpno1qty*processingoutdetail.rate) AS OAMT from (processingoutdetail LEFT join PROCESSING on processingoutdetail.processingname =PROCESSING.processingname) where PROCESSING.dateofprocessing < # " & MfgJetDate(P_Dt1) & "# GROUP BY outpno1,processingoutdetail.BatchNo"
        mstrIn = "select LAST(Rate) AS RATE1,processingINdetail.BatchNo,inpno1 AS PNO1,sum(processingINdetail.INpno1qty)*(-1) AS OQTY,sum(processingINdetail.INpno1qty*processingINdetail.rate)*(-1) AS OAMT from (processingINdetail LEFT join PROCESSING on processingINdetail.processingname = PROCESSING.processingname) where PROCESSING.dateofprocessing < # " & MfgJetDate(P_Dt1) & "# GROUP BY inpno1,processingINdetail.BatchNo"
        strsql = mstr & " union all " & mstrIn
        rsA.SelectCommand = New OleDb.OleDbCommand(strsql, cn)
        rsA.Fill(rsStkOp)
        Dim L1 As Integer = 0
        Dim R_Rate As Object = 0
        Dim R_Qty As Object = 0
        Dim R_Amt As Object = 0
        Dim R_Batchno As Object = ""
        Dim cnMain As New OleDb.OleDbConnection(ADOStrcnn)
        cnMain.Open()
        Call New OleDb.OleDbCommand("delete from temp3", cnMain).ExecuteNonQuery()
        For c1 = 0 To rsStkOp.Rows.Count - 1
            L1 = rsStkOp.Rows(c1)("PNO1")
            R_Rate = rsStkOp.Rows(c1)("RATE1")
            R_Qty = rsStkOp.Rows(c1)("OQTY")
            R_Amt = rsStkOp.Rows(c1)("OAMT")
            R_Batchno = rsStkOp.Rows(c1)("BatchNo")
            Qry = "insert into temp3(pcode,double1,qty,amount,InvNo)values(" & L1 & "," & R_Rate & "," & R_Qty & "," & R_Amt & ",'" & R_Batchno & "')"
            Call New OleDb.OleDbCommand(Qry, cnMain).ExecuteNonQuery()
        Next c1
        strTemp = "SELECT LAST(STOCK.purchaserate) AS RATE,LAST(STOCK.MRP) AS MRP,LAST(STOCK.SALERATE) AS SALERATE,LAST(STOCK.PURCHASERATE) AS PURCHASERATE,PRODUCT.PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2, sum(temp3.qty) AS OQTY, sum(temp3.amount) AS OAMT, 0 AS INQTY, 0 AS INAMT, 0 AS OUTQTY, 0 AS OUTAMT FROM ([; PWD=" & PWD & ";DATABASE=" & CurDB & "].temp3 LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].stock ON (temp3.pcode = stock.pno1) AND (temp3.InvNo = stock.batchno)) LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].product ON temp3.pcode = product.pno1 GROUP BY PRODUCT.PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2 "
        strOpening = sqlsrt2 & " UNION ALL " & msdb & " UNION ALL " & mstr1 & " UNION ALL " & mstr2 & " UNION ALL " & mstr3 & " UNION ALL " & desc2 & " UNION ALL " & strTout & " UNION ALL " & strSample & " UNION ALL " & strDebit & " UNION ALL " & strShortage & " UNION ALL " & strBreakage & " UNION ALL " & strHold & " UNION ALL " & strChallan & " UNION ALL " & strSalesRet & " UNION ALL " & strToutRet & " UNION ALL " & strRelease & " UNION ALL " & strReplaceIn & " UNION ALL " & strPack & " UNION ALL " & strReplaceOut & " UNION ALL " & strTinRet & " UNION ALL " & strPurRet & " UNION ALL " & strPackRet & " UNION ALL " & strTemp

        msdb = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree+qtyrepl) as INQTY,sum(qtybilled*(purchasedetail.purchaserate+purchasedetail.excise)) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (([; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchasedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=purchasedetail.batchno  GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr1 = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree+qtyrepl) as INQTY,sum(qtybilled*(transferindetail.purchaserate+transferindetail.excise)) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferindetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferin on transferindetail.sno=transferin.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and " & " postinginreport=true and STOCK.batchno=TRANSFERINDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr2 = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(creditdetail.quantity+quantityfree) as INQTY,sum(creditdetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].creditdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].credit on credit.creditno=creditdetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and creditdetail.status='F' and STOCK.batchno=CREDITDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        mstr3 = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(surplusdetail.quantity+freequantity) as INQTY,sum(surplusdetail.quantity*surplusdetail.rate) as INAMT ,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].surplusdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=SURPLUSDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        desc2 = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(saledetail.quantity+freequantity+repqty) as OUTQTY,sum(saledetail.quantity*saledetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].saledetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sale on sale.invno=saledetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=SALEDETAIL.batchno  GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strTout = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty) as OUTQTY,sum(transferoutdetail.quantity*transferoutdetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferoutdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and " & " postinginreport=true and STOCK.batchno=TRANSFEROUTDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strSample = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(sampledetail.quantity+sampledetail.freequantity+repqty) as OUTQTY,sum(sampledetail.quantity*sampledetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sampledetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sample on sample.invno=sampledetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=SAMPLEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strDebit = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(debitdetail.quantity+quantityfree) as OUTQTY,sum(debitdetail.amount) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].debitdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].debit on debit.creditno=debitdetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and debitdetail.status='F' and STOCK.batchno=DEBITDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strShortage = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(shortagedetail.quantity+freequantity) AS OUTQTY,sum(shortagedetail.quantity*shortagedetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].shortagedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=SHORTAGEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strBreakage = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(breakagedetail.quantity+freequantity) as OUTQTY,sum(breakagedetail.quantity*breakagedetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].breakagedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=breakagedetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strHold = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(holddetail.quantity+freequantity) as OUTQTY,sum(holddetail.quantity*holddetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].holddetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].hold on hold.invno=holddetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=holddetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strChallan = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree-convqty) as INQTY,sum((qtybilled-convqty)*challandetail.purchaserate) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].challandetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].challan on challandetail.sno=challan.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where sdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=CHALLANDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strSalesRet = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(salesreturndetail.quantity+quantityfree) as INQTY,sum(salesreturndetail.amount) as INAMT ,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].salesreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and salesreturndetail.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strToutRet = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(toutreturndetail.quantity+quantityfree) as INQTY,sum(toutreturndetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].toutreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and toutreturndetail.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno AND postinginreport=true GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strRelease = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(releasedetail.quantity+freequantity) as INQTY,sum(releasedetail.quantity*releasedetail.rate) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].releasedetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].release on release.invno=releasedetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=RELEASEDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strReplaceIn = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,sum(replaceindetail.quantity+quantityfree) as INQTY,sum(replaceindetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceindetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and replaceindetail.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPack = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(packdetail.quantity+freequantity+repqty-convqty) as OUTQTY,sum(packdetail.quantity*packdetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].packdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].pack on packdetail.invno=pack.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and convert=false and STOCK.batchno=packdetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strReplaceOut = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(replaceoutdetail.quantity+freequantity) as OUTQTY,sum(replaceoutdetail.quantity*replaceoutdetail.rate) as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceoutdetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and STOCK.batchno=replaceoutdetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strTinRet = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT, SUM(TinReturnDetail.quantity+quantityfree) as OUTQTY,SUM(amount)as OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].TinReturnDetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where transferin.sdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno AND postinginreport=true GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPurRet = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT, SUM(PurReturnDetail.quantity+quantityfree) as OUTQTY,SUM(amount)as OUTAMT  from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PurReturnDetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where purchase.sdate between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        strPackRet = "select " & sqlsrt1 & "0 AS OQTY,0 AS OAMT, sum(packreturndetail.quantity+quantityfree) as INQTY, sum(packreturndetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT from (( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].packreturndetail left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].STOCK ON STOCK.PNO1=prodUCT.PNO1 where pACK.INVDATE between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno GROUP BY PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2"
        'processing
        mstr = "select LAST(Rate) AS RATE1,processingoutdetail.BatchNo,outpno1 AS PNO1,0 AS OQTY,0 AS OAMT, sum(processingoutdetail.outpno1qty) as INQTY, sum(processingoutdetail.outpno1qty*processingOUTdetail.rate) as INAMT,0 AS OUTQTY,0 AS OUTAMT from processingoutdetail LEFT join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname where PROCESSING.dateofprocessing between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "#   GROUP BY outpno1,processingoutdetail.BatchNo"
        mstrIn = "select LAST(Rate) AS RATE1,processingIndetail.BatchNo,Inpno1 AS PNO1,0 AS OQTY,0 AS OAMT, 0 as INQTY, 0 as INAMT,sum(processingINdetail.INpno1qty) AS OUTQTY,sum(processingINdetail.INpno1qty*processingINdetail.rate) AS OUTAMT from processingINdetail LEFT join PROCESSING on processingINdetail.processingname = PROCESSING.processingname where PROCESSING.dateofprocessing between # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "#   GROUP BY inpno1,processingINdetail.BatchNo"

        rsStkOp.Dispose()
        strsql = mstr & " union all " & mstrIn
        rsA.SelectCommand = New OleDb.OleDbCommand(strsql, cn)
        rsStkOp = New DataTable
        rsA.Fill(rsStkOp)
        L1 = 0
        R_Rate = 0
        R_Qty = 0
        R_Amt = 0
        R_Batchno = ""
        Dim R_OUTQty As Object = 0
        Dim R_OUTAmt As Object = 0
        Call New OleDb.OleDbCommand("delete from temp333", cnMain).ExecuteNonQuery()
        For i As Integer = 0 To rsStkOp.Rows.Count - 1
            L1 = rsStkOp.Rows(i)("PNO1")
            R_Rate = rsStkOp.Rows(i)("RATE1")
            R_Qty = rsStkOp.Rows(i)("INQTY")
            R_Amt = rsStkOp.Rows(i)("INAMT")
            R_OUTQty = rsStkOp.Rows(i)("OUTQTY")
            R_OUTAmt = rsStkOp.Rows(i)("OUTAMT")
            R_Batchno = rsStkOp.Rows(i)("BatchNo")
            Qry = "insert into temp333(dlong1,dlong,ddouble,ddouble1,barcodepno,NetRate,PurchaseRate)values(" & L1 & "," & R_Rate & "," & R_Qty & "," & R_Amt & ",'" & R_Batchno & "'," & R_OUTQty & "," & R_OUTAmt & ")"
            Call New OleDb.OleDbCommand(Qry, cnMain).ExecuteNonQuery()
        Next i
        strTemp = " SELECT  LAST(STOCK.purchaserate) AS RATE,LAST(STOCK.MRP) AS MRP,LAST(STOCK.SALERATE) AS SALERATE,LAST(STOCK.PURCHASERATE) AS PURCHASERATE,PRODUCT.PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2, 0 AS OQTY, 0 AS OAMT, sum(temp333.ddouble) AS INQTY, sum(temp333.ddouble1) AS INAMT, sum(temp333.netrate) AS OUTQTY, sum(temp333.purchaserate) AS OUTAMT " & _
                " FROM ([; PWD=" & PWD & ";DATABASE=" & CurDB & "].temp333 LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].stock ON (temp333.dlong1 = stock.pno1) AND (temp333.barcodepno = stock.batchno)) LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].product ON temp333.dlong1 = product.pno1 GROUP BY PRODUCT.PNAME,PRODUCT.PNO1,PRODUCT.PACK1,PRODUCT.PACK2 "
        strPeriod = msdb & " UNION ALL " & mstr1 & " UNION ALL " & mstr2 & " UNION ALL " & mstr3 & " UNION ALL " & desc2 & " UNION ALL " & strTout & " UNION ALL " & strSample & " UNION ALL " & strDebit & " UNION ALL " & strShortage & " UNION ALL " & strBreakage & " UNION ALL " & strHold & " UNION ALL " & strChallan & " UNION ALL " & strSalesRet & " UNION ALL " & strToutRet & " UNION ALL " & strRelease & " UNION ALL " & strReplaceIn & " UNION ALL " & strPack & " UNION ALL " & strReplaceOut & " UNION ALL " & strTinRet & " UNION ALL " & strPurRet & " UNION ALL " & strPackRet & " union all " & strTemp
        If desc = "" Then
            If emp > 0 Then
                strWhere = " where PRODUCT.GROUPNAME IN (" & P_TPROD1 & ") GROUP BY p_data.PNAME,p_data.PNO1,p_data.PACK1,p_data.PACK2,PRODUCT.WEIGHT,PRODUCT.GROUPNAME,PRODUCT.noofcase having SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY) < " & emp & " ORDER BY PRODUCT.GROUPNAME,p_data.PNO1 "
            Else
                strWhere = " where PRODUCT.GROUPNAME IN (" & P_TPROD1 & ") GROUP BY p_data.PNAME,p_data.PNO1,p_data.PACK1,p_data.PACK2,PRODUCT.WEIGHT,PRODUCT.GROUPNAME,PRODUCT.noofcase ORDER BY PRODUCT.GROUPNAME,p_data.PNO1 "
            End If
        Else
            If emp > 0 Then
                strWhere = "where PRODUCT.GROUPNAME IN (" & P_TPROD1 & ")" & " GROUP BY p_data.PNAME,p_data.PNO1,p_data.PACK1,p_data.PACK2,PRODUCT.WEIGHT,PRODUCT.GROUPNAME,PRODUCT.noofcase having SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY) < " & emp & " " & " and p_data.pno1 in(" & desc & ") ORDER BY PRODUCT.GROUPNAME,p_data.PNO1 "
            Else
                strWhere = " where PRODUCT.GROUPNAME IN (" & P_TPROD1 & ")" & "and p_data.pno1 in(" & desc & ")" & " GROUP BY p_data.PNAME,p_data.PNO1,p_data.PACK1,p_data.PACK2,PRODUCT.WEIGHT,PRODUCT.GROUPNAME,PRODUCT.noofcase ORDER BY PRODUCT.GROUPNAME,p_data.PNO1 "
            End If
        End If
        If lformat = 1 Then
            strMain = " SELECT PRODUCT.noofcase,PRODUCT.GROUPNAME AS COMPANY,p_data.PNO1 AS [PNO] ,p_data.PNAME AS PRODUCTNAME,(p_data.PACK1 &'X'& p_data.PACK2)AS PACKING, " + _
                   "FORMAT(LAST(p_data.MRP),'#########0.00') AS [MRP],FORMAT(LAST(p_data.SALERATE),'########0.00') AS SALERATE,FORMAT(LAST(p_data.PURCHASERATE),'########0.00') AS PURRATE, " + _
                   "FORMAT(SUM(p_data.OQTY),'#########0.0') AS OPQTY, FORMAT(SUM(p_data.OQTY*PRODUCT.WEIGHT),'#########0.0') AS OPWT,FORMAT(SUM(p_data.OAMT),'#########0.00') AS OPAMT, " + _
                   "FORMAT(SUM(p_data.INQTY),'#########0.0') AS INQTY,FORMAT(SUM(p_data.INQTY*PRODUCT.WEIGHT),'#########0.0') AS INWT,  FORMAT(SUM(p_data.INAMT),'#########0.00') AS INAMT,FORMAT(SUM(p_data.OUTQTY),'########0.0') AS OUTQTY,FORMAT(SUM(p_data.OUTQTY*PRODUCT.WEIGHT),'########0.0') AS OUTWT, " + _
                   "FORMAT(SUM(p_data.OUTAMT),'########0.00') AS OUTAMT,format(SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY),'########0.0') AS CLOSINGQTY, format(SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY)*PRODUCT.WEIGHT,'########0.0') AS CLOSINGWT," + _
                   "FORMAT(SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY)*last(RATE),'######0.00') AS CLOSINGAMT , FORMAT(PRODUCT.WEIGHT,'########0.00') AS WEIGHT  FROM (((" & _
                    strOpening & " UNION ALL " & strPeriod & " ) as p_data left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].product on product.pno1=p_data.pno1)" & _
                     " LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PARTY ON PARTY.PCODE=PRODUCT.COMPANY) " & strWhere
        Else
            strMain = " SELECT PRODUCT.noofcase,PRODUCT.GROUPNAME AS COMPANY,p_data.PNO1 AS [PNO] ,p_data.PNAME AS PRODUCTNAME,(p_data.PACK1 &'X'& p_data.PACK2)AS PACKING, " + _
                 "FORMAT(LAST(p_data.MRP),'#########0.00') AS [MRP],FORMAT(LAST(p_data.SALERATE),'########0.00') AS SALERATE,FORMAT(LAST(p_data.PURCHASERATE),'########0.00') AS PURRATE, " + _
                 "SUM(p_data.OQTY) AS OPQTY, FORMAT(SUM(p_data.OQTY*PRODUCT.WEIGHT),'#########0.0') AS OPWT,FORMAT(SUM(p_data.OAMT),'#########0.00') AS OPAMT, " + _
                 "SUM(p_data.INQTY) AS INQTY,FORMAT(SUM(p_data.INQTY*PRODUCT.WEIGHT),'#########0.0') AS INWT,  FORMAT(SUM(p_data.INAMT),'#########0.00') AS INAMT,SUM(p_data.OUTQTY) AS OUTQTY,FORMAT(SUM(p_data.OUTQTY*PRODUCT.WEIGHT),'########0.0') AS OUTWT, " + _
                 "FORMAT(SUM(p_data.OUTAMT),'########0.00') AS OUTAMT,SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY) AS CLOSINGQTY,format(SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY)*PRODUCT.WEIGHT,'########0.0') AS CLOSINGWT, " + _
                 "FORMAT(SUM(p_data.OQTY+p_data.INQTY-p_data.OUTQTY)*last(RATE),'######0.00') AS CLOSINGAMT ,FORMAT(PRODUCT.WEIGHT,'########0.00') AS WEIGHT  FROM (((" & _
                 strOpening & " UNION ALL " & strPeriod & " ) as p_data left join [; PWD=" & PWD & ";DATABASE=" & CurDB & "].product on product.pno1=p_data.pno1)" & _
                 " LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].PARTY ON PARTY.PCODE=PRODUCT.COMPANY) " & strWhere
        End If
        rsA.SelectCommand = New OleDb.OleDbCommand(strMain, cn)
        rsA.Fill(rsMain)
        Dim xx1 As Object = rsMain.Rows.Count
        myform.Show()

        c1 = 0
        dtMain = Nothing : dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("No", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Packing", GetType(String)))
        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("WEIGHT", GetType(String)))
            closec = closec + 1
        End If
        dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
        If cas = 1 Then
            dtMain.Columns.Add(New DataColumn("OP CASE", GetType(String)))
            closec = closec + 1
        End If

        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("OP WT", GetType(String)))
            closec = closec + 1
        End If
        dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))

        dtMain.Columns.Add(New DataColumn("IN QTY", GetType(String)))

        If cas = 1 Then
            dtMain.Columns.Add(New DataColumn("IN CASE", GetType(String)))
            closec = closec + 1
        End If
        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("IN WT", GetType(String)))
            closec = closec + 1
        End If
        dtMain.Columns.Add(New DataColumn("IN AMT", GetType(String)))

        dtMain.Columns.Add(New DataColumn("OP+IN QTY", GetType(String)))

        If cas = 1 Then
            dtMain.Columns.Add(New DataColumn("OP+IN CASE", GetType(String)))
            closec = closec + 1
        End If

        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("OP+IN WT", GetType(String)))
            closec = closec + 1
        End If

        dtMain.Columns.Add(New DataColumn("OP+IN AMT", GetType(String)))

        dtMain.Columns.Add(New DataColumn("OUT QTY", GetType(String)))

        If cas = 1 Then
            dtMain.Columns.Add(New DataColumn("OUT CASE", GetType(String)))
            closec = closec + 1
        End If

        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("OUT WT", GetType(String)))
            closec = closec + 1
        End If

        dtMain.Columns.Add(New DataColumn("OUT AMT", GetType(String)))

        dtMain.Columns.Add(New DataColumn("CLOSING QTY", GetType(String)))

        If cas = 1 Then
            dtMain.Columns.Add(New DataColumn("CLOSING CASE", GetType(String)))
            closec = closec + 1
        End If

        If opt = 1 Then
            dtMain.Columns.Add(New DataColumn("CLOSING WT", GetType(String)))
            closec = closec + 1
        End If

        dtMain.Columns.Add(New DataColumn("CLOSING AMT", GetType(String)))

        dtMain.Columns.Add(New DataColumn("N.O.D", GetType(String)))
        dtMain.Columns.Add(New DataColumn("EXP DATE", GetType(String)))


        JK_ShowProgressbar("Sales && Stock Statement Group - (Summary)", "Preparing...", myform, 0, 0, "")
        Dim Cq As Double = 0
        Dim CqI As Double = 0
        Dim COQ As Double = 0
        Dim CCQ As Double = 0
        Dim ocat As Object = ""
        rdd = dtMain.NewRow
        dtMain.Rows.Add(rdd)
        rdd = dtMain.NewRow
        dtMain.Rows.Add(rdd)
        c1 = 0

        For i As Integer = 0 To rsMain.Rows.Count - 1
            If JK_ReSetProgressbar("Sales && Stock Statement- Group- Summary", "Preparing...", 0, 0, "", -1) Then GoTo PussOffLoop
            If rsMain.Rows(i)("COMPANY") <> ocat Then
                If closec > 1 Then
                    c1 = 3
                    If opt = 1 Then c1 = c1 + 1
                    rdd(1) = "TOTAL : " & Val(closec)
                    rptarray.Add((dtMain.Rows.Count - 1).ToString & ":1:BT")
                    rdd(c1) = Cq
                    c1 = c1 + 1
                    If cas = 1 Then c1 = c1 + 1
                    If opt = 1 Then c1 = c1 + 1
                    rdd(c1) = TotopAmt : c1 = c1 + 1

                    rdd(c1) = CqI
                    c1 = c1 + 1
                    If cas = 1 Then c1 = c1 + 1
                    If opt = 1 Then c1 = c1 + 1
                    rdd(c1) = TotInAmt : c1 = c1 + 1

                    c1 = c1 + 1
                    If cas = 1 Then c1 = c1 + 1
                    If opt = 1 Then c1 = c1 + 1
                    rdd(c1) = TotoAmt : c1 = c1 + 1

                    rdd(c1) = COQ
                    c1 = c1 + 1
                    If cas = 1 Then c1 = c1 + 1
                    If opt = 1 Then c1 = c1 + 1
                    rdd(c1) = outamt : c1 = c1 + 1

                    rdd(c1) = CCQ
                    c1 = c1 + 1
                    If cas = 1 Then c1 = c1 + 1
                    If opt = 1 Then c1 = c1 + 1
                    rdd(c1) = Tot_Ramt : c1 = c1 + 1

                    rdd = dtMain.NewRow
                    dtMain.Rows.Add(rdd)
                    TcoGtotit = TcoGtotit + 1
                End If
                Cq = 0 : CqI = 0 : CCQ = 0 : COQ = 0
                closeGc = closec + closeGc
                GtotopAmt = GtotopAmt + TotopAmt
                GtotIncAmt = GtotIncAmt + TotInAmt
                GtotClsAmt = GtotClsAmt + TotoAmt
                GtotRAmt = GtotRAmt + Tot_Ramt
                GtotOAmt = GtotOAmt + outamt
                closec = 0
                TotopAmt = 0
                TotInAmt = 0
                TotoAmt = 0
                outamt = 0
                Tot_Ramt = 0
                rdd(1) = rsMain.Rows(i)("COMPANY")
                rptarray.Add((dtMain.Rows.Count - 1).ToString & ":1:Y")
                rdd = dtMain.NewRow
                dtMain.Rows.Add(rdd)
                TcoGtotit = TcoGtotit + 1
            End If
            ncase = rsMain.Rows(i)("noofcase")
            ocat = rsMain.Rows(i)("COMPANY")
            c1 = 0
            rdd(c1) = rsMain.Rows(i)("PNO")
            c1 = c1 + 1
            closec = closec + 1
            rdd(c1) = rsMain.Rows(i)("PRODUCTNAME")
            c1 = c1 + 1
            rdd(c1) = rsMain.Rows(i)("PACKING")
            c1 = c1 + 1
            If opt = 1 Then
                rdd(c1) = rsMain.Rows(i)("WEIGHT")
                c1 = c1 + 1
            End If

            If qcase = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("OPQTY"), 0) : c1 = c1 + 1
            Else
                rdd(c1) = rsMain.Rows(i)("OPQTY") : c1 = c1 + 1
            End If
            Cq = Cq + Val(rsMain.Rows(i)("OPQTY"))
            TotopqTY = TotopqTY + Val(rsMain.Rows(i)("OPQTY"))
            If cas = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("OPQTY"), 0) : c1 = c1 + 1
            End If
            If opt = 1 Then
                rdd(c1) = rsMain.Rows(i)("OPWT") : c1 = c1 + 1
            End If
            rdd(c1) = rsMain.Rows(i)("OPAMT") : c1 = c1 + 1

            If qcase = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("INQTY"), 0) : c1 = c1 + 1
            Else
                rdd(c1) = rsMain.Rows(i)("INQTY") : c1 = c1 + 1
            End If
            CqI = CqI + rsMain.Rows(i)("INQTY")
            CCqI = CCqI + Val(rsMain.Rows(i)("INQTY"))
            If cas = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("INQTY"), 0) : c1 = c1 + 1
            End If
            If opt = 1 Then
                rdd(c1) = rsMain.Rows(i)("INWT") : c1 = c1 + 1
            End If
            rdd(c1) = rsMain.Rows(i)("INAMT") : c1 = c1 + 1

            If qcase = 1 Then
                rdd(c1) = CaseConv(ncase, Val(rsMain.Rows(i)("OPQTY")) + Val(rsMain.Rows(i)("INQTY")), 0) : c1 = c1 + 1
            Else
                rdd(c1) = Val(rsMain.Rows(i)("OPQTY")) + Val(rsMain.Rows(i)("INQTY")) : c1 = c1 + 1
            End If
            If cas = 1 Then
                rdd(c1) = CaseConv(ncase, Val(rsMain.Rows(i)("OPQTY")) + Val(rsMain.Rows(i)("INQTY")), 0) : c1 = c1 + 1
            End If
            If opt = 1 Then
                rdd(c1) = Val(rsMain.Rows(i)("OPQTY")) + Val(rsMain.Rows(i)("INQTY")) * Val(rsMain.Rows(i)("WEIGHT")) : c1 = c1 + 1
            End If

            rdd(c1) = Val(rsMain.Rows(i)("OPAMT")) + Val(rsMain.Rows(i)("INAMT")) : c1 = c1 + 1

            If qcase = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("OUTQTY"), 0) : c1 = c1 + 1
            Else
                rdd(c1) = rsMain.Rows(i)("OUTQTY") : c1 = c1 + 1
            End If
            COQ = COQ + rsMain.Rows(i)("OUTQTY")
            coutq = coutq + rsMain.Rows(i)("OUTQTY")
            If cas = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("OUTQTY"), 0) : c1 = c1 + 1
            End If
            If opt = 1 Then
                rdd(c1) = rsMain.Rows(i)("OUTWT") : c1 = c1 + 1
            End If


            rdd(c1) = rsMain.Rows(i)("OUTAMT") : c1 = c1 + 1

            If qcase = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("CLOSINGQTY"), 0) : c1 = c1 + 1
            Else
                rdd(c1) = rsMain.Rows(i)("CLOSINGQTY") : c1 = c1 + 1
            End If

            CCQ = CCQ + rsMain.Rows(i)("CLOSINGQTY")

            CeOQ = CeOQ + rsMain.Rows(i)("CLOSINGQTY")
            If cas = 1 Then
                rdd(c1) = CaseConv(ncase, rsMain.Rows(i)("CLOSINGQTY"), 0) : c1 = c1 + 1
            End If
            If opt = 1 Then
                rdd(c1) = rsMain.Rows(i)("CLOSINGWT") : c1 = c1 + 1
            End If
            rdd(c1) = rsMain.Rows(i)("CLOSINGAMT") : c1 = c1 + 1
            TotopAmt = TotopAmt + Val(rsMain.Rows(i)("OPAMT"))
            TotInAmt = TotInAmt + Val(rsMain.Rows(i)("INAMT"))
            TotoAmt = TotoAmt + Val(rsMain.Rows(i)("OPAMT")) + Val(rsMain.Rows(i)("INAMT"))
            outamt = outamt + Val(rsMain.Rows(i)("OUTAMT"))
            Tot_Ramt = Tot_Ramt + Val(rsMain.Rows(i)("CLOSINGAMT"))

            msdb = "Select sum(saledetail.quantity+saledetail.freequantity+saledetail.repqty) as qty1 from ( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].saledetail LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].SALE ON SALE.INVNO=SALEDETAIL.INVNO) WHERE SALE.INVDATE BETWEEN  # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# AND SALEDETAIL.PNO1 IN(" & rsMain.Rows(i)("PNO") & ")"
            mstr1 = "Select sum(TRANSFEROUTdetail.quantity+TRANSFEROUTdetail.freequantity+TRANSFEROUTdetail.repqty) as qty1 from ( [; PWD=" & PWD & ";DATABASE=" & CurDB & "].TRANSFEROUTdetail LEFT JOIN [; PWD=" & PWD & ";DATABASE=" & CurDB & "].TRANSFEROUT ON TRANSFEROUT.INVNO=TRANSFEROUTDETAIL.INVNO) WHERE TRANSFEROUT.INVDATE BETWEEN  # " & MfgJetDate(P_Dt1) & "# and # " & MfgJetDate(P_Dt2) & "# AND TRANSFEROUTDETAIL.PNO1 IN(" & rsMain.Rows(i)("PNO") & ")"
            strMain = "SELECT SUM(QTY1) AS QTY FROM ( " & msdb & " UNION ALL " & mstr1 & ")"
            rsA.SelectCommand = New OleDb.OleDbCommand(strMain, cn)
            RsTemp = New DataTable
            rsA.Fill(RsTemp)
            If RsTemp.Rows.Count > 0 And Not IsDBNull(rsMain.Rows(i)("closingQTY")) Then
                Dim sale As Double
                If IsDBNull(RsTemp.Rows(0)("QTY")) Then sale = 0 Else sale = RsTemp.Rows(0)("QTY")
                If sale > 0 And rsMain.Rows(i)("closingQTY") > 0 Then
                    Dim bqty As Double = Int((night / sale) * rsMain.Rows(i)("closingQTY"))
                    If bqty > 0 Then
                        rdd(c1) = Int(bqty / 30) & "-" & bqty Mod 30
                    Else
                        rdd(c1) = "0"
                    End If
                Else
                    rdd(c1) = "0"
                End If
            Else
                rdd(c1) = "0"
            End If
            c1 = c1 + 1
            strMain = "SELECT LAST(STOCK.EXPDATE) AS EXPDATE FROM  STOCK WHERE PNO1 IN (" & rsMain.Rows(i)("PNO") & ") "
            rsA.SelectCommand = New OleDb.OleDbCommand(strMain, cn)
            RsTemp = New DataTable
            rsA.Fill(RsTemp)
            If (RsTemp.Rows.Count > 0) And Not IsDBNull(RsTemp.Rows(0)("EXPDATE")) Then
                rdd(c1) = Format(RsTemp.Rows(0)("EXPDATE"), "dd/MM/yy") : c1 = c1 + 1
            End If
            TcoGtotit = TcoGtotit + 1
            rdd = dtMain.NewRow
            dtMain.Rows.Add(rdd)
            TcoGtotit = TcoGtotit + 1
        Next

        If JK_ReSetProgressbar("Sales && Stock Statement Summary", "Preparing...", 0, 0, "", -1) Then GoTo PussOffLoop
        If closec > 1 Then
            c1 = 3
            If opt = 1 Then c1 = c1 + 1
            rdd(1) = "TOTAL :" & Val(closec)
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":1:BT")

            rdd(c1) = Cq
            c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rdd(c1) = TotopAmt : c1 = c1 + 1

            rdd(c1) = CqI
            c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rdd(c1) = TotInAmt : c1 = c1 + 1

            c1 = c1 + 1  'op+in qty
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rdd(c1) = TotoAmt : c1 = c1 + 1

            rdd(c1) = COQ
            c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rdd(c1) = outamt : c1 = c1 + 1

            rdd(c1) = CCQ
            c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rdd(c1) = Tot_Ramt : c1 = c1 + 1

            rdd = dtMain.NewRow
            dtMain.Rows.Add(rdd)
            TcoGtotit = TcoGtotit + 1
        End If
        closeGc = closec + closeGc
        GtotopAmt = GtotopAmt + TotopAmt
        GtotIncAmt = GtotIncAmt + TotInAmt
        GtotClsAmt = GtotClsAmt + TotoAmt
        GtotRAmt = GtotRAmt + Tot_Ramt
        GtotOAmt = GtotOAmt + outamt
        '=======G.TOTAL
        closec = 0
        TotopAmt = 0
        TotInAmt = 0
        TotoAmt = 0
        outamt = 0
        Tot_Ramt = 0
        If closeGc > 1 Then
            rdd = dtMain.NewRow
            dtMain.Rows.Add(rdd)
            TcoGtotit = TcoGtotit + 1
            c1 = 3
            If opt = 1 Then c1 = c1 + 1
            rdd(1) = "GTOTAL :" & Val(closeGc)
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":2:BYT")
            rdd(3) = TotopqTY : c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = GtotopAmt : c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = CCqI : c1 = c1 + 1

            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = GtotIncAmt : c1 = c1 + 1
            c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = GtotClsAmt : c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = coutq : c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = Format(GtotOAmt, "########0.00") : c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = CeOQ : c1 = c1 + 1
            If cas = 1 Then c1 = c1 + 1
            If opt = 1 Then c1 = c1 + 1
            rptarray.Add((dtMain.Rows.Count - 1).ToString & ":j:Y")
            rdd(c1) = GtotRAmt : c1 = c1 + 1
            rdd = dtMain.NewRow
            dtMain.Rows.Add(rdd)
            TcoGtotit = TcoGtotit + 1
        End If

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 90
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(2).Width = 90
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(8).Width = 100
        myform.dg.Columns(9).Width = 100
        myform.dg.Columns(10).Width = 100
        myform.dg.Columns(11).Width = 100
        myform.dg.Columns(12).Width = 100
        myform.dg.Columns(13).Width = 100
        myform.dg.Columns(14).Width = 100

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(13).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(14).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim cn1 As System.Drawing.Font
        Dim r1 As Integer
        Dim c_Renamed As Integer
        For iC As Integer = 0 To rptarray.Count - 1
            Dim sp() As String = rptarray(iC).ToString.Split(":")
            r1 = Val(sp(0))
            c_Renamed = Val(sp(1))
            If sp(2) = "BY" Then
                cn1 = New Font("Tahoma", 8, Drawing.FontStyle.Bold)
                myform.dg.Rows(r1).Cells(c_Renamed).Style.font = cn1
                myform.dg.Rows(r1).Cells(c_Renamed).Style.backcolor = Color.Yellow
            ElseIf sp(2) = "B" Then
                cn1 = New Font("Tahoma", 8, Drawing.FontStyle.Bold)
                myform.dg.Rows(r1).Cells(c_Renamed).Style.font = cn1
            ElseIf sp(2) = "Y" Then
                myform.dg.Rows(r1).Cells(c_Renamed).Style.backcolor = Color.Yellow
            ElseIf sp(2) = "I" Then
                cn1 = New Font("Tahoma", 8, Drawing.FontStyle.Italic)
                myform.dg.Rows(r1).Cells(c_Renamed).Style.font = cn1
            ElseIf sp(2) = "BYT" Then
                For c = 0 To dtMain.Columns.Count - 1
                    cn1 = New Font("Tahoma", 8, Drawing.FontStyle.Bold)
                    myform.dg.Rows(r1).Cells(c).Style.font = cn1
                    myform.dg.Rows(r1).Cells(c).Style.backcolor = Color.Yellow
                Next c
            ElseIf sp(2) = "BT" Then
                For c = 0 To dtMain.Columns.Count - 1
                    cn1 = New Font("Tahoma", 8, Drawing.FontStyle.Bold)
                    myform.dg.Rows(r1).Cells(c).Style.font = cn1
                Next c
            End If
        Next iC


        JK_CloseProgressbar()
        dtMain.Dispose()

        rsMain.Dispose()
        RsTemp.Dispose()
        cnMain.Close()
        cn.Close()
PussOffLoop:
    End Sub

End Class
