Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
	Function SK_StateProductWiseSale_main(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal UseReportDateUniv As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' Any failing statement is skipped and execution continues, so a failed step can leave
		' later values empty instead of stopping the report.
		On Error Resume Next
		Dim k As New clsPmsErrorLog
		Dim cn As New ADODB.Connection
		Call cn.Open(constring)
		myform.mshflexgrid1.rows = 0
		Call myform.mshflexgrid1.set_cols(0)
		cdt1 = cddt1
		cdt2 = cddt2
		Dim fromdate, todate, name1, subtitle1 As String
		Dim sqlstring, sqlstring3 As String
		Dim cptyname, cpctyname As String
		Dim legend As String
		Dim tos, tos1, showorder As String
		Dim CNT, count As Integer
		Dim yearfrom As Date
		Dim Isfs, VCNT1 As Integer
		Dim dispdocterminator As String
		If UseReportDateUniv = False Then
			Dim rsvdbdt As ADODB.Recordset
			rsvdbdt = New ADODB.Recordset
			sqlstring = "SELECT yearfrom, yearto,prefix From company"
			Call rsvdbdt.Open(sqlstring, cn, ADODB.CursorTypeEnum.adOpenStatic)
			' An unset Date equals midnight of the zero date, so a missing or zero date on either
			' end switches the period to the company's financial year.
			If (IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM")) Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
				cdt1 = rsvdbdt("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rsvdbdt("yearto").Value
				cdt1.AddDays(1)
				yearfrom = rsvdbdt("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			Call rsvdbdt.Close()
			' A dialog result of 5 ends the launch before any selection is shown or any stack
			' entry is written.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				Call cn.Close()
				Exit Function
			End If
		Else
			If (IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM")) Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
				If Sk_CallDateDialog(constring, 0) = 5 Then
					Call cn.Close()
					Exit Function
				End If
			End If
		End If
		' Month-first format is fixed, independent of the user's locale.
		fromdate = Format(cdt1, "MM/dd/yyyy")
		todate = Format(cdt2, "MM/dd/yyyy")
		cddt1 = cdt1
		cddt2 = cdt2
		legend = "|SL|SALE,TRANSFEROUT"
		tos = "1" 'Invoice Type / State / Product Wise
		tos1 = "3000"
		'   LOAD SELECT SALE TYPE
		name1 = "SELECT SALE TYPE"

		'   SELECT STATE NAME
		sqlstring = "SELECT STATENAME,STATENO from [STATE] ORDER BY STATEname"
		cptyname = "SELECT STATE NAME,NO."
		cpctyname = "3000,1000"
		sqlstring3 = "select pname,pno1 from product order by pname"
		subtitle1 = "Select Invoice Type / State / Product Wise"
		Call Sk_LoadCusparty(legend, 1, name1, tos1, tos, 1, cn, 0, "", "", sqlstring, 0, cptyname, cpctyname, tos, 1, cn, sqlstring3, 0, "PRODUCT,CODE", "3500,1000", "1,1", 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, subtitle1, "", "", False)

		' A rejected selection ends here, so nothing is pushed on the report history.
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			Call cn.Close()
			Exit Function
		End If
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			Call cn.Close()
			Exit Function
		Else
			' Row 1 is SALE and row 2 is TRANSFEROUT. Both ticked or neither ticked gives 3; one
			' ticked alone gives 1 or 2.
			If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
				Isfs = 3
			ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
				Isfs = 1
			ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
				Isfs = 2
			End If
		End If
		count = 0
		If (SK_FrmCusparty.MSHFlexGrid2.Rows = 1) Then
			Call cn.Close()
			Exit Function
		Else

			For CNT = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
				' Column 1 holds the tick flag and column 3 the code. Ticked codes are joined as
				' "a,b,c".
				If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CNT, 1) = 1 Then
					If dispdocterminator = "" Then
						dispdocterminator = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CNT, 3)
					Else
						dispdocterminator = dispdocterminator & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CNT, 3)
					End If
					VCNT1 = VCNT1 + 1
					count = count + 1
				End If
			Next
			' No state ticked means all states are used.
			If (count = 0) Then
				For CNT = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

					If dispdocterminator = "" Then
						dispdocterminator = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CNT, 3)
					Else
						dispdocterminator = dispdocterminator & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CNT, 3)
					End If

					VCNT1 = VCNT1 + 1
				Next
			End If
		End If

		showorder = ""
		count = 0
		For CNT = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(CNT, 1) = 1 Then
				If showorder = "" Then
					showorder = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(CNT, 3)
				Else
					showorder = showorder & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(CNT, 3)
				End If
				VCNT1 = VCNT1 + 1
				count = count + 1
			End If
		Next
		' No product ticked means all products are used.
		If (count = 0) Then
			For CNT = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
				If showorder = "" Then
					showorder = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(CNT, 3)
				Else
					showorder = showorder & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(CNT, 3)
				End If
				VCNT1 = VCNT1 + 1
			Next
		End If
		' Each run adds one stack level; slots 0 to 9 hold what is needed to run the report again.
		DispStack = DispStack + 1
		DispRecord(DispStack, 0) = "Sale Report Product, HQtr State/Product Wise Report" & "|PMS|" & 5
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = fromdate
		DispRecord(DispStack, 4) = todate
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = CStr(Isfs)
		DispRecord(DispStack, 8) = dispdocterminator
		DispRecord(DispStack, 9) = showorder

		Call SK_StateProductWiseSale(myform, constring, fromdate, todate, cdt1, cdt2, Isfs, dispdocterminator, showorder, LoginOperator, RptMenuPath, RptLegend, 0)
		' DispStack is passed by value, so the new depth reaches the caller only through key "1".
		' retval11 must already exist, because it is not created here.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		Call cn.Close()
		SK_StateProductWiseSale_main = retval11
		Exit Function

	End Function
End Class
