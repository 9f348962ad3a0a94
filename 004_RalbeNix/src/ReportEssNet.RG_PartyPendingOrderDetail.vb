Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet
	
	''' <summary>
	''' Fills myform.MSHFlexGrid1 with one row per order between p_Dt1 and p_Dt2 for the parties
	''' listed in P_TPROD1, grouped by party name. On Error Resume Next makes any failing statement
	''' get skipped while the rest keeps running, so a bad value leaves a cell blank or a total
	''' short rather than stopping the report.
	''' </summary>
	Function RG_PartyPendingOrderDetail(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
		On Error Resume Next
		
		Dim mydb As Connection
		Dim hdname As String
		Dim rowcount As Integer
		Dim srno As Integer
		Dim gt_1 As Double
		Dim gt_2 As Double
		Dim gt_3 As Integer
		
		Dim gi_1 As Double
		Dim gi_2 As Double
		Dim gi_3 As Double
		Dim gi_4, gi_5, gi_6 As Double
		Dim pcode As Integer
		Dim ptitle As String
		Dim i As Integer
		Dim procedure_id As Long
		Dim objerror As New clsPmsErrorLog
		
		mydb = New Connection
		mydb.Open(constring)
		
		myform.MSHFlexGrid1.set_Cols(0)
		myform.MSHFlexGrid1.Rows = 0
		
		Dim NewRs As ADODB.Recordset
		NewRs = New ADODB.Recordset
		
		myform.Text = "Sale Report All, Order IN Report"
		myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
		myform.Label3.Text = "Order IN Report, Pending Order Detail From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		
		' letterformat 0 shows the form. Any other value fills it hidden for export.
		If letterformat = 0 Then '1 means export -> no need to show to user
			myform.Show()
		Else
			myform.Hide()
		End If
		
		' Alignment 1 is left-centre for the text columns and 7 is right-centre for the numeric
		' columns.
		myform.MSHFlexGrid1.set_Cols(8)
		
		myform.MSHFlexGrid1.Rows = 3
		myform.MSHFlexGrid1.Fixedrows = 1
		myform.MSHFlexGrid1.set_TextMatrix(0, 0, "ORDER NO/PARTY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 1, "ORDER DATE/HQtr")
		myform.MSHFlexGrid1.set_TextMatrix(0, 2, "ORDER QTY/CITY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 3, "ISSUE QTY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 4, "PENDING QTY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 5, "ORDER AMT")
		myform.MSHFlexGrid1.set_TextMatrix(0, 6, "ISSUE AMT")
		myform.MSHFlexGrid1.set_TextMatrix(0, 7, "PENDING AMT")
		myform.MSHFlexGrid1.set_ColWidth(0, 2500)
		myform.MSHFlexGrid1.set_ColAlignment(0, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
		
		myform.MSHFlexGrid1.set_ColWidth(1, 2000)
		myform.MSHFlexGrid1.set_ColAlignment(1, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
		
		myform.MSHFlexGrid1.set_ColWidth(2, 2000)
		myform.MSHFlexGrid1.set_ColAlignment(2, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
		
		myform.MSHFlexGrid1.set_ColWidth(3, 1300)
		myform.MSHFlexGrid1.set_ColAlignment(3, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
		
		myform.MSHFlexGrid1.set_ColWidth(4, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(4, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
		
		myform.MSHFlexGrid1.set_ColWidth(5, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(5, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
		
		myform.MSHFlexGrid1.set_ColWidth(6, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(6, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
		
		myform.MSHFlexGrid1.set_ColWidth(7, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(7, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
		
		
		' Row 0 is the fixed header and row 1 stays blank, so data starts at row 2.
		rowcount = 2
		srno = 0
		gt_1 = 0
		gt_2 = 0
		gi_3 = 0
		gi_1 = 0
		
		gi_4 = 0
		gi_5 = 0
		gi_6 = 0
		gi_2 = 0
		
		
		Dim fsql1 As String
		
		Dim cmd As ADODB.Command
		cmd = New ADODB.Command
		cmd.ActiveConnection = mydb
		cmd.CommandType = CommandTypeEnum.adCmdText
		' The date parameters come from p_Dt1/p_Dt2, parsed with the invariant culture. cdt1/cdt2
		' are used only for the captions.
		cmd.Parameters.Append(cmd.CreateParameter("pDt1", DataTypeEnum.adDate, ParameterDirectionEnum.adParamInput, 0, Date.Parse(p_Dt1, System.Globalization.CultureInfo.InvariantCulture)))
		cmd.Parameters.Append(cmd.CreateParameter("pDt2", DataTypeEnum.adDate, ParameterDirectionEnum.adParamInput, 0, Date.Parse(p_Dt2, System.Globalization.CultureInfo.InvariantCulture)))
		
		Dim partyMarks As String = ""
		Dim partyIndex As Integer = 0
		Dim partyItem As String
		Dim partyCode As String
		' P_TPROD1 is a comma separated list. A quoted item is sent as text with doubled quotes
		' undone, so 'A''B' becomes A'B. Any other item goes through CDbl, so 12 is sent as 12.0.
		For Each partyItem In Split(CStr(P_TPROD1), ",")
			partyCode = Trim(partyItem)
			If partyMarks <> "" Then partyMarks = partyMarks & ","
			' One ? is added per party, in list order. The party parameters must be appended after
			' the two date parameters because ADO binds by position.
			partyMarks = partyMarks & "?"
			partyIndex = partyIndex + 1
			If partyCode.Length >= 2 AndAlso partyCode.StartsWith("'") AndAlso partyCode.EndsWith("'") Then
				partyCode = partyCode.Substring(1, partyCode.Length - 2).Replace("''", "'")
				' Size is kept at least 1 because an empty quoted item '' gives a zero length.
				cmd.Parameters.Append(cmd.CreateParameter("pParty" & partyIndex, DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, partyCode.Length), partyCode))
			Else
				cmd.Parameters.Append(cmd.CreateParameter("pParty" & partyIndex, DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 0, CDbl(partyCode)))
			End If
		Next
		
		fsql1 = "SELECT OrderIn.sno, OrderIn.date, party.pname, Sum(OrderIndetail.quantity) AS qty, Sum(OrderIndetail.ReleaseQty) AS relqty, Sum(OrderIndetail.amount) AS amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) AS RelAmt, party.city,district.districtname FROM ((OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN party ON OrderIn.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE OrderIn.date BETWEEN ? AND ? AND party.pcode in (" & partyMarks & ") "
		
		' Sorting by party.pname first is required: the party break below compares only
		' consecutive rows, so any other order would split one party into several groups.
		fsql1 = fsql1 & "GROUP BY OrderIn.sno, OrderIn.date, party.pname, party.city,district.districtname ORDER BY party.pname, OrderIn.date, OrderIn.sno"
		
		cmd.CommandText = fsql1
		
		NewRs = Nothing
		NewRs = New ADODB.Recordset
		
		' A static cursor keeps AbsolutePosition valid. The first record (position 1) opens the
		' progress dialog and later records poll it for a cancel.
		NewRs.Open(cmd, Type.Missing, CursorTypeEnum.adOpenStatic)
		
		If pmsUseFastMode = True Then
			myform.MSHFlexGrid1.Redraw = False
		End If
		
		Do While Not NewRs.EOF
			i = NewRs.AbsolutePosition
			'Procedure ID For Use In Background Processing
			procedure_id = i
			Dim ptext As String
			ptext = "Order In Report, Pending Order Detail From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			'Processing Status Begin
			If (pmsUseFastMode) Then GoTo FastModeOn
			If Val(procedure_id) = 1 Then
				pcode = pmsSetProcess("Please Wait !!! Preparing Report.....", ptext)
			Else
				' On cancel the grid keeps the rows written so far, and the user log entry is not
				' written.
				If pmsProcessStatus(pcode, "") Then
					If (pmsUseFastMode) Then myform.MSHFlexGrid1.Redraw = True
					If NewRs.State = 1 Then NewRs.Close()
					mydb.Close()
					Exit Function
				End If
			End If
FastModeOn:
			
			ptext = "Gathering Information....."
			'Processing Status End
			'Retain Current Party Name
			ptitle = NewRs.Fields("pname").Value
			
			'IF NEW PARTY BREAK HAPPEN THEN PRINT SUBTOTAL AND PRINT NEW PARTY again headings
			If ptitle <> hdname Then
				' A subtotal row is written only when the previous party had more than one order.
				' A party with a single order gets no TOTAL row.
				If srno > 1 Then
					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 0
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "TOTAL : " & CStr(srno))
					
					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 2
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, gt_1)
					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 3
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, gt_2)
					
					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 4
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, IIf(gt_1 - gt_2 >= 0, gt_1 - gt_2, 0))
					

					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 5
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, Format(Val(gi_4), "########0.00"))
					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 6
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(Val(gi_5), "########0.00"))
					

					myform.MSHFlexGrid1.Row = rowcount
					myform.MSHFlexGrid1.Col = 7
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, IIf(gi_4 - gi_5 >= 0, Format(Val(gi_4 - gi_5), "########0.00"), "0.00"))
					
					' rowcount is the next row to write. Rows grows by one after each write, so
					' that row always exists before it is filled.
					rowcount = rowcount + 1
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				End If
				
				myform.MSHFlexGrid1.Row = rowcount
				myform.MSHFlexGrid1.Col = 0
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, NewRs.Fields("pname").Value)
				
				'AREA NAME
				myform.MSHFlexGrid1.Row = rowcount
				myform.MSHFlexGrid1.Col = 1
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, (IIf(IsDBNull(NewRs.Fields("districtname").Value), "", NewRs.Fields("districtname").Value)))
				
				myform.MSHFlexGrid1.Row = rowcount
				myform.MSHFlexGrid1.Col = 2
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, NewRs.Fields("city").Value)
				'AREA NAME
				
				rowcount = rowcount + 1
				myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				
				' Only per-party figures are reset here. gt_3, gi_1, gi_2, gi_3 and gi_6 carry on
				' across parties as grand totals.
				srno = 0                                'put here the counter which you want to reinitialize
				gt_1 = 0
				gt_2 = 0
				gi_4 = 0
				gi_5 = 0
			End If
			
			srno = srno + 1                             'increase this counter after every do loop
			gt_3 = gt_3 + 1                             'increase this counter after every do loop
			
			'Current Record Party Name
			hdname = NewRs.Fields("pname").Value
			
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "ORDER NO - " & NewRs.Fields("sno").Value)
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, Format(NewRs.Fields("date").Value, "dd/MM/yy"))
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, NewRs.Fields("qty").Value)
			
			gt_1 = gt_1 + NewRs.Fields("qty").Value     'total qty
			gi_3 = gi_3 + NewRs.Fields("qty").Value     'total qty
			
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, NewRs.Fields("relqty").Value)
			
			gt_2 = gt_2 + NewRs.Fields("relqty").Value 'sum of the issueqty of all items
			gi_1 = gi_1 + NewRs.Fields("relqty").Value
			
			' A row shows 0 pending when more was issued than ordered, but the subtotals use the
			' summed quantities. For orders 10/12 and 5/0 the rows show 0 and 5 while the subtotal
			' shows 15 - 12 = 3.
			If NewRs.Fields("qty").Value - NewRs.Fields("relqty").Value >= 0 Then
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, NewRs.Fields("qty").Value - NewRs.Fields("relqty").Value)
			Else
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, 0)
			End If
			
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, Format(NewRs.Fields("amt").Value, "########0.00"))
			
			gi_4 = gi_4 + NewRs.Fields("amt").Value
			gi_6 = gi_6 + NewRs.Fields("amt").Value
			
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(NewRs.Fields("relamt").Value, "########0.00"))
			
			gi_5 = gi_5 + NewRs.Fields("relamt").Value
			gi_2 = gi_2 + NewRs.Fields("relamt").Value
			
			If NewRs.Fields("amt").Value - NewRs.Fields("relamt").Value >= 0 Then
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, Format(NewRs.Fields("amt").Value - NewRs.Fields("relamt").Value, "########0.00"))
			Else
				myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, "0.00")
			End If
			
			rowcount = rowcount + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			NewRs.MoveNext()
		Loop 
		
		'CODE FOR THE LAST TOTAL
		
		
		If srno > 1 Then
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 0
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "TOTAL : " & CStr(srno))
			
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 2
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, gt_1)
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 3
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, gt_2)
			
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 4
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, IIf(gt_1 - gt_2 >= 0, gt_1 - gt_2, 0))
			
			
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 5
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, Format(Val(gi_4), "########0.00"))
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 6
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(Val(gi_5), "########0.00"))
			
			myform.MSHFlexGrid1.Row = rowcount
			myform.MSHFlexGrid1.Col = 7
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, IIf(gi_4 - gi_5 >= 0, Format(Val(gi_4 - gi_5), "########0.00"), "0.00"))
		End If
		' The increment happens even without a subtotal, so one blank row always separates the
		' last party from the grand total.
		rowcount = rowcount + 1
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 0
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "GRAND TOTAL : " & CStr(gt_3))
		
		' The text is set before the cell is selected. Bold and back colour apply to the cell
		' chosen by the Row/Col lines that follow.
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, gi_3)
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 2
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, gi_1)
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 3
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, IIf(gi_3 - gi_1 >= 0, gi_3 - gi_1, 0))
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 4
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, Format(Val(gi_6), "########0.00"))
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 5
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(Val(gi_2), "########0.00"))
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 6
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, IIf(gi_6 - gi_2 >= 0, Format(Val(gi_6 - gi_2), "########0.00"), "0.00"))
		myform.MSHFlexGrid1.Row = rowcount
		myform.MSHFlexGrid1.Col = 7
		myform.MSHFlexGrid1.CellFontBold = True
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		
		If Not IsNothing(NewRs) Then
			If NewRs.State = 1 Then NewRs.Close()
			NewRs = Nothing
		End If
		
		Call pmsCloseProcess(pcode)
		' The log receives at most the first 200 characters of the caption.
		Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		
		
		mydb.Close()
		NewRs = Nothing
		GC.Collect()
		
	End Function
End Class
