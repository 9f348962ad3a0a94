Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	
	
	Function ProfitProductDateWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal m_check As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		On Error Resume Next
		Dim pmsRsErr As New clsPmsErrorLog
		
		Dim cn As New ADODB.Connection
		cn.Open(constring)
		Dim m_str, m_billseriessize As String
		Dim m_batch, m_row As Integer
		Dim m_mones As Long
		Dim mcnt As Long
		Dim m_tot_mval, m_tot_mrate, m_qty, m_fq, m_rate, m_tot_mpercsum, m_tot_mdisc, m_tot_mdisc2, m_tot_mdisc1, m_tot_msval, m_tot_mmargin, m_tot_msval1 As Double
		Dim m_total_gmdisc, m_total_gval, m_total_gnval, m_total_gtax, m_total_gval1, m_total_gmargin, m_total_gperc As Double
		Dim m_tot_msales, m_tot_msval2, m_tot_mperc, m_tot_mtax, m_tot_mmvat, m_tot_mnval, m_tot_nval As Double
		Dim m_Pname, m_cust As String
		Dim mstr, m_labelinfo As String
		Dim m_vprevcnt As String
		Dim trow1, m_count, m_mcount, m_cnt_A, m_tot_N As Integer
		Dim m_Vddate, m_vprevdt As Date
		Dim m_stsdate As Date = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
		Dim m_stedate As Date = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
		Dim m_startdate, m_enddate As Date
		Dim cn1, cn2, cn3, cn4, cn5, cn6 As New ADODB.Recordset
		
		
		m_tot_mval = 0
		m_tot_msales = 0
		m_tot_msval2 = 0
		m_tot_mperc = 0
		m_tot_mtax = 0
		m_tot_mmvat = 0
		m_tot_mnval = 0
		m_tot_nval = 0
		m_tot_mrate = 0
		m_tot_mdisc2 = 0
		m_tot_mdisc1 = 0
		m_tot_msval = 0
		m_tot_msval1 = 0
		m_total_gmargin = 0
		m_tot_mmargin = 0
		m_total_gmdisc = 0
		m_total_gval = 0
		m_total_gnval = 0
		m_total_gtax = 0
		m_total_gval1 = 0

		m_str = "select * from parameter"
		cn6 = Nothing
		cn6 = New ADODB.Recordset
		cn6.Open(m_str, cn, 3)
		m_billseriessize = cn6.Fields("billseriessize").Value
		If Not IsNothing(cn6) Then
			If cn6.State = 1 Then cn6.Close()
			cn6 = Nothing
		End If

		With myform
			Dim PM1(10) As String
			PM1(1) = "PRODUCT / DATE"
			PM1(2) = "SALES VALUE"
			PM1(3) = "COST VALUE"
			PM1(4) = "MARGIN VALUE"
			PM1(5) = "MARGIN %"
			PM1(6) = "TAX VALUE"
			PM1(7) = "NET SALE VALUE"
			PM1(8) = "NET MARGIN %"
			PM1(9) = "MARGIN AMT"

			If letterformat = 0 Then
				.Show()
			Else
				.Hide()
			End If
			.Text = "||Profit Analysis, Product Date Wise||"
			If cdt1 = h_cdt1 Then
				.Label3.Font = New Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, Drawing.FontStyle.Bold)
				.Label3.Text = "Product Date Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			Else
				.Label3.Font = New Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, Drawing.FontStyle.Bold)
				.Label3.Text = " Product Date Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			End If
			.MSHFlexGrid1.Rows = 3
			.MSHFlexGrid1.set_Cols(9)

			.mshflexgrid1.fixedrows = 1
			For trow1 = 1 To 9
				.MSHFlexGrid1.set_TextMatrix(0, trow1 - 1, PM1(trow1))
			Next trow1


			.MSHFlexGrid1.set_ColWidth(0, 1800)
			.MSHFlexGrid1.set_ColWidth(1, 1500)
			.MSHFlexGrid1.set_ColWidth(2, 1500)
			.MSHFlexGrid1.set_ColWidth(3, 1500)
			.MSHFlexGrid1.set_ColWidth(4, 1200)
			.MSHFlexGrid1.set_ColWidth(5, 1400)
			.MSHFlexGrid1.set_ColWidth(6, 1800)
			.MSHFlexGrid1.set_ColWidth(7, 1600)
			.MSHFlexGrid1.set_ColWidth(8, 1500)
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

			m_startdate = cdt1
			m_enddate = cdt2


			trow1 = 1
			m_tot_msval = 0
			m_tot_msval1 = 0
			m_tot_mmargin = 0
			m_tot_mpercsum = 0
			m_tot_mmvat = 0
			m_tot_nval = 0
			m_tot_mdisc = 0
			m_tot_mdisc2 = 0
			m_tot_msales = 0
			m_tot_mval = 0
			m_tot_msval2 = 0
			m_tot_mperc = 0
			m_tot_mtax = 0
			m_tot_mnval = 0
			m_tot_mdisc1 = 0
			m_tot_mrate = 0

			If qtype = 1 Then
				m_str = "SELECT saledetail.recpos,sale.invdate, saledetail.quantity, saledetail.rate, saledetail.discount, saledetail.freequantity,saledetail.tax, product.pname, stock.netrate, product.pno1 FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (saledetail.pno1=stock.pno1 and saledetail.batchno=stock.batchno)) LEFT JOIN product ON product.pno1=saledetail.pno1 where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in (" & p_tprod & ")"
				m_vprevcnt = "SELECT transferoutdetail.recpos,transferout.invdate, transferoutdetail.quantity, transferoutdetail.rate, transferoutdetail.discount, transferoutdetail.freequantity,transferoutdetail.tax, product.pname, stock.netrate, product.pno1 FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (transferoutdetail.pno1=stock.pno1 and transferoutdetail.batchno=stock.batchno)) LEFT JOIN product ON product.pno1=transferoutdetail.pno1 Where  product.pno1 in (" & p_tprod & ") and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
				m_str = m_str & " Union " & m_vprevcnt & " order by product.pname, invdate"
			ElseIf qtype = 2 Then
				m_str = "SELECT sale.invdate, saledetail.quantity, saledetail.rate, saledetail.discount, saledetail.freequantity , saledetail.tax , product.pname, stock.netrate, product.pno1 FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (saledetail.pno1=stock.pno1 and saledetail.batchno=stock.batchno)) LEFT JOIN product ON product.pno1=saledetail.pno1 where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in (" & p_tprod & ") ORDER BY product.pname, sale.invdate"
			ElseIf qtype = 3 Then
				m_str = "SELECT transferout.invdate, transferoutdetail.quantity, transferoutdetail.rate, transferoutdetail.discount, transferoutdetail.freequantity ,transferoutdetail.tax , product.pname, stock.netrate, product.pno1 FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (transferoutdetail.pno1=stock.pno1 and transferoutdetail.batchno=stock.batchno)) LEFT JOIN product ON product.pno1=transferoutdetail.pno1 Where  product.pno1 in (" & p_tprod & ") and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  ORDER BY product.pname, transferout.invdate"
			End If


			cn3 = Nothing
			cn3 = New ADODB.Recordset
			cn3.Open(m_str, cn, 3)
			If cn3.RecordCount > m_row Then
				cn3.MoveFirst()
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				trow1 = trow1 + 1
				mcnt = cn3.RecordCount
				Do While Not cn3.EOF
					m_count = cn3.AbsolutePosition
					m_mones = m_count
					mstr = " Product Date Wise Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
					If Val(m_mones) = 1 Then
						m_batch = pmsSetProcess("Please Wait !!! Preparing Report.....", mstr)
					Else
						If pmsProcessStatus(m_batch, "") Then
							cn3.Close()
							cn.Close()
							Exit Function
						End If
					End If
					m_labelinfo = "Gathering Information....."
					If Not IsDBNull(cn3.Fields("quantity").Value) Then
						m_qty = CType(cn3.Fields("quantity").Value, Double)
					Else
						m_qty = 0
					End If
					If Not IsDBNull(cn3.Fields("freequantity").Value) Then
						m_fq = cn3.Fields("freequantity").Value
					Else
						m_fq = 0
					End If
					If Not IsDBNull(cn3.Fields("netrate").Value) Then
						m_rate = cn3.Fields("netrate").Value
					Else
						m_rate = 0
					End If
					m_tot_mval = m_tot_mval + ((m_qty + m_fq) * m_rate)

					m_tot_msales = m_tot_msales + m_qty * cn3.Fields("rate").Value - cn3.Fields("discount").Value
					m_tot_mtax = m_tot_mtax + cn3.Fields("tax").Value
					m_Pname = cn3.Fields("pname").Value
					If m_Pname <> m_cust Then
						If m_mcount > 1 Then
							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 0
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 0, "TOTAL : ")

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 1
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 1, Format(m_tot_msval, "########0.00"))

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 2
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 2, Format(m_tot_msval1, "########0.00"))

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 3
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 3, Format(m_tot_mmargin, "########0.00"))

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 4
							.MSHFlexGrid1.cellfontbold = True
							If m_tot_msval1 > 0 Then
								.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_tot_mmargin / m_tot_msval1 * 100, "########0.00"))
							End If

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 5
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 5, Format(m_tot_mmvat, "########0.00"))

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 6
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 6, Format(m_tot_nval, "########0.00"))

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 7
							.MSHFlexGrid1.cellfontbold = True
							If m_tot_msval1 > 0 Then
								.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mdisc2 / m_tot_msval1 * 100, "########0.00"))
							End If

							.MSHFlexGrid1.row = trow1
							.MSHFlexGrid1.col = 8
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(trow1, 8, Format(m_tot_mdisc2, "########0.00"))
							.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
							trow1 = trow1 + 1
						End If
						m_total_gperc = m_total_gperc + m_tot_mpercsum
						m_total_gval1 = m_total_gval1 + m_tot_msval
						m_total_gval = m_total_gval + m_tot_msval1
						m_total_gmargin = m_total_gmargin + m_tot_mmargin
						m_total_gtax = m_total_gtax + m_tot_mmvat
						m_total_gnval = m_total_gnval + m_tot_nval
						m_total_gmdisc = m_total_gmdisc + m_tot_mdisc2
						m_cnt_A = m_cnt_A + m_mcount
						m_tot_N = m_tot_N + 1
						m_tot_msval = 0
						m_tot_msval1 = 0
						m_tot_mmargin = 0
						m_tot_mpercsum = 0
						m_tot_mmvat = 0
						m_tot_nval = 0
						m_tot_mdisc2 = 0
						m_tot_mpercsum = 0
						m_mcount = 0
						.MSHFlexGrid1.Row = trow1
						.MSHFlexGrid1.Col = 0
						.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
						.MSHFlexGrid1.set_TextMatrix(trow1, 0, m_Pname)
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
						trow1 = trow1 + 1

					End If
					m_cust = cn3.Fields("pname").Value
					m_Vddate = cn3.Fields("invdate").Value
					cn3.MoveNext()
					If Not cn3.EOF Then
						m_vprevdt = cn3.Fields("invdate").Value
						If cn3.Fields("pname").Value <> m_cust Then m_vprevdt = Date.MinValue
					End If
					If m_Vddate <> m_vprevdt Or m_mcount = 0 Then
						If m_tot_msales > 0 Then


							m_tot_mperc = 0


							.MSHFlexGrid1.set_TextMatrix(trow1, 0, Format(m_Vddate, "dd/MM/yy"))

							.MSHFlexGrid1.set_TextMatrix(trow1, 1, Format(m_tot_msales, "########0.00"))
							m_tot_msval = m_tot_msval + m_tot_msales

							.MSHFlexGrid1.set_TextMatrix(trow1, 2, Format(m_tot_mval, "########0.00"))
							m_tot_msval1 = m_tot_msval1 + m_tot_mval
							m_tot_msval2 = m_tot_msales - m_tot_mval
							m_tot_mmargin = m_tot_mmargin + m_tot_msval2

							.MSHFlexGrid1.set_TextMatrix(trow1, 3, Format(m_tot_msval2, "########0.00"))

							If m_tot_mval > 0 Then
								m_tot_mperc = (m_tot_msval2 / m_tot_mval) * 100
							End If
							m_tot_mpercsum = m_tot_mpercsum + Val(m_tot_mperc)

							.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_tot_mperc, "########0.00"))


							If .MSHFlexGrid1.get_TextMatrix(trow1, 4) = "INFINITY" Then
								.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_tot_msales, "########0.00"))
							End If


							.MSHFlexGrid1.set_TextMatrix(trow1, 5, Format(m_tot_mtax, "########0.00"))
							m_tot_mmvat = m_tot_mmvat + m_tot_mtax

							m_tot_mnval = m_tot_msales + m_tot_mtax
							m_tot_nval = m_tot_nval + m_tot_mnval

							.MSHFlexGrid1.set_TextMatrix(trow1, 6, Format(m_tot_mnval, "########0.00"))


							m_tot_mrate = m_tot_mrate + (m_tot_mnval - m_tot_mval)


							m_tot_mdisc2 = m_tot_mdisc2 + (m_tot_mnval - m_tot_mval)
							If m_tot_mval > 0 Then
								m_tot_mdisc1 = (m_tot_mnval - m_tot_mval) / m_tot_mval * 100
							End If

							.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mdisc1, "########0.00"))


							If UCase(.MSHFlexGrid1.get_TextMatrix(trow1, 7) = "INFINITY") Then
								.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mnval, "########0.00"))
							End If


							m_tot_mdisc = m_tot_mdisc + m_tot_mdisc1

							.MSHFlexGrid1.set_TextMatrix(trow1, 8, Format(m_tot_mrate, "########0.00"))


							.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

							m_mcount = m_mcount + 1

							trow1 = trow1 + 1
						End If


						m_Vddate = #12:00:00 AM#


						m_tot_msales = 0
						m_tot_mval = 0
						m_tot_msval2 = 0
						m_tot_mperc = 0
						m_tot_mtax = 0
						m_tot_mnval = 0
						m_tot_mdisc1 = 0
						m_tot_mrate = 0


					End If
				Loop
				If Not IsNothing(cn3) Then
					If cn3.State = 1 Then cn3.Close()
					cn3 = Nothing
				End If
				If m_tot_msales > 0 Then
					m_tot_mperc = 0

					.MSHFlexGrid1.set_TextMatrix(trow1, 0, Format(m_Vddate, "dd/MM/yy"))

					.MSHFlexGrid1.set_TextMatrix(trow1, 1, Format(m_tot_msales, "########0.00"))
					m_tot_msval = m_tot_msval + m_tot_msales

					.MSHFlexGrid1.set_TextMatrix(trow1, 2, Format(m_tot_mval, "########0.00"))
					m_tot_msval1 = m_tot_msval1 + m_tot_mval
					m_tot_msval2 = m_tot_msales - m_tot_mval
					m_tot_mmargin = m_tot_mmargin + m_tot_msval2

					.MSHFlexGrid1.set_TextMatrix(trow1, 3, Format(m_tot_msval2, "########0.00"))

					If m_tot_mval > 0 Then
						m_tot_mperc = (m_tot_msval2 / m_tot_mval) * 100
					End If
					m_tot_mpercsum = m_tot_mpercsum + m_tot_mperc

					.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(Val(m_tot_mperc), "########0.00"))


					If UCase(.MSHFlexGrid1.get_TextMatrix(trow1, 4) = "INFINITY") Then
						.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_tot_msval2, "########0.00"))
					End If


					.MSHFlexGrid1.set_TextMatrix(trow1, 5, Format(m_tot_mtax, "########0.00"))
					m_tot_mmvat = m_tot_mmvat + m_tot_mtax

					m_tot_mnval = m_tot_msales + m_tot_mtax
					m_tot_nval = m_tot_nval + m_tot_mnval


					.MSHFlexGrid1.set_TextMatrix(trow1, 6, Format(m_tot_mnval, "########0.00"))


					m_tot_mrate = m_tot_mrate + (m_tot_mnval - m_tot_mval)


					m_tot_mdisc2 = m_tot_mdisc2 + (m_tot_mnval - m_tot_mval)
					If m_tot_mval > 0 Then
						m_tot_mdisc1 = (m_tot_mnval - m_tot_mval) / m_tot_mval * 100
					End If

					.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mdisc1, "########0.00"))


					If UCase(.MSHFlexGrid1.get_TextMatrix(trow1, 7) = "INFINITY") Then
						.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mnval, "########0.00"))
					End If

					m_tot_mdisc = m_tot_mdisc + m_tot_mdisc1

					.MSHFlexGrid1.set_TextMatrix(trow1, 8, Format(m_tot_mrate, "########0.00"))

					.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

					trow1 = trow1 + 1
					m_mcount = m_mcount + 1
				End If
			End If

			If m_mcount > 1 Then
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				trow1 = trow1 + 1

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 0
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 0, "TOTAL : ")

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 1
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 1, Format(m_tot_msval, "########0.00"))

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 2
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 2, Format(m_tot_msval1, "########0.00"))

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 3
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 3, Format(m_tot_mmargin, "########0.00"))

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 4
				.MSHFlexGrid1.cellfontbold = True
				If m_tot_msval1 > 0 Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_tot_mmargin / m_tot_msval1 * 100, "########0.00"))
				End If


				If UCase(.MSHFlexGrid1.get_TextMatrix(trow1, 4) = "INFINITY") Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 4, "0.00")
				End If


				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 5
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 5, Format(m_tot_mmvat, "########0.00"))

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 6
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 6, Format(m_tot_nval, "########0.00"))

				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 7
				.MSHFlexGrid1.cellfontbold = True
				If m_tot_msval1 > 0 Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mdisc2 / m_tot_msval1 * 100, "########0.00"))
				End If


				If UCase(.MSHFlexGrid1.get_TextMatrix(trow1, 7) = "INFINITY") Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_tot_mdisc2, "########0.00"))
				End If


				.MSHFlexGrid1.row = trow1
				.MSHFlexGrid1.col = 8
				.MSHFlexGrid1.cellfontbold = True
				.MSHFlexGrid1.set_TextMatrix(trow1, 8, Format(m_tot_mdisc2, "########0.00"))
			End If
			m_cnt_A = m_cnt_A + m_mcount
			m_total_gperc = m_total_gperc + m_tot_mpercsum
			m_total_gval1 = m_total_gval1 + m_tot_msval
			m_total_gval = m_total_gval + m_tot_msval1
			m_total_gmargin = m_total_gmargin + m_tot_mmargin
			m_total_gtax = m_total_gtax + m_tot_mmvat
			m_total_gnval = m_total_gnval + m_tot_nval
			m_total_gmdisc = m_total_gmdisc + m_tot_mdisc2
			m_tot_msval = 0
			m_tot_msval1 = 0
			m_tot_mmargin = 0
			m_tot_mpercsum = 0
			m_tot_mmvat = 0
			m_tot_nval = 0
			m_tot_mdisc2 = 0
			If m_tot_N > 1 Then

				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
				trow1 = trow1 + 2

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 0
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 0, "GRAND TOTAL : ")

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 1
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 1, Format(m_total_gval1, "########0.00"))

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 2
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 2, Format(m_total_gval, "########0.00"))

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 3
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 3, Format(m_total_gmargin, "########0.00"))

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 4
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				If m_total_gval > 0 Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 4, Format(m_total_gmargin / m_total_gval * 100, "########0.00"))
				End If

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 5
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 5, Format(m_total_gtax, "########0.00"))

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 6
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 6, Format(m_total_gnval, "########0.00"))

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 7
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				If m_total_gval > 0 Then
					.MSHFlexGrid1.set_TextMatrix(trow1, 7, Format(m_total_gmdisc / m_total_gval * 100, "########0.00"))
				End If

				.MSHFlexGrid1.Row = trow1
				.MSHFlexGrid1.Col = 8
				.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(trow1, 8, Format(m_total_gmdisc, "########0.00"))



			End If

			If M_check = 0 Then
				.MSHFlexGrid1.set_ColWidth(3, 0)
				.MSHFlexGrid1.set_ColWidth(4, 0)
			End If

			WriteUserlog(.Text, Mid(CStr(.Label3.Text), 1, 200), constring, LoginOperator)
			Call pmsCloseProcess(m_batch)

		End With
		cn.Close()
		cn1 = Nothing
		cn2 = Nothing
		cn3 = Nothing
		cn4 = Nothing
		cn5 = Nothing
		cn6 = Nothing
		GC.Collect()
	End Function
End Class
