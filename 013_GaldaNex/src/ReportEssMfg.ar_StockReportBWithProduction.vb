Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssMfg
	
	
	''' <summary>
	''' Fills myform.dg with a stock movement report and sets myform.lblGSTR to its title; myform is
	''' late bound and must expose both. P_Rt1: 1 gives summary columns (opening, receipt, issue,
	''' closing), 2 gives opening, per-type quantity and amount pairs, then closing. P_Rt2: 1 groups
	''' by company, anything else by group. P_Rt3: 1 is product and batch, 2 is product, 3 is
	''' company or group only. P_Rt5 = 1 counts free quantity, and P_Rt7 = 1 then leaves it out of
	''' values. P_Rt4 = 2 values movements at base quantity × rate. P_Rt6 = 1 adds product totals.
	''' </summary>
	Public Sub ar_StockReportBWithProduction(ByVal myform As Object, ByVal constring As String, ByVal ADOStrcnnTemp As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_Tax As String, ByVal P_Tax1 As String, ByVal P_TName As String, ByVal P_TName1 As String, ByVal P_Rt1 As Integer, ByVal P_Rt2 As Integer, ByVal P_Rt3 As Integer, ByVal P_Rt4 As Integer, ByVal P_Rt5 As Integer, ByVal P_Rt6 As Integer, ByVal P_Rt7 As Integer, ByVal P_Ratename As String, ByVal P_SRS As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' With On Error Resume Next, a failing statement is skipped and the next one runs. The
		' method keeps going and still binds whatever rows were built.
		On Error Resume Next
		ADOStrcnn = ADOStrcnnTemp
		
		Dim con1 As OleDb.OleDbConnection = New OleDb.OleDbConnection
		Dim myCommand As New OleDbConnection
		myCommand.ConnectionString = ADOStrcnn
		con1 = myCommand
		con1.Open()
		Dim da As OleDbDataAdapter = New OleDbDataAdapter
		Dim dRow As DataRow
		Dim myFont As Font
		Dim arlst As ArrayList = New ArrayList
		Dim dtTemp As DataTable = New DataTable
		Dim rptHeader As String = ""
		Dim LngCnt, tColcnt As Integer
		Dim totOpQty, totOpAmt, totRecAmt, totRecQty, totIssQty, totIssAmt, totClQty, totClAmt As Double
		Dim batchNo As String = ""
		Dim PrevBatchno As String = ""
		Dim productOpQty, ClQty, ClAmt, recQty, recAmt, issAmt As Double
		Dim LngTot, clmcount As Integer
		Dim issQty, productOpAmt, grpOpQty, grpOpAmt, grpIssQty, grpIssAmt, grpRecAmt, grpRecQty, grpClQty, grpClAmt As Double
		Dim StkProdCnt As Integer
		Dim productName As String = ""
		Dim PrevProduct As String = ""
		Dim tempbatchno As String = ""
		Dim strbatch() As String
		Dim lBaseQty, lFree, lQty1, lQty, lAmt, lMrp, dAmount, lRate As Double
		Dim challanBatchNo As String = ""
		' Header dates come from JK_ModCommonForAll.cdt1 and cdt2, not from cddt1 and cddt2.
		rptHeader = "Stock Report From " & VB.Format(JK_ModCommonForAll.cdt1, "dd/MM/yy") & " To " & VB.Format(JK_ModCommonForAll.cdt2, "dd/MM/yy")
		JK_Modprogress.JK_ShowProgressbar("Stock Report", "Preparing...", myform, 0, 0, "")
		
		' dtMain is passed ByVal, so the new table stays local. The result reaches the form only
		' through the grid binding below.
		dtMain = Nothing
		dtMain = New DataTable
		Dim challanBatch() As String
		Dim amt As Double
		Dim gOpQty, gOpAmt, gClAmt, gClQty, gRecQty, gRecAmt, gIssAmt, gIssQty As Double
		Dim rateNo As Double = 0
		Dim i, J As Integer
		Dim rateno1 As Integer
		Dim rowNo, colNo, intColLp As Integer
		If P_Rt1 = 1 Then
			If P_Rt3 = 1 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY / PRODUCT NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP / PRODUCT NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
				dtMain.Columns.Add(New DataColumn("EXP Date", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL AMT", GetType(String)))
				' A non-blank P_Ratename becomes the rate column heading; otherwise the heading is
				' "RATE".
				If LTrim(RTrim(P_Ratename)) <> "" Then
					dtMain.Columns.Add(New DataColumn(P_Ratename, GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("RATE", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("M.R.P", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company/Batch Wise Summary)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group/Batch Wise Summary)"
				End If
			ElseIf P_Rt3 = 2 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY / PRODUCT NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP / PRODUCT NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("LAST RATE", GetType(String)))
				dtMain.Columns.Add(New DataColumn("LAST M.R.P", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company Wise Product Summary)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group Wise Product Summary)"
				End If
			ElseIf P_Rt3 = 3 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("REC AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("ISSUE AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("CL AMT", GetType(String)))
				dtMain.Columns.Add(New DataColumn("LAST RATE", GetType(String)))
				dtMain.Columns.Add(New DataColumn("LAST M.R.P", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company Wise Summary)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group Wise Summary)"
				End If
			End If
		ElseIf P_Rt1 = 2 Then
			If P_Rt3 = 1 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY / PRODUCT NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP / PRODUCT NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
				dtMain.Columns.Add(New DataColumn("EXP Date", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company/Batch Wise Detail)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group/Batch Wise Detail)"
				End If
			ElseIf P_Rt3 = 2 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY / PRODUCT NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP / PRODUCT NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company Wise Product Detail)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group Wise Product Detail)"
				End If
			ElseIf P_Rt3 = 3 Then
				If P_Rt2 = 1 Then
					dtMain.Columns.Add(New DataColumn("COMPANY NAME", GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("GROUP NAME", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("OP QTY", GetType(String)))
				dtMain.Columns.Add(New DataColumn("OP AMT", GetType(String)))
				If P_Rt2 = 1 Then
					myform.lblGSTR.Text = rptHeader & " " & "(Company Wise Detail)"
				Else
					myform.lblGSTR.Text = rptHeader & " " & "(Group Wise Detail)"
				End If
			End If
			' Each transaction type takes a quantity column followed directly by its amount
			' column. The loops rely on the amount sitting at quantity index + 1. Column order
			' does not follow the code numbers; the Caption carries the code.
			dtMain.Columns.Add(New DataColumn("CHALLAN", GetType(String))) '5
			dtMain.Columns.Add(New DataColumn("AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("PURCHASE", GetType(String))) '4
			dtMain.Columns.Add(New DataColumn("PURCHASE AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("TR In", GetType(String))) '7
			dtMain.Columns.Add(New DataColumn("TR In AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("CREDIT", GetType(String))) '6
			dtMain.Columns.Add(New DataColumn("CREDIT AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("RPL In", GetType(String))) ' 9
			dtMain.Columns.Add(New DataColumn("RPL In AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("SHORTAGE", GetType(String))) ' 11
			dtMain.Columns.Add(New DataColumn("SHORTAGE AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("BRK/EXP", GetType(String))) '13
			dtMain.Columns.Add(New DataColumn("BRK/EXP AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("HOLD", GetType(String))) '14
			dtMain.Columns.Add(New DataColumn("HOLD AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("SALE RET", GetType(String))) '17
			dtMain.Columns.Add(New DataColumn("SALE RET AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("PACK RET", GetType(String))) '18
			dtMain.Columns.Add(New DataColumn("PACK RET AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("TOUT RET", GetType(String)))
			dtMain.Columns.Add(New DataColumn("TOUT RET AMT", GetType(String)))
			
			dtMain.Columns.Add(New DataColumn("PR In", GetType(String))) ' 23
			dtMain.Columns.Add(New DataColumn("PR In AMT", GetType(String)))
			
			dtMain.Columns.Add(New DataColumn("PACKING", GetType(String))) ' 2
			dtMain.Columns.Add(New DataColumn("PACKING AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("SALE", GetType(String))) '1
			dtMain.Columns.Add(New DataColumn("SALE AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("TR OUT", GetType(String))) '8
			dtMain.Columns.Add(New DataColumn("TR OUT AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("SAMPLE", GetType(String))) '3
			dtMain.Columns.Add(New DataColumn("SAMPLE AMT", GetType(String)))
			
			dtMain.Columns.Add(New DataColumn("DEBIT", GetType(String))) '16
			dtMain.Columns.Add(New DataColumn("DEBIT AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("RPL OUT", GetType(String))) '10
			dtMain.Columns.Add(New DataColumn("RPL OUT AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("SURPLUS", GetType(String))) '12
			dtMain.Columns.Add(New DataColumn("SURPLUS AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("RELEASE", GetType(String))) '15
			dtMain.Columns.Add(New DataColumn("RELEASE AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("PUR RET", GetType(String))) '21
			dtMain.Columns.Add(New DataColumn("PUR RET AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("TIN RET", GetType(String))) '19
			dtMain.Columns.Add(New DataColumn("TIN RET AMT", GetType(String)))
			dtMain.Columns.Add(New DataColumn("PR OUT", GetType(String))) '  22
			dtMain.Columns.Add(New DataColumn("PR OUT AMT", GetType(String)))
			
			dtMain.Columns.Add(New DataColumn("CL QTY", GetType(String)))
			dtMain.Columns.Add(New DataColumn("CL AMT", GetType(String)))
			
			' Caption holds the transaction type code of each quantity column. Amount columns keep
			' their name as caption, which Val reads as 0, so Val(Caption) > 0 marks a type
			' quantity column. Lookup by name ignores case, so "TR IN" finds "TR In".
			dtMain.Columns("CHALLAN").Caption = "5"
			dtMain.Columns("PURCHASE").Caption = "4"
			dtMain.Columns("TR IN").Caption = "7"
			dtMain.Columns("CREDIT").Caption = "6"
			dtMain.Columns("RPL IN").Caption = "9"
			dtMain.Columns("SHORTAGE").Caption = "11"
			dtMain.Columns("BRK/EXP").Caption = "13"
			dtMain.Columns("HOLD").Caption = "14"
			dtMain.Columns("SALE RET").Caption = "17"
			dtMain.Columns("PACK RET").Caption = "18"
			dtMain.Columns("TOUT RET").Caption = "20"
			dtMain.Columns("PR IN").Caption = "23"
			
			dtMain.Columns("PACKING").Caption = "2"
			dtMain.Columns("SALE").Caption = "1"
			dtMain.Columns("TR OUT").Caption = "8"
			dtMain.Columns("SAMPLE").Caption = "3"
			dtMain.Columns("DEBIT").Caption = "16"
			dtMain.Columns("RPL OUT").Caption = "10"
			dtMain.Columns("SURPLUS").Caption = "12"
			dtMain.Columns("RELEASE").Caption = "15"
			dtMain.Columns("PUR RET").Caption = "21"
			dtMain.Columns("TIN RET").Caption = "19"
			dtMain.Columns("PR OUT").Caption = "22"
			
			If P_Rt3 = 1 Then
				If LTrim(RTrim(P_Ratename)) <> "" Then
					dtMain.Columns.Add(New DataColumn(P_Ratename, GetType(String)))
				Else
					dtMain.Columns.Add(New DataColumn("RATE", GetType(String)))
				End If
				dtMain.Columns.Add(New DataColumn("M.R.P", GetType(String)))
			Else
				dtMain.Columns.Add(New DataColumn("LAST RATE", GetType(String)))
				intColLp = intColLp + 1
				dtMain.Columns.Add(New DataColumn("LAST MRP", GetType(String)))
			End If
		End If
		
		Dim strsql As String = ""
		Dim strsql1 As String = ""
		Dim prevcompany As String = ""
		Dim Company As String = ""
		Dim str1 As String = ""
		' str1 is passed to the builder along with the filters and is run further down as the text
		' of a second query. The grouping choice decides which ORDER BY is appended.
		strsql = Sk_StockReportBSqlWithProduction(str1, P_SRS, P_Tax, P_Rt2, P_Rt3, P_TName, P_Dt1, P_Dt2)
		If P_Rt2 = 1 Then
			' The break logic below needs all rows of one company, then of one product, then of
			' one batch, to arrive together. Type1 follows so that opening-balance rows ("0") come
			' ahead of the coded movements of the same batch.
			strsql1 = strsql & " Order By Company,Product,Batchno,Type1,Type"
			da.SelectCommand = New OleDbCommand(strsql1, con1)
			dtTemp = New DataTable
			da.Fill(dtTemp)
		Else
			strsql1 = strsql & " Order By Groupname,Product,Batchno,Type1,Type"
			da.SelectCommand = New OleDbCommand(strsql1, con1)
			dtTemp = New DataTable
			da.Fill(dtTemp)
		End If
		
		Dim ti As Integer
		ti = dtTemp.Rows.Count
		
		' The second query's rows are appended to dtTemp. ti holds the count from before, so a
		' changed count means rows were added and the merged table must be sorted again.
		da.SelectCommand = New OleDbCommand(str1, con1)
		da.Fill(dtTemp)
		If ti <> dtTemp.Rows.Count Then
			If P_Rt2 = 1 Then
				dtTemp.DefaultView.Sort = "Company,Product,Batchno,Type1,Type"
			Else
				dtTemp.DefaultView.Sort = "Groupname,Product,Batchno,Type1,Type"
			End If
			' ToTable copies the rows in view order. Without it the appended rows would sit after
			' all rows of the first query and would open extra company and product breaks.
			dtTemp = dtTemp.DefaultView.ToTable()
		End If
		' Only the rows of both queries for the ticked companies or groups are kept: P_TName is
		' their Or chain, e.g. "Company = 'A' Or Company = 'B'", read here as a row filter.
		dtTemp.DefaultView.RowFilter = P_TName
		dtTemp = dtTemp.DefaultView.ToTable()
		
		Dim z As Integer
		z = dtTemp.Rows.Count
		
		Dim strsqltemp As String = ""
		If con1.State = ConnectionState.Closed Then
			con1.Open()
		End If
		' Empties the [Temp] table on every run.
		strsqltemp = "delete from [Temp]"
		Dim cmd1 As OleDbCommand = New OleDbCommand(strsqltemp, con1)
		cmd1.ExecuteNonQuery()
		
		' Leading blank row. The row indices saved in arlst count it.
		dRow = dtMain.NewRow
		dtMain.Rows.Add(dRow)
		
		' Per-type running totals indexed by transaction code minus 1 (codes 1 to 23 in use, room
		' to 25). B is cleared at each product, G at each company or group, and T never. They feed
		' the product TOTAL, group total and G TOTAL rows.
		Dim l_RateWise_QtyB(25) As Double
		Dim l_RateWise_QtyG(25) As Double
		Dim l_RateWise_QtyT(25) As Double
		Dim l_RateWise_AmountB(25) As Double
		Dim l_RateWise_AmountG(25) As Double
		Dim l_RateWise_AmountT(25) As Double
		
		If z > 0 Then
			For i = 0 To dtTemp.Rows.Count - 1
				If P_Rt2 = 1 Then
					Company = dtTemp.Rows(i).Item("Company")
				Else
					Company = dtTemp.Rows(i).Item("Groupname")
				End If
				
				' Company names are compared ignoring case. A change first closes the previous
				' product and company totals, then starts a new heading row.
				If UCase(Company) <> UCase(prevcompany) Then
					
					If LngCnt > 1 Then
						If P_Rt6 = 1 Then
							dRow = dtMain.NewRow
							dtMain.Rows.Add(dRow)
							dRow(0) = "TOTAL"
							If P_Rt1 = 1 Then
								If P_Rt3 = 1 Then
									dRow(3) = Val(totOpQty)
									dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
									
									dRow(5) = Val(totRecQty)
									dRow(6) = VB.Format(Val(totRecAmt), "########0.00")
									
									dRow(7) = Val(totIssQty)
									dRow(8) = VB.Format(Val(totIssAmt), "########0.00")
								Else
									dRow(1) = Val(totOpQty)
									dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
									
									dRow(3) = Val(totRecQty)
									dRow(4) = VB.Format(Val(totRecAmt), "########0.00")
									
									dRow(5) = Val(totIssQty)
									dRow(6) = VB.Format(Val(totIssAmt), "########0.00")
								End If
							Else
								If P_Rt3 = 1 Then
									dRow(3) = Val(totOpQty)
									dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
								Else
									dRow(1) = Val(totOpQty)
									dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
								End If
								For J = 3 To dtMain.Columns.Count - 5
									If Val(dtMain.Columns(J).Caption) > 0 Then
										rateNo = Val(dtMain.Columns(J).Caption) - 1
										dRow(J) = l_RateWise_QtyB(rateNo)
										dRow(J + 1) = VB.Format(Val(l_RateWise_AmountB(rateNo)), "########0.00")
									End If
								Next
							End If
							tColcnt = dtMain.Columns.Count - 1
							dRow(tColcnt - 3) = Val(totClQty)
							dRow(tColcnt - 2) = VB.Format(Val(totClAmt), "########0.00")
						End If
					End If
					
					' A company or group total appears when the block had more than one product,
					' or when product totals are off and the block had more than one batch.
					If LngTot > 1 Or (Not P_Rt6 = 1 And LngCnt > 1) Then
						dRow = dtMain.NewRow
						dtMain.Rows.Add(dRow)
						If P_Rt2 = 1 Then
							dRow(0) = "COMPANY TOTAL"
						Else
							dRow(0) = "GROUP TOTAL"
						End If
						' Styling entries are "row:column:style" strings applied after the grid is
						' bound. Row indices are positions in dtMain, so rows must not be inserted
						' or removed before the styling loop. "BA" bolds the whole row, "BY" bolds
						' one cell and colours it yellow, and "BYA" does both for the whole row.
						arlst.Add((dtMain.Rows.Count - 1).ToString & ":2:BA")
						If P_Rt1 = 1 Then
							If P_Rt3 = 1 Then
								dRow(3) = Val(grpOpQty)
								dRow(4) = VB.Format(Val(grpOpAmt), "########0.00")
								dRow(5) = Val(grpRecQty)
								dRow(6) = VB.Format(Val(grpRecAmt), "########0.00")
								dRow(7) = Val(grpIssQty)
								dRow(8) = VB.Format(Val(grpIssAmt), "########0.00")
							Else
								dRow(1) = Val(grpOpQty)
								dRow(2) = VB.Format(Val(grpOpAmt), "########0.00")
								dRow(3) = Val(grpRecQty)
								dRow(4) = VB.Format(Val(grpRecAmt), "########0.00")
								dRow(5) = Val(grpIssQty)
								dRow(6) = VB.Format(Val(grpIssAmt), "########0.00")
							End If
						Else
							If P_Rt3 = 1 Then
								dRow(3) = Val(grpOpQty)
								dRow(4) = VB.Format(Val(grpOpAmt), "########0.00")
							Else
								dRow(1) = Val(grpOpQty)
								dRow(2) = VB.Format(Val(grpOpAmt), "########0.00")
							End If
							For J = 3 To dtMain.Columns.Count - 5
								If Val(dtMain.Columns(J).Caption) > 0 Then
									rateNo = Val(dtMain.Columns(J).Caption) - 1
									dRow(J) = l_RateWise_QtyG(rateNo)
									dRow(J + 1) = VB.Format(Val(l_RateWise_AmountG(rateNo)), "########0.00")
								End If
							Next
						End If
						tColcnt = dtMain.Columns.Count - 1
						dRow(tColcnt - 3) = Val(grpClQty)
						dRow(tColcnt - 2) = VB.Format(Val(grpClAmt), "########0.00")
					End If
					
					' Adds a blank spacer before each new company or group except the first.
					' LngTot is still 0 there, and it stays 0 in the company-only layout, which
					' therefore gets no spacers.
					If LngTot > 0 Then
						dRow = dtMain.NewRow
						dtMain.Rows.Add(dRow)
					End If
					
					dRow = dtMain.NewRow
					dtMain.Rows.Add(dRow)
					
					dRow(0) = Company
					
					If P_Rt3 <> 3 Then
						arlst.Add((dtMain.Rows.Count - 1).ToString & ":0:BY")
					End If
					
					' StkProdCnt counts companies or groups. The G TOTAL row only appears when
					' there are two or more.
					StkProdCnt = StkProdCnt + 1
					LngTot = 0
					LngCnt = 0
					productName = ""
					PrevProduct = ""
					batchNo = ""
					PrevBatchno = ""
					
					productOpQty = 0
					productOpAmt = 0
					ClQty = 0
					ClAmt = 0
					recQty = 0
					recAmt = 0
					issQty = 0
					issAmt = 0
					totOpQty = 0
					totOpAmt = 0
					totClQty = 0
					totClAmt = 0
					totRecQty = 0
					totRecAmt = 0
					totIssQty = 0
					totIssAmt = 0
					grpRecQty = 0
					grpRecAmt = 0
					grpIssQty = 0
					grpIssAmt = 0
					grpClQty = 0
					grpClAmt = 0
					grpOpQty = 0
					grpOpAmt = 0
					
					For J = LBound(l_RateWise_QtyB) To UBound(l_RateWise_QtyB)
						l_RateWise_QtyB(J) = 0
						l_RateWise_AmountB(J) = 0
						l_RateWise_QtyG(J) = 0
						l_RateWise_AmountG(J) = 0
					Next
					
					If P_Rt3 = 3 Then
						If P_Rt3 = 1 Then
							clmcount = 5
						Else
							clmcount = 3
						End If
						
						For J = clmcount To dtMain.Columns.Count - 1
							If Val(dtMain.Columns(J).Caption) > 0 Then
								dRow(J) = "0"
							Else
								dRow(J) = "0.00"
							End If
						Next
					End If
				End If
				
				If P_Rt2 = 1 Then
					prevcompany = dtTemp.Rows(i).Item("Company")
				Else
					prevcompany = dtTemp.Rows(i).Item("Groupname")
				End If
				
				If P_Rt3 <> 3 Then
					productName = dtTemp.Rows(i).Item("Product")
					If UCase(productName) <> UCase(PrevProduct) Then
						
						' A product TOTAL row is written only with P_Rt6 = 1 and more than one
						' batch. With a single batch, the batch line already is the total.
						If LngCnt > 1 Then
							If P_Rt6 = 1 Then
								dRow = dtMain.NewRow
								dtMain.Rows.Add(dRow)
								dRow(0) = "TOTAL"
								If P_Rt1 = 1 Then
									If P_Rt3 = 1 Then
										dRow(3) = Val(totOpQty)
										dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
										
										dRow(5) = Val(totRecQty)
										dRow(6) = VB.Format(Val(totRecAmt), "########0.00")
										
										dRow(7) = Val(totIssQty)
										dRow(8) = VB.Format(Val(totIssAmt), "########0.00")
									Else
										dRow(1) = Val(totOpQty)
										dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
										
										dRow(3) = Val(totRecQty)
										dRow(4) = VB.Format(Val(totRecAmt), "########0.00")
										
										dRow(5) = Val(totIssQty)
										dRow(6) = VB.Format(Val(totIssAmt), "########0.00")
									End If
								Else
									If P_Rt3 = 1 Then
										dRow(3) = Val(totOpQty)
										dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
									Else
										dRow(1) = Val(totOpQty)
										dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
									End If
									' Runs only up to Count − 5 because the last four columns are
									' CL QTY, CL AMT, rate and MRP in every layout.
									For J = 3 To dtMain.Columns.Count - 5
										If Val(dtMain.Columns(J).Caption) > 0 Then
											rateNo = Val(dtMain.Columns(J).Caption) - 1
											dRow(J) = l_RateWise_QtyB(rateNo)
											dRow(J + 1) = VB.Format(Val(l_RateWise_AmountB(rateNo)), "########0.00")
										End If
									Next
								End If
								tColcnt = dtMain.Columns.Count - 1
								dRow(tColcnt - 3) = Val(totClQty)
								dRow(tColcnt - 2) = VB.Format(Val(totClAmt), "########0.00")
							End If
						End If
						
						dRow = dtMain.NewRow
						dtMain.Rows.Add(dRow)
						
						dRow(0) = dtTemp.Rows(i).Item("Product")
						
						LngCnt = 0
						batchNo = ""
						PrevBatchno = ""
						
						productOpQty = 0
						productOpAmt = 0
						ClQty = 0
						ClAmt = 0
						recQty = 0
						recAmt = 0
						issQty = 0
						issAmt = 0
						
						' LngTot counts the products in the current company or group.
						LngTot = LngTot + 1
						totOpQty = 0
						totOpAmt = 0
						totClQty = 0
						totClAmt = 0
						totRecQty = 0
						totRecAmt = 0
						totIssQty = 0
						totIssAmt = 0
						
						If P_Rt3 = 1 Then
							clmcount = 5
						Else
							clmcount = 3
						End If
						
						' Type quantity columns start as "0" and every other value column as
						' "0.00", so Val always reads a number. Filling starts at clmcount to
						' leave the name, batch, expiry and opening columns, which are written for
						' every source row.
						For J = clmcount To dtMain.Columns.Count - 1
							If Val(dtMain.Columns(J).Caption) > 0 Then
								dRow(J) = "0"
							Else
								dRow(J) = "0.00"
							End If
						Next
						
						For J = LBound(l_RateWise_QtyB) To UBound(l_RateWise_QtyB)
							l_RateWise_QtyB(J) = 0
							l_RateWise_AmountB(J) = 0
						Next
					End If
					PrevProduct = dtTemp.Rows(i).Item("Product")
					
					If P_Rt3 = 1 Then
						If dtTemp.Rows(i).Item("Batchno") <> "" Then
							tempbatchno = dtTemp.Rows(i).Item("Batchno")
						Else
							tempbatchno = ""
						End If
						
						' Batchno may pack several fields joined by ":$:". Only the first part is
						' the batch number that is shown and compared.
						strbatch = Split(tempbatchno, ":$:")
						
						batchNo = strbatch(0)
						' A new output row is opened only when a previous batch exists. The first
						' batch of a product is written on the product name row itself. Batch
						' numbers are compared trimmed and ignoring case.
						If UCase(LTrim(RTrim(batchNo))) <> UCase(LTrim(RTrim(PrevBatchno))) Then
							If LTrim(RTrim(PrevBatchno)) <> "" Then
								dRow = dtMain.NewRow
								dtMain.Rows.Add(dRow)
							End If
							
							productOpQty = 0
							productOpAmt = 0
							ClQty = 0
							ClAmt = 0
							recQty = 0
							recAmt = 0
							issQty = 0
							issAmt = 0
							
							If P_Rt3 = 1 Then
								clmcount = 5
							Else
								clmcount = 3
							End If
							
							For J = clmcount To dtMain.Columns.Count - 1
								If Val(dtMain.Columns(J).Caption) > 0 Then
									dRow(J) = "0"
								Else
									dRow(J) = "0.00"
								End If
							Next
							
							' LngCnt counts the batches of the current product. It only moves in
							' the batch-wise layout (P_Rt3 = 1).
							LngCnt = LngCnt + 1
						End If
						PrevBatchno = batchNo
					End If
				End If
				
				If dtTemp.Rows(i).Item("Qty") <> 0 Then
					' Formatting to four decimals and converting back to Double rounds the
					' quantity, e.g. 2.123456 becomes 2.1235.
					lBaseQty = VB.Format(dtTemp.Rows(i).Item("Qty"), "########0.0###")
				Else
					lBaseQty = 0
				End If
				
				If dtTemp.Rows(i).Item("Free") <> 0 Then
					lFree = VB.Format(dtTemp.Rows(i).Item("Free"), "########0.0###")
				Else
					lFree = 0
				End If
				
				' Example with Qty 10, Free 2 and P_Rt5 = 1: lQty1 is 12 for all quantities, while
				' lQty is 10 when P_Rt7 = 1 and 12 otherwise. Only lQty feeds the value amt.
				If P_Rt5 = 1 Then
					lQty1 = Val(lBaseQty) + Val(lFree)
					If P_Rt7 = 1 Then
						lQty = Val(lBaseQty)
					Else
						lQty = Val(lBaseQty) + Val(lFree)
					End If
				Else
					lQty1 = Val(lBaseQty)
					lQty = Val(lBaseQty)
				End If
				
				' C and D rows take rate, MRP and value from the packed Batchno instead of the
				' Rate, Amount and Mrp columns.
				If dtTemp.Rows(i).Item("Type") = "C" Or dtTemp.Rows(i).Item("Type") = "D" Then
					
					'Challan No Insert
					If dtTemp.Rows(i).Item("Batchno") <> "" Then
						challanBatchNo = dtTemp.Rows(i).Item("Batchno")
					Else
						challanBatchNo = ""
					End If
					
					' For C and D rows the packed Batchno must hold at least four parts. Part 1 is
					' taken as MRP, part 2 as rate, and part 3 as the value shown in the last
					' column.
					challanBatch = Split(challanBatchNo, ":$:")
					
					lRate = Val(challanBatch(2))
					lMrp = Val(challanBatch(1))
					' Worked number: 12 units at MRP 20 give a movement value of 240. The 12
					' includes free goods when P_Rt5 = 1.
					dAmount = Val(lQty1) * Val(lMrp)
					
					lAmt = Val(challanBatch(3))
					
				Else
					If Not IsDBNull(dtTemp.Rows(i).Item("Rate")) Then
						lRate = dtTemp.Rows(i).Item("Rate")
					Else
						lRate = 0
					End If
					
					' A null Rate, Amount or Mrp counts as 0.
					If Not IsDBNull(dtTemp.Rows(i).Item("Amount")) Then
						dAmount = dtTemp.Rows(i).Item("Amount")
					Else
						dAmount = 0
					End If
					
					If Not IsDBNull(dtTemp.Rows(i).Item("Mrp")) Then
						lAmt = dtTemp.Rows(i).Item("Mrp")
					Else
						lAmt = 0
					End If
				End If
				
				' amt (lQty × rate) drives opening and closing values. dAmount drives receipt,
				' issue and per-type values. So CL AMT need not equal OP AMT + REC AMT − ISSUE
				' AMT.
				amt = Val(lQty) * Val(lRate)
				lQty1 = VB.Format(Val(lQty1), "########0.0###")
				' With P_Rt4 = 2, movement values ignore free goods. Qty 10, Free 2 and rate 5
				' give 50.
				If P_Rt4 = 2 Then
					dAmount = Val(lBaseQty) * Val(lRate)
				End If
				
				' Type1 "0" marks an opening-balance row, which moves opening and closing
				' together. Any other Type1 is an in-period movement that adds to receipts or
				' issues and to closing. Types A and C add; B and D subtract.
				If dtTemp.Rows(i).Item("Type1") = "0" Then
					If dtTemp.Rows(i).Item("Type") = "A" Then
						'Rec
						productOpQty = Val(productOpQty) + Val(lQty1)
						productOpAmt = Val(productOpAmt) + Val(amt)
						ClQty = Val(ClQty) + Val(lQty1)
						ClAmt = Val(ClAmt) + Val(amt)
						totOpQty = Val(totOpQty) + Val(lQty1)
						totOpAmt = Val(totOpAmt) + Val(amt)
						totClQty = Val(totClQty) + Val(lQty1)
						totClAmt = Val(totClAmt) + Val(amt)
						grpOpQty = Val(grpOpQty) + Val(lQty1)
						grpOpAmt = Val(grpOpAmt) + Val(amt)
						grpClQty = Val(grpClQty) + Val(lQty1)
						grpClAmt = Val(grpClAmt) + Val(amt)
						gOpQty = Val(gOpQty) + Val(lQty1)
						gOpAmt = Val(gOpAmt) + Val(amt)
						gClQty = Val(gClQty) + Val(lQty1)
						gClAmt = Val(gClAmt) + Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "B" Then
						'Issue
						productOpQty = Val(productOpQty) - Val(lQty1)
						productOpAmt = Val(productOpAmt) - Val(amt)
						ClQty = Val(ClQty) - Val(lQty1)
						ClAmt = Val(ClAmt) - Val(amt)
						totOpQty = Val(totOpQty) - Val(lQty1)
						totOpAmt = Val(totOpAmt) - Val(amt)
						totClQty = Val(totClQty) - Val(lQty1)
						totClAmt = Val(totClAmt) - Val(amt)
						grpOpQty = Val(grpOpQty) - Val(lQty1)
						grpOpAmt = Val(grpOpAmt) - Val(amt)
						grpClQty = Val(grpClQty) - Val(lQty1)
						grpClAmt = Val(grpClAmt) - Val(amt)
						gOpQty = Val(gOpQty) - Val(lQty1)
						gOpAmt = Val(gOpAmt) - Val(amt)
						gClQty = Val(gClQty) - Val(lQty1)
						gClAmt = Val(gClAmt) - Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "C" Then
						'Rec
						productOpQty = Val(productOpQty) + Val(lQty1)
						productOpAmt = Val(productOpAmt) + Val(amt)
						ClQty = Val(ClQty) + Val(lQty1)
						ClAmt = Val(ClAmt) + Val(amt)
						totOpQty = Val(totOpQty) + Val(lQty1)
						totOpAmt = Val(totOpAmt) + Val(amt)
						totClQty = Val(totClQty) + Val(lQty1)
						totClAmt = Val(totClAmt) + Val(amt)
						grpOpQty = Val(grpOpQty) + Val(lQty1)
						grpOpAmt = Val(grpOpAmt) + Val(amt)
						grpClQty = Val(grpClQty) + Val(lQty1)
						grpClAmt = Val(grpClAmt) + Val(amt)
						gOpQty = Val(gOpQty) + Val(lQty1)
						gOpAmt = Val(gOpAmt) + Val(amt)
						gClQty = Val(gClQty) + Val(lQty1)
						gClAmt = Val(gClAmt) + Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "D" Then
						'Issue
						productOpQty = Val(productOpQty) - Val(lQty1)
						productOpAmt = Val(productOpAmt) - Val(amt)
						ClQty = Val(ClQty) - Val(lQty1)
						ClAmt = Val(ClAmt) - Val(amt)
						totOpQty = Val(totOpQty) - Val(lQty1)
						totOpAmt = Val(totOpAmt) - Val(amt)
						totClQty = Val(totClQty) - Val(lQty1)
						totClAmt = Val(totClAmt) - Val(amt)
						grpOpQty = Val(grpOpQty) - Val(lQty1)
						grpOpAmt = Val(grpOpAmt) - Val(amt)
						grpClQty = Val(grpClQty) - Val(lQty1)
						grpClAmt = Val(grpClAmt) - Val(amt)
						gOpQty = Val(gOpQty) - Val(lQty1)
						gOpAmt = Val(gOpAmt) - Val(amt)
						gClQty = Val(gClQty) - Val(lQty1)
						gClAmt = Val(gClAmt) - Val(amt)
					End If
				Else
					If dtTemp.Rows(i).Item("Type") = "A" Then
						'Rec
						recQty = Val(recQty) + Val(lQty1)
						recAmt = Val(recAmt) + Val(dAmount)
						ClQty = Val(ClQty) + Val(lQty1)
						ClAmt = Val(ClAmt) + Val(amt)
						totRecQty = Val(totRecQty) + Val(lQty1)
						totRecAmt = Val(totRecAmt) + Val(dAmount)
						totClQty = Val(totClQty) + Val(lQty1)
						totClAmt = Val(totClAmt) + Val(amt)
						grpRecQty = Val(grpRecQty) + Val(lQty1)
						grpRecAmt = Val(grpRecAmt) + Val(dAmount)
						grpClQty = Val(grpClQty) + Val(lQty1)
						grpClAmt = Val(grpClAmt) + Val(amt)
						gRecQty = Val(gRecQty) + Val(lQty1)
						gRecAmt = Val(gRecAmt) + Val(dAmount)
						gClQty = Val(gClQty) + Val(lQty1)
						gClAmt = Val(gClAmt) + Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "B" Then
						'Issue
						issQty = Val(issQty) + Val(lQty1)
						issAmt = Val(issAmt) + Val(dAmount)
						ClQty = Val(ClQty) - Val(lQty1)
						ClAmt = Val(ClAmt) - Val(amt)
						totIssQty = Val(totIssQty) + Val(lQty1)
						totIssAmt = Val(totIssAmt) + Val(dAmount)
						totClQty = Val(totClQty) - Val(lQty1)
						totClAmt = Val(totClAmt) - Val(amt)
						grpIssQty = Val(grpIssQty) + Val(lQty1)
						grpIssAmt = Val(grpIssAmt) + Val(dAmount)
						grpClQty = Val(grpClQty) - Val(lQty1)
						grpClAmt = Val(grpClAmt) - Val(amt)
						gIssQty = Val(gIssQty) + Val(lQty1)
						gIssAmt = Val(gIssAmt) + Val(dAmount)
						gClQty = Val(gClQty) - Val(lQty1)
						gClAmt = Val(gClAmt) - Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "C" Then
						'Rec
						recQty = Val(recQty) + Val(lQty1)
						recAmt = Val(recAmt) + Val(dAmount)
						ClQty = Val(ClQty) + Val(lQty1)
						ClAmt = Val(ClAmt) + Val(amt)
						totRecQty = Val(totRecQty) + Val(lQty1)
						totRecAmt = Val(totRecAmt) + Val(dAmount)
						totClQty = Val(totClQty) + Val(lQty1)
						totClAmt = Val(totClAmt) + Val(amt)
						grpRecQty = Val(grpRecQty) + Val(lQty1)
						grpRecAmt = Val(grpRecAmt) + Val(dAmount)
						grpClQty = Val(grpClQty) + Val(lQty1)
						grpClAmt = Val(grpClAmt) + Val(amt)
						gRecQty = Val(gRecQty) + Val(lQty1)
						gRecAmt = Val(gRecAmt) + Val(dAmount)
						gClQty = Val(gClQty) + Val(lQty1)
						gClAmt = Val(gClAmt) + Val(amt)
					ElseIf dtTemp.Rows(i).Item("Type") = "D" Then
						'Issue
						issQty = Val(issQty) + Val(lQty1)
						issAmt = Val(issAmt) + Val(dAmount)
						ClQty = Val(ClQty) - Val(lQty1)
						ClAmt = Val(ClAmt) - Val(amt)
						totIssQty = Val(totIssQty) + Val(lQty1)
						totIssAmt = Val(totIssAmt) + Val(dAmount)
						totClQty = Val(totClQty) - Val(lQty1)
						totClAmt = Val(totClAmt) - Val(amt)
						grpIssQty = Val(grpIssQty) + Val(lQty1)
						grpIssAmt = Val(grpIssAmt) + Val(dAmount)
						grpClQty = Val(grpClQty) - Val(lQty1)
						grpClAmt = Val(grpClAmt) - Val(amt)
						gIssQty = Val(gIssQty) + Val(lQty1)
						gIssAmt = Val(gIssAmt) + Val(dAmount)
						gClQty = Val(gClQty) - Val(lQty1)
						gClAmt = Val(gClAmt) - Val(amt)
					End If
				End If
				
				If P_Rt1 = 1 Then
					If P_Rt3 = 1 Then
						If dtTemp.Rows(i).Item("Batchno") <> "" Then
							dRow(1) = batchNo
						End If
						If dtTemp.Rows(i).Item("Expdate").ToString <> "" Then
							dRow(2) = VB.Format(dtTemp.Rows(i).Item("Expdate"), "MM/yyyy")
						End If
						dRow(3) = Val(productOpQty)
						dRow(4) = VB.Format(Val(productOpAmt), "########0.00")
						dRow(5) = Val(recQty)
						dRow(6) = VB.Format(Val(recAmt), "########0.00")
						dRow(7) = Val(issQty)
						dRow(8) = VB.Format(Val(issAmt), "########0.00")
					Else
						dRow(1) = Val(productOpQty)
						dRow(2) = VB.Format(Val(productOpAmt), "########0.00")
						dRow(3) = Val(recQty)
						dRow(4) = VB.Format(Val(recAmt), "########0.00")
						dRow(5) = Val(issQty)
						dRow(6) = VB.Format(Val(issAmt), "########0.00")
					End If
				Else
					If P_Rt3 = 1 Then
						If dtTemp.Rows(i).Item("Batchno") <> "" Then
							dRow(1) = batchNo
						End If
						If Not IsDBNull(dtTemp.Rows(i).Item("Expdate")) Then
							dRow(2) = VB.Format(dtTemp.Rows(i).Item("Expdate"), "MM/yyyy")
						End If
						dRow(3) = Val(productOpQty)
						dRow(4) = VB.Format(Val(productOpAmt), "########0.00")
					Else
						dRow(1) = Val(productOpQty)
						dRow(2) = VB.Format(Val(productOpAmt), "########0.00")
					End If
					' A positive Type1 is the transaction type code. It is matched against the
					' Caption of a quantity column, and its value goes in the column right after
					' it. The same code minus one indexes the running arrays, and only codes 1 to
					' 23 have columns.
					If dtTemp.Rows(i).Item("Type1") > 0 Then
						rateno1 = dtTemp.Rows(i).Item("Type1")
						For J = 3 To dtMain.Columns.Count - 5
							If Val(rateno1) = Val(dtMain.Columns(J).Caption) Then
								tColcnt = J
								Exit For
							End If
						Next
						
						' Cells hold text, so Val reads the running figure back before adding. An
						' output row that spans several source rows accumulates here.
						dRow(tColcnt) = Val(dRow(tColcnt)) + Val(lQty1)
						l_RateWise_QtyB(rateno1 - 1) = Val(l_RateWise_QtyB(rateno1 - 1)) + Val(lQty1)
						l_RateWise_QtyG(rateno1 - 1) = Val(l_RateWise_QtyG(rateno1 - 1)) + Val(lQty1)
						l_RateWise_QtyT(rateno1 - 1) = Val(l_RateWise_QtyT(rateno1 - 1)) + Val(lQty1)
						
						dRow(tColcnt + 1) = Val(dRow(tColcnt + 1)) + Val(dAmount)
						' Reformat so the amount cell keeps two decimals after each addition.
						dRow(tColcnt + 1) = VB.Format(Val(dRow(tColcnt + 1)), "########0.00")
						l_RateWise_AmountB(rateno1 - 1) = Val(l_RateWise_AmountB(rateno1 - 1)) + Val(dAmount)
						l_RateWise_AmountG(rateno1 - 1) = Val(l_RateWise_AmountG(rateno1 - 1)) + Val(dAmount)
						l_RateWise_AmountT(rateno1 - 1) = Val(l_RateWise_AmountT(rateno1 - 1)) + Val(dAmount)
					End If
				End If
				
				' Counting from the end, tColcnt − 3 is CL QTY, −2 is CL AMT, −1 is rate and
				' tColcnt is MRP. Every layout ends with these four.
				tColcnt = dtMain.Columns.Count - 1
				
				ClQty = VB.Format(Val(ClQty), "########0.0###")
				dRow(tColcnt - 3) = Val(ClQty)
				dRow(tColcnt - 2) = VB.Format(Val(ClAmt), "########0.00")
				' Rate and MRP are overwritten by each source row, so the cells show the last
				' row's values. This matches the LAST RATE heading.
				dRow(tColcnt - 1) = VB.Format(Val(lRate), "########0.00")
				dRow(tColcnt) = VB.Format(Val(lAmt), "########0.00")
				
				lRate = 0
				lAmt = 0
			Next
			
			'Code for total of last Product
			If LngCnt > 1 Then
				If P_Rt6 = 1 Then
					dRow = dtMain.NewRow
					dtMain.Rows.Add(dRow)
					dRow(0) = "TOTAL"
					
					If P_Rt1 = 1 Then
						If P_Rt3 = 1 Then
							dRow(3) = Val(totOpQty)
							dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
							
							dRow(5) = Val(totRecQty)
							dRow(6) = VB.Format(Val(totRecAmt), "########0.00")
							
							dRow(7) = Val(totIssQty)
							dRow(8) = VB.Format(Val(totIssAmt), "########0.00")
						Else
							dRow(1) = Val(totOpQty)
							dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
							
							dRow(3) = Val(totRecQty)
							dRow(4) = VB.Format(Val(totRecAmt), "########0.00")
							
							dRow(5) = Val(totIssQty)
							dRow(6) = VB.Format(Val(totIssAmt), "########0.00")
						End If
					Else
						If P_Rt3 = 1 Then
							dRow(3) = Val(totOpQty)
							dRow(4) = VB.Format(Val(totOpAmt), "########0.00")
						Else
							dRow(1) = Val(totOpQty)
							dRow(2) = VB.Format(Val(totOpAmt), "########0.00")
						End If
						For J = 3 To dtMain.Columns.Count - 5
							If Val(dtMain.Columns(J).Caption) > 0 Then
								rateNo = Val(dtMain.Columns(J).Caption) - 1
								dRow(J) = l_RateWise_QtyB(rateNo)
								dRow(J + 1) = VB.Format(Val(l_RateWise_AmountB(rateNo)), "########0.00")
							End If
						Next
					End If
					tColcnt = dtMain.Columns.Count - 1
					dRow(tColcnt - 3) = Val(totClQty)
					dRow(tColcnt - 2) = VB.Format(Val(totClAmt), "########0.00")
				End If
			End If
			
			'Code for last total of last Company
			If LngTot > 1 Then
				dRow = dtMain.NewRow
				dtMain.Rows.Add(dRow)
				
				If P_Rt2 = 1 Then
					dRow(0) = "COMPANY TOTAL"
				Else
					dRow(0) = "GROUP TOTAL"
				End If
				arlst.Add((dtMain.Rows.Count - 1).ToString & ":2:BA")
				If P_Rt1 = 1 Then
					If P_Rt3 = 1 Then
						dRow(3) = Val(grpOpQty)
						dRow(4) = VB.Format(Val(grpOpAmt), "########0.00")
						dRow(5) = Val(grpRecQty)
						dRow(6) = VB.Format(Val(grpRecAmt), "########0.00")
						dRow(7) = Val(grpIssQty)
						dRow(8) = VB.Format(Val(grpIssAmt), "########0.00")
					Else
						dRow(1) = Val(grpOpQty)
						dRow(2) = VB.Format(Val(grpOpAmt), "########0.00")
						dRow(3) = Val(grpRecQty)
						dRow(4) = VB.Format(Val(grpRecAmt), "########0.00")
						dRow(5) = Val(grpIssQty)
						dRow(6) = VB.Format(Val(grpIssAmt), "########0.00")
					End If
				Else
					If P_Rt3 = 1 Then
						dRow(3) = Val(grpOpQty)
						dRow(4) = VB.Format(Val(grpOpAmt), "########0.00")
					Else
						dRow(1) = Val(grpOpQty)
						dRow(2) = VB.Format(Val(grpOpAmt), "########0.00")
					End If
					For J = 3 To dtMain.Columns.Count - 5
						If Val(dtMain.Columns(J).Caption) > 0 Then
							rateNo = Val(dtMain.Columns(J).Caption) - 1
							dRow(J) = l_RateWise_QtyG(rateNo)
							dRow(J + 1) = VB.Format(Val(l_RateWise_AmountG(rateNo)), "########0.00")
						End If
					Next
				End If
				tColcnt = dtMain.Columns.Count - 1
				dRow(tColcnt - 3) = Val(grpClQty)
				dRow(tColcnt - 2) = VB.Format(Val(grpClAmt), "########0.00")
			End If
			
			' The grand total is preceded by one blank row. It uses the g* sums and the T arrays,
			' which are never reset.
			If StkProdCnt > 1 Then
				dRow = dtMain.NewRow
				dtMain.Rows.Add(dRow)
				dRow = dtMain.NewRow
				dtMain.Rows.Add(dRow)
				dRow(0) = "G TOTAL"
				arlst.Add((dtMain.Rows.Count - 1).ToString & ":2:BYA")
				If P_Rt1 = 1 Then
					If P_Rt3 = 1 Then
						dRow(3) = Val(gOpQty)
						dRow(4) = VB.Format(Val(gOpAmt), "########0.00")
						dRow(5) = Val(gRecQty)
						dRow(6) = VB.Format(Val(gRecAmt), "########0.00")
						dRow(7) = Val(gIssQty)
						dRow(8) = VB.Format(Val(gIssAmt), "########0.00")
					Else
						dRow(1) = Val(gOpQty)
						dRow(2) = VB.Format(Val(gOpAmt), "########0.00")
						dRow(3) = Val(gRecQty)
						dRow(4) = VB.Format(Val(gRecAmt), "########0.00")
						dRow(5) = Val(gIssQty)
						dRow(6) = VB.Format(Val(gIssAmt), "########0.00")
					End If
				Else
					If P_Rt3 = 1 Then
						dRow(3) = Val(gOpQty)
						dRow(4) = VB.Format(Val(gOpAmt), "########0.00")
					Else
						dRow(1) = Val(gOpQty)
						dRow(2) = VB.Format(Val(gOpAmt), "########0.00")
					End If
					For J = 3 To dtMain.Columns.Count - 5
						If Val(dtMain.Columns(J).Caption) > 0 Then
							rateNo = Val(dtMain.Columns(J).Caption) - 1
							dRow(J) = l_RateWise_QtyT(rateNo)
							dRow(J + 1) = VB.Format(Val(l_RateWise_AmountT(rateNo)), "########0.00")
						End If
					Next
				End If
				tColcnt = dtMain.Columns.Count - 1
				dRow(tColcnt - 3) = Val(gClQty)
				dRow(tColcnt - 2) = VB.Format(Val(gClAmt), "########0.00")
			End If
		End If
		
		myform.dg.DataSource = Nothing
		myform.dg.DataSource = dtMain
		myform.dg.Columns(0).Width = 200
		myform.dg.Columns(1).Width = 100
		myform.dg.Columns(2).Width = 90
		myform.dg.Columns(3).Width = 100
		myform.dg.Columns(4).Width = 120
		myform.dg.Columns(5).Width = 100
		myform.dg.Columns(6).Width = 100
		myform.dg.Columns(7).Width = 100
		myform.dg.Columns(8).Width = 100
		myform.dg.Columns(9).Width = 100
		myform.dg.Columns(10).Width = 100
		myform.dg.Columns(11).Width = 120
		myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
		myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
		myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
		myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		myform.dg.Columns.Item(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
		
		' Each entry splits into row, column and style code. rowNo and colNo must lie within the
		' bound grid.
		For k As Integer = 0 To arlst.Count - 1
			Dim arr() As String = arlst(k).ToString.Split(":"c)
			rowNo = Val(arr(0))
			colNo = Val(arr(1))
			If arr(2) = "BY" Then
				myFont = New Font("Tahoma", 8, FontStyle.Bold)
				myform.dg.Rows(rowNo).Cells(colNo).Style.font = myFont
				myform.dg.Rows(rowNo).Cells(colNo).Style.backcolor = Color.Yellow
			ElseIf arr(2) = "B" Then
				myFont = New Font("Tahoma", 8, FontStyle.Bold)
				myform.dg.Rows(rowNo).Cells(colNo).Style.font = myFont
			ElseIf arr(2) = "Y" Then
				myform.dg.Rows(rowNo).Cells(colNo).Style.backcolor = Color.Yellow
			ElseIf arr(2) = "I" Then
				myFont = New Font("Tahoma", 8, FontStyle.Italic)
				myform.dg.Rows(rowNo).Cells(colNo).Style.font = myFont
			ElseIf arr(2) = "BYA" Then
				For ti = 0 To dtMain.Columns.Count - 1
					myFont = New Font("Tahoma", 8, FontStyle.Bold)
					myform.dg.Rows(rowNo).Cells(ti).Style.font = myFont
					myform.dg.Rows(rowNo).Cells(ti).Style.backcolor = Color.Yellow
				Next
			ElseIf arr(2) = "BA" Then
				For ti = 0 To dtMain.Columns.Count - 1
					myFont = New Font("Tahoma", 8, FontStyle.Bold)
					myform.dg.Rows(rowNo).Cells(ti).Style.font = myFont
				Next
			End If
		Next
		
		JK_Modprogress.JK_CloseProgressbar()
		dtMain.Dispose()
		dtTemp.Dispose()
		con1.Close()
	End Sub
End Class
