Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Trimming both parts keeps padded values matching, e.g. " 12 " and "S2" give "12|S2". The
    ''' type part keeps a sale and a transfer with the same invno apart.
    ''' </summary>
    Private Function GetSaleReportRowKey(ByVal invno As Object, ByVal type1 As Object) As String
        Return Trim(CStr(invno)) & "|" & Trim(CStr(type1))
    End Function

    ''' <summary>
    ''' The match ignores case but returns the field's own spelling. When no "type1" field exists,
    ''' "type" is assumed.
    ''' </summary>
    Private Function GetSaleReportTypeFieldName(ByVal mytemp As Recordset) As String
        Dim myfld As Field

        For Each myfld In mytemp.Fields
            If LCase(myfld.Name) = "type1" Then Return myfld.Name
        Next

        Return "type"
    End Function

    ''' <summary>
    ''' Maps each invno/type key to the 1-based AbsolutePosition of its first record; later
    ''' duplicates are ignored. Callers use that position directly as the grid row, so the grid's
    ''' data rows must follow recordset order from row 1.
    ''' </summary>
    Private Function BuildSaleReportRowIndex(ByVal mytemp As Recordset) As Dictionary(Of String, Integer)
        Dim rowIndex As New Dictionary(Of String, Integer)
        Dim currentPosition As Integer = 0
        Dim typeFieldName As String

        If mytemp Is Nothing Then Return rowIndex
        ' State 1 is adStateOpen. A RecordCount of -1, which some cursor types report, also yields
        ' an empty index.
        If mytemp.State <> 1 Then Return rowIndex
        If mytemp.RecordCount <= 0 Then Return rowIndex

        typeFieldName = GetSaleReportTypeFieldName(mytemp)

        ' The scan only runs when the cursor starts on a record. Only that case saves a position
        ' to restore afterwards.
        If Not mytemp.BOF And Not mytemp.EOF Then
            currentPosition = mytemp.AbsolutePosition
            mytemp.MoveFirst()
            While Not (mytemp.EOF)
                Dim rowKey As String = GetSaleReportRowKey(mytemp.Fields("invno").Value, mytemp.Fields(typeFieldName).Value)
                If Not rowIndex.ContainsKey(rowKey) Then rowIndex.Add(rowKey, mytemp.AbsolutePosition)
                mytemp.MoveNext()
            End While
        End If

        If currentPosition > 0 Then mytemp.AbsolutePosition = currentPosition
        Return rowIndex
    End Function

    ''' <summary>
    ''' A return of 0 means "not found". Row 0 is the grid header, so it never holds data.
    ''' </summary>
    Private Function FindSaleReportRow(ByVal rowIndex As Dictionary(Of String, Integer), ByVal invno As Object, ByVal type1 As Object) As Integer
        Dim rowKey As String = GetSaleReportRowKey(invno, type1)
        If rowIndex Is Nothing Then Return 0
        If Not rowIndex.ContainsKey(rowKey) Then Return 0
        Return rowIndex(rowKey)
    End Function

    Private Sub SetSaleReportProductDetail(ByVal myform As Object, ByVal rowIndex As Dictionary(Of String, Integer), ByVal targetCol As Integer, ByVal rowKey As String, ByVal productList As String)
        If rowIndex Is Nothing Then Exit Sub
        If Not rowIndex.ContainsKey(rowKey) Then Exit Sub

        Dim targetRow As Integer = rowIndex(rowKey)
        If targetRow > 0 Then
            myform.MSHFlexGrid1.set_TextMatrix(targetRow, targetCol, productList)
        End If
    End Sub

    ''' <summary>
    ''' Detail rows must arrive grouped by invno and type1. A key that shows up again after another
    ''' key overwrites its cell with only the later group. Products are joined with commas, e.g.
    ''' "A,B". Null or blank names are skipped.
    ''' </summary>
    Private Sub FillSaleReportProductDetail(ByVal myform As Object, ByVal detailRows As Recordset, ByVal rowIndex As Dictionary(Of String, Integer), ByVal targetCol As Integer)
        Dim currentRowKey, detailRowKey, productName, productList As String

        currentRowKey = ""
        productList = ""

        If detailRows Is Nothing Then Exit Sub
        If rowIndex Is Nothing Then Exit Sub
        If detailRows.State <> 1 Then Exit Sub
        If detailRows.RecordCount <= 0 Then Exit Sub

        If Not detailRows.BOF Then detailRows.MoveFirst()

        While Not (detailRows.EOF)
            If Not (IsDBNull(detailRows.Fields("pname").Value)) Then
                detailRowKey = GetSaleReportRowKey(detailRows.Fields("invno").Value, detailRows.Fields("type1").Value)
                productName = CStr(detailRows.Fields("pname").Value)

                If Len(Trim(productName)) > 0 Then
                    ' The finished list is written when the key changes. The last group is written
                    ' after the loop.
                    If currentRowKey <> "" And currentRowKey <> detailRowKey Then
                        SetSaleReportProductDetail(myform, rowIndex, targetCol, currentRowKey, productList)
                        productList = ""
                    End If

                    currentRowKey = detailRowKey
                    If productList = "" Then
                        productList = productName
                    Else
                        productList = productList & "," & productName
                    End If
                End If
            End If

            detailRows.MoveNext()
        End While

        If currentRowKey <> "" And productList <> "" Then
            SetSaleReportProductDetail(myform, rowIndex, targetCol, currentRowKey, productList)
        End If
    End Sub

    ''' <summary>
    ''' Val reads only the leading number, so blank or text cells add 0. Row 0, the header, is never
    ''' summed.
    ''' </summary>
    Private Function SumSaleReportGridColumn(ByVal myform As Object, ByVal colIndex As Integer, ByVal lastDataRow As Integer) As Double
        Dim k As Integer
        Dim total As Double

        If lastDataRow <= 0 Then Return 0

        For k = 1 To lastDataRow
            total = total + Val(myform.MSHFlexGrid1.get_TextMatrix(k, colIndex))
        Next

        Return total
    End Function

    Private Function SumSaleReportGridColumnRange(ByVal myform As Object, ByVal colIndex As Integer, ByVal firstDataRow As Integer, ByVal lastDataRow As Integer) As Double
        Dim k As Integer
        Dim total As Double

        If colIndex < 0 Then Return 0
        ' Start is clamped to row 1 so the header row is never read.
        If firstDataRow < 1 Then firstDataRow = 1
        If lastDataRow < firstDataRow Then Return 0

        For k = firstDataRow To lastDataRow
            total = total + Val(myform.MSHFlexGrid1.get_TextMatrix(k, colIndex))
        Next

        Return total
    End Function

    Private Sub FormatSaleReportGridColumnRange(ByVal myform As Object, ByVal colIndex As Integer, ByVal firstDataRow As Integer, ByVal lastDataRow As Integer)
        Dim k As Integer

        If colIndex < 0 Then Exit Sub
        If firstDataRow < 1 Then firstDataRow = 1
        If lastDataRow < firstDataRow Then Exit Sub

        For k = firstDataRow To lastDataRow
            ' At least one integer digit and two decimals are kept, e.g. 5 becomes "5.00" and .5
            ' becomes "0.50".
            myform.MSHFlexGrid1.set_TextMatrix(k, colIndex, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(k, colIndex)), "########0.00"))
        Next
    End Sub

    ''' <summary>
    ''' qtype 1 selects sales tagged 'S2' and 2 selects transfers out tagged 'S1'. 3 selects both
    ''' through UNION ALL; any other value returns "". The dates go between # delimiters, so they
    ''' must already be text the provider reads as dates.
    ''' </summary>
    Private Function BuildSaleReportTaxDetailQuery(ByVal qtype As Integer, ByVal p_Dt1 As String, ByVal p_Dt2 As String) As String
        Dim detailQuery As String
        Dim saleQuery As String
        Dim transferoutQuery As String

        detailQuery = ""
        saleQuery = ""
        transferoutQuery = ""

        If qtype = 1 Then
            detailQuery = "select sale.invno,sale.csno,sale.seriesname,sale.invdate,'S2' as type1,SALEDETAIL.pno1,SALEDETAIL.amount,SALEDETAIL.discount,SALEDETAIL.taxper,SALEDETAIL.quantity,SALEDETAIL.freequantity,SALEDETAIL.rate,SALEDETAIL.discountper,SALEDETAIL.disfornet,SALEDETAIL.discountrs,SALEDETAIL.orgmrp,SALEDETAIL.mrp,SALEDETAIL.orgrate, PRODUCT.PRODPACK from (saledetail inner join sale on saledetail.invno=sale.invno) inner JOIN PRODUCT ON SALEDETAIL.PNO1=PRODUCT.PNO1 where sale.invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# order by sale.invdate,sale.seriesname,sale.csno,SALEDETAIL.PNO1"
        ElseIf qtype = 2 Then
            detailQuery = "select Transferout.invno,Transferout.csno,Transferout.seriesname,Transferout.invdate,'S1' as type1,TRANSFEROUTDETAIL.pno1,TRANSFEROUTDETAIL.amount,TRANSFEROUTDETAIL.discount,TRANSFEROUTDETAIL.taxper,TRANSFEROUTDETAIL.quantity,TRANSFEROUTDETAIL.freequantity,TRANSFEROUTDETAIL.rate,TRANSFEROUTDETAIL.discountper,TRANSFEROUTDETAIL.disfornet,TRANSFEROUTDETAIL.discountrs,TRANSFEROUTDETAIL.orgmrp,TRANSFEROUTDETAIL.mrp,TRANSFEROUTDETAIL.orgrate,PRODUCT.PRODPACK from (TRANSFEROUTDETAIL inner join TRANSFEROUT on TRANSFEROUTdetail.invno=TRANSFEROUT.invno) inner JOIN PRODUCT ON TRANSFEROUTDETAIL.PNO1=PRODUCT.PNO1 where Transferout.invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# order by Transferout.invdate,Transferout.seriesname,Transferout.csno,TRANSFEROUTDETAIL.PNO1"
        ElseIf qtype = 3 Then
            saleQuery = "select sale.invno,sale.csno,sale.seriesname,sale.invdate,'S2' AS type1,SALEDETAIL.pno1,SALEDETAIL.amount,SALEDETAIL.discount,SALEDETAIL.taxper,SALEDETAIL.quantity,SALEDETAIL.freequantity,SALEDETAIL.rate,SALEDETAIL.discountper,SALEDETAIL.disfornet,SALEDETAIL.discountrs,SALEDETAIL.orgmrp,SALEDETAIL.mrp,SALEDETAIL.orgrate, PRODUCT.PRODPACK from (saledetail inner join sale on saledetail.invno=sale.invno) inner JOIN PRODUCT ON SALEDETAIL.PNO1=PRODUCT.PNO1 where sale.invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# "
            transferoutQuery = "select Transferout.invno,Transferout.csno,Transferout.seriesname,Transferout.invdate,'S1' AS type1,TRANSFEROUTDETAIL.pno1,TRANSFEROUTDETAIL.amount,TRANSFEROUTDETAIL.discount,TRANSFEROUTDETAIL.taxper,TRANSFEROUTDETAIL.quantity,TRANSFEROUTDETAIL.freequantity,TRANSFEROUTDETAIL.rate,TRANSFEROUTDETAIL.discountper,TRANSFEROUTDETAIL.disfornet,TRANSFEROUTDETAIL.discountrs,TRANSFEROUTDETAIL.orgmrp,TRANSFEROUTDETAIL.mrp,TRANSFEROUTDETAIL.orgrate,PRODUCT.PRODPACK from (TRANSFEROUTDETAIL inner join TRANSFEROUT on TRANSFEROUTdetail.invno=TRANSFEROUT.invno) inner JOIN PRODUCT ON TRANSFEROUTDETAIL.PNO1=PRODUCT.PNO1 where Transferout.invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# "
            ' The ORDER BY uses unqualified names because it sorts the whole union.
            detailQuery = saleQuery & "union all " & transferoutQuery & " order by invdate,seriesname,csno,PNO1"
        End If

        Return detailQuery
    End Function

    ''' <summary>
    ''' Names ignore case and are numbered from 0 in order of first appearance, e.g.
    ''' "VAT","vat","CST" gives VAT=0 and CST=1.
    ''' </summary>
    Private Function BuildSaleReportTaxNameIndex(ByVal taxRows As Recordset) As Dictionary(Of String, Integer)
        Dim taxNames As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim currentPosition, index As Integer

        If taxRows Is Nothing Then Return taxNames
        If taxRows.State <> 1 Then Return taxNames
        If taxRows.RecordCount <= 0 Then Return taxNames

        currentPosition = 0
        taxRows.MoveFirst()

        ' After the MoveFirst above, the saved position is always the first record. The cursor
        ' therefore ends there.
        If Not taxRows.BOF And Not taxRows.EOF Then
            currentPosition = taxRows.AbsolutePosition
            taxRows.MoveFirst()
            While Not (taxRows.EOF)
                Dim taxName As String = CStr(taxRows.Fields("taxname").Value)

                If Not taxNames.ContainsKey(taxName) Then
                    taxNames.Add(taxName, index)
                    index = index + 1
                End If

                taxRows.MoveNext()
            End While
        End If

        If currentPosition > 0 Then taxRows.AbsolutePosition = currentPosition
        Return taxNames
    End Function

    ''' <summary>
    ''' Headers are trimmed and compared without case; the first match wins and -1 means none.
    ''' </summary>
    Private Function GetSaleReportGridColumnIndex(ByVal myform As Object, ByVal headerName As String) As Integer
        Dim index As Integer
        Dim currentHeader As String

        For index = 0 To myform.MSHFlexGrid1.get_Cols - 1
            currentHeader = Trim(myform.MSHFlexGrid1.get_TextMatrix(0, index))
            If String.Compare(currentHeader, headerName, True) = 0 Then Return index
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Names are tried in order and only the first one found is moved. True is also returned when
    ''' that column is already in place.
    ''' </summary>
    Private Function MoveSaleReportGridColumnToAny(ByVal myform As Object, ByVal targetPosition As Integer, ByVal ParamArray headerNames() As String) As Boolean
        Dim headerName As String
        Dim sourceIndex As Integer

        For Each headerName In headerNames
            sourceIndex = GetSaleReportGridColumnIndex(myform, headerName)
            If Not sourceIndex < 0 Then
                If Not sourceIndex = targetPosition Then
                    myform.MSHFlexGrid1.set_ColPosition(sourceIndex, targetPosition)
                End If
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub RemoveSaleReportGridColumn(ByVal myform As Object, ByVal headerName As String)
        Dim columnIndex As Integer

        columnIndex = GetSaleReportGridColumnIndex(myform, headerName)
        If columnIndex < 0 Then Exit Sub

        ' The column is moved to the end first, because lowering Cols drops the last column.
        myform.MSHFlexGrid1.set_ColPosition(columnIndex, myform.MSHFlexGrid1.get_Cols - 1)
        myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 1)
    End Sub

End Class
