Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Public Class ReportEssNet
	
    ''' <summary>
    ''' Asks for a date range, then companies, then customers, records the choices as a new entry on
    ''' DispRecord, builds the report, and returns retval11 holding the new stack depth under "1"
    ''' and DispRecord under "2".
    ''' </summary>
    Function MR_CompWiseBillWiseSale_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
		' A statement that raises an error is skipped and the next one runs, so no error leaves
		' this function; every Exit Function path returns Nothing.
		On Error Resume Next
		Dim myitem As Object
		Dim item As Object
		
		Dim dfd As New clsPmsErrorLog
		Dim cn As Connection
		cn = New Connection
		cn.Open(constring)
		
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.cols = 0
		myform.label3.text = ""
		myform.text = ""
		
		Dim i As Integer
		Dim d As Object
		
		Dim cnamestring As String : Dim cnamewidth As String
		
		Dim SPtype As Integer = 0
		Dim startdate As Date
		Dim x1 As Boolean = True
		Dim x2 As Boolean = True
		Dim RetFlag As Boolean = False
		
		cdt1 = cddt1
		cdt2 = cddt2
		
		
		If UseReportDateUniv = False Then
			Dim rs1 As Recordset
			rs1 = New Recordset
            Dim sqrst As String
			
			sqrst = "SELECT yearfrom, yearto,prefix From company"
			rs1.Open(sqrst, cn, CursorTypeEnum.adOpenStatic)
			' An unassigned Date equals 12:00:00 AM on 1/1/0001, so this test catches a date the
			' caller never set and falls back to the yearfrom and yearto of the first company row.
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
				
				cdt1 = CDate(rs1.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
				cdt2 = CDate(rs1.Fields("yearto").Value)
				cdt1.AddDays(+1)
				
				startdate = CDate(rs1.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
				
			Else
				
				cdt1 = cddt1
				cdt2 = cddt2
				
			End If
			
			rs1.Close()
			' A dialog result of 5 ends the report before any picker is shown.
			If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
		Else
			' With the universal report date, the date dialog appears only when either date is
			' unset.
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
				If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
			End If
		End If
		
		Dim dtfrom As String : Dim dtto As String
		
		' Month comes first because the dates go into #...# literals in the queries; the third day
		' of the tenth month becomes "10/03/yyyy".
		dtfrom = Format(cdt1, "MM\/dd\/yyyy")
		dtto = Format(cdt2, "MM\/dd\/yyyy")
		
		cddt1 = cdt1
		cddt2 = cdt2
		
		Dim owidth As String
		
		Dim arindex As Object
		arindex = 0
		
        Dim sqstring As String
		' Lists manufacturing companies, matched through Product.company, that have any sale in
		' the range.
		sqstring = "Select distinct Party.pname,Party.pcode from ((sale left join saledetail on sale.invno=saledetail.invno) left join Product on saledetail.pno1=product.pno1) left join  party on Product.company=party.pcode where sale.invdate between #" & dtfrom & "# and #" & dtto & "# ORDER BY Party.pname"
		cnamewidth = "1,1"
		owidth = "2000,800"
		cnamestring = "Company,Code"
		
		' The picker's choices are read back from SK_FrmCusparty after this call returns.
		Sk_LoadCusparty(sqstring, 0, cnamestring, owidth, cnamewidth, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
		
		' A ticked reject box means the user cancelled, so nothing is recorded or built.
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			cn.Close()
			Exit Function
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			myitem = ""
			
			i = 0
			
			' One row is only the header, so there is nothing to choose from.
			If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
				cn.Close()
				Exit Function
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			For d = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
				' Column 1 holds 1 for a ticked row and column 3 the code; ticking codes 12 and 40
				' gives "12,40", which goes as-is into the IN list of the customer query.
				If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 1) = 1 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If myitem = "" Then
						'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						myitem = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
					Else
						'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						myitem = myitem & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
					End If
					i = i + 1
				End If
			Next d
			' No ticked row means every listed company is taken.
			If i = 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				For d = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
					'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If myitem = "" Then
						'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						myitem = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
					Else
						'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						myitem = myitem & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
					End If
				Next d
			End If
			
			'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If myitem = "" Then
				' Reached only when every listed code is blank.
				MsgBox("No Company Selected!!, Exiting")
				cn.Close()
				Exit Function
			End If
			
            Dim sqstring1 As String
			
			' Lists customers, matched through sale.pcode, who bought products of the chosen
			' companies in the range.
			sqstring1 = "Select distinct Party.pname,Party.pcode from ((sale left join saledetail on sale.invno=saledetail.invno) left join Product on saledetail.pno1=product.pno1) left join  party on sale.pcode=party.pcode where Product.company in (" & myitem & ") and sale.invdate between #" & dtfrom & "# and #" & dtto & "# ORDER BY Party.pname"
			cnamewidth = "1,1"
			owidth = "2000,800"
			cnamestring = "Party,Code"
			
			Sk_LoadCusparty(sqstring1, 0, cnamestring, owidth, cnamewidth, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
			
			If SK_FrmCusparty.cbCheckReject.Checked = True Then
				cn.Close()
				Exit Function
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				item = ""
				
				i = 0
				' One row is only the header, so there is nothing to choose from.
				If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
					cn.Close()
					Exit Function
				End If
				'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				For d = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
					' Same rule as for companies: column 1 marks a tick, column 3 holds the
					' customer code.
					If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 1) = 1 Then
						'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If item = "" Then
							'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							item = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							item = item & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
						End If
						i = i + 1
					End If
				Next d
				' No ticked row means every listed customer is taken.
				If i = 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					For d = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
						'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If item = "" Then
							'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							item = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							item = item & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(d, 3)
						End If
					Next d
				End If
				
				'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If item = "" Then
					MsgBox("No Party Selected!!, Exiting")
					cn.Close()
					Exit Function
				End If
				
				' The report call gets constring rather than cn, so the connection is closed
				' before it runs.
				cn.Close()
				SK_FrmCusparty.Close()
				
				' The entry layout is 0 title with tags, 1 form, 2 connection string, 3 and 4 the
				' formatted dates, 5 and 6 the dates as text, 7 company codes, 8 customer codes.
				DispStack = DispStack + 1
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 0). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 0) = " Company Wise Bill Wise Sale Report|PMS|" & 5
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 1) = myform
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 2) = constring
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 3). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 3) = dtfrom
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 4). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 4) = dtto
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 5). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 5) = CStr(cdt1)
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 6). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 6) = CStr(cdt2)
				'UPGRADE_WARNING: Couldn't resolve default property of object myitem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 7). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 7) = CStr(myitem)
				'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object DispRecord(DispStack, 8). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DispRecord(DispStack, 8) = CStr(item)
				
				' Runs after the stack entry is written, so the entry exists even if building the
				' report fails.
				Call MR_CompWiseBillWiseSale(myform, constring, dtfrom, dtto, cdt1, cdt2, myitem, item, LoginOperator, RptMenuPath, RptLegend)
				
				' retval11 must already exist; it is cleared so each run returns only its own two
				' values.
				retval11.Clear()
				retval11.Add("1", DispStack)
				retval11.Add("2", DispRecord)
				Return retval11
			End If
		End If
	End Function
End Class
