Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
	Public Sub SK_PartyCompReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As String, ByVal P_TPROD1 As String, ByVal P_RTYPE As String, ByVal P_PARTY As Integer, ByVal c_party As Integer, ByVal h_cdt1 As Date, ByVal onnet As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		On Error Resume Next
		Dim pmsErrorLog As New clsPmsErrorLog
		Dim pmsDatabase As New ADODB.Connection
		pmsDatabase.Open(constring)
		Dim i, j As Double
		Dim processText As String
		Dim processValue As String
		Dim proc As Integer
		Dim sqlstr As String
		Dim party_code As String
		Dim prod_code As String
		Dim nextrec As Integer
		Dim chk_rec As Integer
		Dim rec_ctr As Integer
		Dim err As Boolean
		Dim RecordCount As Long
		Dim m As Long
		Dim totalrec As Integer
		Dim totalamt() As Double
		Dim dr1 As New ADODB.Recordset
		Dim dr As New ADODB.Recordset
		Dim dr2 As New ADODB.Recordset
		With myform
			sqlstr = "select party.pname as pparty,PARTY.PCODE from party where pcode in (" & P_TCOM & ") order by pname"
			dr1 = Nothing
			dr1 = New ADODB.Recordset
			dr1.Open(sqlstr, pmsDatabase, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			sqlstr = "select party.pname as pparty,PARTY.PCODE from party where pcode in (" & P_TPROD1 & ") order by pname"
			dr2 = Nothing
			dr2 = New ADODB.Recordset
			dr2.Open(sqlstr, pmsDatabase, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			.MSHFlexGrid1.Rows = dr1.RecordCount + 5
			myform.MSHFlexGrid1.set_Cols(dr2.RecordCount + 2)
			myform.MSHFlexGrid1.fixedRows = 1
			totalrec = dr2.RecordCount + 2
			ReDim totalamt(totalrec)
			If letterformat = 0 Then
				myform.Show()
			Else
				myform.Hide()
			End If
			If P_PARTY = 1 Then
				myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
			End If
			If c_party = 1 Then
				myform.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY NAME")
			End If
			myform.MSHFlexGrid1.set_ColWidth(0, 1700)
			myform.MSHFlexGrid1.set_ColAlignment(0, 1)
			myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
			If dr2.RecordCount > 0 Then
				dr2.MoveFirst()
			Else
				dr1.Close()
				dr2.Close()
				pmsDatabase.Close()
				Exit Sub
			End If
			chk_rec = 1
			Do While Not dr2.EOF
				myform.MSHFlexGrid1.set_TextMatrix(0, chk_rec, dr2.Fields("pparty").Value)
				myform.MSHFlexGrid1.set_ColWidth(chk_rec, 1500)
				myform.MSHFlexGrid1.set_ColAlignment(chk_rec, 7)
				myform.MSHFlexGrid1.set_ColAlignmentfixed(chk_rec, 7)
				dr2.MoveNext()
				chk_rec = chk_rec + 1
			Loop
			myform.MSHFlexGrid1.set_TextMatrix(0, chk_rec, "TOTAL")
			myform.MSHFlexGrid1.set_ColWidth(chk_rec, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(chk_rec, 7)
			myform.MSHFlexGrid1.set_ColAlignmentfixed(chk_rec, 7)
			dr1.MoveFirst()
			rec_ctr = 2
			If letterformat = 0 Then
				myform.Show()
			Else
				myform.Hide()
			End If
			If h_cdt1 = cdt1 Then
				.Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
				.Label3.Text = "Party-Company Wise Product Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			Else
				.Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
				.Label3.Text = "Company-Party Wise Product Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			End If
			.Text = "|| [ Party-Company ] Wise Comparative Analysis ||"
			RecordCount = dr1.RecordCount
			Do While Not dr1.EOF
				If letterformat = 0 Then
					nextrec = dr1.AbsolutePosition
					m = nextrec
					processValue = "Party / Company Wise Comparative Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
					If Val(m) = 1 Then
						proc = pmsSetProcess("Please Wait !!! Preparing Report.....", processValue)
					Else
						err = pmsProcessStatus(proc, "")
						If err = True Then
							dr1.Close()
							dr2.Close()
							pmsDatabase.Close()
							Exit Sub
						End If
					End If
					processText = "Gathering Information....."
				End If
				dr2.MoveFirst()
				chk_rec = 1
				Do While Not dr2.EOF
					myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, 0, dr1.Fields("pparty").Value)
					If P_PARTY = 1 Then
						party_code = dr1.Fields("PCODE").Value
						prod_code = dr2.Fields("PCODE").Value
					Else
						party_code = dr2.Fields("PCODE").Value
						prod_code = dr1.Fields("PCODE").Value
					End If
					If onnet = 1 Then
						If P_RTYPE = "Distribution" Then
							sqlstr = "Select (sum((saledetail.quantity * saledetail.rate) + saledetail.tax ) - Sum(saledetail.discount)) As AMOUNT " & _
									"FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND SALE.PCODE =" & party_code & " AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
						Else
							If P_RTYPE = "TransferOut" Then
								sqlstr = "Select (sum((transferoutdetail.quantity * transferoutdetail.rate) + transferoutdetail.tax ) - Sum(transferoutdetail.discount)) As AMOUNT " & _
										"FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND transferout.PCODE =" & party_code & " AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
							Else
								sqlstr = "Select (sum((saledetail.quantity * saledetail.rate) + saledetail.tax ) - Sum(saledetail.discount)) As AMOUNT " & _
										"FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND SALE.PCODE =" & party_code & " AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
								sqlstr = sqlstr & " union all Select (sum((transferoutdetail.quantity * transferoutdetail.rate) + transferoutdetail.tax ) - Sum(transferoutdetail.discount)) As AMOUNT " & _
										"FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND transferout.PCODE =" & party_code & " AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
							End If
						End If
					Else
						If P_RTYPE = "Distribution" Then
							sqlstr = "Select (sum(saledetail.quantity * saledetail.rate) - Sum(saledetail.discount)) As AMOUNT " & _
									"FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND SALE.PCODE =" & party_code & " AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
						Else
							If P_RTYPE = "TransferOut" Then
								sqlstr = "Select (sum(transferoutdetail.quantity * transferoutdetail.rate)  - Sum(transferoutdetail.discount)) As AMOUNT " & _
										"FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND transferout.PCODE =" & party_code & " AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
							Else
								sqlstr = "Select (sum(saledetail.quantity * saledetail.rate)  - Sum(saledetail.discount)) As AMOUNT " & _
										"FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND SALE.PCODE =" & party_code & " AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
								sqlstr = sqlstr & " union all Select (sum(transferoutdetail.quantity * transferoutdetail.rate)  - Sum(transferoutdetail.discount)) As AMOUNT " & _
										"FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)WHERE PRODUCT.COMPANY = " & prod_code & " AND transferout.PCODE =" & party_code & " AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
							End If
						End If
					End If
					dr = Nothing
					dr = New ADODB.Recordset
					dr.Open(sqlstr, pmsDatabase, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
					dr.MoveFirst()
					Do While Not dr.EOF
						If Not IsDBNull(dr.Fields("AMOUNT").Value) Then
							i = i + dr.Fields("AMOUNT").Value
							j = j + dr.Fields("AMOUNT").Value
						End If
						dr.MoveNext()
					Loop
					myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, chk_rec, Format(i, "######0.00"))
					totalamt(chk_rec) = totalamt(chk_rec) + i
					i = 0
					If Not IsNothing(dr) Then
						If dr.State = 1 Then dr.Close()
						dr = Nothing
					End If
					chk_rec = chk_rec + 1
					dr2.MoveNext()
				Loop
				myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, chk_rec, Format(j, "######0.00"))
				totalamt(chk_rec) = totalamt(chk_rec) + j
				j = 0
				rec_ctr = rec_ctr + 1
				dr1.MoveNext()
			Loop
			rec_ctr = rec_ctr + 1
			.MSHFlexGrid1.Row = rec_ctr
			.MSHFlexGrid1.Col = 0
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, 0, "GRAND TOTAL : ")
			dr2.MoveFirst()
			chk_rec = 1
			Do While Not dr2.EOF
				.MSHFlexGrid1.Row = rec_ctr
				.MSHFlexGrid1.Col = chk_rec
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, chk_rec, Format(totalamt(chk_rec), "#######0.00"))
				chk_rec = chk_rec + 1
				dr2.MoveNext()
			Loop
			.MSHFlexGrid1.Row = rec_ctr
			.MSHFlexGrid1.Col = chk_rec
			.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rec_ctr, chk_rec, Format(totalamt(chk_rec), "#########0.00"))
			If Not IsNothing(dr1) Then
				If dr1.State = 1 Then dr1.Close()
				dr1 = Nothing
			End If
			If Not IsNothing(dr2) Then
				If dr2.State = 1 Then dr2.Close()
				dr2 = Nothing
			End If
			If .MSHFlexGrid1.Rows > 1 Then
				.MSHFlexGrid1.FixedRows = 1
				.mshflexgrid1.fixedrows = 1
			Else
				.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
				.MSHFlexGrid1.FixedRows = 1
				.mshflexgrid1.fixedrows = 1
			End If
			pmsCloseProcess(proc)
			WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
		End With
		pmsDatabase.Close()
		dr = Nothing
		dr1 = Nothing
		dr2 = Nothing
		GC.Collect()
	End Sub
End Class
