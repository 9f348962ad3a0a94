Option Strict Off
Option Explicit On


Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

	Public Function MR_AnalysisProductParty_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		On Error Resume Next

		Dim retval As Object
		Dim objpms As New clsPmsErrorLog
		Dim cn As New Connection
		Dim sSQL As String
		Dim rs1 As New Recordset
		Dim FrECName As String
		Dim date1 As Date
		Dim p_radioYear As Object
		Dim strDateFR As String
		Dim strDateTo As String

		cn.Open(constring)

		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)

		cdt1 = cddt1
		cdt2 = cddt2

		If UseReportDateUniv = False Then

			Dim rsDate As New Recordset
			sSQL = "SELECT yearfrom, yearto,prefix From company"

			rsDate.Open(sSQL, cn, CursorTypeEnum.adOpenStatic)

			' CDate("12:00:00 AM") carries no date part, so it equals an unset Date; either bound
			' still at that value counts as no period given.
			If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

				' With no usable period, the company's financial year (yearfrom to yearto) becomes
				' the report period.
				cdt1 = rsDate.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rsDate.Fields("yearto").Value
				cdt1.AddDays(1)

				date1 = rsDate.Fields("yearfrom").Value
				cdt1.AddDays(-1)

			Else

				cdt1 = cddt1
				cdt2 = cddt2

			End If

			rsDate.Close()

			' In this branch the date dialog is always shown, even when valid dates were passed
			' in. A result of 5 ends the call, returning Nothing with no report run and nothing
			' recorded.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				cn.Close()
				Exit Function
			End If
		Else
			If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

				If Sk_CallDateDialog(constring, 0) = 5 Then
					cn.Close()
					Exit Function
				End If
			End If
		End If

		' A fixed MM/dd/yyyy text is used whatever the machine's culture, e.g. 1 April 2023
		' becomes "04/01/2023".
		strDateFR = VB.Format(cdt1, "MM\/dd\/yyyy")
		strDateTo = VB.Format(cdt2, "MM\/dd\/yyyy")

		cddt1 = cdt1
		cddt2 = cdt2

		Dim CbYear As String

		' The choice grid lists these items in order, so row 1 is bill-wise and row 2 is
		' product-wise; reordering them changes which report runs.
		cbYear = "|SL|HQtr  /  Bill Wise , HQtr  /  Product Wise"

		Dim ListIndex As String
		Dim msHeaderCheckList As String
		Dim defaultCheckOnLoadItem As String = "1"
		Dim msCaption As String
		Dim msMasterTable As String = "2500"
		Dim msCriteriaFields As String = "Select Your Choice:"


		Dim sSelectionFieldTitle As String
		sSelectionFieldTitle = "Select HQtr [Bill Wise OR Product Wise]"

		Dim msMasterTable1 As String
		Dim msMasterTable2 As String
		Dim msMasterTable3 As String
		Dim ddlbl4 As String

		Dim MSHFlexGrid3Captions As String

		Dim MSHFlexGrid3Values As String

		Sk_LoadCusparty(cbYear, defaultCheckOnLoadItem, msCriteriaFields, msMasterTable, ListIndex, 2, cn, 0, "", "", _
						  "", 0, "", "", "", 0, Nothing, "", 0, "", _
						  "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, _
						  sSelectionFieldTitle)

		' A rejected dialog returns Nothing and leaves retval11 untouched.
		If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

		' If both rows are checked, only bill-wise runs. If neither is checked, no report runs,
		' yet the current stack and record are still returned.
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
			DispStack = DispStack + 1
			DispRecord(DispStack, 0) = " Sales Report, Bill HQtr Wise |PMS|" & 3
			DispRecord(DispStack, 1) = myform
			DispRecord(DispStack, 2) = constring
			DispRecord(DispStack, 3) = CStr(cdt1)
			DispRecord(DispStack, 4) = CStr(cdt2)

			SK_StateBillWiseSale_main(myform, constring, cdt1, cdt2, UseReportDateUniv, DispStack, DispRecord, LoginOperator)

		ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
			DispStack = DispStack + 1
			DispRecord(DispStack, 0) = " Sales Report, Product HQtr Wise |PMS|" & 5
			DispRecord(DispStack, 1) = myform
			DispRecord(DispStack, 2) = constring
			DispRecord(DispStack, 3) = CStr(cddt1)
			DispRecord(DispStack, 4) = CStr(cddt2)
			DispRecord(DispStack, 5) = CStr(cdt1)
			DispRecord(DispStack, 6) = CStr(cdt2)

			SK_StateProductWiseSale_main(myform, constring, cddt1, cddt2, UseReportDateUniv, DispStack, DispRecord, LoginOperator, "", "", 0)
		End If


		' retval11 must already exist; it is cleared and refilled, with key "1" for the stack
		' depth and key "2" for the record array.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		cn.Close()

		Return retval11
	End Function

	''' <summary>
	''' Asks for sale type and states, records the request on the navigation history, then runs the
	''' bill-wise state report.
	''' </summary>
	Public Function SK_StateBillWiseSale_main(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal UseReportDateUniv As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		On Error Resume Next

		Dim retval As Object
		Dim DateFR As Object
		Dim DateTo As Object
		Dim objpms As New clsPmsErrorLog
		Dim cn As New Connection
		Dim ListIndex As String
		Dim strDateFR As String
		Dim strDateTo As String


		cn.Open(constring)

		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)

		myform.label3.text = ""
		myform.text = ""

		DateFR = cdt1
		DateTo = cdt2

		If UseReportDateUniv = False Then

			Dim rsDate As New Recordset
			Dim sSQL As String
			Dim date1 As Date
			sSQL = "SELECT yearfrom, yearto,prefix From company"

			rsDate.Open(sSQL, cn, CursorTypeEnum.adOpenStatic)

			If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

				cdt1 = rsDate.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rsDate.Fields("yearto").Value
				cdt1.AddDays(1)

				date1 = rsDate.Fields("yearfrom").Value
				cdt1.AddDays(-1)

			Else

				cdt1 = DateFR
				cdt2 = DateTo


			End If

			rsDate.Close()


			If Sk_CallDateDialog(constring, 0) = 5 Then
				cn.Close()
				Exit Function
			End If
		Else
			If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

				If Sk_CallDateDialog(constring, 0) = 5 Then
					cn.Close()
					Exit Function
				End If
			End If
		End If

		strDateFR = VB.Format(cdt1, "MM\/dd\/yyyy")
		strDateTo = VB.Format(cdt2, "MM\/dd\/yyyy")

		DateFR = cdt1
		DateTo = cdt2

		Dim CbYear As String
		Dim msHeaderCheckList As String
		Dim defaultCheckOnLoadItem As String
		Dim msCaption As String
		Dim msMasterTable As String
		Dim msCriteriaFields As String
		Dim msMasterTable1 As String
		Dim msMasterTable2 As String
		Dim msMasterTable3 As String
		Dim MSHFlexGrid3Captions As String
		Dim MSHFlexGrid3Values As String
		Dim ddlbl4 As String
		Dim SK_StateNo As String
		Dim ptynm As String
		Dim Increment As Integer
		Dim TempSelectionProductValue As String
		Dim tempgridCounter As Integer
		Dim TempSelectionCount As Integer
		Dim AccFrom As Date

		cbYear = "|SL|SALE,TRANSFEROUT"
		msHeaderCheckList = "1"
		msMasterTable = "3000"
		msCriteriaFields = "SELECT SALE TYPE"
		msMasterTable1 = "SELECT STATENAME,STATENO from [STATE] ORDER BY STATEname "
		msMasterTable2 = "SELECT STATE NAME,NO"
		MSHFlexGrid3Captions = "3000,1000"
		MSHFlexGrid3Values = "Select Invoice Type / State Wise"

		Sk_LoadCusparty(cbYear, 1, msCriteriaFields, msMasterTable, msHeaderCheckList, 1, cn, 0, "", _
						  "INCLUDE ADDRESS,DLNO,GSTNO AND MOBNO", msMasterTable1, 0, msMasterTable2, MSHFlexGrid3Captions, msHeaderCheckList, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, _
						  MSHFlexGrid3Values)

		If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

		Dim billstate As Boolean = False

		' The checkbox result is passed through as the last argument of the report call.
		If SK_FrmCusparty.Check1.Checked = True Then
			billstate = True
		End If

		Dim TempSelectionValue As String
		Dim TempSelectionType As Integer
		Dim TempSelectionTypeName As String

		' 1 means only the first type (SALE) is chosen and 2 only the second (TRANSFEROUT); both
		' or neither give 3.
		If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
			TempSelectionType = 3
		ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
			TempSelectionType = 1
		ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
			TempSelectionType = 2
		End If
		tempgridCounter = 0
		' A grid holding only its header row has no states, so nothing is run or returned.
		If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
			cn.Close()
			Exit Function
		End If

		' Column 3 of each checked row is joined with commas; checked rows holding "12" and "27"
		' give "12,27".
		For Increment = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
			If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(Increment, 1) = 1) Then
				If TempSelectionProductValue = "" Then
					TempSelectionProductValue = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(Increment, 3)
				Else
					TempSelectionProductValue = TempSelectionProductValue & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(Increment, 3)
				End If
				TempSelectionCount = TempSelectionCount + 1
				tempgridCounter = tempgridCounter + 1
			End If
		Next
		' When no state is checked, every row is taken, so an empty choice means all states.
		If tempgridCounter = 0 Then

			For Increment = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
				If TempSelectionProductValue = "" Then
					TempSelectionProductValue = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(Increment, 3)
				Else
					TempSelectionProductValue = TempSelectionProductValue & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(Increment, 3)
				End If
				TempSelectionCount = TempSelectionCount + 1
			Next
		End If

		' Slots 7 and 8 keep the type and state list, so this history entry holds every argument
		' needed to run the report again.
		DispStack = DispStack + 1
		DispRecord(DispStack, 0) = "Sale Report Product, HQtr Bill Wise Report|PMS|" & 5
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = strDateFR
		DispRecord(DispStack, 4) = strDateTo
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = CStr(TempSelectionType)
		DispRecord(DispStack, 8) = TempSelectionProductValue


		SK_StateBillWiseSale(myform, constring, strDateFR, strDateTo, cdt1, cdt2, _
									 TempSelectionType, TempSelectionProductValue, LoginOperator, RptMenuPath, RptLegend, 0, billstate)

		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		cn.Close()

		Return retval11
	End Function


End Class
