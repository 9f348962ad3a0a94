Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet
	Public Function RG_ProfitCompanyWiseSalesManWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As String, ByVal m_check As Object, ByVal in_cdt As Boolean, ByVal w_ctax As Boolean, ByVal h_cdt1 As Object, ByVal Hqtr As String, ByVal sman As Object, ByVal LoginOperator As Object) As Object
		On Error Resume Next
		Dim errlog As New clsPmsErrorLog
		Dim q, msg, sql As String
		Dim CreditAmt, CreditAmt1 As Double
		Dim msg1 As String
		Dim Taxamt, NetSaleAmt As Double
		Dim inv As String
		Dim inv11 As String
		Dim inv12 As String
		Dim com_for, srno, m_party As String
		Dim salesman As String
		Dim TSaleAmount, TCostAmount, TMarginAmount, TMgrAmount, TblAmount, PerMgrAmt As Double
		Dim nTCOM, nTAMT As Double
		Dim TSaleAmount1, TCostAmount1, TMarginAmount1, perMarginAmt1 As Double
		Dim TNSaleAmount, TNMarginAmount, NetPerMarginAmt, NetTMarginAmount As Double
		Dim qty, free, netrate As Double
		Dim firstp, Mastr As String
		Dim firstsman As String
		Dim ComVal, tcomp, ttax, tpyval, v1, v2 As Double
		Dim cn As New ADODB.Connection
		cn.Open(constring)
		Dim entryfor As Integer
		Dim j, i, count As Integer
		Dim I1, j1 As Integer
		Dim tdt, tempdt As Date
		Dim fdt1 As Date
		Dim RsTotal As New ADODB.Recordset
		Dim RsTotal1 As New ADODB.Recordset
		Dim rs As New ADODB.Recordset
		Dim rs1 As New ADODB.Recordset
		Dim RsComm As New ADODB.Recordset
		Dim Rs3 As New ADODB.Recordset
		myform.Text = "Company Wise Profit Analysis"
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
		myform.Label3.Text = "Company Wise Profit HQtr Salesman Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		If count = 0 Then
			myform.Show()
		Else
			myform.Hide()
		End If
		sql = "select * from parameter"
		Rs3 = Nothing
		Rs3 = New ADODB.Recordset
		Rs3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
		srno = Rs3.Fields("billseriessize").Value
		If Not IsNothing(Rs3) Then
			If Rs3.State = ADODB.ObjectStateEnum.adStateOpen Then
				Rs3.Close()
			End If
			Rs3 = Nothing
		End If

		With myform
			Dim asd12(20) As String
			asd12(1) = "COMPANY / HQtr / SalesMan"
			asd12(2) = "SALES VALUE"
			asd12(3) = "COST VALUE"
			asd12(4) = "MARGIN VALUE"
			asd12(5) = "MARGIN %"
			asd12(6) = "TAX VALUE"
			asd12(7) = "NET SALE VALUE"
			asd12(8) = "NET MARGIN %"
			asd12(9) = "MARGIN AMT"
			asd12(10) = "COM PER"
			asd12(11) = "COM AMT"
			asd12(12) = "NET AMT (C+S)"
			.MSHFlexGrid1.Rows = 3
			.MSHFlexGrid1.set_Cols(12)
			.MSHFlexGrid1.fixedrows = 1
			For I1 = 1 To 12
				.MSHFlexGrid1.set_TextMatrix(0, I1 - 1, asd12(I1))
			Next
			.MSHFlexGrid1.set_ColWidth(0, 3500)
			.MSHFlexGrid1.set_ColWidth(1, 1600)
			.MSHFlexGrid1.set_ColWidth(2, 1600)
			.MSHFlexGrid1.set_ColWidth(3, 1600)
			.MSHFlexGrid1.set_ColWidth(4, 1400)
			.MSHFlexGrid1.set_ColWidth(5, 1600)
			.MSHFlexGrid1.set_ColWidth(6, 1800)
			.MSHFlexGrid1.set_ColWidth(7, 1700)
			.MSHFlexGrid1.set_ColWidth(8, 1600)
			.MSHFlexGrid1.set_ColWidth(9, 1200)
			.MSHFlexGrid1.set_ColWidth(10, 1200)
			.MSHFlexGrid1.set_ColWidth(11, 1800)
			If m_check = 0 Then
				.MSHFlexGrid1.set_ColWidth(3, 0)
				.MSHFlexGrid1.set_ColWidth(4, 0)
			End If
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
			.MSHFlexGrid1.set_ColAlignment(1, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
			.MSHFlexGrid1.set_ColAlignment(2, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
			.MSHFlexGrid1.set_ColAlignment(3, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
			.MSHFlexGrid1.set_ColAlignment(4, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
			.MSHFlexGrid1.set_ColAlignment(5, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
			.MSHFlexGrid1.set_ColAlignment(6, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
			.MSHFlexGrid1.set_ColAlignment(7, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
			.MSHFlexGrid1.set_ColAlignment(8, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
			.MSHFlexGrid1.set_ColAlignment(9, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
			.MSHFlexGrid1.set_ColAlignment(10, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
			.MSHFlexGrid1.set_ColAlignment(11, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

			fdt1 = cdt1
			tdt = cdt2
			TblAmount = 0
			TSaleAmount1 = 0
			TCostAmount1 = 0
			TMarginAmount1 = 0
			perMarginAmt1 = 0
			ttax = 0
			TNSaleAmount = 0
			TMgrAmount = 0
			NetTMarginAmount = 0
			I1 = 2
			TSaleAmount = 0
			If qtype = 1 Then
				If Hqtr = "0" Then
					Mastr = "SELECT 'BLANK HQTR' AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(saledetail.tax) AS m6, party_1.pname FROM (((saledetail LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON sale.salespersonno = party_1.pcode WHERE sale.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") AND party_1.pcode In (" & sman & ") GROUP BY party.pname, party_1.pname ORDER BY party_1.pname,PARTY.PNAME"
					msg1 = "SELECT 'BLANK HQTR' AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(transferoutdetail.tax) AS m6, party_1.pname FROM (((transferoutdetail LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON transferout.salespersonno = party_1.pcode WHERE transferout.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") and postinginreport=true AND party_1.pcode In (" & sman & ") GROUP BY party.pname, party_1.pname ORDER BY party_1.pname,PARTY.PNAME"
				Else
					Mastr = "SELECT district.districtname AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(saledetail.tax) AS m6, party_1.pname FROM (((((saledetail LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON sale.salespersonno = party_1.pcode) LEFT JOIN party AS party_2 ON sale.pcode = party_2.pcode) LEFT JOIN district ON party_2.partydistrict = district.districtno WHERE sale.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") AND party_1.pcode In (" & sman & ") AND  district.districtno IN (" & Hqtr & ") GROUP BY party.pname, party_1.pname,district.districtname ORDER BY party_1.pname,PARTY.PNAME"
					msg1 = "SELECT district.districtname AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(transferoutdetail.tax) AS m6, party_1.pname FROM (((((transferoutdetail LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON transferout.salespersonno = party_1.pcode) LEFT JOIN party AS party_2 ON transferout.pcode = party_2.pcode) LEFT JOIN district ON party_2.partydistrict = district.districtno WHERE  transferout.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") and postinginreport=true AND party_1.pcode In (" & sman & ") AND  district.districtno IN (" & Hqtr & ") GROUP BY party.pname, party_1.pname,district.districtname ORDER BY party_1.pname,PARTY.PNAME"
				End If
				Mastr = Mastr & " UNION all " & msg1
			ElseIf qtype = 2 Then
				If Hqtr = "0" Then
					Mastr = "SELECT 'BLANK HQTR' AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(saledetail.tax) AS m6, party_1.pname FROM (((saledetail LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON sale.salespersonno = party_1.pcode WHERE sale.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") AND party_1.pcode In (" & sman & ") GROUP BY party.pname, party_1.pname ORDER BY party_1.pname,PARTY.PNAME"
				Else
					Mastr = "SELECT district.districtname AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(saledetail.tax) AS m6, party_1.pname FROM (((((saledetail LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON sale.salespersonno = party_1.pcode) LEFT JOIN party AS party_2 ON sale.pcode = party_2.pcode) LEFT JOIN district ON party_2.partydistrict = district.districtno WHERE sale.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") AND party_1.pcode In (" & sman & ") AND  district.districtno IN (" & Hqtr & ") GROUP BY party.pname, party_1.pname,district.districtname ORDER BY party_1.pname,PARTY.PNAME"
				End If
			ElseIf qtype = 3 Then
				If Hqtr = "0" Then
					Mastr = "SELECT 'BLANK HQTR' AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(transferoutdetail.tax) AS m6, party_1.pname FROM (((transferoutdetail LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON transferout.salespersonno = party_1.pcode WHERE transferout.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") and postinginreport=true AND party_1.pcode In (" & sman & ") GROUP BY party.pname, party_1.pname ORDER BY party_1.pname,PARTY.PNAME"
				Else
					Mastr = "SELECT district.districtname AS hqtr, party.pname AS company, Sum((quantity*rate)-discount) AS m11, Sum(transferoutdetail.tax) AS m6, party_1.pname FROM (((((transferoutdetail LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN party AS party_1 ON transferout.salespersonno = party_1.pcode) LEFT JOIN party AS party_2 ON transferout.pcode = party_2.pcode) LEFT JOIN district ON party_2.partydistrict = district.districtno WHERE  transferout.invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# AND party.pcode In (" & p_tprod & ") and postinginreport=true AND party_1.pcode In (" & sman & ") AND  district.districtno IN (" & Hqtr & ") GROUP BY party.pname, party_1.pname,district.districtname ORDER BY party_1.pname,PARTY.PNAME"
				End If
			End If
			j = 0
			rs = Nothing
			rs = New ADODB.Recordset
			rs.Open(Mastr, cn, ADODB.CursorTypeEnum.adOpenStatic)
			If rs.RecordCount > 0 Then
				j = rs.RecordCount
				rs.MoveFirst()
				Do While Not rs.EOF
					salesman = rs.Fields("pname").Value
					If salesman <> firstsman Then
						.MSHFlexGrid1.Col = 0
						.MSHFlexGrid1.Row = I1
						.MSHFlexGrid1.CellFontBold = True
						.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
						.MSHFlexGrid1.set_TextMatrix(I1, 0, rs.Fields("pname").Value)
						I1 = I1 + 1
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
						.MSHFlexGrid1.Col = 0
						.MSHFlexGrid1.Row = I1
						.MSHFlexGrid1.CellFontBold = True
						.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
						.MSHFlexGrid1.set_TextMatrix(I1, 0, rs.Fields("hqtr").Value)
						I1 = I1 + 1
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
					End If
					firstsman = rs.Fields("pname").Value
					If count = 0 Then
						Dim rcount As Integer
						Dim lrec As Long
						rcount = rcount + 1
						rcount = rs.AbsolutePosition
						lrec = rcount
						msg = "Profit Company HQtr Salesman Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
						If Val(lrec) = 1 Then
							entryfor = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", msg)
						ElseIf SK_ModGlobal.pmsProcessStatus(entryfor, msg) Then
							rs.Close()
							cn.Close()
							Exit Function
						End If
					End If
					If Not IsDBNull(rs.Fields("m11").Value) Then
						TSaleAmount = TSaleAmount + rs.Fields("m11").Value
					End If
					If Not IsDBNull(rs.Fields("M6").Value) Then
						Taxamt = Taxamt + rs.Fields("M6").Value
					End If
					TCostAmount = 0
					m_party = rs.Fields("company").Value
					rs.MoveNext()
					If Not rs.EOF Then
						firstp = rs.Fields("company").Value
					End If
					If m_party <> firstp Then
						TCostAmount = 0
						If qtype = 2 Then
							sql = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(m_party, "'", "''") & "' AND SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
						ElseIf qtype = 3 Then
							sql = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(m_party, "'", "''") & "'AND TRANSFEROUT.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
						Else
							sql = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(m_party, "'", "''") & "' AND SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
							q = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(m_party, "'", "''") & "'AND TRANSFEROUT.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
							sql = sql & " UNION ALL " & q
						End If
						rs1 = Nothing
						rs1 = New ADODB.Recordset
						rs1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
						If rs1.RecordCount > 0 Then
							rs1.MoveFirst()
							Do While Not rs1.EOF
								If Not IsDBNull(rs1.Fields("quantity").Value) Then
									qty = rs1.Fields("quantity").Value
								Else
									qty = 0
								End If
								If Not IsDBNull(rs1.Fields("freequantity").Value) Then
									free = rs1.Fields("freequantity").Value
								Else
									free = 0
								End If
								If Not IsDBNull(rs1.Fields("netrate").Value) Then
									netrate = rs1.Fields("netrate").Value
								Else
									netrate = 0
								End If
								TCostAmount = TCostAmount + (qty + free) * netrate
								rs1.MoveNext()
							Loop
						End If
						If Not IsNothing(rs1) Then
							If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
								rs1.Close()
							End If
							rs1 = Nothing
						End If
						.MSHFlexGrid1.set_TextMatrix(I1, 0, m_party)
						.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(TSaleAmount, "########0.00"))
						TSaleAmount1 = TSaleAmount1 + TSaleAmount
						.MSHFlexGrid1.set_TextMatrix(I1, 2, Format(TCostAmount, "########0.00"))
						TCostAmount1 = TCostAmount1 + TCostAmount
						TMarginAmount = 0
						TMarginAmount = TSaleAmount - TCostAmount
						.MSHFlexGrid1.set_TextMatrix(I1, 3, Format(TMarginAmount, "########0.00"))
						TMarginAmount1 = TMarginAmount1 + TMarginAmount
						PerMgrAmt = 0
						If TCostAmount > 0 Then
							PerMgrAmt = TMarginAmount / TCostAmount * 100
						End If
						.MSHFlexGrid1.set_TextMatrix(I1, 4, Format(PerMgrAmt, "########0.00"))
						perMarginAmt1 = perMarginAmt1 + PerMgrAmt
						.MSHFlexGrid1.set_TextMatrix(I1, 5, Format(Taxamt, "########0.00"))
						ttax = ttax + Taxamt
						NetSaleAmt = TSaleAmount + Taxamt
						.MSHFlexGrid1.set_TextMatrix(I1, 6, Format(NetSaleAmt, "########0.00"))
						TNSaleAmount = TNSaleAmount + TSaleAmount + Taxamt
						NetTMarginAmount = NetTMarginAmount + (NetSaleAmt - TCostAmount)
						NetPerMarginAmt = 0
						If TCostAmount > 0 Then
							NetPerMarginAmt = (NetSaleAmt - TCostAmount) / TCostAmount * 100
						End If
						.MSHFlexGrid1.set_TextMatrix(I1, 7, Format(NetPerMarginAmt, "########0.00"))
						TNMarginAmount = TNMarginAmount + NetPerMarginAmt
						.MSHFlexGrid1.set_TextMatrix(I1, 8, Format(NetSaleAmt - TCostAmount, "########0.00"))
						com_for = ""
						ComVal = 0
						tcomp = 0
						com_for = "SELECT  Commissiondetail.Commissionper FROM ((Commission LEFT JOIN Commissiondetail ON Commission.Sno = Commissiondetail.Sno) LEFT JOIN party ON Commissiondetail.Company = party.pcode) LEFT JOIN party AS party_1 ON Commission.Salesman = party_1.pcode WHERE party_1.pname='" & Replace(salesman, "'", "''") & "' AND party.pname='" & Replace(m_party, "'", "''") & "' "
						RsComm = Nothing
						RsComm = New ADODB.Recordset
						RsComm.Open(com_for, cn, ADODB.CursorTypeEnum.adOpenStatic)
						If RsComm.RecordCount > 0 Then
							ComVal = RsComm.Fields("Commissionper").Value
						End If
						.MSHFlexGrid1.set_TextMatrix(I1, 9, ComVal)
						If ComVal > 0 Then
							tcomp = Val(.MSHFlexGrid1.get_TextMatrix(I1, 3)) * ComVal / 100
							.MSHFlexGrid1.set_TextMatrix(I1, 10, Format(tcomp, "########0.00"))
						Else
							.MSHFlexGrid1.set_TextMatrix(I1, 10, "0.00")
						End If
						.MSHFlexGrid1.set_TextMatrix(I1, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(I1, 1)) + Val(.MSHFlexGrid1.get_TextMatrix(I1, 10)), "########0.00"))
						nTAMT = nTAMT + Val(.MSHFlexGrid1.get_TextMatrix(I1, 11))
						nTCOM = nTCOM + Val(.MSHFlexGrid1.get_TextMatrix(I1, 10))
						TSaleAmount = 0
						TCostAmount = 0
						Taxamt = 0
						NetSaleAmt = 0
						NetPerMarginAmt = 0
						PerMgrAmt = 0
						TMarginAmount = 0
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
						I1 = I1 + 1
						j1 = j1 + 1
					End If
				Loop
			End If
			If Not IsNothing(rs) Then
				If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
					rs.Close()
				End If
				rs = Nothing
			End If
			If j > 1 Then
				TCostAmount = 0
				If qtype = 2 Then
					sql = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, iif(isnull( stock.netrate),0,stock.netrate) as netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(m_party, "'", "''") & "' AND SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
				ElseIf qtype = 3 Then
					sql = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, iif(isnull( stock.netrate),0,stock.netrate) as netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(m_party, "'", "''") & "'AND TRANSFEROUT.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
				Else
					sql = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, iif(isnull( stock.netrate),0,stock.netrate) as netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(m_party, "'", "''") & "' AND SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
					q = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, iif(isnull( stock.netrate),0,stock.netrate) as netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(m_party, "'", "''") & "'AND TRANSFEROUT.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # "
					sql = sql & " UNION ALL " & q
				End If
				rs1 = Nothing
				rs1 = New ADODB.Recordset
				rs1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
				If rs1.RecordCount > 0 Then
					rs1.MoveFirst()
					Do While Not rs1.EOF
						qty = 0
						free = 0
						If Not IsDBNull(rs1.Fields("quantity").Value) Then qty = rs1.Fields("quantity").Value
						If Not IsDBNull(rs1.Fields("freequantity").Value) Then free = rs1.Fields("freequantity").Value
						TCostAmount = TCostAmount + (qty + free) * rs1.Fields("netrate").Value
						rs1.MoveNext()
					Loop
				End If
				If Not IsNothing(rs1) Then
					If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
						rs1.Close()
					End If
					rs1 = Nothing
				End If
				.MSHFlexGrid1.set_TextMatrix(I1, 0, m_party)
				.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(TSaleAmount, "########0.00"))
				TSaleAmount1 = TSaleAmount1 + TSaleAmount
				.MSHFlexGrid1.set_TextMatrix(I1, 2, Format(TCostAmount, "########0.00"))
				TCostAmount1 = TCostAmount1 + TCostAmount
				TMarginAmount = 0
				TMarginAmount = TSaleAmount - TCostAmount
				.MSHFlexGrid1.set_TextMatrix(I1, 3, Format(TMarginAmount, "########0.00"))
				TMarginAmount1 = TMarginAmount1 + TMarginAmount
				PerMgrAmt = 0
				If TCostAmount > 0 Then
					PerMgrAmt = TMarginAmount / TCostAmount * 100
				End If
				.MSHFlexGrid1.set_TextMatrix(I1, 4, Format(PerMgrAmt, "########0.00"))
				perMarginAmt1 = perMarginAmt1 + PerMgrAmt
				.MSHFlexGrid1.set_TextMatrix(I1, 5, Format(Taxamt, "########0.00"))
				ttax = ttax + Taxamt
				NetSaleAmt = TSaleAmount + Taxamt
				.MSHFlexGrid1.set_TextMatrix(I1, 6, Format(NetSaleAmt, "########0.00"))
				TNSaleAmount = TNSaleAmount + TSaleAmount + Taxamt
				NetTMarginAmount = NetTMarginAmount + (NetSaleAmt - TCostAmount)
				NetPerMarginAmt = 0
				If TCostAmount > 0 Then
					NetPerMarginAmt = (NetSaleAmt - TCostAmount) / TCostAmount * 100
				End If
				.MSHFlexGrid1.set_TextMatrix(I1, 7, Format(NetPerMarginAmt, "########0.00"))
				TNMarginAmount = TNMarginAmount + NetPerMarginAmt
				.MSHFlexGrid1.set_TextMatrix(I1, 8, Format(NetSaleAmt - TCostAmount, "########0.00"))
				com_for = ""
				ComVal = 0
				tcomp = 0
				com_for = "SELECT  Commissiondetail.Commissionper FROM ((Commission LEFT JOIN Commissiondetail ON Commission.Sno = Commissiondetail.Sno) LEFT JOIN party ON Commissiondetail.Company = party.pcode) LEFT JOIN party AS party_1 ON Commission.Salesman = party_1.pcode WHERE party_1.pname='" & Replace(salesman, "'", "''") & "' AND party.pname='" & Replace(m_party, "'", "''") & "' "
				RsComm = Nothing
				RsComm = New ADODB.Recordset
				RsComm.Open(com_for, cn, ADODB.CursorTypeEnum.adOpenStatic)
				If RsComm.RecordCount > 0 Then
					ComVal = RsComm.Fields("Commissionper").Value
				End If
				.MSHFlexGrid1.set_TextMatrix(I1, 9, ComVal)
				If ComVal > 0 Then
					tcomp = Val(.MSHFlexGrid1.get_TextMatrix(I1, 3)) * ComVal / 100
					.MSHFlexGrid1.set_TextMatrix(I1, 10, Format(tcomp, "########0.00"))
				Else
					.MSHFlexGrid1.set_TextMatrix(I1, 10, "0.00")
				End If
				If Not IsNothing(RsComm) Then
					If RsComm.State = ADODB.ObjectStateEnum.adStateOpen Then
						RsComm.Close()
					End If
					RsComm = Nothing
				End If
				.MSHFlexGrid1.set_TextMatrix(I1, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(I1, 1)) + Val(.MSHFlexGrid1.get_TextMatrix(I1, 10)), "########0.00"))
				nTAMT = nTAMT + Val(.MSHFlexGrid1.get_TextMatrix(I1, 11))
				nTCOM = nTCOM + Val(.MSHFlexGrid1.get_TextMatrix(I1, 10))
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				TSaleAmount = 0
				TCostAmount = 0
				Taxamt = 0
				NetSaleAmt = 0
				NetPerMarginAmt = 0
				PerMgrAmt = 0
				TMarginAmount = 0
				I1 = I1 + 1
				j1 = j1 + 1
			End If
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			I1 = I1 + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "TOTAL :  ")
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 1
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(TSaleAmount1, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 2
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 2, Format(TCostAmount1, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 3
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 3, Format(TMarginAmount1, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 4
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 4, Format(If(TCostAmount1 <> 0, TMarginAmount1 / TCostAmount1 * 100, 0), "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 5
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 5, Format(ttax, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 6
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 6, Format(TNSaleAmount, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 7
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 7, Format(If(TCostAmount1 <> 0, NetTMarginAmount / TCostAmount1 * 100, 0), "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 8
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 8, Format(NetTMarginAmount, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 10
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 10, Format(nTCOM, "########0.00"))
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 11
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 11, Format(nTAMT, "########0.00"))
			If m_check = 0 Then
				.MSHFlexGrid1.set_ColWidth(3, 0)
				.MSHFlexGrid1.set_ColWidth(4, 0)
			End If
			If in_cdt Then
				.MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols + 4)
				.MSHFlexGrid1.set_TextMatrix(0, 9, "CR GROSS")
				.MSHFlexGrid1.set_TextMatrix(0, 10, "CR COST")
				.MSHFlexGrid1.set_TextMatrix(0, 11, "CR MARGIN")
				.MSHFlexGrid1.set_TextMatrix(0, 12, "S-C MARGIN")
				.MSHFlexGrid1.set_ColWidth(9, 1500)
				.MSHFlexGrid1.set_ColWidth(10, 1500)
				.MSHFlexGrid1.set_ColWidth(11, 1500)
				.MSHFlexGrid1.set_ColWidth(12, 1500)
				.MSHFlexGrid1.set_ColAlignment(9, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
				.MSHFlexGrid1.set_ColAlignment(10, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
				.MSHFlexGrid1.set_ColAlignment(11, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
				.MSHFlexGrid1.set_ColAlignment(12, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
				i = 1
				inv12 = "SELECT SALE.INVNO as invno FROM (SALE INNER JOIN SALEDETAIL ON SALEDETAIL.INVNO=SALE.INVNO) INNER JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1 WHERE SALE.INVDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# AND PRODUCT.COMPANY IN (" & p_tprod & ")"
				rs = Nothing
				rs = New ADODB.Recordset
				rs.Open(inv12, cn, ADODB.CursorTypeEnum.adOpenStatic)
				Do While Not rs.EOF
					If inv11 = "" Then
						inv11 = "'SALE-" & rs.Fields("invno").Value & "'"
					Else
						inv11 = inv11 & ",'SALE-" & rs.Fields("invno").Value & "'"
					End If
					rs.MoveNext()
				Loop
				If Not IsNothing(rs) Then
					If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
						rs.Close()
					End If
					rs = Nothing
				End If
				inv = "SELECT  SALE.INVDATE FROM (SALE INNER JOIN SALEDETAIL ON SALEDETAIL.INVNO=SALE.INVNO) INNER JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1 WHERE SALE.INVDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# AND PRODUCT.COMPANY IN (" & p_tprod & ")"
				For i = 1 To .MSHFlexGrid1.Rows - 4
					tempdt = .MSHFlexGrid1.get_TextMatrix(i, 0)
					sql = "SELECT SUM(CREDIT.GROSS) AS AMT,SUM(CREDIT.AMOUNT) AS AMT1 FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company  where CREDITDETAIL.RETINVNO IN(" & inv11 & ") and CREDIT.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# AND party.pname ='" & tempdt & "' "
					rs = Nothing
					rs = New ADODB.Recordset
					rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
					If Not IsDBNull(rs.Fields("AMT").Value) Then
						.MSHFlexGrid1.set_TextMatrix(i, 9, Format(rs.Fields("AMT").Value, "#######0.00"))
						CreditAmt = CreditAmt + rs.Fields("AMT").Value
					Else
						.MSHFlexGrid1.set_TextMatrix(i, 9, "0.00")
					End If
					If Not IsNothing(rs) Then
						If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
							rs.Close()
						End If
						rs = Nothing
					End If
					If w_ctax Then
						sql = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)+creditdetail.taxamount-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company WHERE CREDITDETAIL.RETINVNO IN(" & inv11 & ")  AND CREDIT.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# AND party.pname ='" & tempdt & "' AND creditdetail.STATUS<>'P'"
					Else
						sql = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company WHERE CREDITDETAIL.RETINVNO IN(" & inv11 & ") AND CREDIT.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & "# AND party.pname ='" & tempdt & "' AND creditdetail.STATUS<>'P'"
					End If
					rs = Nothing
					rs = New ADODB.Recordset
					rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
					If Not IsDBNull(rs.Fields("AMT").Value) Then
						.MSHFlexGrid1.set_TextMatrix(i, 10, Format(rs.Fields("AMT").Value, "#######0.00"))
						CreditAmt1 = CreditAmt1 + rs.Fields("AMT").Value
					Else
						.MSHFlexGrid1.set_TextMatrix(i, 10, "0.00")
					End If
					.MSHFlexGrid1.set_TextMatrix(i, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 9)), "########0.00"))
					If w_ctax Then
						.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 11)), "########0.00"))
					Else
						.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 11)), "########0.00"))
					End If
					If Not IsNothing(rs) Then
						If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
							rs.Close()
						End If
						rs = Nothing
					End If
				Next
				i = i + 1
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 9
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 10
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 11
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 12
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 9, Format(CreditAmt, "#######0.00"))
				.MSHFlexGrid1.set_TextMatrix(i, 10, Format(CreditAmt1, "#######0.00"))
				.MSHFlexGrid1.set_TextMatrix(i, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 9)), "########0.00"))
				If w_ctax Then
					.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 11)), "########0.00"))
				Else
					.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(i, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(i, 11)), "########0.00"))
				End If
			End If
			I1 = I1 + 2
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "TOTAL COMPANY SALE")
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(TSaleAmount1, "########0.00"))
			I1 = I1 + 1
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "COMMISSION AMOUNT")
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(nTCOM, "########0.00"))
			I1 = I1 + 1
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "OUTSTANDING")
			tpyval = TSaleAmount1 - nTCOM
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(tpyval, "########0.00"))
			I1 = I1 + 1
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "SALESMAN PAYMENT")
			com_for = "SELECT sum(voucherdetail.dramount) as amt FROM voucherdetail   WHERE acctype='Dr' AND pcode=" & sman & " and mdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#"
			RsTotal = Nothing
			RsTotal = New ADODB.Recordset
			RsTotal.Open(com_for, cn, ADODB.CursorTypeEnum.adOpenStatic)
			v1 = 0
			If RsTotal.RecordCount > 0 Then
				v1 = IIf(IsDBNull(RsTotal.Fields("amt").Value), 0, RsTotal.Fields("amt").Value)
			End If
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(Val(v1), "########0.00"))
			sql = "SELECT SUM(moneydetail.dramount) AS amt FROM [money] INNER JOIN moneydetail ON money.mno = moneydetail.mno where money.mdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# and  money.SalesPersonNo=" & sman
			RsTotal = Nothing
			RsTotal = New ADODB.Recordset
			RsTotal.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
			v2 = 0
			If RsTotal.RecordCount > 0 Then
				v2 = IIf(IsDBNull(RsTotal.Fields("amt").Value), 0, RsTotal.Fields("amt").Value)
			End If
			I1 = I1 + 1
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "COLLECTION")
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(Val(v2), "########0.00"))
			I1 = I1 + 1
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.Row = I1
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(I1, 0, "COMPANY OUTSTANDING")
			.MSHFlexGrid1.set_TextMatrix(I1, 1, Format(tpyval + v1 - v2, "########0.00"))
		End With
		SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		SK_ModGlobal.pmsCloseProcess(entryfor)
		If Not IsNothing(RsTotal) Then
			If RsTotal.State = ADODB.ObjectStateEnum.adStateOpen Then
				RsTotal.Close()
			End If
			RsTotal = Nothing
		End If
		cn.Close()
		RsTotal = Nothing
		RsTotal1 = Nothing
		rs = Nothing
		rs1 = Nothing
		RsComm = Nothing
		Rs3 = Nothing
		GC.Collect()
	End Function
End Class
