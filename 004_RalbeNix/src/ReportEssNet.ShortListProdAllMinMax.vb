Imports ADODB
Imports System.Drawing

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with products whose minimum is above 0 and whose computed
    ''' stock up to p_Dt2 is at or below that minimum, then adds a total row. myform is used
    ''' late-bound, so it must expose Label3 and MSHFlexGrid1 with these names. p_Dt1 and p_Dt2
    ''' are pasted as text into Jet # date literals, so their text must be a form Jet reads as
    ''' the intended dates.
    ''' </summary>
    Public Sub ShortListProdAllMinMax(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)

        ''error handling code
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog

        Dim k, l As DateTime

        Dim Con As New ADODB.Connection
        Con.Open(constring)
        Dim prodcd As Long
        Dim tot, qty As Double
        Dim amount, stock As Double
        Dim pCode As Integer
        Dim s, s1, s2, s3 As String
        Dim lrate As Double
        Dim mybatch As String
        Dim lastrec, ProcessBarVal As Long
        Dim Procrec As Integer
        Dim od, dsg, pn1, pn2, des As String
        Dim ss, s41, s51, xMsg, comp As String
        Dim dd, a1, rowno As Integer
        Dim rs3 As New ADODB.Recordset
        Dim rs8 As ADODB.Recordset
        Dim headbak(20) As String
        Dim rsCOMPANY As New ADODB.Recordset
        Dim rsB1 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim ff As Object

        ' letterformat 0 shows the form and runs the progress steps inside the loop. Any other
        ' value hides the form and skips them.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Text = "Short List Products Minimum Qty Wise"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        ' The heading starts one day after cdt1. If cdt1 is the last day of a month, the
        ' heading shows the first day of the next month. The progress message inside the loop
        ' shows cdt1 unchanged.
        myform.Label3.Text = "Short List Products - Minimum Qty Wise From :  " & Format(cdt1.AddDays(1), "dd/MM/yy") & " To: " & Format(cdt2, "dd/MM/yy")
        ff = myform

        With ff

            'opening section calc starts
            s = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(prodstockopening.quantity+prodstockopening.quantityfree) as Oqty ,0 AS INQTY,0 AS OUTQTY from  (prodstockopening left join product on product.pno1=prodstockopening.pno1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 WHERE STOCK.batchno=prodstockopening.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' Every opening branch puts its movement in OQTY and leaves INQTY and OUTQTY at 0.
            ' Stock coming in is positive; stock going out is multiplied by -1. The STOCK join
            ' matches on pno1 only, and the batch is matched in the WHERE. So a movement
            ' counts once for every stock row with the same product and batch number, and a
            ' movement whose batch has no stock row is dropped. Dates are strictly before
            ' p_Dt1, so a movement dated p_Dt1 belongs to the range part, not the opening.
            s1 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(qtybilled+qtyfree+qtyrepl) as OQTY,0 AS INQTY,0 AS OUTQTY from ((purchasedetail left join purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & p_Dt1 & "# and STOCK.batchno=purchasedetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s2 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum, sum(qtybilled+qtyfree+qtyrepl) as OQTY,0 AS INQTY,0 AS OUTQTY from ((transferindetail left join transferin on transferindetail.sno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & p_Dt1 & "#  and STOCK.batchno=TRANSFERINDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' Only detail rows with status 'F' count in the credit, debit, sales return,
            ' transfer-out return, replace-in, transfer-in return, purchase return and pack
            ' return branches. The other branches have no status filter.
            s3 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum, sum(creditdetail.quantity+quantityfree) as OQTY,0 AS INQTY,0 AS OUTQTY from ((creditdetail left join credit on credit.creditno=creditdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & p_Dt1 & "# and CREDITDETAIL.status='F'and STOCK.batchno=CREDITDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s4 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(surplusdetail.quantity+freequantity) as OQTY,0 AS INQTY,0 AS OUTQTY  from ((surplusdetail left join surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and STOCK.batchno=SURPLUSDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s5 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(saledetail.quantity+freequantity+repqty)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((saledetail left join sale on sale.invno=saledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1) LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and STOCK.batchno=SALEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s6 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & p_Dt1 & "#  and STOCK.batchno=TRANSFEROUTDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s7 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(sampledetail.quantity+sampledetail.freequantity+repqty)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((sampledetail left join sample on sample.invno=sampledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and STOCK.batchno=SAMPLEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s8 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(debitdetail.quantity+quantityfree)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((debitdetail left join debit on debit.creditno=debitdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & p_Dt1 & "# and DEBITDETAIL.status='F' and STOCK.batchno=DEBITDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s9 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(shortagedetail.quantity+freequantity)*(-1) AS OQTY,0 AS INQTY,0 AS OUTQTY from ((shortagedetail left join shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & p_Dt1 & "# and STOCK.batchno=SHORTAGEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s10 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(breakagedetail.quantity+freequantity)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((breakagedetail left join breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & p_Dt1 & "# and STOCK.batchno=breakagedetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s11 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(holddetail.quantity+freequantity)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((holddetail left join hold on hold.invno=holddetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & p_Dt1 & "# and STOCK.batchno=holddetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"

            ' Challan rows add qtybilled plus qtyfree and subtract convqty, and they count as
            ' stock coming in.
            Dim s12 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(qtybilled+qtyfree-convqty) as OQTY,0 AS INQTY,0 AS OUTQTY from ((challandetail left join challan on challandetail.sno=challan.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1) LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate < #" & p_Dt1 & "# and STOCK.batchno=CHALLANDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' The return's date comes from the linked sale, where sale.invno equals the
            ' return's creditno. That sale's invdate decides whether the return counts as
            ' opening or range. The same holds for transfer-out returns (transferout.invdate),
            ' transfer-in returns (transferin.sdate), purchase returns (purchase.sdate) and
            ' pack returns (PACK.INVDATE).
            Dim s13 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(salesreturndetail.quantity+quantityfree) as OQTY,0 AS INQTY,0 AS OUTQTY  from ((salesreturndetail left join sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and SALESRETURNDETAIL.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s14 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(toutreturndetail.quantity+quantityfree) as OQTY,0 AS INQTY,0 AS OUTQTY from ((toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and TOUTRETURNDETAIL.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno  and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s15 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(releasedetail.quantity+freequantity) as OQTY,0 AS INQTY,0 AS OUTQTY from ((releasedetail left join release on release.invno=releasedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and STOCK.batchno=RELEASEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s16 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(replaceindetail.quantity+quantityfree) as OQTY,0 AS INQTY,0 AS OUTQTY from ((replaceindetail left join replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate < #" & p_Dt1 & "# and REPLACEINDETAIL.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' Only packs with convert = false count, and convqty is taken off before the sign
            ' is flipped. For example, quantity 10, free 2, repqty 0 and convqty 4 give -(10 +
            ' 2 + 0 - 4) = -8.
            Dim s17 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(packdetail.quantity+freequantity+repqty-convqty)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((packdetail left join pack on packdetail.invno=pack.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate < #" & p_Dt1 & "# and convert=false and STOCK.batchno=packdetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s18 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(replaceoutdetail.quantity+freequantity)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((replaceoutdetail left join replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate < #" & p_Dt1 & "# and STOCK.batchno=replaceoutdetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s19 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,SUM(TinReturnDetail.quantity+quantityfree)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((TinReturnDetail left join transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where transferin.sdate < #" & p_Dt1 & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno  and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s20 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,SUM(PurReturnDetail.quantity+quantityfree)*(-1) as OQTY,0 AS INQTY,0 AS OUTQTY from ((PurReturnDetail left join purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where purchase.sdate < #" & p_Dt1 & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            Dim s21 As String = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,sum(packreturndetail.quantity+quantityfree) as OQTY, 0 AS INQTY,0 AS OUTQTY from ((packreturndetail left join PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where pACK.INVDATE < # " & p_Dt1 & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' The prodstockopening branch has no date filter, so its quantity is always
            ' counted as opening stock whatever p_Dt1 is.
            ss = s & " UNION ALL " & s1 & " UNION ALL " & s2 & " UNION ALL " & s3 & " UNION ALL " & s4 & " UNION ALL " & s5 & " UNION ALL " & s6 & " UNION ALL " & s7 & " UNION ALL " & s8 & " UNION ALL " &
                s9 & " UNION ALL " & s10 & " UNION ALL " & s11 & " UNION ALL " & s12 & " UNION ALL " & s13 & " UNION ALL " & s14 & " UNION ALL " & s15 & " UNION ALL " & s16 & " UNION ALL " & s17 & " UNION ALL " & s18 & " UNION ALL " & s19 & " UNION ALL " & s20 & " UNION ALL " & s21
            'opening ending
            '' instock section calc starts
            s1 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(qtybilled+qtyfree+qtyrepl) as INQTY,0 AS OUTQTY from ((purchasedetail left join purchase on purchase.sno=purchasedetail.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PURCHASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=purchasedetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            ' s1 to s21 are reused here for the range queries, so ss must already hold the
            ' opening text built from their earlier values. Moving the ss assignment below
            ' this point would union the range queries twice. Range branches use between,
            ' which includes both p_Dt1 and p_Dt2. Their quantities are not signed: inward
            ' goes to INQTY and outward goes to OUTQTY.
            s2 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(qtybilled+qtyfree+qtyrepl) as INQTY,0 AS OUTQTY from ((transferindetail left join transferin on transferindetail.sno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFERINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and STOCK.batchno=TRANSFERINDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s3 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(creditdetail.quantity+quantityfree) as INQTY,0 AS OUTQTY from ((creditdetail left join credit on credit.creditno=creditdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CREDITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and CREDITDETAIL.status='F' and STOCK.batchno=CREDITDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s4 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(surplusdetail.quantity+freequantity) as INQTY,0 AS OUTQTY from ((surplusdetail left join surplus on surplusdetail.invno=surplus.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SURPLUSDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=SURPLUSDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s5 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(saledetail.quantity+freequantity+repqty) as OUTQTY from ((saledetail left join sale on sale.invno=saledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=SALEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s6 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(transferoutdetail.quantity+transferoutdetail.freequantity+repqty) as OUTQTY from ((transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TRANSFEROUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and STOCK.batchno=TRANSFEROUTDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s7 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(sampledetail.quantity+sampledetail.freequantity+repqty) as OUTQTY from ((sampledetail left join sample on sample.invno=sampledetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SAMPLEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=SAMPLEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s8 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(debitdetail.quantity+quantityfree) as OUTQTY  from ((debitdetail left join debit on debit.creditno=debitdetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=DEBITDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and DEBITDETAIL.status='F' and STOCK.batchno=DEBITDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s9 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(shortagedetail.quantity+freequantity) AS OUTQTY from ((shortagedetail left join shortage on shortage.invno=shortagedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SHORTAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=SHORTAGEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s10 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(breakagedetail.quantity+freequantity) as OUTQTY from ((breakagedetail left join breakage on breakagedetail.invno=breakage.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=BREAKAGEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=breakagedetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s11 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(holddetail.quantity+freequantity) as OUTQTY  from ((holddetail left join hold on hold.invno=holddetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=HOLDDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=holddetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s12 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(qtybilled+qtyfree-convqty) as INQTY,0 AS OUTQTY from ((challandetail left join challan on challandetail.sno=challan.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=CHALLANDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=CHALLANDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s13 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(salesreturndetail.quantity+quantityfree) as INQTY,0 AS OUTQTY from ((salesreturndetail left join sale on sale.invno=salesreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=SALESRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and SALESRETURNDETAIL.status='F' and STOCK.batchno=SALESRETURNDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s14 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(toutreturndetail.quantity+quantityfree) as INQTY,0 AS OUTQTY from ((toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TOUTRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and TOUTRETURNDETAIL.status='F' and STOCK.batchno=TOUTRETURNDETAIL.batchno  and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s15 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(releasedetail.quantity+freequantity) as INQTY,0 AS OUTQTY from ((releasedetail left join release on release.invno=releasedetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=RELEASEDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=RELEASEDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s16 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,sum(replaceindetail.quantity+quantityfree) as INQTY,0 AS OUTQTY from ((replaceindetail left join replacein on replacein.creditno =replaceindetail.creditno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEINDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and REPLACEINDETAIL.status='F' and STOCK.batchno=REPLACEINDETAIL.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s17 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(packdetail.quantity+freequantity+repqty-convqty) as OUTQTY from ((packdetail left join pack on packdetail.invno=pack.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PACKDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1  where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and convert=false and STOCK.batchno=packdetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s18 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY,sum(replaceoutdetail.quantity+freequantity) as OUTQTY from ((replaceoutdetail left join replaceout on replaceout.invno=replaceoutdetail.invno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=REPLACEOUTDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and STOCK.batchno=replaceoutdetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s19 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY, SUM(TinReturnDetail.quantity+quantityfree) as OUTQTY from ((TinReturnDetail left join transferin on TinReturnDetail.creditno=transferin.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=TINRETURNDETAIL.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where transferin.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and TinReturnDetail.status='F' and STOCK.batchno=TinReturnDetail.batchno  and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s20 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY,0 AS INQTY, SUM(PurReturnDetail.quantity+quantityfree) as OUTQTY from ((PurReturnDetail left join purchase on PurReturnDetail.creditno=purchase.sno)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=PurReturnDetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and PurReturnDetail.status='F' and STOCK.batchno=PurReturnDetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s21 = "select product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum,0 AS OQTY, sum(packreturndetail.quantity+quantityfree) as INQTY,0 AS OUTQTY from ((packreturndetail left join PACK on packreturndetail.creditno=PACK.INVNO)RIGHT JOIN PRODUCT ON PRODUCT.PNO1=packreturndetail.PNO1)LEFT JOIN STOCK ON STOCK.PNO1=prodUCT.PNO1 where pACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# and packreturndetail.status='F' and convert=false and STOCK.batchno=packreturndetail.batchno and product.minimum>0 group by  product.pname,product.unit, product.company, product.pno1, product.pack1, product.pack2, product.minimum, product.maximum"
            s41 = s1 & " UNION ALL " & s2 & " UNION ALL " & s3 & " UNION ALL " & s4 & " UNION ALL " & s5 & " UNION ALL " & s6 & " UNION ALL " & s7 & " UNION ALL " & s8 & " UNION ALL " & s9 & " UNION ALL " &
                s10 & " UNION ALL " & s11 & " UNION ALL " & s12 & " UNION ALL " & s13 & " UNION ALL " & s14 & " UNION ALL " & s15 & " UNION ALL " & s16 & " UNION ALL " & s17 & " UNION ALL " & s18 & " UNION ALL " & s19 & " UNION ALL " & s20 & " UNION ALL " & s21

            ' The outer query adds the parts per product as tt = OQTY + INQTY - OUTQTY. For
            ' example, opening 100, purchases before p_Dt1 of 50, sales before p_Dt1 of 30
            ' (stored as -30), purchases in range of 20 and sales in range of 60 give 100 + 50
            ' - 30 + 20 - 60 = 80. UNION ALL matches columns by position, so every branch in
            ' ss and s41 must keep the same eleven columns in the same order. A product with
            ' no counted row in any branch gets no row here and is never listed.
            s51 = "select unit as [unit],company as [company], SUM(OQTY+INQTY-OUTQTY) as tt,pno1 as pno1,pname as pname,pack1 as pack1, pack2 as pack2, minimum as minimum, maximum as maximum from (" & ss & " UNION ALL " & s41 & ") group by pname, pno1, pack1, pack2, minimum, maximum,unit,company "
            rs8 = Nothing
            rs8 = New ADODB.Recordset
            ' A static cursor is needed so that RecordCount returns the real row count.
            rs8.Open(s51, Con, ADODB.CursorTypeEnum.adOpenStatic)
            dd = rs8.RecordCount
            a1 = 0
            ' With one fixed row, the grid starts with the header plus one data row. Each
            ' listed product adds a row before filling the current one, so one blank row
            ' always stays below the data. The total step then adds one more. With 3 products
            ' there are rows 0 to 5: data in rows 1 to 3, row 4 blank, and the total in row 5.
            .MSHFlexGrid1.Rows = 2
            ' 19 columns, indexed 0 to 18. headbak is filled from index 1, so column c gets
            ' headbak(c + 1) and index 0 is not used.
            .MSHFlexGrid1.set_Cols(19)
            .MSHFlexGrid1.FIXEDRows = 1
            headbak(1) = "NO"
            headbak(2) = "NAME"
            headbak(3) = "PACKING"
            headbak(4) = "MIN QTY"
            headbak(5) = "CURR STOCK"
            headbak(6) = "MAX QTY"
            headbak(7) = "COMPANY"
            headbak(8) = "SUPPLIER"
            headbak(9) = "REC NO"
            headbak(10) = "REC DATE"
            headbak(11) = "P INVNO"
            headbak(12) = "P INVDATE"
            headbak(13) = "S INVNO"
            headbak(14) = "S INVDATE"
            headbak(15) = "MRP"
            headbak(16) = "SALE RATE"
            headbak(17) = "PUR RATE"
            headbak(18) = "SCHEME"
            headbak(19) = "DISC"
            a1 = 0
            ' 1 * 18 is the last column index, so the loop writes the 19 headers. It must
            ' change together with set_Cols.
            Do While a1 <= 1 * 18
                .MSHFlexGrid1.set_TextMatrix(0, a1, headbak(a1 + 1))
                a1 = a1 + 1
            Loop

            ' Widths are in twips.
            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColWidth(6, 3000)
            .MSHFlexGrid1.set_ColWidth(7, 3000)
            .MSHFlexGrid1.set_ColWidth(8, 1300)
            .MSHFlexGrid1.set_ColWidth(9, 1500)
            .MSHFlexGrid1.set_ColWidth(10, 1000)
            .MSHFlexGrid1.set_ColWidth(11, 1300)
            .MSHFlexGrid1.set_ColWidth(12, 1500)
            .MSHFlexGrid1.set_ColWidth(13, 1500)
            .MSHFlexGrid1.set_ColWidth(14, 1200)
            .MSHFlexGrid1.set_ColWidth(15, 1400)
            .MSHFlexGrid1.set_ColWidth(16, 1400)
            .MSHFlexGrid1.set_ColWidth(17, 1000)
            .MSHFlexGrid1.set_ColWidth(18, 1000)

            ' Alignment 1 is left-centre and 7 is right-centre. Each column's data and fixed
            ' header use the same value.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
            .MSHFlexGrid1.set_ColAlignment(13, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(13, 1)
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(17, 1)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(18, 7)

            rowno = 1
            a1 = 0
            lastrec = rs8.RecordCount
            ' With no rows, MoveFirst is skipped. The field read then fails and On Error skips
            ' it, and the loop does not run. Only the total row showing 0 is added.
            If rs8.RecordCount > 0 Then rs8.MoveFirst()
            pCode = rs8.Fields("pno1").Value

            tot = 0
            comp = 0
            qty = 0

            ' These lines rebuild the date text by character positions, turning dd/MM/yyyy
            ' text into MM/dd/yy. Any other layout of CStr(p_Dt1) gives a different result.
            k = (Mid(CStr(p_Dt1), 4, 2)) & "/" & (Mid(CStr(p_Dt1), 1, 2)) & "/" & (Mid(CStr(p_Dt1), 9, 2))
            l = (Mid(CStr(p_Dt2), 4, 2)) & "/" & (Mid(CStr(p_Dt2), 1, 2)) & "/" & (Mid(CStr(p_Dt2), 9, 2))

            Do While rs8.EOF = False

                If letterformat = 0 Then

                    xMsg = "Short List By Minimum Qty From -  " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    ProcessBarVal = ProcessBarVal + 1
                    If Val(ProcessBarVal) = 1 Then
                        Procrec = pmsSetProcess("Please Wait !!! Preparing Report.....", xMsg)
                    ElseIf pmsProcessStatus(Procrec, "") Then
                        If rs8.State = ADODB.ObjectStateEnum.adStateOpen Then rs8.Close()
                        If Con.State = ADODB.ObjectStateEnum.adStateOpen Then Con.Close()
                        Exit Sub
                    End If
                    mybatch = "Gathering Information....."

                End If

                amount = 0
                qty = 0
                stock = 0

                prodcd = rs8.Fields("pno1").Value
                tot = rs8.Fields("tt").Value

                ' Equal counts as short, and negative stock is listed too. With minimum 10,
                ' stock of 10 or -2 is listed and stock of 10.5 is not.
                If tot <= rs8.Fields("minimum").Value And rs8.Fields("minimum").Value > 0 Then

                    ' The row is added before rowno is written, which keeps one spare row
                    ' below the last filled one.
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    .MSHFlexGrid1.set_TextMatrix(rowno, 0, rs8.Fields("pno1").Value)
                    .MSHFlexGrid1.set_TextMatrix(rowno, 1, rs8.Fields("pname").Value)

                    od = rs8.Fields("unit").Value
                    dsg = ""
                    ' unit, company and pno1 values are pasted into the SQL as bare numbers
                    ' without quotes.
                    s1 = "select unit.* from unit where unitno = " & od & ""
                    If rs3.State = 1 Then rs3.Close()
                    rs3.Open(s1, Con, ADODB.CursorTypeEnum.adOpenStatic)
                    dsg = rs3.Fields("subhead1").Value
                    rs3.Close()
                    ' Str puts a leading space before positive numbers, which LTrim removes.
                    pn1 = LTrim(Str(rs8.Fields("pack1").Value))
                    pn2 = LTrim(Str(rs8.Fields("pack2").Value))
                    ' pn1 and pn2 are strings compared with 0, which relies on VB converting
                    ' them to numbers. If pack2 is 0, the text is pack1 plus the first 5
                    ' characters of subhead1. If pack1 is 0, it is pack2 plus 5 characters.
                    ' Otherwise it is pack1 "x" pack2 plus 3 characters. With subhead1
                    ' "UNITNAME", 10 and 0 give "10UNITN", and 10 and 15 give "10x15UNI".
                    If pn2 = 0 Then
                        des = LTrim(RTrim(Str(pn1))) & Mid(dsg, 1, 5)
                    ElseIf pn1 = 0 Then
                        des = LTrim(RTrim(Str(pn2))) & Mid(dsg, 1, 5)
                    Else
                        des = LTrim(RTrim(Str(pn1))) + "x" + LTrim(RTrim(Str(pn2))) & Mid(dsg, 1, 3)
                    End If
                    .MSHFlexGrid1.set_TextMatrix(rowno, 2, des)

                    .MSHFlexGrid1.set_TextMatrix(rowno, 3, rs8.Fields("minimum").Value)
                    ' The format gives one to three decimals: 12 shows as "12.0" and 3.14159
                    ' as "3.142".
                    .MSHFlexGrid1.set_TextMatrix(rowno, 4, Format(tot, "########0.0##"))
                    .MSHFlexGrid1.set_TextMatrix(rowno, 5, rs8.Fields("maximum").Value)

                    ' company holds a party pcode, and the company name comes from
                    ' party.pname.
                    s1 = "select party.pname from party where party.pcode = " & rs8.Fields("company").Value & ""
                    If rsCOMPANY.State = 1 Then rsCOMPANY.Close()
                    rsCOMPANY.Open(s1, Con, ADODB.CursorTypeEnum.adOpenStatic)

                    .MSHFlexGrid1.set_TextMatrix(rowno, 6, rsCOMPANY.Fields("pname").Value)
                    rsCOMPANY.Close()
                    ' The last receipt is taken from purchases and transfers-in of any date,
                    ' not only p_Dt1 to p_Dt2. UNION drops duplicate rows. After ordering by
                    ' sdate, MoveLast picks the latest one; among rows with the same sdate,
                    ' which one comes last is not fixed by the query.
                    s1 = "select purchase.sno,purchase.sdate,purchase.invno,purchase.invdate,purchase.type,party.pname from purchase inner join party on purchase.pcode = party.pcode where sno in (select purchasedetail.sno from " & _
                         " purchasedetail where pno1 = " & LTrim(Str(prodcd)) & ") union select transferin.sno,transferin.sdate,transferin.invno,transferin.invdate,transferin.type,party.pname from transferin inner join party on transferin.pcode = party.pcode where sno in " & _
                         " (select transferindetail.sno from  transferindetail where pno1 = " & LTrim(Str(prodcd)) & " ) order by sdate "
                    If rsB1.State = 1 Then rsB1.Close()

                    rsB1.Open(s1, Con, ADODB.CursorTypeEnum.adOpenStatic)
                    If rsB1.RecordCount > 0 Then
                        rsB1.MoveLast()
                        .MSHFlexGrid1.set_TextMatrix(rowno, 7, rsB1.Fields("pname").Value)
                        ' The receipt number shows as type, a hyphen, then sno.
                        .MSHFlexGrid1.set_TextMatrix(rowno, 8, rsB1.Fields("type").Value + "-" + LTrim(CStr(rsB1.Fields("sno").Value)))
                        .MSHFlexGrid1.set_TextMatrix(rowno, 9, Format(rsB1.Fields("sdate").Value, "dd/MM/yy"))
                        .MSHFlexGrid1.set_TextMatrix(rowno, 10, rsB1.Fields("invno").Value)
                        .MSHFlexGrid1.set_TextMatrix(rowno, 11, Format(rsB1.Fields("invdate").Value, "dd/MM/yy"))
                    End If

                    ' The last sale works the same way over sales and transfers-out of any
                    ' date, ordered by invdate.
                    s1 = "select sale.invno,sale.invdate,sale.type,party.pname from sale inner join party on sale.pcode = party.pcode where invno in (select saledetail.invno from " & _
                    " saledetail where pno1 = " & LTrim(Str(prodcd)) & ") union select transferout.invno,transferout.invdate,transferout.type,party.pname from transferout inner join party on transferout.pcode = party.pcode where invno in " & _
                    " (select transferoutdetail.invno from  transferoutdetail where pno1 = " & LTrim(Str(prodcd)) & " ) order by invdate "
                    rs5 = Nothing
                    rs5 = New ADODB.Recordset
                    rs5.Open(s1, Con, ADODB.CursorTypeEnum.adOpenStatic)
                    If rs5.RecordCount > 0 Then
                        rs5.MoveLast()
                        .MSHFlexGrid1.set_TextMatrix(rowno, 12, rs5.Fields("type").Value + "-" + LTrim(CStr(rs5.Fields("invno").Value)))
                        .MSHFlexGrid1.set_TextMatrix(rowno, 13, Format(rs5.Fields("invdate").Value, "dd/MM/yy"))

                        ' Prices, scheme and discount come from the stock row with the highest
                        ' pno2. This lookup sits inside the last-sale check, so a product with
                        ' no sale or transfer-out gets blank cells in columns 14 to 18.
                        s1 = "select stock.* from  stock where pno1 = " & LTrim(Str(prodcd)) & " order by pno2 desc"
                        rs4 = Nothing
                        rs4 = New ADODB.Recordset
                        rs4.Open(s1, Con, ADODB.CursorTypeEnum.adOpenStatic)
                        If rs4.RecordCount > 0 Then
                            rs4.MoveFirst()
                            ' MRP shows with two decimals and discount with "##0.00".
                            .MSHFlexGrid1.set_TextMatrix(rowno, 14, Format(rs4.Fields("mrp").Value, "#######0.00"))
                            ' lrate is reset first so that a failed field read, which On Error
                            ' skips, leaves 0 rather than the previous product's rate.
                            lrate = 0
                            lrate = rs4.Fields("salerate").Value
                            .MSHFlexGrid1.set_TextMatrix(rowno, 15, DecimalUpto24Num(lrate))

                            lrate = 0
                            lrate = rs4.Fields("purchaserate").Value
                            .MSHFlexGrid1.set_TextMatrix(rowno, 16, DecimalUpto24Num(lrate))
                            .MSHFlexGrid1.set_TextMatrix(rowno, 17, rs4.Fields("scheme").Value)
                            .MSHFlexGrid1.set_TextMatrix(rowno, 18, Format(rs4.Fields("discount").Value, "##0.00"))

                        End If
                        If Not IsNothing(rs4) Then
                            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rs4.Close()
                                rs4 = Nothing
                            End If
                        End If
                    End If

                    If Not IsNothing(rs5) Then
                        If rs5.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rs5.Close()
                            rs5 = Nothing
                        End If
                    End If
                    rowno = rowno + 1
                    ' comp is declared as a String, so + 1 relies on VB turning it into a
                    ' number and back. It holds the count of listed products for the total
                    ' line.
                    comp = comp + 1
                End If

                rs8.MoveNext()
            Loop
            ' The total row goes below the spare blank row, and its text is placed in column
            ' 1.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Row = .MSHFlexGrid1.Rows - 1
            rowno = .MSHFlexGrid1.Rows - 1
            .MSHFlexGrid1.Col = 0
            ' CellBackColor paints only the cell at the current Row and Col, so Row and Col
            ' must be set before each colour change.
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(rowno, 1, "Total :" & LTrim(Str(comp)))
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            pmsCloseProcess(Procrec)
            ' Only the first 200 characters of the heading go into the user log.
            WriteUserlog(ff.Text, Mid(ff.Label3.Text, 1, 200), constring, LoginOperator)

            If Not IsNothing(rs8) Then
                If rs8.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs8.Close()
                    rs8 = Nothing
                End If
            End If
        End With
        ' The connection is closed here when the loop runs to its end; a cancel closes it inside the loop.
        If Con.State = ADODB.ObjectStateEnum.adStateOpen Then
            Con.Close()
        End If
        ff = Nothing
    End Sub

End Class
