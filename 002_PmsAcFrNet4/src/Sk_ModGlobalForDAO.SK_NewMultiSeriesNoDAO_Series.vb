Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module Sk_ModGlobalForDAO
	
	Function SK_NewMultiSeriesNoDAO_Series(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database, ByRef P_Date As Object, ByRef Dfd As String, ByRef Fd2 As String, Optional ByRef P_Startno As Integer = 0, Optional ByRef WindowId As String = "") As Object
		' Errors are ignored except while a row is saved; a failed Update jumps to
		' ErrorHandler.
		On Error Resume Next
		
		Dim Sqlstr As String
		Dim ReS As Recordset
		Dim SV As Object
		Dim Rc As Object
		Dim Sno As Object
		Dim CL As Object
		Dim i As Object
		Dim SP As Object
		Dim Sno1 As Object
		Dim FoundFlag As Object
		Dim Ln_Str As Object
		Dim Ln_Pos As Object
		Dim Fd1 As Object
		
		Rc = 0
		CL = ComputerName
		
		' Ln_Str is the Like pattern for this prefix and Ln_Pos is the first character after it,
		' e.g. prefix "AB" gives "AB*" and 3, so Mid("AB17", 3) is "17".
		Ln_Str = LTrim(RTrim(P_Prf)) & "*"
		Ln_Pos = Len(Trim(P_Prf))
		Ln_Pos = Ln_Pos + 1
		
		If LTrim(RTrim(Dfd)) <> "" Then
			If IsDate(P_Date) Then
			End If
		End If
		
		If P_Startno > 0 Then
			ReS = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Ln_Pos & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(Ln_Str, "'", "''") & "'")
			ReS = P_Db.OpenRecordset(Sqlstr)
			
			If ReS.Fields(0).Value <> "" Then SV = ReS.Fields(0).Value Else SV = 0
			ReS.Close()
			
			' The start number is used as is, without adding 1, and only when no number with this
			' prefix exists yet. FoundFlag stays 0 on this path.
			If SV = 0 Then
				SV = P_Startno
				
				Sno = P_Prf & SV
			End If
		End If
		
		If LTrim(RTrim(Sno)) = "" Then
			If P_Prf = "" Then
				Sqlstr = "Select Max(Val(" & Fd & ")) as sv From " & Tbl
				ReS = P_Db.OpenRecordset(Sqlstr)
			Else
				SP = "Select Max(" & Fd & ") as sv From " & Tbl & " Where " & Fd2 & " Like '" & Replace(Ln_Str, "'", "''") & "'"
				ReS = P_Db.OpenRecordset(SP)
			End If
			
			If ReS.Fields(0).Value <> "" Then SV = ReS.Fields(0).Value Else SV = 0
			SV = SV + 1
			ReS.Close()
			
			FoundFlag = 1
			Sno = P_Prf & SV
		End If
		
		' The register key joins table name and number, e.g. "Inv" and "A12" give "InvA12", so
		' equal numbers in different tables do not collide.
		Sno1 = Tbl & Sno
		ReS = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno1, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
		Rc = ReS.RecordCount
		
		If Rc = 0 Then
			ReS.AddNew()
			
			ReS.Fields("Sno").Value = Sno1
			ReS.Fields("No").Value = Sno
			ReS.Fields("Name").Value = Tbl
			ReS.Fields("CL").Value = CL
			
			' If the register has no Date field, the lookup fails silently, Fd1 stays empty, and
			' Date and Time are skipped.
			Fd1 = ""
			Fd1 = ReS.Fields("Date").Name
			If LTrim(RTrim(Fd1)) <> "" Then
				ReS.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
				ReS.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
			End If
			
			ReS.Fields("loggedinuser").Value = LoginOperator
			ReS.Fields("windowid").Value = WindowId
			' The key is checked again just before saving because another workstation may have
			' reserved it since the recordset was opened.
			If Not SK_StrSnoExistDAO(Sno1, "Sno", "XXX", P_Db) Then
				On Error GoTo ErrorHandler
				ReS.Update(1, False)
				SK_NewMultiSeriesNoDAO_Series = Sno
				ReS.Close()
				Exit Function
			Else
				ReS.CancelUpdate(1)
				ReS.Close()
			End If
		Else
			ReS.Close()
		End If
		
RepeatPoint:
		On Error Resume Next
		' With FoundFlag 0, the next number comes from the table's highest value. Otherwise it
		' counts up from SV past keys already in the register.
		If Val(FoundFlag) = 0 Then
			ReS = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Ln_Pos & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(Ln_Str, "'", "''") & "'")
			
			If ReS.Fields(0).Value <> "" Then SV = ReS.Fields(0).Value Else SV = 0
			SV = SV + 1
			If SV = 1 And P_Startno > 0 Then SV = P_Startno
			ReS.Close()
			
			FoundFlag = 1
		Else
			i = 5
			SV = SV + 1
			
			' This loop has no upper limit and stops only at the first free key.
			While Not (i = 0)
				Sno = P_Prf & SV
				Sno1 = Tbl & Sno
				If Not SK_StrSnoExistDAO(Sno1, "Sno", "XXX", P_Db) Then
					i = 0
				Else
					SV = SV + 1
				End If
			End While
		End If
		
		Sno = P_Prf & SV
		Sno1 = Tbl & Sno
		ReS = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno1, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
		Rc = ReS.RecordCount
		
		If Rc = 0 Then
			ReS.AddNew()
			
			ReS.Fields("Sno").Value = Sno1
			ReS.Fields("No").Value = Sno
			ReS.Fields("Name").Value = Tbl
			ReS.Fields("CL").Value = CL
			
			Fd1 = ""
			Fd1 = ReS.Fields("Date").Name
			If LTrim(RTrim(Fd1)) <> "" Then
				ReS.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
				ReS.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
			End If
			
			ReS.Fields("loggedinuser").Value = LoginOperator
			ReS.Fields("windowid").Value = WindowId
			If Not SK_StrSnoExistDAO(Sno1, "Sno", "XXX", P_Db) Then
				On Error GoTo ErrorHandler
				ReS.Update(1, False)
				SK_NewMultiSeriesNoDAO_Series = Sno
				ReS.Close()
				Exit Function
			Else
				ReS.CancelUpdate(1)
				ReS.Close()
				GoTo RepeatPoint
			End If
		Else
			ReS.Close()
			GoTo RepeatPoint
		End If
		
ErrorHandler:
		' Error 3022 is the Jet duplicate-key error, raised when another user saved the same key
		' first.
		If Err.Number = "3022" Then
			ReS.CancelUpdate(1)
			ReS.Close()
			Resume RetryPoint
RetryPoint:
			On Error Resume Next
			
			If Val(FoundFlag) = 0 Then
				ReS = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Ln_Pos & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(Ln_Str, "'", "''") & "'")
				
				If ReS.Fields(0).Value <> "" Then SV = ReS.Fields(0).Value Else SV = 0
				SV = SV + 1
				If SV = 1 And P_Startno > 0 Then SV = P_Startno
				ReS.Close()
				
				FoundFlag = 1
			Else
				i = 5
				
				While Not (i = 0)
					Sno = P_Prf & SV
					Sno1 = Tbl & Sno
					If Not SK_StrSnoExistDAO(Sno1, "Sno", "XXX", P_Db) Then
						i = 0
					Else
						SV = SV + 1
					End If
				End While
			End If
			
			Sno = P_Prf & SV
			Sno1 = Tbl & Sno
			ReS = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno1, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
			Rc = ReS.RecordCount
			
			If Rc = 0 Then
				ReS.AddNew()
				
				ReS.Fields("Sno").Value = Sno1
				ReS.Fields("No").Value = Sno
				ReS.Fields("Name").Value = Tbl
				ReS.Fields("CL").Value = CL
				
				Fd1 = ""
				Fd1 = ReS.Fields("Date").Name
				If LTrim(RTrim(Fd1)) <> "" Then
					ReS.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
					ReS.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
				End If
				
				ReS.Fields("loggedinuser").Value = LoginOperator
				ReS.Fields("windowid").Value = WindowId
				If Not SK_StrSnoExistDAO(Sno1, "Sno", "XXX", P_Db) Then
					On Error GoTo ErrorHandler
					ReS.Update(1, False)
					SK_NewMultiSeriesNoDAO_Series = Sno
					ReS.Close()
					Exit Function
				Else
					ReS.CancelUpdate(1)
					ReS.Close()
					GoTo RepeatPoint
				End If
			Else
				ReS.Close()
				GoTo RepeatPoint
			End If
		End If
		' Any other error means the row was not saved, so the pending row is dropped and the
		' error is passed to the caller.
		ReS.CancelUpdate(1)
		ReS.Close()
		Err.Raise(Err.Number, Err.Source, Err.Description)
		
	End Function
	
End Module
