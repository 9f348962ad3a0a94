Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Partial Public Class ReportEssMfg
	''' <summary>
	''' Opening stock of product pco at the start of cdtt. It is the recorded opening quantity, plus
	''' stock coming in and minus stock going out from the financial year's start (Company.YearFrom)
	''' to the day before cdtt. The Double result is returned as an Object.
	''' </summary>
	Public Function ReturnOpeningStock_Mfg(ByVal pco As Long, ByVal cdtt As Date) As Object
		' With this in force, a query that raises an error adds nothing and the next statement
		' still runs, so the total simply lacks that movement.
		On Error Resume Next
		Dim ps As Object
		' A fresh Object is Nothing, and Nothing compares equal to "" here, so ps always takes
		' common.pmsConnectionString.
		If ps = "" Then
			ps = common.pmsConnectionString
		End If

		Dim mOS As Double

		Dim cm1, cm2 As Date
		Dim ds As OleDbDataAdapter
		Dim mcon As OleDbConnection

		mcon = New OleDbConnection()
		mcon.ConnectionString = ps
		common.pmsOpenConnection(mcon)

		Dim s As String
		Dim DT, DT1, DT2 As DataTable

		ds = New OleDbDataAdapter

		DT = New DataTable
		DT1 = New DataTable
		DT2 = New DataTable

		Dim databasename As String
		Dim Mdbname As String

		Mdbname = ""

		Dim x As Integer

		x = InStr(ps, "Database Password=")
		If x > 0 Then
			' InStr is 1-based and Substring is 0-based, so x + 17 skips the 18 characters of
			' "Database Password=". If the key starts at position 1, Substring(18) begins at the
			' password. Everything after it, to the end of the string, is taken, so this yields
			' just the password only when it is the last entry.
			Mdbname = ps.Substring(x + 17)
		End If

		databasename = mcon.DataSource.Substring(mcon.DataSource.LastIndexOf("\") + 1)
		' The data file name is rebuilt from the connected one: "PMSMABC.MDB" becomes "ABC.MDB",
		' then "pmsabc.mdb". Replace drops every "PMSM", not just a leading one.
		Dim par As String = String.Concat("pms", databasename.ToUpper.Replace("PMSM", "").ToLower)

		' The [; PWD=...;DATABASE=...] prefix makes Jet read the table from the file named in par,
		' opened with the same password as the connected file. Str puts a leading space before a
		' non-negative number, so LTrim turns " 42" into "42".
		s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].prodstockopening where pno1 = " & LTrim(Str(pco))
		ds.SelectCommand = New OleDbCommand(s, mcon)

		DT = New DataTable
		ds.Fill(DT)
		mOS = 0
		' SUM over no matching rows still gives one row holding Null. Null leaves mOS unchanged
		' instead of failing the addition, and every block below follows the same rule.
		If IsDBNull(DT.Rows(0).Item("Temp")) Then

		Else
			mOS += DT.Rows(0).Item("Temp")
		End If

		'..Purchase
		cm2 = DateAdd("d", -1, cdtt)
		cm1 = KE_as_TableDataListInDataTable("Select * From Company", mcon).Rows(0).Item("YearFrom")
		' Movements run from cm1 through cm2, with both ends inclusive under between. When cdtt is
		' on or before the year's start there is no window, and only the recorded opening quantity
		' is returned.
		If cm2 < cm1 Then
			ReturnOpeningStock_Mfg = mOS
		Else
			' Mid cuts the date's string form, taken as dd/mm/yyyy. Characters 4-5, 1-2 and 7-10
			' give mm-dd-yyyy for the Access # literal. Any other short date format puts the wrong
			' parts into the literal.
			s = "select sum(qtybilled+qtyfree+qtyrepl) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].purchasedetail where sno in (select purchase.sno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].purchase where sdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Credit Note
			s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].creditdetail where (creditno in (select credit.creditno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].credit where creditdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			' Credit, debit and replacement-in lines count only with status 'F'.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Transfer In
			s = "select sum(qtybilled+qtyfree+qtyrepl) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].transferindetail where sno in (select transferin.sno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].transferin where ((sdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
			' Transfer in, sample and transferout count only documents with postinginreport=true.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Hold
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].holddetail where invno in (select hold.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].hold where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			' Hold takes stock out, while surplus below puts it back in.
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Surplus
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].surplusdetail where invno in (select surplus.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].surplus where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Sale
			s = "select sum(quantity+freequantity+repqty) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].saledetail where invno in (select sale.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].sale where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Sample
			s = "select sum(quantity+freequantity+repqty) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].sampledetail where invno in (select sample.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].sample where ((invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Warehouse Sample
			s = "select sum(quantity+freequantity+repqty) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].transferoutdetail where invno in (select transferout.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].transferout where ((invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and postinginreport=true) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If

			'Debit Note
			s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].debitdetail where (creditno in (select debit.creditno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].debit where creditdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Breakage
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].breakagedetail where invno in (select breakage.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].breakage where ((invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Shortage
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].shortagedetail where invno in (select shortage.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].shortage where ((invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#)) and pno1 = " & RTrim(LTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Replacement In
			s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].replaceindetail where (creditno in (select replacein.creditno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].replacein where creditdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Replacement Out
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].replaceoutdetail where invno in (select replaceout.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].replaceout where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Release
			s = "select sum(quantity+freequantity) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].releasedetail where invno in (select release.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].release where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Pack
			s = "select sum(quantity+freequantity+repqty-convqty) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].packdetail where invno in (select pack.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].pack where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			' Pack lines subtract issued quantity net of convqty. For example, quantity 10, free
			' 2, repqty 0 and convqty 3 remove 9.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT.Rows(0).Item("Temp")
			End If
			'Delivery challan
			s = "select sum(qtybilled-convqty) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].challandetail where sno in (select challan.sno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].challan where sdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and pno1 = " & RTrim(LTrim(Str(pco)))
			' Challan lines add qtybilled less convqty.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Sales Return
			s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].salesreturndetail where (creditno in (select sale.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].sale where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			' Returns are picked by the date of the sale whose invno matches creditno, not by a
			' date of their own. Only status 'F' lines count.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Warehouse certificate Return
			s = "select sum(quantity+quantityfree) as temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].toutreturndetail where (creditno in (select transferout.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].transferout where invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) and (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			' Warehouse returns are likewise dated by the matching transferout document.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Pack Return
			s = "Select sum(quantity+quantityfree) As temp from [; PWD=" & Mdbname & ";DATABASE=" & par & "].packreturndetail where (creditno In (Select pack.invno from [; PWD=" & Mdbname & ";DATABASE=" & par & "].pack where (invdate between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# And #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#) And convert=False) And (status='F' and pno1=" & RTrim(LTrim(Str(pco))) & "))"
			' Pack returns count only against packs with convert=False and are dated by that pack.
			ds.SelectCommand = New OleDbCommand(s, mcon)
			DT = New DataTable
			ds.Fill(DT)
			If IsDBNull(DT.Rows(0).Item("Temp")) Then

			Else
				mOS += DT.Rows(0).Item("Temp")
			End If
			'Processing PO
			s = "select sum(inpno1qty) as temp from processingindetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#)) and inpno1=" & LTrim(RTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			' DT1 and DT2 are fresh tables filled once each, so Rows(0) holds this query's sum
			' alone.
			ds.Fill(DT1)
			If IsDBNull(DT1.Rows(0).Item("Temp")) Then

			Else
				mOS -= DT1.Rows(0).Item("Temp")
			End If
			'Processing SO
			s = "select sum(outpno1qty) as temp from processingoutdetail where (processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(cm1, 4, 2) & "-" & Mid(cm1, 1, 2) & "-" & Mid(cm1, 7, 4) & "# and #" & Mid(cm2, 4, 2) & "-" & Mid(cm2, 1, 2) & "-" & Mid(cm2, 7, 4) & "#)) and outpno1=" & LTrim(RTrim(Str(pco))) & ")"
			ds.SelectCommand = New OleDbCommand(s, mcon)
			ds.Fill(DT2)
			If IsDBNull(DT2.Rows(0).Item("Temp")) Then

			Else
				' Output quantity of pco produced by processing adds to stock.
				mOS += DT2.Rows(0).Item("Temp")
			End If
			ReturnOpeningStock_Mfg = mOS
		End If
		common.pmsCloseConnection(mcon)
	End Function
End Class
