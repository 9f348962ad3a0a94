Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
	Function ReturnFreightBalance(ByRef Acc As Short, ByRef cdtt As Date, ByRef cdtt2 As Date) As Object
		' With errors ignored, a failing query or field read does not stop the function; the
		' following lines still run.
		On Error Resume Next
		Dim frtrunbal As Double
		Dim cronadb As Object
		Dim dronadb As Object
		Dim fronrs As Object
		Dim avfrt As Object
		Dim ravfrt As Object
		Dim somt As Object
		Dim wholesale As Object
		Dim javfrt As Object
		Dim transfer As Object
		Dim transfer12 As Object
		Dim rjavfrt As Object
		Dim ravfrt1 As Object
        Dim credit, debit As Object
        Dim voucher, voucherd, moneyc, moneyd As Object, mvoucher, mvoucherd, journal, journald As Object, mjournal As Object
        Dim cqc, cqd, rcqc, rcqd, fnr, fnd As Object, rfnr, rfnd As Object
        Dim vfrom, vto, vfromr, vtor, mtot_res, mfrom_res, tfrom_res, ttot_res, mjfrom_res, mjtot_res, jfrom_res, jtot_res, jrfrom_res, jrtot_res As Object
		Dim fdfrom_res, fdtot_res As Object
		Dim mfromcr, mtotdr As Object
		Dim vfromcr As Object, vtotdr As Object
		Dim jfromcr As Object, jtotdr As Object
		Dim jrfromcr As Object, jrtotdr As Object
		Dim fdfromcr1 As Object, fdtotdr1 As Object
		Dim mjfromcr As Object, mjtotdr As Object
		Dim firstdate As Date, lastdate As Date
		Dim cronfrt, dronfrt As Object, openfreight As Object
		ravfrt = 0
		frtrunbal = 0
		openfreight = 0
		
		' Seek leaves Mytable3 on the account's row. The opening fields read below come from that
		' current record.
		Mytable3.Index = "party1"
		Mytable3.Seek("=", Acc)

		' An account that is not in the party table returns Nothing, not a formatted zero.
		If Mytable3.NoMatch = True Then
			Exit Function
		End If
		lastdate = cdtt2
		firstdate = Mytable1000.Fields("yearfrom").Value

		' The opening is held as debit minus credit. For example, dropening 500 and cropening 200
		' give 300.
		openfreight = Mytable3.Fields("dropening").Value - Mytable3.Fields("cropening").Value
		
		' If the year starts after the end of the range, only the opening balance is returned.
		' Otherwise the sums cover cdtt to cdtt2, not the year start.
		If firstdate > cdtt2 Then
			frtrunbal = openfreight
			ReturnFreightBalance = VB6.Format(frtrunbal, "#########0.00")
			Exit Function
		Else
			firstdate = cdtt
		End If
		
		' The column summed from the five stock tables is named only for account 10.
		If Acc = 10 Then
			somt = "frieght"
		End If
		' Jet reads a # date literal as month-day-year. The Mid calls assume the date text is
		' dd/mm/yyyy with two-digit day and month, and swap it to mm-dd-yyyy. Any other short-date
		' setting would place the wrong characters. BETWEEN includes both end dates.
		avfrt = Db.OpenRecordset("select sum(sale." & somt & ") as billtot from " & file & ".sale where invdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# ", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		javfrt = Db.OpenRecordset("select sum(purchase." & somt & ") as billtot from " & file & ".purchase where sdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# ", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		' Transfers, credit notes and debit notes count only rows flagged postinginaccount. Sale,
		' purchase and wholesale rows count regardless of that flag.
		transfer = Db.OpenRecordset("select sum(transferout." & somt & ") as billtot from " & file & ".transferout where invdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# and postinginaccount = true", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		transfer12 = Db.OpenRecordset("select sum(transferin." & somt & ") as billtot from " & file & ".transferin where sdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# and postinginaccount = true", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		wholesale = Db.OpenRecordset("select sum(wholesale." & somt & ") as billtot from " & file & ".wholesale where invdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

		credit = Db.OpenRecordset("select sum(credit.freight) as billtot from credit where creditdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# and postinginaccount = true", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		' Debit notes contribute their otheradj column, chosen by creditdate.
		debit = Db.OpenRecordset("select sum(debit.otheradj) as billtot from debit where creditdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "# and postinginaccount = true", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
		
		If IsDbNull(avfrt.billtot) = True Then
			ravfrt = 0
		Else
			' SUM gives Null when no rows fall in the range, so that case counts as 0. The format
			' pattern has no grouping comma, so Val can read the text back in full.
			ravfrt = VB6.Format(avfrt.billtot, "#########0.00")
		End If
		
		If IsDbNull(javfrt.billtot) = True Then
			rjavfrt = 0
		Else
			rjavfrt = VB6.Format(javfrt.billtot, "########0.00")
		End If
		
		If IsDbNull(transfer12.billtot) = True Then
			ravfrt1 = 0
		Else
			ravfrt1 = VB6.Format(transfer12.billtot, "##########0.00")
		End If
		
		If IsDbNull(credit.billtot) = True Then
			cronfrt = 0
		Else
			cronfrt = VB6.Format(credit.billtot, "##########0.00")
		End If
		
		If IsDbNull(debit.billtot) = True Then
			dronfrt = 0
		Else
			dronfrt = VB6.Format(debit.billtot, "##########0.00")
		End If
		
		If IsDbNull(wholesale.billtot) = True Then
			cronadb = 0
		Else
			cronadb = VB6.Format(wholesale.billtot, "#########0.00")
		End If
		
		If IsDbNull(transfer.billtot) = True Then
			tfrom_res = 0
		Else
			tfrom_res = VB6.Format(transfer.billtot, "#########0.00")
		End If
		
		vfrom = 0
        vto = 0
        '----  Money Account
        moneyc = Db.OpenRecordset("select sum(moneydetail.cramount) as mfromtot from moneydetail where mno in (select money.mno from money where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        moneyd = Db.OpenRecordset("select sum(moneydetail.dramount) as mtotot from moneydetail where mno in (select money.mno from money where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        voucher = Db.OpenRecordset("select sum(voucherdetail.cramount) as vfromtot from voucherdetail where mno in (select voucher.mno from voucher where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        voucherd = Db.OpenRecordset("select sum(voucherdetail.dramount) as vtotot from voucherdetail where mno in (select voucher.mno from voucher where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        journal = Db.OpenRecordset("select sum(journaldetail.cramount) as vfromtot from journaldetail where mno in (select journal.mno from journal where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        journald = Db.OpenRecordset("select sum(journaldetail.dramount) as vtotot from journaldetail where mno in (select journal.mno from journal where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        fnr = Db.OpenRecordset("select sum(footerdetail.cramount) as vfromtot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        fnd = Db.OpenRecordset("select sum(footerdetail.dramount) as vtotot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        mvoucher = Db.OpenRecordset("select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        mvoucherd = Db.OpenRecordset("select sum(mjournaldetail.dramount) as vtotot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between #" & VB.Mid(firstdate, 4, 2) & "-" & VB.Mid(firstdate, 1, 2) & "-" & VB.Mid(firstdate, 7, 4) & "#" & " and " & "#" & VB.Mid(lastdate, 4, 2) & "-" & VB.Mid(lastdate, 1, 2) & "-" & VB.Mid(lastdate, 7, 4) & "#) and pcode = " & LTrim(Str(Acc)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

        If IsDbNull(moneyc.mfromtot) = True Then
            mfromcr = 0
        Else
            mfromcr = VB6.Format(moneyc.mfromtot, "##########0.00")
        End If
        If IsDbNull(voucher.vfromtot) = True Then
            vfromcr = 0
        Else
            vfromcr = VB6.Format(voucher.vfromtot, "#########0.00")
        End If

        If IsDbNull(moneyd.mtotot) = True Then
            mtotdr = 0
        Else
            mtotdr = VB6.Format(moneyd.mtotot, "#########0.00")
        End If
        If IsDbNull(voucherd.vtotot) = True Then
            vtotdr = 0
        Else
            vtotdr = VB6.Format(voucherd.vtotot, "##########0.00")
        End If
        If IsDbNull(journal.vfromtot) = True Then
            jfromcr = 0
        Else
            jfromcr = VB6.Format(journal.vfromtot, "##########0.00")
        End If
        If IsDbNull(journald.vtotot) = True Then
            jtotdr = 0
        Else
            jtotdr = VB6.Format(journald.vtotot, "##########0.00")
        End If

        If IsDbNull(fnr.vfromtot) = True Then
            fdfromcr1 = 0
        Else
            fdfromcr1 = VB6.Format(fnr.vfromtot, "##########0.00")
        End If
        If IsDbNull(fnd.vtotot) = True Then
            fdtotdr1 = 0
        Else
            fdtotdr1 = VB6.Format(fnd.vtotot, "#########0.00")
        End If
        If IsDbNull(mvoucher.vfromtot) = True Then
            mjfromcr = 0
        Else
            mjfromcr = VB6.Format(mvoucher.vfromtot, "#########0.00")
        End If

        If IsDbNull(mvoucherd.vtotot) = True Then
            mjtotdr = 0
        Else
            mjtotdr = VB6.Format(mvoucherd.vtotot, "#########0.00")
        End If


        ' Each part goes through Val because the parts hold formatted strings, and + on two
        ' strings would join them rather than add. Debits and additions come first: money,
        ' voucher, journal, footer and mjournal debits, then opening, purchase, transfer-in and
        ' credit-note freight. The bracket subtracts the matching credits plus sale, wholesale,
        ' transfer-out and debit-note amounts. For example, opening 300 + purchase 120 - sale 50 -
        ' money credit 20 = 350.
        frtrunbal = Val(mtotdr) + Val(vtotdr) + Val(jtotdr) + Val(fdtotdr1) + Val(mjtotdr) + Val(openfreight) + Val(dronadb) + Val(rjavfrt) + Val(ravfrt1) + Val(cronfrt) - (Val(mfromcr) + Val(vfromcr) + Val(jfromcr) + Val(fdfromcr1) + Val(mjfromcr) + Val(ravfrt) + Val(cronadb) + Val(tfrom_res) + Val(dronfrt))
		
		avfrt.Close() : javfrt.Close() : transfer.Close() : transfer12.Close() : wholesale.Close() : credit.Close() : debit.Close()
		moneyc.Close() : moneyd.Close() : voucher.Close() : voucherd.Close() : journal.Close() : journald.Close()
		fnr.Close() : fnd.Close() : mvoucher.Close() : mvoucherd.Close()
		' The result is always a two-decimal string, and so is the early return above it.
		ReturnFreightBalance = VB6.Format(frtrunbal, "########0.00")
	End Function
End Module
