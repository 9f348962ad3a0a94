Option Strict Off
Option explicit On
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Sk_ModSelection
	'------------------------
	'From Text Fields
	'------------------------
	Public Function KeyValidateCreteria1(ByRef Intkeyvalue As Short) As Short
		On Error Resume Next
		Dim Msg As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789.:" & Chr(Keys.Back) & vbCr
		' InStr returns 0 when the character is absent, and the key code is then set to 0. Only
		' upper-case letters, digits, ".", ":", Backspace and Enter pass; lower case is rejected.
		If InStr(Msg, Chr(Intkeyvalue)) = 0 Then
			Intkeyvalue = 0
		End If
		KeyValidateCreteria1 = Intkeyvalue
	End Function
	
	Public Function Sk_Selectionwindow(ByRef P_Nbox As Control, ByRef P_Sql As Object, ByRef P_Title As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef SendTab As Integer = 0) As Object
		On Error Resume Next
		P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK
		Dim Wc, Wn, RowLim, Rtop, Rleft, Sc, Sr As Object
		Dim SK_Str As Object
		Dim Sk_Trec As ADODB.Recordset
		With P_ModVoucher.SK_FrmSelection
			P_ModVoucher.SK_FrmSelection.Text1.Text = ""
			P_ModVoucher.SK_FrmSelection.Text2.Text = ""
			P_ModVoucher.SK_FrmSelection.Label1.Text = LTrim(RTrim(P_Nbox.Text))
			Dim Sk_Hwd As Integer
			Sk_Hwd = P_Nbox.Handle.ToInt32
			Dim Sk_Rct As RECT
			GetWindowRect(Sk_Hwd, Sk_Rct)
			' GetWindowRect gives screen pixels, so the field's edges are turned into twips to
			' compare with the form size, which is also converted to twips.
			Sr = (Sk_Rct.Top * VB6.TwipsPerPixelY)
			Sc = (Sk_Rct.Left_Renamed * VB6.TwipsPerPixelX)
			Rtop = (Sk_Rct.Bottom * VB6.TwipsPerPixelY)
			Rleft = (Sk_Rct.Right_Renamed * VB6.TwipsPerPixelX)
			Wc = VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width) + Sc
			Wn = VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height) + Sr
			' If the popup would run past the primary screen's right edge, its right edge is lined
			' up with the field's right edge instead.
			If Wc > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
				Sc = Rleft - VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width)
			End If
			' If it would run past the bottom, its bottom edge is lined up with the field's bottom
			' edge instead.
			If Wn > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
				Sr = Rtop - VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height)
			End If
			P_ModVoucher.SK_FrmSelection.Top = VB6.TwipsToPixelsY((Sr))
			P_ModVoucher.SK_FrmSelection.Left = VB6.TwipsToPixelsX((Sc))
			' FixedRows = 1 needs at least one non-fixed row, so a blank data row stays when the
			' query returns nothing.
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.FixedRows = 1
			Sk_Trec = New ADODB.Recordset
			Sk_Trec.Open(P_Sql, P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			SK_Str = Sk_Trec.RecordCount
			' A static cursor gives a real RecordCount, so the grid is bound only when rows exist.
			If SK_Str > 0 Then
				.MSHFlexGrid1.Recordset = Sk_Trec
			End If
			Sk_Trec.Close()
			.MSHFlexGrid1.ColWidth(0) = 3750
			.MSHFlexGrid1.ColAlignmentFixed(0) = 1
			.MSHFlexGrid1.ColAlignment(0) = 1
			' The title replaces the header text in column 0 of row 0.
			.MSHFlexGrid1.TextMatrix(0, 0) = P_Title
			If LTrim(RTrim(P_ModVoucher.SK_FrmSelection.Label1.Text)) <> "" Then
				Sk_Resetgridtext((P_ModVoucher.SK_FrmSelection.MSHFlexGrid1), (P_ModVoucher.SK_FrmSelection.Label1.Text), (0))
			End If
			' The label counts rows beyond 13, so 20 rows shows "7 MORE RECORDS".
			If .MSHFlexGrid1.Rows > 13 Then
				.Label2.Visible = True
				.Label3.Visible = True
				RowLim = .MSHFlexGrid1.Rows - 13
				.Label3.Text = RowLim & " MORE RECORDS"
			End If
			P_ModVoucher.SK_FrmSelection.ShowDialog()
			P_Nbox.Text = .Text1.Text
			' Val gives 0 for empty or non-numeric text, so focus moves on in that case too. With
			' SendTab = 1, "{TAB}" goes to KeyCommon instead of focusing P_Sbox.
			If Val(.Text2.Text) = 0 Then
				If SendTab = 1 Then
					Dim Strparameter As String = "{TAB}"
					KeyCommon(Strparameter)
				Else
					P_Sbox.Focus()
				End If
			End If
			P_ModVoucher.SK_FrmSelection.Close()
			P_ModVoucher.SK_FrmSelection.Dispose()
		End With
	End Function
	
	Public Function Sk_Selectionwindow1(ByRef P_Nbox As Control, ByRef P_Ncombo As System.Windows.Forms.ComboBox, ByRef P_Title As Object, Optional ByRef P_Sbox As Object = Nothing) As Object
		On Error Resume Next
		P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK
		Dim Wc, Wn, WI, Rtop, Rleft, Sc, Sr, Sk_Str As Object
		With P_ModVoucher.SK_FrmSelection
			P_ModVoucher.SK_FrmSelection.Text1.Text = ""
			P_ModVoucher.SK_FrmSelection.Label1.Text = ""
			Dim Sk_Hwd As Integer
			Sk_Hwd = P_Nbox.Handle.ToInt32
			Dim Sk_Rct As RECT
			GetWindowRect(Sk_Hwd, Sk_Rct)
			Sr = (Sk_Rct.Top * VB6.TwipsPerPixelY)
			Sc = (Sk_Rct.Left_Renamed * VB6.TwipsPerPixelX)
			Rtop = (Sk_Rct.Bottom * VB6.TwipsPerPixelY)
			Rleft = (Sk_Rct.Right_Renamed * VB6.TwipsPerPixelX)
			Wc = VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width) + Sc
			Wn = VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height) + Sr
			If Wc > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
				Sc = Rleft - VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width)
			End If
			If Wn > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
				Sr = Rtop - VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height)
			End If
			P_ModVoucher.SK_FrmSelection.Top = VB6.TwipsToPixelsY((Sr))
			P_ModVoucher.SK_FrmSelection.Left = VB6.TwipsToPixelsX((Sc))
			.MSHFlexGrid1.Rows = 1
			' Row 0 is the header, and each item goes into the index equal to the old row count.
			For WI = 0 To P_Ncombo.Items.Count - 1
				Sk_Str = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = Sk_Str + 1
				.MSHFlexGrid1.TextMatrix(Sk_Str, 0) = VB6.GetItemString(P_Ncombo, WI)
			Next
			.MSHFlexGrid1.FixedRows = 1
			.MSHFlexGrid1.ColWidth(0) = 3750
			.MSHFlexGrid1.ColAlignmentFixed(0) = 1
			.MSHFlexGrid1.ColAlignment(0) = 1
			.MSHFlexGrid1.TextMatrix(0, 0) = P_Title
			' Row and Col are set first so Sort = 1 sorts column 0 ascending; the fixed header row
			' stays in place.
			.MSHFlexGrid1.Row = 1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.Sort = 1
			.MSHFlexGrid1.Row = 1
			' The first data row is highlighted in green.
			.MSHFlexGrid1.CellBackColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 255, 0))
			If .MSHFlexGrid1.Rows > 13 Then
				.Label2.Visible = True
				.Label3.Visible = True
				Sk_Str = .MSHFlexGrid1.Rows - 13
				.Label3.Text = Sk_Str & " MORE RECORDS"
			End If
			P_ModVoucher.SK_FrmSelection.ShowDialog()
			P_Nbox.Text = .Text1.Text
			P_ModVoucher.SK_FrmSelection.Close()
			P_ModVoucher.SK_FrmSelection.Dispose()
		End With
	End Function
	
	Public Function Sk_SelectionwindowTx(ByRef P_Nbox As Control, ByRef P_STx As Object, ByRef P_Title As Object, ByRef P_Sbox As Control) As Object
		On Error Resume Next
		P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK
		Dim Wc, Wn, Rtop, Rleft, Sc, Sr As Object
		Dim SK_Str As Object
		With P_ModVoucher.SK_FrmSelection
			P_ModVoucher.SK_FrmSelection.Text1.Text = ""
			P_ModVoucher.SK_FrmSelection.Text2.Text = ""
			P_ModVoucher.SK_FrmSelection.Label1.Text = LTrim(RTrim(P_Nbox.Text))
			Dim Sk_Hwd As Integer
			Sk_Hwd = P_Nbox.Handle.ToInt32
			Dim Sk_Rct As RECT
			GetWindowRect(Sk_Hwd, Sk_Rct)
			Sr = (Sk_Rct.Top * VB6.TwipsPerPixelY)
			Sc = (Sk_Rct.Left_Renamed * VB6.TwipsPerPixelX)
			Rtop = (Sk_Rct.Bottom * VB6.TwipsPerPixelY)
			Rleft = (Sk_Rct.Right_Renamed * VB6.TwipsPerPixelX)
			Wc = VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width) + Sc
			Wn = VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height) + Sr
			If Wc > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
				Sc = Rleft - VB6.PixelsToTwipsX(P_ModVoucher.SK_FrmSelection.Width)
			End If
			If Wn > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
				Sr = Rtop - VB6.PixelsToTwipsY(P_ModVoucher.SK_FrmSelection.Height)
			End If
			P_ModVoucher.SK_FrmSelection.Top = VB6.TwipsToPixelsY((Sr))
			P_ModVoucher.SK_FrmSelection.Left = VB6.TwipsToPixelsX((Sc))
			.MSHFlexGrid1.Rows = 1
			.MSHFlexGrid1.ColWidth(0) = 3750
			.MSHFlexGrid1.ColAlignmentFixed(0) = 1
			.MSHFlexGrid1.ColAlignment(0) = 1
			.MSHFlexGrid1.TextMatrix(0, 0) = P_Title
			Dim P_VouStr As Object
			P_VouStr = LTrim(RTrim(CStr(P_STx)))
			Dim L_Len, L_I, L_St As Object
			L_Len = Len(Trim(P_VouStr))
			Dim Txt_Col_Bat As Object
			' The text is split on commas, one trimmed row per segment, so "A, B,C" gives "A", "B"
			' and "C". Txt_Col_Bat is cleared after each row, so when no comma remains the rest is
			' added whole and the loop ends.
			While (Not (L_Len = 0))
				For L_I = 1 To L_Len Step 1
					L_St = Mid(P_VouStr, L_I, 1)
					If L_St = "," Then
						Txt_Col_Bat = Left(P_VouStr, L_I - 1)
						P_VouStr = Right(P_VouStr, (L_Len - L_I))
						Exit For
					End If
				Next 
				If LTrim(RTrim(Txt_Col_Bat)) <> "" Then
					SK_Str = .MSHFlexGrid1.Rows
					.MSHFlexGrid1.Rows = SK_Str + 1
					.MSHFlexGrid1.TextMatrix(SK_Str, 0) = LTrim(RTrim(Txt_Col_Bat))
					Txt_Col_Bat = ""
				ElseIf L_I > L_Len Then
					SK_Str = .MSHFlexGrid1.Rows
					.MSHFlexGrid1.Rows = SK_Str + 1
					.MSHFlexGrid1.TextMatrix(SK_Str, 0) = LTrim(RTrim(P_VouStr))
					P_VouStr = ""
					Txt_Col_Bat = ""
				End If
				P_VouStr = LTrim(RTrim(P_VouStr))
				L_Len = Len(Trim(P_VouStr))
			End While
			' With no segments, a blank row is added so FixedRows = 1 can be set.
			If (.MSHFlexGrid1.Rows > 1) Then
				.MSHFlexGrid1.FixedRows = 1
			Else
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				.MSHFlexGrid1.FixedRows = 1
			End If
			If LTrim(RTrim(P_ModVoucher.SK_FrmSelection.Label1.Text)) <> "" Then
				Sk_Resetgridtext((P_ModVoucher.SK_FrmSelection.MSHFlexGrid1), (P_ModVoucher.SK_FrmSelection.Label1.Text), (0))
			End If
			If .MSHFlexGrid1.Rows > 13 Then
				.Label2.Visible = True
				.Label3.Visible = True
				SK_Str = .MSHFlexGrid1.Rows - 13
				.Label3.Text = SK_Str & " MORE RECORDS"
			End If
			P_ModVoucher.SK_FrmSelection.ShowDialog()
			P_Nbox.Text = .Text1.Text
			If Val(.Text2.Text) = 0 Then
				P_Sbox.Focus()
			End If
			P_ModVoucher.SK_FrmSelection.Close()
			P_ModVoucher.SK_FrmSelection.Dispose()
		End With
	End Function
End Module
