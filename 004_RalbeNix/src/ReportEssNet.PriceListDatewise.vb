Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	
	
	Public Sub PriceListDatewise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal rrr As Object, ByVal stype As Integer, ByVal P_TPROD2 As Object, ByVal r3 As Integer, ByVal r2 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
		On Error Resume Next
		Dim ws As Integer
		Dim msales_date As String
		Dim j As Integer
		Dim slno As Integer
		Dim i, x As Integer
		Dim mexpiry As String
		Dim pdt1 As String
		Dim errlog As New clsPmsErrorLog
		Dim mcomp As String
		Dim mutter As String
		Dim Mcomp1 As String
		Dim gotoflag1, slab1, slab2 As Double
		Dim mpno1 As String
		Dim mbatchno As String
		Dim mschm As String
		Dim Mqty, mqty2, Mvalu As Double
		Dim mtol1 As Double
		Dim mqty4 As Double
		Dim par1, par2 As Double
		Dim k1 As Double
		Dim mbatch1 As String
		Dim ptr As Double
		Dim ptr1, pts1, dis1, dis2, par3, par4 As Double
		Dim mcaption As String
		Dim pgno As Double
		Dim mRow As Integer
		Dim mcol1 As Double
		Dim jj1 As Integer
		Dim mcnt As Object
		Dim mcn As New ADODB.Connection
		Dim gotoflag As Double
		Dim m_Name As String
		Dim old_Sno As String
		
		mcn.Open(constring)
		
		myform.MSHFLexgrid1.rows = 0
		myform.MSHFLexgrid1.set_cols(0)
		myform.label3.text = ""
		myform.Text = ""
		Dim p1 As New Recordset
		Dim p2 As New Recordset
		Dim p3 As New Recordset
		Dim p4 As New Recordset
		Dim p5 As New Recordset
		Dim p6 As New Recordset
		Dim p7 As New Recordset
		Dim p8 As New Recordset
		If mcnt = 0 Then
			myform.Show()
		Else
			myform.Hide()
		End If
		If r3 = 1 Then
			myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
			myform.Label3.Text = "Price List(Latest), Group Wise Report"
			If stype = 1 Then
				myform.Text = "Price List Company Wise"
			ElseIf stype = 2 Then 
				myform.Text = "Price List, Group Wise"
			Else
				myform.Text = "Latest Price List, All"
			End If
		End If
		With myform
			Dim strHeadings(27) As Object
			Dim counter As Integer
			counter = 1
			strHeadings(counter) = "DATE"
			counter += 1
			strHeadings(counter) = "CODE"
			counter += 1
			strHeadings(counter) = "PRODUCT / COMPANY"
			counter += 1
			strHeadings(counter) = "PACKING"
			counter += 1
			strHeadings(counter) = "CASE / BOX"
			counter += 1
			strHeadings(counter) = "PACK"
			counter += 1
			strHeadings(counter) = "GROUP"
			counter += 1
			strHeadings(counter) = "COMPANY"
			counter += 1
			strHeadings(counter) = "PUR TAX"
			counter += 1
			strHeadings(counter) = "SALES TAX "
			counter += 1
			strHeadings(counter) = "MRP"
			counter += 1
			strHeadings(counter) = "MSR RATE"
			counter += 1
			strHeadings(counter) = "PUR RATE"
			counter += 1
			strHeadings(counter) = "SALES RATE"
			counter += 1
			strHeadings(counter) = "S VAT"
			counter += 1
			strHeadings(counter) = "SALE NET"
			counter += 1
			strHeadings(counter) = "TRADE RATE"
			counter += 1
			strHeadings(counter) = "INST RATE"
			counter += 1
			strHeadings(counter) = "NET RATE"
			counter += 1
			strHeadings(counter) = "SCHEME"
			counter += 1
			strHeadings(counter) = "DISC1 %"
			counter += 1
			strHeadings(counter) = "DISC2 %"
			counter += 1
			strHeadings(counter) = "OP QTY"
			counter += 1
			strHeadings(counter) = "OP AMT"
			counter += 1
			strHeadings(counter) = "CURR QTY"
			counter += 1
			strHeadings(counter) = "CURR AMT"
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.set_Cols(counter)
			.MSHFlexGrid1.FixedROWs = 1
			For i = 1 To counter
				.MSHFlexGrid1.Col = i - 1
				.MSHFlexGrid1.Row = 0
				.MSHFlexGrid1.Text = strHeadings(i)
			Next 
			
			x = 0
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1000)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 2800)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1500)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1500)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1500)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 1)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1200)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			.MSHFlexGrid1.set_ColWidth(x, 1500)
			.MSHFlexGrid1.set_ColAlignment(x, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(x, 7)
			x = x + 1
			x = 0
			
			If r3 = 1 Then
				mbatch1 = ""
				pdt1 = "select distinct " & r2 & " as nwrate from purchase left join purchasedetail on purchase.sno=purchasedetail.sno where sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# "
				p1 = Nothing
				p1 = New Recordset
				p1.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
				Do Until p1.EOF
					If mbatch1 = "" Then
						mbatch1 = p1.Fields("nwrate").Value
					Else
						mbatch1 = mbatch1 & "," & p1.Fields("nwrate").Value
					End If
					p1.MoveNext()
				Loop
			End If
			If Not IsNothing(p1) Then
				If p1.State = 1 Then p1.Close()
				p1 = Nothing
			End If
			
			If r3 = 1 Then
				If stype = 1 Then
					pdt1 = "select distinct purchase.sdate,purchasedetail.*,product.pname,product.pack1,product.pack2,product.noofcase,Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.groupname,party.pname as [Comp],Unit.Unitname as UnitName " & "from (((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1 = product.pno1)left Join Party on Product.comPAny=Party.pcode)left Join Unit on product.unit = unit.unitno where purchasedetail." & r2 & " in (" & mbatch1 & ") and party.pname in(" & P_TPROD1 & ") AND PRODUCT.PNO1 IN(" & P_TPROD2 & ") and purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # " & "order by PARTY.PNAME,product.pname,purchasedetail.purchaserate,sdate "
				ElseIf stype = 2 Then 
					pdt1 = "select distinct purchase.sdate,purchasedetail.*,product.pname,product.pack1,product.pack2,product.noofcase,Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.groupname,party.pname as [Comp],Unit.Unitname as UnitName " & "from (((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1 = product.pno1)left Join Party on Product.company=Party.pcode)left Join Unit on product.unit = unit.unitno where purchasedetail." & r2 & " in (" & mbatch1 & ") and product.groupname in(" & P_TPROD1 & ") AND PRODUCT.PNO1 IN(" & P_TPROD2 & ") and purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & "order by PRODUCT.GROUPNAME,product.pname,purchasedetail.purchaserate,sdate "
				Else
					pdt1 = "select distinct purchase.sdate,purchasedetail.*,product.pname,product.pack1,product.pack2,product.[noofcase],Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.[groupname],party.pname as [Comp],[Unit].[Unitname] as [UnitName] " & "from (((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1 = product.pno1)left Join Party on Product.company=Party.pcode)left Join [Unit] on product.[unit] = [unit].unitno where purchasedetail." & r2 & " in (" & mbatch1 & ") and purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  order by product.pname,purchasedetail.purchaserate,sdate "
				End If
			End If
			p1 = Nothing
			p1 = New Recordset
			p1.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
			
			pgno = 0
			mcol1 = 0
			i = 1
			
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			i = i + 1
			
			If (p1.RecordCount > 0) Then
				p1.MoveFirst()
			End If
			mutter = ""
			mcomp = ""
			
			Do Until p1.EOF
				mRow = p1.AbsolutePosition
				j = mRow
				Mcomp1 = "Price List(Latest) Form" & " - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
				If Val(j) = 1 Then
					ws = pmsSetProcess("Please Wait !!! Preparing Report.....", Mcomp1)
				Else
					If pmsProcessStatus(ws, "") Then
						If Not IsNothing(p2) AndAlso p2.State = 1 Then p2.Close()
						If Not IsNothing(p5) AndAlso p5.State = 1 Then p5.Close()
						If Not IsNothing(p6) AndAlso p6.State = 1 Then p6.Close()
						If Not IsNothing(p1) AndAlso p1.State = 1 Then p1.Close()
						mcn.Close()
						Exit Sub
					End If
				End If
				mcaption = "Gathering Information....."
				
				If stype = 1 Then
					mutter = p1.Fields("comp").Value & CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				ElseIf stype = 2 Then 
					mutter = p1.Fields("GROUPNAME").Value & CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				Else
					mutter = CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				End If
				If mutter <> mcomp Then
					If stype = 1 Then
						
						Mcomp1 = p1.Fields("comp").Value
						If Mcomp1 <> old_Sno Then
							If slno > 1 Then
								.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : " & Val(slno))
								.mshflexgrid1.row = i
								.mshflexgrid1.col = 2
								.mshflexgrid1.cellFontBold = True
								.MSHFlexGrid1.set_TextMatrix(i, 23, Format(pgno, "########0.00"))
								.mshflexgrid1.row = i
								.mshflexgrid1.col = 23
								.mshflexgrid1.cellFontBold = True
								.MSHFlexGrid1.set_TextMatrix(i, 25, Format(mcol1, "########0.00"))
								.mshflexgrid1.row = i
								.mshflexgrid1.col = 25
								.mshflexgrid1.cellFontBold = True
								.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
								i = i + 1
							End If
							gotoflag = gotoflag + pgno
							gotoflag1 = gotoflag1 + mcol1
							pgno = 0
							mcol1 = 0
							slno = 0
							.MSHFlexGrid1.Row = i
							.MSHFlexGrid1.Col = 2
							.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
							.MSHFlexGrid1.set_TextMatrix(i, 2, p1.Fields("comp").Value)
							.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
							i = i + 1
						End If
						old_Sno = p1.Fields("COMP").Value
					ElseIf stype = 2 Then 
						
						Mcomp1 = p1.Fields("GROUPNAME").Value
						If Mcomp1 <> old_Sno Then
							If slno > 1 Then
								.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : " & Val(slno))
								.mshflexgrid1.row = i
								.mshflexgrid1.col = 2
								.mshflexgrid1.cellFontBold = True
								.MSHFlexGrid1.set_TextMatrix(i, 23, Format(pgno, "########0.00"))
								.MSHFlexGrid1.set_TextMatrix(i, 25, Format(mcol1, "########0.00"))
								.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
								i = i + 1
							End If
							gotoflag = gotoflag + pgno
							gotoflag1 = gotoflag1 + mcol1
							pgno = 0
							mcol1 = 0
							slno = 0
							.MSHFlexGrid1.Row = i
							.MSHFlexGrid1.Col = 2
							.MSHFlexGrid1.CellFontBold = True
							.MSHFlexGrid1.CellFontUnderline = True
							.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
							.MSHFlexGrid1.set_TextMatrix(i, 2, p1.Fields("groupname").Value)
							.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
							i = i + 1
						End If
						old_Sno = p1.Fields("groupname").Value
					Else
						
					End If
					x = 0
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(p1.Fields("sdate").Value, "dd/MM/yy"))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("pno1").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("pname").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, LTrim(RTrim(Str(p1.Fields("pack1").Value))) & " * " & LTrim(RTrim(Str(p1.Fields("pack2").Value))))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, LTrim(RTrim(Str(p1.Fields("noofcase").Value))))
					
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("unitname").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("groupname").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("comp").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("PurTax").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, p1.Fields("saletax").Value)
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(p1.Fields("mrp").Value, "#######0.00"))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(p1.Fields("msrrate").Value)))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0))))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0))))
					x = x + 1
					Mvalu = 0
					Mvalu = TaxCal(CDbl(p1.Fields("salerate").Value), CDbl(p1.Fields("mrp").Value), 1, 1, 0, p1.Fields("saletax").Value, 0, 0, 0, 0, constring, 0)
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(Mvalu, "########0.00"))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0) + Mvalu, "########0.00"))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(p1.Fields("traderate").Value)))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(p1.Fields("instrate").Value)))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, DecimalUpto24Num(CDbl(p1.Fields("netrate").Value)))
					x = x + 1
					
					mpno1 = p1.Fields("pno1").Value
					mbatchno = p1.Fields("batchno").Value
					mschm = ""
					slab1 = 0
					slab2 = 0
					mexpiry = ""
					msales_date = ""
					mbatch1 = ""
					pdt1 = "select prodstockopening.* " & "from prodstockopening " & "where (pno1=" & LTrim(RTrim(Str(mpno1))) & " and batchno='" & Replace(LTrim(RTrim(mbatchno)), "'", "''") & "')"
					If Not IsNothing(p2) AndAlso p2.State = 1 Then p2.Close()
					p2 = Nothing
					p2 = New Recordset
					p2.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
					
					pdt1 = "select purchasedetail.* from purchasedetail " & "where (pno1=" & LTrim(RTrim(Str(mpno1))) & " and batchno='" & Replace(LTrim(RTrim(mbatchno)), "'", "''") & "') " & "order by val(sno)"
					If Not IsNothing(p5) AndAlso p5.State = 1 Then p5.Close()
					p5 = Nothing
					p5 = New Recordset
					p5.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
					pdt1 = "select transferindetail.* from transferindetail " & "where (pno1=" & LTrim(RTrim(Str(mpno1))) & " and batchno='" & Replace(LTrim(RTrim(mbatchno)), "'", "''") & "') " & "order by val(sno)"
					If Not IsNothing(p6) AndAlso p6.State = 1 Then p6.Close()
					p6 = Nothing
					p6 = New Recordset
					p6.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
					If p5.RecordCount > 0 Then
						p5.MoveLast()
						m_Name = p5.Fields("sno").Value
						pdt1 = "select purchase.sdate as pdate from purchase where sno ='" & Replace(LTrim(m_Name), "'", "''") & "'"
						p8 = Nothing
						p8 = New Recordset
						p8.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
						If p8.RecordCount > 0 Then
							p8.MoveFirst()
						End If
						If Not IsDBNull(p8.Fields("pdate").Value) Then
							mexpiry = p8.Fields("pdate").Value
						End If
					Else
						slab1 = 1
					End If
					If Not IsNothing(p8) Then
						If p8.State = 1 Then p8.Close()
						p8 = Nothing
					End If
					
					If p6.RecordCount > 0 Then
						p6.MoveLast()
						m_Name = p6.Fields("sno").Value
						pdt1 = "select transferin.sdate as tdate from transferin where sno ='" & Replace(LTrim(m_Name), "'", "''") & "'"
						p7 = Nothing
						p7 = New Recordset
						p7.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
						If p7.RecordCount > 0 Then
							p7.MoveFirst()
						End If
						If Not IsDBNull(p7.Fields("tDate").Value) Then
							msales_date = p7.Fields("tDate").Value
						End If
					Else
						slab2 = 1
					End If
					
					If Not IsNothing(p7) Then
						If p7.State = 1 Then p7.Close()
						p7 = Nothing
					End If
					If msales_date = "" OrElse (mexpiry <> "" AndAlso CDate(mexpiry) >= CDate(msales_date)) Then
						If p5.RecordCount > 0 Then
							p5.MoveLast()
						End If
						If Not IsDBNull(p5.Fields("batchtoprint").Value) Then
							mbatch1 = p5.Fields("batchtoprint").Value
							If Len(IIf(Not IsDBNull(p5.Fields("scheme").Value), p5.Fields("scheme").Value, "")) > 0 Then
								mschm = IIf(Not IsDBNull(p5.Fields("scheme").Value), p5.Fields("scheme").Value, 0)
							Else
								If p5.Fields("qtyfree").Value > 0 Then
									Mqty = Int(p5.Fields("qtybilled").Value)
									mqty4 = Int(p5.Fields("qtyfree").Value)
									If Mqty < mqty4 Then
										mqty2 = Mqty
									Else
										mqty2 = mqty4
									End If
									If Mqty Mod mqty4 = 0 Then
										Mqty = Mqty / mqty4
										mqty4 = 1
									End If
									par1 = Mqty
									par2 = mqty4
									k1 = 2
									Do While k1 <= mqty2
										If par1 Mod k1 = 0 And par2 Mod k1 = 0 Then
											par1 = par1 / k1
											par2 = par2 / k1
										Else
											k1 = k1 + 1
										End If
									Loop
									mschm = Str(LTrim(RTrim(CStr(par1)))) & "+" & Str(LTrim(RTrim(CStr(par2))))
								End If
							End If
						End If
					Else
						If p6.RecordCount > 0 Then
							p6.MoveLast()
						End If
						If Not IsDBNull(p6.Fields("batchtoprint").Value) Then
							mbatch1 = p6.Fields("batchtoprint").Value
							If Len(IIf(Not IsDBNull(p6.Fields("scheme").Value), p6.Fields("scheme").Value, "")) > 0 Then
								mschm = IIf(Not IsDBNull(p6.Fields("scheme").Value), p6.Fields("scheme").Value, 0)
							Else
								If p6.Fields("qtyfree").Value > 0 Then
									Mqty = Int(p6.Fields("qtybilled").Value)
									mqty4 = Int(p6.Fields("qtyfree").Value)
									If Mqty < mqty4 Then
										mqty2 = Mqty
									Else
										mqty2 = mqty4
									End If
									If Mqty Mod mqty4 = 0 Then
										Mqty = Mqty / mqty4
										mqty4 = 1
									End If
									par1 = Mqty
									par2 = mqty4
									k1 = 2
									Do While k1 <= mqty2
										If par1 Mod k1 = 0 And par2 Mod k1 = 0 Then
											par1 = par1 / k1
											par2 = par2 / k1
										Else
											k1 = k1 + 1
										End If
									Loop
									mschm = Str(LTrim(RTrim(CStr(par1)))) & "+" & Str(LTrim(RTrim(CStr(par2))))
								End If
							End If
						End If
					End If
					
					If slab1 = 1 And slab2 = 1 Then
						If p2.RecordCount > 0 Then
							.MSHFlexGrid1.set_TextMatrix(i, x, p2.Fields("scheme").Value)
						End If
						x = x + 1
						counter = counter + 1
					Else
						.MSHFlexGrid1.set_TextMatrix(i, x, mschm)
						x = x + 1
						counter = counter + 1
					End If
					
					jj1 = x
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(p1.Fields("discountper").Value, "########0.00"))
					x = x + 1
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(0, "########0.00"))
					x = x + 1
					If Not IsDBNull(mbatch1) Then
						
						ptr = InStr(mbatch1, "+")
						If ptr > 0 Then
							x = jj1
							ptr1 = CDbl(Mid(mbatch1, 1, ptr - 1))
							pts1 = CDbl(Mid(mbatch1, ptr + 1))
							dis1 = 0
							.MSHFlexGrid1.set_TextMatrix(i, x, Format(Val(ptr1), "########0.00##"))
							x = x + 1
							par3 = par3 + dis1
							dis2 = 0
							.MSHFlexGrid1.set_TextMatrix(i, x, Format(Val(pts1), "########0.00"))
							x = x + 1
							par4 = par4 + dis2
						End If
					End If
					mtol1 = 0
					
					pdt1 = "select sum(quantity+quantityfree) as pp " & "from prodstockopening " & "where (pno1=" & LTrim(RTrim(Str(mpno1))) & " and batchno='" & Replace(LTrim(RTrim(mbatchno)), "'", "''") & "')"
					p4 = Nothing
					p4 = New Recordset
					p4.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
					If Not IsDBNull(p4.Fields("pp").Value) Then
						mtol1 = p4.Fields("pp").Value
					End If
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1, "########0.00"))
					x = x + 1
					If rrr = "PURCHASE RATE" Then
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00"))
						pgno = pgno + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00")
						x = x + 1
					ElseIf rrr = "SALE RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0), "########0.00"))
						pgno = pgno + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0), "########0.00")
						x = x + 1
					ElseIf rrr = "TRADE RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("traderate").Value, "########0.00"))
						pgno = pgno + Format(mtol1 * p1.Fields("traderate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "INST RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("instrate").Value, "########0.00"))
						pgno = pgno + Format(mtol1 * p1.Fields("instrate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "NET RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("netrate").Value, "########0.00"))
						pgno = pgno + Format(mtol1 * p1.Fields("netrate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "MRP RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("mrp").Value, "########0.00"))
						pgno = pgno + Format(mtol1 * p1.Fields("mrp").Value, "########0.00")
						x = x + 1
					Else
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00"))
						pgno = pgno + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00")
						x = x + 1
					End If
					If Not IsNothing(p4) Then
						If p4.State = 1 Then p4.Close()
						p4 = Nothing
					End If
					
					mtol1 = 0
					
					pdt1 = "select sum(quantity) as pp " & "from stock " & "where (pno1=" & LTrim(RTrim(Str(mpno1))) & " and batchno='" & Replace(LTrim(RTrim(mbatchno)), "'", "''") & "')"
					p3 = Nothing
					p3 = New Recordset
					p3.Open(pdt1, mcn, CursorTypeEnum.adOpenStatic)
					If Not IsDBNull(p3.Fields("pp").Value) Then
						mtol1 = p3.Fields("pp").Value
					End If
					.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1, "########0.00"))
					x = x + 1
					If rrr = "PURCHASE RATE" Then
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00")
						x = x + 1
					ElseIf rrr = "SALE RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0), "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("salerate").Value), p1.Fields("salerate").Value, 0), "########0.00")
						x = x + 1
					ElseIf rrr = "TRADE RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("traderate").Value, "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * p1.Fields("traderate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "INST RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("instrate").Value, "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * p1.Fields("instrate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "NET RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("netrate").Value, "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * p1.Fields("netrate").Value, "########0.00")
						x = x + 1
					ElseIf rrr = "MRP RATE" Then 
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * p1.Fields("mrp").Value, "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * p1.Fields("mrp").Value, "########0.00")
						x = x + 1
					Else
						.MSHFlexGrid1.set_TextMatrix(i, x, Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00"))
						mcol1 = mcol1 + Format(mtol1 * IIf(Not IsDBNull(p1.Fields("purchaserate").Value), p1.Fields("purchaserate").Value, 0), "########0.00")
						x = x + 1
					End If
					If Not IsNothing(p3) Then
						If p3.State = 1 Then p3.Close()
						p3 = Nothing
					End If
					slno = slno + 1
					.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
					i = i + 1
				End If
				If stype = 1 Then
					mcomp = p1.Fields("comp").Value & CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				ElseIf stype = 2 Then 
					mcomp = p1.Fields("GROUPNAME").Value & CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				Else
					mcomp = CStr(p1.Fields("pname").Value) & CStr(p1.Fields("pno1").Value) & CStr(p1.Fields(r2).Value)
				End If
				p1.MoveNext()
			Loop
			If Not IsNothing(p2) Then
				If p2.State = 1 Then p2.Close()
				p2 = Nothing
			End If
			If Not IsNothing(p6) Then
				If p6.State = 1 Then p6.Close()
				p6 = Nothing
			End If
			If Not IsNothing(p5) Then
				If p5.State = 1 Then p5.Close()
				p5 = Nothing
			End If
			If Not IsNothing(p1) Then
				If p1.State = 1 Then p1.Close()
				p1 = Nothing
			End If
			If slno > 1 Then
				.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : " & Val(slno))
				.mshflexgrid1.row = i
				.mshflexgrid1.col = 2
				.mshflexgrid1.cellFontBold = True
				.MSHFlexGrid1.set_TextMatrix(i, 23, Format(pgno, "########0.00"))
				.mshflexgrid1.row = i
				.mshflexgrid1.col = 23
				.mshflexgrid1.cellFontBold = True
				.MSHFlexGrid1.set_TextMatrix(i, 25, Format(mcol1, "########0.00"))
				.mshflexgrid1.row = i
				.mshflexgrid1.col = 25
				.mshflexgrid1.cellFontBold = True
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				i = i + 1
			End If
			If stype <> 0 Then
				gotoflag = gotoflag + pgno
				gotoflag1 = gotoflag1 + mcol1
				pgno = 0
				mcol1 = 0
				slno = 0
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				i = i + 1
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 2
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 2, "GRAND TOTAL : ")
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 23
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 23, Format(gotoflag, "########0.00"))
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.Col = 25
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 25, Format(gotoflag1, "########0.00"))
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				i = i + 1
			End If
			pmsCloseProcess(ws)
			WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
		End With
		mcn.Close()
		p1 = Nothing
		p2 = Nothing
		p3 = Nothing
		p4 = Nothing
		p5 = Nothing
		p6 = Nothing
		p7 = Nothing
		p8 = Nothing
		GC.Collect()
	End Sub
End Class
