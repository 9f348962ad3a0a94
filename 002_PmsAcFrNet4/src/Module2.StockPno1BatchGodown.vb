Imports Microsoft.Office.Interop.Access.Dao

Partial Module Module2

    ''' <summary>
    ''' Returns the available stock of product PPno for one batch in one godown: opening stock plus
    ''' every receipt, minus every issue. Only the escaped copies of bth and ggod go into the SQL,
    ''' and none of the ByRef arguments is changed.
    ''' </summary>
    Public Function StockPno1BatchGodown(ByRef PPno As Integer, ByRef bth As String, ByRef ggod As String)
        On Error Resume Next
        Dim totopeing As Double
        Dim dtaft As Date
        Dim irep As Object
        Dim ipcode As Object
        Dim totrecqty, totrecqty2, totrecqty1 As Double
        Dim trecqty As Object
        Mytable8.Index = "product1" : Mytable3.Index = "party1" : Mytable.Index = "purchase1" : Mytable5.Index = "sale1" : Mytable18.Index = "credit1"
        Dim PObSAL, PObSOP, PObPUR, PObCrd, POBDRN, PObmsr, PObCN, PObShttm, PObSTfrIn, PObSTfrOut, PObOpStock As Object
        Dim rs, rs1, rs2, rs3, rs4, rs5, rs6, rs7, rs8, rs9, rs10, rs11, rs12, rs13, rs14, rs15, rs16, rs17, rs20a As Recordset
        Dim rstocktrn, rstocktrn1 As Object
        Dim totissqty, totissqty1, totissqty2, thold As Double
        PObSAL.Index = "sale1"
        PObmsr.Index = "msr1"
        PObCN.Index = "sale1"
        Mytable1201.Index = "purchase1"
        Mytable1101.Index = "sale1"
        PObShttm.Index = "sale1"
        PObSTfrIn.Index = "sale1"
        Mytable1300.Index = "credit1"
        PObCrd.Index = "sale1"
        PObSTfrOut.Index = "sale1"
        POBDRN.Index = "credit1"
        PObOpStock.Index = "sale1"
        PObSOP.Index = "sale1"
        Mytable301.Index = "sale1"
        PObPUR.Index = "purchase1"
        Mytable17.Index = "StockTransfer1"
        totrecqty = 0
        totrecqty1 = 0
        totrecqty2 = 0
        totissqty = 0
        totissqty1 = 0
        totissqty2 = 0
        totopeing = 0
        thold = 0
        trecqty = 1
        ' Doubling single quotes keeps a batch or godown name that contains an apostrophe from
        ' ending the SQL string literal early.
        Dim sbth As String = Replace(bth, "'", "''")
        Dim sgod As String = Replace(ggod, "'", "''")
        ' The Index lines above fail harmlessly where a table object is not set, so Err is cleared for
        ' the check after the queries.
        Err.Clear()
        ' Str puts a leading space before a non-negative number, for example Str(42) gives " 42".
        ' The trims strip it before it goes into the SQL.
        rs = Db.OpenRecordset("select prodstockopening.* from prodstockopening where (pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        ' Each detail query keeps only rows whose key is still present in the matching header
        ' table. Detail rows with no header row add or subtract nothing.
        rs1 = Db.OpenRecordset("select purchasedetail.* from purchasedetail where (sno in (select purchase.sno from purchase) and pno1=" & _
           LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        ' Credit, debit, replace-in, sales-return and transfer-out-return details count only when
        ' status is 'F'. Rows with any other status are left out of the balance.
        rs2 = Db.OpenRecordset("select creditdetail.* from creditdetail where ((creditno in (select credit.creditno from credit ) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and status='F' and (batchno = '" & sbth & "' and godownname='" & sgod & "')))", RecordsetTypeEnum.dbOpenDynaset)
        rs3 = Db.OpenRecordset("select transferindetail.* from transferindetail where (sno in (select transferin.sno from transferin ) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs15 = Db.OpenRecordset("select surplusdetail.* from surplusdetail where (invno in (select surplus.invno from surplus ) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs16 = Db.OpenRecordset("select holddetail.* from holddetail where (invno in (select hold.invno from hold) and pno1=" & _
           LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs4 = Db.OpenRecordset("select saledetail.* from saledetail where (invno in (select sale.invno from sale) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs17 = Db.OpenRecordset("select sampledetail.* from sampledetail where (invno in (select sample.invno from sample ) and pno1=" & _
          LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs8 = Db.OpenRecordset("select transferoutdetail.* from transferoutdetail where (invno in (select transferout.invno from transferout) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs9 = Db.OpenRecordset("select debitdetail.* from debitdetail where ((creditno in (select debit.creditno from debit ) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and status='F' and (batchno = '" & sbth & "' and godownname='" & sgod & "')))", RecordsetTypeEnum.dbOpenDynaset)
        rs13 = Db.OpenRecordset("select breakagedetail.* from breakagedetail where (invno in (select breakage.invno from breakage ) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs14 = Db.OpenRecordset("select shortagedetail.* from shortagedetail where (invno in (select shortage.invno from shortage ) and pno1=" & _
          LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs5 = Db.OpenRecordset("select replaceindetail.* from replaceindetail where ((creditno in (select replacein.creditno from replacein ) and pno1=" & _
        LTrim(RTrim(Str(PPno))) & " and status='F' and (batchno = '" & sbth & "' and godownname='" & sgod & "')))", RecordsetTypeEnum.dbOpenDynaset)
        rs6 = Db.OpenRecordset("select replaceoutdetail.* from replaceoutdetail where (invno in (select replaceout.invno from replaceout) and pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs7 = Db.OpenRecordset("select releasedetail.* from releasedetail where (invno in (select release.invno from release ) and pno1=" & _
           LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs10 = Db.OpenRecordset("select packdetail.* from packdetail where (invno in (select pack.invno from pack ) and pno1=" & _
           LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs20a = Db.OpenRecordset("select challandetail.* from challandetail where (sno in (select challan.sno from challan ) and pno1=" & _
          LTrim(RTrim(Str(PPno))) & " and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        ' Sales-return rows are matched on creditno against sale invoice numbers, not against a
        ' separate return header.
        rs11 = Db.OpenRecordset("select salesreturndetail.* from salesreturndetail where (creditno in (select sale.invno from sale) and pno1=" & _
        LTrim(RTrim(Str(PPno))) & " and status='F' and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        rs12 = Db.OpenRecordset("select toutreturndetail.* from toutreturndetail where (creditno in (select transferout.invno from transferout ) and pno1=" & _
       LTrim(RTrim(Str(PPno))) & " and status='F' and (batchno = '" & sbth & "' and godownname='" & sgod & "'))", RecordsetTypeEnum.dbOpenDynaset)
        ' A stock transfer is an issue when this godown is fromgno and a receipt when it is togno.
        ' These two queries have no header subquery.
        rstocktrn = Db.OpenRecordset("select stocktransfer.* from stocktransfer where pno1=" & _
        LTrim(RTrim(Str(PPno))) & " and fromgno='" & sgod & "' and batchno = '" & sbth & "'", RecordsetTypeEnum.dbOpenDynaset)
        rstocktrn1 = Db.OpenRecordset("select stocktransfer.* from stocktransfer where pno1=" & _
            LTrim(RTrim(Str(PPno))) & " and togno='" & sgod & "' and batchno = '" & sbth & "'", RecordsetTypeEnum.dbOpenDynaset)
        ' A query that failed to open would make its loop below spin for ever.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            rs.Close() : rs1.Close() : rs2.Close() : rs3.Close() : rs4.Close() : rs5.Close() : rs6.Close() : rs7.Close() : rs8.Close() : rs9.Close() : rs10.Close()
            rs11.Close() : rs12.Close() : rs13.Close() : rs14.Close() : rs15.Close() : rs16.Close() : rs17.Close() : rs20a.Close() : rstocktrn.Close() : rstocktrn1.Close()
            Exit Function
        End If

        ' MoveFirst on an empty DAO recordset raises an error, so it runs only when rows exist. On
        ' an empty recordset EOF is already True, so its loop below does nothing.
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
        End If
        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()
        End If
        If rs2.RecordCount > 0 Then
            rs2.MoveFirst()
        End If
        If rs4.RecordCount > 0 Then
            rs4.MoveFirst()
        End If
        If rs17.RecordCount > 0 Then
            rs17.MoveFirst()
        End If
        If rs3.RecordCount > 0 Then
            rs3.MoveFirst()
        End If
        If rs15.RecordCount > 0 Then
            rs15.MoveFirst()
        End If
        If rs16.RecordCount > 0 Then
            rs16.MoveFirst()
        End If
        If rs8.RecordCount > 0 Then
            rs8.MoveFirst()
        End If
        If rs9.RecordCount > 0 Then
            rs9.MoveFirst()
        End If
        If rs13.RecordCount > 0 Then
            rs13.MoveFirst()
        End If
        If rs14.RecordCount > 0 Then
            rs14.MoveFirst()
        End If
        If rs5.RecordCount > 0 Then
            rs5.MoveFirst()
        End If
        If rs6.RecordCount > 0 Then
            rs6.MoveFirst()
        End If
        If rs7.RecordCount > 0 Then
            rs7.MoveFirst()
        End If
        If rs10.RecordCount > 0 Then
            rs10.MoveFirst()
        End If
        If rs20a.RecordCount > 0 Then
            rs20a.MoveFirst()
        End If
        If rs11.RecordCount > 0 Then
            rs11.MoveFirst()
        End If
        If rs12.RecordCount > 0 Then
            rs12.MoveFirst()
        End If
        If rstocktrn.RecordCount > 0 Then
            rstocktrn.MoveFirst()
        End If
        If rstocktrn1.RecordCount > 0 Then
            rstocktrn1.MoveFirst()
        End If

        ' totopeing is the running balance and the only value returned. The receipt and issue
        ' counters are kept alongside it. Each loop only adds or subtracts, so the order of the
        ' loops does not change the result.
        totopeing = 0
        dtaft = cdt1
        ipcode = 0
        ' Opening stock counts both the paid and the free quantity.
        Do While rs.EOF = False
            totopeing = totopeing + rs!quantity + rs!quantityfree
            totrecqty = totrecqty + rs!quantity
            totrecqty1 = totrecqty1 + rs!quantityfree
            rs.MoveNext()
        Loop

        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()
        End If
        Do While rs1.EOF = False
            ' Purchases add billed, free and replacement quantities, each also kept in its own
            ' counter.
            totopeing = totopeing + rs1!qtybilled + rs1!qtyfree + rs1!qtyrepl
            totrecqty = totrecqty + rs1!qtybilled
            totrecqty1 = totrecqty1 + rs1!qtyfree
            totrecqty2 = totrecqty2 + rs1!qtyrepl
            rs1.MoveNext()
        Loop
        If rs2.RecordCount > 0 Then
            rs2.MoveFirst()
        End If
        Do While rs2.EOF = False
            totopeing = totopeing + rs2!quantity + rs2!quantityfree
            totrecqty = totrecqty + rs2!quantity
            totrecqty1 = totrecqty1 + rs2!quantityfree
            rs2.MoveNext()
        Loop

        If rs3.RecordCount > 0 Then
            rs3.MoveFirst()
        End If
        Do While rs3.EOF = False
            ' Transfers in add billed, free and replacement quantities, like purchases.
            irep = rs3!qtybilled + rs3!qtyfree + rs3!qtyrepl

            totopeing = totopeing + irep
            totrecqty = totrecqty + rs3!qtybilled
            totrecqty1 = totrecqty1 + rs3!qtyfree
            totrecqty2 = totrecqty2 + rs3!qtyrepl
            rs3.MoveNext()

        Loop

        'Surplus
        If rs15.RecordCount > 0 Then
            rs15.MoveFirst()
        End If
        ' Surplus entries add to stock, while breakage and shortage entries further down subtract.
        Do While rs15.EOF = False
            totrecqty = totrecqty + rs15!quantity
            totrecqty1 = totrecqty1 + rs15!freequantity
            totopeing = totopeing + rs15!quantity + rs15!freequantity
            rs15.MoveNext()
        Loop

        If rs5.RecordCount > 0 Then
            rs5.MoveFirst()
        End If
        Do While rs5.EOF = False
            Mytable3.Seek("=", POBDRN.Fields("pcode").Value)
            totrecqty = totrecqty + rs5!quantity
            totrecqty1 = totrecqty1 + rs5!quantityfree
            totopeing = totopeing + rs5!quantity + rs5!quantityfree
            rs5.MoveNext()
        Loop
        If rs7.RecordCount > 0 Then
            rs7.MoveFirst()
        End If
        ' Released quantities are added as receipts, and hold entries are subtracted among the
        ' issues.
        Do While rs7.EOF = False
            totrecqty = totrecqty + rs7!quantity
            totrecqty1 = totrecqty1 + rs7!freequantity
            totopeing = totopeing + rs7!quantity + rs7!freequantity
            rs7.MoveNext()
        Loop

        If rstocktrn1.RecordCount > 0 Then
            rstocktrn1.MoveFirst()
        End If
        Do While rstocktrn1.EOF = False
            ' Transfer rows have only a quantity column, so only totrecqty and the balance change
            ' here.
            totrecqty = totrecqty + rstocktrn1.Fields("quantity").Value
            totopeing = totopeing + rstocktrn1.Fields("quantity").Value
            rstocktrn1.MoveNext()
        Loop

        If rs20a.RecordCount > 0 Then
            rs20a.MoveFirst()
        End If
        Do While rs20a.EOF = False
            ' With convqty above zero, only the unconverted part of a challan counts. For example,
            ' qtybilled 10 and convqty 4 add 6. Free quantity on challans is never counted.
            If rs20a!convqty > 0 Then
                totrecqty = totrecqty + rs20a!qtybilled - rs20a!convqty
                totopeing = totopeing _
                    + (rs20a!qtybilled - rs20a!convqty)
            Else
                totrecqty = totrecqty + rs20a!qtybilled
                totopeing = totopeing + rs20a!qtybilled

            End If
            rs20a.MoveNext()
        Loop


        If rs11.RecordCount > 0 Then
            rs11.MoveFirst()
        End If
        ' Sales returns and transfer-out returns add back both quantity and free quantity.
        Do While rs11.EOF = False
            totrecqty = totrecqty + rs11!quantity
            totrecqty1 = totrecqty1 + rs11!quantityfree
            totopeing = totopeing + rs11!quantity + rs11!quantityfree
            rs11.MoveNext()
        Loop

        If rs12.RecordCount > 0 Then
            rs12.MoveFirst()
        End If
        Do While rs12.EOF = False
            totrecqty = totrecqty + rs12!quantity
            totrecqty1 = totrecqty1 + rs12!quantityfree
            totopeing = totopeing + rs12!quantity + rs12!quantityfree
            rs12.MoveNext()
        Loop


        If rs6.RecordCount > 0 Then
            rs6.MoveFirst()
        End If
        ' Replacements sent out are issues of quantity and free quantity. They have no replacement
        ' column.
        Do While rs6.EOF = False
            totissqty = totissqty + rs6!quantity
            totissqty1 = totissqty1 + rs6!freequantity
            totopeing = totopeing - rs6!quantity - rs6!freequantity
            rs6.MoveNext()
        Loop

        If rstocktrn.RecordCount > 0 Then
            rstocktrn.MoveFirst()
        End If
        Do While rstocktrn.EOF = False
            totissqty = totissqty + rstocktrn.Fields("quantity").Value
            totopeing = totopeing - rstocktrn.Fields("quantity").Value
            rstocktrn.MoveNext()
        Loop

        If rs4.RecordCount > 0 Then
            rs4.MoveFirst()
        End If
        ' Sales take quantity, free and replacement quantity out of stock, each also added to its
        ' own issue counter.
        Do While rs4.EOF = False
            totissqty = totissqty + rs4!quantity
            totissqty1 = totissqty1 + rs4!freequantity
            totissqty2 = totissqty2 + rs4!repqty

            totopeing = totopeing - rs4!quantity - rs4!freequantity - rs4!repqty
            rs4.MoveNext()
        Loop

        If rs17.RecordCount > 0 Then
            rs17.MoveFirst()
        End If
        ' Sample issues reduce stock in the same three parts as sales.
        Do While rs17.EOF = False
            totissqty = totissqty + rs17!quantity
            totissqty1 = totissqty1 + rs17!freequantity
            totissqty2 = totissqty2 + rs17!repqty

            totopeing = totopeing - rs17!quantity - rs17!freequantity - rs17!repqty
            rs17.MoveNext()
        Loop

        If rs8.RecordCount > 0 Then
            rs8.MoveFirst()
        End If
        ' Transfers out reduce stock in the same three parts as sales.
        Do While rs8.EOF = False
            totissqty = totissqty + rs8!quantity
            totissqty1 = totissqty1 + rs8!freequantity
            totissqty2 = totissqty2 + rs8!repqty

            totopeing = totopeing - rs8!quantity - rs8!freequantity - rs8!repqty
            rs8.MoveNext()
        Loop


        If rs9.RecordCount > 0 Then
            rs9.MoveFirst()
        End If
        Do While rs9.EOF = False
            Mytable1300.Seek("=", rs9!creditno)
            If Int(rs9!quantityfree) <> rs9!quantityfree Then
            End If
            ' Debit detail rows that passed the status 'F' filter subtract quantity and free
            ' quantity.
            totopeing = totopeing - rs9!quantity - rs9!quantityfree
            totissqty = totissqty + rs9!quantity
            totissqty1 = totissqty1 + rs9!quantityfree
            rs9.MoveNext()
        Loop


        If rs13.RecordCount > 0 Then
            rs13.MoveFirst()
        End If
        Do While rs13.EOF = False
            totissqty = totissqty + rs13!quantity
            totissqty1 = totissqty1 + rs13!freequantity

            totopeing = totopeing - rs13!quantity - rs13!freequantity

            rs13.MoveNext()

        Loop
        If rs14.RecordCount > 0 Then
            rs14.MoveFirst()
        End If

        Do While rs14.EOF = False
            totissqty = totissqty + rs14!quantity
            totissqty1 = totissqty1 + rs14!freequantity

            totopeing = totopeing - rs14!quantity - rs14!freequantity

            rs14.MoveNext()

        Loop

        If rs16.RecordCount > 0 Then
            rs16.MoveFirst()
        End If
        ' Held quantity is subtracted, so stock on hold is not counted as available.
        Do While rs16.EOF = False

            totissqty = totissqty + rs16!quantity
            totissqty1 = totissqty1 + rs16!freequantity
            totopeing = totopeing - rs16!quantity - rs16!freequantity
            rs16.MoveNext()
        Loop

        'pack,unpack
        If rs10.RecordCount > 0 Then
            rs10.MoveFirst()
        End If
        Do While rs10.EOF = False
            ' With convqty above zero, the converted amount is taken off the whole packed
            ' quantity. For example, quantity 5, free 1, repqty 0 and convqty 2 subtract 4. In
            ' this branch the whole amount goes to totissqty, and the free and replacement
            ' counters are not touched.
            If rs10!convqty > 0 Then
                totissqty = totissqty + rs10!quantity + rs10!freequantity + rs10!repqty - rs10!convqty
                totopeing = totopeing - (rs10!quantity + rs10!freequantity + rs10!repqty - rs10!convqty)
            Else
                totissqty = totissqty + rs10!quantity
                totissqty1 = totissqty1 + rs10!freequantity
                totissqty2 = totissqty2 + rs10!repqty
                totopeing = totopeing - rs10!quantity - rs10!freequantity - rs10!repqty

            End If

            rs10.MoveNext()
        Loop
        rs.Close() : rs1.Close() : rs2.Close() : rs3.Close() : rs4.Close() : rs5.Close() : rs6.Close() : rs7.Close() : rs8.Close() : rs9.Close() : rs10.Close()
        rs11.Close() : rs12.Close() : rs13.Close() : rs14.Close() : rs15.Close() : rs16.Close() : rs17.Close() : rs20a.Close() : rstocktrn.Close() : rstocktrn1.Close()

        ' The balance can be negative when recorded issues exceed receipts. No floor is applied.
        StockPno1BatchGodown = totopeing

    End Function

End Module
