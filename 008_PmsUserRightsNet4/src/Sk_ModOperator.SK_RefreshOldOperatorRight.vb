Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Module Sk_ModOperator
	
	''' <summary>
	''' Copies old rights to a new menu name for one operator and its group. It runs only while the
	''' operator's RightsVerification is False, then sets it True, so each operator is converted
	''' once. The five lists are comma-separated and matched by position L.
	''' </summary>
	Public Function SK_RefreshOldOperatorRight(ByRef P_Operator As Object, ByRef P_Formname As Object, ByRef P_TNewMenuname As Object, ByRef P_TEntryMenu As Object, ByRef P_TModMenu As Object, ByRef P_TDelMenu As Object, ByRef P_TNewMenuPath As Object) As Object
		On Error Resume Next
		On Error Resume Next
		Dim Num As String
		Dim MenuName As String
		Dim RecMenuName As String
		Dim Rightname As String
		Dim Menu_Renamed As String
		Dim EntryMenu As String
		Dim ModMenu As String
		Dim DelMenu As String
		Dim TreeMenuPath As String
		Dim Count As Integer
		Dim L As Integer
		Dim TNewMenuPath As Object
		Dim NewMenu, EntryMnu, ModifyMnu, DeleteMnu, NewMenuPath As Object
		Dim Right As String
		Dim GrpNum As Integer
		Dim GroupCount As Integer
		Dim RS As New ADODB.Recordset
		Dim RS1 As New ADODB.Recordset
		Dim RS2 As New ADODB.Recordset
		
		' Only the current (first) matching operator row is used, even if several rows share the
		' trimmed name.
		RS2.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "' And RightsVerification = False", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
		GroupCount = RS2.RecordCount
		If GroupCount > 0 Then
			' Duplicate rows are removed before copying, so each old right yields at most one copy
			' per matched row.
			SK_DelAllDpluserRights("OperatorGroupRight")
			SK_DelAllDpluserRights("OperatorRight")
			If IsDBNull(RS2.Fields("Sno").Value) Then
				GrpNum = 0
			Else
				GrpNum = RS2.Fields("Sno").Value
			End If
			
			If IsDBNull(RS2.Fields("group").Value) Then
				Num = ""
			Else
				Num = RS2.Fields("group").Value
			End If
			
			NewMenu = ""
			EntryMnu = ""
			ModifyMnu = ""
			DeleteMnu = ""
			' Val("") is 0, so a Null group field queries group Sno 0.
			TNewMenuPath = ""
			NewMenu = VB.Split(P_TNewMenuname, ",")
			EntryMnu = VB.Split(P_TEntryMenu, ",")
			ModifyMnu = VB.Split(P_TModMenu, ",")
			DeleteMnu = VB.Split(P_TDelMenu, ",")
			NewMenuPath = VB.Split(P_TNewMenuPath, ",")
			For L = LBound(NewMenu) To UBound(NewMenu)
				' These are cleared first because, under On Error Resume Next, an index missing
				' from a shorter list leaves the variable empty instead of holding the previous
				' entry's value.
				MenuName = ""
				EntryMenu = ""
				ModMenu = ""
				DelMenu = ""
				TreeMenuPath = ""
				Menu_Renamed = ""
				Count = 0
				' MenuName takes the entry list, EntryMenu the modify list, ModMenu the delete
				' list, and DelMenu the new menu name.
				MenuName = EntryMnu(L)
				EntryMenu = ModifyMnu(L)
				ModMenu = DeleteMnu(L)
				DelMenu = NewMenu(L)
				TreeMenuPath = NewMenuPath(L)
				
				If MenuName <> "" Then
					Menu_Renamed = "'" & Replace(MenuName, "'", "''") & "'"
				End If
				
				If EntryMenu <> "" Then
					If Menu_Renamed = "" Then
						Menu_Renamed = "'" & Replace(EntryMenu, "'", "''") & "'"
					Else
						Menu_Renamed = Menu_Renamed & ",'" & Replace(EntryMenu, "'", "''") & "'"
					End If
				End If
				
				If ModMenu <> "" Then
					If Menu_Renamed = "" Then
						Menu_Renamed = "'" & Replace(ModMenu, "'", "''") & "'"
					Else
						Menu_Renamed = Menu_Renamed & ",'" & Replace(ModMenu, "'", "''") & "'"
					End If
				End If
				
				' Old-style rights rows have a Null Rightname. Group rights are keyed by the group
				' number; operator rights are keyed by the operator's own Sno.
				RS.Open("Select * From OperatorGroupRight Where Sno = (" & Val(Num) & ") And FormName = '" & Replace(P_Formname, "'", "''") & "' And MenuName In (" & Menu_Renamed & ") And Rightname Is Null", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
				Count = RS.RecordCount
				If Count > 0 Then
					' Named rows already under the new menu are deleted first, so the copies below
					' do not stack on earlier ones. This happens only when old rows exist.
					RS1.Open("Delete * From OperatorGroupRight Where Sno = (" & Val(Num) & ") And FormName = '" & Replace(P_Formname, "'", "''") & "' And menuname = '" & Replace(DelMenu, "'", "''") & "' And Rightname Is Not Null", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
					Do While Not RS.EOF
						Rightname = ""
						Right = ""
						If IsDBNull(RS.Fields("MenuName").Value) Then
							RecMenuName = ""
						Else
							RecMenuName = RS.Fields("MenuName").Value
						End If
						
						' The comparison ignores case. If two lists hold the same name, the later
						' check wins. For example, TreeMenuPath "Billing\Bill" with a matching
						' modify name gives Rights "Billing\Bill\Modify" and Rightname "Modify".
						If UCase(RecMenuName) = UCase(MenuName) Then
							Rightname = "Entry"
							Right = TreeMenuPath & "\" & "Entry"
						End If
						
						If UCase(RecMenuName) = UCase(EntryMenu) Then
							Rightname = "Modify"
							Right = TreeMenuPath & "\" & "Modify"
						End If
						
						If UCase(RecMenuName) = UCase(ModMenu) Then
							Rightname = "Delete"
							Right = TreeMenuPath & "\" & "Delete"
						End If
						
						' This is reopened for each source row only so AddNew has a cursor on the
						' table. The filter keeps the fetched set small.
						RS1.Open("Select * From OperatorGroupRight Where FormName = '" & Replace(P_Formname, "'", "''") & "' And menuname = '" & Replace(DelMenu, "'", "''") & "'", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
						RS1.AddNew()
						RS1.Fields("Sno").Value = RS.Fields("Sno").Value
						If Right <> "" Then
							RS1.Fields("Rights").Value = Right
						End If
						If P_Formname <> "" Then
							RS1.Fields("FormName").Value = P_Formname
						End If
						If DelMenu <> "" Then
							RS1.Fields("MenuName").Value = DelMenu
						End If
						If Rightname <> "" Then
							RS1.Fields("Rightname").Value = Rightname
						End If
						RS1.Update()
						If Not RS1 Is Nothing Then RS1.Close()
						RS.MoveNext()
					Loop 
				End If
				If Not RS Is Nothing Then RS.Close()
				
				RS.Open("Select * From OperatorRight Where Sno = (" & Val((GrpNum)) & ") And FormName = '" & Replace(P_Formname, "'", "''") & "' And MenuName In (" & Menu_Renamed & ") And Rightname is Null", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
				Count = RS.RecordCount
				If Count > 0 Then
					RS1.Open("Delete * From OperatorRight Where Sno = (" & Val((GrpNum)) & ") And FormName = '" & Replace(P_Formname, "'", "''") & "' And menuname = '" & Replace(DelMenu, "'", "''") & "' And Rightname is Not Null", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
					Do While Not RS.EOF
						Rightname = ""
						Right = ""
						If IsDBNull(RS.Fields("MenuName").Value) Then
							RecMenuName = ""
						Else
							RecMenuName = RS.Fields("MenuName").Value
						End If
						
						If UCase(RecMenuName) = UCase(MenuName) Then
							Rightname = "Entry"
							Right = TreeMenuPath & "\" & "Entry"
						End If
						
						If UCase(RecMenuName) = UCase(EntryMenu) Then
							Rightname = "Modify"
							Right = TreeMenuPath & "\" & "Modify"
						End If
						
						If UCase(RecMenuName) = UCase(ModMenu) Then
							Rightname = "Delete"
							Right = TreeMenuPath & "\" & "Delete"
						End If
						
						RS1.Open("Select * From OperatorRight Where FormName = '" & Replace(P_Formname, "'", "''") & "' And menuname = '" & Replace(DelMenu, "'", "''") & "'", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
						RS1.AddNew()
						RS1.Fields("Sno").Value = RS.Fields("Sno").Value
						If Right <> "" Then
							RS1.Fields("Rights").Value = Right
						End If
						If P_Formname <> "" Then
							RS1.Fields("FormName").Value = P_Formname
						End If
						If DelMenu <> "" Then
							RS1.Fields("MenuName").Value = DelMenu
						End If
						If Rightname <> "" Then
							RS1.Fields("Rightname").Value = Rightname
						End If
						RS1.Update()
						If Not RS1 Is Nothing Then RS1.Close()
						RS.MoveNext()
					Loop 
				End If
				If Not RS Is Nothing Then RS.Close()
			Next L
			' Once this is True, the Where clause above skips this operator on later calls.
			RS2.Fields("RightsVerification").Value = True
			RS2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
			RS2.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
		End If
		If Not RS2 Is Nothing Then RS2.Close()
		Right = Nothing
		Rightname = Nothing
		RecMenuName = Nothing
		Count = 0
		Menu_Renamed = Nothing
		TreeMenuPath = Nothing
		DelMenu = Nothing
		ModMenu = Nothing
		EntryMenu = Nothing
		MenuName = Nothing
		L = 0
		NewMenuPath = Nothing
		TNewMenuPath = Nothing
		DeleteMnu = Nothing
		ModifyMnu = Nothing
		EntryMnu = Nothing
		NewMenu = Nothing
		Num = Nothing
		GrpNum = 0
		GroupCount = 0
		RS = Nothing
		RS1 = Nothing
		RS2 = Nothing
		Exit Function
	End Function
	
	''' <summary>
	''' P_Type 0 returns 1 if any operator has Autocomplete on. P_Type 1 applies P_val to every
	''' operator, not to one user. Any other value returns 0.
	''' </summary>
	Public Function Sk_Autocomplete(Optional ByRef P_Type As Integer = 0, Optional ByRef P_val As Integer = 0) As Integer
		On Error Resume Next
		Sk_Autocomplete = 0
		Dim RS As New ADODB.Recordset
		Dim CNT As Integer

		If P_Type = 0 Then
			RS.Open("Select * From Operator Where Autocomplete = true", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
			CNT = RS.RecordCount
			If CNT > 0 Then
				Sk_Autocomplete = 1
			Else
				Sk_Autocomplete = 0
			End If
			If Not RS Is Nothing Then RS.Close()
		ElseIf P_Type = 1 Then 
			
			If P_val = 0 Then
				Sk_Autocomplete = 0
			End If
			' All rows are cleared first, so a P_val other than 0 or 1 leaves every operator off
			' and returns 0.
			RS.Open("Update Operator Set Autocomplete = False", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
			If P_val = 1 Then
				Sk_Autocomplete = 1
				RS.Open("Update Operator Set Autocomplete = True", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
			End If
		End If
		
		CNT = 0
		RS = Nothing
	End Function

	''' <summary>
	''' P_Type 0 reads the flag for the trimmed user name and returns 0 if no row matches. P_Type 1
	''' writes P_val for that user only. A P_val other than 0 or 1 changes nothing.
	''' </summary>
	Public Function Sk_SavePassword(ByRef P_Username As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef P_val As Integer = 0) As Integer
		On Error Resume Next
		Dim RS As New ADODB.Recordset
		Dim CNT As Integer
		Dim RetVal As Integer
		RetVal = 0
		If P_Type = 0 Then
			RS.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(P_Username)), "'", "''") & "'", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
			CNT = RS.RecordCount
			If CNT > 0 Then
				If RS.Fields("Savepassword").Value = True Then
					Sk_SavePassword = 1
				Else
					Sk_SavePassword = 0
				End If
			End If
			If Not RS Is Nothing Then RS.Close()
		ElseIf P_Type = 1 Then 
			
			If P_val = 0 Then
				Sk_SavePassword = 0

				RS.Open("Update Operator Set Savepassword = False Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(P_Username)), "'", "''") & "'", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
			End If
			
			If P_val = 1 Then
				Sk_SavePassword = 1

				RS.Open("Update Operator Set Savepassword = True Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(P_Username)), "'", "''") & "'", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
			End If
		End If
		
		CNT = 0
		RetVal = 0
		RS = Nothing
		Exit Function
	End Function
	
	''' <summary>
	''' Rows are sorted on every column so identical rows end up adjacent. The first row of each
	''' identical run is kept and the rest are deleted. For example, two rows of 1, Frm, Menu, Entry
	''' both give the key "1FrmMenuEntry", and the second is deleted.
	''' </summary>
	Public Sub SK_DelAllDpluserRights(ByRef P_Tbl As Object)
		On Error Resume Next
		Dim LastRecord As String
		Dim Rights As String
		Dim RightsFound As String
		Dim R As Integer
		Dim StrRec As String
		Dim C As Integer
		Dim Rs As ADODB.Recordset
		Dim Field1 As String
		Dim RST As String
		Dim N As Integer
		Dim V As String
		Dim RsName As String
		Rs = New ADODB.Recordset
		RsName = "DELDPL" & P_Tbl
		Rs.Open("Select * From " & P_Tbl & "", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
		For N = 0 To Rs.Fields.Count - 1
			If RST = "" Then
				RST = Rs.Fields(N).Name
			Else
				RST = RST & "," & Rs.Fields(N).Name
			End If
		Next N
		If Not Rs Is Nothing Then Rs.Close()
		' RST lists every column name, so the sort covers the whole row.
		Rs.Open("Select * From " & P_Tbl & " Order By " & RST & "", pms.G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
		
		If Val(Rs.RecordCount) > 0 Then
			Do While Not Rs.EOF
				StrRec = ""
				For N = 0 To Rs.Fields.Count - 1
					Field1 = Rs.Fields(N).Name
					' A Null field counts as an empty string in the key.
					If Not IsDBNull(Rs.Fields(Field1).Value) Then
						If CStr(Rs.Fields(Field1).Value) <> "" Then
							V = Rs.Fields(Field1).Value
						Else
							V = ""
						End If
					Else
						V = ""
					End If
					If StrRec = "" Then
						StrRec = V
					Else
						StrRec = StrRec & V
					End If
				Next 
				RightsFound = StrRec
				' UCase makes this match ignore case, but InStr uses a binary compare. A case-only
				' difference is therefore appended to Rights with "$" and kept.
				If UCase(RightsFound) = UCase(LastRecord) Then
					R = InStr(1, Rights, StrRec)
					If Val(R) > 0 Then
						Rs.Delete(ADODB.AffectEnum.adAffectCurrent)
						C = C + 1
					Else
						If Rights = "" Then
							Rights = StrRec
						Else
							Rights = Rights & "$" & StrRec
						End If
					End If
				Else
					Rights = StrRec
				End If
				LastRecord = StrRec
				Rs.MoveNext()
			Loop
		End If
		If Not Rs Is Nothing Then Rs.Close()
		Exit Sub
	End Sub

	''' <summary>
	''' Sets every descendant to nodeChecked; treeNode itself is left unchanged.
	''' </summary>
	Public Sub JK_CheckAllChildNodes(ByVal treeNode As Windows.Forms.TreeNode, ByVal nodeChecked As Boolean)
		Dim node As Windows.Forms.TreeNode
		For Each node In treeNode.Nodes
			node.Checked = nodeChecked
			If node.Nodes.Count > 0 Then
				JK_CheckAllChildNodes(node, nodeChecked)
			End If
		Next node
		node = Nothing
	End Sub

	''' <summary>
	''' Display captions are swapped for form names before comparing, so nodepath must use form
	''' names. The Replace calls are case-sensitive, and "Report  Analysis" must keep its double
	''' space. Every matching node is unchecked, not just the first.
	''' </summary>
	Public Sub JK_GetOperatorRightNode(ByVal treeNode As Windows.Forms.TreeNode, ByVal nodepath As String)
		On Error Resume Next
		Dim node As Windows.Forms.TreeNode
		Dim path As String
		Dim F As Sk_FrmOperatorJK = pms.Sk_FrmOperator
		For Each node In treeNode.Nodes
			path = node.FullPath()
			path = Replace(path, "PMS Entry Section", "MDIForm1")
			path = Replace(path, "Report  Analysis", "Form11")
			path = Replace(path, "Report Additional", "Extra1")
			path = Replace(path, "Management Reports Analysis", "Form111")
			If LTrim(RTrim(nodepath)) = LTrim(RTrim(path)) Then
				node.Checked = False
			End If
			If node.Nodes.Count > 0 Then
				JK_GetOperatorRightNode(node, nodepath)
			End If
		Next node
		F = Nothing
		node = Nothing
		path = Nothing
	End Sub

	''' <summary>
	''' The root captions are swapped for form names before comparing, as the group's rows are
	''' stored, so nodepath must use form names.
	''' </summary>
	Public Sub JK_GetOperatorGroupRightNode(ByVal treeNode As Windows.Forms.TreeNode, ByVal nodepath As String)
		Dim node As Windows.Forms.TreeNode
		Dim path As String
		Dim F As Sk_FrmOperatorJK = pms.Sk_FrmOperator
		For Each node In treeNode.Nodes
			path = Replace(Replace(Replace(Replace(node.FullPath(), "PMS Entry Section", "MDIForm1"), "Report  Analysis", "Form11"), "Report Additional", "Extra1"), "Management Reports Analysis", "Form111")
			If LTrim(RTrim(nodepath)) = LTrim(RTrim(path)) Then
				F.TreeView1.Nodes.Remove(node)
				' Leaving right after Remove avoids continuing to iterate a collection that has
				' just changed. This returns only from the current level of the recursion.
				Exit Sub
			End If
			If node.Nodes.Count > 0 Then
				JK_GetOperatorGroupRightNode(node, nodepath)
			End If
		Next node
		F = Nothing
		node = Nothing
		path = Nothing
	End Sub

End Module
