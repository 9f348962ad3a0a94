Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic


Partial Public Class ReportEssNet

	Private Sub AddDwmActAmtColumn(ByVal myform As Object, ByVal Con As ADODB.Connection, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal FilterCode As String, ByVal ActAmtMode As Integer, Optional ByVal FilterType As Integer = 0, Optional ByVal FilterCode2 As String = "")

		On Error Resume Next

		Dim gtCol As Integer = -1
		Dim i, j, c, aptColIdx As Integer
		Dim rowText As String
		Dim dtFrom, dtTo As String
		Dim dwmAmt, gtAmt, apTotal As Double
		Dim dwmMap As Dictionary(Of String, Double)
		Dim startDt, endDt, dt1, dt2 As Date
		Dim hasDateRow As Boolean = False
		Dim aptName, lastAptName As String


		For j = 0 To myform.MSHFlexGrid1.get_Cols() - 1
			' The column is found by its header text, and the sub does nothing if no such header
			' exists.
			If UCase(Trim(myform.MSHFlexGrid1.get_TextMatrix(0, j))) = "TOTAL SALE" Then gtCol = j : Exit For
		Next
		If gtCol < 0 Then Exit Sub
		j = myform.MSHFlexGrid1.get_Cols()
		myform.MSHFlexGrid1.set_Cols(j + 1)
		myform.MSHFlexGrid1.set_TextMatrix(0, j, "SALE AMT")
		myform.MSHFlexGrid1.set_ColWidth(j, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(j, flexAlignRightCenter)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(j, flexAlignRightCenter)
		' Moving the new column to just right of TOTAL SALE makes its index gtCol + 1, and every
		' later write uses that index.
		myform.MSHFlexGrid1.set_ColPosition(j, gtCol + 1)
		c = gtCol + 1
		aptColIdx = -1
		If FilterType = 3 Then
			' Under apartment filtering, the apartment name is read from column 20 when the grid
			' has that many columns. Otherwise it comes from the last non-date row.
			If myform.MSHFlexGrid1.get_Cols() > 20 Then aptColIdx = 20
		End If


		' This first pass finds the earliest and latest dates over all detail rows, so a single
		' daily map can serve every row.
		For i = 1 To myform.MSHFlexGrid1.Rows - 1
			rowText = Trim(myform.MSHFlexGrid1.get_TextMatrix(i, 0))
			If rowText <> "" And InStr(1, UCase(rowText), "TOTAL", CompareMethod.Text) = 0 Then
				If GetDwmActAmtDateRange(rowText, P_RT, dtFrom, dtTo) Then
					dt1 = Date.ParseExact(dtFrom, "MM/dd/yyyy", System.Globalization.CultureInfo.CurrentCulture)
					dt2 = Date.ParseExact(dtTo, "MM/dd/yyyy", System.Globalization.CultureInfo.CurrentCulture)
					If Not hasDateRow Then
						startDt = dt1 : endDt = dt2 : hasDateRow = True
					Else
						If dt1 < startDt Then startDt = dt1
						If dt2 > endDt Then endDt = dt2
					End If
				End If
			End If
		Next

		If hasDateRow Then
			dwmMap = GetDwmActAmtDailyMap(Con, P_RTYPE, Format(startDt, "MM/dd/yyyy"), Format(endDt, "MM/dd/yyyy"), FilterCode, ActAmtMode, FilterType, FilterCode2)
		End If
		For i = 1 To myform.MSHFlexGrid1.Rows - 1
			rowText = Trim(myform.MSHFlexGrid1.get_TextMatrix(i, 0))

			If rowText = "" Then	' blank row -> blank amt cell + reset apt subtotal
				myform.MSHFlexGrid1.set_TextMatrix(i, c, "")
				apTotal = 0
				lastAptName = ""
			ElseIf InStr(1, UCase(rowText), "TOTAL", CompareMethod.Text) > 0 Then	' date-row subtotals, G TOTAL, APT TOTAL rows
				' The grand total is never reset, so it covers every detail row in the grid.
				If InStr(1, UCase(rowText), "G TOTAL", CompareMethod.Text) > 0 Then
					myform.MSHFlexGrid1.set_TextMatrix(i, c, Format(gtAmt, "########0.00"))
					myform.MSHFlexGrid1.Row = i : myform.MSHFlexGrid1.Col = c : myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				Else
					' Any other total row shows the running subtotal and then starts a new one.
					myform.MSHFlexGrid1.set_TextMatrix(i, c, Format(apTotal, "########0.00"))
					myform.MSHFlexGrid1.Row = i : myform.MSHFlexGrid1.Col = c : myform.MSHFlexGrid1.CellFontBold = True
					apTotal = 0
				End If
			ElseIf GetDwmActAmtDateRange(rowText, P_RT, dtFrom, dtTo) Then	' detail date row -> accumulate
				aptName = ""
				If aptColIdx >= 0 Then aptName = Trim(myform.MSHFlexGrid1.get_TextMatrix(i, aptColIdx))
				If aptName = "" Then aptName = lastAptName

				' If no map was obtained, each row falls back to its own query.
				If dwmMap Is Nothing Then
					dwmAmt = GetDwmActAmt(Con, P_RTYPE, dtFrom, dtTo, FilterCode, ActAmtMode, FilterType, FilterCode2, aptName)
				Else
					dwmAmt = SumDwmActAmtFromMap(dwmMap, dtFrom, dtTo, aptName)
				End If
				myform.MSHFlexGrid1.set_TextMatrix(i, c, Format(dwmAmt, "########0.00"))
				gtAmt = gtAmt + dwmAmt
				apTotal = apTotal + dwmAmt
			Else	' other non-date rows (spacers, etc.) -> blank amt cell
				' Under apartment filtering, a plain text row names the apartment for the detail
				' rows that follow it.
				If FilterType = 3 Then lastAptName = rowText
				myform.MSHFlexGrid1.set_TextMatrix(i, c, "")
			End If
		Next

	End Sub

	Private Sub FormatDwmGrandTotalRows(ByVal myform As Object)

		On Error Resume Next

		Dim i, j As Integer
		Dim txt As String

		For i = 1 To myform.MSHFlexGrid1.Rows - 1
			txt = Trim(myform.MSHFlexGrid1.get_TextMatrix(i, 0))
			If InStr(1, UCase(txt), "G TOTAL", CompareMethod.Text) > 0 Then
				For j = 0 To myform.MSHFlexGrid1.get_Cols() - 1
					' CellFontBold applies only to the current cell, so each cell has to be
					' selected first.
					myform.MSHFlexGrid1.Row = i : myform.MSHFlexGrid1.Col = j : myform.MSHFlexGrid1.CellFontBold = True
				Next
			End If
		Next

	End Sub

	Private Function GetDwmActAmtDateRange(ByVal rowText As String, ByVal P_RT As Integer, ByRef dtFrom As String, ByRef dtTo As String) As Boolean

		On Error GoTo Bye

		Dim rangeParts() As String
		Dim dt As Date

		' P_RT 1 reads a single date, 2 reads a "from - to" pair, and 3 reads a month name.
		If P_RT = 1 Then
			If IsDate(rowText) Then
				dt = CDate(rowText)
				dtFrom = Format(dt, "MM/dd/yyyy")
				dtTo = Format(dt, "MM/dd/yyyy")
				GetDwmActAmtDateRange = True
			End If
			Exit Function
		ElseIf P_RT = 2 Then
			rangeParts = Split(rowText, " - ")
			If UBound(rangeParts) >= 1 Then
				If Not IsDate(Trim(rangeParts(0))) Then Exit Function
				If Not IsDate(Trim(rangeParts(1))) Then Exit Function
				dtFrom = Format(CDate(Trim(rangeParts(0))), "MM/dd/yyyy")
				dtTo = Format(CDate(Trim(rangeParts(1))), "MM/dd/yyyy")
				GetDwmActAmtDateRange = True
			End If
			Exit Function
		ElseIf P_RT = 3 Then
			If Not IsDate("01 " & rowText) Then Exit Function
			dt = CDate("01 " & rowText)
			dtFrom = Format(DateSerial(Year(dt), Month(dt), 1), "MM/dd/yyyy")
			' Day 0 of the next month is the last day of this one, so a February row ends on the
			' 28th or 29th.
			dtTo = Format(DateSerial(Year(dt), Month(dt) + 1, 0), "MM/dd/yyyy")
			GetDwmActAmtDateRange = True
			Exit Function
		End If

		Exit Function
Bye:
		Exit Function

	End Function

End Class
