Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Partial Module Module3
	
	''' <summary>
	''' Writes grid rows Row through RowSel to print.txt in WArea as dot-matrix text. Returns 0
	''' without writing when only one row is selected, and 1 otherwise.
	''' </summary>
	Function GridPrintSelected(ByRef comphead As Boolean, ByRef rhead As Boolean, ByRef printmode As Short, ByRef footer As Boolean, ByRef note As Short, ByRef remarks As String, ByRef pagelen As Short, ByRef linespace As Object, ByRef pageno As Boolean, ByRef tar As Object) As Object
		' Runtime errors are skipped and the next statement runs, so the function can still reach
		' the end and return 1.
		On Error Resume Next
		
		Dim gcol As Object
		Dim p As Object
		Dim q As Object
		Dim k As Object
		Dim ltot As Object
		Dim t As Object
		Dim c As Object
		Dim temp23 As Object
		Dim ln As Object
		Dim rem1 As Object
		Dim rn As Object
		Dim [rem] As Object
		
		Dim ps As Object
		
		Dim zr As Object
		Dim r1 As Object
		Dim zz As Object
		Dim ri As Object
		Dim flag As Object
		Dim ruline As Object
		Dim sx As Short
		Dim cc As Object
		Dim contd As Short
		Dim arr() As Object

		Dim fcn As New VB6.FixedLengthString(10)
		Dim fdt As New VB6.FixedLengthString(6)
		Dim ftime As New VB6.FixedLengthString(4)
		
		Dim tgrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
		Dim frm As System.Windows.Forms.Form
		
		Dim ovl As Object
		
		tgrid = tar
		frm = tgrid.FindForm
		contd = 0
		
		Dim nol As Object
		
		Dim utot As Object
		Dim nog As Object
		Dim g1 As Object
		Dim gw As Object
		
		Dim pgno As Short
		pgno = 1
		Dim sg As New VB6.FixedLengthString(80)
		nol = tgrid.Rows
		nog = tgrid.Cols
		
		g1 = Len(remarks)
		
		If g1 > 0 Then
			' Remarks longer than 70 characters split at the first space from position 70 on. For
			' a space at 74, rem1 gets characters 1-73 and [rem] gets the rest.
			If g1 > 70 Then
				rn = InStr(70, remarks, " ")
				If rn = 0 Then rn = g1 + 1
				rem1 = Mid(remarks, 1, rn - 1)
				[rem] = Mid(remarks, rn + 1, Len(remarks))
			Else
				rem1 = remarks
				[rem] = " "
			End If
		Else
			rem1 = "  "
			[rem] = " "
		End If
		
		
		FileClose(1)
		
		If Not tgrid.Row = tgrid.RowSel Then
			gw = tgrid.Row
			utot = tgrid.RowSel
			If gw > utot Then temp23 = gw : gw = utot : utot = temp23
		Else
			GridPrintSelected = 0
			Exit Function
		End If
		FileOpen(1, WArea & "\print.txt", OpenMode.Output)
		

		ltot = 0
		
		Print(1, Chr(18)) 'if condensed assign chr(15)
		

		c = 1
		If c = 1 Then
			ps = 80
		Else
			ps = 136
		End If
		
		If comphead = True Then
			CompanyHeadDosGeneralReport(c)
			PrintLine(1, TAB(1), New String("-", ps))
			ltot = ltot + 4
		End If
		
		If rhead = True Then
			temp23 = GridPrintHead(frm, c)
			ltot = ltot + temp23
		End If
		
		If footer = True Then
			If note = 1 Then
				ltot = ltot + 2
			End If
		End If
		
		If printmode = 1 Then
			PrintLine(1, Chr(18))
		ElseIf printmode = 2 Then 
			PrintLine(1, Chr(15))
		End If
		
		Print(1, "  ")
		ltot = ltot + 2
		' ltot becomes the number of body lines per page. For example, pagelen 66 with 4 + 3
		' (head) + 2 (note) + 2 reserved gives 66 - (11 + 4) = 51.
		ltot = pagelen - (ltot + 4)
		
		ovl = 0
		
		
		Dim cw As Short
		
		ReDim arr(tgrid.Cols)
		' arr is 1-based and lists the column indexes to print. Fixed columns come first, then the
		' columns whose row-1 cell is red. If no column is red, every column after the fixed ones
		' is listed.
		GrdPrint = 0
		
		' to handle red color
		Dim red As Object
		Dim bcol As Object
		
		For bcol = 0 To tgrid.FixedCols - 1
			GrdPrint = GrdPrint + 1
			arr(GrdPrint) = bcol
		Next bcol
		
		red = 0
		Dim i1 As Object
		Dim col As System.Drawing.Color
		For i1 = tgrid.FixedCols To tgrid.Cols - 1
			tgrid.Row = 1
			tgrid.Col = i1
			
			
			col = tgrid.CellBackColor
		
			If col.Equals(System.Drawing.Color.Red) Then
				GrdPrint = GrdPrint + 1
				arr(GrdPrint) = i1
				red = 1
			End If
		Next i1
		
		If red = 0 Then
			Dim i2 As Object
			' GrdPrint equals FixedCols here, so this starts at the first non-fixed column.
			For i2 = GrdPrint To tgrid.Cols - 1
				tgrid.Row = 1
				tgrid.Col = i2
				GrdPrint = GrdPrint + 1
				arr(GrdPrint) = i2
				red = 1
			Next i2
		End If
		
		Dim fj As Object
		fj = 0
		zz = 1
		For fj = 1 To GrdPrint
			q = arr(fj)

			tgrid.Row = 0
			tgrid.Col = q
			' Grid width is scaled to print characters, so 1350 gives cw 10.
			cw = Int(tgrid.get_ColWidth(q) / 135)
			ri = tgrid.get_TextMatrix(0, q)
			ri = Mid(tgrid.get_TextMatrix(0, q), 1, cw)
			
			' Alignments 7, 6 and 8 are right-aligned through 10-, 6- and 4-character buffers.
			' RSet pads on the left and cuts longer text to the buffer length.
			If tgrid.get_ColAlignment(q) = 7 Then
				fcn.Value = RSet(ri, Len(fcn.Value))
				zr = Len(Left(LTrim(fcn.Value), cw))
				Print(1, TAB(zz + cw - zr), Left(LTrim(fcn.Value), cw))
			Else
				If tgrid.get_ColAlignment(q) = 6 Then
					fdt.Value = RSet(ri, Len(fdt.Value))
					zr = Len(Left(LTrim(fdt.Value), cw))
					Print(1, TAB(zz + cw - zr), Left(LTrim(fdt.Value), cw))
				Else
					If tgrid.get_ColAlignment(q) = 8 Then
						ftime.Value = RSet(ri, Len(ftime.Value))
						zr = Len(Left(LTrim(ftime.Value), cw))
						Print(1, TAB(zz + cw - zr), Left(LTrim(ftime.Value), cw))
					Else
						ri = Mid(tgrid.get_TextMatrix(0, q), 1, cw) & " "
						Print(1, TAB(zz), ri)
					End If
				End If
			End If
			
			zz = zz + cw + 1
		Next fj
		
		PrintLine(1, TAB(1), Chr(18) & New String("-", ps))
		
		If printmode = 1 Then
			Print(1, Chr(18))
		ElseIf printmode = 2 Then 
			Print(1, Chr(15))
		End If
		
		k = 1
		Dim rc As Object
		Dim spcnt As Object
		Dim color1 As System.Drawing.Color
		For rc = gw To utot Step 1
			zz = 1
			ovl = ovl + 1
			spcnt = 0
			
			For gcol = 1 To GrdPrint
				t = arr(gcol)
				tgrid.Row = rc
				ruline = 1
				
				' start of blue checking
				Dim bc As Object
				Dim col1 As System.Drawing.Color
				Dim bcheck As Object
				bcheck = 0
				' A row whose column-0 cell is blue prints as a rule line. GoTo skips its cells
				' and its blank lines, then goes to the page-break check.
				For bc = 0 To 0
					tgrid.Col = 0
					col1 = tgrid.CellBackColor
					If col1.Equals(System.Drawing.Color.Blue) Then
						bcheck = 1
						Exit For
					End If
				Next bc
				
				' End of blue checking
				If bcheck = 1 Then
					PrintLine(1, TAB(1), New String("-", ps))
					GoTo LN9
				End If
				
				tgrid.Col = t
				flag = 0
				
				' check for frozen column
				col1 = tgrid.CellBackColor
				' Yellow cells are wrapped in ESC G / ESC H and advance zz by sx + 5 instead of sx
				' + 1, for the four escape bytes.
				If col1.Equals(System.Drawing.Color.Yellow) Then
					flag = 1
				End If
				
				sx = Int(tgrid.get_ColWidth(t) / 135)
				ri = tgrid.get_TextMatrix(rc, t)
				
				If tgrid.get_ColAlignment(t) = 7 Then
					fcn.Value = RSet(ri, Len(fcn.Value))

					' Row 1 is trimmed and right-aligned within sx like a heading. Other rows take
					' the rightmost sx characters, so with sx 8, "123.45" prints as "  123.45".
					If rc = 1 Then
						r1 = Len(Left(LTrim(fcn.Value), sx))
						
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz + sx - r1), Chr(27) & "G" & Left(LTrim(fcn.Value), sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz + sx - r1), Left(LTrim(fcn.Value), sx))
						End If
					Else
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz), Chr(27) & "G" & Right(fcn.Value, sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz), Right(fcn.Value, sx))
						End If
					End If
				ElseIf tgrid.get_ColAlignment(t) = 6 Then 
					fdt.Value = RSet(ri, Len(fdt.Value))
					If rc = 1 Then
						r1 = Len(Left(LTrim(fdt.Value), sx))
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz + sx - r1), Chr(27) & "G" & Left(LTrim(fdt.Value), sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz + sx - r1), Left(LTrim(fdt.Value), sx))
						End If
					Else
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz), Chr(27) & "G" & Right(fdt.Value, sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz), Right(fdt.Value, sx))
						End If
					End If
				ElseIf tgrid.get_ColAlignment(t) = 8 Then 
					ftime.Value = RSet(ri, Len(ftime.Value))
					If rc = 1 Then
						r1 = Len(Left(LTrim(ftime.Value), sx))
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz + sx - r1), Chr(27) & "G" & Left(LTrim(ftime.Value), sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz + sx - r1), Left(LTrim(ftime.Value), sx))
						End If
					Else
						If flag = 1 Then ' for frozen column
							Print(1, TAB(zz), Chr(27) & "G" & Right(ftime.Value, sx) & Chr(27) & "H")
						Else
							Print(1, TAB(zz), Right(ftime.Value, sx))
						End If
					End If
				Else
					
					ri = Mid(tgrid.get_TextMatrix(rc, t), 1, sx) & " "
					If flag = 1 Then ' for frozen column
						Print(1, TAB(zz), Chr(27) & "G" & ri & Chr(27) & Chr(72))
					Else
						Print(1, TAB(zz), ri)
					End If
				End If
				
				If flag = 1 Then
					zz = zz + sx + 5
				Else
					zz = zz + sx + 1
				End If
				
				' for changing back the color for that cell
				color1 = tgrid.CellBackColor
				
				' check for yellow
				If color1.Equals(System.Drawing.Color.Yellow) Then
					flag = 0
				End If
			Next gcol
			
			If rc = 1 Then
				PrintLine(1, TAB(1), Chr(18) & New String("-", ps))
				If printmode = 1 Then
					Print(1, Chr(18))
				ElseIf printmode = 2 Then 
					Print(1, Chr(15))
				End If
			End If
			
			' Extra blank lines go into ovl so the page-break test counts them.
			For ln = 1 To linespace - 1
				ovl = ovl + 1
				PrintLine(1, TAB(1), " ")
			Next ln
			
			' ovl counts the lines printed on the current page, so a break comes once it reaches
			' ltot. The rc < utot test stops a break after the last selected row.
LN9: 
			If (ovl >= ltot) And (rc < utot) Then
				PrintLine(1, TAB(1), Chr(18) & New String("-", ps))
				zz = 1
				ovl = 0
				
				If footer = True Then
					If note = 1 Then
						PrintLine(1, rem1)
						PrintLine(1, [rem])
					End If
				End If
				PrintLine(1, TAB(ps - 20), "Page : " & k, TAB(ps - 10), "Contd...")
				For cc = 1 To 4
					Print(1, Chr(10))
				Next cc
				PrintLine(1, TAB(ps - 10), "Contd...")
				k = k + 1
				
				If comphead = True Then
					CompanyHeadDosGeneralReport(c)
					PrintLine(1, TAB(1), New String("-", ps))
				End If
				
				If rhead = True Then
					' The repeated headings are not added to ltot; the page length set above stays
					' the same.
					temp23 = GridPrintHead(frm, c)
					Print(1, " ")
				End If
				
				If printmode = 1 Then
					Print(1, Chr(18))
				ElseIf printmode = 2 Then 
					Print(1, Chr(15))
				End If
				
				
				spcnt = 0
				
				' While GrdPrint > 0, the loop variable is replaced by arr(spcnt), and the loop
				' stops after GrdPrint columns.
				For p = 0 To nog - 1
					If GrdPrint > 0 Then
						If spcnt = GrdPrint Then Exit For
						spcnt = spcnt + 1
						p = arr(spcnt)
					End If
					
					tgrid.Row = 0
					tgrid.Col = p
					cw = Int(tgrid.get_ColWidth(p) / 135)
					ri = tgrid.get_TextMatrix(0, p)
					ri = Mid(tgrid.get_TextMatrix(0, p), 1, cw) & " "
					If tgrid.get_ColAlignment(p) = 7 Then
						fcn.Value = RSet(ri, Len(fcn.Value))
						zr = Len(Left(LTrim(fcn.Value), cw))
						Print(1, TAB(zz + cw - zr), Left(LTrim(fcn.Value), cw))
					Else
						If tgrid.get_ColAlignment(p) = 6 Then
							fdt.Value = RSet(ri, Len(fdt.Value))
							zr = Len(Left(LTrim(fdt.Value), cw))
							Print(1, TAB(zz + cw - zr), Left(LTrim(fdt.Value), cw))
						Else
							If tgrid.get_ColAlignment(p) = 8 Then
								ftime.Value = RSet(ri, Len(ftime.Value))
								zr = Len(Left(LTrim(ftime.Value), cw))
								Print(1, TAB(zz + cw - zr), Left(LTrim(ftime.Value), cw))
							Else
								ri = Mid(tgrid.get_TextMatrix(0, p), 1, cw) & " "
								Print(1, TAB(zz), ri)
							End If
						End If
					End If
					
					zz = zz + cw + 1
				Next p
				PrintLine(1, TAB(1), Chr(18) & New String("-", ps))
				
				If printmode = 1 Then
					Print(1, Chr(18))
				ElseIf printmode = 2 Then 
					Print(1, Chr(15))
				End If
			End If
		Next rc
		PrintLine(1, TAB(1), Chr(18) & New String("-", ps))
		Print(1, Chr(18))
		
		' The closing remarks print whenever footer is True, even when note is not 1.
		If footer = True Then
			PrintLine(1, rem1)
			PrintLine(1, [rem])
		End If
		
		PrintLine(1, TAB(ps - 10), "Page : " & k)
		
		For cc = 1 To 4
			Print(1, Chr(10))
		Next cc
		
		GridPrintSelected = 1
		FileClose(1)
		
		
		' GrdPrint is not local, so it and arr are reset for the next call.
		For p = 1 To GrdPrint
			arr(p) = -1
		Next p
		GrdPrint = 0
		
		
		Return GridPrintSelected
		
	End Function
End Module
