Imports System.Collections.Specialized
Imports RalbeNix.Module1
Imports ADODB
Imports SHARED_CLASS
Partial Public Class ReportEssNet
	
	''' <summary>
	''' Collects the period, products, one party, companies and batches for the stock ledger, pushes
	''' the request onto DispRecord at DispStack + 1, runs the report and returns the new stack
	''' depth and record array.
	''' </summary>
	Function StockLedgerProduct_MAIN_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' Any failing statement is skipped and the next one runs, so later steps still run after a
		' failed open, query or grid read.
		On Error Resume Next
		
		Dim olog As New clsPmsErrorLog
		
		Dim constr As New ADODB.Connection
		constr.Open(constring)
		
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.cols = 0
		
		Dim rs As Recordset
		Dim sqls As String
		Dim d1 As Date
		Dim sqlstring, seldate1, seldate2 As String
		Dim npname As String
		Dim cb As String
		Dim pn1 As String
		Dim msdate As String
		Dim iql, opnstring As String
		Dim iqlbalance As String
		Dim ccp As String
		Dim sqlstring1 As String
		Dim sqlstring2 As String
		Dim PNO12 As String
		Dim PNO1 As String
		Dim vstring3 As String
		Dim frm1 As String
		Dim frm2 As String
		Dim TITLE As String
		
		Dim PNO11 As String
		PNO11 = ""
		
		Dim stbatch As String
		stbatch = ""
		
		
		Dim vstring As String
		Dim Declaration As String
		Dim Assigning_Declaration As String
		Dim Totalling_Amount As String
		Dim frm33 As String
		Dim vstring2 As String
		Dim ncount As Integer
		Dim msum As String
		Dim i As Integer
		Dim datfrm1 As Date
		Dim datfrm2 As Date
		Dim frm3, frm4, frm5, frm6, cr1, cr2, cr3 As Integer
		Dim nba As Integer
		Dim nlk As Integer
		Dim tdc As Integer
		Dim msglom As Integer
		Dim ndl As Boolean
		ncount = 0
		
		
		
		cdt1 = cddt1
		cdt2 = cddt2
		
		Dim TDate As String
		Dim FDate As String
		Dim tdate1, fdate1 As Date
		
		
		'CODE ADDED 20060730 TO CALL DEFAULT FROM COMPANY TABLE WITHIN CUSTOME PERIOD....STARTS.
		
		If UseReportDateUniv = False Then
			Dim rscomp As New Recordset
			Dim sqlcomp As String
			Dim datfromcomp As Date
			sqlcomp = "SELECT yearfrom, yearto,prefix From company"

			rscomp.Open(sqlcomp, constr, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
			
			' An unset Date turns into the string "12:00:00 AM", so a missing start or end makes
			' both dates come from the company year.
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				
				' The net effect of these steps is that cdt1 ends one day before yearfrom, so a
				' yearfrom on the first of a month gives the last day of the month before.
				cdt1 = rscomp.Fields("yearfrom").Value
				
				cdt1 = DateAdd(DateInterval.Day, -1, CDate(cdt1))
				cdt2 = rscomp.Fields("yearto").Value
				cdt1 = DateAdd(DateInterval.Day, 1, CDate(cdt1))
				datfromcomp = rscomp.Fields("yearfrom").Value
				cdt1 = DateAdd(DateInterval.Day, -1, CDate(cdt1))
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			
			rscomp.Close()
			Sk_CallDateDialog(constring)
		Else
			If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
				Sk_CallDateDialog(constring)
			End If
		End If
		
		'CODE ADDED 20060730 TO CALL DEFAULT FROM COMPANY TABLE WITHIN CUSTOME PERIOD....ENDS.
		
		
		TDate = Format(cdt1, "MM/dd/yyyy")
		FDate = Format(cdt2, "MM/dd/yyyy")
		' These are written back through ByRef so the caller sees the period actually used.
		cddt1 = cdt1
		cddt2 = cdt2
		
		
		vstring = "SELECT pname,pcode from party where accounttype=2 order by pname"
		Assigning_Declaration = "1,1"
		Totalling_Amount = "4000,1000"
		Declaration = "SELECT COMPANY,CODE"
		
		' UNION drops duplicates, so each product code that moved in the period through any
		' transaction table appears once.
		cb = "select pcode from purchase where purchase.sdate between # " & TDate & "# and # " & FDate & "# union " & " select pcode from credit where credit.creditdate between # " & TDate & "# and # " & FDate & "# union  " & " select pcode from transferin where sdate between # " & TDate & "# and # " & FDate & "# union " & " select pcode from hold where invdate between # " & TDate & "# and # " & FDate & "# union select pcode from surplus where surplus.invdate between # " & TDate & "# and # " & FDate & "# union select pcode from transferout where transferout.invdate between # " & TDate & "# and # " & FDate & "# union  select pcode from sale where sale.invdate between # " & TDate & "# and # " & FDate & "# union " & " select pcode from [sample] where [sample].invdate between # " & TDate & "# and # " & FDate & "# union " & " select pcode from debit  where debit.creditdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from breakage where breakage.invdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from shortage where shortage.invdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from replacein where replacein.creditdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from replaceout where replaceout.invdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from release where release.invdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from pack where pack.invdate between # " & TDate & "# and # " & FDate & "# union" & " select pcode from challan where challan.invdate between # " & TDate & "# and # " & FDate & "# "
		
		
		
		' The right join keeps codes with no party row; their pname is Null.
		Sqlstring = " select  party.pname, pquery.pcode from party right join (" & cb & ") as pquery on party.pcode=pquery.pcode order by party.pname"
		
		Totalling_Amount = "3000,1000"
		Declaration = "SELECT PARTY,PCODE"
		Assigning_Declaration = "1,1"
		title = "Select Product/ Party/ Company Wise"
		Sk_LoadCusparty(vstring, , Declaration, Totalling_Amount, Assigning_Declaration, , constr, , "", "SHOW BATCH SELECTION", Sqlstring,  , "SELECT PARTY,PCODE", "3000", "", , constr, "SELECT pname,pcode from party where accounttype=2 order by pname", , "SELECT COMPANY,CODE", "4000,1000", "1,1", 1, constr, "INCLUDE OP QTY IN [IN TOTAL]", , "", "3000", "1", 1, constr, "", , , , , , , , , False, title)
		
		If SK_FrmCusparty.cbCheckReject.Checked = True Then
			constr.Close()
			Exit Function
		End If
		
		Dim fromdate, todate As String
		Dim RETVAL As Integer
		
		
		
		Dim NEWVALUE, BVALUE As String
		Dim sqlstring3 As String
		Dim SR As Integer
		Static mrowcount As Integer
		
		
		Dim Val2 As Integer
		Dim etval As Integer
		etval = 0
		
		' A 1 in this cell turns on the batch selection steps below.
		If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
			etval = 1
		End If
		
		
		
		Dim msd1 As Integer
		Dim NEXTBATCH As Integer
		Dim Count As Integer
		
		Count = 0
		
		
		'IF ANY ANY PRODUCT(S) IS SELECTED THEN EXECUTE THIS.
		SR = 0
		For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
			' Column 1 holds the tick as 1. Query fields start at column 2, so the code is in
			' column 5.
			If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 1) = 1 Then
				
				If PNO11 = "" Then
					PNO11 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
				Else
					PNO11 = PNO11 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
				End If
				
				Count = Count + 1
				SR = SR + 1
			End If
		Next 
		
		
		' When nothing is ticked, every listed product is taken.
		If SR = 0 Then
			For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
				
				If PNO11 = "" Then
					PNO11 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
				Else
					PNO11 = PNO11 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
				End If
				
				Count = Count + 1
			Next 
		End If
		
		Dim PARTYCO As String
		PARTYCO = ""
		SR = 0
		For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
			
			If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(msd1, 1) = 1 Then
				
				If PARTYCO = "" Then
					PARTYCO = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(msd1, 3)
				Else
					PARTYCO = PARTYCO & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(msd1, 3)
				End If
				
				Count = Count + 1
				SR = SR + 1
				' Only the first ticked party is kept, so PARTYCO holds at most one code.
				Exit For
			End If
		Next 
		
		Dim include_op_qty As Integer
		
		If SK_FrmCusparty.Check1.Checked = True Then
			include_op_qty = 1
		Else
			include_op_qty = 0
		End If
		
		If PNO11 = "" Then
			constr.Close()
			Exit Function
		End If
		
		Dim dispchk As Integer
		Dim COM As String
		COM = ""
		dispchk = 0
		Dim msd As Integer
		For msd = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
			If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(msd, 1) = 1 Then
				If COM = "" Then
					COM = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(msd, 3)
				Else
					' Codes are joined without quotes for the numeric IN list.
					COM = COM & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(msd, 3)
				End If
				dispchk = 1
			End If
		Next 
		
		Dim batch As Integer
		
		If etval = 1 Then
			
			If dispchk = 1 Then
				
				' The left join gives one row per product and batch. A product with no stock row
				' shows a Null batch.
				Sqlstring = "SELECT DISTINCT product.pname, stock.batchno, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product LEFT JOIN stock ON product.pno1 = stock.pno1 where product.company in (" & COM & ") order by product.pname"
				
				TITLE = "SELECT PRODUCT,BATCH NO,PACKING,GROUP,CODE"
				Totalling_Amount = "3500,2500,1500,2000,1000"
				Assigning_Declaration = "1,1,1,1,1"
				SK_FrmCusparty.MSHFlexGrid1.Clear()
				
				title = "Select Product Wise Report"
				Sk_LoadCusparty(Sqlstring, , TITLE, Totalling_Amount, Assigning_Declaration, , constr, 1, "", , , , , , , , constr, , , , , , , , , , , , , , , , , , , , , , , False, title)
				
				If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
					constr.Close()
					Exit Function
				End If
				
				' The product list is rebuilt from this second grid, replacing the earlier pick.
				PNO11 = ""
				
				If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
					constr.Close()
					Exit Function
				End If
				
				Dim bno As Integer
				Dim bt As Integer
				
				' With this query the batch is in column 3 and the code in column 6.
				For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
					
					If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 1) = 1 Then
						
						If stbatch = "" Then
							' Batches are quoted because they go into a text IN list.
							stbatch = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 3) & "'"
						Else
							stbatch = stbatch & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 3) & "'"
						End If
						
						If PNO11 = "" Then
							PNO11 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 6)
						Else
							PNO11 = PNO11 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 6)
						End If
						
					End If
				Next 
				If PNO11 = "" Then
					MsgBox("Please Select Product !", MsgBoxStyle.Information)
					SK_FrmCusparty.Close()
					constr.Close()
					Exit Function
				End If
				
			Else
				
				' UNION gives each batch once across stock and the detail tables for the chosen
				' products.
				Sqlstring = "SELECT stock.batchno AS [BATCH] " & " FROM STOCK " & "WHERE PNO1 IN(" & PNO11 & ")" & " UNION SELECT breakagedetail.batchno  AS [BATCH]" & " FROM breakagedetail  WHERE PNO1 IN(" & PNO11 & ")" & " UNION SELECT creditdetail.batchno  AS [BATCH]" & " FROM creditdetail WHERE PNO1 IN(" & PNO11 & ")" & " UNION SELECT salesreturndetail.batchno AS [BATCH] " & "FROM salesreturndetail WHERE PNO1 IN(" & PNO11 & ")" & " UNION SELECT toutreturndetail.batchno AS [BATCH] " & "FROM  toutreturndetail WHERE PNO1 IN(" & PNO11 & ") ORDER BY [BATCH]"
				
				Totalling_Amount = "3000"
				Declaration = "SELECT BATCH"
				Assigning_Declaration = "1"
				title = "Select Batch Wise Report"
				
				SK_FrmCusparty.MSHFlexGrid1.Clear()
				Sk_LoadCusparty(Sqlstring, , Declaration, Totalling_Amount, Assigning_Declaration, , constr, , "", , , , , , , , constr, , , , , , , , , , , , , , , , , , , , , , , False, title)
				
				
				If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
					constr.Close()
					Exit Function
				End If
				
				Count = 0
				
				
				If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
					constr.Close()
					Exit Function
				End If
				
				
				Dim bno As Integer
				Dim bt As Integer
				
				For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
					
					If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 1) = 1 Then
						
						If stbatch = "" Then
							' The only field is in column 2.
							stbatch = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 2) & "'"
						Else
							stbatch = stbatch & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 2) & "'"
						End If
						
						Count = Count + 1
						SR = SR + 1
					End If
				Next 
				
			End If
			
		Else
			
			If dispchk = 1 Then
				Sqlstring = "SELECT product.pname, str(product.pack1) + ' X ' + str(product.pack2) as Packing, " & "product.groupname,product.pno1 FROM product  " & "where product.company in (" & COM & ") order by product.pname"
				TITLE = "SELECT PRODUCT,PACKING,GROUP,CODE"
				Totalling_Amount = "3500,1500,2000,1000"
				Assigning_Declaration = "1,1,1,1"
				SK_FrmCusparty.MSHFlexGrid1.Clear()
				title = "Select Product Wise Report"
				Sk_LoadCusparty(Sqlstring, , TITLE, Totalling_Amount, Assigning_Declaration, , constr, 1, "", "", "", , , , , , , , , , , , , , , , , , , , , , , , , , , False, title)
				If SK_FrmCusparty.MSHFlexGrid1.Rows >= 1 Then
					PNO11 = ""
					If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
						constr.Close()
						Exit Function
					End If
					
					For msd1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
						If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 1) = 1 Then
							If PNO11 = "" Then
								PNO11 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
							Else
								PNO11 = PNO11 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(msd1, 5)
							End If
						End If
					Next 
				End If
			End If
			
			If PNO11 = "" Then
				MsgBox("Please Select Product !", MsgBoxStyle.Information)
				SK_FrmCusparty.Close()
				constr.Close()
				Exit Function
			End If
			
		End If
		
		PNO12 = ""
		
		PNO1 = PNO11
		
		PNO1 = PNO11
		Dim stno As Integer
		
		DispStack = DispStack + 1
		
		' Slots 3 to 11 follow the argument order of the StockLedgerProduct_Original call below.
		DispRecord(DispStack, 0) = "STOCK REPORT STOCK LEDGER|PMS|" & CStr(5)
		DispRecord(DispStack, 1) = myform
		DispRecord(DispStack, 2) = constring
		DispRecord(DispStack, 3) = TDate
		DispRecord(DispStack, 4) = FDate
		DispRecord(DispStack, 5) = CStr(cdt1)
		DispRecord(DispStack, 6) = CStr(cdt2)
		DispRecord(DispStack, 7) = PNO1
		DispRecord(DispStack, 8) = PARTYCO
		DispRecord(DispStack, 9) = stbatch
		DispRecord(DispStack, 10) = CStr(include_op_qty)
		DispRecord(DispStack, 11) = CStr(etval)
		
		StockLedgerProduct_Original(myform, constring, TDate, FDate, cdt1, cdt2, PNO1, PARTYCO, stbatch, include_op_qty, etval, LoginOperator, RptMenuPath, RptLegend, letterformat)
		constr.Close()
		
		' DispStack is passed ByVal, so key "1" is the only way the caller gets the new depth.
		retval11.Clear()
		retval11.Add("1", DispStack)
		retval11.Add("2", DispRecord)
		Return retval11
	End Function
End Class
