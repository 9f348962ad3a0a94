Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	Public Sub SK_OpeningReport(ByVal myform As Object, ByVal constring As String, ByVal P_RTYPE As String, ByVal P_TPROD1 As String, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' Any failing statement is skipped and the run goes on, so later steps work on whatever
		' state the earlier ones left.
		On Error Resume Next
		Dim g As New clsPmsErrorLog
		Dim k As New ADODB.Connection
		k.Open(constring)
		Dim i As Integer
		Dim r1 As Integer
		Dim opc As Double
		Dim pacc As Double
		Dim pop As Double
		Dim c As String
		Dim ac As String
		Dim bs As String = ""
		Dim ar As String
		Dim dmm As Object
		Dim dp As String
		Dim dacc As Double
		Dim dpd As Double
		Dim dbal As Double
		Dim t6 As Double
		Dim updp As Double
		Dim updc As Double
		Dim updb As Double
		Dim t7 As Double
		Dim t8 As Double
		Dim t10 As Double
		Dim srcmp As String
		Dim t9 As Double
		Dim spd As Double
		Dim d1 As Object
		Dim pt As Double
		Dim w As Long
		Dim rs As New ADODB.Recordset
		Dim rs1 As New ADODB.Recordset
		' A letterformat of 0 shows the form; any other value fills the grid on a hidden form.
		If letterformat = 0 Then
			myform.Show()
		Else
			myform.Hide()
		End If
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
		myform.Label3.text = "List Of Opening Account"
		myform.text = "|| LIST OF OPENING ACCOUNT REPORT LISTING ||"
		With myform
			' Only the comma-separated codes that parse as numbers reach the IN list. For example
			' "12, 'x', '7'" becomes "12,'7'".
			Dim codeList As String = SK_NumericInList(P_TPROD1)
			' Only these two exact values build a query; any other P_RTYPE leaves bs empty.
			If P_RTYPE = "Party Wise" Then
				' The ORDER BY on Party.Pname keeps each party's rows together, which the
				' party-change check in the loop depends on. The LEFT JOIN keeps parties that have
				' no district.
				bs = "Select Party.Pname As Party, District.Districtname As HQr, Openingbalance.Type As Type , Openingbalance.no1 As no1 ,Openingbalance.date As Odate ,Openingbalance.cramount As cramount,Openingbalance.dramount As dramount,Openingbalance.paid As paid,Openingbalance.duedate As [DUE DATE],Openingbalance.narration As narration,sp.pname From ( Openingbalance INNER JOIN (Party Left Outer JOIN District On Party.Partydistrict = District.Districtno) On Party.Pcode = Openingbalance.Pcode)left join party as sp on sp.pcode=openingbalance.SalesPersonNo Where val(Openingbalance.Pcode) In(" & codeList & ") Order By Party.Pname, Openingbalance.date"
			Else
				If P_RTYPE = "HQtr Wise" Then
					' The INNER JOIN on District drops parties without a district from this
					' layout.
					bs = "Select Party.Pname As Party, District.Districtname As HQr, Openingbalance.Type As Type , Openingbalance.no1 As no1 ,Openingbalance.date As Odate ,Openingbalance.cramount As cramount,Openingbalance.dramount As dramount,Openingbalance.paid As paid,Openingbalance.duedate As [DUE DATE],Openingbalance.narration As narration,sp.pname From ( Openingbalance INNER JOIN (Party INNER JOIN District On Party.Partydistrict = District.Districtno) On Party.Pcode = Openingbalance.Pcode)left join party as sp on sp.pcode=openingbalance.SalesPersonNo Where val(Openingbalance.Pcode) In(" & codeList & ") Order By District.Districtname, Party.Pname, Openingbalance.date"
				End If
			End If
			.MSHFlexGrid1.FixedRows = 1
			.MSHFlexGrid1.Clear()
			' Row 1 stays blank; the loop appends data rows after it.
			.MSHFlexGrid1.Rows = 2
			.MSHFlexGrid1.set_Cols(12)
			.MSHFlexGrid1.set_ColWidth(0, 3000)
			.MSHFlexGrid1.set_ColWidth(1, 2500)
			.MSHFlexGrid1.set_ColWidth(2, 1500)
			.MSHFlexGrid1.set_ColWidth(4, 1100)
			.MSHFlexGrid1.set_ColWidth(5, 1500)
			.MSHFlexGrid1.set_ColWidth(6, 1500)
			.MSHFlexGrid1.set_ColWidth(7, 1500)
			.MSHFlexGrid1.set_ColWidth(8, 1500)
			.MSHFlexGrid1.set_ColWidth(9, 1500)
			.MSHFlexGrid1.set_ColWidth(10, 2000)
			.MSHFlexGrid1.set_ColWidth(11, 2000)
			If P_RTYPE = "Party Wise" Then
				.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
			Else
				.MSHFlexGrid1.set_TextMatrix(0, 0, "CITY / HQtr")
			End If
			If P_RTYPE = "Party Wise" Then
				.MSHFlexGrid1.set_TextMatrix(0, 1, "CITY / HQtr")
			Else
				.MSHFlexGrid1.set_TextMatrix(0, 1, "PARTY NAME")
			End If
			.MSHFlexGrid1.set_TextMatrix(0, 2, "TYPE")
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
			.MSHFlexGrid1.set_ColAlignment(1, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
			.MSHFlexGrid1.set_ColAlignment(2, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
			.MSHFlexGrid1.set_TextMatrix(0, 3, "NO")
			.MSHFlexGrid1.set_ColAlignment(3, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
			.MSHFlexGrid1.set_TextMatrix(0, 4, "DATE")
			.MSHFlexGrid1.set_ColAlignment(4, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
			.MSHFlexGrid1.set_TextMatrix(0, 5, "CR AMT")
			.MSHFlexGrid1.set_ColAlignment(5, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
			.MSHFlexGrid1.set_TextMatrix(0, 6, "DR AMT")
			.MSHFlexGrid1.set_ColAlignment(6, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
			.MSHFlexGrid1.set_TextMatrix(0, 7, "PAID")
			.MSHFlexGrid1.set_ColAlignment(7, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
			.MSHFlexGrid1.set_TextMatrix(0, 8, "BALANCE")
			.MSHFlexGrid1.set_ColAlignment(8, 7)
			.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
			.MSHFlexGrid1.set_TextMatrix(0, 9, "DUE DATE")
			.MSHFlexGrid1.set_ColAlignment(9, 1)
			.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)
			.MSHFlexGrid1.set_TextMatrix(0, 10, "NARRATION")
			.MSHFlexGrid1.set_ColAlignment(10, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
			.MSHFlexGrid1.set_TextMatrix(0, 11, "SALE PERSON")
			.MSHFlexGrid1.set_ColAlignment(11, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
			JK_ShowProgressbar("List Of Opening Account ", "Preparing...", myform, 0, 0, "")
			rs = Nothing
			rs = New ADODB.Recordset
			' A static cursor is used so RecordCount holds the real row count.
			rs.Open(bs, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			If rs.State <> 1 Then JK_CloseProgressbar() : k.Close() : Exit Sub
			If rs.RecordCount > 0 Then
				rs.MoveFirst()
			End If
			w = rs.RecordCount
			dp = ""
			c = ""
			Do While rs.EOF = False
				' A true result ends the report at once, leaving the grid as filled so far.
				If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) = True Then rs.Close() : rs1.Close() : k.Close() : JK_CloseProgressbar() : Exit Sub
				i = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = i + 1
				ac = rs.Fields("Party").Value
				' When the party changes, the previous party's totals are written before the
				' counters reset.
				If ac <> dp Then
					If qtype = 1 Then
						' A subtotal row is added only with qtype 1 and only when the previous
						' party had more than one row.
						If Val(r1) > 1 Then
							SK_OpeningReportPartyTotal(.MSHFlexGrid1, i, P_RTYPE, opc, pop, pacc)
							' After a subtotal, one more row is appended so the new party's first
							' record goes below the total.
							i = .MSHFlexGrid1.Rows
							.MSHFlexGrid1.Rows = i + 1
						End If
					End If
					' This counts party groups; the grand total depends on it.
					ar = Val(ar) + 1
					r1 = 0
					opc = 0
					pop = 0
					pacc = 0
					If P_RTYPE = "HQtr Wise" Then
						.MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("Party").Value)
					Else
						.MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("Party").Value)
					End If
					If P_RTYPE = "Party Wise" Then
						.MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("Hqr").Value.ToString)
					End If
				End If
				If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) = True Then rs.Close() : rs1.Close() : k.Close() : JK_CloseProgressbar() : Exit Sub
				dp = rs.Fields("Party").Value
				If P_RTYPE = "HQtr Wise" Then
					If rs.Fields("Hqr").Value.ToString <> c Then
						.MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("Hqr").Value)
					End If
				End If
				c = rs.Fields("Hqr").Value.ToString
				If rs.Fields("Type").Value.ToString <> "" Then .MSHFlexGrid1.set_TextMatrix(i, 2, rs.Fields("Type").Value)
				If rs.Fields("No1").Value.ToString <> "" Then .MSHFlexGrid1.set_TextMatrix(i, 3, rs.Fields("No1").Value)
				If IsDBNull(rs.Fields("Odate").Value) = False Then .MSHFlexGrid1.set_TextMatrix(i, 4, Format(rs.Fields("Odate").Value, "dd/MM/yy"))
				' Only a positive credit is shown; zero, negative or null credit shows 0.00 and
				' adds nothing to the totals.
				If Val(rs.Fields("cramount").Value) > 0 Then
					.MSHFlexGrid1.set_TextMatrix(i, 5, Format(rs.Fields("cramount").Value, "########0.00"))
				Else
					.MSHFlexGrid1.set_TextMatrix(i, 5, "0.00")
				End If
				' opc, pop and pacc total the current party; updc, updb and t8 total the whole
				' report. All of them add the rounded cell text.
				opc = Val(opc) + Val(.MSHFlexGrid1.get_TextMatrix(i, 5))
				updc = Val(updc) + Val(.MSHFlexGrid1.get_TextMatrix(i, 5))
				If rs.Fields("dramount").Value.ToString <> "" Then
					.MSHFlexGrid1.set_TextMatrix(i, 6, Format(rs.Fields("dramount").Value, "########0.00"))
				Else
					.MSHFlexGrid1.set_TextMatrix(i, 6, "0.00")
				End If
				pop = Val(pop) + Val(.MSHFlexGrid1.get_TextMatrix(i, 6))
				updb = Val(updb) + Val(.MSHFlexGrid1.get_TextMatrix(i, 6))
				If rs.Fields("Paid").Value.ToString <> "" Then
					.MSHFlexGrid1.set_TextMatrix(i, 7, Format(rs.Fields("Paid").Value, "########0.00"))
				Else
					.MSHFlexGrid1.set_TextMatrix(i, 7, "0.00")
				End If
				pacc = Val(pacc) + Val(.MSHFlexGrid1.get_TextMatrix(i, 7))
				t8 = Val(t8) + Val(.MSHFlexGrid1.get_TextMatrix(i, 7))
				dacc = Val(.MSHFlexGrid1.get_TextMatrix(i, 5))
				dpd = Val(.MSHFlexGrid1.get_TextMatrix(i, 6))
				pt = Val(.MSHFlexGrid1.get_TextMatrix(i, 7))
				' This uses the same netting as the subtotal. When credit equals debit and paid is
				' 0, the result is "0.00 Dr".
				If Val(dacc) > Val(dpd) Then
					t10 = Val(dacc) - Val(dpd)
					dbal = 0
				Else
					dbal = Val(dpd) - Val(dacc)
					t10 = 0
				End If
				If Val(t10) > 0 Then
					If Val(t10) < Val(pt) Then
						dmm = Val(pt) - Val(t10)
						dmm = Format(Val(dmm), "########0.00") & " Dr"
					Else
						dmm = Val(t10) - Val(pt)
						dmm = Format(Val(dmm), "########0.00") & " Cr"
					End If
				Else
					If Val(dbal) < Val(pt) Then
						dmm = Val(pt) - Val(dbal)
						dmm = Format(Val(dmm), "########0.00") & " Cr"
					Else
						dmm = Val(dbal) - Val(pt)
						dmm = Format(Val(dmm), "########0.00") & " Dr"
					End If
				End If
				.MSHFlexGrid1.set_TextMatrix(i, 8, dmm)
				.MSHFlexGrid1.set_TextMatrix(i, 9, rs.Fields("DUE DATE").Value)
				.MSHFlexGrid1.set_TextMatrix(i, 10, rs.Fields("narration").Value.ToString)
				If IsDBNull(rs.Fields(10).Value) = False Then
					.MSHFlexGrid1.set_TextMatrix(i, 11, rs.Fields(10).Value)
				Else
					srcmp = "select party.pname from (party  left join msr on msr.msrno=party.msrno)where party.msrno " & rs.Fields("party").Value & ""
					rs1 = Nothing
					rs1 = New ADODB.Recordset
					rs1.Open(srcmp, k, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
					.MSHFlexGrid1.set_TextMatrix(i, 11, rs1.Fields("party").Value)
				End If
				r1 = Val(r1) + 1
				rs.MoveNext()
			Loop
			If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) = True Then rs.Close() : rs1.Close() : k.Close() : JK_CloseProgressbar() : Exit Sub
			If qtype = 1 And Val(r1) > 1 Then
				i = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = i + 1
				SK_OpeningReportPartyTotal(.MSHFlexGrid1, i, P_RTYPE, opc, pop, pacc)
			End If
			' The grand total appears only when more than one party group was listed.
			If Val(ar) > 1 Then
				' Two rows are appended: a blank separator, then the grand total row.
				i = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = i + 1
				i = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = i + 1
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.col = 0
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 0, "G TOTAL : ")
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.col = 5
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val(updc), "########0.00"))
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.col = 6
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val(updb), "########0.00"))
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.col = 7
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(t8), "########0.00"))
				t6 = Val(.MSHFlexGrid1.get_TextMatrix(i, 5))
				updp = Val(.MSHFlexGrid1.get_TextMatrix(i, 6))
				t7 = Val(.MSHFlexGrid1.get_TextMatrix(i, 7))
				If Val(t6) > Val(updp) Then
					t9 = Val(t6) - Val(updp)
					spd = 0
				Else
					spd = Val(updp) - Val(t6)
					t9 = 0
				End If
				If Val(t9) > 0 Then
					If Val(t9) < Val(t7) Then
						d1 = Val(t7) - Val(t9)
						d1 = Format(Val(d1), "########0.00") & " Dr"
					Else
						d1 = Val(t9) - Val(t7)
						d1 = Format(Val(d1), "########0.00") & " Cr"
					End If
				Else
					If Val(spd) < Val(t7) Then
						d1 = Val(t7) - Val(spd)
						d1 = Format(Val(d1), "########0.00") & " Cr"
					Else
						d1 = Val(spd) - Val(t7)
						d1 = Format(Val(d1), "########0.00") & " Dr"
					End If
				End If
				.MSHFlexGrid1.Row = i
				.MSHFlexGrid1.col = 8
				.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				.MSHFlexGrid1.set_TextMatrix(i, 8, d1)
				i = .MSHFlexGrid1.Rows
				.MSHFlexGrid1.Rows = i + 1
			End If
			' FixedRows is set again after the rows are added, so row 0 stays the header.
			.MSHFlexGrid1.FixedRows = 1
			If IsNothing(rs) = False Then
				If rs.State = 1 Then rs.Close()
				rs = Nothing
			End If
			If IsNothing(rs1) = False Then
				If rs1.State = 1 Then rs1.Close()
				rs1 = Nothing
			End If
			JK_CloseProgressbar()
			' The log gets the form title and at most the first 200 characters of the label.
			SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
		End With
		k.Close()
		rs = Nothing
		rs1 = Nothing
		Call GC.Collect()
	End Sub

	''' <summary>
	''' This returns the items that parse as invariant-culture numbers, joined by commas. An item
	''' wrapped in single quotes keeps its quotes. Nothing returns an empty string, and non-numeric
	''' or empty items are dropped.
	''' </summary>
	Private Shared Function SK_NumericInList(ByVal list As String) As String
		If list Is Nothing Then Return ""
		Dim items As New System.Collections.Generic.List(Of String)
		For Each part As String In list.Split(","c)
			Dim item As String = part.Trim()
			Dim quote As String = ""
			If item.Length >= 2 AndAlso item.StartsWith("'") AndAlso item.EndsWith("'") Then
				quote = "'"
				item = item.Substring(1, item.Length - 2).Trim()
			End If
			Dim d As Double
			' NumberStyles.Float accepts a leading sign, a decimal point and an exponent, so "-3"
			' and "1e2" pass.
			If item <> "" AndAlso Double.TryParse(item, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, d) Then
				items.Add(quote & item & quote)
			End If
		Next
		Return String.Join(",", items.ToArray())
	End Function

	''' <summary>
	''' Writes a party's TOTAL row i in bold: its credit, debit and paid totals, and the balance
	''' that nets them.
	''' </summary>
	Private Sub SK_OpeningReportPartyTotal(ByVal grid As Object, ByVal i As Integer, ByVal P_RTYPE As String, ByVal opc As Double, ByVal pop As Double, ByVal pacc As Double)
		On Error Resume Next
		Dim tc As Double
		Dim p1 As Double
		Dim bl1 As Double
		Dim dd As Double
		Dim bv As Object
		Dim pka As Double
		If P_RTYPE = "HQtr Wise" Then
			grid.set_TextMatrix(i, 1, "TOTAL : ")
		Else
			grid.set_TextMatrix(i, 0, "TOTAL : ")
		End If
		grid.row = i
		grid.col = 0
		grid.cellfontbold = True
		grid.row = i
		grid.col = 1
		grid.cellfontbold = True
		grid.set_TextMatrix(i, 5, Format(Val(opc), "########0.00"))
		grid.row = i
		grid.col = 6
		grid.cellfontbold = True
		grid.set_TextMatrix(i, 6, Format(Val(pop), "########0.00"))
		grid.row = i
		grid.col = 7
		grid.cellfontbold = True
		grid.set_TextMatrix(i, 7, Format(Val(pacc), "########0.00"))
		' The totals are read back from the formatted cells, so the balance
		' uses values rounded to 2 decimals.
		bl1 = Val(grid.get_TextMatrix(i, 5))
		pka = Val(grid.get_TextMatrix(i, 6))
		p1 = Val(grid.get_TextMatrix(i, 7))
		' Credit and debit are netted first, and then paid is applied against
		' the net. For example, cr 500 and dr 200 give 300; paid 100 gives
		' "200.00 Cr" and paid 400 gives "100.00 Dr". On the debit side, dr
		' 500 and cr 200 with paid 100 give "200.00 Dr".
		If Val(bl1) > Val(pka) Then
			tc = Val(bl1) - Val(pka)
			dd = 0
		Else
			dd = Val(pka) - Val(bl1)
			tc = 0
		End If
		If Val(tc) > 0 Then
			If Val(tc) < Val(p1) Then
				bv = Val(p1) - Val(tc)
				bv = Format(Val(bv), "########0.00") & " Dr"
			Else
				bv = Val(tc) - Val(p1)
				bv = Format(Val(bv), "########0.00") & " Cr"
			End If
		Else
			If Val(dd) < Val(p1) Then
				bv = Val(p1) - Val(dd)
				bv = Format(Val(bv), "########0.00") & " Cr"
			Else
				bv = Val(dd) - Val(p1)
				bv = Format(Val(bv), "########0.00") & " Dr"
			End If
		End If
		grid.row = i
		grid.col = 8
		grid.cellfontbold = True
		grid.set_TextMatrix(i, 8, bv)
	End Sub
End Class
