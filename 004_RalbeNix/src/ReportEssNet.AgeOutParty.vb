Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System
Partial Public Class ReportEssNet


    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one block per selected party. Column 0 of the block's first
    ''' five rows holds name, HQ, phone, opening balance and closing balance. Columns 1-11 of the
    ''' same rows, and the rows after them, hold the unpaid entries, followed by one total row.
    ''' </summary>
    Public Sub AgeOutParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal C_TYPE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any statement that raises an error is skipped and execution goes on with the next one. A
        ' DBNull field joined to text, or a read past EOF, leaves that cell or variable unchanged
        ' instead of stopping the report.
        On Error Resume Next
        Dim g As New clsPmsErrorLog
        Dim mycn As New ADODB.Connection
        mycn.Open(constring)
        Dim totamt, total, t_edlmt, o_edlmt, o_edlmt2 As Double

        Dim dl, detailedlmt, t_adjval, adj_dl, f_ldate, d_amt, t_eddate, m_age, m_amt, minus_amt, dm, tot_dl, Total_paidamt As Double
        Dim qry, remarks, ledgername, inv_type, ptitle As String

        Dim j, cnt, rcnt, rw, entryage As Integer
        Dim j1 As Long
        Dim pDateEd, pDate As Date
        Dim ss As Integer
        Dim rs(15) As String
        Dim rs_money As New ADODB.Recordset
        Dim rs_ledger As New ADODB.Recordset
        ' A nonzero letterformat hides the form, but the grid is still filled.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "|| Party Age Wise Outstanding Analysis ||"
        ' The "As On" date is today, which is the same date the entry ages are measured against.
        myform.Label3.Text = "Party Age Wise OutStanding Report From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy") + " As On: " + Format(Now.Date, "dd/MM/yy")

        qry = "SELECT * FROM [parameter]"
        rs_ledger = Nothing
        rs_ledger = New ADODB.Recordset
        rs_ledger.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rs_ledger.RecordCount > 0 Then
            ' And does not short-circuit, so ToString runs even on DBNull. DBNull gives an empty
            ' string, so a null word also falls back to SALE.
            If rs_ledger.Fields("salereportword").Value.ToString <> "" And Not IsDBNull(rs_ledger.Fields("salereportword").Value) Then
                inv_type = rs_ledger.Fields("salereportword").Value
            Else
                inv_type = "SALE"
            End If
        Else
            inv_type = "SALE"
        End If
        rcnt = 0
        total = 0
        totamt = 0

        Dim rs_mjournal As New ADODB.Recordset
        Dim rs_moneydetail As New ADODB.Recordset
        Dim rs_temp1 As New ADODB.Recordset
        Dim rs_temp2 As New ADODB.Recordset
        Dim rs_openingbalance As New ADODB.Recordset
        Dim rs_credit As New ADODB.Recordset
        Dim rs_credit_v As New ADODB.Recordset
        Dim rs_transferout As New ADODB.Recordset
        Dim rs_journal_dr As New ADODB.Recordset
        Dim rs_journal As New ADODB.Recordset
        Dim rs_mjournal_dr As New ADODB.Recordset
        Dim rs_mjournal_cr As New ADODB.Recordset
        Dim rs_saleout As New ADODB.Recordset
        Dim rs_party As New ADODB.Recordset
        Dim rs_adjust As New ADODB.Recordset
        ' cnt first holds the column count. Later in the loop it holds the current party code.
        cnt = 12
        myform.MSHFlexGrid1.Rows = 7
        myform.MSHFlexGrid1.set_Cols(cnt)
        myform.MSHFlexGrid1.fixedRows = 1

        ' The three age limits bound the four age columns. If the parameter table is empty these
        ' reads fail and the limits stay 0.
        o_edlmt = rs_ledger.Fields("outstandingage1").Value
        o_edlmt2 = rs_ledger.Fields("outstandingage2").Value
        t_edlmt = rs_ledger.Fields("outstandingage3").Value

        rs(1) = "PARTY INFO"
        rs(2) = "NO"
        rs(3) = "AMT"
        rs(4) = "DATE"
        rs(5) = "LR DATE"
        rs(6) = "DUE DATE"
        ' rs(0) is unused, and rs(1) to rs(12) become the headers of columns 0 to 11. Example:
        ' limits 30, 60, 90 give "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
        rs(7) = LTrim(RTrim(Str(o_edlmt))) + " DAYS"
        rs(8) = LTrim(RTrim(Str(o_edlmt + 1))) + "-" + LTrim(RTrim(Str(o_edlmt2))) + " DAYS"
        rs(9) = LTrim(RTrim(Str(o_edlmt2 + 1))) + "-" + LTrim(RTrim(Str(t_edlmt))) + " DAYS"
        rs(10) = "> " + LTrim(RTrim(Str(t_edlmt))) + " DAYS"
        rs(11) = "TOTAL"
        rs(12) = "NARRATION"
        For rcnt = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, rcnt, rs(rcnt + 1))
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 3000)

        ' In MSHFlexGrid alignment, 1 is left-centre and 7 is right-centre. Amount columns are
        ' right-aligned.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)

        ' Row 0 is the header and row 1 is left blank, so the first party block starts at row 2.
        rw = 2
        ' PartyCodeList passes only numeric codes into the IN list. If none are valid it yields
        ' NULL, which matches no party, and the check below returns.
        qry = "SELECT PARTY.*,DISTRICT.districtname FROM (PARTY LEFT JOIN district ON district.districtno=party.partydistrict) WHERE PARTY.PCODE IN (" & PartyCodeList(P_TPROD1) & ") ORDER BY PNAME "
        rs_party = Nothing
        rs_party = New ADODB.Recordset
        rs_party.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rs_party.RecordCount = 0 Then
            rs_party.Close()
            rs_ledger.Close()
            mycn.Close()
            Exit Sub
        End If
        ' Starting at 6 makes the first pass skip the padding above, since no block has been
        ' written yet.
        rcnt = 6
        total = 0
        rs_party.MoveFirst()
        j1 = rs_party.RecordCount
        Do While Not rs_party.EOF
            ' The info block needs five rows. A party with fewer than five entries is padded so
            ' the next block starts six rows after this one. Example: two entries put the total
            ' row at start+2 and rw at start+3, then 3 more rows give start+6.
            If rcnt < 5 Then
                rw = rw + 5 - rcnt
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 5 - rcnt
            End If
            rcnt = 0
            If letterformat = 0 Then
                ' The first party opens the progress window. Every later party asks it whether the
                ' user cancelled, and if so the report stops with what has been drawn.
                j = rs_party.AbsolutePosition
                j1 = j
                ptitle = "OutStanding AgeWise Party From - " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(j1) = 1 Then
                    ss = pmsSetProcess("Please Wait !!! Preparing Report.....", ptitle)
                Else
                    If pmsProcessStatus(ss, "") = True Then
                        rs_party.Close()
                        rs_ledger.Close()
                        mycn.Close()
                        Exit Sub
                    End If
                End If

                qry = "Gathering Information....."
            End If
            ' From here cnt is the party code used in every per-party query and in the pcode
            ' checks below.
            cnt = rs_party.Fields("PCODE").Value

            total = 0
            'openingbalance
            qry = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(cnt)) + " order by date,no1"
            rs_openingbalance = Nothing
            rs_openingbalance = New ADODB.Recordset
            rs_openingbalance.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' Opening credits not fully adjusted. They are shown as negative amounts.
            qry = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(cnt)) + " order by date,no1"
            If rs_credit.State = 1 Then rs_credit.Close()
            rs_credit = Nothing
            rs_credit = New ADODB.Recordset
            rs_credit.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A null Cancel counts as not cancelled. Only unpaid invoices are kept.
            qry = "select sale.* from sale where paid < gross" + _
                  " And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y')" + _
                  " and pcode = " + LTrim(Str(cnt)) + _
                  " order by [invdate],[autoinc]"
            rs_saleout = Nothing
            rs_saleout = New ADODB.Recordset
            rs_saleout.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' val(creditno) sorts credit numbers numerically rather than as text.
            qry = "select credit.* from credit where paid < gross and pcode = " + LTrim(Str(cnt)) + " order by [creditdate],val(creditno)"
            rs_credit_v = Nothing
            rs_credit_v = New ADODB.Recordset
            rs_credit_v.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            qry = "select transferout.* from transferout where paid < gross and pcode = " + LTrim(Str(cnt)) + " Order by [invdate],val(invno)"
            rs_transferout = Nothing
            rs_transferout = New ADODB.Recordset
            rs_transferout.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' With C_TYPE = 1, the UNION adds non-cash receipts that have no clear date even when
            ' fully adjusted. UNION drops rows the first SELECT already returned, so a line is
            ' never listed twice.
            qry = "select moneydetail.*, money.mop AS MOP2, money.cleardate " +
                  "FROM moneydetail LEFT JOIN [money] ON money.mno=moneydetail.mno " +
                  "where paid < cramount and pcode = " + LTrim(Str(cnt))
            If C_TYPE = 1 Then
                qry = qry + " UNION SELECT moneydetail.*, [money].mop AS MOP2, [money].cleardate  " +
                      "FROM moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno " +
                      " WHERE [money].mop<>'C' AND ([money].cleardate is null or moneydetail.paid < moneydetail.cramount) and moneydetail.pcode = " + Trim(Str(cnt))
            End If
            rs_moneydetail = Nothing
            rs_moneydetail = New ADODB.Recordset
            ' The ORDER BY is appended after the optional UNION, so it sorts the combined result.
            rs_moneydetail.Open(qry + " order by moneydetail.[mdate],moneydetail.mno", mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            qry = ""
            qry = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
              "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < dramount)and acctype='Dr' and pcode = " + LTrim(Str(cnt)) + " "
            If C_TYPE = 1 Then
                qry = qry + " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
                      "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno " +
                      "WHERE mop<>'C' AND (cleardate is NULL OR paid < DRamount)and acctype='Dr' and pcode = " + LTrim(Str(cnt))
            End If
            rs_journal_dr = Nothing
            rs_journal_dr = New ADODB.Recordset
            rs_journal_dr.Open(qry + " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            qry = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
              "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < cramount)and acctype='Cr' and pcode = " + LTrim(Str(cnt)) + " "
            If C_TYPE = 1 Then
                qry = qry + " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
                      "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno " +
                      "WHERE mop<>'C' AND (cleardate is NULL OR paid < CRamount)and acctype='Cr' and pcode = " + LTrim(Str(cnt))
            End If
            rs_journal = Nothing
            rs_journal = New ADODB.Recordset
            rs_journal.Open(qry + " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            qry = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
             "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < dramount) and pcode = " + LTrim(Str(cnt)) + " "
            If C_TYPE = 1 Then
                qry = qry + " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
                      "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno " +
                      "WHERE mop<>'C' AND (cleardate is NULL OR paid < DRamount) and DRamount > 0 and pcode = " + LTrim(Str(cnt)) + " "
            End If
            rs_mjournal_dr = Nothing
            rs_mjournal_dr = New ADODB.Recordset
            rs_mjournal_dr.Open(qry + "order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            qry = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
            "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < cramount) and pcode = " + LTrim(Str(cnt)) + " "
            If C_TYPE = 1 Then
                qry = qry + " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
                      "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno " +
                      "WHERE mop<>'C' AND (cleardate is NULL OR paid < CRamount) and CRamount > 0 and pcode = " + LTrim(Str(cnt)) + " "
            End If
            rs_mjournal_cr = Nothing
            rs_mjournal_cr = New ADODB.Recordset
            rs_mjournal_cr.Open(qry + " order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' pDateEd walks one day at a time from cdt1 to cdt2. Every dated recordset is
            ' rescanned in full for each day, so entries come out in date order. Within a day the
            ' order is sale, transfer, credit voucher, receipt, journal Dr, journal Cr, MJOURNAL
            ' Dr, MJOURNAL Cr. Entries dated outside the range are never listed.
            pDateEd = cdt1

            ' Per-party accumulators. f_ldate, d_amt, m_amt and minus_amt total age columns 6 to
            ' 9, and Total_paidamt totals column 10.
            t_eddate = 0
            f_ldate = 0
            d_amt = 0
            m_amt = 0
            minus_amt = 0
            Total_paidamt = 0


            ' One extra row per party, used by its total line.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            ' CellBackColor applies to the current cell, so Row and Col must be set first.
            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            remarks = ""
            remarks = "NAME: " + rs_party.Fields("pname").Value
            remarks = remarks + ", " + rs_party.Fields("city").Value
            myform.MSHFlexGrid1.set_TextMatrix(rw, 0, remarks)

            myform.MSHFlexGrid1.Row = rw + 1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rw + 1, 0, "HQtr: " + rs_party.Fields("districtname").Value)

            myform.MSHFlexGrid1.Row = rw + 2
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rw + 2, 0, "PH :" + rs_party.Fields("phone1").Value + "," + rs_party.Fields("phone2").Value)

            ' The opening balance is taken at cdt1. The closing balance is asked for at the day
            ' after cdt2, so the same cut-off form covers the whole of cdt2.
            total = ReturnBalance(cnt, cdt1, constring)
            myform.MSHFlexGrid1.Row = rw + 3
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rw + 3, 0, "OP BALA: " + Format(total, "########0.00"))

            total = 0
            total = ReturnBalance(cnt, cdt2.AddDays(1), constring)
            myform.MSHFlexGrid1.Row = rw + 4
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rw + 4, 0, "CL BALA: " + Format(total, "########0.00"))

            '---------------------------------------------------------------------
            'begin opening blance
            '---------------------------------------------------------------------
            If rs_openingbalance.RecordCount > 0 Then
                rs_openingbalance.MoveFirst()
            End If

            Do While Not rs_openingbalance.EOF
                If pmsProcessStatus(ss, ptitle) = True Then
                    mycn.Close()
                    Exit Sub
                End If
                entryage = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A narration starting with "@" swaps the labels. The rest of the narration is
                ' shown as the number in column 1 and "O-Dist.-no1" moves to the narration column.
                ' entryage records the swap for column 11.
                If Mid(LTrim(RTrim(rs_openingbalance.Fields("narration").Value)), 1, 1) <> "@" Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "O-Dist.-" + LTrim(rs_openingbalance.Fields("no1").Value))
                Else
                    entryage = 1
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 1, Mid(LTrim(rs_openingbalance.Fields("narration").Value), 2))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_openingbalance.Fields("dramount").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(rs_openingbalance.Fields("date").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(rw, 5, Format(rs_openingbalance.Fields("duedate").Value, "dd/MM/yy"))

                m_age = 0

                ' Age is counted from the entry date to today, not to cdt2, so the same range run
                ' on different days can bucket differently. With limits 30/60/90, an entry 30 days
                ' old goes to column 6, 31 to column 7, 61 to column 8 and 91 to column 9.
                m_age = DateDiff(DateInterval.Day, CDate(rs_openingbalance.Fields("date").Value), Date.Today)
                If m_age <= o_edlmt Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(rs_openingbalance.Fields("dramount").Value - rs_openingbalance.Fields("paid").Value, "########0.00"))
                    f_ldate = f_ldate + Val(rs_openingbalance.Fields("dramount").Value) - Val(rs_openingbalance.Fields("paid").Value)
                ElseIf m_age > o_edlmt And m_age <= o_edlmt2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format(rs_openingbalance.Fields("dramount").Value - rs_openingbalance.Fields("paid").Value, "########0.00"))
                    d_amt = d_amt + Val(rs_openingbalance.Fields("dramount").Value) - Val(rs_openingbalance.Fields("paid").Value)
                ElseIf m_age > o_edlmt2 And m_age <= t_edlmt Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format(rs_openingbalance.Fields("dramount").Value - rs_openingbalance.Fields("paid").Value, "########0.00"))
                    m_amt = m_amt + Val(rs_openingbalance.Fields("dramount").Value) - Val(rs_openingbalance.Fields("paid").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format(rs_openingbalance.Fields("dramount").Value - rs_openingbalance.Fields("paid").Value, "########0.00"))
                    minus_amt = minus_amt + Val(rs_openingbalance.Fields("dramount").Value) - Val(rs_openingbalance.Fields("paid").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(rs_openingbalance.Fields("dramount").Value - rs_openingbalance.Fields("paid").Value, "########0.00"))
                Total_paidamt = Total_paidamt + Val(rs_openingbalance.Fields("dramount").Value) - Val(rs_openingbalance.Fields("paid").Value)
                If entryage = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_openingbalance.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 11, "O-Dist.-" + LTrim(rs_openingbalance.Fields("no1").Value))
                End If

                rcnt = rcnt + 1
                rw = rw + 1

                rs_openingbalance.MoveNext()
            Loop
            If Not IsNothing(rs_openingbalance) Then
                If rs_openingbalance.State = 1 Then rs_openingbalance.Close()
                rs_openingbalance = Nothing
            End If
            '-------------------------------------------------------------
            'credit
            '-------------------------------------------------------------
            If rs_credit.RecordCount > 0 Then
                rs_credit.MoveFirst()
            End If

            Do While Not rs_credit.EOF
                If pmsProcessStatus(ss, ptitle) = True Then
                    mycn.Close()
                    Exit Sub
                End If
                entryage = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' Credits guard against a null narration. A null narration gets the default label.
                If IsDBNull(rs_credit.Fields("narration").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "O-Credit-" + LTrim(rs_credit.Fields("no1").Value))
                Else
                    If Mid(LTrim(RTrim(rs_credit.Fields("narration").Value)), 1, 1) <> "@" Then
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "O-Credit-" + LTrim(rs_credit.Fields("no1").Value))
                    Else
                        entryage = 1
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 1, Mid(LTrim(rs_credit.Fields("narration").Value), 2))
                    End If
                End If

                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_credit.Fields("cramount").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(rs_credit.Fields("date").Value, "dd/MM/yy"))
                If Not IsDBNull(rs_credit.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rw, 5, Format(rs_credit.Fields("duedate").Value, "dd/MM/yy"))
                m_age = 0
                m_age = DateDiff(DateInterval.Day, CDate(rs_credit.Fields("date").Value), Date.Today)
                If m_age <= o_edlmt Then
                    ' Credits are shown negated and subtracted from the bucket they fall in.
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format((rs_credit.Fields("cramount").Value - rs_credit.Fields("paid").Value) * -1, "########0.00"))
                    f_ldate = f_ldate - (Val(rs_credit.Fields("cramount").Value) - Val(rs_credit.Fields("paid").Value))
                ElseIf m_age > o_edlmt And m_age <= o_edlmt2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format((rs_credit.Fields("cramount").Value - rs_credit.Fields("paid").Value) * -1, "########0.00"))
                    d_amt = d_amt - (Val(rs_credit.Fields("cramount").Value) - Val(rs_credit.Fields("paid").Value))
                ElseIf m_age > o_edlmt2 And m_age <= t_edlmt Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format((rs_credit.Fields("cramount").Value - rs_credit.Fields("paid").Value) * -1, "########0.00"))
                    m_amt = m_amt - (Val(rs_credit.Fields("cramount").Value) - Val(rs_credit.Fields("paid").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format((rs_credit.Fields("cramount").Value - rs_credit.Fields("paid").Value) * -1, "########0.00"))
                    minus_amt = minus_amt - (Val(rs_credit.Fields("cramount").Value) - Val(rs_credit.Fields("paid").Value))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format((rs_credit.Fields("cramount").Value - rs_credit.Fields("paid").Value) * -1, "########0.00"))
                Total_paidamt = Total_paidamt - (Val(rs_credit.Fields("cramount").Value) - Val(rs_credit.Fields("paid").Value))
                If entryage = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_credit.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rw, 11, "O-Credit-" + LTrim(rs_credit.Fields("no1").Value))
                End If
                rcnt = rcnt + 1
                rw = rw + 1

                rs_credit.MoveNext()
            Loop

            Do While DateTime.Compare(pDateEd, cdt2) <= 0
                '---------------------------------------------------------------------
                'begin saleout
                '---------------------------------------------------------------------
                If rs_saleout.RecordCount > 0 Then
                    rs_saleout.MoveFirst()
                End If

                Do While Not rs_saleout.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    ' Only records whose invdate equals the current day exactly are listed in this
                    ' pass. A stored time part would keep a record from matching any day.
                    If rs_saleout.Fields("invdate").Value = pDateEd Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 1, inv_type & "-" & LTrim(rs_saleout.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_saleout.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(rs_saleout.Fields("invdate").Value, "dd/MM/yy"))

                        If Not IsDBNull(rs_saleout.Fields("lrdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rw, 4, Format(rs_saleout.Fields("lrdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rs_saleout.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rw, 5, Format(rs_saleout.Fields("duedate").Value, "dd/MM/yy"))

                        ' When C_TYPE = 1, uncleared non-cash receipts are listed at their full
                        ' amount on their own rows. Their adjustments against this invoice number
                        ' are taken off the invoice here. Example: gross 1000, paid 600, t_adjval
                        ' 200 shows 200 outstanding.
                        If C_TYPE = 1 Then
                            qry = "SELECT sum(adjustvalue.amount)as amount " & _
                            "FROM (adjustvalue LEFT JOIN [money] ON money.mno=adjustvalue.fromno) " & _
                            "LEFT JOIN moneydetail ON money.mno=moneydetail.mno " & _
                            "WHERE money.mop<>'c' and money.cleardate is null and moneydetail.pcode=" & rs_saleout.Fields("pcode").Value & " " & _
                            "and adjustvalue.tono='" & Replace(rs_saleout.Fields("invno").Value & "", "'", "''") & "'"
                            rs_adjust = Nothing
                            rs_adjust = New ADODB.Recordset
                            rs_adjust.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If Not IsDBNull(rs_adjust.Fields("amount").Value) Then
                                t_adjval = rs_adjust.Fields("amount").Value
                            Else
                                t_adjval = 0
                            End If
                            If Not IsNothing(rs_adjust) Then
                                If rs_adjust.State = 1 Then rs_adjust.Close()
                                rs_adjust = Nothing
                            End If
                        Else
                            t_adjval = 0
                        End If

                        m_age = 0
                        m_age = DateDiff(DateInterval.Day, CDate(rs_saleout.Fields("invdate").Value), Date.Today)
                        If m_age <= o_edlmt Then
                            ' Outstanding amount is gross - paid - t_adjval. It is shown both in
                            ' its age column and in column 10.
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval), "########0.00"))
                            f_ldate = f_ldate + Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval)
                        ElseIf m_age > o_edlmt And m_age <= o_edlmt2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format(Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval), "########0.00"))
                            d_amt = d_amt + Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval)
                        ElseIf m_age > o_edlmt2 And m_age <= t_edlmt Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format(Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval), "########0.00"))
                            m_amt = m_amt + Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format(Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval), "########0.00"))
                            minus_amt = minus_amt + Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval), "########0.00"))
                        Total_paidamt = Total_paidamt + Val(rs_saleout.Fields("gross").Value) - Val(rs_saleout.Fields("paid").Value) - Val(t_adjval)
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_saleout.Fields("remarks").Value)

                        rcnt = rcnt + 1
                        rw = rw + 1
                    End If
                    rs_saleout.MoveNext()
                Loop

                '---------------------------------------------
                'rs_transferout
                '--------------------------------------------
                If rs_transferout.RecordCount > 0 Then rs_transferout.MoveFirst()

                Do While Not rs_transferout.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    If rs_transferout.Fields("invdate").Value = pDateEd Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' The transfer label comes from the parameter row, so rs_ledger must stay
                        ' open until the party loop ends.
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 1, rs_ledger.Fields("toutreportword").Value + "-" + LTrim(rs_transferout.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_transferout.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(rs_transferout.Fields("invdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rs_transferout.Fields("lrdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rw, 4, Format(rs_transferout.Fields("lrdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rs_transferout.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rw, 5, Format(rs_transferout.Fields("duedate").Value, "dd/MM/yy"))
                        m_age = 0
                        m_age = DateDiff(DateInterval.Day, CDate(rs_transferout.Fields("invdate").Value), Date.Today)
                        If m_age <= o_edlmt Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value), "########0.00"))
                            f_ldate = f_ldate + Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value)
                        ElseIf m_age > o_edlmt And m_age <= o_edlmt2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format(Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value), "########0.00"))
                            d_amt = d_amt + Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value)
                        ElseIf m_age > o_edlmt2 And m_age <= t_edlmt Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format(Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value), "########0.00"))
                            m_amt = m_amt + Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format(Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value), "########0.00"))
                            minus_amt = minus_amt + Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value), "########0.00"))
                        Total_paidamt = Total_paidamt + Val(rs_transferout.Fields("gross").Value) - Val(rs_transferout.Fields("paid").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_transferout.Fields("remarks").Value)

                        rw = rw + 1
                        rcnt = rcnt + 1
                    End If
                    rs_transferout.MoveNext()
                Loop
                '----------------------------------------------------------------------
                'credit voucher
                '----------------------------------------------------------------------
                If rs_credit_v.RecordCount > 0 Then
                    rs_credit_v.MoveFirst()
                End If

                Do While Not rs_credit_v.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    If rs_credit_v.Fields("creditdate").Value = pDateEd Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' Str puts a leading space before positive numbers, which is trimmed off
                        ' here.
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "Credit-" + LTrim(RTrim(Str(rs_credit_v.Fields("creditno").Value))))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_credit_v.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(rs_credit_v.Fields("creditdate").Value, "dd/MM/yy"))
                        m_age = 0
                        m_age = DateDiff(DateInterval.Day, CDate(rs_credit_v.Fields("creditdate").Value), Date.Today)
                        If m_age <= o_edlmt Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format((Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value)) * -1, "########0.00"))
                            f_ldate = f_ldate - (Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value))
                        ElseIf m_age > o_edlmt And m_age <= o_edlmt2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format((Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value)) * -1, "########0.00"))
                            d_amt = d_amt - (Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value))
                        ElseIf m_age > o_edlmt2 And m_age <= t_edlmt Then
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format((Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value)) * -1, "########0.00"))
                            m_amt = m_amt - (Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format((Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value)) * -1, "########0.00"))
                            minus_amt = minus_amt - (Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value))
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format((Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value)) * -1, "########0.00"))
                        Total_paidamt = Total_paidamt - (Val(rs_credit_v.Fields("gross").Value) - Val(rs_credit_v.Fields("paid").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_credit_v.Fields("remarks").Value)

                        rcnt = rcnt + 1
                        rw = rw + 1
                    End If
                    rs_credit_v.MoveNext()
                Loop
                '---------------------------------------------------------------------
                'begin money
                '---------------------------------------------------------------------
                If rs_moneydetail.RecordCount > 0 Then
                    rs_moneydetail.MoveFirst()
                End If

                Do While Not rs_moneydetail.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    If rs_moneydetail.Fields("mdate").Value = pDateEd Then
                        If rs_moneydetail.Fields("pcode").Value = cnt Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "Money-" + LTrim(rs_moneydetail.Fields("mno").Value))
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(rs_moneydetail.Fields("cramount").Value, "########0.00"))
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(pDateEd, "dd/MM/yy"))
                            ' An uncleared non-cash receipt under C_TYPE = 1 counts its whole
                            ' cramount, whatever has been adjusted. Otherwise only the unadjusted
                            ' part, cramount - paid, is counted. Receipts always go into the first
                            ' age column, whatever their date.
                            If IsDBNull(rs_moneydetail.Fields("cleardate").Value) And rs_moneydetail.Fields("mop2").Value.ToString <> "C" And C_TYPE = 1 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(Val(rs_moneydetail.Fields("cramount").Value) * -1, "########0.00"))
                                f_ldate = f_ldate + Val(rs_moneydetail.Fields("cramount").Value) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(Val(rs_moneydetail.Fields("cramount").Value) * -1, "########0.00"))
                                Total_paidamt = Total_paidamt - Val(rs_moneydetail.Fields("cramount").Value)
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format((Val(rs_moneydetail.Fields("cramount").Value) - Val(rs_moneydetail.Fields("paid").Value)) * -1, "########0.00"))
                                f_ldate = f_ldate + (Val(rs_moneydetail.Fields("cramount").Value) - Val(rs_moneydetail.Fields("paid").Value)) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format((Val(rs_moneydetail.Fields("cramount").Value) - Val(rs_moneydetail.Fields("paid").Value)) * -1, "########0.00"))
                                Total_paidamt = Total_paidamt - (Val(rs_moneydetail.Fields("cramount").Value) - Val(rs_moneydetail.Fields("paid").Value))
                            End If
                            ' The narration comes from the receipt header, looked up by mno with
                            ' quotes doubled.
                            qry = "SELECT [MONEY].* FROM [MONEY] WHERE MNO ='" & Replace(rs_moneydetail.Fields("mno").Value & "", "'", "''") & "'"
                            rs_money = Nothing
                            rs_money = New ADODB.Recordset
                            rs_money.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                            myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_money.Fields("narration").Value)
                            If Not IsNothing(rs_money) Then
                                If rs_money.State = 1 Then rs_money.Close()
                                rs_money = Nothing
                            End If

                            rw = rw + 1
                            rcnt = rcnt + 1

                        End If
                    End If
                    rs_moneydetail.MoveNext()
                Loop

                '---------------------------------------------------------------
                'begin rs_journal_dr
                '--------------------------------------------------------------
                dm = 0
                If rs_journal_dr.RecordCount > 0 Then
                    rs_journal_dr.MoveFirst()
                End If

                Do While Not rs_journal_dr.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    pDate = rs_journal_dr.Fields("mdate").Value
                    If rs_journal_dr.Fields("mdate").Value = pDateEd Then
                        If rs_journal_dr.Fields("pcode").Value = cnt Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(pDateEd, "dd/MM/yy"))
                            ledgername = rs_journal_dr.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "Journal-" + LTrim(rs_journal_dr.Fields("mno").Value))
                            dm = Val(rs_journal_dr.Fields("paid").Value)
                            ' The amount column is filled only when dramount is positive.
                            If Val(rs_journal_dr.Fields("dramount").Value) > 0 Then
                                ' An uncleared non-cash journal under C_TYPE = 1 counts its full
                                ' dramount. Otherwise the paid part is taken off.
                                If IsDBNull(rs_journal_dr.Fields("cleardate").Value) And rs_journal_dr.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                    dl = rs_journal_dr.Fields("dramount").Value
                                Else
                                    dl = Val(rs_journal_dr.Fields("dramount").Value) - dm
                                End If

                                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(dl, "########0.00"))
                            End If

                            tot_dl = 0
                            tot_dl = detailedlmt + dl
                            ' Journal lines always go into the first age column, whatever their
                            ' date.
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(dl, "########0.00"))
                            f_ldate = f_ldate + (dl - adj_dl)
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(dl, "########0.00"))
                            Total_paidamt = Total_paidamt + (dl - adj_dl)

                            qry = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs_journal_dr.Fields("mno").Value & "", "'", "''") & "'"
                            rs_money = Nothing
                            rs_money = New ADODB.Recordset
                            rs_money.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rs_money.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_money.Fields("narration").Value)
                            End If
                            If Not IsNothing(rs_money) Then
                                If rs_money.State = 1 Then rs_money.Close()
                                rs_money = Nothing
                            End If

                            rw = rw + 1
                            rcnt = rcnt + 1
                        End If
                    End If
                    rs_journal_dr.MoveNext()
                Loop
                '------------------------------------------------------------
                'begin rs_journal_cr
                '------------------------------------------------------------
                dm = 0
                If rs_journal.RecordCount > 0 Then
                    rs_journal.MoveFirst()
                End If

                Do While Not rs_journal.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    pDate = rs_journal.Fields("mdate").Value
                    If rs_journal.Fields("mdate").Value = pDateEd Then
                        If rs_journal.Fields("pcode").Value = cnt Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(pDateEd, "dd/MM/yy"))
                            ledgername = rs_journal.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "Journal-" + LTrim(rs_journal.Fields("mno").Value))
                            dm = Val(rs_journal.Fields("paid").Value)
                            If Val(rs_journal.Fields("cramount").Value) > 0 Then
                                If IsDBNull(rs_journal.Fields("cleardate").Value) And rs_journal.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                    ' Credit journal amounts are made negative, so they reduce the
                                    ' party's totals.
                                    dl = rs_journal.Fields("cramount").Value * -1
                                Else
                                    dl = (rs_journal.Fields("cramount").Value - dm) * -1
                                End If

                                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(dl, "########0.00"))
                            End If

                            tot_dl = 0
                            tot_dl = detailedlmt + dl
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(dl, "########0.00"))
                            f_ldate = f_ldate + (dl - adj_dl)
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(dl, "########0.00"))
                            Total_paidamt = Total_paidamt + (dl - adj_dl)

                            qry = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs_journal.Fields("mno").Value & "", "'", "''") & "'"
                            rs_money = Nothing
                            rs_money = New ADODB.Recordset
                            rs_money.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rs_money.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_money.Fields("narration").Value)
                            End If
                            If Not IsNothing(rs_money) Then
                                If rs_money.State = 1 Then rs_money.Close()
                                rs_money = Nothing
                            End If

                            rcnt = rcnt + 1
                            rw = rw + 1
                        End If
                    End If
                    rs_journal.MoveNext()
                Loop
                '-------------------------------------------------------------
                dm = 0
                If rs_mjournal_dr.RecordCount > 0 Then
                    rs_mjournal_dr.MoveFirst()
                End If

                Do While Not rs_mjournal_dr.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    pDate = rs_mjournal_dr.Fields("mdate").Value
                    If rs_mjournal_dr.Fields("mdate").Value = pDateEd Then
                        If rs_mjournal_dr.Fields("pcode").Value = cnt Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(pDateEd, "dd/MM/yy"))
                            ledgername = rs_mjournal_dr.Fields("mno").Value
                            ' MJOURNAL lines show the bare mno, with no prefix.
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, LTrim(rs_mjournal_dr.Fields("mno").Value))
                            ' Setting dm to 0 makes an uncleared non-cash entry count its full
                            ' amount.
                            If IsDBNull(rs_mjournal_dr.Fields("cleardate").Value) And rs_mjournal_dr.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                dm = 0
                            Else
                                dm = Val(rs_mjournal_dr.Fields("paid").Value)
                            End If
                            If Val(rs_mjournal_dr.Fields("dramount").Value) > 0 Then
                                dl = rs_mjournal_dr.Fields("dramount").Value - dm

                                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(dl, "########0.00"))
                            End If

                            tot_dl = 0
                            tot_dl = detailedlmt + dl
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(dl, "########0.00"))
                            f_ldate = f_ldate + (dl - adj_dl)
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(dl, "########0.00"))
                            Total_paidamt = Total_paidamt + (dl - adj_dl)

                            qry = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs_mjournal_dr.Fields("mno").Value), "'", "''") + "'"
                            rs_mjournal = Nothing
                            rs_mjournal = New ADODB.Recordset
                            rs_mjournal.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rs_mjournal.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_mjournal.Fields("narration").Value)
                            End If
                            rw = rw + 1
                            rcnt = rcnt + 1
                            If Not IsNothing(rs_mjournal) Then
                                If rs_mjournal.State = 1 Then rs_mjournal.Close()
                                rs_mjournal = Nothing
                            End If
                        End If
                    End If
                    rs_mjournal_dr.MoveNext()
                Loop

                '-----------------------------------------------------------------------------------------------
                dm = 0
                If rs_mjournal_cr.RecordCount > 0 Then
                    rs_mjournal_cr.MoveFirst()
                End If

                Do While Not rs_mjournal_cr.EOF
                    If pmsProcessStatus(ss, ptitle) = True Then
                        mycn.Close()
                        Exit Sub
                    End If
                    pDate = rs_mjournal_cr.Fields("mdate").Value
                    If rs_mjournal_cr.Fields("mdate").Value = pDateEd Then
                        If rs_mjournal_cr.Fields("pcode").Value = cnt Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 3, Format(pDateEd, "dd/MM/yy"))
                            ledgername = rs_mjournal_cr.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, LTrim(rs_mjournal_cr.Fields("mno").Value))
                            If IsDBNull(rs_mjournal_cr.Fields("cleardate").Value) And rs_mjournal_cr.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                dm = 0
                            Else
                                dm = Val(rs_mjournal_cr.Fields("paid").Value)
                            End If
                            If Val(rs_mjournal_cr.Fields("cramount").Value) > 0 Then
                                dl = (rs_mjournal_cr.Fields("cramount").Value - dm) * -1

                                myform.MSHFlexGrid1.set_TextMatrix(rw, 2, Format(dl, "########0.00"))
                            End If

                            tot_dl = 0
                            tot_dl = detailedlmt + dl
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(dl, "########0.00"))
                            f_ldate = f_ldate + (dl - adj_dl)
                            myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(dl, "########0.00"))
                            Total_paidamt = Total_paidamt + (dl - adj_dl)

                            qry = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs_mjournal_cr.Fields("mno").Value), "'", "''") + "'"
                            rs_mjournal = Nothing
                            rs_mjournal = New ADODB.Recordset
                            rs_mjournal.Open(qry, mycn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rs_mjournal.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rw, 11, rs_mjournal.Fields("narration").Value)
                            End If
                            If Not IsNothing(rs_mjournal) Then
                                If rs_mjournal.State = 1 Then rs_mjournal.Close()
                                rs_mjournal = Nothing
                            End If
                            rw = rw + 1
                            rcnt = rcnt + 1
                        End If
                    End If
                    rs_mjournal_cr.MoveNext()
                Loop
                ' Advancing one day. The loop ends after cdt2 has been processed.
                pDateEd = pDateEd.AddDays(1)
            Loop
            If Not IsNothing(rs_saleout) Then
                If rs_saleout.State = 1 Then rs_saleout.Close()
                rs_saleout = Nothing
            End If
            If Not IsNothing(rs_transferout) Then
                If rs_transferout.State = 1 Then rs_transferout.Close()
                rs_transferout = Nothing
            End If
            If Not IsNothing(rs_credit_v) Then
                If rs_credit_v.State = 1 Then rs_credit_v.Close()
                rs_credit_v = Nothing
            End If
            If Not IsNothing(rs_moneydetail) Then
                If rs_moneydetail.State = 1 Then rs_moneydetail.Close()
                rs_moneydetail = Nothing
            End If
            If Not IsNothing(rs_journal_dr) Then
                If rs_journal_dr.State = 1 Then rs_journal_dr.Close()
                rs_journal_dr = Nothing
            End If
            If Not IsNothing(rs_journal) Then
                If rs_journal.State = 1 Then rs_journal.Close()
                rs_journal = Nothing
            End If
            If Not IsNothing(rs_mjournal_dr) Then
                If rs_mjournal_dr.State = 1 Then rs_mjournal_dr.Close()
                rs_mjournal_dr = Nothing
            End If
            If Not IsNothing(rs_mjournal_cr) Then
                If rs_mjournal_cr.State = 1 Then rs_mjournal_cr.Close()
                rs_mjournal_cr = Nothing
            End If

            ' CellFontBold, like CellBackColor, acts on the current cell, so Row and Col are set
            ' before each total cell.
            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rw, 1, "TOTAL : ")

            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rw, 6, Format(f_ldate, "########0.00"))
            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rw, 7, Format(d_amt, "########0.00"))
            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rw, 8, Format(m_amt, "########0.00"))
            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 9
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rw, 9, Format(minus_amt, "########0.00"))

            myform.MSHFlexGrid1.Row = rw
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            ' The row total is highlighted instead of bolded.
            myform.MSHFlexGrid1.set_TextMatrix(rw, 10, Format(Total_paidamt, "########0.00"))

            rw = rw + 1
        rs_party.MoveNext()
    Loop
    If Not IsNothing(rs_ledger) Then
        If rs_ledger.State = 1 Then rs_ledger.Close()
        rs_ledger = Nothing
    End If
    If Not IsNothing(rs_party) Then
        If rs_party.State = 1 Then rs_party.Close()
        rs_party = Nothing
    End If

    '-------------------------------------------------------
    If rcnt < 5 Then
        rw = rw + 5 - rcnt
        myform.MSHFlexGrid1.Rows = rw + 1
    End If

    ' The user log stores the window title and at most the first 200 characters of the report
    ' heading.
    Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
    pmsCloseProcess(ss)
    mycn.Close()

    rs_mjournal = Nothing
    rs_moneydetail = Nothing
    rs_temp1 = Nothing
    rs_temp2 = Nothing
    rs_openingbalance = Nothing
    rs_credit = Nothing
    rs_credit_v = Nothing
    rs_transferout = Nothing
    rs_journal_dr = Nothing
    rs_journal = Nothing
    rs_mjournal_dr = Nothing
    rs_mjournal_cr = Nothing
    rs_saleout = Nothing
    rs_party = Nothing
    rs_adjust = Nothing

    ' Forces a collection so the released ADODB recordset wrappers can be finalized.
    GC.Collect()

End Sub

End Class
