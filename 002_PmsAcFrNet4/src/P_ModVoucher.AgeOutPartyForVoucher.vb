Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module P_ModVoucher
	
	Public Sub AgeOutPartyForVoucher(ByRef frmVhr As Form7JK)
		' Any runtime error skips only the failing statement and execution goes on, so a null
		' narration or a failed Seek leaves that cell as it was rather than stopping the list.
		On Error Resume Next
		Mytable3.Index = "party1"
		mytable9.Index = "money1"
		Mytable11.Index = "voucher1"
		mytable888.Index = "journal1"
		Dim nn As Double
		Dim iii As Object
		Dim vvv As Object
		Dim uuu As Object
		Dim cvcva As Object
		Dim rfh As System.DateTime
		Dim temprate As Object
		Dim vhdate As Object
		Dim opdebit As Object
		Dim op_hh As Double
		Dim ggg As Object
		Dim mdate As System.DateTime
		Dim debam As Double
		Dim opdebt As Object
		Dim credit As Object
		Dim pcode As Integer
		Dim ss(8) As String
		Dim vvr As Object
		Dim cvc As Object
		Dim ii As Object
		Dim j As Object
		Dim openingbalance22 As Microsoft.Office.Interop.Access.Dao.Recordset
		Dim transferin2 As Microsoft.Office.Interop.Access.Dao.Recordset
		Dim debit2 As Microsoft.Office.Interop.Access.Dao.Recordset
		Dim mod_que As Microsoft.Office.Interop.Access.Dao.Recordset
		Dim openingbalance2 As Microsoft.Office.Interop.Access.Dao.Recordset
		Dim party_name As Object
		Dim temppcode As Object
		Dim dramount As Object
		' With no party code, the grid keeps whatever it last showed.
		If frmVhr.Text3.Text = "" Then Exit Sub
		temppcode = frmVhr.Text3.Text
		' Seek works on the current index, so Party2 is set only for this lookup and party1 is
		' restored afterwards.
		Mytable3.Index = "Party2"
		Mytable3.Seek("=", temppcode)
		If Not Mytable3.NoMatch Then
			party_name = Mytable3.Fields("pname").Value
			pcode = Mytable3.Fields("pcode").Value
		Else
			MsgBox("party Not Found")
			Exit Sub
		End If
		Mytable3.Index = "party1"
		cdt1 = Mytable1000.Fields("yearfrom").Value
		cdt2 = VB6.Format(frmVhr.Text2.Text, "dd/MM/yyyy")
		' Clears with the previous size before Rows is reset to 3, so text from an earlier party
		' cannot remain in rows that get reused.
		For ii = 0 To frmVhr.MSHFlexGrid3.Rows - 1
			For j = 0 To frmVhr.MSHFlexGrid3.Cols - 1
				frmVhr.MSHFlexGrid3.set_TextMatrix(ii, j, "")
			Next 
		Next 
		cvc = 0
		opdebit = 0
		openingbalance22 = Db.OpenRecordset("select openingbalance.* from openingbalance where paid < cramount and ucase(type) = 'PURCHASE' and pcode = " & LTrim(Str(pcode)) & " order by [no1],date", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If openingbalance22.RecordCount > 0 Then
			openingbalance22.MoveFirst()
			Do While Not openingbalance22.EOF
				opdebit = opdebit + 1
				openingbalance22.MoveNext()
			Loop 
		End If
		mytemp = Db.OpenRecordset("select purchase.* from purchase where paid < gross  and pcode = " & LTrim(Str(pcode)) & " order by [sdate],[sno]", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If mytemp.RecordCount > 0 Then
			mytemp.MoveFirst()
			Do While Not mytemp.EOF
				cvc = cvc + 1
				mytemp.MoveNext()
			Loop 
		End If
		credit = 0
		debit2 = Db.OpenRecordset("select debit.* from debit where paid <> gross and pcode = " & LTrim(Str(pcode)) & " order by [creditdate],[creditno]", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If debit2.RecordCount > 0 Then
			debit2.MoveFirst()
			Do While Not debit2.EOF
				credit = credit + 1
				debit2.MoveNext()
			Loop 
		End If
		uuu = 0
		transferin2 = Db.OpenRecordset("select transferin.* from transferin where paid < gross and pcode = " & LTrim(Str(pcode)) & " Order by [sdate],[sno]", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If transferin2.RecordCount > 0 Then
			transferin2.MoveFirst()
			Do While Not transferin2.EOF
				cvc = cvc + 1
				transferin2.MoveNext()
			Loop 
		End If
		cvcva = 0
		mod_que = Db.OpenRecordset("select voucherdetail.* from voucherdetail where paid < dramount and pcode = " & LTrim(Str(pcode)) & " order by [mdate],[mno]", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If mod_que.RecordCount > 0 Then
			mod_que.MoveFirst()
			Do While Not mod_que.EOF
				cvcva = cvcva + 1
				mod_que.MoveNext()
			Loop 
		End If
		temprate = 0
		openingbalance2 = Db.OpenRecordset("select journaldetail.* from journaldetail where (paid < cramount or paid < dramount) and pcode = " & LTrim(Str(pcode)) & " order by [mdate],[mno]", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		If openingbalance2.RecordCount > 0 Then
			openingbalance2.MoveFirst()
			Do While Not openingbalance2.EOF
				iii = iii + 1
				openingbalance2.MoveNext()
			Loop 
		End If
		ggg = 5
		frmVhr.MSHFlexGrid3.Visible = True
		' Header plus two rows. Each item adds a row before writing at ii, so ii never reaches
		' Rows.
		frmVhr.MSHFlexGrid3.Rows = 3
		frmVhr.MSHFlexGrid3.Cols = ggg
		frmVhr.MSHFlexGrid3.FixedCols = 1
		If mytemp.RecordCount > 0 Then mytemp.MoveFirst()
		If mod_que.RecordCount > 0 Then mod_que.MoveFirst()
		ss(1) = "No."
		ss(2) = "Bill Amt."
		ss(3) = "Bill Date"
		ss(4) = "Due Amt."
		ss(5) = "Narration"
		rfh = cdt1
		vvv = 0
		For j = 0 To 4
			frmVhr.MSHFlexGrid3.set_TextMatrix(0, j, ss(j + 1))
		Next 
		' In MSHFlexGrid, 1 aligns left-centre and 7 aligns right-centre, so the amount columns
		' right-align.
		frmVhr.MSHFlexGrid3.set_ColAlignment(0, 1)
		frmVhr.MSHFlexGrid3.set_ColAlignment(1, 7)
		frmVhr.MSHFlexGrid3.set_ColAlignment(2, 1)
		frmVhr.MSHFlexGrid3.set_ColAlignment(3, 7)
		frmVhr.MSHFlexGrid3.set_ColAlignment(4, 1)
		frmVhr.MSHFlexGrid3.set_ColWidth(0, 1600)
		frmVhr.MSHFlexGrid3.set_ColWidth(1, 1600)
		frmVhr.MSHFlexGrid3.set_ColWidth(2, 1600)
		frmVhr.MSHFlexGrid3.set_ColWidth(3, 1600)
		frmVhr.MSHFlexGrid3.set_ColWidth(4, 2000)
		rfh = cdt1
		vvv = 0
		vvr = 0
		Mytable52.Index = "district1"
		op_hh = Sk_ModGlobalForDAO.ReturnBalance(pcode, System.DateTime.FromOADate(cdt2.ToOADate + 1), 1, 1)
		ii = 1
		' The counting loops above left each cursor at EOF, so every pass must rewind before
		' reading.
		If openingbalance22.RecordCount > 0 Then openingbalance22.MoveFirst()
		' Opening balances have no date filter and always come first, before any dated item.
		Do While Not openingbalance22.EOF
			frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
			frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, "Opn. - " & LTrim(openingbalance22.Fields("no1").Value))
			frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(openingbalance22.Fields("cramount").Value, "########0.00"))
			frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(openingbalance22.Fields("date").Value, "dd/MM/yyyy"))
			frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(((openingbalance22.Fields("cramount").Value - openingbalance22.Fields("paid").Value)), "########0.00"))
			vvr = vvr + openingbalance22.Fields("cramount").Value - openingbalance22.Fields("paid").Value
			frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, openingbalance22.Fields("narration").Value)
			ii = ii + 1
			openingbalance22.MoveNext()
		Loop 
		' Walks every day from the year start to the voucher date inclusive and rescans all five
		' recordsets each day, so items are ordered by date, then by kind. A year starting 01/04
		' with a voucher dated 30/04 gives 30 passes. Items dated outside that range are never
		' listed.
		Do While rfh <= cdt2
			If mytemp.RecordCount > 0 Then mytemp.MoveFirst()
			Do While Not mytemp.EOF
				' Matches on invdate but shows sdate in the date column, so a row can appear on a
				' day other than the one printed.
				If mytemp.Fields("invdate").Value = rfh Then
					frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, "Pur.- " & LTrim(mytemp.Fields("sno").Value))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(mytemp.Fields("gross").Value, "########0.00"))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(mytemp.Fields("sdate").Value, "dd/MM/yyyy"))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(((mytemp.Fields("gross").Value - mytemp.Fields("paid").Value)), "########0.00"))
					vvr = vvr + mytemp.Fields("gross").Value - mytemp.Fields("paid").Value
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, mytemp.Fields("remarks").Value)
					ii = ii + 1
				End If
				mytemp.MoveNext()
			Loop 
			If transferin2.RecordCount > 0 Then transferin2.MoveFirst()
			Do While Not transferin2.EOF
				If transferin2.Fields("invdate").Value = rfh Then
					frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
					' The label comes from whichever record Mytable328 is on. This routine never
					' moves that table.
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, Mytable328.Fields("tinreportword").Value + " - " + LTrim(transferin2.Fields("sno").Value))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(transferin2.Fields("gross").Value, "########0.00"))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(transferin2.Fields("sdate").Value, "dd/MM/yyyy"))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(((transferin2.Fields("gross").Value - transferin2.Fields("paid").Value)), "########0.00"))
					vvr = vvr + transferin2.Fields("gross").Value - transferin2.Fields("paid").Value
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, transferin2.Fields("remarks").Value)
					ii = ii + 1
				End If
				transferin2.MoveNext()
			Loop 
			If debit2.RecordCount > 0 Then debit2.MoveFirst()
			Do While Not debit2.EOF
				If debit2.Fields("creditdate").Value = rfh Then
					frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, "Debit - " & LTrim(RTrim(Str(debit2.Fields("creditno").Value))))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(debit2.Fields("gross").Value, "########0.00"))
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(debit2.Fields("creditdate").Value, "dd/MM/yyyy"))
					' Debit notes count against the supplier. Gross 500 with 200 paid shows
					' -300.00 and lowers the running total by 300.
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(((debit2.Fields("gross").Value - debit2.Fields("paid").Value) * -1), "########0.00"))
					vvr = vvr - (debit2.Fields("gross").Value - debit2.Fields("paid").Value)
					frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, debit2.Fields("remarks").Value)
					ii = ii + 1
				End If
				debit2.MoveNext()
			Loop 
			If mod_que.RecordCount > 0 Then mod_que.MoveFirst()
			Do While Not mod_que.EOF
				If mod_que.Fields("mdate").Value = rfh Then
					If mod_que.Fields("pcode").Value = pcode Then
						frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, "VHR- " & LTrim(mod_que.Fields("mno").Value))
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(mod_que.Fields("dramount").Value, "########0.00"))
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(rfh, "dd/MM/yyyy"))
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(((mod_que.Fields("dramount").Value - mod_que.Fields("paid").Value) * -1), "########0.00"))
						vvr = vvr - (mod_que.Fields("dramount").Value - mod_que.Fields("paid").Value)
						' The narration comes from the voucher header found by mno. With no match,
						' the cell stays blank.
						mytable9.Seek("=", mod_que.Fields("mno").Value)
						If Not mytable9.NoMatch Then
							frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, mytable9.Fields("narration").Value)
						End If
						ii = ii + 1
					End If
				End If
				mod_que.MoveNext()
			Loop 
			vhdate = 0
			If openingbalance2.RecordCount > 0 Then openingbalance2.MoveFirst()
			Do While Not openingbalance2.EOF
				mdate = openingbalance2.Fields("mdate").Value
				If openingbalance2.Fields("mdate").Value = rfh Then
					If openingbalance2.Fields("pcode").Value = pcode Then
						frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 2, VB6.Format(rfh, "DD/MM/YYYY"))
						Dim kkm As Object
						kkm = openingbalance2.Fields("mno").Value
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 0, "Journal - " & LTrim(openingbalance2.Fields("mno").Value))
						' A journal line with a debit is shown negative, otherwise its credit is
						' shown positive. Dramount 150 shows -150.00 and is added to the total as
						' -150.
						If Val(openingbalance2.Fields("dramount").Value) > 0 Then
							dramount = openingbalance2.Fields("dramount").Value * -1
							frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(dramount, "########0.00"))
						Else
							dramount = openingbalance2.Fields("cramount").Value
							frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 1, VB6.Format(dramount, "########0.00"))
						End If
						Dim opbal As Object
						opbal = 0
						opbal = opdebt + dramount
						frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(dramount, "########0.00"))
						vvr = vvr + dramount
						mytable888.Seek("=", openingbalance2.Fields("mno").Value)
						If Not mytable888.NoMatch Then
							frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 4, mytable888.Fields("narration").Value)
						End If
						ii = ii + 1
					End If
				End If
				openingbalance2.MoveNext()
			Loop 
			rfh = System.DateTime.FromOADate(rfh.ToOADate + 1)
		Loop 
		' The total goes two rows below the last item. With two items, they fill rows 1 and 2, row
		' 3 stays blank and the total is in row 4.
		frmVhr.MSHFlexGrid3.Rows = frmVhr.MSHFlexGrid3.Rows + 1
		ii = ii + 1
		frmVhr.MSHFlexGrid3.set_TextMatrix(ii, 3, VB6.Format(vvr, "########0.00"))
		frmVhr.MSHFlexGrid3.Focus()
		' The party and its inputs are locked once listed, so the grid cannot drift from the
		' chosen supplier.
		frmVhr.Text3.ReadOnly = True
		frmVhr.Text15.ReadOnly = True
		If frmVhr.Frame3.Enabled = True Then frmVhr.Frame3.Enabled = False
		If frmVhr.Frame5.Enabled = True Then frmVhr.Frame5.Enabled = False
		If frmVhr.Frame1.Enabled = True Then frmVhr.Frame1.Enabled = False
		openingbalance22.Close()
		mytemp.Close()
		debit2.Close()
		transferin2.Close()
		mod_que.Close()
		openingbalance2.Close()
	End Sub
	
End Module
