Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D.GraphicsPathIterator
Imports System.Linq
Imports System.Security
Imports System.Math
Imports System.Collections.Specialized

Partial Public Class ReportEssNet
	Function MR_PurchaseOrderChalan(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		' Any runtime error is skipped and the next statement runs, so only the explicit Exit
		' Function checks end the report early.
		On Error Resume Next
		Dim ii As Object
		Dim myErrClass As New clsPmsErrorLog
		Dim ccnn As New ADODB.Connection
		ccnn.Open(constring)
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.Text = ""
		myform.Text = ""

		cdt1 = cddt1
		cdt2 = cddt2
		Dim rsStart As Date
		Dim G1Option, G2Option As Integer
		Dim Title As String
		Dim SelQuery As String

		If UseReportDateUniv = False Then
			Dim rs0 As New ADODB.Recordset
			SelQuery = "SELECT yearfrom, yearto,prefix From company"
			rs0.Open(SelQuery, ccnn, ADODB.CursorTypeEnum.adOpenStatic)
			' A date that is invalid or holds only midnight counts as unset, and the company's
			' yearfrom and yearto are used instead.
			If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
				cdt1 = rs0("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rs0("yearto").Value
				cdt1.AddDays(1)
				rsStart = rs0("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rs0.Close()
			' A dialog result of 5 ends the report without filling the grid.
			If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
		Else
			If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
				If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
			End If
		End If

		Dim strdt1 As String
		Dim strdt2 As String
		' These MM/dd/yyyy strings are what is passed on for the report and saved on the display
		' stack.
		strdt1 = Format(cdt1, "MM/dd/yyyy")
		strdt2 = Format(cdt2, "MM/dd/yyyy")

		cddt1 = cdt1
		cddt2 = cdt2
		G1Option = 0
		Dim G1Query, G1Label, G1Width, G1Align As String
		Dim G2Query, G2Label, G2Width, G2Align As String
		Dim G3Query, G3Label, G3Width, G3Align As String
		'G1

		Title = "Select Group Or Company Wise Report"
		Sk_LoadCusparty("|SL|Group Wise,Comapny Wise", 1, "", "3000", "1", 2, ccnn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Title, "", "", False)
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			ccnn.Close()
			Exit Function
		End If
		' A single row means the choice grid has no option rows to read.
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			ccnn.Close()
			Exit Function
		End If
		' Row 2 is the second listed choice, so G1Option is 1 for it and stays 0 otherwise.
		If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
			G1Option = 1
		End If

		SK_FrmCusparty.Close()

		'G2
		G2Query = "SELECT pname,pcode from party where accounttype=2 order by pname"
		G2Align = "1,1"
		G2Width = "3000,1000"
		G2Label = "PARTY,CODE"
		G3Query = "SELECT pname,pno1 from product order by pname"
		G3Align = "1,1"
		G3Width = "3000,1000"
		G3Label = "PRODUCT,CODE"
		G1Query = "SELECT groupname,gno from [group] order by groupname"
		G1Align = "1,1"
		G1Width = "3000,1000"
		G1Label = "GROUP,CODE"
		Title = "Select Invoice Type Party / Product / Group"

		Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, ccnn, 0, "", "", G2Query, 0, G2Label, G2Width, G2Align, 1, ccnn, G3Query, 0, G3Label, G3Width, G3Align, 1, ccnn, G1Query, 0, G1Label, G1Width, G1Align, 1, ccnn, "", 0, 0, 0, 0, 0, 0, 0, False, Title, "", "", False)
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			ccnn.Close()
			Exit Function
		End If
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
			ccnn.Close()
			Exit Function
		End If
		G2Option = 0
		' G2Option is 1 when row 1 (Pending) is ticked and 2 when row 2 (All) is ticked. If both
		' are ticked, 2 wins. If neither is, it stays 0.
		If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
			G2Option = 1
		End If
		If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
			G2Option = 2
		End If
		Dim cnt As Integer = 0
		Dim sSelect As String = ""
		' A 1 in column 1 marks a ticked row, and the column 3 codes are joined with commas, e.g.
		' codes 12 and 15 give "12,15".
		For ii = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 1) = 1 Then
				If sSelect = "" Then
					sSelect = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
				Else
					sSelect = sSelect & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
				End If
				cnt = cnt + 1
			End If
		Next ii
		' When nothing is ticked, every row's code is taken, so an empty choice means all.
		If cnt = 0 Then
			For ii = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
				If sSelect = "" Then
					sSelect = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
				Else
					sSelect = sSelect & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
				End If
			Next ii
		End If
		cnt = 0
		Dim sSelect1 As String = ""
		For ii = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 1) = 1 Then
				If sSelect1 = "" Then
					sSelect1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
				Else
					sSelect1 = sSelect1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
				End If
				cnt = cnt + 1
			End If
		Next ii
		If cnt = 0 Then
			For ii = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
				If sSelect1 = "" Then
					sSelect1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
				Else
					sSelect1 = sSelect1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
				End If
			Next ii
		End If
		cnt = 0
		Dim sSelect2 As String = ""
		' Values from column 2 are each wrapped in single quotes, e.g. 'A','B'.
		For ii = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(ii, 1) = 1 Then
				If sSelect2 = "" Then
					sSelect2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(ii, 2) & "'"
				Else
					sSelect2 = sSelect2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(ii, 2) & "'"
				End If
				cnt = cnt + 1
			End If
		Next ii
		If cnt = 0 Then
			For ii = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
				If sSelect2 = "" Then
					sSelect2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(ii, 2) & "'"
				Else
					sSelect2 = sSelect2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(ii, 2) & "'"
				End If
			Next ii
		End If
		SK_FrmCusparty.Close()
		' Slots 0 to 11 of the new stack entry keep every input of MR_PurchaseOrdChln, so the
		' report can be shown again without asking.
		DispStack = DispStack + 1
		DispRecord(DispStack, 0) = "Purchase Report, Order Vs Purchase Challan|PMS|" & 5
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = strdt1
		DispRecord(DispStack, 4) = strdt2
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = CStr(G1Option)
		DispRecord(DispStack, 8) = CStr(G2Option)
		DispRecord(DispStack, 9) = sSelect
		DispRecord(DispStack, 10) = sSelect1
		DispRecord(DispStack, 11) = sSelect2

		MR_PurchaseOrdChln(myform, constring, strdt1, strdt2, cdt1, cdt2, G1Option, G2Option, sSelect, sSelect1, sSelect2, LoginOperator)
		' The shared dictionary must be cleared first, because ListDictionary.Add throws on a
		' duplicate key.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)

		ccnn.Close()
		Return retval11
	End Function

End Class
