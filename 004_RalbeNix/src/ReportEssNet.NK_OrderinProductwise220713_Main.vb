Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class ReportEssNet
	
	Function NK_OrderinProductwise220713_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		' Any runtime error is skipped and the next statement runs, so a failed query or grid read
		' does not stop the report.
		On Error Resume Next
		Dim cDateFrom As Object
		Dim cDateTo As Object
		Dim rsCompany As ADODB.Recordset
		Dim cString As Object
		Dim ho As Object
		Dim cntitem As Object
		Dim cntstk As Object

        Dim DB As New ClsPmsErrorLog
		Dim m As Object
		Dim gcn1 As New ADODB.Connection
		gcn1.Open(constring)
		cdt1 = cddt1 : cdt2 = cddt2
		'USE SAME RECORDSET
		If Not UseReportDateUniv Then
			rsCompany = New ADODB.Recordset
			cString = "SELECT yearfrom, yearto,prefix From company"
			rsCompany.Open(cString, gcn1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

			' A missing date, or one equal to bare midnight, counts as unset, and the company's
			' financial year is used instead.
			If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM" Then
				cdt1 = rsCompany.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rsCompany.Fields("yearto").Value
				cdt1.AddDays(1)
				h_cdt1 = rsCompany.Fields("yearfrom").Value
				cdt1.AddDays(-1)

			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rsCompany.Close()
			' A return of 5 from the date dialog ends the report with no result.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				gcn1.Close()
				Exit Function
			End If
		Else
			If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM" Then
				If Sk_CallDateDialog(constring, 0) = 5 Then
					gcn1.Close()
					Exit Function
				End If
			End If
		End If
		' Jet/Access # date literals are read as month/day/year whatever the locale, so both
		' bounds are formatted that way.
		cDateFrom = Format(cdt1, "MM/dd/yyyy") 'FORMAT DATES TO MM/DD/YYYY
		cDateTo = Format(cdt2, "MM/dd/yyyy")
		cddt1 = cdt1
		cddt2 = cdt2

		' The union adds one BLANK row with code 0 whenever orderin holds any row, next to the
		' parties with orders in the period.
		cString = "SELECT DISTINCT(party.pname),party.pcode FROM (party RIGHT JOIN orderIN ON OrderIn.pcode=party.pcode)" & " WHERE  ORDERIN.[DATE] between # " & cDateFrom & "# and # " & cDateTo & "#  union select 'BLANK' as pname,0 as pcode from orderin order by pname"


		Call sk_loadcusparty(cString, 0, "PARTY NAME,PCODE", "3000,2000", "1,1", 1, gcn1, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
		If SK_FrmCusparty.cbCheckReject.Checked = True Then

		Else
			If SK_FrmCusparty.cbCheckReject.Checked = True Then
				MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
			Else
				cntstk = 0
                ' Only the header row means there is no customer to choose.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    gcn1.Close()
                    Exit Function
                End If
                For m = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
					If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(m, 1) = 1 Then    'IF THE USER CHECKED THE CUSTOMER CHOOSE
						If ho = "" Then
							ho = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(m, 3)
						Else
							ho = ho & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(m, 3)    'CONCATENATED THE CUSTOMER FOR QUERY
						End If
						cntitem = cntitem + 1
						cntstk = cntstk + 1
					End If
				Next 
				' Ticking nothing selects every row, BLANK included.
				If cntstk = 0 Then
					For m = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
						If ho = "" Then
							ho = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(m, 3)
						Else
							ho = ho & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(m, 3)
						End If
						cntitem = cntitem + 1
					Next 
				End If
				gcn1.Close()

				If ho = "" Then
					Exit Function
				End If
				' Pushes this request so it can be redisplayed later.
				DispStack = DispStack + 1
				DispRecord(DispStack, 0) = "ORDER IN BILL WISE" & "|" & "PMS" & "|" & 5
				DispRecord(DispStack, 1) = myform
				DispRecord(DispStack, 2) = constring
				DispRecord(DispStack, 3) = CStr(cDateFrom)
				DispRecord(DispStack, 4) = CStr(cDateTo)
				DispRecord(DispStack, 4) = CStr(cdt1)
				DispRecord(DispStack, 4) = CStr(cdt2)
				DispRecord(DispStack, 5) = CStr(ho)
		
				If ho = "" Then
					Exit Function
				End If

				NK_Orderinprodcutwise220713(myform, constring, cDateFrom, cDateTo, cdt1, cdt2, ho, LoginOperator, RptMenuPath, RptLegend, letterformat)
				
				' Key "1" holds the stack depth, key "2" the record array.
				retval11.Clear()
				retval11.Add("1", DispStack)
				retval11.Add("2", DispRecord)
				NK_OrderinProductwise220713_Main = retval11
				Exit Function
			End If
		End If
		gcn1.Close()
	End Function
	
End Class
