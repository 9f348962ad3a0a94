Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	''' <summary>
	''' Fills MSHFlexGrid1 on myform with an aging report, one block per selected party. Each block
	''' is a yellow header, one row per open item, and a bold TOTAL row. A yellow GRAND TOTAL row
	''' comes last. Only when letterformat is 0 is the form shown and progress reported.
	''' </summary>
	Public Sub AgeOutAllParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		Dim j1 As Object
		Dim processid As Integer
		' From here on, a failing statement is skipped and the next one runs. A bad query or a
		' missing field leaves a cell blank or a total short, and the report still finishes.
		On Error Resume Next
		Dim pmsSysErrorObject As New clsPmsErrorLog
		Dim cnnDataBase As New ADODB.Connection
		cnnDataBase.Open(constring)
		Dim mynarration, frmday1, frmday2, voucherno, frmday3, dte, mdated, headercaption, mvarRecPanel As String
		Dim entrydr, partyname, entrybal, entrycr, cnamt, gross As Double
		Dim srnocol, srno, processcount As Integer
		Dim totalrecords, le As Long
		Dim recdb, openingdr, dramt1, cramt1, entrycramount, outage1, openingbal, outage2, dueamount, payamt, totalincadjust, totaladjust, adjamtk, jamount, payno, paydb As Double
		Dim narrationvcl(12) As String
		Dim thisdate As Date
		Dim rssale As New ADODB.Recordset
		Dim rscredit As New ADODB.Recordset
		Dim rs As New ADODB.Recordset
		Dim rs5 As New ADODB.Recordset
		Dim rsmoney As New ADODB.Recordset
		Dim rs1 As New ADODB.Recordset
		Dim rstout As New ADODB.Recordset
		Dim rs2 As New ADODB.Recordset
		Dim rs4 As New ADODB.Recordset
		Dim rs3 As New ADODB.Recordset
		Dim rs8 As New ADODB.Recordset
		myform.Text = "|| Outstanding Age Wise All Party ||"
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
		myform.Label3.Text = "All Party OutStanding Age Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On:" & Format(Today, "dd/MM/yy")
		If letterformat = 0 Then myform.Show() Else myform.Hide()
		With myform
			dte = "SELECT * FROM PARAMETER"
			rs8 = Nothing
			rs8 = New ADODB.Recordset
			' Every recordset opens with CursorType 3 (adOpenStatic). That cursor gives a real
			' RecordCount and lets MoveFirst rewind the same rows on every pass of the day loop
			' below.
			rs8.Open(dte, cnnDataBase, 3, -1)
			rs8.MoveFirst()
			' These are the three day limits for the aging bands. rs8 must stay open, because the
			' transfer rows read toutreportword from it much later.
			frmday1 = rs8.Fields("outstandingage1").Value
			frmday2 = rs8.Fields("outstandingage2").Value
			frmday3 = rs8.Fields("outstandingage3").Value
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.set_Cols(12)
			.MSHFlexGrid1.fixedrows = 1
			narrationvcl(1) = "PARTY NAME"
			narrationvcl(2) = "AMT"
			narrationvcl(3) = "DATE"
			narrationvcl(4) = "LR DATE"
			narrationvcl(5) = "DUE DATE"
			narrationvcl(6) = "DAYS"
			' Str puts a leading space before positive numbers, so each value is trimmed before it
			' goes into the header text.
			narrationvcl(7) = LTrim(RTrim(Str(frmday1))) & " DAYS"
			narrationvcl(8) = LTrim(RTrim(Str(frmday1))) & "-" & LTrim(RTrim(Str(frmday2))) & " DAYS"
			narrationvcl(9) = LTrim(RTrim(Str(frmday2))) & "-" & LTrim(RTrim(Str(frmday3))) & " DAYS"
			narrationvcl(10) = "> " & LTrim(RTrim(Str(frmday3))) & " DAYS"
			narrationvcl(11) = "TOTAL"
			narrationvcl(12) = "NARRATION"
			' narrationvcl is filled from index 1, so element j1 + 1 becomes the heading of grid
			' column j1.
			For j1 = 0 To 11
				.MSHFlexGrid1.set_TextMatrix(0, j1, narrationvcl(j1 + 1))
			Next
			' Alignment 1 is left-centre and 7 is right-centre. The amount and day columns (1 and
			' 5 to 10) are right-aligned.
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
			.MSHFlexGrid1.set_ColAlignment(1, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(1, 7)
			.MSHFlexGrid1.set_ColAlignment(2, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
			.MSHFlexGrid1.set_ColAlignment(3, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
			.MSHFlexGrid1.set_ColAlignment(4, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
			.MSHFlexGrid1.set_ColAlignment(5, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
			.MSHFlexGrid1.set_ColAlignment(6, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
			.MSHFlexGrid1.set_ColAlignment(7, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
			.MSHFlexGrid1.set_ColAlignment(8, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
			.MSHFlexGrid1.set_ColAlignment(9, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
			.MSHFlexGrid1.set_ColAlignment(10, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
			.MSHFlexGrid1.set_ColAlignment(11, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
			.MSHFlexGrid1.set_ColWidth(0, 3000)
			.MSHFlexGrid1.set_ColWidth(1, 1500)
			.MSHFlexGrid1.set_ColWidth(2, 1600)
			.MSHFlexGrid1.set_ColWidth(3, 1100)
			.MSHFlexGrid1.set_ColWidth(4, 1100)
			.MSHFlexGrid1.set_ColWidth(5, 1500)
			.MSHFlexGrid1.set_ColWidth(6, 1500)
			.MSHFlexGrid1.set_ColWidth(7, 1500)
			.MSHFlexGrid1.set_ColWidth(8, 1500)
			.MSHFlexGrid1.set_ColWidth(9, 1500)
			.MSHFlexGrid1.set_ColWidth(10, 1500)
			.MSHFlexGrid1.set_ColWidth(11, 2500)
			' PartyCodeList rebuilds the IN list from numeric codes only. An empty or non-numeric
			' selection gives IN(NULL), which returns no party.
			dte = "select party.pname as pname, party.pcode as pcode,PARTY.CITY,PARTY.PHONE1,PARTY.PHONE2 from party where party.accounttype=1 AND PARTY.PCODE IN(" & PartyCodeList(P_TCOM) & ") order by party.pname"
			rs = Nothing
			rs = New ADODB.Recordset
			rs.Open(dte, cnnDataBase, 3, -1)
			' srno is always the index of the last row written. Row 0 holds the headings and row 1
			' stays blank, so the first party header goes on row 2. Rows is always grown before
			' srno moves onto a new row.
			srno = 1
			' entrydr, entrycr, entrybal, cnamt and gross are the grand totals of bands 1 to 4 and
			' of the overall total. They build up across all parties and are never reset inside
			' the loop.
			totalincadjust = 0
			totaladjust = 0
			payamt = 0
			entrydr = 0
			entrycr = 0
			entrybal = 0
			cnamt = 0
			gross = 0
			partyname = 0
			If rs.RecordCount > 0 Then rs.MoveFirst()
			totalrecords = rs.RecordCount
			Do While rs.EOF = False
				If letterformat = 0 Then
					processcount = rs.AbsolutePosition
					le = processcount
					headercaption = "Outstanding Age Wise All Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
					' The progress window opens on the first party only. For every later party,
					' pmsProcessStatus is checked, and a True result ends the report at once.
					If Val(le) = 1 Then
						processid = pmsSetProcess("Please Wait !!! Preparing Report.....", headercaption)
					ElseIf pmsProcessStatus(processid, "") Then
						If rs.State = 1 Then rs.Close()
						cnnDataBase.Close()
						Exit Sub
					End If
					mvarRecPanel = "Gathering Information....."
				End If
				' srnocol counts how many of the seven sources have open rows for this party. It
				' only decides whether the party is printed at all.
				srnocol = 0
				partyname = rs.Fields("pcode").Value
				' Opening-balance rows are not limited to cdt1..cdt2. Every unpaid one is listed,
				' before any dated entry.
				dte = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(partyname)) & " order by date,[no1]"
				If Not IsNothing(rs1) Then If rs1.State = 1 Then rs1.Close()
				rs1 = Nothing
				rs1 = New ADODB.Recordset
				rs1.Open(dte, cnnDataBase, 3, -1)
				If rs1.RecordCount > 0 Then srnocol = srnocol + 1 : rs1.MoveFirst()
				dte = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(partyname)) & " order by date,no1"
				If Not IsNothing(rs3) Then If rs3.State = 1 Then rs3.Close()
				rs3 = Nothing
				rs3 = New ADODB.Recordset
				rs3.Open(dte, cnnDataBase, 3, -1)
				If rs3.RecordCount > 0 Then srnocol = srnocol + 1 : rs3.MoveFirst()
				' A sale counts unless Cancel is 'Y'. A null Cancel is tested separately, because
				' a comparison with NULL is never true in SQL.
				dte = "select sale.* from sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(partyname)) & " order by [invdate],autoinc"
				If Not IsNothing(rssale) Then If rssale.State = 1 Then rssale.Close()
				rssale = Nothing
				rssale = New ADODB.Recordset
				rssale.Open(dte, cnnDataBase, 3, -1)
				If rssale.RecordCount > 0 Then srnocol = srnocol + 1 : rssale.MoveFirst()
				' Credit notes use paid <> gross, not paid < gross. A note paid beyond its gross
				' still appears.
				dte = "select credit.* from credit where paid <> gross and pcode = " & LTrim(Str(partyname)) & " order by [creditdate],val(creditno)"
				If Not IsNothing(rscredit) Then If rscredit.State = 1 Then rscredit.Close()
				rscredit = Nothing
				rscredit = New ADODB.Recordset
				rscredit.Open(dte, cnnDataBase, 3, -1)
				If rscredit.RecordCount > 0 Then srnocol = srnocol + 1 : rscredit.MoveFirst()
				dte = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(partyname)) & " Order by [invdate],val(invno)"
				If Not IsNothing(rstout) Then If rstout.State = 1 Then rstout.Close()
				rstout = Nothing
				rstout = New ADODB.Recordset
				rstout.Open(dte, cnnDataBase, 3, -1)
				If rstout.RecordCount > 0 Then srnocol = srnocol + 1 : rstout.MoveFirst()
				dte = "select moneydetail.*,money.narration from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno where paid < cramount and pcode = " & LTrim(Str(partyname)) & " order by moneydetail.[mdate],val(moneydetail.mno)"
				If Not IsNothing(rsmoney) Then If rsmoney.State = 1 Then rsmoney.Close()
				rsmoney = Nothing
				rsmoney = New ADODB.Recordset
				rsmoney.Open(dte, cnnDataBase, 3, -1)
				If rsmoney.RecordCount > 0 Then srnocol = srnocol + 1 : rsmoney.MoveFirst()
				' A journal line is open when either side, debit or credit, is not fully paid.
				dte = "select journaldetail.*,journal.narration from journaldetail LEFT JOIN journal ON journal.mno=journaldetail.mno where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(partyname)) & " order by journaldetail.[mdate],val(journaldetail.mno)"
				If Not IsNothing(rs2) Then If rs2.State = 1 Then rs2.Close()
				rs2 = Nothing
				rs2 = New ADODB.Recordset
				rs2.Open(dte, cnnDataBase, 3, -1)
				If rs2.RecordCount > 0 Then srnocol = srnocol + 1 : rs2.MoveFirst()
				dte = "select mjournaldetail.* from mjournaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(partyname)) & " order by [mdate],val(mno)"
				If Not IsNothing(rs4) Then If rs4.State = 1 Then rs4.Close()
				rs4 = Nothing
				rs4 = New ADODB.Recordset
				rs4.Open(dte, cnnDataBase, 3, -1)
				If rs4.RecordCount > 0 Then srnocol = srnocol + 1 : rs4.MoveFirst()
				' A party with no open rows in any source gets no header, no rows and no total
				' line.
				If srnocol > 0 Then
					If rssale.RecordCount > 0 Then rssale.MoveFirst()
					If rsmoney.RecordCount > 0 Then rsmoney.MoveFirst()
					thisdate = cdt1
					' openingdr, dramt1, cramt1, entrycramount and openingbal are this party's
					' totals for bands 1 to 4 and its overall total. They are reset here for each
					' party.
					recdb = 0
					openingdr = 0
					dramt1 = 0
					cramt1 = 0
					entrycramount = 0
					openingbal = 0
					srno = srno + 1
					.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
					mynarration = ""
					mynarration = rs.Fields("pname").Value
					' The city is appended only when both the name and the city are non-blank.
					If Len(LTrim(RTrim(rs.Fields("pname").Value))) > 0 Then If Len(LTrim(RTrim(rs.Fields("city").Value))) > 0 Then mynarration = mynarration + ", " + rs.Fields("city").Value
					.mshflexgrid1.row = srno
					.mshflexgrid1.col = 0
					.mshflexgrid1.cellbackcolor = Color.Yellow
					.MSHFlexGrid1.set_TextMatrix(srno, 0, mynarration)
					.mshflexgrid1.row = srno
					.mshflexgrid1.col = 2
					.mshflexgrid1.cellbackcolor = Color.Yellow
					If Not IsDBNull(rs.Fields("phone1").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 2, "PH :" & LTrim(rs.Fields("phone1").Value))
					outage1 = 0
					outage1 = ReturnBalance(partyname, cdt2.AddDays(1), constring)
					If rs1.RecordCount > 0 Then rs1.MoveFirst()
					Do While rs1.EOF = False
						srno = srno + 1
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
						.MSHFlexGrid1.set_TextMatrix(srno, 0, "O-Dist-" & LTrim(rs1.Fields("no1").Value))
						.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rs1.Fields("dramount").Value, "########0.00"))
						If Not IsDBNull(rs1.Fields("date").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 2, Format(rs1.Fields("date").Value, "dd/MM/yy"))
						If Not IsDBNull(rs1.Fields("duedate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 4, Format(rs1.Fields("duedate").Value, "dd/MM/yy"))
						dueamount = 0
						' Column 5 shows the days past the due date, measured to Today. A future
						' or missing due date shows 0.
						If Not IsDBNull(rs1.Fields("duedate").Value) Then dueamount = DateDiff(DateInterval.Day, rs1.Fields("duedate").Value, Today)
						If dueamount > 0 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 5, dueamount)
						Else
							.MSHFlexGrid1.set_TextMatrix(srno, 5, 0)
						End If
						outage2 = 0
						' Age is counted to Today, not to cdt2. An entry with no date gets age 0
						' and so falls in the first band.
						If Not IsDBNull(rs1.Fields("date").Value) Then outage2 = DateDiff(DateInterval.Day, rs1.Fields("date").Value, Today)
						' The bands are <= day1, then (day1, day2], then (day2, day3], then
						' everything older. With limits 30/60/90, an item 45 days old goes to
						' column 7, and one 120 days old goes to column 9.
						If outage2 <= frmday1 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(rs1.Fields("dramount").Value - rs1.Fields("paid").Value, "########0.00"))
							openingdr = openingdr + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
							entrydr = entrydr + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						ElseIf outage2 > frmday1 And outage2 <= frmday2 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 7, Format(rs1.Fields("dramount").Value - rs1.Fields("paid").Value, "########0.00"))
							dramt1 = dramt1 + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
							entrycr = entrycr + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						ElseIf outage2 > frmday2 And outage2 <= frmday3 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 8, Format(rs1.Fields("dramount").Value - rs1.Fields("paid").Value, "########0.00"))
							cramt1 = cramt1 + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
							entrybal = entrybal + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						Else
							.MSHFlexGrid1.set_TextMatrix(srno, 9, Format(rs1.Fields("dramount").Value - rs1.Fields("paid").Value, "########0.00"))
							entrycramount = entrycramount + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
							cnamt = cnamt + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						End If
						' Column 1 shows the full document amount. Columns 6 to 10 show only the
						' unpaid part, dramount minus paid.
						.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(rs1.Fields("dramount").Value - rs1.Fields("paid").Value, "########0.00"))
						openingbal = openingbal + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						gross = gross + (rs1.Fields("dramount").Value - rs1.Fields("paid").Value)
						.MSHFlexGrid1.set_TextMatrix(srno, 11, rs1.Fields("narration").Value)
						rs1.MoveNext()
					Loop
					If rs3.RecordCount > 0 Then rs3.MoveFirst()
					Do While rs3.EOF = False
						srno = srno + 1
						.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
						.MSHFlexGrid1.set_TextMatrix(srno, 0, "O-Credit-" & LTrim(rs3.Fields("no1").Value))
						.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rs3.Fields("cramount").Value, "########0.00"))
						If Not IsDBNull(rs3.Fields("date").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 2, Format(rs3.Fields("date").Value, "dd/MM/yy"))
						If Not IsDBNull(rs3.Fields("duedate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 4, Format(rs3.Fields("duedate").Value, "dd/MM/yy"))
						outage2 = 0
						If Not IsDBNull(rs3.Fields("date").Value) Then outage2 = DateDiff(DateInterval.Day, rs3.Fields("date").Value, Today)
						If outage2 <= frmday1 Then
							' An opening credit reduces the balance, so it is shown negative and
							' subtracted from both the band total and the overall total.
							.MSHFlexGrid1.set_TextMatrix(srno, 6, Format((rs3.Fields("cramount").Value - rs3.Fields("paid").Value) * -1, "########0.00"))
							openingdr = openingdr - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
							entrydr = entrydr - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						ElseIf outage2 > frmday1 And outage2 <= frmday2 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 7, Format((rs3.Fields("cramount").Value - rs3.Fields("paid").Value) * -1, "########0.00"))
							dramt1 = dramt1 - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
							entrycr = entrycr - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						ElseIf outage2 > frmday2 And outage2 <= frmday3 Then
							.MSHFlexGrid1.set_TextMatrix(srno, 8, Format((rs3.Fields("cramount").Value - rs3.Fields("paid").Value) * -1, "########0.00"))
							cramt1 = cramt1 - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
							entrybal = entrybal - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						Else
							.MSHFlexGrid1.set_TextMatrix(srno, 9, Format((rs3.Fields("cramount").Value - rs3.Fields("paid").Value) * -1, "########0.00"))
							entrycramount = entrycramount - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
							cnamt = cnamt - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						End If
						.MSHFlexGrid1.set_TextMatrix(srno, 10, Format((rs3.Fields("cramount").Value - rs3.Fields("paid").Value) * -1, "########0.00"))
						openingbal = openingbal - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						gross = gross - (rs3.Fields("cramount").Value - rs3.Fields("paid").Value)
						.MSHFlexGrid1.set_TextMatrix(srno, 11, rs3.Fields("narration").Value)
						rs3.MoveNext()
					Loop
					' This walks each day from cdt1 to cdt2 inclusive and rescans every open row
					' of six sources for entries on that day. Rows dated outside the range, or
					' with a null date, are never shown. The work grows as days × rows.
					Do Until thisdate > cdt2
						If rssale.RecordCount > 0 Then rssale.MoveFirst()
						Do While rssale.EOF = False
							If Not IsDBNull(rssale.Fields("invdate").Value) AndAlso rssale.Fields("invdate").Value = thisdate Then
								.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
								srno = srno + 1
								.MSHFlexGrid1.set_TextMatrix(srno, 0, "Dist. - " & LTrim(rssale.Fields("invno").Value))
								.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rssale.Fields("gross").Value, "########0.00"))
								.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(rssale.Fields("invdate").Value, "dd/MM/yy"))
								If Not IsDBNull(rssale.Fields("lrdate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 3, Format(rssale.Fields("lrdate").Value, "dd/MM/yy"))
								If Not IsDBNull(rssale.Fields("duedate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 4, Format(rssale.Fields("duedate").Value, "dd/MM/yy"))
								dueamount = 0
								If Not IsDBNull(rssale.Fields("duedate").Value) Then dueamount = DateDiff(DateInterval.Day, rssale.Fields("duedate").Value, Today)
								If dueamount > 0 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 5, dueamount)
								Else
									.MSHFlexGrid1.set_TextMatrix(srno, 5, 0)
								End If
								outage2 = 0
								outage2 = DateDiff(DateInterval.Day, rssale.Fields("invdate").Value, Today)
								If outage2 <= frmday1 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
									openingdr = openingdr + rssale.Fields("gross").Value - rssale.Fields("paid").Value
									entrydr = entrydr + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								ElseIf outage2 > frmday1 And outage2 <= frmday2 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 7, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
									dramt1 = dramt1 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
									entrycr = entrycr + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								ElseIf outage2 > frmday2 And outage2 <= frmday3 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 8, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
									cramt1 = cramt1 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
									entrybal = entrybal + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								Else
									.MSHFlexGrid1.set_TextMatrix(srno, 9, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
									entrycramount = entrycramount + rssale.Fields("gross").Value - rssale.Fields("paid").Value
									cnamt = cnamt + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								End If
								.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
								openingbal = openingbal + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								gross = gross + rssale.Fields("gross").Value - rssale.Fields("paid").Value
								.MSHFlexGrid1.set_TextMatrix(srno, 11, rssale.Fields("remarks").Value)
							End If
							rssale.MoveNext()
						Loop
						If rstout.RecordCount > 0 Then rstout.MoveFirst()
						Do While rstout.EOF = False
							If Not IsDBNull(rstout.Fields("invdate").Value) AndAlso rstout.Fields("invdate").Value = thisdate Then
								.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
								srno = srno + 1
								' The label for transfer rows comes from PARAMETER.toutreportword,
								' not from a fixed text.
								.MSHFlexGrid1.set_TextMatrix(srno, 0, rs8.Fields("toutreportword").Value + " - " + LTrim(rstout.Fields("invno").Value))
								.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rstout.Fields("gross").Value, "########0.00"))
								.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(rstout.Fields("invdate").Value, "dd/MM/yy"))
								If Not IsDBNull(rstout.Fields("lrdate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 3, Format(rstout.Fields("lrdate").Value, "dd/MM/yy"))
								If Not IsDBNull(rstout.Fields("duedate").Value) Then .MSHFlexGrid1.set_TextMatrix(srno, 4, Format(rstout.Fields("duedate").Value, "dd/MM/yy"))
								dueamount = 0
								If Not IsDBNull(rstout.Fields("duedate").Value) Then dueamount = DateDiff(DateInterval.Day, rstout.Fields("duedate").Value, Today)
								If dueamount > 0 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 5, dueamount)
								Else
									.MSHFlexGrid1.set_TextMatrix(srno, 5, 0)
								End If
								outage2 = 0
								outage2 = DateDiff(DateInterval.Day, rstout.Fields("invdate").Value, Today)
								If outage2 <= frmday1 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(rstout.Fields("gross").Value - rstout.Fields("paid").Value, "########0.00"))
									openingdr = openingdr + rstout.Fields("gross").Value - rstout.Fields("paid").Value
									entrydr = entrydr + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								ElseIf outage2 > frmday1 And outage2 <= frmday2 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 7, Format(rstout.Fields("gross").Value - rstout.Fields("paid").Value, "########0.00"))
									dramt1 = dramt1 + rstout.Fields("gross").Value - rstout.Fields("paid").Value
									entrycr = entrycr + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								ElseIf outage2 > frmday2 And outage2 <= frmday3 Then
									.MSHFlexGrid1.set_TextMatrix(srno, 8, Format(rstout.Fields("gross").Value - rstout.Fields("paid").Value, "########0.00"))
									cramt1 = cramt1 + rstout.Fields("gross").Value - rstout.Fields("paid").Value
									entrybal = entrybal + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								Else
									.MSHFlexGrid1.set_TextMatrix(srno, 9, Format(rstout.Fields("gross").Value - rstout.Fields("paid").Value, "########0.00"))
									entrycramount = entrycramount + rstout.Fields("gross").Value - rstout.Fields("paid").Value
									cnamt = cnamt + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								End If
								.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(rstout.Fields("gross").Value - rstout.Fields("paid").Value, "########0.00"))
								openingbal = openingbal + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								gross = gross + rstout.Fields("gross").Value - rstout.Fields("paid").Value
								.MSHFlexGrid1.set_TextMatrix(srno, 11, rstout.Fields("remarks").Value)
							End If
							rstout.MoveNext()
						Loop
						If rscredit.RecordCount > 0 Then rscredit.MoveFirst()
						Do While rscredit.EOF = False
							If Not IsDBNull(rscredit.Fields("creditdate").Value) AndAlso rscredit.Fields("creditdate").Value = thisdate Then
								.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
								srno = srno + 1
								.MSHFlexGrid1.set_TextMatrix(srno, 0, "Credit - " & LTrim(RTrim(Str(rscredit.Fields("creditno").Value))))
								.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rscredit.Fields("gross").Value, "########0.00"))
								.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(rscredit.Fields("creditdate").Value, "dd/MM/yy"))
								' Credit notes always go to the first band and column 6, whatever
								' their age, and are shown negative. No narration is written for
								' them.
								.MSHFlexGrid1.set_TextMatrix(srno, 6, Format((rscredit.Fields("gross").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
								openingdr = openingdr - (rscredit.Fields("gross").Value - rscredit.Fields("paid").Value)
								entrydr = entrydr - (rscredit.Fields("gross").Value - rscredit.Fields("paid").Value)
								.MSHFlexGrid1.set_TextMatrix(srno, 10, Format((rscredit.Fields("gross").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
								openingbal = openingbal - (rscredit.Fields("gross").Value - rscredit.Fields("paid").Value)
								gross = gross - (rscredit.Fields("gross").Value - rscredit.Fields("paid").Value)
							End If
							rscredit.MoveNext()
						Loop
						If rsmoney.RecordCount > 0 Then rsmoney.MoveFirst()
						Do While rsmoney.EOF = False
							If Not IsDBNull(rsmoney.Fields("mdate").Value) AndAlso rsmoney.Fields("mdate").Value = thisdate Then
								' The query already limits rsmoney to this party, so this check
								' never drops a row.
								If rsmoney.Fields("pcode").Value = partyname Then
									.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
									srno = srno + 1
									.MSHFlexGrid1.set_TextMatrix(srno, 0, "Money - " & LTrim(rsmoney.Fields("mno").Value))
									.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(rsmoney.Fields("cramount").Value, "########0.00"))
									.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(thisdate, "dd/MM/yy"))
									' Receipts are handled like credit notes: first band only,
									' negative, unpaid part only.
									.MSHFlexGrid1.set_TextMatrix(srno, 6, Format((rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value) * -1, "########0.00"))
									openingdr = openingdr - (rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value)
									entrydr = entrydr - (rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value)
									.MSHFlexGrid1.set_TextMatrix(srno, 10, Format((rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value) * -1, "########0.00"))
									openingbal = openingbal - (rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value)
									gross = gross - (rsmoney.Fields("cramount").Value - rsmoney.Fields("paid").Value)
									.MSHFlexGrid1.set_TextMatrix(srno, 11, rsmoney.Fields("narration").Value)
								End If
							End If
							rsmoney.MoveNext()
						Loop
						adjamtk = 0
						If rs2.RecordCount > 0 Then rs2.MoveFirst()
						Do While rs2.EOF = False
							If Not IsDBNull(rs2.Fields("mdate").Value) Then
								mdated = rs2.Fields("mdate").Value
							Else
								mdated = ""
							End If
							If Not IsDBNull(rs2.Fields("mdate").Value) AndAlso rs2.Fields("mdate").Value = thisdate Then
								If rs2.Fields("pcode").Value = partyname Then
									.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
									srno = srno + 1
									.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(thisdate, "dd/MM/yy"))
									voucherno = rs2.Fields("mno").Value
									.MSHFlexGrid1.set_TextMatrix(srno, 0, "Journal - " & LTrim(rs2.Fields("mno").Value))
									paydb = Val(rs2.Fields("paid").Value)
									' A journal line with a credit amount counts as a negative
									' unpaid credit; otherwise it counts as a positive unpaid
									' debit. Example: cramount 500 with paid 200 gives -300.
									' Either way the value goes to the first band.
									If Val(rs2.Fields("cramount").Value) > 0 Then
										payno = (rs2.Fields("cramount").Value - paydb) * -1
										.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(payno, "########0.00"))
									Else
										payno = rs2.Fields("dramount").Value - paydb
										.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(payno, "########0.00"))
									End If
									' jamount is reset on every row, so it only ever holds the
									' current line's amount.
									jamount = 0
									jamount = jamount + payno
									.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(payno, "########0.00"))
									openingdr = openingdr + payno
									entrydr = entrydr + payno
									.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(payno, "########0.00"))
									openingbal = openingbal + payno
									gross = gross + payno
									.MSHFlexGrid1.set_TextMatrix(srno, 11, rs2.Fields("narration").Value)
								End If
							End If
							rs2.MoveNext()
						Loop
						adjamtk = 0
						If rs4.RecordCount > 0 Then rs4.MoveFirst()
						Do While rs4.EOF = False
							If Not IsDBNull(rs4.Fields("mdate").Value) Then
								mdated = rs4.Fields("mdate").Value
							Else
								mdated = ""
							End If
							If Not IsDBNull(rs4.Fields("mdate").Value) AndAlso rs4.Fields("mdate").Value = thisdate Then
								If rs4.Fields("pcode").Value = partyname Then
									.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
									srno = srno + 1
									.MSHFlexGrid1.set_TextMatrix(srno, 2, Format(thisdate, "dd/MM/yy"))
									voucherno = rs4.Fields("mno").Value
									' Unlike other sources, these rows carry only the voucher
									' number, with no prefix.
									.MSHFlexGrid1.set_TextMatrix(srno, 0, LTrim(rs4.Fields("mno").Value))
									paydb = Val(rs4.Fields("paid").Value)
									If Val(rs4.Fields("cramount").Value) > 0 Then
										payno = (rs4.Fields("cramount").Value - paydb) * -1
										.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(payno, "########0.00"))
									Else
										payno = rs4.Fields("dramount").Value - paydb
										.MSHFlexGrid1.set_TextMatrix(srno, 1, Format(payno, "########0.00"))
									End If
									jamount = 0
									jamount = jamount + payno
									.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(payno, "########0.00"))
									openingdr = openingdr + payno
									entrydr = entrydr + payno
									.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(payno, "########0.00"))
									openingbal = openingbal + payno
									gross = gross + payno
									' The narration comes from the header record with the same
									' mno. Single quotes are doubled so that a quote in the number
									' cannot break the SQL string.
									dte = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs4.Fields("mno").Value), "'", "''") & "'"
									rs5 = Nothing
									rs5 = New ADODB.Recordset
									rs5.Open(dte, cnnDataBase, 3, -1)
									If rs5.RecordCount > 0 Then
										.MSHFlexGrid1.set_TextMatrix(srno, 11, rs5.Fields("narration").Value)
									End If
									If Not IsNothing(rs5) Then
										If rs5.State = 1 Then rs5.Close()
										rs5 = Nothing
									End If
								End If
							End If
							rs4.MoveNext()
						Loop
						thisdate = thisdate.AddDays(1)
					Loop
					' Each party reopens these recordsets, so they are closed here before the next
					' party.
					If Not IsNothing(rscredit) Then
						If rscredit.State = 1 Then rscredit.Close()
						rscredit = Nothing
					End If
					If Not IsNothing(rsmoney) Then
						If rsmoney.State = 1 Then rsmoney.Close()
						rsmoney = Nothing
					End If
					If Not IsNothing(rssale) Then
						If rssale.State = 1 Then rssale.Close()
						rssale = Nothing
					End If
					If Not IsNothing(rs4) Then
						If rs4.State = 1 Then rs4.Close()
						rs4 = Nothing
					End If
					If Not IsNothing(rs2) Then
						If rs2.State = 1 Then rs2.Close()
						rs2 = Nothing
					End If
					If Not IsNothing(rs3) Then
						If rs3.State = 1 Then rs3.Close()
						rs3 = Nothing
					End If
					If Not IsNothing(rs1) Then
						If rs1.State = 1 Then rs1.Close()
						rs1 = Nothing
					End If
					If Not IsNothing(rstout) Then
						If rstout.State = 1 Then rstout.Close()
						rstout = Nothing
					End If
					' This is the party total row, with the five per-party sums in bold under the
					' band columns. The extra row added after it leaves a blank line between
					' parties.
					.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1 : srno = srno + 1
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 2 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 2, "TOTAL: ")
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 6 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(openingdr, "########0.00"))
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 7 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 7, Format(dramt1, "########0.00"))
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 8 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 8, Format(cramt1, "########0.00"))
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 9 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 9, Format(entrycramount, "########0.00"))
					.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 10 : .MSHFlexGrid1.cellfontbold = True
					.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(openingbal, "########0.00"))
					.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1 : srno = srno + 1
				End If
				rs.MoveNext()
			Loop
			' The grand total row sits after the last party block. When no party had open items,
			' all of its values are 0.00.
			.MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1 : srno = srno + 1
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 2 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 2, "GRAND TOTAL: ")
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 6 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 6, Format(entrydr, "########0.00"))
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 7 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 7, Format(entrycr, "########0.00"))
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 8 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 8, Format(entrybal, "########0.00"))
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 9 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 9, Format(cnamt, "########0.00"))
			.MSHFlexGrid1.row = srno : .MSHFlexGrid1.col = 10 : .MSHFlexGrid1.cellbackcolor = Color.Yellow
			.MSHFlexGrid1.set_TextMatrix(srno, 10, Format(gross, "########0.00"))
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1 : srno = srno + 1
		End With
		If Not IsNothing(rs) Then
			If rs.State = 1 Then rs.Close()
			rs = Nothing
		End If
		Call pmsCloseProcess(processid)
		' The user log gets at most 200 characters of the report caption.
		Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		cnnDataBase.Close()
		rssale = Nothing
		rscredit = Nothing
		rs = Nothing
		rs5 = Nothing
		rsmoney = Nothing
		rs1 = Nothing
		rstout = Nothing
		rs2 = Nothing
		rs4 = Nothing
		rs3 = Nothing
		System.GC.Collect()
	End Sub
	''' <summary>
	''' Turns the selection in codes into a comma-separated list of numbers for an SQL IN clause.
	''' Items are split on commas and stripped of spaces, tabs and single quotes. Only items that
	''' parse as numbers in the invariant culture are kept, and Str writes them back with a '.'
	''' decimal point. Example: "12, '7',abc" gives "12,7".
	''' </summary>
	Private Shared Function PartyCodeList(ByVal codes As Object) As String
		Dim parts As New System.Collections.Generic.List(Of String)
		Dim n As Double
		For Each item As String In Convert.ToString(codes).Split(","c)
			If Double.TryParse(item.Trim(" "c, "'"c, ControlChars.Tab), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, n) Then parts.Add(LTrim(Str(n)))
		Next
		' NULL keeps the IN clause valid when nothing usable was given, and it matches no row.
		If parts.Count = 0 Then Return "NULL"
		Return String.Join(",", parts.ToArray())
	End Function
End Class
