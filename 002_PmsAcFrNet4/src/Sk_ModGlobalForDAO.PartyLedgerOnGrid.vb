Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop.Access.Dao

Partial Module Sk_ModGlobalForDAO
	''' <summary>
	''' Fills TargetGrid with the ledger of party P_PCODE between P_StartDt and P_EndDt: headings,
	''' opening balance, one row per entry with a running Dr./Cr. balance, then a totals row.
	''' </summary>
	Public Sub PartyLedgerOnGrid(ByRef P_PCODE As Object, ByRef P_StartDt As Object, ByRef P_EndDt As Object, ByRef TargetGrid As Object)
		' With Resume Next, a failing statement is skipped and the next one runs. A failed Seek, a
		' missing field or a Null read therefore leaves that cell blank instead of stopping the
		' ledger.
		On Error Resume Next 
		Dim Temp1 As Object
		Dim TopBal As Double
		Dim Ro As Object
		Dim tdt As Date
		Dim GrndTot1, GrndTot2 As Double
		Dim CO As Object
		Dim Inv3s, PP2S, Inv4S, EmptyRow, Inv5S, Rno As Object
		Dim Inv1S, Inv2S, Inv6S, Inv7S As Object
		Dim TmpRec As Object
		Dim tmpStr As Object
		Dim TmpRec1 As Object
		Dim TmpRec2 As Object
		Dim TmpRec3 As Object
		Dim TmpRec4 As Object
		Dim TmpRec7 As Object
		Dim OpeningRec, PartyRec, NarrRec As Object
		Dim JournalRec, FooterRec, MJournalRec, TransferInRec As Object
		Dim MoneyRec, VoucherRec, PurchaseRec As Recordset
		Dim mytemp1, Mymaster11 As Recordset
		Dim Temp2, Temp3, Temp4, Temp5, Temp33 As Object
		Dim C As Object
		Dim i As Object
		Mytable3.Index = "party1"
		mytable9.Index = "money1"
		Mytable11.Index = "voucher1"
		TmpRec7.Index = "journal1"
		Mytable.Index = "purchase1"
		Mytable1101.Index = "sale1"
		Mytable5.Index = "sale1"
		Mytable1201.Index = "purchase1"
		Mytable1300.Index = "credit1"
		GrndTot1 = 0
		GrndTot2 = 0
		Dim QueryStr(8) As String
		Dim Party As Short
		' Party is a Short, so P_PCODE must convert to a whole number in Short range. Under Resume
		' Next, a failed conversion leaves Party at 0.
		Party = P_PCODE
		' An unknown party code exits before the grid is touched, leaving any earlier content in
		' place.
		Mytable3.Seek("=", Party)
		If Not Mytable3.NoMatch Then
			PP2S = Mytable3.Fields("pname").Value
		Else
			Exit Sub
		End If
		' Account types 12, 13 and 20, and party codes 8, 9 and 10, get no ledger. The sub returns
		' with the grid unchanged.
		If Mytable3.Fields("accounttype").Value = 12 Or Mytable3.Fields("accounttype").Value = 13 Then
			Exit Sub
		End If
		If Mytable3.Fields("accounttype").Value = 20 Then Exit Sub
		If Party = 8 Then Exit Sub
		If Party = 9 Then Exit Sub
		If Party = 10 Then Exit Sub
		' An empty start date falls back to yearfrom on the row Mytable1000 is positioned on.
		If P_StartDt <> "" Then
			cdt1 = CDate(P_StartDt)
		Else
			cdt1 = Mytable1000.Fields("yearfrom").Value
		End If
		If P_EndDt <> "" Then
			cdt2 = CDate(P_EndDt)
		Else
			' An empty end date means today. Today is formatted day-first and parsed back by CDate
			' using the current culture, so this round trip assumes a day-first date setting.
			cdt2 = CDate(VB6.Format(Today, "dd/MM/yyyy"))
		End If
		TargetGrid.Visible = True
		' The Mid slices read cdt1's text as dd/MM/yyyy and rebuild it as #MM-dd-yyyy#, the
		' month-first order Jet uses for a date literal. For example, 05/04/2023 becomes
		' #04-05-2023#. Between includes both end days. Every query below repeats this conversion,
		' so any change to the date text must be made in all of them.
		mytemp = Db.OpenRecordset("select sale.* from sale where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [invdate],[invno]", RecordsetTypeEnum.dbOpenDynaset)
		' On a dynaset, RecordCount counts only rows visited so far, but it is above zero as soon
		' as one row exists, which is all the later tests rely on. Each loop also walks its set to
		' the end.
		If mytemp.RecordCount > 0 Then
			mytemp.MoveFirst()
			Do While Not mytemp.EOF
				Inv3s = Inv3s + 1
				mytemp.MoveNext()
			Loop 
		End If
		Inv3s = 0
		TmpRec = Db.OpenRecordset("select wholesale.* from wholesale where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [invdate],[invno]", RecordsetTypeEnum.dbOpenDynaset)
		If TmpRec.RecordCount > 0 Then
			TmpRec.MoveFirst()
			Do While TmpRec.EOF = False
				Inv3s = Inv3s + 1
				TmpRec.MoveNext()
			Loop 
		End If
		Inv1S = 0
		TmpRec1 = Db.OpenRecordset("select credit.* from credit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [creditdate],[creditno]", RecordsetTypeEnum.dbOpenDynaset)
		If TmpRec1.RecordCount > 0 Then
			TmpRec1.MoveFirst()
			Do While TmpRec1.EOF = False
				Inv1S = Inv1S + 1
				TmpRec1.MoveNext()
			Loop 
		End If
		Inv4S = 0
		TmpRec2 = Db.OpenRecordset("select debit.* from debit where creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [creditdate],[creditno]", RecordsetTypeEnum.dbOpenDynaset)
		If TmpRec2.RecordCount > 0 Then
			TmpRec2.MoveFirst()
			Do While TmpRec2.EOF = False
				Inv4S = Inv4S + 1
				TmpRec2.MoveNext()
			Loop 
		End If
		EmptyRow = 0
		TmpRec3 = Db.OpenRecordset("select transferout.* from transferout where invdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(Party)) & " Order by [invdate],[invno]", RecordsetTypeEnum.dbOpenDynaset)
		If TmpRec3.RecordCount > 0 Then
			TmpRec3.MoveFirst()
			Do While TmpRec3.EOF = False
				Inv3s = Inv3s + 1
				TmpRec3.MoveNext()
			Loop 
		End If
		Inv5S = 0
		MoneyRec = Db.OpenRecordset("select moneydetail.* from moneydetail where mdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [mdate],[mno]", RecordsetTypeEnum.dbOpenDynaset)
		If MoneyRec.RecordCount > 0 Then
			MoneyRec.MoveFirst()
			Do While Not MoneyRec.EOF
				Inv5S = Inv5S + 1
				MoneyRec.MoveNext()
			Loop 
		End If
		Rno = 0
		' This returns every detail line of each voucher that has at least one line for the party
		' and is dated in the range. Lines belonging to other parties therefore come along, and
		' the pcode test in the day loop drops them.
		VoucherRec = Db.OpenRecordset("select voucherdetail.* from voucherdetail where mno in (select voucher.mno from voucher where mno in (select voucherdetail.mno from voucherdetail where pcode = " & LTrim(Str(Party)) & ") and  mdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) order by [mdate],[mno]", RecordsetTypeEnum.dbOpenDynaset)
		If VoucherRec.RecordCount > 0 Then
			VoucherRec.MoveFirst()
			Do While Not VoucherRec.EOF
				Rno = Rno + 1
				VoucherRec.MoveNext()
			Loop 
		End If
		Inv6S = 0
		' As with vouchers, whole journals are returned, including the other parties' lines.
		JournalRec = Db.OpenRecordset("select journaldetail.* from journaldetail where mno in (select journal.mno from journal where mno in (select journaldetail.mno from journaldetail where pcode = " & LTrim(Str(Party)) & ") and  mdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) order by [mdate],[mno]", RecordsetTypeEnum.dbOpenDynaset)
		If JournalRec.RecordCount > 0 Then
			JournalRec.MoveFirst()
			Do While JournalRec.EOF = False
				Rno = Rno + 1
				JournalRec.MoveNext()
			Loop 
		End If
		' Footer detail rows carry their own date and pcode, so the range and party filters sit on
		' the detail table itself. val(mno) sorts numbers numerically, so 9 comes before 10.
		FooterRec = Db.OpenRecordset("select footerdetail.* from footerdetail where mno in (select footerdetail.mno from footerdetail where pcode = " & LTrim(Str(Party)) & " and  mdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) order by [mdate],val(mno)", RecordsetTypeEnum.dbOpenDynaset)
		If FooterRec.RecordCount > 0 Then FooterRec.MoveFirst()
		' Mjournal detail is ordered by val(mno), like footer detail.
		MJournalRec = Db.OpenRecordset("select mjournaldetail.* from mjournaldetail where mno in (select mjournal.mno from mjournal where mno in (select mjournaldetail.mno from mjournaldetail where pcode = " & LTrim(Str(Party)) & ") and  mdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) order by [mdate],val(mno)", RecordsetTypeEnum.dbOpenDynaset)
		If MJournalRec.RecordCount > 0 Then MJournalRec.MoveFirst()
		Inv2S = 0
		PurchaseRec = Db.OpenRecordset("select purchase.* from purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and pcode = " & LTrim(Str(Party)) & " order by [sdate],[sno]", RecordsetTypeEnum.dbOpenDynaset)
		If PurchaseRec.RecordCount > 0 Then
			PurchaseRec.MoveFirst()
			Do While Not PurchaseRec.EOF
				Inv2S = Inv2S + 1
				PurchaseRec.MoveNext()
			Loop 
		End If
		Inv7S = 0
		TransferInRec = Db.OpenRecordset("select transferin.* from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(Party)) & " order by [sdate],[sno]", RecordsetTypeEnum.dbOpenDynaset)
		If TransferInRec.RecordCount > 0 Then
			TransferInRec.MoveFirst()
			Do While TransferInRec.EOF = False
				Inv2S = Inv2S + 1
				TransferInRec.MoveNext()
			Loop 
		End If
		' Row 0 holds the headings, row 1 the opening balance, and row 2 the first entry. Each
		' entry adds a row before writing, so Rows always stays Ro + 1.
		CO = 9
		TargetGrid.Rows = 3
		TargetGrid.Cols = CO
		TargetGrid.FixedCols = 0
		' Rewinds the sets before the day loop; each pass of that loop rewinds its source again
		' before scanning.
		If mytemp.RecordCount > 0 Then mytemp.MoveFirst()
		If MoneyRec.RecordCount > 0 Then MoneyRec.MoveFirst()
		If VoucherRec.RecordCount > 0 Then VoucherRec.MoveFirst()
		If PurchaseRec.RecordCount > 0 Then PurchaseRec.MoveFirst()
		QueryStr(1) = "Date"
		QueryStr(2) = "Particulars"
		QueryStr(3) = "No."
		QueryStr(4) = "Debit Amt."
		QueryStr(5) = "Credit Amt."
		QueryStr(6) = "Balance"
		QueryStr(7) = "Narration"
		QueryStr(8) = "Adj. Detail"
		' QueryStr is filled from index 1, hence C + 1. The widths set here are replaced just
		' below.
		For C = 0 To 7
			TargetGrid.set_ColWidth(C, 1500)
			TargetGrid.set_TextMatrix(0, C, QueryStr(C + 1))
		Next 
		' In MSHFlexGrid, alignment 1 is left-centre and 7 is right-centre, so the three amount
		' columns are right aligned.
		TargetGrid.set_ColAlignment(0, 1)
		TargetGrid.set_ColAlignment(1, 1)
		TargetGrid.set_ColAlignment(2, 1)
		TargetGrid.set_ColAlignment(3, 7)
		TargetGrid.set_ColAlignment(4, 7)
		TargetGrid.set_ColAlignment(5, 7)
		TargetGrid.set_ColAlignment(6, 1)
		TargetGrid.set_ColAlignment(7, 1)
		TargetGrid.set_ColWidth(0, 1500)
		TargetGrid.set_ColWidth(1, 3500)
		TargetGrid.set_ColWidth(2, 1500)
		TargetGrid.set_ColWidth(3, 1500)
		TargetGrid.set_ColWidth(4, 1500)
		TargetGrid.set_ColWidth(5, 2000)
		TargetGrid.set_ColWidth(6, 3000)
		TargetGrid.set_ColWidth(7, 3000)
		TargetGrid.set_TextMatrix(0, 8, "Payment Detail")
		' The opening balance is dropening minus cropening, with a positive value meaning debit.
		' The sum is Null when either column is Null, and that case gives 0.
		OpeningRec = Db.OpenRecordset("select sum(dropening-cropening) as pp1 from party where pcode = " & LTrim(RTrim(Str(Party))), RecordsetTypeEnum.dbOpenDynaset)
		If Not IsDBNull(OpeningRec.pp1) Then
			' Formatting to two decimals and storing the result back in a Double rounds the
			' opening to cents: 1234.567 becomes 1234.57.
			TopBal = VB6.Format(Val(OpeningRec.pp1), "########0.00")
		Else
			TopBal = 0
		End If
		tdt = cdt1
		Temp1 = 0
		TargetGrid.set_TextMatrix(1, 1, "Op. Bal. :")
		' A zero opening shows as "0.00 Dr." because this test is >=. The running rows and the
		' totals use > 0, so there a zero balance shows as Cr.
		If TopBal >= 0 Then
			TargetGrid.set_TextMatrix(1, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
		ElseIf TopBal < 0 Then 
			TargetGrid.set_TextMatrix(1, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
		End If
		' Ro is the next row to write, because rows 0 and 1 are already taken.
		Ro = 2
		' Each day in the range is one pass over all sources, and every recordset is rescanned
		' from its first row, so the work grows with days times rows. Within a day the order is
		' fixed: purchases, transfers in, debit notes, sales, wholesale, transfers out, credit
		' notes, then money, journal, voucher, footer and mjournal lines. The running balance
		' follows this order, not the order of entry.
		Do While tdt <= cdt2
            ' The Seeks below look up party codes, so the party1 index must be current on
            ' Mytable3.
            Mytable3.Index = "party1"
            mytemp1 = Nothing
            Temp3 = " "
            Temp33 = " "

            For i = 1 To 2
                If i = 1 Then
                    mytemp1 = PurchaseRec
                    Temp33 = "PUR-"
                    Temp3 = "purchasedetail"
                    Mymaster11 = Mytable
                ElseIf i = 2 Then
                    mytemp1 = TransferInRec
                    ' The label comes from whatever row Mytable328 is positioned on when this
                    ' runs.
                    Temp33 = Mytable328.Fields("tinreportword").Value + "-"
                    Temp3 = "transferindetail"
                    Mymaster11 = Mytable1201
                End If
                If mytemp1.RecordCount > 0 Then mytemp1.MoveFirst()
                Do While mytemp1.EOF = False
                    ' Only rows whose date equals tdt exactly are listed, so a stored time part
                    ' keeps a row out of the ledger.
                    If mytemp1.Fields("sdate").Value = tdt Then
                        TargetGrid.Rows = TargetGrid.Rows + 1
                        TargetGrid.set_TextMatrix(Ro, 0, VB6.Format(tdt, "DD/MM/YYYY"))
                        ' The Particulars text names the party stored under code 2, with the gross
                        ' in brackets. Mytable3 is moved by every Seek, so the lookup is repeated
                        ' for each row.
                        Mytable3.Seek("=", 2)
                        TargetGrid.set_TextMatrix(Ro, 1, "By - " & LTrim(RTrim(Mytable3.Fields("pname").Value)) & " (" & VB6.Format(Str(mytemp1.Fields("gross").Value), "#########0.00") & " )")
                        TargetGrid.set_TextMatrix(Ro, 2, Temp33 + LTrim(RTrim(mytemp1.Fields("sno").Value)))
                        TargetGrid.set_TextMatrix(Ro, 4, VB6.Format(mytemp1.Fields("invamt").Value, "########0.00"))
                        GrndTot1 = GrndTot1 + mytemp1.Fields("invamt").Value
                        TargetGrid.set_TextMatrix(Ro, 3, "")
                        ' Purchases and transfers in reduce the running balance and show their
                        ' invamt in the Credit column.
                        TopBal = TopBal - mytemp1.Fields("invamt").Value
                        If TopBal > 0 Then
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
                        Else
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
                        End If
                        ' If no master row matches sno, the remarks read fails and, under Resume
                        ' Next, the narration cell stays empty.
                        Mymaster11.Seek("=", mytemp1.Fields("sno").Value)
                        TargetGrid.set_TextMatrix(Ro, 6, Mymaster11.Fields("remarks").Value)
                        Ro = Ro + 1
                    End If
                    mytemp1.MoveNext()
                Loop 
            Next 
            '' For new method ============
            If TmpRec2.RecordCount > 0 Then TmpRec2.MoveFirst()
            Do While TmpRec2.EOF = False
                With TmpRec2
                    If .Fields("creditdate").Value = tdt Then
                        TargetGrid.Rows = TargetGrid.Rows + 1
                        TargetGrid.set_TextMatrix(Ro, 0, VB6.Format(tdt, "DD/MM/YYYY"))
                        ' Debit-note rows name the party stored under code 6.
                        Mytable3.Seek("=", 6)
                        TargetGrid.set_TextMatrix(Ro, 1, "To -  " & LTrim(RTrim(Mytable3.Fields("pname").Value)) & " " & VB6.Format(Str(.Fields("gross").Value), "#########0.00"))
                        TargetGrid.set_TextMatrix(Ro, 2, "DBT - " & LTrim(RTrim(Str(.Fields("creditno").Value))))
                        TargetGrid.set_TextMatrix(Ro, 3, VB6.Format(.Fields("gross").Value, "########0.00"))
                        GrndTot2 = GrndTot2 + .Fields("gross").Value
                        TargetGrid.set_TextMatrix(Ro, 4, "")
                        ' A debit note adds its gross to the running balance and to GrndTot2.
                        TopBal = TopBal + .Fields("gross").Value
                        If TopBal > 0 Then
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
                        Else
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
                        End If
                        TargetGrid.set_TextMatrix(Ro, 6, .Fields("remarks").Value)
                        Ro = Ro + 1
                    End If
                End With
                TmpRec2.MoveNext()
            Loop 
            mytemp1 = Nothing
            Temp3 = " "
            Temp33 = " "
            For i = 1 To 3
                If i = 1 Then
                    mytemp1 = mytemp
                    Temp33 = "SALE-"
                    Temp3 = "saledetail"
                    Mymaster11 = Mytable5
                ElseIf i = 2 Then
                    mytemp1 = TmpRec
                    Temp33 = "WHL-"
                    Temp3 = "wholesaledetail"
                    Mymaster11 = Mytable5
                ElseIf i = 3 Then
                    mytemp1 = TmpRec3
                    Temp33 = Mytable328.Fields("toutreportword").Value + "-"
                    Temp3 = "transferoutdetail"
                    Mymaster11 = Mytable1101
                End If
                If mytemp1.RecordCount > 0 Then mytemp1.MoveFirst()
                Do While mytemp1.EOF = False
                    If mytemp1.Fields("invdate").Value = tdt Then
                        TargetGrid.Rows = TargetGrid.Rows + 1
                        TargetGrid.set_TextMatrix(Ro, 0, VB6.Format(tdt, "DD/MM/YYYY"))
                        ' Sales-type rows name the party stored under code 3. If that code is
                        ' missing, Particulars is left blank instead of failing.
                        Mytable3.Seek("=", 3)
                        If Not Mytable3.NoMatch Then
                            TargetGrid.set_TextMatrix(Ro, 1, "To - " & LTrim(Mytable3.Fields("pname").Value) & " (" & VB6.Format(Str(mytemp1.Fields("gross").Value), "########0.00") & ")")
                        End If
                        TargetGrid.set_TextMatrix(Ro, 2, Temp33 + LTrim(mytemp1.Fields("invno").Value))
                        TargetGrid.set_TextMatrix(Ro, 4, "")
                        TargetGrid.set_TextMatrix(Ro, 3, VB6.Format(mytemp1.Fields("gross").Value, "########0.00"))
                        GrndTot2 = GrndTot2 + mytemp1.Fields("gross").Value
                        ' Sales, wholesale and transfers out add their gross to the balance and
                        ' show it in the Debit column.
                        TopBal = TopBal + mytemp1.Fields("gross").Value
                        If TopBal > 0 Then
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
                        Else
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
                        End If
                        Mymaster11.Seek("=", mytemp1.Fields("invno").Value)
                        TargetGrid.set_TextMatrix(Ro, 6, Mymaster11.Fields("remarks").Value)
                        Ro = Ro + 1
                    End If
                    mytemp1.MoveNext()
                Loop 
            Next 
            If TmpRec1.RecordCount > 0 Then TmpRec1.MoveFirst()
            Do While TmpRec1.EOF = False
                With TmpRec1
                    If .Fields("creditdate").Value = tdt Then
                        TargetGrid.Rows = TargetGrid.Rows + 1
                        TargetGrid.set_TextMatrix(Ro, 0, VB6.Format(tdt, "DD/MM/YYYY"))
                        ' Credit-note rows name the party stored under code 7.
                        Mytable3.Seek("=", 7)
                        TargetGrid.set_TextMatrix(Ro, 1, "By - " + Mytable3.Fields("pname").Value + "  (" + VB6.Format(Str(.Fields("gross").Value), "########0.00") + ")")
                        TargetGrid.set_TextMatrix(Ro, 2, "CDT- " & LTrim(RTrim(Str(.Fields("creditno").Value))))
                        TargetGrid.set_TextMatrix(Ro, 4, VB6.Format(.Fields("gross").Value, "########0.00"))
                        GrndTot1 = GrndTot1 + .Fields("gross").Value
                        TargetGrid.set_TextMatrix(Ro, 3, "")
                        ' Credit notes reduce the running balance and add to GrndTot1.
                        TopBal = TopBal - .Fields("gross").Value
                        If TopBal > 0 Then
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
                        Else
                            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
                        End If
                        TargetGrid.set_TextMatrix(Ro, 6, .Fields("remarks").Value)
                        Ro = Ro + 1
                    End If
                End With
                TmpRec1.MoveNext()
            Loop 
            mytemp1 = Nothing
            Temp3 = " "
            Temp33 = " "
            Temp4 = " "

            ' Five detail sources share one loop. Temp3 names the detail table for the contra
            ' lookup, Temp4 names the header table for narration, and Temp33 is the number prefix
            ' that also selects the adjustment branch below.
            For i = 1 To 5
                If i = 1 Then
                    mytemp1 = MoneyRec
                    Mymaster11 = mytable9
                    Temp3 = "moneydetail"
                    Temp4 = "Money"
                    Temp33 = "MRT" & "-"
                ElseIf i = 2 Then 
                    mytemp1 = JournalRec
                    Mymaster11 = TmpRec7
                    Temp3 = "journaldetail"
                    Temp4 = "Journal"
                    Temp33 = "JRL" & "-"
                ElseIf i = 3 Then 
                    mytemp1 = VoucherRec
                    Mymaster11 = Mytable11
                    Temp3 = "voucherdetail"
                    Temp4 = "Voucher"
                    Temp33 = "VHR" & "-"
                ElseIf i = 4 Then 
                    mytemp1 = FooterRec
                    Mymaster11 = Nothing
                    Temp3 = "footerdetail"
                    Temp4 = ""
                    Temp33 = ""
                ElseIf i = 5 Then 
                    mytemp1 = MJournalRec
                    Mymaster11 = Nothing
                    Temp3 = "mjournaldetail"
                    Temp4 = "Mjournal"
                    Temp33 = ""
                End If
                If mytemp1.RecordCount > 0 Then mytemp1.MoveFirst()
                Do While mytemp1.EOF = False
                    With mytemp1
                        If .Fields("mdate").Value = tdt Then
                            ' Only this party's own lines become ledger rows. The other lines of
                            ' the same voucher are reached only through the contra-name lookup
                            ' below.
                            If .Fields("pcode").Value = Party Then
                                TargetGrid.Rows = TargetGrid.Rows + 1
                                TargetGrid.set_TextMatrix(Ro, 0, VB6.Format(tdt, "DD/MM/YYYY"))
                                ' Footer numbers take their prefix from the line's own type field
                                ' instead of Temp33.
                                If i <> 4 Then
                                    TargetGrid.set_TextMatrix(Ro, 2, Temp33 + LTrim(.Fields("mno").Value))
                                Else
                                    TargetGrid.set_TextMatrix(Ro, 2, .Fields("type").Value & "-" & LTrim(.Fields("mno").Value))
                                End If
                                tmpStr = LTrim(.Fields("mno").Value)
                                ' A DR line takes its contra name from the opposite side of the
                                ' same mno. PartyRec is read only at its first row by autoinc, so
                                ' when there are several opposite lines, only the earliest is
                                ' named.
                                If UCase(.Fields("acctype").Value) = "DR" Then
                                    If i <> 4 Then
                                        ' Replace doubles any single quote in mno so the value
                                        ' stays inside the string literal. The detail table is
                                        ' qualified with [file].
                                        PartyRec = Db.OpenRecordset("select " + Temp3 + ".pcode,party.pname as p2str from " + [file] + "." + Temp3 + " inner join party on " + Temp3 + ".pcode = party.pcode where mno ='" + Replace(LTrim(tmpStr), "'", "''") + "' and ucase(acctype) = 'CR' order by autoinc ", RecordsetTypeEnum.dbOpenDynaset)
                                    Else
                                        ' Footer lines join on partycode, and their lookup filters
                                        ' on the same side as the line itself.
                                        PartyRec = Db.OpenRecordset("select " + Temp3 + ".partycode,party.pname as p2str from " + [file] + "." + Temp3 + " inner join party on " + Temp3 + ".partycode = party.pcode where mno ='" + Replace(LTrim(tmpStr), "'", "''") + "' and ucase(acctype) = 'DR' order by autoinc ", RecordsetTypeEnum.dbOpenDynaset)
                                    End If

                                    ' If no line matches, PartyRec has no current row, the read
                                    ' fails, and Particulars stays blank.
                                    TargetGrid.set_TextMatrix(Ro, 1, "To " + PartyRec.p2str)
                                    PartyRec.Close()
                                    TargetGrid.set_TextMatrix(Ro, 4, "")
                                    GrndTot2 = GrndTot2 + .Fields("dramount").Value
                                    TargetGrid.set_TextMatrix(Ro, 3, VB6.Format(.Fields("dramount").Value, "########0.00"))
                                    TopBal = TopBal + .Fields("dramount").Value
                                Else
                                    ' A line marked neither DR nor CR still gets a row with date
                                    ' and number but no amount. Its balance cell repeats the
                                    ' previous balance.
                                    If UCase(.Fields("acctype").Value) = "CR" Then
                                        If i <> 4 Then
                                            PartyRec = Db.OpenRecordset("select " + Temp3 + ".pcode,party.pname as p2str from " + [file] + "." + Temp3 + " inner join party on " + Temp3 + ".pcode = party.pcode where mno ='" + Replace(LTrim(tmpStr), "'", "''") + "' and ucase(acctype) = 'DR' order by autoinc ", RecordsetTypeEnum.dbOpenDynaset)
                                        Else
                                            PartyRec = Db.OpenRecordset("select " + Temp3 + ".partycode,party.pname as p2str from " + [file] + "." + Temp3 + " inner join party on " + Temp3 + ".partycode = party.pcode where mno ='" + Replace(LTrim(tmpStr), "'", "''") + "' and ucase(acctype) = 'CR' order by autoinc ", RecordsetTypeEnum.dbOpenDynaset)
                                        End If
                                        TargetGrid.set_TextMatrix(Ro, 1, "By " + PartyRec.p2str)
                                        PartyRec.Close()
                                        TargetGrid.set_TextMatrix(Ro, 4, VB6.Format(.Fields("cramount").Value, "########0.00"))
                                        GrndTot1 = GrndTot1 + .Fields("cramount").Value
                                        TargetGrid.set_TextMatrix(Ro, 3, "")
                                        TopBal = TopBal - .Fields("cramount").Value
                                    End If
                                End If
                                If TopBal > 0 Then
                                    TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
                                Else
                                    TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
                                End If
                                ' Narration and payment details come from the header row with the
                                ' same mno in the table named by Temp4. Only that recordset's
                                ' first row is read.
                                If i <> 4 Then
                                    NarrRec = Db.OpenRecordset("select " + Temp4 + ".* from " + [file] + "." + Temp4 + " where mno='" + Replace(LTrim(.Fields("mno").Value), "'", "''") + "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If NarrRec.RecordCount > 0 Then
                                        TargetGrid.set_TextMatrix(Ro, 6, NarrRec.Fields("narration").Value)
                                        ' Payment mode "C" gets no payment text. Any other mode
                                        ' shows mopno, mopdate, moppay, mopbank and cleardate.
                                        If NarrRec.Fields("mop").Value <> "C" Then
                                            TargetGrid.set_TextMatrix(Ro, 8, "No. " & LTrim(RTrim(NarrRec.Fields("mopno").Value)) & " Dt." & VB6.Format(NarrRec.Fields("mopdate").Value, "DD/MM/YY") & ", " & LTrim(RTrim(NarrRec.Fields("moppay").Value)) & ", " & LTrim(RTrim(NarrRec.Fields("mopbank").Value)) & " C. Dt." & VB6.Format(NarrRec.Fields("cleardate").Value, "DD/mm/YY"))
                                        End If
                                    End If
                                    NarrRec.Close()
                                Else
                                    ' Footer lines have no header table, so their own remarks
                                    ' field serves as the narration.
                                    TargetGrid.set_TextMatrix(Ro, 6, .Fields("remarks").Value)
                                End If
                                ' Temp2 counts the adjustment groups that returned rows. Only when
                                ' it is above zero is the bracketed list closed and written to
                                ' column 7. For example, one row with tono 12 and amount 500 in
                                ' the first receipt group gives "(SALE/12, Amt.500,)", keeping the
                                ' trailing comma. LTrim removes the leading space that Str puts
                                ' before positive numbers.
                                Temp2 = 0
                                Temp5 = "("
                                ' The branch is chosen by the number prefix. Receipts (MRT-),
                                ' vouchers (VHR-) and journals (JRL-) list their adjustments.
                                ' Footer and mjournal lines have an empty prefix and never get an
                                ' adjustment entry.
                                If Temp33 = "MRT-" Then
                                    ' Each receipt group lists the rows this receipt settled,
                                    ' matched on fromno = this mno, with a label for each target
                                    ' kind.
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 15 ) and totype = 'Distribution' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 15 Then
                                                Temp5 = Temp5 + "SALE/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 15 ) and totype = 'Opening' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 15 Then
                                                Temp5 = Temp5 + "OPS/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 15 ) and totype = 'TransferOut' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 15 Then
                                                Temp5 = Temp5 + Mytable328.Fields("toutreportword").Value + "/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    'Adjust received From This
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 11)  and tono ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    ' This group works the other way round: it finds rows whose
                                    ' tono is this receipt and lists their fromno.
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 11 Then
                                                Temp5 = Temp5 + "SALE/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("fromno").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If

                                ElseIf Temp33 = "VHR-" Then 
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 4 ) and totype = 'Purchase' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 4 Then
                                                Temp5 = Temp5 + "PUR/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 4 ) and totype = 'TransferIn' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 4 Then
                                                Temp5 = Temp5 + Mytable328.Fields("tinreportword").Value + "/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 4 ) and totype = 'Journal' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 4 Then
                                                Temp5 = Temp5 + "JRL/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 4 ) and totype = 'Opening' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 4 Then
                                                Temp5 = Temp5 + "OPUR/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If

                                ElseIf Temp33 = "JRL-" Then 
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 21 ) and totype = 'Purchase' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 21 Then
                                                Temp5 = Temp5 + "PUR/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 21 ) and totype = 'TransferIn' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 21 Then
                                                Temp5 = Temp5 + Mytable328.Fields("tinreportword").Value + "/"
                                            End If

                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 21 ) and totype = 'OpeningCR' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 21 Then
                                                Temp5 = Temp5 + "OCR/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 21 ) and totype = 'CreditNote' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 21 Then
                                                Temp5 = Temp5 + "CDT/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If

                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 21 ) and totype = 'Journal' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 21 Then
                                                Temp5 = Temp5 + "JRL/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If

                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 20 ) and totype = 'Distribution' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 20 Then
                                                Temp5 = Temp5 + "SALE/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where type = 20  and totype = 'Opening' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 20 Then
                                                Temp5 = Temp5 + "O-Dist/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select adjustvalue.* from adjustvalue where (type = 20 ) and totype = 'TransferOut' and fromno ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 20 Then
                                                Temp5 = Temp5 + Mytable328.Fields("toutreportword").Value + "/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("tono").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If
                                    ' This group also looks for rows that point at this journal
                                    ' through tono, rather than through fromno like the groups
                                    ' above.
                                    TmpRec4.Close()
                                    TmpRec4 = Db.OpenRecordset("select tono,fromno,amount,type,totype from adjustvalue where (type = 4)  and totype = 'Journal' and tono ='" & Replace(LTrim(.Fields("mno").Value), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                                    If TmpRec4.RecordCount > 0 Then
                                        TmpRec4.MoveFirst()
                                        Temp2 = Temp2 + 1
                                        Do While TmpRec4.EOF = False
                                            If TmpRec4.Fields("type").Value = 4 Then
                                                Temp5 = Temp5 + "VHR/"
                                            End If
                                            Temp5 = Temp5 + LTrim(RTrim(TmpRec4.Fields("fromno").Value)) + ", Amt." + LTrim(RTrim(Str(TmpRec4.Fields("amount").Value))) + ","
                                            TmpRec4.MoveNext()
                                        Loop 
                                    End If

                                End If
                                TmpRec4.Close()
                                If Temp2 > 0 Then
                                    Temp5 = Temp5 + ")"
                                    TargetGrid.set_TextMatrix(Ro, 7, Temp5)
                                End If
                                Ro = Ro + 1
                            End If
                        End If
                    End With
                    mytemp1.MoveNext()
                Loop 
            Next 
            ' end new method ===========
            tdt = System.DateTime.FromOADate(tdt.ToOADate + 1)
        Loop 
        Ro = Ro + 2
        ' After the day loop, row Ro is still blank. One more row is added and the totals go on
        ' the last row, so Ro - 1 becomes a blank separator. With five entries, rows 2 to 6 hold
        ' them, row 7 stays blank with a blue first cell, and the totals sit on row 8.
        TargetGrid.Rows = TargetGrid.Rows + 1
        Ro = TargetGrid.Rows - 1
        TargetGrid.Row = Ro - 1
        TargetGrid.col = 0
        ' CellBackColor paints the cell selected by the Row and col set just before it. ToOle
        ' converts the .NET colour into the OLE colour value the grid takes.
        TargetGrid.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
        TargetGrid.Row = Ro
        TargetGrid.col = 1
        TargetGrid.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Yellow)
        TargetGrid.set_TextMatrix(Ro, 1, "Total : ")
        TargetGrid.Row = Ro
        TargetGrid.col = 3
        TargetGrid.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Yellow)
        ' GrndTot1 is the sum of purchases, transfers in, credit notes and CR lines, and it goes
        ' under Credit Amt. in column 4. GrndTot2 goes under Debit Amt. in column 3.
        TargetGrid.set_TextMatrix(Ro, 4, VB6.Format(GrndTot1, "########0.00"))
        TargetGrid.Row = Ro
        TargetGrid.col = 4
        TargetGrid.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Yellow)
        TargetGrid.set_TextMatrix(Ro, 3, VB6.Format(GrndTot2, "########0.00"))
        TargetGrid.Row = Ro
        TargetGrid.col = 5
        TargetGrid.CellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Yellow)
        ' The last running balance is the closing balance, shown with the same Dr./Cr. rule as the
        ' entry rows.
        If TopBal > 0 Then
            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal), "########0.00") & " Dr.")
        Else
            TargetGrid.set_TextMatrix(Ro, 5, VB6.Format(Str(TopBal * -1), "########0.00") & " Cr.")
        End If
        ' ZOrder(0) brings the grid in front of its sibling controls before it takes focus.
        TargetGrid.ZOrder(0)
        TargetGrid.SetFocus()
	End Sub
End Module
