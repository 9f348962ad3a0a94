Partial Public Class ReportEssNet

#Region "Sales Report Bill Copy, Bill By Product [DateWise]"
	Public Function SaleReportBillCopyByPartyCustomDatewise_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		On Error Resume Next
		' Repainting is suspended while the grid is filled. Errors are resumed, so Redraw is
		' always set back to True even when the inner call fails.
		myform.MSHFlexGrid1.Redraw = False
		Dim ff = SaleReportBillCopyByPartyCustomDatewise_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
		myform.MSHFlexGrid1.Redraw = True
		Return ff
	End Function

	Public Function SaleReportBillCopyByPartyCustomDatewise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		On Error Resume Next
		Dim PE As New clsPmsErrorLog

		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)


		Dim myconnect As New ADODB.Connection
		myconnect.Open(constring)

		cdt1 = cddt1
		cdt2 = cddt2

		Dim txtfromdate, txttodate As String

		Dim cm As Date
		If UseReportDateUniv = False Then
			Dim str As String
			Dim rspub As New ADODB.Recordset
			str = "SELECT yearfrom, yearto,prefix From company"
			rspub.Open(str, myconnect, ADODB.CursorTypeEnum.adOpenStatic)
			' An unset Date reads as midnight. A missing or unset bound makes the company's
			' yearfrom/yearto the range.
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				cdt1 = rspub.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rspub.Fields("yearto").Value
				cdt1.AddDays(+1)
				cm = rspub.Fields("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rspub.Close()

			' In this mode the date dialog is always shown. A return of 5 ends the call with no
			' report and Nothing returned.
			Dim calldateret As Integer
			calldateret = Sk_CallDateDialog(constring, 0)
			If calldateret = 5 Then myconnect.Close() : Exit Function
		Else
			' With the universal report date, the dialog is shown only when a bound is missing.
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				Dim calldateret As Integer
				calldateret = Sk_CallDateDialog(constring, 0)
				If calldateret = 5 Then myconnect.Close() : Exit Function
			End If
		End If

		' The fixed MM/dd/yyyy pattern keeps the text independent of the machine's regional date
		' format.
		txtfromdate = Format(cdt1, "MM/dd/yyyy")
		txttodate = Format(cdt2, "MM/dd/yyyy")

		cddt1 = cdt1
		cddt2 = cdt2

		Dim RptOpt As String
		RptOpt = "|SL|Sale, Transferout,Repeat Inv NO Inv Date And Other Info"

		Dim caption3 As String
		Dim width3 As String
		Dim cond3 As String
		caption3 = "Select type"
		width3 = "5000"
		cond3 = "1"

		Dim caption4 As String
		Dim sqlstr4 As String
		caption4 = "Select Bill Series Type"
		sqlstr4 = "SELECT seriesname FROM billseries"

		Dim sqlstr1 As String
		sqlstr1 = "select party.pname,party.pcode from party WHERE party.accounttype=2 order by pname"

		Dim caption As String
		Dim width As String
		Dim cond As String
		caption = "Company Name, Company Code"
		width = "4000,2000"
		cond = "1,1"

		Dim sqlstr5 As String
		sqlstr5 = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"

		Dim SecondTitle As String
		SecondTitle = "Select Invoice / Bill Series/ Company/ Tax Wise"
		Sk_LoadCusparty(RptOpt, 1, caption3, width3, cond3, 1, myconnect, 0, "", "Show Tax Detail", sqlstr4, 0, caption4, width3, cond3, 1, myconnect, sqlstr1, 0, caption, width, cond, 1, myconnect, sqlstr5, 0, "Select Tax,Code", "4000,1000", "1,1", 1, myconnect, "", 0, 0, 0, 0, 0, 0, 0, False, SecondTitle, "", "", False)

		' A rejected dialog, or an option grid with only its header row, ends the call with
		' Nothing.
		If SK_FrmCusparty.cbCheckReject.Checked = True Then myconnect.Close() : Exit Function
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then myconnect.Close() : Exit Function

		Dim Flag As Integer
		Dim byRepeatInv As Boolean
		Dim companystr, bareano As String

		' And binds tighter than Or. Both of the first two options ticked, or neither, gives Flag
		' 1. Only the first gives 2, and only the second gives 3.
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
			Flag = 1
		Else
			If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
				Flag = 2
			Else
				If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
					Flag = 3
				End If
			End If
		End If

		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
			byRepeatInv = True
		Else
			byRepeatInv = False
		End If

		If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then myconnect.Close() : Exit Function
		Dim k As Object
		Dim cnt2 As Integer
		Dim tRecCnt As Integer
		' Ticked company codes become a quoted list such as 'C1','C2'. If none are ticked, every
		' listed company is used.
		For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
			If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 1) = 1 Then
				If companystr = "" Then
					companystr = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 2) & "'"
				Else
					companystr = companystr & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 2) & "'"
				End If
				cnt2 = cnt2 + 1
				tRecCnt = tRecCnt + 1
			End If
		Next k
		If cnt2 = 0 Then
			For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
				If companystr = "" Then
					companystr = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 2) & "'"
				Else
					companystr = companystr & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 2) & "'"
				End If
				cnt2 = cnt2 + 1
			Next k
		End If

		Dim cnt3 As Integer
		' The list starts as "0", so ticking series 3 and 7 gives "0,3,7". If none are ticked, all
		' series are appended after the 0.
		bareano = "0"
		For k = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1 Step 1
			If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(k, 1) = 1 Then
				If bareano = "" Then
					bareano = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(k, 3)
				Else
					bareano = bareano & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(k, 3)
				End If
				cnt3 = cnt3 + 1
				tRecCnt = tRecCnt + 1
			End If
		Next k
		If cnt3 = 0 Then
			For k = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1 Step 1
				If bareano = "" Then
					bareano = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(k, 3)
				Else
					bareano = bareano & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(k, 3)
				End If
				cnt3 = cnt3 + 1
			Next k
		End If

		Dim TaxArr As String
		' This is seeded with "0" like the series list, and with the same all-rows fallback.
		TaxArr = "0"
		Dim TaxCnt As Integer
		For k = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1 Step 1
			If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(k, 1) = 1 Then
				If TaxArr = "" Then
					TaxArr = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(k, 3)
				Else
					TaxArr = TaxArr & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(k, 3)
				End If
				TaxCnt = TaxCnt + 1
			End If
		Next k
		If TaxCnt = 0 Then
			For k = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1 Step 1
				If TaxArr = "" Then
					TaxArr = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(k, 3)
				Else
					TaxArr = TaxArr & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(k, 3)
				End If
			Next k
		End If

		Dim showTaxDetail As Integer = 0

		If SK_FrmCusparty.Check1.Checked = True Then
			showTaxDetail = 1
		Else
			showTaxDetail = 0
		End If

		SK_FrmCusparty.Close()
		myconnect.Close()

		' The settings are pushed as one stack row in columns 0 to 13. DispRecord must have room
		' for the new index.
		DispStack = DispStack + 1
		DispRecord(DispStack, 0) = "Sale Report Bill Copy, Bill By Product [DateWise]|PMS|" & 5
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = txtfromdate
		DispRecord(DispStack, 4) = txttodate
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = CStr(Flag)
		DispRecord(DispStack, 8) = companystr
		DispRecord(DispStack, 9) = bareano
		DispRecord(DispStack, 10) = CStr(cm)
		DispRecord(DispStack, 11) = TaxArr
		DispRecord(DispStack, 12) = showTaxDetail
		DispRecord(DispStack, 13) = byRepeatInv

		' This is the overload that takes the resolved filters and builds the report.
		SaleReportBillCopyByPartyCustomDatewise(myform, constring, txtfromdate, txttodate, cdt1, cdt2, Flag, companystr, bareano, cm, TaxArr, showTaxDetail, byRepeatInv, LoginOperator, RptMenuPath, RptLegend, letterformat)

		retval11.Clear()
		' Key "1" holds the new stack depth, and key "2" holds the updated record array.
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)

		Return retval11
	End Function

#End Region
End Class
