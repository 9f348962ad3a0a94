Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

    Function StockStatusEvaluation_G08022020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        'Stock Status Evaluation

        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
		'---------------------------------- Start ------------------------------------

		Dim cn As ADODB.Connection = New ADODB.Connection
		cn.Open(constring)

		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.label3.text = ""
		myform.text = ""

		Dim strval(20) As Double
		Dim Sval(21) As String
		Dim rptname As String
		Dim RSS As ADODB.Recordset
		RSS = New ADODB.Recordset

		'load cus party for from to
		Dim selectionListVar, fromVar, toVar, parryTo As String
		selectionListVar = "|SL|" & "POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
		fromVar = "SELECT TYPE"
		toVar = "1"
		parryTo = "3000"
		rptname = "Select Stock Wise Report"
		Sk_LoadCusparty(selectionListVar, 1, fromVar, parryTo, toVar, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rptname, "", "", False)

		' A cancelled choice returns before anything is pushed on the back stack.
		If Sk_FrmCusparty.cbCheckReject.Checked Then
			cn.Close()
			Exit Function
		End If

		Dim typ As Integer

		' Rows 1 to 3 of column 1 hold the positive, negative and zero ticks, and a value of 1
		' means ticked; typ adds 4, 2 and 1 for them, e.g. positive and zero give 5.
		If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1) Then  'Positive
			If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Then   'negative
				If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1) Then  'eq
					typ = 7
				Else
					typ = 6
				End If
			Else
				If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1) Then   'eq
					typ = 5
				Else
					typ = 4
				End If
			End If
		Else
			If Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then   'negative
				If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1) Then  'eq
					typ = 3
				Else
					typ = 2
				End If
			Else
				If (Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1) Then   'eq
					typ = 1

				Else
					' No tick at all is treated like all three ticked, so typ is 7.
					typ = 7
				End If
			End If
		End If

		' DispStack is passed by value, so the new top and the record array go back to the caller
		' through retval11.
		DispStack = DispStack + 1
		DispRecord(DispStack, 0) = "Stock Evaluation ALL Batchwise|PMS|" & CStr(4)
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = CStr(typ)
		DispRecord(DispStack, 4) = CStr(cddt1)
		DispRecord(DispStack, 5) = CStr(cddt2)

		StockStatusEvaluationsub_G08022020(myform, constring, typ, LoginOperator, RptMenuPath, RptLegend, letterformat)

		' retval11 must already exist before this call.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)

		cn.Close()
		StockStatusEvaluation_G08022020 = retval11
		Exit Function

    End Function


End Class
