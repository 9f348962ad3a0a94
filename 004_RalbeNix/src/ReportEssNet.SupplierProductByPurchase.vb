' Fills a caller's flex grid with purchase lines for the chosen suppliers, companies and products
' within a receipt-date range. qtype selects purchases plus transfers-in (1), purchases only (2)
' or transfers-in only (3). The parameter table supplies the display prefixes for the two document
' types. Rows come sorted by supplier, product and date; each supplier opens with a yellow header,
' groups of more than one line close with a bold amount total, and a grand total of amounts ends
' the grid. A progress dialog opened on the first record is polled on later records and can end
' the run early; a finished run is written to the user log.
Imports ADODB
Imports RalbeNix.SK_ModGlobal

Partial Public Class ReportEssNet
	''' <summary>
	''' P_TCOM, P_TCOM1 and P_TPROD1 are pasted into IN (...) lists for supplier codes, product
	''' company codes and product numbers. p_Dt1 and p_Dt2 become # date literals compared with
	''' SDATE. cdt1 and cdt2 only appear in captions. The form is shown whatever letterformat holds.
	''' </summary>
	Public Sub SupplierProductByPurchase(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal P_TPROD1 As Object, ByVal qtype As Integer, ByVal P_TCOM1 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' On Error Resume Next
		Dim tmrS As New clsPmsErrorLog
		' The connection opens without an error check, and the error trap above is commented out,
		' so ADO or grid failures raise to the caller.
		Dim cn As New ADODB.Connection
		cn.Open(constring)
		Dim qry As String
		Dim purstring As String
		Dim tinstring As String
		Dim srno As Integer
		Dim i As Integer
		Dim spos As Integer
		Dim process_status As Integer
		Dim pr_Details As String
		Dim pr_step As String
		Dim mpamt As Double
		Dim gpamt As Double
		Dim xi, xj As Long

		Dim rsIn As New ADODB.Recordset
		Dim rs1 As New ADODB.Recordset
		Dim myform1 As Object = myform
		myform1.Show()
		myform1.text = "Purchase Report Product, Supplier Product By Purchase"
		If cdt1 = h_cdt1 Then
			myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
			myform.Label3.text = " Supplier Product By Purchase, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		Else
			myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
			myform.Label3.text = " Supplier Product By Purchase, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		End If
		i = 0
		gpamt = 0
		mpamt = 0
		' spos is the index of the last row written. Each supplier group starts two rows further
		' on, so the first header lands on row 2 and row 1 stays blank.
		myform.MSHFlexGrid1.Rows = 4
		myform.MSHFlexGrid1.set_Cols(17)
		myform.MSHFlexGrid1.Fixedrows = 1
		myform.MSHFlexGrid1.set_TextMatrix(0, 0, "REC NO")
		myform.MSHFlexGrid1.set_TextMatrix(0, 1, "REC DATE")
		myform.MSHFlexGrid1.set_TextMatrix(0, 2, "INV NO")
		myform.MSHFlexGrid1.set_TextMatrix(0, 3, "INV DATE")
		myform.MSHFlexGrid1.set_TextMatrix(0, 4, "SUPPLIER / PRODUCT")
		myform.MSHFlexGrid1.set_TextMatrix(0, 5, "BATCH")
		myform.MSHFlexGrid1.set_TextMatrix(0, 6, "QTY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 7, "FREE")
		myform.MSHFlexGrid1.set_TextMatrix(0, 8, "RATE")
		myform.MSHFlexGrid1.set_TextMatrix(0, 9, "AMT")
		myform.MSHFlexGrid1.set_TextMatrix(0, 10, "DISC %")
		myform.MSHFlexGrid1.set_TextMatrix(0, 11, "TAX PLAN")
		myform.MSHFlexGrid1.set_TextMatrix(0, 12, "WEIGHT")
		myform.MSHFlexGrid1.set_TextMatrix(0, 13, "HSN")
		myform.MSHFlexGrid1.set_TextMatrix(0, 14, "PRODUCT TYPE")
		myform.MSHFlexGrid1.set_TextMatrix(0, 15, "PRODUCT CATEGORY")
		myform.MSHFlexGrid1.set_TextMatrix(0, 16, "ITC")


		myform.MSHFlexGrid1.set_ColWidth(0, 1000)
		myform.MSHFlexGrid1.set_ColAlignment(0, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
		myform.MSHFlexGrid1.set_ColWidth(1, 1100)
		myform.MSHFlexGrid1.set_ColAlignment(1, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
		myform.MSHFlexGrid1.set_ColWidth(2, 900)
		myform.MSHFlexGrid1.set_ColAlignment(2, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
		myform.MSHFlexGrid1.set_ColWidth(3, 1100)
		myform.MSHFlexGrid1.set_ColAlignment(3, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
		myform.MSHFlexGrid1.set_ColWidth(4, 3000)
		myform.MSHFlexGrid1.set_ColAlignment(4, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
		myform.MSHFlexGrid1.set_ColWidth(5, 1200)
		myform.MSHFlexGrid1.set_ColAlignment(5, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
		myform.MSHFlexGrid1.set_ColWidth(6, 1000)
		myform.MSHFlexGrid1.set_ColAlignment(6, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
		myform.MSHFlexGrid1.set_ColWidth(7, 1000)
		myform.MSHFlexGrid1.set_ColAlignment(7, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
		myform.MSHFlexGrid1.set_ColWidth(8, 1200)
		myform.MSHFlexGrid1.set_ColAlignment(8, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
		myform.MSHFlexGrid1.set_ColWidth(9, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(9, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
		myform.MSHFlexGrid1.set_ColWidth(10, 1200)
		myform.MSHFlexGrid1.set_ColAlignment(10, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
		myform.MSHFlexGrid1.set_ColWidth(11, 1300)
		myform.MSHFlexGrid1.set_ColAlignment(11, 1)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
		myform.MSHFlexGrid1.set_ColWidth(12, 1500)
		myform.MSHFlexGrid1.set_ColAlignment(12, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
		' With 17 columns, Cols - 4 through Cols - 1 are columns 13 to 16: HSN, product type,
		' category and ITC.
		myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 4, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols() - 4, 1)
		myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 4, 1100)
		myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 3, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols() - 3, 1)
		myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 3, 1600)
		myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 2, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols() - 2, 1)
		myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 2, 2100)
		myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 1, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols() - 1, 1)
		myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 1, 1000)
		purstring = ""
		tinstring = ""
		' purstring and tinstring default to "PUR" and "TIN" when the parameter fields are null.
		qry = "SELECT * FROM PARAMETER"
		rsIn = Nothing
		rsIn = New Recordset
		rsIn.Open(qry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
		If Not IsDBNull(rsIn("purchasereportword").Value) Then
			purstring = rsIn("purchasereportword").Value
		Else
			purstring = "PUR"
		End If
		If Not IsDBNull(rsIn("tinreportword").Value) Then
			tinstring = rsIn("tinreportword").Value
		Else
			tinstring = "TIN"
		End If
		If Not IsNothing(rsIn) Then
			If rsIn.State = 1 Then
				rsIn.Close()
			End If
			rsIn = Nothing
		End If
		spos = 0
		If qtype = 1 Then
			' QtyWt is billed plus free quantity times product weight. For example, 10 billed, 2
			' free and weight 0.5 give 6.00. The trailing ORDER BY sorts the whole union by the
			' COMP alias, then product, then sdate; UNION also drops rows that are identical in
			' every column.
			qry = "select PRODUCT.PNAME AS PRODUCT,PURCHASE.INVNO,PURCHASE.invdate,PURCHASE.[sdate],PARTY.PNAME AS [COMP],party.city AS CITY, purchasedetail.[type] AS [TYPE],purchasedetail.sno,purchasedetail.pno1,batchno,qtybilled,qtyfree,purchasedetail.purchaserate,purchasedetail.total,discountper,taxper, ((purchasedetail.qtybilled+purchasedetail.qtyfree)*product.[weight]) as QtyWt,product.prodpack,product.producttype,product.gstProdCategory,product.ITC from (((purchasedetail left join product on purchasedetail.pno1=product.pno1)LEFT JOIN purchase ON PURCHASE.sno=purchasedetail.SNO)LEFT JOIN party ON PURCHASE.pcode=party.pcode) WHERE PURCHASE.PCODE IN(" & P_TCOM & ") AND product.company IN(" & P_TCOM1 & ") AND product.pno1 IN(" & P_TPROD1 & ")AND PURCHASE.SDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#"
			qry = qry & " UNION select PRODUCT.PNAME AS PRODUCT,TRANSFERIN.INVNO,TRANSFERIN.invdate,TRANSFERIN.[sdate],PARTY.PNAME AS [COMP],party.city AS CITY, TRANSFERINdetail.[type] AS [TYPE],TRANSFERINdetail.sno,TRANSFERINdetail.pno1,batchno,qtybilled,qtyfree,TRANSFERINdetail.PURCHASERATE,TRANSFERINdetail.total,discountper,taxper, ((TRANSFERINdetail.qtybilled+TRANSFERINdetail.qtyfree)*product.[weight]) as QtyWt,product.prodpack,product.producttype,product.gstProdCategory,product.ITC from (((TRANSFERINdetail left join product on TRANSFERINdetail.pno1=product.pno1)LEFT JOIN TRANSFERIN ON TRANSFERIN.sno=TRANSFERINdetail.SNO)LEFT JOIN party ON TRANSFERIN.pcode=party.pcode) WHERE TRANSFERIN.PCODE IN(" & P_TCOM & ") AND product.company IN(" & P_TCOM1 & ") AND product.pno1 IN(" & P_TPROD1 & ")AND TRANSFERIN.SDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY [COMP],PRODUCT,SDATE"
		Else
			If qtype = 2 Then
				' Purchases only, ordered by supplier name, product name and receipt date,
				' matching the grouping below.
				qry = "select PRODUCT.PNAME AS PRODUCT,PURCHASE.INVNO,PURCHASE.invdate,PURCHASE.[sdate],PARTY.PNAME AS [COMP],party.city AS CITY, purchasedetail.[type] AS [TYPE],purchasedetail.sno,purchasedetail.pno1,batchno,qtybilled,qtyfree,purchasedetail.purchaserate,purchasedetail.[total],discountper,[taxper], ((purchasedetail.qtybilled+purchasedetail.qtyfree)*product.[weight]) as QtyWt,product.prodpack,product.producttype,product.gstProdCategory,product.ITC from (((purchasedetail left join product on purchasedetail.pno1=product.pno1)LEFT JOIN purchase ON PURCHASE.sno=purchasedetail.SNO)LEFT JOIN party ON PURCHASE.pcode=party.pcode)WHERE PURCHASE.PCODE IN(" & P_TCOM & ") AND product.company IN(" & P_TCOM1 & ") AND product.pno1 IN(" & P_TPROD1 & ")AND PURCHASE.SDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY PARTY.PNAME,PRODUCT.PNAME,SDATE"
			Else
				If qtype = 3 Then
					' Transfers-in only, built from the same column list so the row-writing code
					' reads the same fields.
					qry = "select PRODUCT.PNAME AS PRODUCT,TRANSFERIN.INVNO,TRANSFERIN.invdate,TRANSFERIN.[sdatE],PARTY.PNAME AS [COMP],party.city AS CITY, TRANSFERINdetail.[type] AS [TYPE],TRANSFERINdetail.sno,TRANSFERINdetail.pno1,batchno,qtybilled,qtyfree,TRANSFERINdetail.PURCHASERATE,TRANSFERINdetail.total,discountper,taxper, ((TRANSFERINdetail.qtybilled+TRANSFERINdetail.qtyfree)*product.[weight]) as QtyWt,product.prodpack,product.producttype,product.gstProdCategory,product.ITC from (((TRANSFERINdetail left join product on TRANSFERINdetail.pno1=product.pno1)LEFT JOIN TRANSFERIN ON TRANSFERIN.sno=TRANSFERINdetail.SNO)LEFT JOIN party ON TRANSFERIN.pcode=party.pcode)WHERE TRANSFERIN.PCODE IN(" & P_TCOM & ") AND product.company IN(" & P_TCOM1 & ") AND product.pno1 IN(" & P_TPROD1 & ")AND TRANSFERIN.SDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  ORDER BY PARTY.PNAME,PRODUCT.PNAME,SDATE"
				End If
			End If
		End If

		rs1 = Nothing
		rs1 = New Recordset
		rs1.Open(qry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
		If rs1.RecordCount > 0 Then rs1.MoveFirst()
		mpamt = 0
		Dim ACOM As String = ""
		Dim BCOM As String = ""
		xi = rs1.RecordCount
		Do While rs1.EOF = False
			' The first record opens the progress dialog; on later records a True from
			' pmsProcessStatus closes the recordset and connection and exits without totals or a
			' log entry.
			srno = rs1.AbsolutePosition
			xj = srno
			pr_step = "Purchase Report Product, Supplier Product By Purchase From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			If Val(xj) = 1 Then
				process_status = pmsSetProcess("Please Wait !!! Preparing Report.....", pr_step)
			Else
				If pmsProcessStatus(process_status, "") Then
					rs1.Close()
					cn.Close()
					Exit Sub
				End If
			End If
			pr_Details = "Gathering Information....."
			' Supplier breaks use an exact, case-sensitive string compare. BCOM starts empty, so
			' the first row always opens a header.
			ACOM = rs1.Fields("COMP").Value
			If ACOM <> BCOM Then
				' i counts the lines of the group being closed; a TOTAL row is written only when
				' it exceeds 1. The first break has i = 0 and so writes nothing.
				If i > 1 Then
					spos = spos + 1
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					myform.mshflexgrid1.row = spos
					myform.mshflexgrid1.col = 4
					myform.mshflexgrid1.cellfontbold = True
					myform.MSHFlexGrid1.set_TextMatrix(spos, 4, "TOTAL : ")
					myform.mshflexgrid1.row = spos
					myform.mshflexgrid1.col = 9
					myform.mshflexgrid1.cellfontbold = True
					myform.MSHFlexGrid1.set_TextMatrix(spos, 9, Format(mpamt, "########0.00"))
				End If
				' The group amount is added to the grand total before it is reset, even when no
				' TOTAL row was shown.
				gpamt = gpamt + mpamt
				mpamt = 0
				i = 0
				' Two rows are added so that a blank line separates groups. The header shows the
				' supplier followed by ", city" when a non-blank city is present.
				myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
				spos = spos + 2
				myform.MSHFlexGrid1.Row = spos
				myform.MSHFlexGrid1.col = 4
				myform.MSHFlexGrid1.CellBackColor = Color.Yellow
				If Not IsDBNull(rs1.Fields("city").Value) Then
					If Len(LTrim(RTrim(rs1.Fields("city").Value))) > 0 Then
						myform.MSHFlexGrid1.set_TextMatrix(spos, 4, rs1.Fields("COMP").Value + ", " + rs1.Fields("city").Value)
					Else
						myform.MSHFlexGrid1.set_TextMatrix(spos, 4, rs1.Fields("COMP").Value)
					End If
				Else
					myform.MSHFlexGrid1.set_TextMatrix(spos, 4, rs1.Fields("COMP").Value)
				End If
			End If
			BCOM = rs1.Fields("COMP").Value
			spos = spos + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			' The receipt number prefix depends on type: "TIN" uses tinstring, while "PUR" and any
			' other value use purstring. For example, a TIN line with sno 45 and the default word
			' shows "TIN-45".
			If rs1.Fields("type").Value = "PUR" Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 0, purstring & "-" & LTrim(RTrim(rs1.Fields("sno").Value)))
			Else
				If rs1.Fields("type").Value = "TIN" Then
					myform.MSHFlexGrid1.set_TextMatrix(spos, 0, tinstring & "-" & LTrim(RTrim(rs1.Fields("sno").Value)))
				Else
					myform.MSHFlexGrid1.set_TextMatrix(spos, 0, purstring & "-" & LTrim(RTrim(rs1.Fields("sno").Value)))
				End If
			End If
			myform.MSHFlexGrid1.set_TextMatrix(spos, 1, Format(rs1.Fields("sdate").Value, "dd/MM/yy"))
			myform.MSHFlexGrid1.set_TextMatrix(spos, 2, rs1.Fields("invno").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 3, Format(rs1.Fields("invdate").Value, "dd/MM/yy"))
			myform.MSHFlexGrid1.set_TextMatrix(spos, 4, rs1.Fields("PRODUCT").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 5, rs1.Fields("batchno").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 6, rs1.Fields("qtybilled").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 7, rs1.Fields("qtyfree").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 8, Format(rs1.Fields("purchaserate").Value, "########0.00"))
			myform.MSHFlexGrid1.set_TextMatrix(spos, 9, Format(rs1.Fields("total").Value, "########0.00"))
			' The group amount sums the raw total field, not the formatted text shown in column 9.
			mpamt = mpamt + rs1.Fields("total").Value
			myform.MSHFlexGrid1.set_TextMatrix(spos, 10, Format(rs1.Fields("Discountper").Value, "########0.00"))
			myform.MSHFlexGrid1.set_TextMatrix(spos, 11, rs1.Fields("taxper").Value)
			myform.MSHFlexGrid1.set_TextMatrix(spos, 12, Format(rs1.Fields("QtyWt").Value, "#######0.00"))
			' Product type G shows Goods and S shows Service. A null type also shows Goods, and
			' any other value leaves the cell blank.
			If Not IsDBNull(rs1.Fields("producttype").Value) Then
				If UCase(rs1.Fields("producttype").Value) = "G" Then
					myform.MSHFlexGrid1.set_TextMatrix(spos, 14, "Goods")
				Else
					If UCase(rs1.Fields("producttype").Value) = "S" Then
						myform.MSHFlexGrid1.set_TextMatrix(spos, 14, "Service")
					End If
				End If
			Else
				myform.MSHFlexGrid1.set_TextMatrix(spos, 14, "Goods")
			End If

			' Appending "" lets Val turn a null category into 0, which shows as "Gst Applicable"
			' like 1. Values 2 to 5 map to their own labels; anything else leaves the cell blank.
			If Val(rs1.Fields("gstProdCategory").Value & "") = 0 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Gst Applicable")
			ElseIf Val(rs1.Fields("gstProdCategory").Value & "") = 1 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Gst Applicable")
			ElseIf Val(rs1.Fields("gstProdCategory").Value & "") = 2 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Nil Rated")
			ElseIf Val(rs1.Fields("gstProdCategory").Value & "") = 3 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Exempted")
			ElseIf Val(rs1.Fields("gstProdCategory").Value & "") = 4 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Non Gst")
			ElseIf Val(rs1.Fields("gstProdCategory").Value & "") = 5 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 15, "Zero Rated")
			End If
			' ITC 1 shows True and 2 shows False; null or any other value leaves the cell blank.
			If Val(rs1.Fields("ITC").Value) = 1 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 16, "True")
			ElseIf Val(rs1.Fields("ITC").Value) = 2 Then
				myform.MSHFlexGrid1.set_TextMatrix(spos, 16, "False")
			End If
			' The HSN column is filled from the product's prodpack field.
			myform.MSHFlexGrid1.set_TextMatrix(spos, 13, rs1.Fields("PRODPACK").Value & "")
			i = i + 1
			rs1.MoveNext()
		Loop
		' The last group is closed here, because the loop only closes a group when the next
		' supplier begins.
		If i > 1 Then
			spos = spos + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			myform.mshflexgrid1.row = spos
			myform.mshflexgrid1.col = 4
			myform.mshflexgrid1.cellfontbold = True
			myform.MSHFlexGrid1.set_TextMatrix(spos, 4, "TOTAL : ")
			myform.mshflexgrid1.row = spos
			myform.mshflexgrid1.col = 9
			myform.mshflexgrid1.cellfontbold = True
			myform.MSHFlexGrid1.set_TextMatrix(spos, 9, Format(mpamt, "########0.00"))
		End If
		' The grand total row appears only when the summed amount exceeds 1, so an empty report,
		' or one totalling 1.00 or less, shows no grand total.
		spos = spos + 1
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		gpamt = gpamt + mpamt
		mpamt = 0
		If gpamt > 1 Then
			spos = spos + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			myform.MSHFlexGrid1.Row = spos
			myform.MSHFlexGrid1.col = 4
			myform.MSHFlexGrid1.CellBackColor = Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(spos, 4, "GRAND TOTAL : ")
			myform.MSHFlexGrid1.Row = spos
			myform.MSHFlexGrid1.col = 9
			myform.MSHFlexGrid1.CellBackColor = Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(spos, 9, Format(gpamt, "########0.00"))
		End If
		' Throughout, Rows is kept at spos + 4, leaving three spare rows. Removing two leaves one
		' blank row after the last written line. After this, spos no longer points at a written
		' row.
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows - 2
		spos = spos - 2
		Call pmsCloseProcess(process_status)
		' The log entry records the form caption and the first 200 characters of the heading.
		WriteUserlog(myform1.Text, Mid(myform1.Label3.Text, 1, 200), constring, LoginOperator)
		If cn.State = 1 Then
			cn.Close()
		End If
		If Not IsNothing(rs1) Then
			If rs1.State = 1 Then
				rs1.Close()
			End If
			rs1 = Nothing
		End If
		myform1 = Nothing
		If cn.State = 1 Then cn.Close()
		rs1 = Nothing
		rsIn = Nothing
		System.GC.Collect()
	End Sub
End Class
