Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Partial Module Sk_ModSelection
	'List window with text
	Public Function Sk_MListWindow(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Fld As Object, ByRef P_Tbl As Object, ByRef P_Con As ADODB.Connection, Optional ByRef KeyCode As Short = Nothing, Optional ByRef P_Type As Integer = Nothing) As Object
		On Error Resume Next
		
		Dim Itxt, RNo, Top_Renamed, Left_Renamed, W1, W2 As Object
		Dim CR As Object
		Dim Nfl, Ncnt As Object
		Dim Rs As New ADODB.Recordset
		Dim PrInitial, PrFind As Object
		Dim WinRect As Module2.RECT
		Dim WinRect2 As Module2.RECT
		Dim V, HW, FW, FH, H, LO, Hwnd, WinLongIndex As Object
		
		PrInitial = 0
		' Tag "20" marks the list as open. While it is set, keys go to list navigation below, and
		' no new lookup runs.
		If P_Nbox.Tag <> "20" Then
			If LTrim(RTrim(P_Nbox.Text)) <> "" Then
				
				' Single quotes are doubled so the typed text stays one SQL string literal. Both
				' sides are trimmed before comparing.
				Rs.Open("Select * From " & P_Tbl & " Where Ltrim(Rtrim(" & P_Fld & ")) = '" & Replace(LTrim(RTrim(P_Nbox.Text)), "'", "''") & "'", P_Con, CursorTypeEnum.adOpenStatic)
				Ncnt = Rs.RecordCount
				Rs.Close()
				
				' The list opens only when no row matches the typed text exactly.
				If Ncnt = 0 Then
					Rs.Open("Select Count(" & P_Fld & ") As Nfl From " & P_Tbl & "", P_Con, CursorTypeEnum.adOpenDynamic)
					If Rs.Fields("Nfl").Value <> "" Then
						Nfl = Rs.Fields("Nfl").Value
					Else
						Nfl = 0
					End If
					Rs.Close()
					
					If (Val(Nfl) > 0) Then
						CR.MSHFlexGrid1.Rows = 1
						If P_Type = 1 Then
							Rs.Open("Select " & P_Fld & " As Pn From " & P_Tbl & " Where Autocomplete = True Order By " & P_Fld & "", P_Con, CursorTypeEnum.adOpenDynamic)
						Else
							Rs.Open("Select " & P_Fld & " As Pn From " & P_Tbl & " Order By " & P_Fld & "", P_Con, CursorTypeEnum.adOpenDynamic)
						End If
						If Not Rs.EOF Then CR.MSHFlexGrid1.Recordset = Rs
						Rs.Close()
						
						GetWindowRect(P_Nbox.Handle.ToInt32, WinRect)
						GetWindowRect(P_Nbox.FindForm.Handle.ToInt32, WinRect2)
						
						' Position is relative to the form. Example: box bottom 300 and form top
						' 100 give 180 pixels.
						H = WinRect.bottom - WinRect2.Top - 20
						LO = WinRect.Left_Renamed - WinRect2.Left_Renamed - 5
						
						' At 15 twips per pixel, 3000 twips gives a grid 200 pixels wide.
						FW = 3000 / VB6.TwipsPerPixelX
						FH = 2950 / VB6.TwipsPerPixelX
						
						Left_Renamed = LO * VB6.TwipsPerPixelX
						W1 = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - 3100
						HW = H * VB6.TwipsPerPixelX
						W2 = VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - 2950
						
						' If the list would run past the right screen edge, shift it left by about
						' its own width.
						If ((Val(Left_Renamed) > Val(W1))) Then
							LO = (Val(Left_Renamed) - (3100 - 50)) / VB6.TwipsPerPixelX
						End If
						
						If ((Val(HW) > Val(W2))) Then
							H = (Val(HW) - 2950) / VB6.TwipsPerPixelX
						End If
						
						CR.MSHFlexGrid1.ColWidth(0) = 2950
						CR.MSHFlexGrid1.ColAlignment(0) = 1
						
						SetWindowLong(CR.hwnd, WinLongIndex, Hwnd)
						SetParent(CR.hwnd, P_Nbox.FindForm().Handle.ToInt32)
						SetWindowPos(CR.hwnd, 0, LO, H, FW, FH, V)
						
						Call Module2.SK_Resetgridtext(CR.MSHFlexGrid1, P_Nbox.Text, 0)
						CR.Label1.text = P_Nbox.Name
						CR.Show()
						
						P_Nbox.Focus()
						' Set after Show so the next key goes to navigation rather than a new
						' lookup.
						P_Nbox.Tag = "20"
						Itxt = Len(P_Nbox.Text)
						P_Nbox.SelectionStart = Itxt + 1
						
					End If
				End If
				
			End If
			
			Sk_MListWindow = KeyCode
			Exit Function
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Enter Then
			CR.Timer1.Enabled = False
			Top_Renamed = CR.MSHFlexGrid1.Row
			P_Nbox.Tag = ""
			RNo = CR.MSHFlexGrid1.TextMatrix(Top_Renamed, 0)
			CR.close()
			P_Nbox.Text = RNo
			Itxt = Len(P_Nbox.Text)
			P_Nbox.SelectionStart = Itxt + 1
			
		ElseIf KeyCode = System.Windows.Forms.Keys.Space Then 
			CR.Timer1.Enabled = False
			Top_Renamed = CR.MSHFlexGrid1.Row
			P_Nbox.Tag = ""
			RNo = CR.MSHFlexGrid1.TextMatrix(Top_Renamed, 0)
			CR.close()
			P_Nbox.Text = RNo
			Itxt = Len(P_Nbox.Text)
			P_Nbox.SelectionStart = Itxt + 1
		ElseIf KeyCode = System.Windows.Forms.Keys.Escape Then 
			CR.Timer1.Enabled = False
			P_Nbox.Tag = ""
			CR.close()
			Itxt = Len(P_Nbox.Text)
			P_Nbox.SelectionStart = Itxt + 1
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then 
			CR.Timer1.Enabled = False
			PrFind = CR.MSHFlexGrid1.Row
			' Down stops at the last row, and Up stops at row 0.
			If (PrFind < (CR.MSHFlexGrid1.Rows - 1)) Then
				' Resets the old cell's colour before the highlight moves.
				CR.MSHFlexGrid1.CellBackColor = -2147483643
				CR.MSHFlexGrid1.Row = PrFind + 1
				CR.MSHFlexGrid1.CellBackColor = &HFF00 ' green
			End If
			
			If CR.MSHFlexGrid1.RowIsVisible(CR.MSHFlexGrid1.Row) = False Then
				CR.MSHFlexGrid1.TopRow = CR.MSHFlexGrid1.TopRow + 1
			End If
			
			Itxt = Len(P_Nbox.Text)
			P_Nbox.SelectionStart = Itxt + 1
			' The timer stays off while the grid changes and is turned back on afterwards.
			CR.Timer1.Enabled = True
		ElseIf KeyCode = System.Windows.Forms.Keys.Up Then 
			CR.Timer1.Enabled = False
			PrFind = CR.MSHFlexGrid1.Row
			If (PrFind > 0) Then
				CR.MSHFlexGrid1.CellBackColor = -2147483643
				CR.MSHFlexGrid1.Row = PrFind - 1
				CR.MSHFlexGrid1.CellBackColor = &HFF00 ' green
				
				If CR.MSHFlexGrid1.RowIsVisible(CR.MSHFlexGrid1.Row) = False Then
					CR.MSHFlexGrid1.TopRow = CR.MSHFlexGrid1.TopRow - 1
				End If
			End If
			
			Itxt = Len(P_Nbox.Text)
			P_Nbox.SelectionStart = Itxt + 1
			CR.Timer1.Enabled = True
		Else
			
			CR.Timer1.Enabled = False
			Call Module2.SK_Resetgridtext(CR.MSHFlexGrid1, P_Nbox.Text, 0)
			
			Rs.Open("Select * From " & P_Tbl & " Where " & P_Fld & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Con, CursorTypeEnum.adOpenStatic)
			Ncnt = Rs.RecordCount
			Rs.Close()
			
			CR.Timer1.Enabled = True
			' An exact match, or an empty box, closes the list and clears the tag.
			If Ncnt > 0 Then
				CR.close()
				P_Nbox.Tag = ""
			End If
			
			If LTrim(RTrim(P_Nbox.Text)) = "" Then
				CR.close()
				P_Nbox.Tag = ""
			End If
			Sk_MListWindow = KeyCode
			Exit Function
			
		End If
	End Function
End Module
