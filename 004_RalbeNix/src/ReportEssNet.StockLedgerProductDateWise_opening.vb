Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns the balance for product pzx1 and batch pzx2: opening rows, plus inflows, minus
    ''' outflows dated from pzx3 to pzx4. Both bounds are inclusive. The connection is opened from
    ''' constring on each call and closed before returning.
    ''' </summary>
    Function StockLedgerProductDateWise_opening(ByVal pzx1 As Long, ByVal pzx2 As String, ByVal pzx3 As Date, ByVal pzx4 As Date, ByVal constring As String, ByVal myform As Object) As Object
        ' Errors never reach the caller: a failing statement is skipped and the next one runs. A
        ' DBNull in any quantity field makes that whole addition fail, so the record adds nothing
        ' to that total, not even its other quantities. The function then returns slno as it
        ' stands.
        On Error Resume Next
        Dim objErrorLog As New clsPmsErrorLog
        Dim vbcnn As New ADODB.Connection
        vbcnn.Open(constring)
        ' A start after the end is moved to the end, so the range becomes that single day rather
        ' than an empty one.
        If pzx3 > pzx4 Then pzx3 = pzx4

        Dim slno, tva, fqob, tqrep, cv, qtrep, t_qty, tot, t_cv, qob, t_value, t_samvalue, tqsale, fqty, sbal, sobal As Double
        Dim descount As String
        Dim qtcn As Date
        Dim pno As Long
        Dim fcredit_descount As Integer

        Dim flopening, flpurF, flcrd, flsalF, flsal, flsmpF, fltransinF, flsurpF, flholdF, flpurreturnF, fltransoutF, fldebitF, _
        flbreakage, flshortage, flhold, flreplaceinF, flreplaceoutF, flreleaseF, flpackF, flchalan, flsalesreturnF, flsreturnF, fltinreturnF As New ADODB.Recordset

        t_value = 1
        tqsale = 0
        t_samvalue = 0
        fqty = 0
        pno = 0
        qob = 0
        fqob = 0
        tqrep = 0
        tva = 0
        cv = 0
        qtrep = 0
        slno = 0
        sbal = 0
        sobal = 0
        pno = pzx1
        ' Single quotes are doubled so the batch number can sit inside the quoted SQL literals
        ' below.
        descount = Replace(pzx2, "'", "''")
        qob = 0
        fqob = 0
        tqrep = 0
        tva = 0
        cv = 0
        qtrep = 0
        t_qty = 0

        fcredit_descount = 1

        flopening = Nothing
        flopening = New Recordset
        ' Opening rows have no date filter, so every opening row for this product and batch
        ' counts, whatever the range.
        flopening.Open("select prodstockopening.* from  prodstockopening where (pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flpurF = Nothing
        flpurF = New Recordset
        ' Each date bound is built from characters 4-5, 1-2 and 7-10 of the date's text, in that
        ' order. This relies on the date converting to text as a two-digit day, then a two-digit
        ' month, then a four-digit year. That text is rearranged into a #month-day-year# literal.
        ' Every date-filtered query below uses the same conversion, and BETWEEN includes both end
        ' days.
        flpurF.Open("select purchasedetail.* from  purchasedetail where (sno in (select purchase.sno from  purchase where sdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flcrd = Nothing
        flcrd = New Recordset
        ' Credits, debits, replacements in and the return tables count only rows with status 'F'.
        flcrd.Open("select creditdetail.* from  creditdetail where ((creditno in (select credit.creditno from  credit where creditdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "'))", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        fltransinF = Nothing
        fltransinF = New Recordset
        fltransinF.Open("select transferindetail.* from  transferindetail where (sno in (select transferin.sno from  transferin where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flsurpF = Nothing
        flsurpF = New Recordset
        flsurpF.Open("select surplusdetail.* from  surplusdetail where (invno in (select surplus.invno from  surplus where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flholdF = Nothing
        flholdF = New Recordset
        flholdF.Open("select holddetail.* from  holddetail where (invno in (select hold.invno from  hold where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flsalF = Nothing
        flsalF = New Recordset
        flsalF.Open("select saledetail.* from  saledetail where (invno in (select sale.invno from  sale where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "') order by invno", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flsmpF = Nothing
        flsmpF = New Recordset
        flsmpF.Open("select sampledetail.* from  sampledetail where (invno in (select sample.invno from  sample where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        fltransoutF = Nothing
        fltransoutF = New Recordset
        fltransoutF.Open("select transferoutdetail.* from  transferoutdetail where (invno in (select transferout.invno from  transferout where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        fldebitF = Nothing
        fldebitF = New Recordset
        fldebitF.Open("select debitdetail.* from  debitdetail where ((creditno in (select debit.creditno from  debit where creditdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "'))", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flpurreturnF = Nothing
        flpurreturnF = New Recordset
        ' A purchase return is selected through the purchase its creditno points to, using that
        ' purchase's sdate. Only rows with status 'F' count.
        flpurreturnF.Open("select purreturndetail.* from  purreturndetail where ((creditno in (select purchase.sno from  purchase where sdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "'))", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        fltinreturnF = Nothing
        fltinreturnF = New Recordset
        fltinreturnF.Open("select tinreturndetail.* from  tinreturndetail where ((creditno in (select transferin.sno from  transferin where sdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "'))", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flbreakage = Nothing
        flbreakage = New Recordset
        flbreakage.Open("select breakagedetail.* from  breakagedetail where (invno in (select breakage.invno from  breakage where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flshortage = Nothing
        flshortage = New Recordset
        flshortage.Open("select shortagedetail.* from  shortagedetail where (invno in (select shortage.invno from  shortage where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flreplaceinF = Nothing
        flreplaceinF = New Recordset
        flreplaceinF.Open("select replaceindetail.* from  replaceindetail where ((creditno in (select replacein.creditno from  replacein where creditdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "'))", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flreplaceoutF = Nothing
        flreplaceoutF = New Recordset
        flreplaceoutF.Open("select replaceoutdetail.* from  replaceoutdetail where (invno in (select replaceout.invno from  replaceout where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "') order by invno", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flreleaseF = Nothing
        flreleaseF = New Recordset
        flreleaseF.Open("select releasedetail.* from  releasedetail where (invno in (select release.invno from  release where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flpackF = Nothing
        flpackF = New Recordset
        flpackF.Open("select packdetail.* from  packdetail where (invno in (select pack.invno from  pack where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "') order by invno", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flchalan = Nothing
        flchalan = New Recordset
        flchalan.Open("select challandetail.* from  challandetail where (sno in (select challan.sno from  challan where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and batchno = '" & descount & "')", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flsalesreturnF = Nothing
        flsalesreturnF = New Recordset
        ' A sales return is selected by the date of the sale its creditno points to, not by a date
        ' of its own. Only rows with status 'F' count.
        flsalesreturnF.Open("select salesreturndetail.* from  salesreturndetail where (creditno in (select sale.invno from  sale where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "') order by creditno", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        flsreturnF = Nothing
        flsreturnF = New Recordset
        ' A transfer-out return is selected by the invdate of the transfer-out its creditno points
        ' to.
        flsreturnF.Open("select toutreturndetail.* from  toutreturndetail where (creditno in (select transferout.invno from  transferout where invdate between #" & Mid(pzx3, 4, 2) & "-" & Mid(pzx3, 1, 2) & "-" & Mid(pzx3, 7, 4) & "# and #" & Mid(pzx4, 4, 2) & "-" & Mid(pzx4, 1, 2) & "-" & Mid(pzx4, 7, 4) & "#) and pno1=" & LTrim(RTrim(Str(pno))) & " and status='F' and batchno = '" & descount & "') order by creditno", vbcnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


        ' The recordsets use a static cursor, so RecordCount is a real count. MoveFirst on an
        ' empty recordset raises an error, which is why each call is guarded by RecordCount > 0.
        If flopening.RecordCount > 0 Then flopening.MoveFirst()
        If flpurF.RecordCount > 0 Then flpurF.MoveFirst()
        If flcrd.RecordCount > 0 Then flcrd.MoveFirst()
        If flsalF.RecordCount > 0 Then flsalF.MoveFirst()
        If flsmpF.RecordCount > 0 Then flsmpF.MoveFirst()
        If fltransinF.RecordCount > 0 Then fltransinF.MoveFirst()
        If flsurpF.RecordCount > 0 Then flsurpF.MoveFirst()
        If flholdF.RecordCount > 0 Then flholdF.MoveFirst()
        If fltransoutF.RecordCount > 0 Then fltransoutF.MoveFirst()
        If fldebitF.RecordCount > 0 Then fldebitF.MoveFirst()
        If flbreakage.RecordCount > 0 Then flbreakage.MoveFirst()
        If flshortage.RecordCount > 0 Then flshortage.MoveFirst()
        If flreplaceinF.RecordCount > 0 Then flreplaceinF.MoveFirst()
        If flreplaceoutF.RecordCount > 0 Then flreplaceoutF.MoveFirst()
        If flreleaseF.RecordCount > 0 Then flreleaseF.MoveFirst()
        If flpackF.RecordCount > 0 Then flpackF.MoveFirst()
        If flchalan.RecordCount > 0 Then flchalan.MoveFirst()
        If flsalesreturnF.RecordCount > 0 Then flsalesreturnF.MoveFirst()
        If flsreturnF.RecordCount > 0 Then flsreturnF.MoveFirst()
        If flpurreturnF.RecordCount > 0 Then flpurreturnF.MoveFirst()
        If fltinreturnF.RecordCount > 0 Then fltinreturnF.MoveFirst()


        ' slno is the running balance. Every inflow below adds to it and every outflow subtracts
        ' from it.
        slno = 0
        qtcn = pzx3
        tot = 0
        While flopening.EOF = False
            ' Free quantity counts toward stock alongside the billed quantity.
            slno = slno + flopening.Fields("quantity").Value + flopening.Fields("quantityfree").Value
            t_qty = flopening.Fields("quantity").Value
            t_qty = t_qty + flopening.Fields("quantityfree").Value
            flopening.MoveNext()
        End While

        If IsNothing(flopening) = False Then
            ' A State of 1 means the recordset is open. It is closed before the reference is
            ' dropped so the connection is not left holding it.
            If flopening.State = 1 Then flopening.Close()
            flopening = Nothing
        End If

        If flpurF.RecordCount > 0 Then flpurF.MoveFirst()
        While flpurF.EOF = False
            ' Purchases add billed, free and replacement quantities to the balance.
            slno = slno + flpurF.Fields("qtybilled").Value + flpurF.Fields("qtyfree").Value + flpurF.Fields("qtyrepl").Value
            qob = qob + flpurF.Fields("qtybilled").Value
            fqob = fqob + flpurF.Fields("qtyfree").Value
            tqrep = tqrep + flpurF.Fields("qtyrepl").Value
            flpurF.MoveNext()
        End While

        If IsNothing(flpurF) = False Then
            If flpurF.State = 1 Then flpurF.Close()
            flpurF = Nothing
        End If

        If flcrd.RecordCount > 0 Then flcrd.MoveFirst()
        While flcrd.EOF = False
            slno = slno + flcrd.Fields("quantity").Value + flcrd.Fields("quantityfree").Value
            qob = qob + flcrd.Fields("quantity").Value
            fqob = fqob + flcrd.Fields("quantityfree").Value
            flcrd.MoveNext()
        End While

        If IsNothing(flcrd) = False Then
            If flcrd.State = 1 Then flcrd.Close()
            flcrd = Nothing
        End If

        If fltransinF.RecordCount > 0 Then fltransinF.MoveFirst()
        While fltransinF.EOF = False
            ' Transfers in add billed, free and replacement quantities, the same as purchases.
            t_cv = fltransinF.Fields("qtybilled").Value + fltransinF.Fields("qtyfree").Value + fltransinF.Fields("qtyrepl").Value
            slno = slno + t_cv
            qob = qob + fltransinF.Fields("qtybilled").Value
            fqob = fqob + fltransinF.Fields("qtyfree").Value
            tqrep = tqrep + fltransinF.Fields("qtyrepl").Value
            fltransinF.MoveNext()
        End While

        If IsNothing(fltransinF) = False Then
            If fltransinF.State = 1 Then fltransinF.Close()
            fltransinF = Nothing
        End If

        If flsurpF.RecordCount > 0 Then flsurpF.MoveFirst()
        While flsurpF.EOF = False
            qob = qob + flsurpF.Fields("quantity").Value
            fqob = fqob + flsurpF.Fields("freequantity").Value
            slno = slno + flsurpF.Fields("quantity").Value + flsurpF.Fields("freequantity").Value
            flsurpF.MoveNext()
        End While

        If IsNothing(flsurpF) = False Then
            If flsurpF.State = 1 Then flsurpF.Close()
            flsurpF = Nothing
        End If

        If flreplaceinF.RecordCount > 0 Then flreplaceinF.MoveFirst()
        While flreplaceinF.EOF = False
            qob = qob + flreplaceinF.Fields("quantity").Value
            fqob = fqob + flreplaceinF.Fields("quantityfree").Value
            slno = slno + flreplaceinF.Fields("quantity").Value + flreplaceinF.Fields("quantityfree").Value
            flreplaceinF.MoveNext()
        End While
        If IsNothing(flreplaceinF) = False Then
            If flreplaceinF.State = 1 Then flreplaceinF.Close()
            flreplaceinF = Nothing
        End If

        If flreleaseF.RecordCount > 0 Then flreleaseF.MoveFirst()
        While flreleaseF.EOF = False
            qob = qob + flreleaseF.Fields("quantity").Value
            fqob = fqob + flreleaseF.Fields("freequantity").Value
            slno = slno + flreleaseF.Fields("quantity").Value + flreleaseF.Fields("freequantity").Value
            flreleaseF.MoveNext()
        End While

        If IsNothing(flreleaseF) = False Then
            If flreleaseF.State = 1 Then flreleaseF.Close()
            flreleaseF = Nothing
        End If

        If flchalan.RecordCount > 0 Then flchalan.MoveFirst()
        While flchalan.EOF = False
            ' Only the part of a challan not yet converted counts, e.g. qtybilled 10 with convqty
            ' 4 adds 6. A convqty of zero or less counts the full qtybilled.
            If flchalan.Fields("convqty").Value > 0 Then
                qob = qob + flchalan.Fields("qtybilled").Value - flchalan.Fields("convqty").Value
                slno = slno + (flchalan.Fields("qtybilled").Value - flchalan.Fields("convqty").Value)
            Else
                qob = qob + flchalan.Fields("qtybilled").Value
                slno = slno + flchalan.Fields("qtybilled").Value
            End If
            flchalan.MoveNext()
        End While

        If IsNothing(flchalan) = False Then
            If flchalan.State = 1 Then flchalan.Close()
            flchalan = Nothing
        End If

        If flsalesreturnF.RecordCount > 0 Then flsalesreturnF.MoveFirst()
        While flsalesreturnF.EOF = False
            ' fcredit_descount stays 1, so every sales-return record writes the same cell, row 1,
            ' column 7. Only the last record's value remains there. The format gives one decimal
            ' place, e.g. 12 shows as "12.0". myform is late-bound and must expose MSHFlexGrid1;
            ' if it does not, the write is skipped silently.
            myform.MSHFlexGrid1.TextMatrix(fcredit_descount, 7) = Format(flsalesreturnF.Fields("quantity").Value + flsalesreturnF.Fields("quantityfree").Value, "########0.0")
            qob = qob + flsalesreturnF.Fields("quantity").Value
            fqob = fqob + flsalesreturnF.Fields("quantityfree").Value
            slno = slno + flsalesreturnF.Fields("quantity").Value + flsalesreturnF.Fields("quantityfree").Value
            flsalesreturnF.MoveNext()
        End While
        If IsNothing(flsalesreturnF) = False Then
            If flsalesreturnF.State = 1 Then flsalesreturnF.Close()
            flsalesreturnF = Nothing
        End If

        If flsreturnF.RecordCount > 0 Then flsreturnF.MoveFirst()
        While flsreturnF.EOF = False
            qob = qob + flsreturnF.Fields("quantity").Value
            fqob = fqob + flsreturnF.Fields("quantityfree").Value
            slno = slno + flsreturnF.Fields("quantity").Value + flsreturnF.Fields("quantityfree").Value
            flsreturnF.MoveNext()
        End While

        If IsNothing(flsreturnF) = False Then
            If flsreturnF.State = 1 Then flsreturnF.Close()
            flsreturnF = Nothing
        End If

        If flreplaceoutF.RecordCount > 0 Then flreplaceoutF.MoveFirst()
        While flreplaceoutF.EOF = False
            tva = tva + flreplaceoutF.Fields("quantity").Value
            cv = cv + flreplaceoutF.Fields("freequantity").Value
            ' Outflows start here. Replacements out remove both quantity and free quantity.
            slno = slno - flreplaceoutF.Fields("quantity").Value - flreplaceoutF.Fields("freequantity").Value
            flreplaceoutF.MoveNext()
        End While
        If IsNothing(flreplaceoutF) = False Then
            If flreplaceoutF.State = 1 Then flreplaceoutF.Close()
            flreplaceoutF = Nothing
        End If

        If flsalF.RecordCount > 0 Then flsalF.MoveFirst()
        While flsalF.EOF = False
            tva = tva + flsalF.Fields("quantity").Value
            cv = cv + flsalF.Fields("freequantity").Value
            qtrep = qtrep + flsalF.Fields("repqty").Value
            ' Sales, samples and transfers out also subtract repqty, unlike debits, returns,
            ' breakage, shortage and holds.
            slno = slno - flsalF.Fields("quantity").Value - flsalF.Fields("freequantity").Value - flsalF.Fields("repqty").Value
            flsalF.MoveNext()
        End While
        If IsNothing(flsalF) = False Then
            If flsalF.State = 1 Then flsalF.Close()
            flsalF = Nothing
        End If

        If flsmpF.RecordCount > 0 Then flsmpF.MoveFirst()
        While flsmpF.EOF = False
            tva = tva + flsmpF.Fields("quantity").Value
            cv = cv + flsmpF.Fields("freequantity").Value
            qtrep = qtrep + flsmpF.Fields("repqty").Value
            slno = slno - flsmpF.Fields("quantity").Value - flsmpF.Fields("freequantity").Value - flsmpF.Fields("repqty").Value
            flsmpF.MoveNext()
        End While
        If IsNothing(flsmpF) = False Then
            If flsmpF.State = 1 Then flsmpF.Close()
            flsmpF = Nothing
        End If

        If fltransoutF.RecordCount > 0 Then fltransoutF.MoveFirst()
        While fltransoutF.EOF = False
            tva = tva + fltransoutF.Fields("quantity").Value
            cv = cv + fltransoutF.Fields("freequantity").Value
            qtrep = qtrep + fltransoutF.Fields("repqty").Value
            slno = slno - fltransoutF.Fields("quantity").Value - fltransoutF.Fields("freequantity").Value - fltransoutF.Fields("repqty").Value
            fltransoutF.MoveNext()
        End While
        If IsNothing(fltransoutF) = False Then
            If fltransoutF.State = 1 Then fltransoutF.Close()
            fltransoutF = Nothing
        End If

        If fldebitF.RecordCount > 0 Then fldebitF.MoveFirst()
        While fldebitF.EOF = False
            ' Debits subtract quantity and free quantity only.
            slno = slno - fldebitF.Fields("quantity").Value - fldebitF.Fields("quantityfree").Value
            tva = tva + fldebitF.Fields("quantity").Value
            cv = cv + fldebitF.Fields("quantityfree").Value
            fldebitF.MoveNext()
        End While
        If IsNothing(fldebitF) = False Then
            If fldebitF.State = 1 Then fldebitF.Close()
            fldebitF = Nothing
        End If

        If flpurreturnF.RecordCount > 0 Then flpurreturnF.MoveFirst()
        While flpurreturnF.EOF = False
            ' Purchase returns subtract quantity and free quantity only.
            slno = slno - flpurreturnF.Fields("quantity").Value - flpurreturnF.Fields("quantityfree").Value
            tva = tva + flpurreturnF.Fields("quantity").Value
            cv = cv + flpurreturnF.Fields("quantityfree").Value
            flpurreturnF.MoveNext()
        End While
        If IsNothing(flpurreturnF) = False Then
            If flpurreturnF.State = 1 Then flpurreturnF.Close()
            flpurreturnF = Nothing
        End If

        If fltinreturnF.RecordCount > 0 Then fltinreturnF.MoveFirst()
        While fltinreturnF.EOF = False
            ' Transfer-in returns subtract quantity and free quantity only.
            slno = slno - fltinreturnF.Fields("quantity").Value - fltinreturnF.Fields("quantityfree").Value
            tva = tva + fltinreturnF.Fields("quantity").Value
            cv = cv + fltinreturnF.Fields("quantityfree").Value
            fltinreturnF.MoveNext()
        End While
        If IsNothing(fltinreturnF) = False Then
            If fltinreturnF.State = 1 Then fltinreturnF.Close()
            fltinreturnF = Nothing
        End If

        If flbreakage.RecordCount > 0 Then flbreakage.MoveFirst()
        While flbreakage.EOF = False
            tva = tva + flbreakage.Fields("quantity").Value
            cv = cv + flbreakage.Fields("freequantity").Value
            ' Breakage subtracts quantity and free quantity only.
            slno = slno - flbreakage.Fields("quantity").Value - flbreakage.Fields("freequantity").Value
            flbreakage.MoveNext()
        End While
        If IsNothing(flbreakage) = False Then
            If flbreakage.State = 1 Then flbreakage.Close()
            flbreakage = Nothing
        End If

        If flshortage.RecordCount > 0 Then flshortage.MoveFirst()
        While flshortage.EOF = False
            tva = tva + flshortage.Fields("quantity").Value
            cv = cv + flshortage.Fields("freequantity").Value
            ' Shortage subtracts quantity and free quantity only.
            slno = slno - flshortage.Fields("quantity").Value - flshortage.Fields("freequantity").Value
            flshortage.MoveNext()
        End While
        If IsNothing(flshortage) = False Then
            If flshortage.State = 1 Then flshortage.Close()
            flshortage = Nothing
        End If

        If flholdF.RecordCount > 0 Then flholdF.MoveFirst()
        While flholdF.EOF = False
            tva = tva + flholdF.Fields("quantity").Value
            cv = cv + flholdF.Fields("freequantity").Value
            ' Holds subtract quantity and free quantity only.
            slno = slno - flholdF.Fields("quantity").Value - flholdF.Fields("freequantity").Value
            flholdF.MoveNext()
        End While
        If IsNothing(flholdF) = False Then
            If flholdF.State = 1 Then flholdF.Close()
            flholdF = Nothing
        End If

        If flpackF.RecordCount > 0 Then flpackF.MoveFirst()
        While flpackF.EOF = False
            ' With a positive convqty the converted part is taken off the packed total, e.g. 5
            ' quantity + 1 free + 0 repqty - 2 convqty removes 4. The whole of that net goes into
            ' tva and none into cv or qtrep.
            If flpackF.Fields("convqty").Value > 0 Then
                tva = tva + flpackF.Fields("quantity").Value + flpackF.Fields("freequantity").Value + flpackF.Fields("repqty").Value - flpackF.Fields("convqty").Value
                slno = slno - (flpackF.Fields("quantity").Value + flpackF.Fields("freequantity").Value + flpackF.Fields("repqty").Value - flpackF.Fields("convqty").Value)
            Else
                ' With no conversion, the packed quantities are split across tva, cv and qtrep,
                ' the same as sales.
                tva = tva + flpackF.Fields("quantity").Value
                cv = cv + flpackF.Fields("freequantity").Value
                qtrep = qtrep + flpackF.Fields("repqty").Value
                slno = slno - flpackF.Fields("quantity").Value - flpackF.Fields("freequantity").Value - flpackF.Fields("repqty").Value
            End If
            flpackF.MoveNext()
        End While

        If IsNothing(flpackF) = False Then
            If flpackF.State = 1 Then flpackF.Close()
            flpackF = Nothing
        End If


        ' The result is assigned before the connection closes, so a failure while closing does not
        ' change the returned balance.
        StockLedgerProductDateWise_opening = slno
        vbcnn.Close()
        flopening = Nothing
        flpurF = Nothing
        flcrd = Nothing
        flsalF = Nothing
        flsal = Nothing
        flsmpF = Nothing
        fltransinF = Nothing
        flsurpF = Nothing
        flholdF = Nothing
        flpurreturnF = Nothing
        fltransoutF = Nothing
        fldebitF = Nothing
        flbreakage = Nothing
        flshortage = Nothing
        flhold = Nothing
        flreplaceinF = Nothing
        flreplaceoutF = Nothing
        flreleaseF = Nothing
        flpackF = Nothing
        flchalan = Nothing
        flsalesreturnF = Nothing
        flsreturnF = Nothing
        fltinreturnF = Nothing


        ' Forces a collection so the recordset and connection wrappers released above can be
        ' reclaimed now rather than later.
        GC.Collect()
    End Function
End Class
