Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

	''' <summary>
	''' Collects the period, customers, quotation status and salespeople, pushes the request onto
	''' DispRecord and shows the report. Every early exit returns Nothing. A shown report returns
	''' retval11, with the new stack height under "1" and the records under "2".
	''' </summary>
	Public Function K_Disp_ReportQUOTATIONP_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object
		' Any failing statement is skipped and the next one runs, so later steps work on whatever
		' state the earlier ones left.
		On Error Resume Next
		Dim UI_ErrorHandler As New clsPmsErrorLog
		Dim connection As New ADODB.Connection
		connection.Open(constring)
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.Text = ""
		myform.Text = ""
		Dim tmpchk As String
		Dim tmpchk1 As Integer
		Dim i As Object
		Dim dumy As String
		Dim dumy1 As String
		Dim dumyfld As String
		Dim dumysize As String
		Dim dumyalign As String
		Dim TmRecordset As Object
		Dim msgstr1 As String
		Dim RsReport1 As ADODB.Recordset
		Dim tstr As String
		Dim tstr1 As String
		Dim PartyCode As String
		Dim FromDate As String
		Dim ToDate As String
		Dim convtd As Object
		Dim myfromyear As Date
		Dim mytoyear As Date
		Dim formdate As String
		Dim todate1 As String
		Dim MyCStr As String
		Dim MyCStr1 As String
		Dim mystore As Object
		Dim mystore1 As Object
		Dim mystore2 As Object
		Dim MyRecord As Object
		Dim myrpt As Object
		Dim g As Object

		Dim totalfields As Object
		Dim MonthStr As String
		Dim SaleType As String
		Dim tmpsaletype As Object
		Dim tmpmonthstr As String
		Dim myrs1 As New ADODB.Recordset
		Dim Accttypeall As String
		Dim MySalesmanCode As String
		Dim SalesmanAll As String
		Dim SalesmanCnt As Integer

		Dim TeamAll As Object
		Dim TeamCodecond As String
		Dim tmpTeamCode As Object
		Dim cnt As Integer
		Dim report1 As String


		Dim tmpsalesinvoiceno As Object
		Dim tmpsalesinvoicefrom As String

		Dim rsinvoice As ADODB.Recordset
		Dim rsinvoice1 As ADODB.Recordset
		Dim rsrejection As ADODB.Recordset
		Dim convrecord1 As String
		Dim convrecordall As String
		Dim invoicerecord As String
		Dim rejection As ADODB.Recordset
		Dim salesrejection As ADODB.Recordset
		Dim ConvertedRecord As Boolean
		Dim OnlyConv As Integer
		Dim condstr As String
		Dim myrejectionStr As String
		Dim ordertable As String
		Dim cb As String
		Dim tmpchkdate As String
		Dim myfromdtstr As Date
		Dim mystr As String
		Dim mystr3 As String
		Dim mystr4 As String
		Dim mystr5 As String
		Dim mystr7 As String
		Dim mystr8 As String
		Dim mystr9 As String
		Dim mystr10 As String
		Dim mystr11 As String
		Dim mystr12 As String
		Dim mystr13 As String
		Dim mystr14 As String

		cdt1 = cddt1
		cdt2 = cddt2

		' Without the shared report dates, the company's financial year is used when the passed
		' dates are missing or hold only the bare midnight value.
		If UseReportDateUniv = False Then
			rsinvoice = New ADODB.Recordset
			mystr = "SELECT yearfrom, yearto,prefix From company"
			rsinvoice.Open(mystr, connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
			If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM" Then
				cdt1 = rsinvoice("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rsinvoice("yearto").Value
				cdt1.AddDays(1)

				myfromdtstr = rsinvoice("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If
			rsinvoice.Close()
			' A dialog result of 5 ends the function with no report.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				connection.Close()
				Exit Function
			End If
		Else
			If Not IsDate(cdt1) = True Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) = True Or cdt2 = "12:00:00 AM" Then
				If Sk_CallDateDialog(constring, 0) = 5 Then
					connection.Close()
					Exit Function
				End If
			End If
		End If

		' todate1 holds the period start and formdate the end. The MM/dd/yyyy order suits the #
		' date literals in the queries below.
		todate1 = Format(cdt1, "MM/dd/yyyy")
		formdate = Format(cdt2, "MM/dd/yyyy")

		cddt1 = cdt1
		cddt2 = cdt2

		' The right join lists every customer with a quotation in the period, each once.
		mystr = "select distinct party.pname,party.pcode from party right join Quotation ON Quotation.pcode=party.pcode WHERE Quotation.invdate between # " & todate1 & "# and # " & formdate & "# " & " ORDER BY party.pname"
		' Headings, widths and alignments pair up by position, two entries each here.
		mystr3 = "SELECT PARTY, PCODE"
		mystr4 = "3500,1500"
		mystr5 = "1,1"

		' Grid row 1 is ALL and row 2 is PENDING, as read back further down.
		mystr7 = "|SL|ALL,PENDING"
		mystr8 = "SELECT TYPE"
		mystr9 = "3000"
		mystr10 = "1"

		' Salespeople are party rows whose pcode appears as a quotation's salespersonno.
		mystr11 = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN Quotation ON party.pcode=Quotation.salespersonno where Quotation.invdate between # " & todate1 & "# and # " & formdate & "# ORDER BY party.pname"
		myrs1 = Nothing
		myrs1 = New ADODB.Recordset
		myrs1.Open(mystr11, connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

		mystr12 = "SELECT SALESMAN, NO"
		mystr13 = "3500,1500"
		mystr14 = "1,1"

		' The salesperson list is offered only when the period has salespeople. Otherwise that
		' slot gets empty strings.
		If myrs1.RecordCount > 0 Then
			tmpchk = "Select Invoice Type/ Party/ Salesman Wise "

			Sk_LoadCusparty(mystr, 0, mystr3, mystr4, mystr5, 1, connection, 0, "", "SALESMAN WISE", mystr7, 1, mystr8, mystr9, mystr10, 2, connection, mystr11, 0, mystr12, mystr13, mystr14, 1, connection, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, tmpchk, "", "", False)
		Else
			tmpchk = "Select Invoice Type/ Party/ Salesman Wise "
			Sk_LoadCusparty(mystr, 0, mystr3, mystr4, mystr5, 1, connection, 0, "", "SALESMAN WISE", mystr7, 1, mystr8, mystr9, mystr10, 2, connection, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, tmpchk, "", "", False)
		End If

		' When cbCheckReject is ticked, nothing below runs and the function returns Nothing.
		If Sk_FrmCusparty.cbCheckReject.Checked = True Then
			If myrs1.State = 1 Then myrs1.Close()
			connection.Close()
		Else
			tmpchk1 = 0
			If Sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
				If myrs1.State = 1 Then myrs1.Close()
				connection.Close()
				Exit Function
			Else
				For g = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
					' Column 1 holds the tick (1) and column 3 the code. Ticking codes A1 and B2
					' gives "A1,B2". If none is ticked, every row is taken.
					If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(g, 1) = 1 Then
						If PartyCode = "" Then
							PartyCode = Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(g, 3)
						Else
							PartyCode = PartyCode & "," & Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(g, 3)
						End If
						cnt += 1
						tmpchk1 += 1
					End If
				Next
				If tmpchk1 = 0 Then
					For g = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
						If PartyCode = "" Then
							PartyCode = Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(g, 3)
						Else
							PartyCode = PartyCode & "," & Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(g, 3)
						End If
						cnt += 1
					Next
				End If
			End If

			' PENDING keeps only quotations with no converted invoice number. If neither row is
			' ticked, OnlyConv stays 0 and condstr stays empty.
			If Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
				OnlyConv = 0
				condstr = " "
			ElseIf Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
				OnlyConv = 1
				condstr = " and ISNULL(CONVERTEDINVNO)=TRUE "
			End If


			ConvertedRecord = False
			tmpchk1 = 0
			' Salespeople are read only when the list was offered, otherwise SalesmanAll stays
			' empty.
			If myrs1.RecordCount > 0 Then
				If Sk_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
					If myrs1.State = 1 Then myrs1.Close()
					connection.Close()
					Exit Function
				Else
					For g = 1 To Sk_FrmCusparty.MSHFlexGrid3.Rows - 1
						If Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(g, 1) = 1 Then
							If SalesmanAll = "" Then
								SalesmanAll = Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(g, 3)
							Else
								SalesmanAll = SalesmanAll & "," & Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(g, 3)
							End If
							cnt += 1
							tmpchk1 += 1
						End If
					Next

					If tmpchk1 = 0 Then
						For g = 1 To Sk_FrmCusparty.MSHFlexGrid3.Rows - 1
							If SalesmanAll = "" Then
								SalesmanAll = Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(g, 3)
							Else
								SalesmanAll = SalesmanAll & "," & Sk_FrmCusparty.MSHFlexGrid3.get_TextMatrix(g, 3)
							End If
							cnt += 1
						Next
					End If
				End If
				If Sk_FrmCusparty.Check1.Checked = True Then
					ConvertedRecord = True
				Else
					ConvertedRecord = False
				End If
			End If

			If PartyCode = "" Then
				MsgBox("Party Not Found...Exiting...!!!")
				If myrs1.State = 1 Then myrs1.Close()
				connection.Close()
				Exit Function
			End If

			If Not IsNothing(myrs1) Then
				If myrs1.State = 1 Then
					myrs1.Close()
				End If
				myrs1 = Nothing
			End If
			' DispRecord must have room for the new stack row. Slots 0 to 12 keep this request so
			' it can be replayed.
			DispStack = DispStack + 1
			DispRecord(DispStack, 0) = "Sale Report Pack-Challan-Sale, Quotation Product Wise|PMS|" & 5
			DispRecord(DispStack, 1) = myform
			DispRecord(DispStack, 2) = constring
			DispRecord(DispStack, 3) = todate1
			DispRecord(DispStack, 4) = formdate
			DispRecord(DispStack, 5) = CStr(cdt1)
			DispRecord(DispStack, 6) = CStr(cdt2)
			DispRecord(DispStack, 7) = PartyCode
			DispRecord(DispStack, 8) = SalesmanAll
			DispRecord(DispStack, 9) = CStr(ConvertedRecord)
			DispRecord(DispStack, 10) = CStr(OnlyConv)
			DispRecord(DispStack, 11) = condstr
			DispRecord(DispStack, 12) = CStr(myfromdtstr)

			K_Disp_ReportQUOTATIONP(myform, constring, todate1, formdate, cdt1, cdt2, PartyCode, SalesmanAll, ConvertedRecord, OnlyConv, condstr, myfromdtstr, LoginOperator, RptMenuPath, RptLegend, LetterFormat)
			' retval11 is a shared field and must exist before this call. It is cleared and then
			' refilled on every run.
			retval11.Clear()
			retval11.Add("1", DispStack)
			retval11.Add("2", DispRecord)
			connection.Close()
			Return retval11
		End If
	End Function
End Class
