Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet


    ''' <summary>
    ''' Returns the free (bonus) units of product pno1 = pco on hand at the start of day cdtt. There
    ''' is no As clause, so the result is an Object: a Double on the normal path, Nothing on the
    ''' empty-product exit.
    ''' </summary>
    Public Function ReturnOpeningStockFree(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String)
        ' Any failed Open also makes the next Fields read fail, and both are skipped. That
        ' movement is then left out of the total without any error being raised.
        On Error Resume Next

        Dim rsProd As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rsCompany As New ADODB.Recordset
        Dim cnt As ADODB.Connection
        Dim ClsErr As New clsPmsErrorLog
        cnt = New ADODB.Connection
        cnt.Open(constring)

        Dim sql As String
        Dim qrt As Double
        Dim ydt As Date, qym As Date
        sql = "select * from  product"
        rsProd = Nothing
        rsProd = New ADODB.Recordset
        rsProd.Open(sql, cnt, 3, -1)
        ' With no products the function leaves without assigning a result, so the caller gets
        ' Nothing rather than 0.
        If rsProd.RecordCount <= 0 Then
            rsProd.Close()
            cnt.Close()
            Exit Function

        End If

        sql = "select * from  company"
        rsCompany = Nothing
        rsCompany = New ADODB.Recordset
        rsCompany.Open(sql, cnt, 3, -1)
        ' Movements are counted up to the day before cdtt, so those dated cdtt itself are not part
        ' of the opening figure.
        qym = DateAdd(DateInterval.Day, -1, cdtt)
        ' The financial-year start is taken from whichever company row comes first.
        ydt = rsCompany.Fields("yearfrom").Value

        rs = Nothing
     
        rs = New ADODB.Recordset
        ' The opening balance is summed over all of the product's rows and is not filtered by
        ' date.
        rs.Open("select sum(quantityfree) as temp from  prodstockopening where pno1 = " & LTrim(Str(pco)), cnt)
        qrt = 0
        ' SUM gives NULL when no rows match, and the check leaves qrt unchanged in that case.
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        ' When cdtt is the year start or earlier, qym falls before ydt and only the opening
        ' balance applies.
        If qym < ydt Then
            ReturnOpeningStockFree = qrt
            rs.Close()
            rsProd.Close()
            rsCompany.Close()
            cnt.Close()
            Exit Function
        End If

        rs = Nothing
        rs = New ADODB.Recordset
        ' The # literal reads MM-dd-yyyy month-first. BETWEEN includes both ends.
        rs.Open("select sum(qtyfree) as temp from  purchasedetail where sno in (select purchase.sno from  purchase where sdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        ' Only credit lines with status 'F' add stock. The same status filter applies to debit,
        ' replace-in and both return tables.
        rs.Open("select sum(quantityfree) as temp from  creditdetail where (creditno in (select credit.creditno from  credit where creditdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(qtyfree) as temp from  transferindetail where sno in (select transferin.sno from  transferin where ((sdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) ) and pno1 = " & RTrim(LTrim(Str(pco))) & ")", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value

        rs = Nothing
        rs = New ADODB.Recordset
        ' Held quantities are subtracted, while surplus, replace-in and release below add back.
        rs.Open("select sum(freequantity) as temp from  holddetail where invno in (select hold.invno from  hold where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  surplusdetail where invno in (select surplus.invno from  surplus where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  saledetail where invno in (select sale.invno from  sale where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  sampledetail where invno in (select sample.invno from  sample where ((invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) ) and pno1 = " & RTrim(LTrim(Str(pco))) & ")", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  transferoutdetail where invno in (select transferout.invno from  transferout where ((invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) ) and pno1 = " & RTrim(LTrim(Str(pco))) & ")", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(quantityfree) as temp from  debitdetail where (creditno in (select debit.creditno from  debit where creditdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  breakagedetail where invno in (select breakage.invno from  breakage where ((invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  shortagedetail where invno in (select shortage.invno from  shortage where ((invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(quantityfree) as temp from  replaceindetail where (creditno in (select replacein.creditno from  replacein where creditdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  replaceoutdetail where invno in (select replaceout.invno from  replaceout where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select sum(freequantity) as temp from  releasedetail where invno in (select release.invno from  release where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        ' Only pack lines with convert = false reduce stock.
        rs.Open("select sum(freequantity) as temp from  packdetail where invno in (select pack.invno from  pack where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and convert=false and pno1 = " & RTrim(LTrim(Str(pco))), cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt - rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        ' These return lines are tied to sale invoices through creditno. The date range therefore
        ' applies to the original sale's invdate, not to any date of the return.
        rs.Open("select sum(quantityfree) as temp from  salesreturndetail where (creditno in (select sale.invno from  sale where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        rs = Nothing
        rs = New ADODB.Recordset
        ' Transfer-out returns are likewise dated by the transfer-out invdate that their creditno
        ' points to.
        rs.Open("select sum(quantityfree) as temp from  toutreturndetail where (creditno in (select transferout.invno from  transferout where invdate between #" & Format(ydt, "MM-dd-yyyy") & "# and #" & Format(qym, "MM-dd-yyyy") & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))", cnt)
        If IsDBNull(rs.Fields("Temp").Value) = False Then qrt = qrt + rs.Fields("Temp").Value
        ' rs holds only the last query at this point; each earlier recordset was set to Nothing
        ' without being closed.
        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If
        If Not IsNothing(rsProd) Then
            If rsProd.State = 1 Then rsProd.Close()
            rsProd = Nothing
        End If
        If Not IsNothing(rsCompany) Then
            If rsCompany.State = 1 Then rsCompany.Close()
            rsCompany = Nothing
        End If

        ReturnOpeningStockFree = qrt
        cnt.Close()
        rs = Nothing
        rsProd = Nothing
        rsCompany = Nothing
        GC.Collect()
    End Function

End Class
