Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Globalization.CultureInfo
Partial Public Class ReportEssNet
	
	Public Function ProfitProductWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

		' Any failing step closes the connection and passes the error on to the caller.
		On Error GoTo ProfitProductWise_MainErr
		Dim errlog As New clsPmsErrorLog
		Dim mycon As ADODB.Connection = New ADODB.Connection
		mycon.Open(constring)
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0) 'clear grid
		myform.Label3.Text = ""
		myform.Text = "" 'Caption 
		cdt1 = cddt1
		cdt2 = cddt2
		Dim cddt As Date
		If UseReportDateUniv = False Then
			Dim rsetyear As ADODB.Recordset = New ADODB.Recordset
			Dim strsql As String = "SELECT yearfrom, yearto,prefix From company"
			rsetyear.Open(strsql, mycon, CursorTypeEnum.adOpenStatic)
			' A Date that was never set compares equal to "12:00:00 AM", so it counts as no date
			' and the company year is used instead.
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				cdt1 = (rsetyear.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
				cdt2 = (rsetyear.Fields("yearto").Value)
				cdt1.AddDays(1)
				cddt = (rsetyear.Fields("yearfrom").Value)
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rsetyear.Close()
			Dim intretd As Integer = Sk_CallDateDialog(constring, 0)
			' A dialog result of 5 ends the routine without a report.
			If intretd = 5 Then mycon.Close() : Exit Function
		Else
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				Dim intretd As Integer = Sk_CallDateDialog(constring, 0)
				If intretd = 5 Then mycon.Close() : Exit Function
			End If
		End If
		Dim dt1 As String
		Dim dt2 As String
		' The queries use # delimited date literals, which are read month first, so the month must
		' come first here.
		dt1 = Format(cdt1, "MM\/dd\/yyyy")
		dt2 = Format(cdt2, "MM\/dd\/yyyy")
		cddt1 = cdt1
		cddt2 = cdt2


		Dim _sqlstring1, _sqlstring2, _sqlstring3, _sqlstring4, _retlike, _rettitle, _reltTitle, _retspace, _field, _relField As String
		Dim _sqlstring5, _retpos As Object
		Dim relbach, chsql1, chsql2, chsql3, chsql4, chsql5, chsql6, lp1, lp2, lpCount, lpCount2, lpCount3, chsql7 As Integer

		chsql1 = 0 : chsql2 = 0 : chsql3 = 0 : chsql4 = 0 : chsql5 = 0 : chsql6 = 0
		lpCount = 0 : lpCount2 = 0 : lpCount3 = 0 : chsql7 = 0 : '* Condition check
		Dim invtype As Integer : '* If No invoice Type Selected
		Dim _rettitlechk, _rettitlevalue, _rettitlevalue2 As String
		Dim _rettitlechk2 As Integer
		Dim supprsdom As Integer
		Dim supprcdom As Integer
		Dim rsetoptd As ADODB.Recordset
		Dim supprson As Integer
		Dim acntcopby As Integer
		Dim marpack As Integer
		Dim marbyju As Integer

		_sqlstring1 = "|SL|Sale, Transferout"
		_retlike = "Select type"
		_rettitle = "2000"
		_reltTitle = "1"
		_sqlstring2 = "select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join saledetail on saledetail.pno1=product.pno1)left join sale on sale.invno=saledetail.invno) where accounttype=2 " & _
					  " and sale.invdate between # " & dt1 & "# and # " & dt2 & " # union select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join transferoutdetail on transferoutdetail.pno1=product.pno1)left join transferout on transferout.invno=transferoutdetail.invno) where accounttype=2 and transferout.invdate between # " & dt1 & "# and # " & dt2 & " # order by pname"
		_field = "Company Name, Company No"
		_relField = "4000,1000"
		_sqlstring3 = "1,1"
		_sqlstring4 = "Batch wise,Show Margin With Discount"
		_sqlstring5 = "Select Type"
		_retpos = "4000,1000"

		' Ticking this before the dialog opens makes the margin column the default.
		SK_FrmCusparty.Check1.Checked = True
		Dim _tdstring As String = "Select Invoice Type Company Batch wise"
		Sk_LoadCusparty(_sqlstring1, 1, _retlike, _rettitle, _reltTitle, 1, mycon, 0, "", "Include Margin Column", _sqlstring2, 0, _field, _relField, _sqlstring3, 1, mycon, _sqlstring4, 1, _sqlstring5, _retpos, _reltTitle, 1, mycon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, _tdstring, "", "", False)
		If SK_FrmCusparty.cbCheckReject.Checked Then mycon.Close() : Exit Function 'call form from calling routine and check cancel press or not 

		' A single row is only the header, so there is nothing to choose.
		If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mycon.Close() : Exit Function

		' And binds tighter than Or, so this reads as (both types ticked) Or (neither ticked);
		' either case gives invtype 1, meaning both Sale and Transferout.
		If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or
		   SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
			invtype = 1 '* If no invoice type selected
		ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
			invtype = 2
			chsql1 = 1
		ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
			invtype = 3
			chsql2 = 1
		End If

		If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then mycon.Close() : Exit Function

		Dim kp As Object
		' Column 3 of each ticked row is joined with commas, e.g. codes 12 and 40 give "12,40".
		' The list is placed unquoted inside IN (...).
		For kp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(kp, 1) = 1 Then

				If _rettitlevalue = "" Then
					_rettitlevalue = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(kp, 3)
				Else
					_rettitlevalue = _rettitlevalue & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(kp, 3)
				End If
				lpCount = lpCount + 1
				_rettitlechk2 = _rettitlechk2 + 1
			End If
		Next
		' If no company is ticked, every listed company is used.
		If _rettitlechk2 = 0 Then
			For kp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
				If _rettitlevalue = "" Then
					_rettitlevalue = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(kp, 3)
				Else
					_rettitlevalue = _rettitlevalue & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(kp, 3)
				End If
				lpCount = lpCount + 1
			Next
		End If

		If SK_FrmCusparty.Check1.Checked = True Then
			marpack = 1
		Else
			marpack = 0
		End If

		' Grid 3 rows follow _sqlstring4: row 1 is Batch wise and row 2 is Show Margin With
		' Discount.
		If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
			marbyju = 1
		Else
			marbyju = 0
		End If
		If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
			acntcopby = 1
		Else
			acntcopby = 0
		End If


		If _rettitlevalue = "" Then
			MsgBox("No Data In Selected Period")
			mycon.Close()
			Exit Function
		End If

		If marbyju = 1 Then
			_sqlstring1 = "select product.pname, product.pno1 from product where product.company in (" & _rettitlevalue & ") order by pname "
			_tdstring = "Select Product Wise Report"
			Sk_LoadCusparty(_sqlstring1, 0, "SELECT PRODUCT,PNO1", "3000,1000", "1,1", 1, mycon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, _tdstring, "", "", False)
			If SK_FrmCusparty.cbCheckReject.Checked Then mycon.Close() : Exit Function 'call form from calling routine and check cancel press or not 

			If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mycon.Close() : Exit Function

			_rettitlechk2 = 0
			For kp = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
				If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(kp, 1) = 1 Then

					If _rettitlevalue2 = "" Then
						_rettitlevalue2 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(kp, 3)
					Else
						_rettitlevalue2 = _rettitlevalue2 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(kp, 3)

					End If
					' lpCount keeps counting from the company loop, so it totals companies and
					' products together.
					lpCount = lpCount + 1
					_rettitlechk2 = _rettitlechk2 + 1
				End If
			Next
			' If no product is ticked, every listed product is used.
			If _rettitlechk2 = 0 Then
				For kp = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
					If _rettitlevalue2 = "" Then
						_rettitlevalue2 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(kp, 3)
					Else
						_rettitlevalue2 = _rettitlevalue2 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(kp, 3)
					End If
					lpCount = lpCount + 1
				Next
			End If


		End If

		If marbyju = 1 Then
			' DispStack is raised before writing, so the first stored request goes in row 1 when
			' the caller passes 0. DispRecord needs a row for DispStack + 1 and at least 12
			' columns.
			DispStack = DispStack + 1
			' The layout depends on the branch. Here slot 9 holds the product list and marpack and
			' cddt move to 10 and 11, so anything replaying the request must read slots in this
			' order.
			DispRecord(DispStack, 0) = "Product Wise Profit Analysis|PMS|" & 5
			DispRecord(DispStack, 1) = myform
			DispRecord(DispStack, 2) = constring
			DispRecord(DispStack, 3) = dt1
			DispRecord(DispStack, 4) = dt2
			DispRecord(DispStack, 5) = CStr(cdt1)
			DispRecord(DispStack, 6) = CStr(cdt2)
			DispRecord(DispStack, 7) = CStr(invtype)
			DispRecord(DispStack, 8) = _rettitlevalue
			DispRecord(DispStack, 9) = _rettitlevalue2
			DispRecord(DispStack, 10) = CStr(marpack)
			DispRecord(DispStack, 11) = CStr(cddt)
			nk_ProfitProductWiseBatch_Original(myform, constring, dt1, dt2, cdt1, cdt2, invtype, _rettitlevalue, _rettitlevalue2, marpack, cddt, LoginOperator, RptMenuPath, RptLegend, letterformat) '*
		Else
			DispStack = DispStack + 1
			DispRecord(DispStack, 0) = "Product Wise Profit Analysis|PMS|" & 5
			DispRecord(DispStack, 1) = myform
			DispRecord(DispStack, 2) = constring
			DispRecord(DispStack, 3) = dt1
			DispRecord(DispStack, 4) = dt2
			DispRecord(DispStack, 5) = CStr(cdt1)
			DispRecord(DispStack, 6) = CStr(cdt2)
			DispRecord(DispStack, 7) = CStr(invtype)
			DispRecord(DispStack, 8) = _rettitlevalue
			DispRecord(DispStack, 9) = CStr(marpack)
			DispRecord(DispStack, 10) = CStr(cddt)
			ProfitProductWise(myform, constring, dt1, dt2, cdt1, cdt2, invtype, _rettitlevalue, marpack, cddt, LoginOperator, RptMenuPath, RptLegend, letterformat, acntcopby) '*
		End If

		' retval11 must already be created. Key "1" returns the new stack count and key "2"
		' returns the record array.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		mycon.Close()
		Return retval11
ProfitProductWise_MainErr:
		Dim ex As Exception = Err.GetException()
		If mycon IsNot Nothing AndAlso mycon.State <> ObjectStateEnum.adStateClosed Then mycon.Close()
		Throw ex
	End Function

End Class
