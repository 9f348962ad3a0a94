Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Access.Dao
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Returns the balance of account Acc at the start of cdtt: the opening balance plus every
    ''' posting dated from the year start up to the day before cdtt, with debits positive and
    ''' credits negative. showsale and showtout decide whether sales and transfer-out bills are
    ''' counted. If Acc is not in the party table, the function exits early and returns Nothing.
    ''' </summary>
    Public Function ReturnBalance(ByRef Acc As Integer, ByRef cdtt As Date, Optional ByRef showsale As Object = 1, Optional ByRef showtout As Object = 1) As Object
        On Error GoTo L0

        ' From here on, a failing query or field read does not stop the function. Any total that
        ' is never assigned stays at its starting value of 0.
        On Error Resume Next
        Dim b As Double
        Dim pt1 As Double
        Dim st1 As Double
        Dim flag As Double
        Dim k As Object
        Dim c As Double
        Dim prd As Date
        Dim c1 As Double
        Dim tsale As Double
        Dim tsales As Double
        Dim tpur As Double
        Dim tpurs As Double
        Dim mfromtot As Double
        Dim mtotot As Double
        Dim vfromtot As Double
        Dim vtotot As Double
        Dim jfromtot As Double
        Dim jtotot As Double
        Dim ffromtot As Double
        Dim ftotot As Double
        Dim mjfromtot As Double
        Dim mjtotot As Double
        Dim prdt As Date
        Dim rs3 As Recordset
        Dim rs3s As Recordset
        Dim rs4s As Recordset
        Dim rs4 As Recordset
        Dim rs1 As Recordset
        Dim rs1s As Recordset
        Dim rs16 As Recordset
        Dim rs17 As Recordset
        Dim rs18 As Recordset
        Dim rs19 As Recordset
        Dim rs30 As Recordset
        Dim rs31 As Recordset
        Dim rs39 As Recordset
        Dim rs20 As Recordset
        Dim rs21 As Recordset
        Dim rs22 As Recordset
        Dim rs23 As Recordset
        Dim rs24 As Recordset
        Dim rs25 As Recordset
        Dim rs26 As Recordset
        Dim rs27 As Recordset
        Dim rs28 As Recordset
        Dim rs29 As Recordset
        Dim rs1000 As Recordset
        Dim rs1001 As Recordset
        Dim tpursret As Double
        Dim rs33, rs34, rs38 As Recordset

        Dim salert As Double
        Dim salertot As Double
        Dim txspltot As Double
        Dim adj As Double
        Dim adjtot As Double

        Dim pretbt As Double
        pretbt = 0.0#
        b = 0.0#
        c1 = 0.0#
        st1 = 0.0#
        tsale = 0.0#
        tpur = 0.0#
        pt1 = 0.0#
        flag = 0.0#
        prdt = #12/2/1977#
        Dim rettall As Double
        rettall = 0.0#
        Dim excietall As Double
        excietall = 0.0#
        Dim nptall As Double
        nptall = 0.0#
        Dim proddist As Double
        proddist = 0.0#




        Dim rs37 As Recordset
        Dim rs14 As Recordset
        Dim rs2 As Recordset
        Dim rs5 As Recordset
        Dim rs6 As Recordset
        Dim rs7 As Recordset
        Dim rs9 As Recordset
        Dim rs10 As Recordset
        Dim rs11 As Recordset
        Dim rs12 As Recordset
        Dim rs13 As Recordset
        Dim rs40 As Recordset
        Dim rs41 As Recordset
        Dim rs8 As Recordset
        Dim rs32 As Recordset
        Dim rs35 As Recordset
        Dim rs36 As Recordset

        Dim salerettot As Double
        Dim purretot As Double
        Dim creditot As Double
        Dim debitot As Double
        Dim cashsaletot As Double
        Dim prodsaleretautot As Double
        Dim prodpurretautot As Double


        Dim cashpurtot As Double
        Dim creditptot As Double
        Dim debitptot As Double
        Dim reatot As Double
        Dim otacamt As Double
        Dim saleactot As Double
        Dim cashptot As Double
        Dim otfmamt As Double
        Dim retrtpurtot As Double
        Dim tpurout As Double
        Dim tpurt As Double

        Dim tpurouts As Double
        Dim tpurts As Double

        tpurts = 0.0#
        tpurouts = 0.0#
        salerettot = 0.0#
        purretot = 0.0#
        cashsaletot = 0.0#
        cashpurtot = 0.0#
        creditptot = 0.0#
        debitptot = 0.0#
        creditot = 0.0#
        debitot = 0.0#
        reatot = 0.0#
        otfmamt = 0.0#
        otacamt = 0.0#
        saleactot = 0.0#
        cashptot = 0.0#
        retrtpurtot = 0.0#
        Dim aitottot As Double
        aitottot = 0.0#
        Dim ectot As Double
        ectot = 0.0#
        Dim kottot As Double
        kottot = 0.0#
        Dim kottots As Double
        kottots = 0.0#
        Dim tpurres As Double
        tpurres = 0.0#
        Dim materialcost As Double
        Dim labourcost As Double
        materialcost = 0.0#
        labourcost = 0.0#
        ' Seek needs Mytable3 to be a table-type recordset that has a "party1" index. The current
        ' record found here supplies the account type and the opening amounts.
        Mytable3.Index = "party1"
        Mytable3.Seek("=", Acc)
        If Mytable3.NoMatch Then
            Exit Function
        End If

        k = Mytable3.Fields("accounttype").Value
        Dim cdattill As Date
        ' The end of the range is the day before cdtt, so postings dated on cdtt itself are left
        ' out. For example, cdtt = 15/04 gives a "between" range that ends at 14/04 inclusive.
        cdattill = System.DateTime.FromOADate(cdtt.ToOADate - 1)
        Dim yfrom As Date
        ' yearfrom is taken from the current record of Mytable1000 and is the first date of every
        ' range below.
        yfrom = Mytable1000.Fields("yearfrom").Value
        Dim ysop As Double
        ysop = 0.0#
        ' The opening balance is stored as two positive columns. The debit side counts as
        ' positive, so dropening 500 and cropening 200 give 300.
        ysop = Mytable3.Fields("dropening").Value - Mytable3.Fields("cropening").Value
        ' For account 4, the opening stock value is added to the opening balance. Free quantity is
        ' included at the purchase rate, so 10 units plus 2 free at 5.00 adds 60.00.
        If Acc = 4 Then

            rs41 = Db.OpenRecordset("select sum((quantity+quantityfree) *purchaserate) as ss2 from prodstockopening ", RecordsetTypeEnum.dbOpenDynaset)
            If IsNumeric(rs41.Fields("ss2").Value) = True Then
                ' Format rounds to two decimals, and the result is converted back to a number on
                ' assignment. Every total below is rounded this way before it is summed.
                ysop = ysop + Format(rs41.Fields("ss2").Value, "#########0.00")
            End If

        End If
        ' If the year starts on or after cdtt, no posting can fall in the range, so only the
        ' opening balance is returned.
        If yfrom >= cdtt Then
            b = ysop
            ReturnBalance = b
            Exit Function
        End If
        ' For account types 1 and 2, the bills and notes are filtered by this party's pcode.
        ' Sales, transfer-out and debit notes are added. Purchases, transfer-in and credit notes
        ' are subtracted.
        If (Mytable3.Fields("accounttype").Value = 1 Or Mytable3.Fields("accounttype").Value = 2) Then
            If showsale = 1 Then
                ' Date literals are built as #mm-dd-yyyy# from characters 4-5, 1-2 and 7-10 of the
                ' date's string form. This only works when dates convert to text as dd/mm/yyyy.
                rs5 = Db.OpenRecordset("select sum(sale.gross) as billtot from sale where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
            Else
                ' This replaces the sale total with a constant 0, so sales add nothing to the
                ' balance while the read of billtot below stays unchanged.
                rs5 = Db.OpenRecordset("select 0 as billtot from sale where invno='0' and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)

            End If
            If showtout = 1 Then
                ' Only transfers flagged postinginaccount are counted. The same flag applies to
                ' transfer-in, credit and debit notes.
                rs6 = Db.OpenRecordset("select sum(transferout.gross) as billtot from transferout where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
            Else
                rs6 = Db.OpenRecordset("select 0 as billtot from transferout where invno='0'  and postinginaccount = true and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
            End If
            rs7 = Db.OpenRecordset("select sum(purchase.invamt) as purtot from purchase where sdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
            rs21 = Db.OpenRecordset("select sum(transferin.invamt) as purtot from transferin where sdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)

            rs8 = Db.OpenRecordset("select sum(credit.gross) as purtot from credit where creditdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and pcode = " & LTrim(Str(Acc)) & " and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)

            rs9 = Db.OpenRecordset("select sum(debit.gross) as purtot from debit where creditdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)


            If IsDBNull(rs5.Fields("billtot").Value) = True Then
                st1 = 0.0#
            Else
                st1 = Format(rs5.Fields("billtot").Value, "#########0.00")
            End If
            If IsDBNull(rs8.Fields("purtot").Value) = True Then
                reatot = 0.0#
            Else
                reatot = Format(rs8.Fields("purtot").Value, "#########0.00")
            End If
            If IsDBNull(rs9.Fields("purtot").Value) = True Then
                cashptot = 0.0#
            Else
                cashptot = Format(rs9.Fields("purtot").Value, "#########0.00")
            End If
            If IsDBNull(rs6.Fields("billtot").Value) = True Then
                pt1 = 0.0#
            Else
                pt1 = Format(rs6.Fields("billtot").Value, "#########0.00")
            End If
            If IsDBNull(rs7.Fields("purtot").Value) = True Then
                tpur = 0.0#
            Else
                tpur = Format(rs7.Fields("purtot").Value, "#########0.00")
            End If
            If IsDBNull(rs21.Fields("purtot").Value) = True Then
                tpurts = 0.0#
            Else
                tpurts = Format(rs21.Fields("purtot").Value, "#########0.00")
            End If
        End If
        adjtot = 0.0#
        adj = 0.0#
        ' The accounts numbered 2, 6, 7 and 3 add totals taken across all parties, with no pcode
        ' filter. Each number takes exactly one branch.
        If Acc = 2 Then

            ' For account 2, the purchase value is total plus excise plus kot minus product
            ' discount. It is added to the balance.
            rs39 = Db.OpenRecordset("select sum(purchase.total+purchase.exciseamt+purchase.kotamt-purchase.proddis) as puractot from purchase where sdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#", RecordsetTypeEnum.dbOpenDynaset)
            If IsDBNull(rs39.Fields("puractot").Value) = False Then
                retrtpurtot = Format(rs39.Fields("puractot").Value, "#########0.00")
            End If
            rs31 = Db.OpenRecordset("select sum(transferin.total+transferin.exciseamt+transferin.kotamt-transferin.proddis) as puractot from transferin where sdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true ", RecordsetTypeEnum.dbOpenDynaset)
            If IsDBNull(rs31.Fields("puractot").Value) = False Then
                tpursret = Format(rs31.Fields("puractot").Value, "#########0.00")
            End If
        ElseIf Acc = 6 Then

            ' For account 6, the total is debit notes net of discount, and it is subtracted in the
            ' final sum.
            rs30 = Db.OpenRecordset("select sum(debit.amount-debit.lessdiscount) as puractot from debit where creditdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true ", RecordsetTypeEnum.dbOpenDynaset)
            If IsDBNull(rs30.Fields("puractot").Value) = False Then
                purretot = Format(rs30.Fields("puractot").Value, "#########0.00")
            End If
            rs30 = Nothing

            ' When the sum of purchase otheradj is not null, its result is added to the debit-note
            ' total held in purretot.
            rs30 = Db.OpenRecordset("select sum(purchase.otheradj) as puractot from purchase where sdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# ", RecordsetTypeEnum.dbOpenDynaset)

            If IsDBNull(rs30.Fields("puractot").Value) = False Then
                ' Only the size of the adjustment is kept, so -120.50 and 120.50 both subtract
                ' 120.50.
                If rs30.Fields("puractot").Value > 0 Then
                    purretot = purretot + Format(rs30.Fields("puractot").Value, "#########0.00")
                Else
                    purretot = purretot + Format(rs30.Fields("puractot").Value * -1, "#########0.00")
                End If
            End If

        ElseIf Acc = 7 Then
            ' For account 7, the total is credit notes net of discount, and it is added to the
            ' balance.
            rs31 = Db.OpenRecordset("select sum(credit.amount - credit.lessdiscount) as saleactot from credit where creditdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true", RecordsetTypeEnum.dbOpenDynaset)
            If IsDBNull(rs31.Fields("saleactot").Value) = False Then
                saleactot = Format(rs31.Fields("saleactot").Value, "#########0.00")
            End If
        ElseIf Acc = 3 Then
            ' For account 3, sales net of product-wise discount are subtracted. This branch tests
            ' for showsale = 0, unlike the party branch, which tests for showsale = 1.
            If showsale = 0 Then
                rs1000 = Db.OpenRecordset("select 0 as saleactot from sale where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#", RecordsetTypeEnum.dbOpenDynaset)
            Else
                rs1000 = Db.OpenRecordset("select sum(sale.total-sale.prodwisediscount) as saleactot from sale where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#", RecordsetTypeEnum.dbOpenDynaset)

            End If

            If IsDBNull(rs1000.Fields("saleactot").Value) = False Then
                cashsaletot = Format(rs1000.Fields("saleactot").Value, "#########0.00")
            End If
            If showtout = 0 Then
                rs1001 = Db.OpenRecordset("select 0 as saleactot from transferout where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true ", RecordsetTypeEnum.dbOpenDynaset)
            Else
                ' Transfer-out net of product-wise discount is subtracted for account 3 as well.
                ' It respects showtout in the same way the sales total respects showsale.
                rs1001 = Db.OpenRecordset("select sum(transferout.total-prodwisediscount) as saleactot from transferout where invdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "# and postinginaccount = true ", RecordsetTypeEnum.dbOpenDynaset)

            End If
            If IsDBNull(rs1001.Fields("saleactot").Value) = False Then
                prodsaleretautot = Format(rs1001.Fields("saleactot").Value, "#########0.00")
            End If

        End If

        ' The cash book, vouchers, journals, footer entries and mjournals are summed for this
        ' pcode. cramount is subtracted and dramount is added. The date filter sits on the header
        ' table, so detail rows with no matching header in range are not counted.
        rs32 = Db.OpenRecordset("select sum(moneydetail.cramount) as mfromtot from moneydetail left join [money] on moneydetail.mno = [money].mno where ([money].mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and moneydetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs33 = Db.OpenRecordset("select sum(moneydetail.dramount) as mtotot from moneydetail left join [money] on moneydetail.mno = [money].mno  where ([money].mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and moneydetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs17 = Db.OpenRecordset("select sum(voucherdetail.cramount) as vfromtot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and voucherdetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs18 = Db.OpenRecordset("select sum(voucherdetail.dramount) as vtotot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and voucherdetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs23 = Db.OpenRecordset("select sum(journaldetail.cramount) as vfromtot from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and journaldetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs24 = Db.OpenRecordset("select sum(journaldetail.dramount) as vtotot from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and journaldetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)

        ' footerdetail has no header table and is filtered on its own mdate.
        rs4 = Db.OpenRecordset("select sum(footerdetail.cramount) as vfromtot from footerdetail where (mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and footerdetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)

        rs3 = Db.OpenRecordset("select sum(footerdetail.dramount) as vtotot from footerdetail where (mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and footerdetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs27 = Db.OpenRecordset("select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and mjournaldetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        rs28 = Db.OpenRecordset("select sum(mjournaldetail.dramount) as vtotot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" & Mid(yfrom, 4, 2) & "-" & Mid(yfrom, 1, 2) & "-" & Mid(yfrom, 7, 4) & "# and #" & Mid(cdattill, 4, 2) & "-" & Mid(cdattill, 1, 2) & "-" & Mid(cdattill, 7, 4) & "#) and mjournaldetail.pcode = " & LTrim(Str(Acc)), RecordsetTypeEnum.dbOpenDynaset)
        If IsDBNull(rs32.Fields("mfromtot").Value) = True Then
            mfromtot = 0.0#
        Else
            mfromtot = Format(rs32.Fields("mfromtot").Value, "#########0.00")
        End If
        If IsDBNull(rs17.Fields("vfromtot").Value) = True Then
            vfromtot = 0.0#
        Else
            vfromtot = Format(rs17.Fields("vfromtot").Value, "#########0.00")
        End If
        If IsDBNull(rs33.Fields("mtotot").Value) = True Then
            mtotot = 0.0#
        Else
            mtotot = Format(rs33.Fields("mtotot").Value, "#########0.00")
        End If
        If IsDBNull(rs18.Fields("vtotot").Value) = True Then
            vtotot = 0.0#
        Else
            vtotot = Format(rs18.Fields("vtotot").Value, "#########0.00")
        End If
        If IsDBNull(rs23.Fields("vfromtot").Value) = True Then
            jfromtot = 0.0#
        Else
            jfromtot = Format(rs23.Fields("vfromtot").Value, "#########0.00")
        End If
        If IsDBNull(rs24.Fields("vtotot").Value) = True Then
            jtotot = 0.0#
        Else
            jtotot = Format(rs24.Fields("vtotot").Value, "#########0.00")
        End If
        If IsDBNull(rs4.Fields("vfromtot").Value) = True Then
            ffromtot = 0.0#
        Else
            ffromtot = Format(rs4.Fields("vfromtot").Value, "#########0.00")
        End If


        If IsDBNull(rs3.Fields("vtotot").Value) = True Then
            ftotot = 0.0#
        Else
            ftotot = Format(rs3.Fields("vtotot").Value, "##########0.00")
        End If
        If IsDBNull(rs27.Fields("vfromtot").Value) = True Then
            mjfromtot = 0.0#
        Else
            mjfromtot = Format(rs27.Fields("vfromtot").Value, "#########0.00")
        End If
        If IsDBNull(rs28.Fields("vtotot").Value) = True Then
            mjtotot = 0.0#
        Else
            mjtotot = Format(rs28.Fields("vtotot").Value, "##########0.00")
        End If


        ' Debits add and credits subtract. For example, an opening of 300, sales of 1000 and a
        ' cash-book credit of 400 give 900.
        b = (Val(mtotot) + Val(vtotot) + Val(jtotot) + Val(ftotot) + Val(mjtotot) + Val(st1) + Val(pt1) + Val(ysop) + Val(cashptot) + Val(retrtpurtot) + Val(tpursret) + Val(saleactot)) - (Val(mfromtot) + Val(vfromtot) + Val(jfromtot) + Val(ffromtot) + Val(mjfromtot) + Val(tpur) + Val(tpurts) + Val(prodsaleretautot) + Val(cashsaletot) + Val(reatot) + Val(purretot))

        ReturnBalance = b
        Exit Function
L0:
        MsgBox(Err.Description)
        Resume Next
        Exit Function
    End Function

End Module
