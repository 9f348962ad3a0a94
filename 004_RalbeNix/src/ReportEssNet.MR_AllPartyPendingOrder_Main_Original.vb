Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Collections.Specialized
Partial Public Class ReportEssNet

	Function MR_AllPartyPendingOrder_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object

		' Any failing statement is skipped and the next one runs, so later steps can run with
		' values that were never set.
		On Error Resume Next
		Dim con1 As New Connection
		Dim m1 As Integer
		Dim i As Object

		con1.Open(constring)

		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.label3.text = ""
		myform.text = ""
		cdt1 = cddt1
		cdt2 = cddt2

		Dim c45 As String
		Dim c451 As String
		Dim m As Date
		If UseReportDateUniv = False Then
			Dim r1 As New Recordset
			r1 = Nothing
			r1 = New Recordset
			Dim v4 As String
			v4 = "SELECT yearfrom, yearto,prefix From company"
			r1.Open(v4, con1, CursorTypeEnum.adOpenStatic)

			' A date equal to midnight counts as unset. Then the range falls back to the company's
			' financial year.
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
				cdt1 = r1("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = r1("yearto").Value
				cdt1.AddDays(+1)
				m = r1("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If

			If IsNothing(r1) = False Then
				If r1.State = 1 Then
					r1.Close()
					r1 = Nothing
				End If
			End If

			Dim u1a As Integer
			u1a = SK_ModGlobal.Sk_CallDateDialog(constring, 0)
			' A dialog result of 5 ends the run with no report and no history entry.
			If u1a = 5 Then
				con1.Close()
				Exit Function
			End If
		Else
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
				Dim u1a As Integer
				u1a = SK_ModGlobal.Sk_CallDateDialog(constring, 0)
				If u1a = 5 Then
					con1.Close()
					Exit Function
				End If
			End If
		End If

		Dim d1, d2 As String
		' MM/dd/yyyy is the month-first order the # date literals in the queries below expect.
		d1 = Format(cdt1, "MM/dd/yyyy")
		d2 = Format(cdt2, "MM/dd/yyyy")

		cddt1 = cdt1
		cddt2 = cdt2

		Dim e1 As Object
		Dim sql, sql3 As String
		e1 = 0
		sql = ""
		Dim c1, c3, w8 As String
		Dim cb, ab, cc As String
		sql3 = "select distinct party.pname,Party.pcode from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1)left join party on orderin.pcode=party.pcode)left join party as party1 on product.company=party1.pcode where orderin.date between # " & d1 & "# and # " & d2 & " #   order by Party.pname"
		ab = "1000,800"
		cb = "1,1"
		cc = "Select Party, Pcode"
		sql = "select distinct Product.pname as pnme,Product.pno1 from (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1 where orderin.date between #" & d1 & "# And #" & d2 & "# order by Product.pname "
		c1 = "3000,800"
		c3 = "1,1"
		w8 = "Product,Pno"

		Dim cl As String
		cl = "Selection For Party Product"
		Sk_ModCusparty.Sk_LoadCusparty(sql3, 0, cc, "3000", "1", 1, con1, 0, "", "", sql, 0, w8, c1, c3, 1, con1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cl, "", "", False)
		' If the selection is rejected, nothing is shown or recorded and the function returns
		' Nothing.
		If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
			con1.Close()
		Else
			' One row is only the header, meaning no party has orders in the range.
			If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
				con1.Close()
				Exit Function
			End If
			m1 = 0
			For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
				' Column 1 holds 1 for a ticked row and column 3 holds its code. If nothing is
				' ticked, every listed code is used.
				If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
					If c45 = "" Then
						c45 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
					Else
						c45 = c45 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
					End If
					m1 = 1
				End If
			Next i
			If m1 = 0 Then
				For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
					If c45 = "" Then
						c45 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
					Else
						c45 = c45 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
					End If
				Next i
			End If
			m1 = 0
			If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
				con1.Close()
				Exit Function
			End If
			For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
				If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
					If c451 = "" Then
						c451 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
					Else
						c451 = c451 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
					End If
					m1 = 1
				End If
			Next i
			If m1 = 0 Then
				For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
					If c451 = "" Then
						c451 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
					Else
						c451 = c451 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
					End If
				Next i
			End If
			Dim c65 As String
			c65 = 0
			If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
				c65 = 1
			Else
				c65 = 0
			End If
			Sk_ModCusparty.SK_FrmCusparty.Close()
			' With no product codes, the run stops before a history slot is taken.
			If c451 = "" Then
				con1.Close()
				Exit Function
			End If
			' DispStack is passed ByVal, so the caller only sees the new depth through retval11
			' key "1". Slots 0 to 8 hold what is needed to reopen this report.
			DispStack = DispStack + 1
			DispRecord(DispStack, 0 - 0) = "All Party Pending Report|PMS|" & 5
			DispRecord(DispStack, 1 - 0) = myform
			DispRecord(DispStack, 2 - 0) = constring
			DispRecord(DispStack, 3 - 0) = d1
			DispRecord(DispStack, 4 - 0) = d2
			DispRecord(DispStack, 5 - 0) = CStr(cdt1)
			DispRecord(DispStack, 6 - 0) = CStr(cdt2)
			DispRecord(DispStack, 7 - 0) = c45
			DispRecord(DispStack, 8 - 0) = c451
			AllPartyPendingOrder_Original(myform, constring, d1, d2, cdt1, cdt2, c45, c451)
			' retval11 is cleared on every run, so it only ever carries the latest depth and
			' record table.
			retval11.Clear()
			retval11.Add("1", DispStack)
			retval11.Add("2", DispRecord)
			con1.Close()
			MR_AllPartyPendingOrder_Main_Original = retval11
		End If
	End Function
End Class
