Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

	''' <summary>
	''' Returns retval11 with key "1" holding the new stack depth and key "2" the record array.
	''' DispStack is passed ByVal, so the caller sees the increment only through this return.
	''' </summary>
	Function PackReportBillAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		
		' A failing call does not stop the function, so later steps run with whatever state is
		' left.
		On Error Resume Next
		Dim pErr As New clsPmsErrorLog
		
		Dim d_master As New ADODB.Connection
		Dim strsqltext As String
		
		d_master.Open(constring)
		
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.Text = ""
		
		myform.Text = ""
		
		Dim i As Integer
		
		Dim sDate1 As Date
		
		Dim FromDate, ToDate As String
		Dim searchname As String
		Dim invwise As String = ""
		
		cdt1 = cddt1
		cdt2 = cddt2
		
		Dim field2 As String
		Dim field1 As String
		Dim title1 As String
		Dim blank As Integer
		
		If UseReportDateUniv = False Then
			Dim dS_DateControl As New ADODB.Recordset
			strsqltext = "SELECT yearfrom, yearto,prefix From company"
			dS_DateControl.Open((strsqltext), (d_master), ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
			
			' A bare midnight value counts as an unset date, so the company's yearfrom and yearto
			' give the period.
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
				cdt1 = dS_DateControl.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				
				cdt2 = dS_DateControl.Fields("yearto").Value
				cdt1.AddDays(1)
				
				sDate1 = dS_DateControl.Fields("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			dS_DateControl.Close()
			
			' A dialog result of 5 ends the report without showing anything.
			If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
				d_master.Close()
				Exit Function
			End If
			
		Else
			
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
				If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
					d_master.Close()
					Exit Function
				End If
			End If
			
		End If
		
		FromDate = Format(cdt1, "MM/dd/yyyy")
		ToDate = Format(cdt2, "MM/dd/yyyy")
		
		cddt1 = cdt1
		cddt2 = cdt2
		
		' Dates are written month first, e.g. 5 April 2024 as 04/05/2024. val(invno) sorts
		' numerically, so 10 follows 9.
		strsqltext = "select pack.invno from pack" & _
		  " where invdate between # " & FromDate & "# and # " & ToDate & "# " & _
		  " order by val(invno)"
		
		field2 = "5000"
		field1 = "1"
		title1 = "SELECT INV NO"
		searchname = "Select Invoice Wise Report"
		
		Sk_ModCusparty.Sk_LoadCusparty(strsqltext, 0, title1, field2, field1, 1, d_master, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, searchname, "", "", False)
		
		' Rejecting the picker exits before any stack entry is pushed.
		If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
			d_master.Close()
			Exit Function
		End If
		
		' One row means only the header, so the period has no invoices.
		If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			d_master.Close()
			Exit Function
		End If
		
		Dim lotNoGrid As Integer = 0
		If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			d_master.Close()
			Exit Function
		End If
		
		' Ticked rows have 1 in column 1, and column 2 holds the invoice number. Picks are joined
		' as '12','15'.
		For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
			If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
				If invwise = "" Then
					invwise = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
				Else
					invwise = invwise & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
				End If
				lotNoGrid = lotNoGrid + 1
				blank = blank + 1
			End If
		Next 
		' If nothing is ticked, every listed invoice is taken.
		If blank = 0 Then
			For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
				If invwise = "" Then
					invwise = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
				Else
					invwise = invwise & "," & "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
				End If
				lotNoGrid = lotNoGrid + 1
			Next 
		End If
		Sk_ModCusparty.SK_FrmCusparty.Close()
		
		DispStack = DispStack + 1
		' Slots 3 to 8 hold the same values passed to PackReportBillAll below.
		DispRecord(DispStack, 0) = "Sale Report Pack/Challan/Sale,Challan Bill Wise|PMS|" & 5
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = FromDate
		DispRecord(DispStack, 4) = ToDate
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = invwise
		DispRecord(DispStack, 8) = CStr(sDate1)
		PackReportBillAll(myform, constring, FromDate, ToDate, cdt1, cdt2, invwise, sDate1, LoginOperator, RptMenuPath, RptLegend, letterformat)
		
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		d_master.Close()
		PackReportBillAll_Main = retval11
		
	End Function

	
End Class
