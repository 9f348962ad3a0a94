Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.String
Imports System.Math
Partial Public Class ReportEssNet

	Public Sub SK_MonthlyCompanyReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As String, ByVal P_TPROD1 As String, ByVal P_RTYPE As Integer, ByVal M_NO As Object, ByVal k As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		On Error Resume Next
		Dim i As Object
		Dim i1 As Object
		Dim clsh As New clsPmsErrorLog

		Dim TCON_1 As New ADODB.Connection
		TCON_1.Open(constring)
		If Err.Number <> 0 Then GoTo ErrHandler

		Dim p_Frmdate As String
		Dim p_TODate As String
		Dim p_Header1 As String
		Dim p_tname As String
		Dim sqlstr1 As String
		Dim sqlstr2 As String
		Dim p_Unit As String
		Dim p_Where As String
		Dim p_Where2 As String
		Dim rec_tag As String

		Dim p_proctype As Integer
		Dim t As Integer
		Dim X As Integer
		Dim u As Integer
		Dim n As Integer
		Dim Y As Long
		Dim str_where As String
		Dim tot As Double
		Dim vb_Qty As Double
		Dim vb_Amt As Double
		Dim vb_Qty1 As Double
		Dim vb_Amt1 As Double
		Dim TQty As Double
		Dim TAmt As Double
		Dim j As Integer
		Dim record As Integer
		Dim vb_g_tot As Double
		Dim m As Long
		Dim str1 As String
		Dim p_filter As String
		Dim str2 As String
		Dim v As Integer
		Dim z As Object
		Dim n_tot As Integer
		Dim N_gtot As Integer
		Dim dblval As Double
		Dim dblval1 As Double
		Dim M_P_NO() As Object
		Dim M_Qty_Tot() As Object
		Dim M_AMT_Tot() As Object
		Dim M_qty_g_tot() As Object
		Dim M_amt_g_tot() As Object
		Dim RSTEMP As New ADODB.Recordset
		Dim RSTEMP1 As New ADODB.Recordset
		Dim RSTEMP1A As New ADODB.Recordset

		If h_cdt1 = cdt1 Then
			myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
			myform.Label3.Text = "Company Wise [Monthly] Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		Else
			myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
			myform.Label3.Text = "Company Wise [Monthly] Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		End If

		myform.Text = "|| Comparative Analysis, Company Wise [Monthly] Report ||"
		With myform
			p_Frmdate = Format(cdt1, "dd/MM/yyyy")
			p_TODate = Format(cdt2, "dd/MM/yyyy")

			If letterformat = 0 Then
				myform.Show()
			Else
				myform.Hide()
			End If

			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.set_Cols(1)
			.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY / PRODUCT NAME")
			.MSHFlexGrid1.set_ColWidth(0, 3000)
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

			n = 0
			str2 = P_TCOM

			'****** MAKING COLOMN HEADER *************

			ReDim M_P_NO(k)
			ReDim M_Qty_Tot(k)
			ReDim M_AMT_Tot(k)
			ReDim M_qty_g_tot(k)
			ReDim M_amt_g_tot(k)

			For i = 0 To k
				M_P_NO(n) = VB.Replace(M_NO(i), "'", "''")
				n = n + 1
				t = .MSHFlexGrid1.get_Cols()
				.MSHFlexGrid1.set_Cols(t + 2)
				.MSHFlexGrid1.set_ColWidth(t, 1200)
				.MSHFlexGrid1.set_ColAlignment(t, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(t, 7)
				.MSHFlexGrid1.set_TextMatrix(0, t, UCase(M_NO(i)) & " (Q)")
				.MSHFlexGrid1.set_ColWidth(t + 1, 1500)
				.MSHFlexGrid1.set_ColAlignment(t + 1, 7)
				.MSHFlexGrid1.set_ColAlignmentFixed(t + 1, 7)
				.MSHFlexGrid1.set_TextMatrix(0, t + 1, "AMT")

			Next i

			t = .MSHFlexGrid1.get_Cols()
			.MSHFlexGrid1.set_Cols(t + 2)
			.MSHFlexGrid1.set_ColWidth(t, 1200)
			.MSHFlexGrid1.set_ColAlignment(t, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(t, 7)
			.MSHFlexGrid1.set_TextMatrix(0, t, "TOTAL(Q)")

			.MSHFlexGrid1.set_ColWidth(t + 1, 1500)
			.MSHFlexGrid1.set_ColAlignment(t + 1, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(t + 1, 7)
			.MSHFlexGrid1.set_TextMatrix(0, t + 1, "TOTAL(AMT)")

			u = 0
			str1 = "SELECT PARTY.* FROM PARTY WHERE PARTY.PCODE IN (" & P_TPROD1 & ") order by pname"
			RSTEMP1A = Nothing
			RSTEMP1A = New ADODB.Recordset
			Err.Clear()
			RSTEMP1A.Open(str1, TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			If Err.Number <> 0 Then GoTo ErrHandler
			m = RSTEMP1A.RecordCount
			For i1 = 0 To RSTEMP1A.RecordCount - 1
				j = RSTEMP1A.AbsolutePosition
				Y = j
				p_Header1 = "Company Wise Monthly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
				If Val(Y) = 1 Then
					record = pmsSetProcess("Please Wait !!! Preparing Report.....", p_Header1)
				Else
					If pmsProcessStatus(record, "") = True Then
						GoTo ExitReport
					End If
				End If
				p_tname = "Gathering Information....."

				X = 0
				For i = LBound(M_Qty_Tot) To UBound(M_Qty_Tot)
					M_Qty_Tot(i) = 0
					M_AMT_Tot(i) = 0
				Next i

				vb_g_tot = RSTEMP1A.Fields("Pcode").Value

				If P_RTYPE = 1 Then
					sqlstr1 = "Select Distinct Product.Pname As Product ,Product.Groupname As Grp, Product.Pno1 As Pno1 From Sale INNER JOIN (Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) On Sale.Invno = Saledetail.Invno Where Format(Sale.Invdate,'MMM YY') In (" & str2 & ") And Val(Product.Company) = '" & vb_g_tot & "' Order By Product.Pname"
				ElseIf P_RTYPE = 2 Then
					sqlstr1 = "Select Distinct Product.Pname As Product ,Product.Groupname As Grp, Product.Pno1 As Pno1 From Transferout INNER JOIN (Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM YY') In (" & str2 & ") And Val(Product.Company) = '" & vb_g_tot & "' Order By Product.Pname"
				ElseIf P_RTYPE = 3 Then
					sqlstr1 = "Select Distinct Product.Pname As Product ,Product.Groupname As Grp, Product.Pno1 As Pno1 From Sale INNER JOIN (Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) On Sale.Invno = Saledetail.Invno Where Format(Sale.Invdate,'MMM YY') In (" & str2 & ") And Val(Product.Company) = '" & vb_g_tot & "'"
					sqlstr2 = "Select Distinct Product.Pname As Product ,Product.Groupname As Grp, Product.Pno1 As Pno1 From Transferout INNER JOIN (Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM YY') In (" & str2 & ") And Val(Product.Company) = '" & vb_g_tot & "'"
					sqlstr1 = sqlstr1 & " UNION " & sqlstr2 & " Order By Product"
				End If

				RSTEMP = Nothing
				RSTEMP = New ADODB.Recordset
				Err.Clear()
				RSTEMP.Open(sqlstr1, TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
				If Err.Number <> 0 Then GoTo ErrHandler
				n_tot = RSTEMP.RecordCount
				If n_tot > 0 Then
					N_gtot = N_gtot + 1
					v = .MSHFlexGrid1.Rows
					.MSHFlexGrid1.Rows = v + 1
					.MSHFlexGrid1.set_TextMatrix(v, 0, RSTEMP1A.Fields("PNAME").Value)
					.MSHFlexGrid1.Row = v
					.MSHFlexGrid1.Col = 0
					.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
					While RSTEMP.EOF = False
						rec_tag = VB.Replace(RSTEMP.Fields("Pno1").Value, "'", "''")
						v = .MSHFlexGrid1.Rows
						.MSHFlexGrid1.Rows = v + 1
						.MSHFlexGrid1.set_TextMatrix(v, 0, RSTEMP.Fields("Product").Value)

						n = 1
						TQty = 0
						TAmt = 0
						For i = LBound(M_P_NO) To UBound(M_P_NO)
							vb_Qty = 0
							vb_Amt = 0
							dblval = 0
							dblval1 = 0
							vb_Qty1 = 0
							vb_Amt1 = 0
							Err.Clear()

							If P_RTYPE = 1 Then
								str1 = "Select Sum(Saledetail.Quantity) As Qty, Sum(Saledetail.Quantity * Saledetail.rate) As Amt From Saledetail INNER JOIN Sale On Saledetail.Invno = Sale.Invno Where Val(Saledetail.Pno1) = '" & rec_tag & "' And Format(Sale.Invdate,'MMM YY') = '" & M_P_NO(i) & "'"
								RSTEMP1 = New ADODB.Recordset
								RSTEMP1.Open(str1, TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
								If (RSTEMP1.Fields("Qty").Value).ToString <> "" Then
									vb_Qty = RSTEMP1.Fields("Qty").Value
								Else
									vb_Qty = 0
								End If

								If (RSTEMP1.Fields("Amt").Value).ToString <> "" Then
									vb_Amt = RSTEMP1.Fields("Amt").Value
								Else
									vb_Amt = 0
								End If
								If IsNothing(RSTEMP1) <> True Then
									If RSTEMP1.State = 1 Then RSTEMP1.Close()
									RSTEMP1 = Nothing
								End If

							ElseIf P_RTYPE = 2 Then
								RSTEMP1 = Nothing
								RSTEMP1 = New ADODB.Recordset
								RSTEMP1.Open("Select Sum(Transferoutdetail.Quantity) As Qty, Sum(Transferoutdetail.Quantity * Transferoutdetail.rate) As Amt From Transferoutdetail INNER JOIN Transferout On Transferoutdetail.Invno = Transferout.Invno Where Val(Transferoutdetail.Pno1) = '" & rec_tag & "' And Format(Transferout.Invdate,'MMM YY') = '" & M_P_NO(i) & "'", TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
								If (RSTEMP1.Fields("Qty").Value).ToString <> "" Then
									vb_Qty = RSTEMP1.Fields("Qty").Value
								Else
									vb_Qty = 0
								End If

								If (RSTEMP1.Fields("Amt").Value).ToString <> "" Then
									vb_Amt = RSTEMP1.Fields("Amt").Value
								Else
									vb_Amt = 0
								End If
								If IsNothing(RSTEMP1) <> True Then
									If RSTEMP1.State = 1 Then RSTEMP1.Close()
									RSTEMP1 = Nothing
								End If

							ElseIf P_RTYPE = 3 Then
								RSTEMP1 = Nothing
								RSTEMP1 = New ADODB.Recordset
								RSTEMP1.Open("Select Sum(Saledetail.Quantity) As Qty, Sum(Saledetail.Quantity * Saledetail.rate) As Amt From Saledetail INNER JOIN Sale On Saledetail.Invno = Sale.Invno Where Val(Saledetail.Pno1) = '" & rec_tag & "' And Format(Sale.Invdate,'MMM YY') = '" & M_P_NO(i) & "'", TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
								If (RSTEMP1.Fields("Qty").Value).ToString <> "" Then
									dblval = RSTEMP1.Fields("Qty").Value
								Else
									dblval = 0
								End If

								If (RSTEMP1.Fields("Amt").Value).ToString <> "" Then
									dblval1 = RSTEMP1.Fields("Amt").Value
								Else
									dblval1 = 0
								End If
								If IsNothing(RSTEMP1) <> True Then
									If RSTEMP1.State = 1 Then RSTEMP1.Close()
									RSTEMP1 = Nothing
								End If
								RSTEMP1 = Nothing
								RSTEMP1 = New ADODB.Recordset
								RSTEMP1.Open("Select Sum(Transferoutdetail.Quantity) As Qty, Sum(Transferoutdetail.Quantity * Transferoutdetail.rate) As Amt From Transferoutdetail INNER JOIN Transferout On Transferoutdetail.Invno = Transferout.Invno Where Val(Transferoutdetail.Pno1) = '" & rec_tag & "' And Format(Transferout.Invdate,'MMM YY') = '" & M_P_NO(i) & "'", TCON_1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
								If (RSTEMP1.Fields("Qty").Value).ToString <> "" Then
									vb_Qty1 = RSTEMP1.Fields("Qty").Value
								Else
									vb_Qty1 = 0
								End If

								If (RSTEMP1.Fields("Amt").Value).ToString <> "" Then
									vb_Amt1 = RSTEMP1.Fields("Amt").Value
								Else
									vb_Amt1 = 0
								End If
								If IsNothing(RSTEMP1) <> True Then
									If RSTEMP1.State = 1 Then RSTEMP1.Close()
									RSTEMP1 = Nothing
								End If
								vb_Qty = Val(dblval) + Val(vb_Qty1)
								vb_Amt = Val(dblval1) + Val(vb_Amt1)
							End If
							If Err.Number <> 0 Then GoTo ErrHandler

							.MSHFlexGrid1.set_TextMatrix(v, n, Val(vb_Qty))
							TQty = Val(TQty) + Val(vb_Qty)
							M_qty_g_tot(i) = Val(M_qty_g_tot(i)) + (Val(vb_Qty))
							M_Qty_Tot(i) = Val(M_Qty_Tot(i)) + Val(vb_Qty)

							.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(vb_Amt), "########0.00"))
							TAmt = Val(TAmt) + Val(vb_Amt)
							M_amt_g_tot(i) = Val(M_amt_g_tot(i)) + Val(vb_Amt)
							M_AMT_Tot(i) = Val(M_AMT_Tot(i)) + Val(vb_Amt)
							n = n + 2
						Next i
						.MSHFlexGrid1.set_TextMatrix(v, n, TQty)
						.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(TAmt), "########0.00"))

						X = X + 1
						RSTEMP.MoveNext()
					End While

					If X > 1 Then
						v = .MSHFlexGrid1.Rows
						.MSHFlexGrid1.Rows = v + 1
						.MSHFlexGrid1.row = v
						.MSHFlexGrid1.col = 0
						.MSHFlexGrid1.cellfontbold = True
						.MSHFlexGrid1.set_TextMatrix(v, 0, "COMPANY TOTAL : ")
						n = 1
						TQty = 0
						TAmt = 0
						For i = LBound(M_P_NO) To UBound(M_P_NO)
							.MSHFlexGrid1.row = v
							.MSHFlexGrid1.col = n
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(v, n, M_Qty_Tot(i))
							TQty = Val(TQty) + Val(M_Qty_Tot(i))
							.MSHFlexGrid1.row = v
							.MSHFlexGrid1.col = n + 1
							.MSHFlexGrid1.cellfontbold = True
							.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(M_AMT_Tot(i)), "########0.00"))
							TAmt = Val(TAmt) + Val(M_AMT_Tot(i))
							n = n + 2
						Next i
						.MSHFlexGrid1.row = v
						.MSHFlexGrid1.col = n
						.MSHFlexGrid1.cellfontbold = True
						.MSHFlexGrid1.set_TextMatrix(v, n, TQty)
						.MSHFlexGrid1.row = v
						.MSHFlexGrid1.col = n + 1
						.MSHFlexGrid1.cellfontbold = True
						.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(TAmt), "########0.00"))
					End If

					If X > 0 Then
						v = .MSHFlexGrid1.Rows
						.MSHFlexGrid1.Rows = v + 1
					End If
				End If

				If IsNothing(RSTEMP) <> True Then
					If RSTEMP.State = 1 Then RSTEMP.Close()
					RSTEMP = Nothing
				End If

				RSTEMP1A.MoveNext()
			Next i1
			If N_gtot > 1 Then
				v = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = v + 1
				.MSHFlexGrid1.row = v
				.MSHFlexGrid1.col = 0
				.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(v, 0, "GRAND TOTAL : ")
				n = 1
				TQty = 0
				TAmt = 0
				For i = LBound(M_P_NO) To UBound(M_P_NO)
					.MSHFlexGrid1.row = v
					.MSHFlexGrid1.col = n
					.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
					.MSHFlexGrid1.set_TextMatrix(v, n, M_qty_g_tot(i))
					TQty = Val(TQty) + Val(M_qty_g_tot(i))
					.MSHFlexGrid1.row = v
					.MSHFlexGrid1.col = n + 1
					.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
					.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(M_amt_g_tot(i)), "########0.00"))
					TAmt = Val(TAmt) + Val(M_amt_g_tot(i))
					n = n + 2
				Next i
				.MSHFlexGrid1.row = v
				.MSHFlexGrid1.col = n
				.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(v, n, TQty)

				.MSHFlexGrid1.row = v
				.MSHFlexGrid1.col = n + 1
				.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(v, n + 1, Format(Val(TAmt), "########0.00"))

			End If

			If IsNothing(RSTEMP1A) <> True Then
				If RSTEMP1A.State = 1 Then RSTEMP1A.Close()
				RSTEMP1A = Nothing
			End If

			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
			.MSHFlexGrid1.FixedRows = 1

		End With
		Call pmsCloseProcess(record)
		WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		TCON_1.Close()
		RSTEMP = Nothing
		RSTEMP1 = Nothing
		RSTEMP1A = Nothing
		GC.Collect()
		Exit Sub
ErrHandler:
		MsgBox(Err.Description, MsgBoxStyle.Critical)
ExitReport:
		Call pmsCloseProcess(record)
		If IsNothing(RSTEMP1) <> True Then
			If RSTEMP1.State = 1 Then RSTEMP1.Close()
		End If
		If IsNothing(RSTEMP) <> True Then
			If RSTEMP.State = 1 Then RSTEMP.Close()
		End If
		If IsNothing(RSTEMP1A) <> True Then
			If RSTEMP1A.State = 1 Then RSTEMP1A.Close()
		End If
		If TCON_1.State = 1 Then TCON_1.Close()
		RSTEMP = Nothing
		RSTEMP1 = Nothing
		RSTEMP1A = Nothing
	End Sub
End Class
