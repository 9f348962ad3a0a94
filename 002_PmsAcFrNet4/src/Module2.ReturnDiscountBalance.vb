Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports ADODB
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module Module2
    ''' <summary>
    ''' Returns the discount balance of account Acc over cdtt..cdtt2: the opening balance plus
    ''' debit-side discounts and postings, minus credit-side ones. Errors don't stop it; execution
    ''' goes on at the next statement.
    ''' </summary>
    Function ReturnDiscountBalance(ByRef Acc As Short, ByRef cdtt As Date, ByRef cdtt2 As Date)
        On Error Resume Next
        Dim mytotpurch, mytotsale, mytottrin, mytottrout, mytotcash, mytotcash1, mytotcash2, mytotcash3, mytotcash4, mytotcash5, mytotcash6, mytotcash7, tottran, tottran2 As Object
        Dim TOT, TOT1 As Object

        Dim r2 As Object
        Dim c4 As Object, c10 As Object, c9 As Object, c7 As Object, c8 As Object, c11 As Object, c12 As Object, c13 As Object, c14 As Object, c15 As Object
        Dim ddt1, ddt2 As Date
        Dim froct, drot As Object
        Dim males, vales, malep, valep, mmlep, mmles, vvlep, vvles, mjlep, mjles As Object


        Dim incdisc, r3, mms, r1, r6, r7, rec1, rec2, rec3, rec4, rec5, rec7 As Object
        Dim procdisc As Double
        Dim openbl, openb As Object
        procdisc = 0
        mytotsale = 0
        openbl = 0
        Mytable3.Index = "party1"
        Mytable3.Seek("=", Acc)
        ' If the account is not found, nothing is assigned and the result stays Nothing.
        If Mytable3.NoMatch = True Then Exit Function
        ddt2 = cdtt2
        ddt1 = Mytable1000.Fields("yearfrom").Value
        ' Debit opening minus credit opening, so a positive value is a debit balance.
        openbl = Mytable3.Fields("dropening").Value - Mytable3.Fields("cropening").Value
        ' If the range ends before the financial year starts, only the opening balance is
        ' returned, as a Double rather than the formatted string returned below.
        If ddt1 > cdtt2 Then
            procdisc = openbl
            ReturnDiscountBalance = CDbl(procdisc)
            Exit Function

        End If
        ' Movements are summed from cdtt on, while the opening balance above is used as it stands.
        ddt1 = cdtt
        If Acc = 9 Then
            ' The selected discount column name is spliced into the sale, transferout and
            ' wholesale queries below.
            incdisc = "cashdiscount"
        End If
        ' Dates are read as dd/mm/yyyy text and rebuilt as #mm-dd-yyyy# for the Jet date literal.
        rec1 = Db.OpenRecordset("select sum(sale." & incdisc & ") as billtot from sale where invdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "# ", DAO.RecordsetTypeEnum.dbOpenDynaset)
        rec7 = Db.OpenRecordset("select sum(purchase.cashdiscountamount) as billtot from purchase where sdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "# ", DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' Only transfers and credit notes with postinginaccount = true are counted; sale,
        ' wholesale and purchase take every row in the range.
        rec2 = Db.OpenRecordset("select sum(transferout." & incdisc & ") as billtot from transferout where invdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "# and postinginaccount = true", DAO.RecordsetTypeEnum.dbOpenDynaset)
        rec3 = Db.OpenRecordset("select sum(transferin.cashdiscountamount) as billtot from transferin where sdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "# and postinginaccount = true", DAO.RecordsetTypeEnum.dbOpenDynaset)
        rec4 = Db.OpenRecordset("select sum(wholesale." & incdisc & ") as billtot from wholesale where invdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#", DAO.RecordsetTypeEnum.dbOpenDynaset)
        rec5 = Db.OpenRecordset("select sum(credit.cashdiscountamt) as billtot from credit where creditdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "# and postinginaccount = true", DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' SUM over no rows gives Null, which counts as zero. The format has no thousands
        ' separator, so Val later reads the whole number.
        If IsDBNull(rec1.Fields("billtot").Value) Then
            mytotsale = 0
        Else
            mytotsale = VB6.Format(rec1.Fields("billtot").Value, "#########0.00")
        End If
        If IsDBNull(rec4.Fields("billtot").Value) Then
            mytotcash = 0
        Else
            mytotcash = VB6.Format(rec4.Fields("billtot").Value, "#########0.00")
        End If
        If IsDBNull(rec2.Fields("billtot").Value) Then
            mytottrout = 0
        Else
            mytottrout = VB6.Format(rec2.Fields("billtot").Value, "##########0.00")
        End If
        If IsDBNull(rec5.Fields("billtot").Value) Then
            mytotcash4 = 0
        Else
            mytotcash4 = VB6.Format(rec5.Fields("billtot").Value, "##########0.00")
        End If
        If IsDBNull(rec7.Fields("billtot").Value) Then
            mytotpurch = 0
        Else
            mytotpurch = VB6.Format(rec7.Fields("billtot").Value, "#########0.00")
        End If
        If IsDBNull(rec3.Fields("billtot").Value) Then
            mytottrin = 0
        Else
            mytottrin = VB6.Format(rec3.Fields("billtot").Value, "#########0.00")
        End If
        mms = 0
        mytotcash3 = 0
        mytotcash1 = 0
        mytotcash2 = 0
        drot = 0
        froct = 0
        ' Each posting source (money, voucher, journal, footerdetail, mjournal) gives a credit sum
        ' and a debit sum for this account, limited to entries whose mno lies in the date range.
        ' LTrim removes the leading space Str puts before a positive number.
        c4 = Db.OpenRecordset("select sum(moneydetail.cramount) as mfromtot from moneydetail where mno in (select money.mno from money where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c10 = Db.OpenRecordset("select sum(moneydetail.dramount) as mtotot from moneydetail where mno in (select money.mno from money where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c9 = Db.OpenRecordset("select sum(voucherdetail.cramount) as vfromtot from voucherdetail where mno in (select voucher.mno from voucher where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c8 = Db.OpenRecordset("select sum(voucherdetail.dramount) as vtotot from voucherdetail where mno in (select voucher.mno from voucher where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c7 = Db.OpenRecordset("select sum(journaldetail.cramount) as vfromtot from journaldetail where mno in (select journal.mno from journal where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c11 = Db.OpenRecordset("select sum(journaldetail.dramount) as vtotot from journaldetail where mno in (select journal.mno from journal where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' Unlike the other sources, footerdetail is filtered by its own mdate rather than by a
        ' header table.
        c12 = Db.OpenRecordset("select sum(footerdetail.cramount) as vfromtot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c13 = Db.OpenRecordset("select sum(footerdetail.dramount) as vtotot from footerdetail where mno in (select footerdetail.mno from footerdetail where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c14 = Db.OpenRecordset("select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)
        c15 = Db.OpenRecordset("select sum(mjournaldetail.dramount) as vtotot from mjournaldetail where mno in (select mjournal.mno from mjournal where mdate between " & "#" & Mid(ddt1, 4, 2) & "-" & Mid(ddt1, 1, 2) & "-" & Mid(ddt1, 7, 4) & "#" & " and " & "#" & Mid(ddt2, 4, 2) & "-" & Mid(ddt2, 1, 2) & "-" & Mid(ddt2, 7, 4) & "#" & ") and pcode = " & LTrim(Str(Acc)), DAO.RecordsetTypeEnum.dbOpenDynaset)

        If IsDBNull(c4.Fields("mfromtot").Value) Then
            mmlep = 0
        Else
            mmlep = VB6.Format(c4.Fields("mfromtot").Value, "#########0.00")
        End If
        If IsDBNull(c9.Fields("vfromtot").Value) Then
            vvlep = 0
        Else
            vvlep = VB6.Format(c9.Fields("vfromtot").Value, "##########0.00")
        End If
        If IsDBNull(c10.Fields("mtotot").Value) Then
            mmles = 0
        Else
            mmles = VB6.Format(c10.Fields("mtotot").Value, "#########0.00")
        End If
        If IsDBNull(c8.Fields("vtotot").Value) Then
            vvles = 0
        Else
            vvles = VB6.Format(c8.Fields("vtotot").Value, "#########0.00")
        End If
        If IsDBNull(c7.Fields("vfromtot").Value) Then
            malep = 0
        Else
            malep = VB6.Format(c7.Fields("vfromtot").Value, "#########0.00")
        End If
        If IsDBNull(c11.Fields("vtotot").Value) Then
            males = 0
        Else
            males = VB6.Format(c11.Fields("vtotot").Value, "#########0.00")
        End If
        If IsDBNull(c12.Fields("vfromtot").Value) Then
            valep = 0
        Else
            valep = VB6.Format(c12.Fields("vfromtot").Value, "########0.00")
        End If
        If IsDBNull(c13.Fields("vtotot").Value) Then
            vales = 0
        Else
            vales = VB6.Format(c13.Fields("vtotot").Value, "#########0.00")
        End If
        If IsDBNull(c14.Fields("vfromtot").Value) Then
            mjlep = 0
        Else
            mjlep = VB6.Format(c14.Fields("vfromtot").Value, "#########0.00")
        End If
        If IsDBNull(c15.Fields("vtotot").Value) Then
            mjles = 0
        Else
            mjles = VB6.Format(c15.Fields("vtotot").Value, "#########0.00")
        End If
        ' Debits (debit postings, opening, sale, wholesale, transfer-out discounts) add and
        ' credits (credit postings, credit-note, purchase, transfer-in discounts) subtract.
        ' Example: opening 100, sale discount 20, debit postings 10, purchase discount 5, credit
        ' postings 15 gives 100+20+10-5-15 = 110.
        procdisc = Val(mmles) + Val(vvles) + Val(males) + Val(vales) + Val(mjles) + Val(openbl) + Val(mms) + Val(mytotsale) + Val(mytotcash) + Val(mytottrout) - (Val(mmlep) + Val(vvlep) + Val(malep) + Val(valep) + Val(mjlep) + Val(mytotcash1) + Val(mytotcash2) + Val(mytotcash3) + Val(mytotcash4) + Val(mytotpurch) + Val(mytottrin))
        ' Returned as text with two decimals and no grouping, so 110 becomes "110.00".
        ReturnDiscountBalance = VB6.Format(procdisc, "#########0.00")


    End Function
End Module
