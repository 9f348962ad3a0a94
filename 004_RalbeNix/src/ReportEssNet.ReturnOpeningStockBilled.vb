Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns the recorded opening stock plus receipts minus issues for product pco, dated from
    ''' the day before yearfrom up to the day before cdtt. Only products whose producttype is 'G',
    ''' empty or NULL are counted. It has no As clause, so the Double total is returned as Object.
    ''' </summary>
    Public Function ReturnOpeningStockBilled(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String)
        ' With this in force, a failing statement is skipped and the next one runs. No error
        ' reaches the caller; only the running total shows what was added.
        On Error Resume Next

        Dim errlog As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        If Cn.State = 1 Then Cn.Close()
        Cn.Open(constring)
        Dim rs As New ADODB.Recordset, sql As String

        Dim dfr As String, tto As String
        Dim cbqty As Double
        Dim fydd As Date

        ' This is the upper bound, so postings on cdtt itself are left out. For example, a cdtt on
        ' the 10th gives a tto on the 9th.
        Dim fyd As Date = cdtt.AddDays(-1)
        Dim rtest As New ADODB.Recordset
        sql = "SELECT yearfrom, yearto,prefix From company"
        rtest.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        ' Only the first row of company is read, so a single financial year applies to every
        ' product.
        fydd = rtest.Fields("yearfrom").Value
        fydd = fydd.AddDays(-1)
        ' BETWEEN is inclusive at both ends, so every query covers the day before yearfrom through
        ' the day before cdtt. Dates are written as MM/dd/yyyy because Access SQL reads #...#
        ' literals in US month/day order.
        dfr = VB.Format(fydd, "MM/dd/yyyy")
        tto = VB.Format(fyd, "MM/dd/yyyy")
        'FIND PRODUCT OPENING QTY

        sql = "select sum(quantity) as temp from  prodstockopening left join product on prodstockopening.pno1=Product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and  prodstockopening.pno1 = " & LTrim(Str(pco))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        cbqty = 0
        ' SUM over no matching rows returns NULL. The total then stays as it is, and the same rule
        ' holds for every query below.
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If

        ' cdtt is before yearfrom exactly when fyd < fydd, and then only the recorded opening
        ' stock is returned. When cdtt equals yearfrom the queries still run, over the single day
        ' before yearfrom.
        If fyd < fydd Then
            ReturnOpeningStockBilled = cbqty
            Exit Function
        End If
        ' The same Recordset is reopened for every query, so it must be closed first, because
        ' opening an already open Recordset fails.
        rs.Close()

        ' Purchase
        sql = "select sum(qtybilled+qtyrepl) as temp,'1' as qtype from  (purchasedetail left join purchase on purchase.sno=purchasedetail.sno)left join product on purchasedetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and sdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        ' In a row where either added column is NULL, the sum is NULL and that row adds nothing to
        ' the total.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        ' The credit, debit, replace-in and return queries count only rows with status 'F'.
        sql = "select sum(quantity) as temp,'1' as qtype from  (creditdetail left join credit on credit.creditno=creditdetail.creditno)left join product on creditdetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and creditdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        ' Transfer In
        sql = "select sum(qtybilled+qtyrepl) as temp,'1' as qtype from  (transferindetail left join transferin on transferin.sno= transferindetail.sno)left join product on transferindetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and sdate between # " & dfr & "# and # " & tto & "#   and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If

        rs.Close()


        ' Hold Out
        sql = "select sum(quantity) as temp,'2' as qtype from  (holddetail left join hold on hold.invno=holddetail.invno)left join product on holddetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()
        ' Surplus
        sql = "select sum(quantity) as temp,'1' as qtype from  (surplusdetail left join surplus on surplus.invno=surplusdetail.invno)left join product on surplusdetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        ' Sale

        ' Formula For Sale, Pack , Sample , Deduction , Release etc.
        sql = "select sum(quantity+repqty) as temp,'2' as qtype from  (saledetail left join sale on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        ' The qtype literal in each query is never read. Whether a query adds or subtracts is set
        ' only by the + or - in its branch.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        sql = "select sum(quantity+freequantity+repqty) as temp,'2' as qtype from  (sampledetail left join sample on sample.invno=sampledetail.invno)left join product on sampledetail.pno1=product.pno1  where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#   and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        ' Transfer Out
        sql = "select sum(quantity+repqty) as temp,'2' as qtype from  (transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno)left join product on transferoutdetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#   and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)

        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        sql = "select sum(quantity) as temp,'2' as qtype from  (debitdetail left join debit on debit.creditno=debitdetail.creditno)left join product on debitdetail.pno1=product.pno1  where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and creditdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()



        sql = "select sum(quantity) as temp,'2' as qtype from  (breakagedetail left join breakage on breakage.invno=breakagedetail.invno)left join product on breakagedetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()
        sql = "select sum(quantity) as temp,'2' as qtype from  (shortagedetail left join shortage on shortage.invno=shortagedetail.invno)left join product on shortagedetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        ' Replace In
        sql = "select sum(quantity) as temp,'1' as qtype from  (replaceindetail left join replacein on replacein.creditno=replaceindetail.creditno)left join product on replaceindetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and creditdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()


        ' Replace Out
        sql = "select sum(quantity) as temp,'2' as qtype from  (replaceoutdetail left join replaceout on replaceout.invno=replaceoutdetail.invno)left join product on replaceoutdetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        ' Release

        sql = "select sum(quantity) as temp ,'1' as qtype from  (releasedetail left join release on release.invno=releasedetail.invno)left join product on releasedetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)

        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        ' Pack 
        sql = "select sum(quantity+repqty) as temp,'2' as qtype from  (packdetail left join pack on pack.invno=packdetail.invno)left join product on packdetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)

        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()


        ' Challan
        sql = "select sum(qtybilled-convqty) as temp,'1' as qtype from  (challandetail left join challan on challan.sno=challandetail.sno)left join product on challandetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and sdate between # " & dfr & "# and # " & tto & "#  and pno1 = " & RTrim(LTrim(Str(pco)))
        ' Only the part of a challan not yet converted is added. For example, 10 billed with 4
        ' converted adds 6.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)

        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()


        'Sale Returns

        sql = "select sum(quantity) as temp ,'1' as qtype from  (salesreturndetail left join sale on sale.invno=salesreturndetail.creditno)left join product on salesreturndetail.pno1=product.pno1  where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        ' Sales returns are dated by invdate from the joined sale header, matched on invno =
        ' creditno.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        'Transfer Out Returns

        sql = "select sum(quantity) as temp ,'1' as qtype from  (toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno)left join product on toutreturndetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and invdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()

        ' Purchase Return

        sql = "select sum(quantity) as temp ,'2' as qtype from  (PurReturnDetail left join purchase on purchase.sno=PurReturnDetail.creditno)left join product on PurReturnDetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and sdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        ' Purchase returns are dated by sdate from the joined purchase header, matched on sno =
        ' creditno.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()


        'Transfer In Returns

        sql = "select sum(quantity) as temp ,'2' as qtype from  (TinReturnDetail left join transferin on transferin.sno=TinReturnDetail.creditno)left join product on TinReturnDetail.pno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and sdate between # " & dfr & "# and # " & tto & "#  and status='F' and pno1=" & RTrim(LTrim(Str(pco)))

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        ' Processing

        sql = "SELECT sum(processingoutdetail.outpno1qty) as TEMP from (processingoutdetail inner join PROCESSING on processingoutdetail.processingname = PROCESSING.processingname)left join product on processingoutdetail.outpno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and PROCESSING.dateofprocessing between # " & dfr & "# and # " & tto & "# and PROCESSINGOUTDETAIL.outpno1=" & pco & ""

        ' pco is placed in this query directly rather than through Str. Str puts a leading space
        ' before a non-negative number, which is why LTrim wraps it everywhere else.
        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            ' Processing output quantities for this product are added here, and input quantities
            ' are subtracted in the next query.
            cbqty = cbqty + rs.Fields("temp").Value
        End If
        rs.Close()


        sql = " select sum(processingINdetail.INpno1qty) as TEMP from (processingINdetail inner join PROCESSING on processingINdetail.processingname = PROCESSING.processingname)left join product on processingindetail.inpno1=product.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and PROCESSING.dateofprocessing between # " & dfr & "# and # " & tto & "# and PROCESSINGINDETAIL.INpno1=" & pco & ""

        rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic)
        If IsDBNull(rs.Fields("temp").Value) Then
        Else
            cbqty = cbqty - rs.Fields("temp").Value
        End If
        rs.Close()

        ' On the early return above, this close is never reached.
        If Cn.State = 1 Then Cn.Close()
        ReturnOpeningStockBilled = cbqty

    End Function

End Class
