Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
	
	Function asFieldExists(ByVal tableName As String, ByVal fieldName As String) As Boolean
		On Error GoTo ErrorHandler
		Dim fields As Short
		Dim tdf As TableDef
		
		tdf = DAODBEngine.Workspaces(0).Databases(0).TableDefs(tableName)
		tdf.Fields.Refresh()
		
		fields = Len(tdf.Fields(fieldName).Name)
		If fields > 0 Then
			asFieldExists = True
		End If
		tdf = Nothing
		Exit Function
		
ErrorHandler: 
		' DAO error 3265 means the table or field was not found; any error returns False.
		If Err.Number = 3265 Then
			Err.Clear()
		End If
		asFieldExists = False
		Exit Function
	End Function
	
	Function asCountChar(ByRef txtValue As String, ByRef CharToCheck As String) As Short
		Dim cnt As Object
		Dim str As Short
		Dim i As Object
		Dim counter As Short
		
		counter = 0
		For i = 0 To Len(txtValue) - 1
			' Mid is 1-based, hence i + 1.
			If Mid(txtValue, i + 1, 1) = CharToCheck Then
				counter = counter + 1
			End If
		Next i
		
		asCountChar = counter
		
	End Function

    Function asCountValidRowForInvoice(ByRef grid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Short
        Dim cnt As Short
        Dim r As Short
        cnt = 0
        For r = 0 To grid.Rows - 1
            If Trim(grid.get_TextMatrix(r, 0)) <> "" Then
                cnt = cnt + 1
            End If
        Next r
        asCountValidRowForInvoice = cnt
    End Function

    Function asSumColumnValueForInvoice(ByRef grid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef col As Short) As Double
        Dim cnt As Double
        Dim r As Short
        cnt = 0
        For r = 0 To grid.Rows - 1
            ' Rows with a blank first column are skipped, and Val turns non-numeric text into 0,
            ' so "12.50" and "abc" sum to 12.5.
            If Trim(grid.get_TextMatrix(r, 0)) <> "" Then
                cnt = cnt + Val(grid.get_TextMatrix(r, col))
            End If
        Next r
        asSumColumnValueForInvoice = cnt
    End Function

    'returns printname of batch'
    Function batchName() As Object
        Dim str As String

        On Error Resume Next

        If IsDBNull(Mytable328.Fields("batchprintname").Value) Then
            batchName = "BATCH"
            Exit Function
        End If
        batchName = Mytable328.Fields("batchprintname").Value

    End Function


    ''' <summary>
    ''' Can be rerun: all receipts tagged fromwhere=1 are removed, then one receipt is rebuilt for
    ''' each cash sale (invoicetype=1).
    ''' </summary>
    Public Sub asCreateMoneyRecieptForSaleCashInvoice()
        Dim str As String
        Dim mno As String
        Dim rawNum As String
        Dim serial As Double
        Dim Mytable As Microsoft.Office.Interop.Access.Dao.Recordset
        '----run append query
        str = ""
        mno = ""
        serial = 0
        rawNum = "1"
        '------reset data to copy again

        str = "Delete from adjustvalue where fromno in (select mno from [money] where fromwhere=1) and totype='Distribution'"
        ' Child rows must be deleted before [money], because these deletes find their rows through
        ' the [money] records with fromwhere=1.
        Db.Execute(str)
        str = "delete from moneydetail where mno in (select mno from [money] where fromwhere=1)"
        Db.Execute(str)
        str = "delete from [money] where fromwhere=1"
        Db.Execute(str)

        '-------------loop through sale invoices and create receipt and adjustvalues
        str = "select invno, invdate,gross,pcode from sale where invoicetype=1"
        Mytable = Db.OpenRecordset(str, RecordsetTypeEnum.dbOpenDynaset)
        While Mytable.EOF = False
            '-------------create miney receipt
            mno = SK_NewMultiIntSNo("Mno", "[money]", G_Con, Nothing, "")
            ' Jet reads #...# date literals as month/day/year, so dates are formatted MM/dd/yyyy
            ' whatever the locale. fromWhere=1 tags the receipt so the next run deletes it, and
            ' noofitem=2 matches the debit and credit rows added below.
            str = "Insert into [money] (mno, mdate, mop, narration,noofitem,fromWhere)values('" & mno & "',#" & VB6.Format(Mytable.Fields("invdate").Value, "MM\/dd\/yyyy") & "#," & "'C','SALE INVNO=" & Replace(Mytable.Fields("INVNO").Value & "", "'", "''") & "',2,1)"
            Db.Execute(str)
            'debit
            str = "Insert into moneydetail (mno, mdate,acctype,pcode,dramount,cramount )values('" & mno & "',#" & VB6.Format(Mytable.Fields("invdate").Value, "MM\/dd\/yyyy") & "#,'Dr',1," & VB6.Format(Mytable.Fields("gross").Value, "#######0.00") & ",0)"
            Db.Execute(str)
            'credit
            str = "Insert into moneydetail (mno, mdate,acctype,pcode,dramount,cramount )values('" & mno & "',#" & VB6.Format(Mytable.Fields("invdate").Value, "MM\/dd\/yyyy") & "#,'Cr'," & Trim(Mytable.Fields("pcode").Value) & ",0," & VB6.Format(Mytable.Fields("gross").Value, "#######0.00") & ")"
            Db.Execute(str)

            'create adjust value
            str = "insert into adjustvalue(fromno,tono,amount,[type],totype)values('" & mno & "','" & Replace(Mytable.Fields("invno").Value & "", "'", "''") & "'," & VB6.Format(Mytable.Fields("gross").Value, "#######0.00") & ",15,'Distribution')"
            Db.Execute(str)
            'update sale
            str = "update sale set paid=gross where invno='" & Replace(Mytable.Fields("invno").Value & "", "'", "''") & "'"
            Db.Execute(str)
            str = "delete from xxx where sno='[money]" & mno & "'"
            Db.Execute(str)
            Mytable.MoveNext()
        End While
        Mytable.Close()

    End Sub

End Module
