Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop.Access.Dao
Partial Module Module2
	Function ReturnRoundBalance(ByRef Acc As Short, ByRef cdtt As Date, ByRef cdtt2 As Date) As Object
		' Any failing statement is skipped and execution goes on with the next one, so a query
		' error does not stop the function from returning a value.
		On Error Resume Next
		Dim a As Object
		Dim mtot As Object
		Dim mfromtot As Object
		Dim f3, f4, f5, f6, wholetot, debittot As Object
        Dim fromdate, Todate As Date
        Dim fromrs As Object '----------Money Reciepts Gross Clsg Total -OK
        Dim torecord As Object '----------Money Payment Gross Clsg Total -OK
        Dim pvanum As Object

        Dim costrs As Object '----------Vocher Receipts Gross Clsg Total -OK
        Dim costorecord As Object '----------vocher Payment Gross Clsg Total -OK
        Dim gjfromrs As Object '----------Journal Receipts Gross Clsg Total -OK
        Dim gjtorecord As Object '----------Journal Payment Gross Clsg Total -OK
        Dim mjfromrs As Object '----------M Journal Receipts Gross Clsg Total -OK
        Dim mjtorecord As Object '----------M Journal Payment Gross Clsg Total -OK
        Dim tfromrs As Object '----------Footer Receipts Gross Clsg Total -OK
        Dim ttorecord As Object '----------Footer Payment Gross Clsg Total -OK
        Dim ret As Double
        Dim opbal As Double
        Dim vno As Object
        Dim billnum As Object, drbal As Object, RoundBal As Object
        opbal = 0
        Dim rs As Object
        Dim purtot As Object
        Dim txt As Object
        Dim a1 As Object
        Dim ledtot As Double
        Dim lederamt As Object
        Dim ledcramt As Object
        Dim debit As Object
        Dim credit As Object
        Dim gjcramt, gjdramt, mgjcramt, mgjdramt, ftcramt, ftdramt As Object
        Dim ledroundoff As Object
        Dim touttot As Object
        Dim wholers As Object
        mtot = 0
        ledroundoff = 0
        With Mytable3
            .Index = "party1"
            .Seek("=", [Acc])
            If .NoMatch = True Then
                Exit Function
            End If
        End With
        Todate = cdtt2
        fromdate = Mytable1000.Fields("yearfrom").Value
        ' Debit opening minus credit opening, so a debit balance is positive. Example: dropening
        ' 12.50 and cropening 2.00 give 10.50.
        ledroundoff = Mytable3.Fields("dropening").Value - Mytable3.Fields("cropening").Value
        ' If the financial year starts after the end date, no movements are counted and only the
        ' opening balance is returned.
        If fromdate > cdtt2 Then
            opbal = ledroundoff
            ReturnRoundBalance = opbal
            Exit Function
        End If
        ' yearfrom is used only for the check above. The movement sums start at cdtt, not at the
        ' year start.
        fromdate = cdtt
        ' Column summed in the sale, purchase, transfer, credit and debit tables. It is set only
        ' for account 8.
        If [Acc] = 8 Then
            a = "roundedoff"
        End If
       
        ' The date literal takes characters 4-5 as the month, 1-2 as the day and 7-10 as the year,
        ' so CStr must give dd/mm/yyyy with two-digit parts. Jet reads #...# literals as
        ' month-day-year, so dd/mm/yyyy becomes #mm-dd-yyyy#. Every query below builds its range
        ' the same way.
        rs = Db.OpenRecordset("select sum(sale." & a & ") as billtot from " & file & ".sale where invdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# ", RecordsetTypeEnum.dbOpenDynaset)
        pvanum = Db.OpenRecordset("select sum(purchase." & a & ") as billtot from " & file & ".purchase where sdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# ", RecordsetTypeEnum.dbOpenDynaset)
        ' Transfers, credit notes and debit notes count only when postinginaccount is true. Sale,
        ' purchase and wholesale rows have no such filter.
        txt = Db.OpenRecordset("select sum(transferout." & a & ") as billtot from " & file & ".transferout where invdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)
        a1 = Db.OpenRecordset("select sum(transferin." & a & ") as billtot from " & file & ".transferin where sdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)
        wholers = Db.OpenRecordset("select sum(wholesale." & a & ") as billtot from " & file & ".wholesale where invdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#", RecordsetTypeEnum.dbOpenDynaset)

        If [Acc] = 8 Then
            a = "roundedoff"
        End If
       
        f6 = Db.OpenRecordset("select sum(credit." & a & ") as purtot from " & file & ".credit where creditdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)
        f5 = Db.OpenRecordset("select sum(debit." & a & ") as purtot from " & file & ".debit where creditdate between " & "#" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "#" & " and " & "#" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "# and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)
        ' SUM over no matching rows gives NULL, which is taken as 0.
        If IsDBNull(rs.billtot) = True Then
            mtot = 0
        Else
            ' Format has no grouping separator, so Val in the final sum reads the whole number.
            ' Val stops at the first comma, so a pattern like "#,##0.00" would cut the value
            ' short.
            mtot = VB6.Format(rs.billtot, "#########0.00")
        End If
        If IsDBNull(pvanum.billtot) = True Then
            purtot = 0
        Else
            purtot = VB6.Format(pvanum.billtot, "##########0.00")
        End If
        wholetot = 0
        If IsDBNull(wholers.billtot) = True Then
            wholetot = 0
        Else
            wholetot = VB6.Format(wholers.billtot, "#########0.00")
        End If
        f4 = 0
        If IsDBNull(f6.purtot) = True Then
            f4 = 0
        Else
            f4 = VB6.Format(f6.purtot, "##########0.00")
        End If
        debittot = 0
        If IsDBNull(f5.purtot) = True Then
            debittot = 0
        Else
            debittot = VB6.Format(f5.purtot, "##########0.00")
        End If
        RoundBal = 0
        If IsDBNull(txt.billtot) = True Then
            touttot = 0
        Else
            touttot = VB6.Format(txt.billtot, "##########0.00")
        End If
        If IsDBNull(a1.billtot) = True Then
            f3 = 0
        Else
            f3 = VB6.Format(a1.billtot, "#########0.00")
        End If
        billnum = 0
        debit = 0
        credit = 0
        drbal = 0


        ' Only the voucher-style tables are filtered by pcode. The sale, purchase, transfer,
        ' credit and debit sums above cover all rows in the range. LTrim removes the leading space
        ' Str puts before a positive number.
        fromrs = Db.OpenRecordset("select sum(moneydetail.cramount) as mfromtot from moneydetail where mno in (select money.mno from money where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        torecord = Db.OpenRecordset("select sum(moneydetail.dramount) as mtotot from moneydetail where mno in (select money.mno from money where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        costrs = Db.OpenRecordset("select sum(voucherdetail.cramount) as vfromtot from voucherdetail where mno in (select voucher.mno from voucher where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        costorecord = Db.OpenRecordset("select sum(voucherdetail.dramount) as vtotot from voucherdetail where mno in (select voucher.mno from voucher where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        gjfromrs = Db.OpenRecordset("select sum(journaldetail.cramount) as vfromtot from journaldetail where mno in (select journal.mno from journal where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        gjtorecord = Db.OpenRecordset("select sum(journaldetail.dramount) as vtotot from journaldetail where mno in (select journal.mno from journal where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        mjfromrs = Db.OpenRecordset("select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        mjtorecord = Db.OpenRecordset("select sum(mjournaldetail.dramount) as vtotot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        ' The footer subquery reads mno and mdate from footerdetail itself, since there is no
        ' separate header table.
        tfromrs = Db.OpenRecordset("select sum(footerdetail.cramount) as vfromtot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        ttorecord = Db.OpenRecordset("select sum(footerdetail.dramount) as vtotot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between #" & Mid(CStr(fromdate), 4, 2) & "-" & Mid(CStr(fromdate), 1, 2) & "-" & Mid(CStr(fromdate), 7, 4) & "# and #" & Mid(CStr(Todate), 4, 2) & "-" & Mid(CStr(Todate), 1, 2) & "-" & Mid(CStr(Todate), 7, 4) & "#) and pcode = " & LTrim(Str([Acc])), RecordsetTypeEnum.dbOpenDynaset)
        If IsDBNull(fromrs.mfromtot) = True Then
            mfromtot = 0
        Else
            mfromtot = VB6.Format(fromrs.mfromtot, "##########0.00")
        End If
        If IsDBNull(costrs.vfromtot) = True Then
            vno = 0
        Else
            vno = VB6.Format(costrs.vfromtot, "#########0.00")
        End If
        If IsDBNull(torecord.mtotot) = True Then
            lederamt = 0
        Else
            lederamt = VB6.Format(torecord.mtotot, "##########0.00")
        End If
        If IsDBNull(costorecord.vtotot) = True Then
            ledcramt = 0
        Else
            ledcramt = VB6.Format(costorecord.vtotot, "#########0.00")
        End If
        ' Credit-column sums go to the subtracted group and debit-column sums to the added group,
        ' whatever the variable names suggest.
        If IsDBNull(gjfromrs.vfromtot) = True Then
            gjdramt = 0
        Else
            gjdramt = VB6.Format(gjfromrs.vfromtot, "#########0.00")
        End If
        If IsDBNull(mjfromrs.vfromtot) = True Then
            mgjdramt = 0
        Else
            mgjdramt = VB6.Format(mjfromrs.vfromtot, "#########0.00")
        End If
        If IsDBNull(tfromrs.vfromtot) = True Then
            ftdramt = 0
        Else
            ftdramt = VB6.Format(tfromrs.vfromtot, "#########0.00")
        End If
        If IsDBNull(gjtorecord.vtotot) = True Then
            gjcramt = 0
        Else
            gjcramt = VB6.Format(gjtorecord.vtotot, "##########0.00")
        End If
        If IsDBNull(mjtorecord.vtotot) = True Then
            mgjcramt = 0
        Else
            mgjcramt = VB6.Format(mjtorecord.vtotot, "#########0.00")
        End If
        If IsDBNull(ttorecord.vtotot) = True Then
            ftcramt = 0
        Else
            ftcramt = VB6.Format(ttorecord.vtotot, "#########0.00")
        End If
        rs.Close() : pvanum.Close() : txt.Close() : a1.Close() : wholers.Close() : f6.Close() : f5.Close()
        fromrs.Close() : torecord.Close() : costrs.Close() : costorecord.Close() : gjfromrs.Close() : gjtorecord.Close()
        mjfromrs.Close() : mjtorecord.Close() : tfromrs.Close() : ttorecord.Close()
        ' Opening balance, money/voucher/journal/mjournal/footer debit totals, credit notes,
        ' purchases and transfers in add. Credit totals, sales, wholesale, transfers out and debit
        ' notes subtract. Example: opening 10.50, purchases 0.30, sales 0.45 gives 10.35.
        opbal = Val(lederamt) + Val(ledcramt) + Val(gjcramt) + Val(mgjcramt) + Val(ftcramt) + Val(billnum) + Val(debit) + Val(ledroundoff) + Val(f4) + Val(purtot) + Val(f3) - (Val(mfromtot) + Val(vno) + Val(gjdramt) + Val(mgjdramt) + Val(ftdramt) + Val(mtot) + Val(wholetot) + Val(touttot) + Val(RoundBal) + Val(debittot))
        ' Returned as a two-decimal string with no grouping separator, not as a number.
        ReturnRoundBalance = VB6.Format(opbal, "#########0.00")
    End Function
End Module
