Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet
	
	Public Sub MR_Advpayment(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal stype1 As Object, ByVal stype2 As Object, ByVal stype3 As Object, ByVal artype As Integer, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		On Error Resume Next
		Dim PmsErrorLog As New clsPmsErrorLog
		Dim CON As Object
		Dim COM1 As Object
		Dim COM As Object
		Dim COM4 As Object
		Dim cm As Object
		Dim row, col As Object
		Dim a, al, b, k, g, i As Object
		Dim a1 As New ADODB.Connection
		a1.Open(constring)
		Dim tot As Double
		Dim rc, j1, j2 As Integer
		Dim sund(25) As String
		Dim s, grpcom, stemp, strCom1, com2, pbilty As String
		Dim oldcomp, newcomp As String
		Dim r, r1, r2, r3 As New ADODB.Recordset
		Dim p1, p2, p3, qa, qa1, qa2, d1, sp1, ss1, ss2, js As String
		Dim Pbill, Sbill, tfre, ofre As Double
		Dim rm, jr, jr1, rc1 As Long
		Dim ct, ot As Long
		Dim tpb, tsb, ttc, taa As Double
		Dim tpb1, tsb1, ttc1, taa1, temp1, ob, tus, bp, counter, myPrintRow As Object
		Dim SWidth As Object
		Dim Progress As Integer
		Dim Display_string, Range_string As String
		Dim fil As Object
		fil = myform
		myform.Show()
		If Not P_TCOM = "" Then
			grpcom = " and  money.SalesPersonNo in (" & P_TCOM & ") order by  PARTY1.PNAME,MONEYDETAIL.[mdate],val(MONEYDETAIL.mno) "
		Else
			grpcom = " order by MONEYDETAIL.[mdate],val(MONEYDETAIL.mno) "
		End If
		If artype = 1 Then
			stemp = "SELECT moneydetail.*, [MONEY].MOP, [MONEY].MOPNO, [MONEY].MOPDATE, PARTY.PNAME,[MONEY].salespersonno,[money].narration, PARTY1.PNAME AS SALESMAN,[MONEY].MRECNO FROM ((moneydetail LEFT JOIN [MONEY] ON [MONEY].MNO=MONEYDETAIL.MNO) LEFT JOIN PARTY ON MONEYDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON [MONEY].salespersonno=PARTY1.PCODE where [MONEY].isAdvancePayment=1 and MONEYDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PARTY.ACCOUNTTYPE=1 and moneydetail.paid>0 " & grpcom & ""
		ElseIf artype = 2 Then
			stemp = "SELECT moneydetail.*, [MONEY].MOP, [MONEY].MOPNO, [MONEY].MOPDATE, PARTY.PNAME,[MONEY].salespersonno,[money].narration , PARTY1.PNAME AS SALESMAN,[MONEY].MRECNO FROM ((moneydetail LEFT JOIN [MONEY] ON [MONEY].MNO=MONEYDETAIL.MNO) LEFT JOIN PARTY ON MONEYDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON [MONEY].salespersonno=PARTY1.PCODE where [MONEY].isAdvancePayment=1 and MONEYDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PARTY.ACCOUNTTYPE=1 and moneydetail.paid=0 " & grpcom & " "
		Else
			stemp = "SELECT moneydetail.*, [MONEY].MOP, [MONEY].MOPNO, [MONEY].MOPDATE, PARTY.PNAME,[MONEY].salespersonno,[money].narration , PARTY1.PNAME AS SALESMAN,[MONEY].MRECNO FROM ((moneydetail LEFT JOIN [MONEY] ON [MONEY].MNO=MONEYDETAIL.MNO) LEFT JOIN PARTY ON MONEYDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON [MONEY].salespersonno=PARTY1.PCODE where [MONEY].isAdvancePayment=1 and MONEYDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PARTY.ACCOUNTTYPE=1 " & grpcom & " "
		End If
		COM4 = Nothing
		COM4 = New ADODB.Recordset
		COM4.Open(stemp, a1, 3)
		rc = 18
		myform.Text = "Advance Payment Report"

		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
		myform.Label3.Text = "Advance Payment Report From: " & Format(cdt1, "dd/MM/yy") & " To: " & Format(cdt2, "dd/MM/yy")
		myform.MSHFlexGrid1.Rows = 2
		myform.MSHFlexGrid1.Cols = rc
		myform.mshflexgrid1.FixedRows = 1
		If COM4.RecordCount > 0 Then COM4.MoveFirst()
		sund(1) = "DATE"
		sund(2) = "PARTICULARS"
		sund(3) = "M NO"
		sund(4) = "AMT"
		sund(5) = "PAY MODE"
		sund(6) = "DD/CH NO"
		sund(7) = "DD/CH DATE"
		sund(8) = "AGT INV"
		sund(9) = "INV DATE"
		sund(10) = "INV AMT"
		sund(11) = "NARRATION"
		sund(12) = "BANK NAME"
		sund(13) = "MBOOK NO"
		sund(14) = "CASH AMT"
		sund(15) = "CHQ AMT"
		sund(16) = "CARD AMT"
		sund(17) = "ESC AMT"
		sund(18) = "DRAFT AMT"
		For k = 0 To rc - 1
			myform.MSHFlexGrid1.set_TextMatrix(0, k, sund(k + 1))
			myform.MSHFlexGrid1.set_ColWidth(k, 1500)
		Next k
		myform.MSHFlexGrid1.set_ColWidth(0, 1200)
		myform.MSHFlexGrid1.set_ColWidth(1, 3500)
		myform.MSHFlexGrid1.set_ColWidth(7, 1500)
		myform.MSHFlexGrid1.set_ColWidth(8, 1500)
		myform.MSHFlexGrid1.set_ColWidth(9, 1500)
		myform.MSHFlexGrid1.set_ColWidth(10, 3000)
		myform.MSHFlexGrid1.set_ColWidth(11, 3000)
		myform.MSHFlexGrid1.set_ColWidth(12, 2500)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
		myform.MSHFlexGrid1.set_ColAlignment(0, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
		myform.MSHFlexGrid1.set_ColAlignment(1, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
		myform.MSHFlexGrid1.set_ColAlignment(2, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
		myform.MSHFlexGrid1.set_ColAlignment(3, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
		myform.MSHFlexGrid1.set_ColAlignment(4, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
		myform.MSHFlexGrid1.set_ColAlignment(5, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
		myform.MSHFlexGrid1.set_ColAlignment(6, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)
		myform.MSHFlexGrid1.set_ColAlignment(7, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)
		myform.MSHFlexGrid1.set_ColAlignment(8, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
		myform.MSHFlexGrid1.set_ColAlignment(9, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)
		myform.MSHFlexGrid1.set_ColAlignment(10, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)
		myform.MSHFlexGrid1.set_ColAlignment(11, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 1)
		myform.MSHFlexGrid1.set_ColAlignment(12, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
		myform.MSHFlexGrid1.set_ColAlignment(13, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
		myform.MSHFlexGrid1.set_ColAlignment(14, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
		myform.MSHFlexGrid1.set_ColAlignment(15, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
		myform.MSHFlexGrid1.set_ColAlignment(16, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
		myform.MSHFlexGrid1.set_ColAlignment(17, 7)
		ct = 1
		ot = 0
		jr = COM4.RecordCount

		Do While COM4.EOF = False
			If Not P_TCOM = "" Then
				p1 = CStr(COM4.Fields("SALESMAN").Value)
				If Not p1 = p3 Then
					If ot > 1 Then
						myform.MSHFlexGrid1.set_TextMatrix(ct, 1, "S. TOTAL")
						myform.MSHFlexGrid1.set_TextMatrix(ct, 3, Format(ob, "######0.00"))
						ct = ct + 1
						myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					End If
					ob = 0
					ot = 0

					myform.MSHFlexGrid1.set_TextMatrix(ct, 1, p1)

					myform.MSHFlexGrid1.Row = ct

					myform.MSHFlexGrid1.Col = 1

					myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
					ct = ct + 1
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				End If
				p3 = CStr(COM4.Fields("SALESMAN").Value)
			End If
			js = CStr(COM4.AbsolutePosition)
			jr1 = CLng(js)
			p1 = "Advance Receipt Report From : " & Format(cdt1, "dd/MM/yy") & " To: " & Format(cdt2, "dd/MM/yy")

			If Val(jr1) = 1 Then
				Progress = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", p1)
			Else
				If SK_ModGlobal.pmsProcessStatus(Progress, "") = True Then
					COM4.Close()
					a1.Close()
					Exit Sub
				End If
			End If

			Display_string = "Gathering Information....."

			myform.MSHFlexGrid1.set_TextMatrix(ct, 0, Format(COM4.Fields("mdate").Value, "dd/MM/yy"))
			s = CStr(COM4.Fields("mno").Value)
			If COM4.Fields("acctype").Value = "Cr" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 1, COM4.Fields("pname").Value)
				stemp = "select sum(dramount) as qa from moneydetail where  (mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and (pcode in (select party.pcode from party where (accounttype=16 or accounttype=17)) and mno='" & Replace(LTrim(RTrim(s)), "'", "''") & "'))"
				r = Nothing
				r = New ADODB.Recordset
				r.Open(stemp, a1, 3)

				If Not IsDBNull(r.Fields("QA").Value) Then
					myform.MSHFlexGrid1.set_TextMatrix(ct, 3, Format(r.Fields("qa").Value, "########0.00"))
					ob = ob + r.Fields("qa").Value
					tpb = tpb + r.Fields("qa").Value
				End If
				If Not IsNothing(r) Then
					If r.State = ADODB.ObjectStateEnum.adStateOpen Then
						r.Close()
					End If
					r = Nothing
				End If
			End If
			myform.MSHFlexGrid1.set_TextMatrix(ct, 2, "MRT-" & LTrim(RTrim(COM4.Fields("mno").Value)))

			If COM4.Fields("mop").Value = "C" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 4, "Cash")
			ElseIf COM4.Fields("mop").Value = "D" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 4, "Draft")
				myform.MSHFlexGrid1.set_TextMatrix(ct, 5, COM4.Fields("mopno").Value)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 6, Format(COM4.Fields("mopdate").Value, "dd/MM/yy"))
			ElseIf COM4.Fields("mop").Value = "H" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 4, "Chq.")
				myform.MSHFlexGrid1.set_TextMatrix(ct, 5, COM4.Fields("mopno").Value)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 6, Format(COM4.Fields("mopdate").Value, "dd/MM/yy"))
			ElseIf COM4.Fields("mop").Value = "E" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 4, "ECS")
				myform.MSHFlexGrid1.set_TextMatrix(ct, 5, COM4.Fields("mopno").Value)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 6, Format(COM4.Fields("mopdate").Value, "dd/MM/yy"))
			ElseIf COM4.Fields("mop").Value = "R" Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 4, "Card")
				myform.MSHFlexGrid1.set_TextMatrix(ct, 5, COM4.Fields("mopno").Value)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 6, Format(COM4.Fields("mopdate").Value, "dd/MM/yy"))
			End If

			If COM4.Fields("paid").Value > 0 Then
				sp1 = ""
				ss1 = ""
				ss2 = ""
				stemp = "select adjustvalue.* from adjustvalue where ((tono ='" & Replace(LTrim(RTrim(s)), "'", "''") & "' and type=11) or (fromno ='" & Replace(LTrim(RTrim(s)), "'", "''") & "' and type=15)) order by orderby"
				r = Nothing
				r = New ADODB.Recordset
				r.Open(stemp, a1, 3)
				If r.RecordCount > 0 Then r.MoveFirst()
				While r.EOF = False
					If r.Fields("type").Value = 11 Then
						If Len(LTrim(RTrim(sp1))) > 0 Then sp1 = sp1 & ","
						If Len(LTrim(RTrim(ss2))) > 0 Then ss2 = ss2 & ","
						If r.Fields("totype").Value.ToString = "Opening" Then
							sp1 = sp1 & "O" & LTrim(RTrim(r.Fields("fromno").Value))
							d1 = r.Fields("fromno").Value
							stemp = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(d1)), "'", "''") & "' and type='Distribution'"
							r1 = Nothing
							r1 = New ADODB.Recordset
							r1.Open(stemp, a1, 3)
							If r1.RecordCount > 0 Then r1.MoveFirst() : ss2 = ss2 & Format(CDate(r1.Fields("date").Value), "dd/MM/yy")
							If Not IsNothing(r1) Then
								If r1.State = ADODB.ObjectStateEnum.adStateOpen Then
									r1.Close()
								End If
								r1 = Nothing
							End If
						ElseIf r.Fields("totype").Value.ToString = "Distribution" Then
							sp1 = sp1 & "D" & LTrim(RTrim(r.Fields("fromno").Value))
							stemp = "SELECT * FROM SALE WHERE SALE.INVNO=" & r.Fields("fromno").Value & ""
							r1 = Nothing
							r1 = New ADODB.Recordset
							r1.Open(stemp, a1, 3)
							If r1.RecordCount > 0 Then r1.MoveFirst() : ss2 = ss2 & Format(CDate(r1.Fields("invdate").Value), "dd/MM/yy")
							If Not IsNothing(r1) Then
								If r1.State = ADODB.ObjectStateEnum.adStateOpen Then
									r1.Close()
								End If
								r1 = Nothing
							End If
						Else
							sp1 = sp1 & LTrim(RTrim(r.Fields("fromno").Value))
						End If
						If Len(LTrim(RTrim(ss1))) > 0 Then ss1 = ss1 & ","
						ss1 = ss1 & Format(Val(r.Fields("amount").Value), "########0.00")
					ElseIf (r.Fields("type").Value = 15) Then
						If Len(LTrim(RTrim(sp1))) > 0 Then sp1 = sp1 & ","
						If Len(LTrim(RTrim(ss2))) > 0 Then ss2 = ss2 & ","
						If r.Fields("totype").Value = "Opening" Then
							sp1 = sp1 & "O" & LTrim(RTrim(r.Fields("tono").Value))
							d1 = r.Fields("tono").Value
							stemp = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(d1)), "'", "''") & "' and type='Distribution'"
							r1 = Nothing
							r1 = New ADODB.Recordset
							r1.Open(stemp, a1, 3)
							If r1.RecordCount > 0 Then r1.MoveFirst() : ss2 = ss2 & Format(CDate(r1.Fields("date").Value), "dd/MM/yy")
							If Not IsNothing(r1) Then
								If r1.State = ADODB.ObjectStateEnum.adStateOpen Then
									r1.Close()
								End If
								r1 = Nothing
							End If
						ElseIf r.Fields("totype").Value = "Distribution" Then
							sp1 = sp1 & "D" & LTrim(RTrim(r.Fields("tono").Value))
							stemp = "SELECT * FROM SALE WHERE SALE.INVNO ='" & Replace(CStr(r.Fields("tono").Value), "'", "''") & "'"
							r1 = Nothing
							r1 = New ADODB.Recordset
							r1.Open(stemp, a1, 3)
							If r1.RecordCount > 0 Then r1.MoveFirst() : ss2 = ss2 & Format(CDate(r1.Fields("invdate").Value), "dd/MM/yy")
							r1.Close()
							If Not IsNothing(r1) Then
								If r1.State = ADODB.ObjectStateEnum.adStateOpen Then
									r1.Close()
								End If
								r1 = Nothing
							End If
						Else
							sp1 = sp1 & LTrim(RTrim(r.Fields("tono").Value))
						End If
						If Len(LTrim(RTrim(ss1))) > 0 Then ss1 = ss1 & ","
						ss1 = ss1 & Format(Val(r.Fields("amount").Value), "########0.00")
					End If
					r.MoveNext()
				End While
				If Not IsNothing(r) Then
					If r.State = ADODB.ObjectStateEnum.adStateOpen Then
						r.Close()
					End If
					r = Nothing
				End If
				myform.MSHFlexGrid1.set_TextMatrix(ct, 7, sp1)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 8, ss2)
				myform.MSHFlexGrid1.set_TextMatrix(ct, 9, ss1)
			End If
			If Not IsDBNull(COM4.Fields("narration").Value) Then
				myform.MSHFlexGrid1.set_TextMatrix(ct, 10, COM4.Fields("narration").Value)
			End If
			stemp = "select sum(dramount) as qa from moneydetail where  (mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and (pcode in (select party.pcode from party where (accounttype=16 or accounttype=17)) and mno='" & Replace(LTrim(RTrim(s)), "'", "''") & "'))"
			r = Nothing
			r = New ADODB.Recordset
			r.Open(stemp, a1, 3)
			myform.MSHFlexGrid1.set_TextMatrix(ct, 3, Format(r.Fields("qa").Value, "########0.00"))

			If Not IsNothing(r) Then
				If r.State = ADODB.ObjectStateEnum.adStateOpen Then
					r.Close()
				End If
				r = Nothing
			End If
			myform.MSHFlexGrid1.set_TextMatrix(ct, 12, IIf(IsDBNull(COM4.Fields("mrecno").Value), "", COM4.Fields("mrecno").Value))
			COM4.MoveNext()
			ct = ct + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			ot = ot + 1
		Loop
		If Not P_TCOM = "" And ot > 1 Then
			myform.MSHFlexGrid1.set_TextMatrix(ct, 1, "S. TOTAL")
			myform.MSHFlexGrid1.set_TextMatrix(ct, 3, Format(ob, "######0.00"))
			ct = ct + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		End If
		If Not IsNothing(COM4) Then
			If COM4.State = ADODB.ObjectStateEnum.adStateOpen Then
				COM4.Close()
			End If
			COM4 = Nothing
		End If
		ct = ct + 1

		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		myform.MSHFlexGrid1.Row = ct
		myform.MSHFlexGrid1.Col = 1
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		myform.MSHFlexGrid1.set_TextMatrix(ct, 1, "Total-" & LTrim(RTrim(Str(jr))))
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		myform.MSHFlexGrid1.Row = ct
		myform.MSHFlexGrid1.Col = 3
		myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
		myform.MSHFlexGrid1.set_TextMatrix(ct, 3, Format(tpb, "#########0.00"))
		tpb = 0
		counter = 0
		myPrintRow = 1

		tot = 0
		tot = 0

		For i = 1 To myform.MSHFlexGrid1.Rows - 1
			If myform.MSHFlexGrid1.get_TextMatrix(i, 4) = "Cash" Then
				myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3)), "########0.00"))
				tot = tot + Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3))
			Else
				If myform.MSHFlexGrid1.get_TextMatrix(i, 4) = "Card" Then
					myform.MSHFlexGrid1.set_TextMatrix(i, 15, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3)), "########0.00"))
					tus = tus + Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3))
				Else
					If myform.MSHFlexGrid1.get_TextMatrix(i, 4) = "ECS" Then
						myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3)), "########0.00"))
						bp = bp + Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3))
					Else
						If myform.MSHFlexGrid1.get_TextMatrix(i, 4) = "Draft" Then
							myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3)), "########0.00"))
							taa = taa + Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3))
						Else
							If Left(myform.MSHFlexGrid1.get_TextMatrix(i, 1), 6) = "Total-" Then
								myform.MSHFlexGrid1.row = i
								myform.MSHFlexGrid1.Col = 13
								myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
								myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(Val(tot), "########0.00"))
								myform.MSHFlexGrid1.row = i
								myform.MSHFlexGrid1.Col = 14
								myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
								myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(Val(Sbill), "########0.00"))
								myform.MSHFlexGrid1.row = i
								myform.MSHFlexGrid1.Col = 15
								myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
								myform.MSHFlexGrid1.set_TextMatrix(i, 15, Format(Val(tus), "########0.00"))
								myform.MSHFlexGrid1.row = i
								myform.MSHFlexGrid1.Col = 16
								myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
								myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(Val(bp), "########0.00"))
								myform.MSHFlexGrid1.row = i
								myform.MSHFlexGrid1.Col = 17
								myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
								myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(Val(taa), "########0.00"))

								tot = 0
								Sbill = 0
								tus = 0
								bp = 0
								taa = 0
							Else
								If Not myform.MSHFlexGrid1.get_TextMatrix(i, 4) = "" Then
									myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3)), "########0.00"))
									Sbill = Sbill + Val(myform.MSHFlexGrid1.get_TextMatrix(i, 3))
								End If
							End If
						End If
					End If
				End If
			End If
		Next
		SK_ModGlobal.pmsCloseProcess(Progress)
		SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

		fil = Nothing
		a1.Close()

		COM4 = Nothing
		COM1 = Nothing
		COM = Nothing

		GC.Collect()
	End Sub
End Class
