Imports System.Data.OleDb
Imports PmsRoutines
Partial Public Class ReportEssNet
    Function ReturnOpeningStock(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String, Optional ByVal Gname As String = "", Optional ByVal BATCH_NO As String = "") As Object
        On Error Resume Next
        Dim frmdt As Date, perrlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        If cn.State = 1 Then cn.Close()
        cn.Open(constring)
        Dim BATCH_NO_1, BATCH_NO_2, sqlStr2, BATCH_NO_2_1, sqlStr, sqlStr1, sqlStr3, sqlStr4, sqlStr5 As String, sqlStr7 As String, sqlStr8 As String, sqlStr10 As String, sqlStr11 As String, sqlStr9 As String, sqlStr12 As String
        Dim sqlStr13, sqlStr14, sqlStr15, sqlStr16, sqlStr17, sqlStr18, sqlStr19, sqlStr20, sqlStr21, sqlStr22, sqlStr23, sqlStr24 As String
        If BATCH_NO <> "" Then
            BATCH_NO_1 = " AND BATCHNO IN (" & BATCH_NO & ") "
            BATCH_NO_2 = " AND processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            BATCH_NO_2_1 = " AND processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "
        Else
            BATCH_NO_1 = ""
            BATCH_NO_2 = ""
            BATCH_NO_2_1 = ""
        End If
        Gname = Replace(Gname, "'", "''")

        Dim sc As New ADODB.Recordset
        sc = cn.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Dim proc As Boolean = False
        While Not sc.EOF
            If sc.Fields!TABLE_NAME.Value.ToString.ToUpper = "PROCESSING" Then
                proc = True
                Exit While
            End If
            sc.MoveNext()
        End While
        sc.Close()
        Dim rsOpstock As New ADODB.Recordset
        frmdt = cdtt.AddDays(-1)
        Dim rset As New ADODB.Recordset
        sqlStr = "SELECT yearfrom, yearto,prefix From company"
        rset.Open(sqlStr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Dim yearfrom As Date = CType(rset.Fields("yearfrom").Value, Date)
        If Gname = "" Then
            sqlStr = "select sum(quantity+quantityfree) as temp from prodstockopening where pno1 = " & LTrim(Str(pco)) & BATCH_NO_1
        Else
            sqlStr = "select sum(quantity+quantityfree) as temp from prodstockopening where pno1 = " & LTrim(Str(pco)) & " And Godownname ='" & Gname & "'" & BATCH_NO_1
        End If

        rsOpstock.Open(sqlStr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Dim quantity As Double = 0.0
        If IsDBNull(rsOpstock.Fields("Temp").Value) Then
        Else
            quantity = quantity + rsOpstock.Fields("Temp").Value
        End If
        rsOpstock.Close()

        If (frmdt < yearfrom) Then
            ReturnOpeningStock = quantity
            If cn.State = 1 Then cn.Close()
            Exit Function
        End If

        If Gname = "" Then
            sqlStr3 = "select '1' as Type1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and purchasedetail.pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr9 = "select '1' as Type1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and creditdetail.pno1=" & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1
            sqlStr4 = "select '1' as Type1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# ) and (pno1 = " & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1
            sqlStr1 = "select '2' as Type1, sum(quantity+freequantity) as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr10 = "select '1' as Type1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr8 = "select '2' as Type1,sum(quantity+freequantity+repqty) as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and saledetail.pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr11 = "select '2' as Type1, sum(quantity+freequantity+repqty) as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# ) and (pno1 = " & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1

            sqlStr5 = "select '2' as Type1, sum(quantity+freequantity+repqty) as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#  and (pno1 = " & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1

            sqlStr2 = "select '2' as Type1, sum(quantity+quantityfree) as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1
            sqlStr12 = "select '2' as Type1, sum(quantity+quantityfree) as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))" & BATCH_NO_1
            sqlStr13 = "select '2' as Type1, sum(quantity+quantityfree) as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))" & BATCH_NO_1
            sqlStr14 = "select '2' as Type1, sum(quantity+freequantity) as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr15 = "select '2' as Type1, sum(quantity+freequantity) as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1
            sqlStr16 = "select '1' as Type1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")" & BATCH_NO_1
            sqlStr17 = "select '2' as Type1, sum(quantity+freequantity) as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr18 = "select '1' as Type1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr19 = "select '2' as Type1, sum(quantity+freequantity+repqty-convqty) as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr7 = "select '1' as Type1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_1
            sqlStr20 = "select '1' as Type1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))" & BATCH_NO_1
            sqlStr21 = "select '1' as Type1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))" & BATCH_NO_1
            sqlStr22 = "select '1' as Type1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and convert=false) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))" & BATCH_NO_1
            sqlStr23 = "select '1' as Type1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and processingoutdetail.outpno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_2_1
            sqlStr24 = "select '2' as Type1, sum(processingindetail.inpno1qty) as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and processingindetail.INpno1 = " & RTrim(LTrim(Str(pco))) & BATCH_NO_2
        Else
            sqlStr3 = "select '1' as Type1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and purchasedetail.pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr9 = "select '1' as Type1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and creditdetail.pno1=" & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr4 = "select '1' as Type1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# ) and (pno1 = " & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr1 = "select '2' as Type1, sum(quantity+freequantity) as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr10 = "select '1' as Type1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr8 = "select '2' as Type1,sum(quantity+freequantity+repqty) as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and saledetail.pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr11 = "select '2' as Type1, sum(quantity+freequantity+repqty) as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# ) and (pno1 = " & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1

            sqlStr5 = "select '2' as Type1, sum(quantity+freequantity+repqty) as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#  and (pno1 = " & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1

            sqlStr2 = "select '2' as Type1, sum(quantity+quantityfree) as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr12 = "select '2' as Type1, sum(quantity+quantityfree) as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")) And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr13 = "select '2' as Type1, sum(quantity+quantityfree) as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")) And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr14 = "select '2' as Type1, sum(quantity+freequantity) as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr15 = "select '2' as Type1, sum(quantity+freequantity) as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1

            sqlStr16 = "select '1' as Type1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ") And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr17 = "select '2' as Type1, sum(quantity+freequantity) as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr18 = "select '1' as Type1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr19 = "select '2' as Type1, sum(quantity+freequantity+repqty-convqty) as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr7 = "select '1' as Type1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and pno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr20 = "select '1' as Type1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")) And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr21 = "select '1' as Type1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")) And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr22 = "select '1' as Type1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "#) and convert=false) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & ")) And godownname='" & Gname & "'" & BATCH_NO_1
            sqlStr23 = "select '1' as Type1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and processingoutdetail.outpno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_2_1
            sqlStr24 = "select '2' as Type1, sum(processingindetail.inpno1qty) as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & Mid(CStr(yearfrom), 4, 2) & "-" & Mid(CStr(yearfrom), 1, 2) & "-" & Mid(CStr(yearfrom), 7, 4) & "# and #" & Mid(CStr(frmdt), 4, 2) & "-" & Mid(CStr(frmdt), 1, 2) & "-" & Mid(CStr(frmdt), 7, 4) & "# and processingindetail.INpno1 = " & RTrim(LTrim(Str(pco))) & " And godownname='" & Gname & "'" & BATCH_NO_2
        End If
        If proc = True Then
            sqlStr = sqlStr3 & " Union ALL " & sqlStr9 & " Union ALL " & sqlStr4 & " Union ALL " & sqlStr1 & " Union ALL " & sqlStr10 & " Union ALL " & sqlStr8 & " Union ALL " & sqlStr11 & " Union ALL " & sqlStr5 & " Union ALL " & sqlStr2 & " Union ALL " & sqlStr12 & " Union ALL " & sqlStr13 & " Union ALL " & sqlStr14 & " Union ALL " & sqlStr15 & " Union ALL " & sqlStr16 & " Union ALL " & sqlStr17 & " Union ALL " & sqlStr18 & " Union ALL " & sqlStr19 & " Union ALL " & sqlStr7 & " Union ALL " & sqlStr20 & " Union ALL " & sqlStr21 & " Union ALL " & sqlStr22 & " Union ALL " & sqlStr23 & " Union ALL " & sqlStr24
        Else
            sqlStr = sqlStr3 & " Union ALL " & sqlStr9 & " Union ALL " & sqlStr4 & " Union ALL " & sqlStr1 & " Union ALL " & sqlStr10 & " Union ALL " & sqlStr8 & " Union ALL " & sqlStr11 & " Union ALL " & sqlStr5 & " Union ALL " & sqlStr2 & " Union ALL " & sqlStr12 & " Union ALL " & sqlStr13 & " Union ALL " & sqlStr14 & " Union ALL " & sqlStr15 & " Union ALL " & sqlStr16 & " Union ALL " & sqlStr17 & " Union ALL " & sqlStr18 & " Union ALL " & sqlStr19 & " Union ALL " & sqlStr7 & " Union ALL " & sqlStr20 & " Union ALL " & sqlStr21 & " Union ALL " & sqlStr22
        End If

        rsOpstock.Open(sqlStr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rsOpstock.RecordCount > 0 Then
            rsOpstock.MoveFirst()
            While rsOpstock.EOF = False
                If Not IsDBNull(rsOpstock.Fields("temp").Value) Then
                    If rsOpstock.Fields("type1").Value = "1" Then
                        quantity = quantity + rsOpstock.Fields("temp").Value
                    ElseIf rsOpstock.Fields("type1").Value = "2" Then
                        quantity = quantity - rsOpstock.Fields("temp").Value
                    End If
                End If
                rsOpstock.MoveNext()
            End While

        End If
        If cn.State = 1 Then cn.Close()
        ReturnOpeningStock = quantity
    End Function
End Class
