Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

	''' <summary>
	''' Asks for the date range, invoice types and areas, records the request on the display stack,
	''' runs the report, then returns retval11 holding the new stack depth and the record array.
	''' </summary>
	Public Function SK_SaleReportAreaProductWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)
		' Any failing statement is skipped and the next one runs, so a failed query or dialog does
		' not stop the method.
		On Error Resume Next
		Dim clsErrLog As New clsPmsErrorLog
		Dim db As New ADODB.Connection
		db.Open(constring)

		' Clears the grid, label and title before any dialog opens, so the previous report is no
		' longer shown.
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.label3.text = ""
		myform.text = ""
		cdt1 = cddt1
		cdt2 = cddt2
		Dim cd1 As String
		Dim cd2 As String
		Dim N1 As Date
		'UPGRADE_NOTE: rs downgraded to rs_Renamed. Click for more: '13BA5BA7-4F94-4755-84F8-3B04BC3CA065'
		If UseReportDateUniv = False Then
			Dim rs_Renamed As New ADODB.Recordset
			Dim sql As String
			sql = "SELECT yearfrom, yearto,prefix From company"
			rs_Renamed.Open(sql, db, ADODB.CursorTypeEnum.adOpenStatic)

			' A date equal to midnight of the default date counts as unset. In that case the
			' company's year range is used.
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
				cdt1 = CDate(rs_Renamed.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
				cdt2 = CDate(rs_Renamed.Fields("yearto").Value)
				cdt1.AddDays(1)
				N1 = CDate(rs_Renamed.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rs_Renamed.Close()
			' A dialog result of 5 ends the method before the selection dialog opens and before
			' anything is added to the stack.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				db.Close()
				Exit Function
			End If
		Else
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
				If Sk_CallDateDialog(constring, 0) = 5 Then
					db.Close()
					Exit Function
				End If
			End If
		End If

		' Example: 31 March 2024 becomes "03/31/2024".
		cd1 = (VB.Format(cdt1, "MM\/dd\/yyyy"))
		cd2 = (VB.Format(cdt2, "MM\/dd\/yyyy"))
		cddt1 = cdt1
		cddt2 = cdt2

		Dim mylabel1_caption As String
		Dim fields As String
		Dim field1size As String
		Dim field2size As String
		Dim sql1 As String
		Dim itemwidth As String
		Dim itemname As String
		Dim caption As String
		Dim i As Int32

		' The first list has two rows in this order: row 1 is Sale and row 2 is Transfer Out. The
		' SalesType checks below depend on this order.
		mylabel1_caption = "|SL|Sale,Transfer Out"
		field1size = "1,1"
		field2size = "3000"
		fields = ""
		sql1 = "SELECT areaname,areano from area order by areaname"
		itemwidth = "1,1"
		itemname = "3000,1000"
		caption = "Area Name,Code"
		Call Sk_LoadCusparty((mylabel1_caption), 1, (fields), (field2size), _
		 (field1size), 1, db, 0, "", "", (sql1), 0, (caption), (itemname), (itemwidth), 1, db, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type / Area (Product) Wise Report", "", "", False)
		' Ticking reject ends the method with no report and no stack entry.
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			db.Close()
			Exit Function
		End If
		Dim SalesType As Int32
		' A single row means only the header is present, so there is nothing to select.
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			db.Close()
			Exit Function
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
			SalesType = 1
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
			SalesType = 2
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
			SalesType = 3
		End If
		If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
			db.Close()
			Exit Function
		End If

		' Comma-separated area codes taken from column 3, for example "3,7,12".
		Dim AreaNo As String
		Dim count1 As Int32
		For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
			'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid2.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
				If AreaNo = "" Then
					'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid2.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					AreaNo = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid2.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					AreaNo = AreaNo & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
				End If
				count1 = 1
			End If
		Next
		' If no area is ticked, every listed area is included.
		If count1 = 0 Then
			For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
				If AreaNo = "" Then
					'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid2.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					AreaNo = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object SK_FrmCusparty.MSHFlexGrid2.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					AreaNo = AreaNo & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
				End If
			Next
		End If
		' The dialog is closed only after both of its grids have been read.
		SK_FrmCusparty.Close()
		'UPGRADE_TODO: Couldn't resolve default property of object DispStack. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispStack = DispStack + 1
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 0) = "Sale Report, Area Product Wise Report " & "|PMS|" & 5
		'UPGRADE_TODO: Couldn't resolve default property of object myform. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 1) = myform
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 2) = constring
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 3) = cd1
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 4). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 4) = cd2
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 5). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 5) = CStr(cdt1)
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 6). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 6) = CStr(cdt2)
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 7). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 7) = CStr(SalesType)
		'UPGRADE_TODO: Couldn't resolve default property of object DispRecord(DispStack, 8). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		DispRecord(DispStack, 8) = AreaNo

		Call SK_SaleReportAreaProductWise(myform, constring, cd1, cd2, cdt1, cdt2, SalesType, AreaNo, LoginOperator, RptMenuPath, RptLegend, letterformat)
		' Cleared so that the caller gets only this call's two entries: "1" is the stack depth and
		' "2" is the record array.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		db.Close()
		'UPGRADE_WARNING: Couldn't resolve default property of object retval11(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		SK_SaleReportAreaProductWise_Main = retval11
	End Function
End Class
