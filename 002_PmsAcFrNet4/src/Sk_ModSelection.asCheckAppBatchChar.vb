Option Strict Off
Option Explicit On

Imports ADODB
Partial Module Sk_ModSelection
	Public Function asCheckAppBatchChar(ByRef asProductName As String, ByRef asBatchNO As String, Optional ByRef InvType As String = "") As Boolean
		'Inputs      : MyTable328, G_Con
		
		On Error Resume Next
		Dim ds As Object
		Dim sSql As String
		Dim lcheckflag As Boolean
		Dim ln As Object
		Dim Temp As Object
		Dim lstr_Message As String
		
		' Other types, including the empty default, pass unchecked.
		If InvType <> "SALE" And InvType <> "PACKING" Then
			asCheckAppBatchChar = True
			Exit Function
		End If
		
		If Trim(asBatchNO) = "" Then
			asCheckAppBatchChar = True
			Exit Function
		End If
		
		sSql = "select * from parameter2" & " where fieldname1='CHECKAPPCHAR'"
		Dim rs As New ADODB.Recordset
		lcheckflag = True
		rs.Open(sSql, G_Con, 3)
		With rs
			If .RecordCount > 0 Then
				' Off only when the CHECKAPPCHAR row exists with value 0; no row keeps the check
				' on.
				If .Fields("fieldvaLue1").Value = 0 Then
					lcheckflag = False
				End If
			End If
			.Close()
		End With
		
		If lcheckflag Then
			ln = Mid(LTrim(RTrim(asBatchNO)), 1, 1)
			
			' A null marker becomes "", which never matches a non-blank batch's first character.
			If IsDBNull(Mytable328.Fields("appbatchchar").Value) Then
				Temp = ""
			Else
				Temp = CStr(Mytable328.Fields("appbatchchar").Value)
			End If
			
			If ln = Temp Then
				lstr_Message = "Sorry!" & vbCr & "Batch No: " & asBatchNO & " " & "for Product: " & asProductName & " has been purchased from TransferIn." & vbCr & "Do you want to continue with current Batch No?"
				' No is the default button, so Enter rejects the batch.
				ds = MsgBox(lstr_Message, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Batch")
				If ds = MsgBoxResult.No Then
					asCheckAppBatchChar = False
					Exit Function
				End If
			End If
		End If
		
		asCheckAppBatchChar = True
		
	End Function
End Module
