Option Strict Off
Option Explicit On

Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModSelection

	''' <summary>
	''' Jumps to the first row whose text in the current column starts with P_Lbl.Text. On first use
	''' for P_Col it sorts the grid and records where each first letter begins.
	''' </summary>
	Public Function SK_ResetgridtextProdSelWnd(ByRef Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Col As Object, ByRef P_Lbl2 As System.Windows.Forms.Label) As Object
		On Error Resume Next
		
		Dim K As Object
		Dim j As Object
		Dim TR As Object
		Dim Ts As Object
		Dim f As Object
		Dim F1 As Object
		Dim I As Object
		Dim r As Object
		Dim vLen As Object
		Dim COL As Object
		Dim Frow As Object
		Dim vFind As Object
		Dim vPrevFst As Object
		Dim vPrevFstIdx As Object
		Dim pvFind As Object
		Dim VTOP As Object
		Dim vFstRow As Object
		Dim MX As Object
		
		f = P_Lbl.Text
		If f <> "" Then
			I = Tgt.Rows
			COL = Tgt.Col
			' A ColData of 0 marks P_Col as not yet sorted. Setting it to 10 later makes repeat
			' calls skip the sort and the index rebuild.
			If Val(Tgt.get_ColData(P_Col)) = 0 Then
				Tgt.Sort = CShort(0)
				Tgt.Refresh()
				Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
				' The sort type follows the current cell: 1 if its trimmed text is numeric,
				' otherwise 5.
				If IsNumeric(LTrim(RTrim(Tgt.Text))) Then
					Tgt.Sort = CShort(1)
					Tgt.Refresh()
				Else
					Tgt.Sort = CShort(5)
					Tgt.Refresh()
				End If
				For r = 0 To Tgt.Cols - 1
					' Clears the sorted marker on the other columns below 13, so switching columns
					' triggers a fresh sort.
					If r <> P_Col And r < 13 Then Tgt.set_ColData(r, False)
				Next 
				' Example: rows "Apple", "Avocado", "Banana" give P_Lbl2.Text "A[::]B" and
				' P_Lbl2.Tag "1[::]3". The two lists must stay the same length, because the search
				' pairs them by index.
				For Frow = 1 To Tgt.Rows - 1
					F1 = Left(Tgt.get_TextMatrix(Frow, COL), 1)
					If F1 <> K Then
						
						If vPrevFst = "" Then
							vPrevFst = F1
						Else
							vPrevFst = vPrevFst & "[::]" & F1
						End If
						
						If vPrevFstIdx = "" Then
							vPrevFstIdx = Frow
						Else
							vPrevFstIdx = vPrevFstIdx & "[::]" & Frow
						End If
					End If
					K = Left(Tgt.get_TextMatrix(Frow, COL), 1)
				Next 
				P_Lbl2.Text = vPrevFst
				P_Lbl2.Tag = vPrevFstIdx
				If P_Col < 13 Then Tgt.set_ColData(P_Col, 10)
			Else
				Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			End If
			I = Tgt.Rows
			COL = Tgt.Col
			' An empty P_Lbl.Tag starts the search at the indexed row for the typed first letter.
			' Otherwise the search continues from the current row.
			If P_Lbl.Tag = "" Then
				If LTrim(RTrim(P_Lbl2.Text)) <> "" Then
					vFind = Split(P_Lbl2.Text, "[::]")
					pvFind = Split(P_Lbl2.Tag, "[::]")
					For Frow = LBound(vFind) To UBound(vFind)
						Ts = Left(f, 1)
						VTOP = vFind(Frow)
						If UCase(Ts) = UCase(VTOP) Then
							vFstRow = pvFind(Frow)
							Exit For
						End If
					Next 
				Else
					vFstRow = 1
				End If
				' If no indexed letter matches, the scan starts at row 1.
				If Val(vFstRow) = 0 Then
					vFstRow = 1
				End If
			Else
				vFstRow = Tgt.Row
			End If
			' The prefix match ignores case. The first hit is scrolled to the top and painted
			' green. With no hit, the row and colour stay unchanged.
			For r = vFstRow To I - 1
				vLen = Len(Trim(f))
				K = Tgt.get_TextMatrix(r, COL)
				j = Trim(f)
				TR = Left(K, vLen)
				If UCase(j) = UCase(TR) Then
					Tgt.TopRow = r
					Tgt.Row = r
					Tgt.Col = COL
					Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
					Exit Function
				End If
			Next 
			Exit Function
		End If
		' Empty search text resets to row 1, sorting first if the column is not yet marked.
		Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
		If Val(Tgt.get_ColData(P_Col)) = 0 Then
			Tgt.Sort = CShort(0)
			Tgt.Refresh()
			Tgt.Sort = CShort(1)
			Tgt.Refresh()
			Tgt.set_ColData(P_Col, 10)
			P_Lbl2.Text = ""
			P_Lbl2.Tag = ""
		End If
		Tgt.TopRow = 1
		Tgt.Row = 1
		Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
	End Function
	
	Public Function Sk_MultiColCRSQLValue(ByRef P_CRSQL As Object, ByRef P_CRVALUE As Object) As Object
		On Error Resume Next
		
		Dim I As Object
		Dim C As Object
		Dim J As Object
		Dim F As Object
		Dim V1 As Object
		
		Dim r As New Recordset
		Dim vCmd As New ADODB.Command
		Dim vSql As String
		Dim vVal As String
		Dim vCnt As Integer
		Dim P As Integer
		
		vSql = "" & P_CRSQL
		vVal = "" & P_CRVALUE
		' The placeholders are counted before replacement, since both the quoted and bare forms
		' contain the token. Example: two occurrences give two parameters, each bound to the same
		' value.
		vCnt = (Len(vSql) - Len(Replace(vSql, "SP_CRVALUE", ""))) \ Len("SP_CRVALUE")
		' The quoted form is replaced first so no quotes are left around the "?".
		vSql = Replace(vSql, "'SP_CRVALUE'", "?")
		vSql = Replace(vSql, "SP_CRVALUE", "?")
		vCmd.ActiveConnection = G_Con
		vCmd.CommandText = vSql
		For P = 1 To vCnt
			' The size is at least 1 so an empty value can still be bound.
			vCmd.Parameters.Append(vCmd.CreateParameter("", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(Len(vVal), 1), vVal))
		Next 
		r.Open(vCmd, , CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
		
		I = r.RecordCount
		If I > 0 Then
			' Only the first record is read, and field 0 is skipped. Output looks like "Name : X
			' City : Y", or empty when there are no rows.
			For C = 1 To r.Fields.Count - 1
				J = r.Fields(C).Name
				F = r.Fields(C).Value
				If V1 = "" Then
					V1 = J & " : " & F
				Else
					V1 = V1 & "   " & J & " : " & F
				End If
			Next 
		End If
		r.Close()
		Sk_MultiColCRSQLValue = V1
	End Function
	
	Public Function Sk_ResetMultiColMultiSelectionWnd(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Sql As Object, ByRef P_IMG As System.Windows.Forms.PictureBox) As Object
		On Error Resume Next
		
		Dim G_Res As Object
		Dim R As Object
		Dim J As Object
		Dim Tcnt As Object
		Dim K As Object
		Dim COL As Object
		Dim INTNO As Object
		Dim R1 As Object
		Dim R2 As Object
		Dim colColName() As Object
		Dim colColWidth() As Object
		Dim colColAlign() As Object
		Dim colColFlx() As Object
		
		If KeyCode = System.Windows.Forms.Keys.F2 Then
			Dim vRec As New Recordset
			Tcnt = 0
			
			COL = P_Tgt.Col
			' Acts only on F2 with Shift value 4 and a non-blank query.
			If Shift = 4 Then
				If LTrim(RTrim(P_Sql)) <> "" Then
					INTNO = P_Tgt.Cols - 1
					ReDim colColName(INTNO)
					ReDim colColWidth(INTNO)
					ReDim colColAlign(INTNO)
					ReDim colColFlx(INTNO)
					' Header captions, widths and alignments are saved because binding the
					' recordset replaces them.
					For K = 0 To P_Tgt.Cols - 1
						colColName(K) = P_Tgt.get_TextMatrix(0, K)
						colColWidth(K) = P_Tgt.get_ColWidth(K)
						colColAlign(K) = P_Tgt.get_ColAlignment(K)
						colColFlx(K) = P_Tgt.get_ColAlignmentFixed(K)
					Next 
					P_Tgt.Clear()
					P_Tgt.Rows = 2
					P_Tgt.FixedRows = 1
					P_Tgt.FixedCols = 2
					
					vRec.Open(P_Sql, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
					If vRec.EOF = False Then
						P_Tgt.Recordset = vRec
						G_Res = 5
						
					End If
					For K = 0 To P_Tgt.Cols - 1
						P_Tgt.set_TextMatrix(0, K, colColName(K))
						P_Tgt.set_ColWidth(K, colColWidth(K))
						P_Tgt.set_ColAlignment(K, colColAlign(K))
						P_Tgt.set_ColAlignmentFixed(K, colColFlx(K))
					Next 
					' Repeat fill puts the picture in every column-0 cell and sets every column-1
					' cell to 0. Single fill is restored afterwards so later cell changes affect
					' one cell only.
					P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
					P_Tgt.Row = 1
					P_Tgt.Col = 0
					P_Tgt.RowSel = P_Tgt.Rows - 1
					P_Tgt.ColSel = 0
					P_Tgt.CellPicture = P_IMG.Image
					P_Tgt.CellPictureAlignment = CShort(4)
					P_Tgt.CellBackColor = P_Tgt.BackColorFixed
					P_Tgt.Row = 1
					P_Tgt.Col = 1
					P_Tgt.RowSel = P_Tgt.Rows - 1
					P_Tgt.ColSel = 1
					P_Tgt.Text = 0
					P_Tgt.Row = 1
					P_Tgt.Col = 2
					P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
					P_Tgt.set_ColWidth(0, 300)
					P_Tgt.set_ColAlignmentFixed(0, CShort(4))
					P_Tgt.set_ColAlignment(0, CShort(1))
					' A width of 1 keeps column 1 in the grid while hiding it.
					P_Tgt.set_ColWidth(1, 1)
					P_Tgt.Col = COL
					P_Tgt.Row = 1
					P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
					P_Tgt.Focus()
				End If
			End If
		End If

		
	End Function
	
	Public Function JK_Selectionwindow(ByRef P_Nbox As System.Windows.Forms.Control, ByRef P_Sql As Object, ByRef P_Title As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_MasterForm As Object = Nothing) As Object
		On Error Resume Next
		
		Dim I As Object
		Dim Tcnt As Object
		Dim Pt As Object
		Dim PL As Object
		Dim Pr As Object
		Dim PB As Object
		Dim vTw As Object
		Dim vTh As Object
		
		Dim r As New Recordset
		Dim aRect As RECT
		SK_FrmSelection = New SK_FrmSelectionJK
		With SK_FrmSelection
			Dim k As Object
			k = P_MasterForm
			SK_FrmSelection.Text1.Text = ""
			SK_FrmSelection.Text2.Text = ""
			SK_FrmSelection.Label1.Text = LTrim(RTrim(P_Nbox.Text))
			SK_FrmSelection.MSHFlexGrid1.Tag = P_Sql
			GetWindowRect(P_Nbox.Handle.ToInt32, aRect)
			' Places the list at the input box's top-left. If it would overflow the screen, it is
			' aligned to the box's right or bottom edge instead.
			Pt = aRect.Top * VB6.TwipsPerPixelY
			PL = aRect.Left_Renamed * VB6.TwipsPerPixelX
			PB = aRect.bottom * VB6.TwipsPerPixelY
			Pr = aRect.Right_Renamed * VB6.TwipsPerPixelX
			vTw = PL + VB6.PixelsToTwipsX(SK_FrmSelection.Width)
			vTh = Pt + VB6.PixelsToTwipsY(SK_FrmSelection.Height)
			If vTw > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
				PL = Pr - VB6.PixelsToTwipsX(SK_FrmSelection.Width)
			End If
			If vTh > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
				Pt = PB - VB6.PixelsToTwipsY(SK_FrmSelection.Height)
			End If
			SK_FrmSelection.Top = VB6.TwipsToPixelsY(Pt)
			SK_FrmSelection.Left = VB6.TwipsToPixelsX(PL)
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.FixedRows = 1
			r.Open(P_Sql, P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
			If r.EOF = False Then
				.MSHFlexGrid1.Recordset = r
			End If
			r.Close()
			.MSHFlexGrid1.set_ColWidth(0, 3750)
			.MSHFlexGrid1.set_ColAlignmentFixed(0, CShort(1))
			.MSHFlexGrid1.set_ColAlignment(0, CShort(1))
			.MSHFlexGrid1.set_TextMatrix(0, 0, P_Title)
			
			If LTrim(RTrim(P_ModVoucher.SK_FrmSelection.Label1.Text)) <> "" Then
				Call SK_Resetgridtext(P_ModVoucher.SK_FrmSelection.MSHFlexGrid1, P_ModVoucher.SK_FrmSelection.Label1.Text, 0)
			End If
			If .MSHFlexGrid1.Rows > 13 Then
				.Label2.Visible = True
				.Label3.Visible = True
				' Example: 20 grid rows show "7 MORE RECORDS".
				Tcnt = .MSHFlexGrid1.Rows - 13
				.Label3.Text = Tcnt & " MORE RECORDS"
			End If
			JK_Selectionwindow = 0
			
			P_ModVoucher.SK_FrmSelection.ShowDialog()
			
			' A zero in Text2 means a value was chosen. It is copied into P_Nbox and 0 is
			' returned. Otherwise the function returns 1.
			If Val(.Text2.Text) = 0 Then
				P_Nbox.Text = .Text1.Text
				P_Sbox.Focus()
			Else
				JK_Selectionwindow = 1
			End If
			P_ModVoucher.SK_FrmSelection.Close()
			P_ModVoucher.SK_FrmSelection.Dispose()
		End With    'Sk_FrmSelection
	End Function
End Module
