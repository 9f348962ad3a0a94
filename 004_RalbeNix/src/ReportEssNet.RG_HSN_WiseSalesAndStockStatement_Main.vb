Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Public Function RG_HSN_WiseSalesAndStockStatement_Main(ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal rTp As Integer, ByVal Rate As Object, ByVal constring As Object, ByVal trans_data As Boolean, ByVal myform As Object, Optional ByVal p_Condition As String = "") As Object

        On Error GoTo ErrHandler
        Dim k As New clsPmsErrorLog

        Dim SS As String
        Dim SS2 As String
        Dim SS3 As String
        Dim SS4 As String

        Dim f As String
        Dim b As String
        Dim c As String
        Dim d As String
        Dim e As String

        Dim g As String
        Dim h As String
        Dim i As String
        Dim j As String
        Dim l As String
        Dim m As String
        Dim n As String
        Dim p As String
        Dim q As String
        Dim r As String
        Dim s As String
        Dim t As String
        Dim u As String
        Dim v As String
        Dim w As String
        Dim x As String

        Dim ab As String

        Dim ac As String = " LAST(iif(isnull(STOCK." & Rate & "),0,STOCK." & Rate & ")) AS RATE,LAST(iif(isnull(STOCK.MRP),0,STOCK.MRP)) AS MRP,LAST(STOCK.SALERATE) AS SALERATE,LAST(STOCK.PURCHASERATE) AS PURCHASERATE,PRODUCT.PNO1 ,"
        SS4 = "select " & ac & " sum(prodstockopening.quantity+prodstockopening.quantityfree) as Oqty,sum((prodstockopening.quantity+prodstockopening.quantityfree))*LAST(STOCK." & Rate & ") as Oamt,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
                    " from  (prodstockopening left join product on product.pno1=prodstockopening.pno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
                    " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and STOCK.batchno=prodstockopening.batchno     GROUP BY PRODUCT.PNO1"
        '--------------------------------OPNING------------------------------------------------------------------------------------
        SS = "select " & ac & "sum(qtybilled+qtyfree+qtyrepl) as OQTY,sum(qtybilled)*LAST(STOCK." & Rate & ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
                  " from ((purchasedetail left join purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
                  " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate < #" & P_Dt1 & "# and STOCK.batchno=purchasedetail.batchno   GROUP BY PRODUCT.PNO1"
        f = "select  " & ac & "sum(qtybilled+qtyfree+qtyrepl) as OQTY,sum(qtybilled)*LAST(STOCK." & Rate & ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
                  " from ((transferindetail left join transferin on transferindetail.sno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
                  " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate < #" & P_Dt1 & "#  and STOCK.batchno=TRANSFERINDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        b = "select " & ac & "sum(creditdetail.quantity+quantityfree) as OQTY,sum(creditdetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((creditdetail left join credit on credit.creditno=creditdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate < #" & P_Dt1 & "# and CREDITDETAIL.status='F'and STOCK.batchno=CREDITDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        c = "select " & ac & "sum(surplusdetail.quantity+freequantity) as OQTY,sum(surplusdetail.quantity)*LAST(STOCK." & Rate & ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT " & _
            " from ((surplusdetail left join surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=SURPLUSDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        d = "select " & ac & "sum(saledetail.quantity+freequantity+repqty)*(-1) as OQTY,sum(saledetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((saledetail left join sale on sale.invno=saledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1) LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=SALEDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        e = "select " & ac & "sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty)*(-1) as OQTY,sum(transferoutdetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "#  and STOCK.batchno=TRANSFEROUTDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        g = "select " & ac & "sum(sampledetail.quantity+sampledetail.freequantity+repqty)*(-1) as OQTY,sum(sampledetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((sampledetail left join sample on sample.invno=sampledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=SAMPLEDETAIL.batchno   GROUP BY PRODUCT.PNO1"

        SS2 = "select " & ac & "sum(debitdetail.quantity+quantityfree)*(-1) as OQTY,sum(debitdetail.amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((debitdetail left join debit on debit.creditno=debitdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate < #" & P_Dt1 & "# and DEBITDETAIL.status='F' and STOCK.batchno=DEBITDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        h = "select " & ac & "sum(shortagedetail.quantity+freequantity)*(-1) AS OQTY,sum(shortagedetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((shortagedetail left join shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
             " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=SHORTAGEDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        i = "select " & ac & "sum(breakagedetail.quantity+freequantity)*(-1) as OQTY,sum(breakagedetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((breakagedetail left join breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=breakagedetail.batchno   GROUP BY PRODUCT.PNO1"
        j = "select " & ac & "sum(holddetail.quantity+freequantity)*(-1) as OQTY,sum(holddetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((holddetail left join hold on hold.invno=holddetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=holddetail.batchno   GROUP BY PRODUCT.PNO1"

        l = "select " & ac & "sum(qtybilled+qtyfree-convqty) as OQTY,sum((qtybilled-convqty))*LAST(STOCK." & Rate & ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((challandetail left join challan on challandetail.sno=challan.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1) LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate < #" & P_Dt1 & "# and STOCK.batchno=CHALLANDETAIL.batchno   GROUP BY PRODUCT.PNO1"

        m = "select " & ac & "sum(salesreturndetail.quantity+quantityfree) as OQTY,sum(salesreturndetail.amount)AS OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT " & _
            " from ((salesreturndetail left join sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and SALESRETURNDETAIL.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        n = "select " & ac & "sum(toutreturndetail.quantity+quantityfree) as OQTY,sum(toutreturndetail.amount)AS OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and TOUTRETURNDETAIL.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        p = "select " & ac & "sum(releasedetail.quantity+freequantity) as OQTY,sum(releasedetail.quantity)*LAST(STOCK." & Rate & ") as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((releasedetail left join release on release.invno=releasedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=RELEASEDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        q = "select " & ac & "sum(replaceindetail.quantity+quantityfree) as OQTY,sum(replaceindetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((replaceindetail left join replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate < #" & P_Dt1 & "# and REPLACEINDETAIL.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        r = "select " & ac & "sum(packdetail.quantity+freequantity+repqty-convqty)*(-1) as OQTY,sum(packdetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((packdetail left join pack on packdetail.invno=pack.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and convert=false and STOCK.batchno=packdetail.batchno   GROUP BY PRODUCT.PNO1"
        s = "select " & ac & "sum(replaceoutdetail.quantity+freequantity)*(-1) as OQTY,sum(replaceoutdetail.quantity)*LAST(STOCK." & Rate & ")*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((replaceoutdetail left join replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate < #" & P_Dt1 & "# and STOCK.batchno=replaceoutdetail.batchno   GROUP BY PRODUCT.PNO1"
        t = "select " & ac & " SUM(TinReturnDetail.quantity+quantityfree)*(-1) as OQTY,SUM(amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((TinReturnDetail left join transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and transferin.sdate < #" & P_Dt1 & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno     GROUP BY PRODUCT.PNO1"
        u = "select " & ac & " SUM(PurReturnDetail.quantity+quantityfree)*(-1) as OQTY,SUM(amount)*(-1) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((PurReturnDetail left join purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and purchase.sdate < #" & P_Dt1 & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno     GROUP BY PRODUCT.PNO1"
        v = "select " & ac & " sum(packreturndetail.quantity+quantityfree) as OQTY, sum(packreturndetail.amount) as OAMT,0 AS INQTY,0 AS INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((packreturndetail left join PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and pACK.INVDATE < # " & P_Dt1 & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno   GROUP BY PRODUCT.PNO1"

        w = "select " & ac & "sum(processingoutdetail.outpno1qty) AS OQTY,sum(processingoutdetail.outpno1qty*processingoutdetail.rate) AS OAMT, 0 as INQTY, 0 as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((processingoutdetail LEFT join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)RIGHT JOIN PRODUCT ON PRODUCT.PNO1= PROCESSINGOUTDETAIL.outpno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and PROCESSING.dateofprocessing < # " & P_Dt1 & "# and STOCK.batchno=PROCESSINGOUTDETAIL.batchno GROUP BY PRODUCT.PNO1"
        x = "select " & ac & "sum(processingINdetail.INpno1qty)*(-1) AS OQTY,sum(processingINdetail.INpno1qty*processingINdetail.rate)*(-1) AS OAMT, 0 as INQTY, 0 as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
             " from ((processingINdetail LEFT join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)RIGHT JOIN PRODUCT ON PRODUCT.PNO1= PROCESSINGINDETAIL.INpno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
             " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and PROCESSING.dateofprocessing < # " & P_Dt1 & "# and STOCK.batchno=PROCESSINGINDETAIL.batchno GROUP BY PRODUCT.PNO1"


        '-----------------------------------------------------------NEW QUERY -------------------------------------------------------------------------------------------------------------------------------------
        ab = SS4 & " UNION ALL " & SS & " UNION ALL " & f & " UNION ALL " & b & " UNION ALL " & c & " UNION ALL " & d & " UNION ALL " & e & " UNION ALL " & g & " UNION ALL " & SS2 & " UNION ALL " & h & " UNION ALL " & i & " UNION ALL " & j & " UNION ALL " & l & " UNION ALL " & m & " UNION ALL " & n & " UNION ALL " & p & " UNION ALL " & q & " UNION ALL " & r & " UNION ALL " & s & " UNION ALL " & t & " UNION ALL " & u & " UNION ALL " & v & " UNION ALL " & w & " UNION ALL " & x
        '----------------------------------------------------NEW INQTY--------------------------------------------------------------'
        SS = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree+qtyrepl) as INQTY,sum(qtybilled*(purchasedetail.purchaserate+purchasedetail.excise)) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
                  " from ((purchasedetail left join purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
                  " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=purchasedetail.batchno   GROUP BY PRODUCT.PNO1"
        f = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree+qtyrepl) as INQTY,sum(qtybilled*(transferindetail.purchaserate+transferindetail.excise)) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
                  " from ((transferindetail left join transferin on transferindetail.sno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
                  " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate between # " & P_Dt1 & "# and # " & P_Dt2 & "#  and STOCK.batchno=TRANSFERINDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        b = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(creditdetail.quantity+quantityfree) as INQTY,sum(creditdetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((creditdetail left join credit on credit.creditno=creditdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and CREDITDETAIL.status='F' and STOCK.batchno=CREDITDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        c = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(surplusdetail.quantity+freequantity) as INQTY,sum(surplusdetail.quantity*surplusdetail.rate) as INAMT ,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((surplusdetail left join surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=SURPLUSDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        '---------------------------------------------------New OUTQTY---------------------------------------------------------------------------------------------------------'

        d = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(saledetail.quantity+saledetail.freequantity+repqty) as OUTQTY,sum(saledetail.quantity*rate) as OUTAMT" & _
            " from ((saledetail left join sale on sale.invno=saledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=SALEDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        e = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty) as OUTQTY,sum(transferoutdetail.quantity*rate) as OUTAMT" & _
            " from ((transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "#  and STOCK.batchno=TRANSFEROUTDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        g = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(sampledetail.quantity+sampledetail.freequantity+repqty) as OUTQTY,sum(sampledetail.quantity*rate) as OUTAMT" & _
            " from ((sampledetail left join sample on sample.invno=sampledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=SAMPLEDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        SS2 = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(debitdetail.quantity+quantityfree) as OUTQTY,sum(debitdetail.amount) as OUTAMT" & _
            " from ((debitdetail left join debit on debit.creditno=debitdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and DEBITDETAIL.status='F' and STOCK.batchno=DEBITDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        h = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(shortagedetail.quantity+freequantity) AS OUTQTY,sum(shortagedetail.quantity*rate) as OUTAMT" & _
            " from ((shortagedetail left join shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=SHORTAGEDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        i = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(breakagedetail.quantity+freequantity) as OUTQTY,sum(breakagedetail.quantity*rate) as OUTAMT" & _
            " from ((breakagedetail left join breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=breakagedetail.batchno   GROUP BY PRODUCT.PNO1"
        j = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(holddetail.quantity+freequantity) as OUTQTY,sum(holddetail.quantity*rate) as OUTAMT" & _
            " from ((holddetail left join hold on hold.invno=holddetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=holddetail.batchno   GROUP BY PRODUCT.PNO1"

        l = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(qtybilled+qtyfree-convqty) as INQTY,sum((qtybilled-convqty)*challandetail.purchaserate) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((challandetail left join challan on challandetail.sno=challan.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and sdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=CHALLANDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        m = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(salesreturndetail.quantity+quantityfree) as INQTY,sum(salesreturndetail.amount) as INAMT ,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((salesreturndetail left join sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and SALESRETURNDETAIL.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        n = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(toutreturndetail.quantity+quantityfree) as INQTY,sum(toutreturndetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and TOUTRETURNDETAIL.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno  GROUP BY PRODUCT.PNO1"
        p = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(releasedetail.quantity+freequantity) as INQTY,sum(releasedetail.quantity*rate) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((releasedetail left join release on release.invno=releasedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=RELEASEDETAIL.batchno    GROUP BY PRODUCT.PNO1"
        q = "select " & ac & " 0 AS OQTY,0 AS OAMT,sum(replaceindetail.quantity+quantityfree) as INQTY,sum(replaceindetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((replaceindetail left join replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and creditdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and REPLACEINDETAIL.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno   GROUP BY PRODUCT.PNO1"
        r = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(packdetail.quantity+freequantity+repqty-convqty) as OUTQTY,sum(packdetail.quantity*rate) as OUTAMT" & _
            " from ((packdetail left join pack on packdetail.invno=pack.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 " & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and convert=false and STOCK.batchno=packdetail.batchno   GROUP BY PRODUCT.PNO1"
        s = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT,sum(replaceoutdetail.quantity+freequantity) as OUTQTY,sum(replaceoutdetail.quantity*rate) as OUTAMT" & _
            " from ((replaceoutdetail left join replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and invdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and STOCK.batchno=replaceoutdetail.batchno   GROUP BY PRODUCT.PNO1"
        t = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT, SUM(TinReturnDetail.quantity+quantityfree) as OUTQTY,SUM(amount)as OUTAMT" & _
        " from ((TinReturnDetail left join transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
        " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and transferin.sdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno  GROUP BY PRODUCT.PNO1"
        u = "select " & ac & " 0 AS OQTY,0 AS OAMT,0 AS INQTY,0 AS INAMT, SUM(PurReturnDetail.quantity+quantityfree) as OUTQTY,SUM(amount)as OUTAMT " & _
            " from ((PurReturnDetail left join purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and purchase.sdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno   GROUP BY PRODUCT.PNO1"
        v = "select " & ac & " 0 AS OQTY,0 AS OAMT, sum(packreturndetail.quantity+quantityfree) as INQTY, sum(packreturndetail.amount) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
             " from ((packreturndetail left join PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
             " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and pACK.INVDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno   GROUP BY PRODUCT.PNO1"
        w = "select " & ac & "0 AS OQTY,0 AS OAMT, sum(processingoutdetail.outpno1qty) as INQTY, sum(processingoutdetail.outpno1qty*processingOUTdetail.rate) as INAMT,0 AS OUTQTY,0 AS OUTAMT" & _
            " from ((processingoutdetail LEFT join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)RIGHT JOIN PRODUCT ON PRODUCT.PNO1= PROCESSINGOUTDETAIL.outpno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and PROCESSING.dateofprocessing between # " & P_Dt1 & "# and # " & P_Dt2 & "#  and STOCK.batchno=PROCESSINGOUTDETAIL.batchno GROUP BY PRODUCT.PNO1"
        '-------As Processing can be saved as ootpno1 and inpno1 can be of one branch---------'
        x = "select " & ac & "0 AS OQTY,0 AS OAMT, 0 as INQTY, 0 as INAMT,sum(processingINdetail.INpno1qty) AS OUTQTY,sum(processingINdetail.INpno1qty*processingINdetail.rate) AS OUTAMT" & _
            " from ((processingINdetail LEFT join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)RIGHT JOIN PRODUCT ON PRODUCT.PNO1= PROCESSINGINDETAIL.INpno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1" & _
            " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and PROCESSING.dateofprocessing between # " & P_Dt1 & "# and # " & P_Dt2 & "#  and STOCK.batchno=PROCESSINGINDETAIL.batchno GROUP BY PRODUCT.PNO1"

        SS3 = SS & " UNION ALL " & f & " UNION ALL " & b & " UNION ALL " & c & " UNION ALL " & d & " UNION ALL " & e & " UNION ALL " & g & " UNION ALL " & SS2 & " UNION ALL " & h & " UNION ALL " & i & " UNION ALL " & j & " UNION ALL " & l & " UNION ALL " & m & " UNION ALL " & n & " UNION ALL " & p & " UNION ALL " & q & " UNION ALL " & r & " UNION ALL " & s & " UNION ALL " & t & " UNION ALL " & u & " UNION ALL " & v & " UNION ALL " & w & " UNION ALL " & x
        If rTp = 1 Then
            If trans_data Then
                SS = "SELECT party.pname, product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                    " FROM (((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1))" & _
                    " left join party on product.company=party.pcode" & _
                    " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
                    " and product.company in (" & p_Condition & ") group by party.pname, product.prodpack having SUM(OQTY+INQTY-OUTQTY)> 0 order by party.pname"

            Else
                SS = "SELECT party.pname, product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                   " FROM (((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1))" & _
                   " left join party on product.company=party.pcode" & _
                   " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
                   " and product.company in (" & p_Condition & ") group by party.pname, product.prodpack order by party.pname"
            End If
            RG_HSN_WiseSalesAndStockStatement_Company(SS, constring, myform)
        ElseIf rTp = 2 Then
            If trans_data Then
                SS = "SELECT product.groupname, product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                  " FROM ((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1)" & _
                  " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
                  " and product.groupname in (" & p_Condition & ") group by product.groupname, product.prodpack having SUM(OQTY+INQTY-OUTQTY)> 0 order by product.groupname"
            Else
                SS = "SELECT product.groupname, product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                " FROM ((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1)" & _
                " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
                " and product.groupname in (" & p_Condition & ") group by product.groupname, product.prodpack order by product.groupname"
            End If
            RG_HSN_WiseSalesAndStockStatement_Group(SS, constring, myform)
        ElseIf rTp = 3 Then
            If trans_data Then
                SS = "SELECT product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                               " FROM ((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1)" & _
                               " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )" & _
                               " group by product.prodpack having SUM(OQTY+INQTY-OUTQTY) > 0"
            Else
                SS = "SELECT product.prodpack, SUM(OQTY) AS OPQTY,SUM(OAMT) AS OPAMT,SUM(INQTY) AS INQTY, SUM(INAMT) AS INAMT,SUM(OUTQTY) AS OUTQTY, SUM(OUTAMT) AS OUTAMT,SUM(OQTY+INQTY-OUTQTY) AS CLOSINGQTY,SUM(OAMT+INAMT-OUTAMT) AS CLOSINGAMT" & _
                             " FROM ((" & ab & " UNION ALL " & SS3 & " ) AS XXX LEFT JOIN product on XXX.pno1=product.pno1)" & _
                             " WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )" & _
                             " group by product.prodpack"
            End If
            RG_HSN_WiseSalesAndStockStatement_ALL(SS, constring, myform)

        End If
        Exit Function
ErrHandler:
        VB.MsgBox(Err.Description)

    End Function


End Class
