Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one block per selected party. Each block has five heading
    ''' lines, the party's unpaid opening balances, then each day's unpaid sales, transfers,
    ''' credit notes, receipts and journals from cdt1 to cdt2, sorted into four age buckets. A
    ''' total row and a net balance row close the block. P_TPROD1 is a comma-separated list of
    ''' party codes. C_TYPE = 1 brings in uncleared receipt and journal details.
    ''' </summary>
    Sub NK_AgeOutParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal C_TYPE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and the next one runs. A failed query or a null field
        ' therefore leaves the affected cells or totals as they were, rather than ending the
        ' report.
        On Error Resume Next
        Dim cn As New clsPmsErrorLog
        Dim pms As New ADODB.Connection
        pms.Open(constring)
        Dim status1 As Integer
        Dim hd1 As String
        Dim phd1 As String
        Dim Sql1, part1, hd2, mno1 As String
        Dim rno1, rno2, rno, rno4, rno5, rno6, rno7, rno8 As Integer
        Dim rno9, rno10, rno11, rno3, rno12, rno13, rno14 As Integer
        Dim amount1, amount2, amount3, amount4, amount5, amount6 As Double
        Dim amount7, amount8, amount9, amount10, amount11, amount12 As Double
        Dim amount13, amount14 As Double
        Dim amount15, amount16, amount17, amount18, amount19, amount20 As Double
        Dim amount21, amount22, bamount, diffamount, alpha, total As Double
        Dim rno15, rno16, c, h As Integer
        Dim mno As Long
        Dim mdc, sbill, htmp, pname, htmp1 As String
        Dim admno As Integer
        Dim openingdate, v As Date
        Dim titem(15), tmp1 As String
        Dim j, spcr, R, outstanding1, outstanding2, outstanding3 As Double
        rno = 0
        outstanding1 = 0
        outstanding2 = 0
        Dim rs1 As New Recordset
        Dim rs2 As New Recordset
        Dim rs3 As New Recordset
        Dim rs4 As New Recordset
        Dim rs5 As New Recordset
        Dim rs6 As New Recordset
        Dim rs8 As New Recordset
        Dim rs10 As New Recordset
        Dim rs11 As New Recordset
        Dim rs12 As New Recordset
        Dim rs13 As New Recordset
        Dim rs14 As New Recordset
        Dim rs15 As New Recordset
        Dim rs16 As New Recordset
        Dim rs17 As New Recordset
        Dim rs18 As New Recordset
        Dim rs19 As New Recordset
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.tostring(), CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.Text = "|| Party Wise Age Wise Outstanding ||"
        myform.Label3.Text = "OutStanding Age, Party Wise From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy") & " As On: " & Format$(Date.Today, "dd/MM/yy")
        ' The parameter row stays open for the whole run; it also supplies the sale and
        ' transfer labels used in column 1.
        rs2 = Nothing
        rs2 = New Recordset
        ' Static cursors are used throughout so RecordCount and MoveFirst work; a forward-only
        ' cursor reports -1 and cannot rewind for the daily rescans.
        rs2.Open("select * from parameter", pms, CursorTypeEnum.adOpenStatic)
        rno3 = 13
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(rno3)
        myform.MSHFlexGrid1.fixedRows = 1
        ' The three age limits come from the first parameter row and build the bucket headers
        ' below, e.g. 30, 60, 90 give "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
        ' Only ascending values make all four buckets reachable and match their headers.
        outstanding1 = (rs2.Fields("outstandingage1").Value)
        outstanding2 = (rs2.Fields("outstandingage2").Value)
        outstanding3 = (rs2.Fields("outstandingage3").Value)
        titem(1) = "PARTY INFO"
        titem(2) = "NO"
        titem(3) = "AMT"
        titem(4) = "DATE"
        titem(5) = "LR DATE"
        titem(6) = "DUE DATE"
        titem(7) = LTrim(RTrim(Str(outstanding1))) & " DAYS"
        titem(8) = LTrim(RTrim(Str(outstanding1 + 1))) & "-" & LTrim(RTrim(Str(outstanding2))) & " DAYS"
        titem(9) = LTrim(RTrim(Str(outstanding2 + 1))) & "-" & LTrim(RTrim(Str(outstanding3))) & " DAYS"
        titem(10) = "> " & LTrim(RTrim(Str(outstanding3))) & " DAYS"
        titem(11) = "TOTAL"
        titem(12) = "NARRATION"
        titem(13) = "COLLECTION"
        ' titem is filled from index 1, so column n shows titem(n + 1).
        For rno = 0 To 12
            myform.MSHFlexGrid1.TextMatrix(0, rno) = titem(rno + 1)
        Next
        ' In MSHFlexGrid, alignment 1 is left-centre and 7 is right-centre: text and date
        ' columns go left, amounts go right.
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
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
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
        myform.MSHFlexGrid1.set_ColWidth(11, 2500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        ' Row 0 is the header and row 1 stays empty; the first party block starts at row 2.
        rno2 = 2
        ' Party codes are reduced to a numeric list before they go into the IN clause. An
        ' empty list ends the run before the party query, the progress window or the log
        ' entry.
        Dim partyCodes As String = AgeOutPartyCodeList(P_TPROD1)
        If partyCodes = "" Then
            rs2.Close()
            pms.Close()
            Exit Sub
        End If
        Sql1 = "SELECT PARTY.*,DISTRICT.districtname FROM (PARTY LEFT JOIN district ON district.districtno=party.partydistrict) WHERE PARTY.PCODE IN(" & partyCodes & ") ORDER BY PNAME "
        rs8 = Nothing
        rs8 = New Recordset
        rs8.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
        ' No matching party also ends the run here, with no log entry.
        If rs8.RecordCount = 0 Then
            rs8.Close()
            rs2.Close()
            pms.Close()
            Exit Sub
        End If
        ' rno starts above 4 so the padding check below is skipped for the first party; from
        ' then on rno holds the detail-line count of the previous party.
        rno = 6
        total = 0
        rs8.MoveFirst()
        Dim k2 As Int64
        k2 = rs8.RecordCount
        Do While rs8.EOF = False
            ' Each party block writes five heading lines (name, HQtr, phone, opening, closing)
            ' down column 0 from its first row. Detail lines fill columns 1 onward from that
            ' same row. The block ends with a total row and a net row, so after rno detail
            ' lines rno2 has moved rno + 2 rows. When rno is under 5, the rows are padded by 5
            ' - rno so the next block starts at least seven rows down and its headings never
            ' overwrite the previous party's. Example: 2 detail lines move rno2 by 4, the
            ' padding adds 3, for 7.
            If rno < 5 Then
                rno2 = rno2 + 5 - rno
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 5 - rno
            End If
            rno = 0
            Dim cury1 As Integer
            Dim leg1, leg2 As String
            ' With letterformat other than 0, the form stays hidden and no progress window is
            ' opened; status1 then stays 0 when pmsCloseProcess runs at the end.
            If letterformat = 0 Then
                ' The progress window is opened for the first party only, at AbsolutePosition
                ' 1. For later parties it is polled; a cancel (the poll has already closed the
                ' window) ends the run there without reaching the user log.
                cury1 = rs8.AbsolutePosition
                Dim stp As Int64
                stp = cury1
                leg1 = "OutStanding Age Wise Party From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
                If VB.Val(stp) = 1 Then
                    status1 = pmsSetProcess("Please Wait !!! Preparing Report.....", leg1)
                Else
                    Dim flg1 As Boolean
                    flg1 = pmsProcessStatus(status1, "")
                    If flg1 = True Then
                        rs8.Close()
                        rs2.Close()
                        pms.Close()
                        Exit Sub
                    End If
                End If
                leg2 = "Gathering Information....."
            End If
            rno5 = (rs8.Fields("PCODE").Value)
            ' amount2 collects column 12 for this party.
            amount2 = 0
            ' Opening balances: 'Distribution' rows are debits still unpaid against dramount;
            ' 'Credit' rows in the next query are credits still unpaid against cramount.
            Sql1 = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(rno5)) & " order by date,no1"
            rs17 = Nothing
            rs17 = New Recordset
            rs17.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            Sql1 = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(rno5)) & " order by date,no1"
            rs18 = Nothing
            rs18 = New Recordset
            rs18.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            ' Cancelled sales are left out; a null Cancel counts as not cancelled.
            Sql1 = "select sale.* from sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(rno5)) & " order by [invdate],[autoinc]"
            rs14 = Nothing
            rs14 = New Recordset
            rs14.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            ' Credit notes are selected by paid <> gross rather than paid < gross, so notes
            ' paid beyond their gross are listed too.
            Sql1 = "select credit.* from credit where paid <> gross and pcode = " & LTrim(Str(rno5)) & " order by [creditdate],val(creditno)"
            rs16 = Nothing
            rs16 = New Recordset
            rs16.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            Sql1 = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(rno5)) & " Order by [invdate],val(invno)"
            rs15 = Nothing
            rs15 = New Recordset
            rs15.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            ' Only the C_TYPE = 1 variant brings money.mop and money.cleardate, which the
            ' receipt loop reads when C_TYPE = 1. Both variants keep only this party's rows,
            ' ordered by date, then by number read as a value.
            If C_TYPE = 1 Then
                Sql1 = "SELECT moneydetail.*, money.mop, money.cleardate FROM moneydetail LEFT JOIN [money] ON money.mno=moneydetail.mno WHERE ((((mop<>'C' AND cleardate is NULL)OR paid < cramount) OR (mop='C' AND paid < cramount))and pcode = " & LTrim(Str(rno5)) & ") order by MONEYDETAIL.[mdate],val(MONEYDETAIL.mno)"
            Else
                Sql1 = "select moneydetail.* from moneydetail where paid < cramount and pcode = " & LTrim(Str(rno5)) & " order by [mdate],val(mno)"
            End If

            rs4 = Nothing
            rs4 = New Recordset
            rs4.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            ' rs12 holds debit journal lines and rs13 credit ones; rs11 and rs10 do the same
            ' for mjournaldetail. The C_TYPE = 1 variants add mop and cleardate, read in the
            ' credit loops; there an uncleared line not in mode "C" is taken however much is
            ' paid, but only when it has a credit amount, so no debit line enters a credit list.
            If C_TYPE = 1 Then
                Sql1 = "SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate=NULL)OR paid < DRamount) OR (mop='C' AND paid < DRamount))and pcode = " & LTrim(Str(rno5)) & ") order by JOURNALDETAIL.[mdate],val(JOURNALDETAIL.mno)"
            Else
                Sql1 = "select journaldetail.* from journaldetail where (paid < dramount) and pcode = " & LTrim(Str(rno5)) & " order by [mdate],val(mno)"
            End If
            rs12 = Nothing
            rs12 = New Recordset
            rs12.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            If C_TYPE = 1 Then
                Sql1 = "SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate IS NULL AND CRamount > 0)OR paid < CRamount) OR (mop='C' AND paid < CRamount))and pcode = " & LTrim(Str(rno5)) & ") order by JOURNALDETAIL.[mdate],val(JOURNALDETAIL.mno)"
            Else
                Sql1 = "select journaldetail.* from journaldetail where (paid < cramount) and pcode = " & LTrim(Str(rno5)) & " order by [mdate],val(mno)"
            End If
            rs13 = Nothing
            rs13 = New Recordset
            rs13.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)

            If C_TYPE = 1 Then
                Sql1 = "SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate=NULL)OR paid < DRamount) OR (mop='C' AND paid < DRamount))and pcode = " & LTrim(Str(rno5)) & ") order by MJOURNALDETAIL.[mdate],val(MJOURNALDETAIL.mno)"
            Else
                Sql1 = "select mjournaldetail.* from mjournaldetail where (paid < dramount) and pcode = " & LTrim(Str(rno5)) & " order by [mdate],val(mno)"
            End If
            rs11 = Nothing
            rs11 = New Recordset
            rs11.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            If C_TYPE = 1 Then
                Sql1 = "SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate IS NULL AND CRamount > 0)OR paid < CRamount) OR (mop='C' AND paid < CRamount))and pcode = " & LTrim(Str(rno5)) & ") order by MJOURNALDETAIL.[mdate],val(MJOURNALDETAIL.mno)"
            Else
                Sql1 = "select mjournaldetail.* from mjournaldetail where (paid < cramount) and pcode = " & LTrim(Str(rno5)) & " order by [mdate],val(mno)"
            End If
            rs10 = Nothing
            rs10 = New Recordset
            rs10.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
            ' openingdate walks from cdt1 to cdt2 one day at a time. Every day, each recordset
            ' is scanned again from its first row, so the work grows as days × unpaid rows.
            ' Sales, transfers, credit notes, receipts and journals dated outside cdt1..cdt2
            ' never get a line, though the queries return them. The opening-balance lines
            ' above are listed whatever their date.
            openingdate = cdt1
            amount4 = 0
            amount21 = 0
            amount20 = 0
            amount19 = 0
            amount18 = 0
            amount1 = 0
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            If myform.MSHFlexGrid1.Rows < rno2 + 5 Then
                myform.MSHFlexGrid1.Rows = rno2 + 5
            End If
            myform.MSHFlexGrid1.Row = rno2
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            part1 = ""
            part1 = "NAME: " + rs8.Fields("pname").Value
            part1 = part1 + ", " + rs8.Fields("city").Value
            myform.MSHFlexGrid1.TextMatrix(rno2, 0) = part1
            myform.MSHFlexGrid1.Row = rno2 + 1
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2 + 1, 0) = "HQtr: " + rs8.Fields("districtname").Value
            myform.MSHFlexGrid1.Row = rno2 + 2
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2 + 2, 0) = "PH: " + rs8.Fields("phone1").Value + "," + rs8.Fields("phone2").Value
            ' Both balances come from ReturnBalance and are only displayed; they take no part
            ' in amount1, amount2 or the bucket totals.
            amount22 = ReturnBalance(rno5, cdt1, constring)
            myform.MSHFlexGrid1.Row = rno2 + 3
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2 + 3, 0) = "OP BALA: " + Format$(amount22, "########0.00")
            amount22 = 0
            amount22 = ReturnBalance(rno5, cdt2.AddDays(1), constring)
            myform.MSHFlexGrid1.Row = rno2 + 4
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2 + 4, 0) = "CL BALA: " + Format$(amount22, "########0.00")
            ' MoveFirst only when rows exist; an empty recordset is already at EOF and its
            ' loop is skipped.
            If rs17.RecordCount > 0 Then
                rs17.MoveFirst()
            End If
            Do While rs17.EOF = False
                rno4 = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A narration starting with "@" swaps roles: the text after the "@" is shown
                ' as the number in column 1, and the "O-Dist.-" number moves to the narration
                ' column. rno4 remembers the swap for column 11.
                If Mid$(LTrim(RTrim(rs17.Fields("narration").Value)), 1, 1) = "@" Then
                    rno4 = 1
                    myform.MSHFlexGrid1.TextMatrix(rno2, 1) = Mid(LTrim(rs17.Fields("narration").Value), 2)
                Else
                    myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "O-Dist.-" + LTrim(rs17.Fields("no1").Value)
                End If
                myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(rs17.Fields("dramount").Value, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(rs17.Fields("date").Value, "dd/MM/yy")
                myform.MSHFlexGrid1.TextMatrix(rno2, 5) = Format$(rs17.Fields("duedate").Value, "dd/MM/yy")
                amount21 = 0
                ' Age counts from today, not from cdt2 or the due date. Upper limits are
                ' inclusive: with limits 30, 60 and 90, an age of 30 falls in column 6, 31 in
                ' column 7, 90 in column 8 and 91 in column 9. A date after today gives a
                ' negative age and lands in column 6. The same rule repeats for every aged
                ' source below.
                amount21 = DateDiff(VB.DateInterval.Day, rs17.Fields("date").Value, Date.Today)
                If amount21 <= outstanding1 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(rs17.Fields("dramount").Value - rs17.Fields("paid").Value, "########0.00")
                    amount4 = amount4 + VB.Val(rs17.Fields("dramount").Value) - VB.Val(rs17.Fields("paid").Value)
                ElseIf amount21 > outstanding1 And amount21 <= outstanding2 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$(rs17.Fields("dramount").Value - rs17.Fields("paid").Value, "########0.00")
                    amount20 = amount20 + VB.Val(rs17.Fields("dramount").Value) - VB.Val(rs17.Fields("paid").Value)
                ElseIf amount21 > outstanding2 And amount21 <= outstanding3 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$(rs17.Fields("dramount").Value - rs17.Fields("paid").Value, "########0.00")
                    amount19 = amount19 + VB.Val(rs17.Fields("dramount").Value) - VB.Val(rs17.Fields("paid").Value)
                Else
                    myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$(rs17.Fields("dramount").Value - rs17.Fields("paid").Value, "########0.00")
                    amount18 = amount18 + VB.Val(rs17.Fields("dramount").Value) - VB.Val(rs17.Fields("paid").Value)
                End If
                ' Column 10 and amount1 take every line's unpaid remainder, whichever bucket
                ' it went to. amount4, amount20, amount19 and amount18 are the bucket totals
                ' for columns 6 to 9.
                myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(rs17.Fields("dramount").Value - rs17.Fields("paid").Value, "########0.00")
                amount1 = amount1 + rs17.Fields("dramount").Value - rs17.Fields("paid").Value
                If rno4 = 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs17.Fields("narration").Value
                Else
                    myform.MSHFlexGrid1.TextMatrix(rno2, 11) = "O-Dist.-" + LTrim(rs17.Fields("no1").Value)
                End If
                rno = rno + 1
                rno2 = rno2 + 1
                rs17.MoveNext()
            Loop

            ' Each per-party recordset is closed once read, before the next party opens a
            ' fresh one.
            If Not IsNothing(rs17) Then
                If rs17.State = 1 Then
                    rs17.Close()
                End If
                rs17 = Nothing
            End If
            If rs18.RecordCount > 0 Then
                rs18.MoveFirst()
            End If
            Do While rs18.EOF = False
                ' rno3 held the column count only while the grid was set up; here it is reused
                ' as the same "@" swap flag as rno4 above.
                rno3 = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A null narration is shown the same way as one without "@".
                If IsDBNull(rs18.Fields("narration").Value) Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "O-Credit-" + LTrim(rs18.Fields("no1").Value)
                ElseIf Mid$(LTrim(RTrim(rs18.Fields("narration").Value)), 1, 1) <> "@" Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "O-Credit-" + LTrim(rs18.Fields("no1").Value)
                Else
                    rno3 = 1
                    myform.MSHFlexGrid1.TextMatrix(rno2, 1) = Mid(LTrim(rs18.Fields("narration").Value), 2)
                End If
                myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(rs18.Fields("date").Value, "dd/MM/yy")
                myform.MSHFlexGrid1.TextMatrix(rno2, 5) = Format$(rs18.Fields("duedate").Value, "dd/MM/yy")
                amount21 = 0
                amount21 = DateDiff(VB.DateInterval.Day, rs18.Fields("date").Value, Date.Today)
                If amount21 <= outstanding1 Then
                    ' Credit openings are shown and totalled as negatives. Column 12 and
                    ' amount2 get the full credit amount, not the unpaid part.
                    myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$((rs18.Fields("cramount").Value - rs18.Fields("paid").Value) * -1, "########0.00")
                    amount4 = amount4 - (VB.Val(rs18.Fields("cramount").Value) - VB.Val(rs18.Fields("paid").Value))
                ElseIf amount21 > outstanding1 And amount21 <= outstanding2 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$((rs18.Fields("cramount").Value - rs18.Fields("paid").Value) * -1, "########0.00")
                    amount20 = amount20 - (VB.Val(rs18.Fields("cramount").Value) - VB.Val(rs18.Fields("paid").Value))
                ElseIf amount21 > outstanding2 And amount21 <= outstanding3 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$((rs18.Fields("cramount").Value - rs18.Fields("paid").Value) * -1, "########0.00")
                    amount19 = amount19 - (VB.Val(rs18.Fields("cramount").Value) - VB.Val(rs18.Fields("paid").Value))
                Else
                    myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$((rs18.Fields("cramount").Value - rs18.Fields("paid").Value) * -1, "########0.00")
                    amount18 = amount18 - (VB.Val(rs18.Fields("cramount").Value) - VB.Val(rs18.Fields("paid").Value))
                End If
                myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$((rs18.Fields("cramount").Value - rs18.Fields("paid").Value) * -1, "########0.00")
                amount1 = amount1 - (rs18.Fields("cramount").Value - rs18.Fields("paid").Value)
                If rno3 = 0 Then
                    myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs18.Fields("narration").Value
                Else
                    myform.MSHFlexGrid1.TextMatrix(rno2, 11) = "O-Credit-" + LTrim(rs18.Fields("no1").Value)
                End If
                myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Format$(rs18.Fields("cramount").Value, "########0.00")
                amount2 = amount2 + rs18.Fields("cramount").Value
                rno = rno + 1
                rno2 = rno2 + 1
                rs18.MoveNext()
            Loop

            If Not IsNothing(rs18) Then
                If rs18.State = 1 Then
                    rs18.Close()
                End If
                rs18 = Nothing
            End If

            Do While cdt2 >= openingdate
                ' Each source is rewound every day, because a day's matches can sit anywhere
                ' in its rows.
                If rs14.RecordCount > 0 Then rs14.MoveFirst()
                Do While rs14.EOF = False
                    ' Plain equality with openingdate: a stored date whose time of day differs
                    ' from cdt1's never matches any day of the walk.
                    If rs14.Fields("invdate").Value = openingdate Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.TextMatrix(rno2, 1) = rs2.Fields("salereportword").Value + "-" + LTrim(rs14.Fields("invno").Value)
                        myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(rs14.Fields("gross").Value, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(rs14.Fields("invdate").Value, "dd/MM/yy")
                        If Not IsDBNull(rs14.Fields("lrdate").Value) Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 4) = rs14.Fields("lrdate").Value
                        End If
                        If Not IsDBNull(rs14.Fields("duedate").Value) Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 5) = Format$(rs14.Fields("duedate").Value, "dd/MM/yy")
                        End If
                        If C_TYPE = 1 Then
                            ' amount14, the adjusted receipts for this invoice, is taken off
                            ' the sale's unpaid remainder in every column and total below. It
                            ' is 0 unless C_TYPE = 1. A SUM over no rows returns null, read
                            ' here as 0.
                            Sql1 = "SELECT sum(adjustvalue.amount)as amount FROM (adjustvalue LEFT JOIN [money] ON money.mno=adjustvalue.fromno) LEFT JOIN moneydetail ON money.mno=moneydetail.mno WHERE money.mop<>'c' and money.cleardate is null and moneydetail.pcode=" & rs14.Fields("pcode").Value & " and adjustvalue.tono='" & Replace(rs14.Fields("invno").Value & "", "'", "''") & "'"
                            rs19 = Nothing
                            rs19 = New Recordset
                            rs19.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            If Not IsDBNull(rs19.Fields("amount").Value) Then
                                amount14 = rs19.Fields("amount").Value
                            Else
                                amount14 = 0
                            End If
                            If Not IsNothing(rs19) Then
                                If rs19.State = 1 Then
                                    rs19.Close()
                                End If
                                rs19 = Nothing
                            End If
                        Else
                            amount14 = 0
                        End If
                        amount21 = 0
                        amount21 = DateDiff(VB.DateInterval.Day, rs14.Fields("invdate").Value, Date.Today)
                        If amount21 <= outstanding1 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(rs14.Fields("gross").Value - rs14.Fields("paid").Value - VB.Val(amount14), "########0.00")
                            amount4 = amount4 + VB.Val(rs14.Fields("gross").Value) - VB.Val(rs14.Fields("paid").Value) - VB.Val(amount14)
                        ElseIf amount21 > outstanding1 And amount21 <= outstanding2 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$(rs14.Fields("gross").Value - rs14.Fields("paid").Value - VB.Val(amount14), "########0.00")
                            amount20 = amount20 + VB.Val(rs14.Fields("gross").Value) - VB.Val(rs14.Fields("paid").Value) - VB.Val(amount14)
                        ElseIf amount21 > outstanding2 And amount21 <= outstanding3 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$(rs14.Fields("gross").Value - rs14.Fields("paid").Value - VB.Val(amount14), "########0.00")
                            amount19 = amount19 + VB.Val(rs14.Fields("gross").Value) - VB.Val(rs14.Fields("paid").Value) - VB.Val(amount14)
                        Else
                            myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$(rs14.Fields("gross").Value - rs14.Fields("paid").Value - VB.Val(amount14), "########0.00")
                            amount18 = amount18 + VB.Val(rs14.Fields("gross").Value) - VB.Val(rs14.Fields("paid").Value) - VB.Val(amount14)
                        End If
                        myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(rs14.Fields("gross").Value - rs14.Fields("paid").Value - VB.Val(amount14), "########0.00")
                        amount1 = amount1 + VB.Val(rs14.Fields("gross").Value) - VB.Val(rs14.Fields("paid").Value) - VB.Val(amount14)
                        myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs14.Fields("remarks").Value
                        rno = rno + 1
                        rno2 = rno2 + 1
                    End If
                    rs14.MoveNext()
                Loop
                If rs15.RecordCount > 0 Then rs15.MoveFirst()
                ' Transfers are aged and totalled like sales, with no adjustment deduction.
                Do While rs15.EOF = False
                    If rs15.Fields("invdate").Value = openingdate Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.TextMatrix(rno2, 1) = rs2.Fields("toutreportword").Value + "-" + LTrim(rs15.Fields("invno").Value)
                        myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(rs15.Fields("gross").Value, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(rs15.Fields("invdate").Value, "dd/MM/yy")
                        If Not IsDBNull(rs15.Fields("lrdate").Value) Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 4) = rs15.Fields("lrdate").Value
                        End If
                        If Not IsDBNull(rs15.Fields("duedate").Value) Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 5) = Format$(rs15.Fields("duedate").Value, "dd/MM/yy")
                        End If
                        amount21 = 0
                        amount21 = DateDiff(VB.DateInterval.Day, rs15.Fields("invdate").Value, Date.Today)
                        If amount21 <= outstanding1 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(rs15.Fields("gross").Value - rs15.Fields("paid").Value, "########0.00")
                            amount4 = amount4 + VB.Val(rs15.Fields("gross").Value) - VB.Val(rs15.Fields("paid").Value)
                        ElseIf amount21 > outstanding1 And amount21 <= outstanding2 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$(rs15.Fields("gross").Value - rs15.Fields("paid").Value, "########0.00")
                            amount20 = amount20 + VB.Val(rs15.Fields("gross").Value) - VB.Val(rs15.Fields("paid").Value)
                        ElseIf amount21 > outstanding2 And amount21 <= outstanding3 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$(rs15.Fields("gross").Value - rs15.Fields("paid").Value, "########0.00")
                            amount19 = amount19 + VB.Val(rs15.Fields("gross").Value) - VB.Val(rs15.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$(rs15.Fields("gross").Value - rs15.Fields("paid").Value, "########0.00")
                            amount18 = amount18 + VB.Val(rs15.Fields("gross").Value) - VB.Val(rs15.Fields("paid").Value)
                        End If
                        myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(rs15.Fields("gross").Value - rs15.Fields("paid").Value, "########0.00")
                        amount1 = amount1 + VB.Val(rs15.Fields("gross").Value) - VB.Val(rs15.Fields("paid").Value)
                        myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs15.Fields("remarks").Value
                        rno2 = rno2 + 1
                        rno = rno + 1
                    End If
                    rs15.MoveNext()
                Loop
                If rs16.RecordCount > 0 Then rs16.MoveFirst()
                ' Credit notes are aged and totalled as negatives; they add nothing to the
                ' collection column.
                Do While rs16.EOF = False
                    If rs16.Fields("creditdate").Value = openingdate Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "Credit-" + LTrim(RTrim(Str(rs16.Fields("creditno").Value)))
                        myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(rs16.Fields("gross").Value, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(rs16.Fields("creditdate").Value, "dd/MM/yy")
                        amount21 = 0
                        amount21 = DateDiff(VB.DateInterval.Day, rs16.Fields("creditdate").Value, Date.Today)
                        If amount21 <= outstanding1 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$((rs16.Fields("gross").Value - rs16.Fields("paid").Value) * -1, "########0.00")
                            amount4 = amount4 - (VB.Val(rs16.Fields("gross").Value) - VB.Val(rs16.Fields("paid").Value))
                        ElseIf amount21 > outstanding1 And amount21 <= outstanding2 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$((rs16.Fields("gross").Value - rs16.Fields("paid").Value) * -1, "########0.00")
                            amount20 = amount20 - (VB.Val(rs16.Fields("gross").Value) - VB.Val(rs16.Fields("paid").Value))
                        ElseIf amount21 > outstanding2 And amount21 <= outstanding3 Then
                            myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$((rs16.Fields("gross").Value - rs16.Fields("paid").Value) * -1, "########0.00")
                            amount19 = amount19 - (VB.Val(rs16.Fields("gross").Value) - VB.Val(rs16.Fields("paid").Value))
                        Else
                            myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$((rs16.Fields("gross").Value - rs16.Fields("paid").Value) * -1, "########0.00")
                            amount18 = amount18 - (VB.Val(rs16.Fields("gross").Value) - VB.Val(rs16.Fields("paid").Value))
                        End If
                        myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$((rs16.Fields("gross").Value - rs16.Fields("paid").Value) * -1, "########0.00")
                        amount1 = amount1 - (VB.Val(rs16.Fields("gross").Value) - VB.Val(rs16.Fields("paid").Value))
                        myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs16.Fields("remarks").Value
                        rno = rno + 1
                        rno2 = rno2 + 1
                    End If
                    rs16.MoveNext()
                Loop
                If rs4.RecordCount > 0 Then rs4.MoveFirst()
                Do While rs4.EOF = False
                    If rs4.Fields("mdate").Value = openingdate Then
                        If rs4.Fields("pcode").Value = rno5 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "Money-" + LTrim(rs4.Fields("mno").Value)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(openingdate, "dd/MM/yy")
                            ' Receipts are never aged: they always go to column 6. With C_TYPE
                            ' = 1, an uncleared receipt whose mode is not "C" counts in full,
                            ' ignoring paid; otherwise only the unpaid part counts.
                            If C_TYPE = 1 AndAlso IsDBNull(rs4.Fields("cleardate").Value) AndAlso rs4.Fields("mop").Value.ToString <> "C" Then
                                myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(VB.Val(rs4.Fields("cramount").Value) * -1, "########0.00")
                                amount4 = amount4 + VB.Val(rs4.Fields("cramount").Value) * -1
                                myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(VB.Val(rs4.Fields("cramount").Value) * -1, "########0.00")
                                amount1 = amount1 - VB.Val(rs4.Fields("cramount").Value)
                            Else
                                myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$((VB.Val(rs4.Fields("cramount").Value) - VB.Val(rs4.Fields("paid").Value)) * -1, "########0.00")
                                amount4 = amount4 + (VB.Val(rs4.Fields("cramount").Value) - VB.Val(rs4.Fields("paid").Value)) * -1
                                myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$((VB.Val(rs4.Fields("cramount").Value) - VB.Val(rs4.Fields("paid").Value)) * -1, "########0.00")
                                amount1 = amount1 - (VB.Val(rs4.Fields("cramount").Value) - VB.Val(rs4.Fields("paid").Value))
                            End If
                            Sql1 = "SELECT [MONEY].* FROM [MONEY] WHERE MNO ='" & Replace(rs4.Fields("mno").Value & "", "'", "''") & "'"
                            rs1 = Nothing
                            rs1 = New Recordset
                            rs1.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs1.Fields("narration").Value
                            If Not IsNothing(rs1) Then
                                If rs1.State = 1 Then
                                    rs1.Close()
                                End If
                                rs1 = Nothing
                            End If
                            ' The collection column and amount2 take the full received amount,
                            ' whatever part was already adjusted.
                            myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Format$(rs4.Fields("cramount").Value, "########0.00")
                            amount2 = amount2 + rs4.Fields("cramount").Value
                            rno2 = rno2 + 1
                            rno = rno + 1
                        End If
                    End If
                    rs4.MoveNext()
                Loop

                diffamount = 0
                If rs12.RecordCount > 0 Then rs12.MoveFirst()
                Do While rs12.EOF = False
                    v = rs12.Fields("mdate").Value
                    If rs12.Fields("mdate").Value = openingdate Then
                        If rs12.Fields("pcode").Value = rno5 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(openingdate, "dd/MM/yy")
                            hd1 = rs12.Fields("mno").Value
                            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "Journal-" + LTrim(rs12.Fields("mno").Value)
                            amount16 = VB.Val(rs12.Fields("paid").Value)
                            If VB.Val(rs12.Fields("dramount").Value) > 0 Then
                                amount15 = rs12.Fields("dramount").Value - amount16
                                myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(amount15, "########0.00")
                            End If
                            total = 0
                            total = amount5 + amount15
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(amount15, "########0.00")
                            amount4 = amount4 + (amount15 - amount9)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(amount15, "########0.00")
                            amount1 = amount1 + (amount15 - amount9)
                            Sql1 = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs12.Fields("mno").Value & "", "'", "''") & "'"
                            rs1 = Nothing
                            rs1 = New Recordset
                            rs1.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            If rs1.RecordCount > 0 Then
                                myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs1.Fields("narration").Value
                            End If
                            If Not IsNothing(rs1) Then
                                If rs1.State = 1 Then
                                    rs1.Close()
                                End If
                                rs1 = Nothing
                            End If
                            rno2 = rno2 + 1
                            rno = rno + 1
                        End If
                    End If
                    rs12.MoveNext()
                Loop
                diffamount = 0
                If rs13.RecordCount > 0 Then rs13.MoveFirst()
                Do While rs13.EOF = False
                    v = rs13.Fields("mdate").Value
                    If rs13.Fields("mdate").Value = openingdate Then
                        If rs13.Fields("pcode").Value = rno5 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(openingdate, "dd/MM/yy")
                            hd1 = rs13.Fields("mno").Value
                            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "Journal-" + LTrim(rs13.Fields("mno").Value)
                            amount16 = VB.Val(rs13.Fields("paid").Value)
                            If VB.Val(rs13.Fields("cramount").Value) > 0 Then
                                ' Credit journals count as negatives. With C_TYPE = 1, an
                                ' uncleared entry whose mode is not "C" counts in full;
                                ' otherwise only the unpaid part counts.
                                If C_TYPE = 1 AndAlso IsDBNull(rs13.Fields("cleardate").Value) AndAlso rs13.Fields("mop").Value.ToString <> "C" Then
                                    amount15 = rs13.Fields("cramount").Value * -1
                                Else
                                    amount15 = (rs13.Fields("cramount").Value - amount16) * -1
                                End If
                                myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(amount15, "########0.00")
                            End If
                            total = 0
                            total = amount5 + amount15
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(amount15, "########0.00")
                            amount4 = amount4 + (amount15 - amount9)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(amount15, "########0.00")
                            amount1 = amount1 + (amount15 - amount9)
                            Sql1 = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs13.Fields("mno").Value & "", "'", "''") & "'"
                            rs1 = Nothing
                            rs1 = New Recordset
                            rs1.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            If rs1.RecordCount > 0 Then
                                myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs1.Fields("narration").Value
                            End If
                            If Not IsNothing(rs1) Then
                                If rs1.State = 1 Then
                                    rs1.Close()
                                End If
                                rs1 = Nothing
                            End If
                            ' amount15 is recomputed as the unpaid remainder, so column 12 and
                            ' amount2 use the remainder even where column 6 and amount1 took
                            ' the full amount above.
                            If VB.Val(rs13.Fields("cramount").Value) > 0 Then
                                amount15 = (rs13.Fields("cramount").Value - amount16) * -1
                                myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Format$(amount15, "########0.00")
                                amount2 = amount2 + amount15
                            End If
                            rno = rno + 1
                            rno2 = rno2 + 1
                        End If
                    End If
                    rs13.MoveNext()
                Loop

                diffamount = 0
                If rs11.RecordCount > 0 Then rs11.MoveFirst()
                Do While rs11.EOF = False
                    v = rs11.Fields("mdate").Value
                    If rs11.Fields("mdate").Value = openingdate Then
                        If rs11.Fields("pcode").Value = rno5 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(openingdate, "dd/MM/yy")
                            hd1 = rs11.Fields("mno").Value
                            ' Lines from mjournaldetail carry the bare mno in column 1, with
                            ' no prefix, unlike the "Journal-" lines.
                            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = LTrim(rs11.Fields("mno").Value)
                            amount16 = VB.Val(rs11.Fields("paid").Value)
                            If VB.Val(rs11.Fields("dramount").Value) > 0 Then
                                amount15 = rs11.Fields("dramount").Value - amount16
                                myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(amount15, "########0.00")
                            End If
                            total = 0
                            total = amount5 + amount15
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(amount15, "########0.00")
                            amount4 = amount4 + (amount15 - amount9)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(amount15, "########0.00")
                            amount1 = amount1 + (amount15 - amount9)
                            Sql1 = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs11.Fields("mno").Value), "'", "''") & "'"
                            rs3 = Nothing
                            rs3 = New Recordset
                            rs3.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            If rs3.RecordCount > 0 Then
                                myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs3.Fields("narration").Value
                            End If
                            rno2 = rno2 + 1
                            rno = rno + 1
                            If Not IsNothing(rs3) Then
                                If rs3.State = 1 Then
                                    rs3.Close()
                                End If
                                rs3 = Nothing
                            End If
                        End If
                    End If
                    rs11.MoveNext()
                Loop

                diffamount = 0
                If rs10.RecordCount > 0 Then rs10.MoveFirst()
                Do While rs10.EOF = False
                    v = rs10.Fields("mdate").Value
                    If rs10.Fields("mdate").Value = openingdate Then
                        If rs10.Fields("pcode").Value = rno5 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.TextMatrix(rno2, 3) = Format$(openingdate, "dd/MM/yy")
                            hd1 = rs10.Fields("mno").Value
                            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = LTrim(rs10.Fields("mno").Value)
                            ' With C_TYPE = 1, an uncleared entry whose mode is not "C" is
                            ' treated as nothing paid, so the full credit shows. The same
                            ' amount16 drives column 12 below.
                            If C_TYPE = 1 AndAlso IsDBNull(rs10.Fields("cleardate").Value) AndAlso rs10.Fields("mop").Value.ToString <> "C" Then
                                amount16 = 0
                            Else
                                amount16 = VB.Val(rs10.Fields("paid").Value)
                            End If
                            If VB.Val(rs10.Fields("cramount").Value) > 0 Then
                                amount15 = (rs10.Fields("cramount").Value - amount16) * -1
                                myform.MSHFlexGrid1.TextMatrix(rno2, 2) = Format$(amount15, "########0.00")
                            End If
                            total = 0
                            total = amount5 + amount15
                            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(amount15, "########0.00")
                            amount4 = amount4 + (amount15 - amount9)
                            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(amount15, "########0.00")
                            amount1 = amount1 + (amount15 - amount9)
                            Sql1 = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs10.Fields("mno").Value), "'", "''") & "'"
                            rs3 = Nothing
                            rs3 = New Recordset
                            rs3.Open(Sql1, pms, CursorTypeEnum.adOpenStatic)
                            If rs3.RecordCount > 0 Then
                                myform.MSHFlexGrid1.TextMatrix(rno2, 11) = rs3.Fields("narration").Value
                            End If
                            If Not IsNothing(rs3) Then
                                If rs3.State = 1 Then
                                    rs3.Close()
                                End If
                                rs3 = Nothing
                            End If
                            If VB.Val(rs10.Fields("cramount").Value) > 0 Then
                                amount15 = (rs10.Fields("cramount").Value - amount16) * -1
                                myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Format$(amount15, "########0.00")
                                amount2 = amount2 + amount15
                            End If
                            rno2 = rno2 + 1
                            rno = rno + 1
                        End If
                    End If
                    rs10.MoveNext()
                Loop
                openingdate = openingdate.AddDays(1)
            Loop
            If Not IsNothing(rs14) Then
                If rs14.State = 1 Then
                    rs14.Close()
                End If
                rs14 = Nothing
            End If
            If Not IsNothing(rs15) Then
                If rs15.State = 1 Then
                    rs15.Close()
                End If
                rs15 = Nothing
            End If
            If Not IsNothing(rs16) Then
                If rs16.State = 1 Then
                    rs16.Close()
                End If
                rs16 = Nothing
            End If
            If Not IsNothing(rs4) Then
                If rs4.State = 1 Then
                    rs4.Close()
                End If
                rs4 = Nothing
            End If
            If Not IsNothing(rs12) Then
                If rs12.State = 1 Then
                    rs12.Close()
                End If
                rs12 = Nothing
            End If
            If Not IsNothing(rs13) Then
                If rs13.State = 1 Then
                    rs13.Close()
                End If
                rs13 = Nothing
            End If
            If Not IsNothing(rs11) Then
                If rs11.State = 1 Then
                    rs11.Close()
                End If
                rs11 = Nothing
            End If
            If Not IsNothing(rs10) Then
                If rs10.State = 1 Then
                    rs10.Close()
                End If
                rs10 = Nothing
            End If
            ' Party total row: bucket totals in bold, the outstanding total highlighted in
            ' column 10, and collections in column 12.
            myform.MSHFlexGrid1.row = rno2
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.TextMatrix(rno2, 1) = "TOTAL : "
            myform.MSHFlexGrid1.row = rno2
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.TextMatrix(rno2, 6) = Format$(amount4, "########0.00")
            myform.MSHFlexGrid1.row = rno2
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.TextMatrix(rno2, 7) = Format$(amount20, "########0.00")
            myform.MSHFlexGrid1.row = rno2
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.TextMatrix(rno2, 8) = Format$(amount19, "########0.00")
            myform.MSHFlexGrid1.row = rno2
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.TextMatrix(rno2, 9) = Format$(amount18, "########0.00")
            myform.MSHFlexGrid1.Row = rno2
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = Format$(amount1, "########0.00")
            myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Format$(amount2, "########0.00")
            rno2 = rno2 + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Row = rno2
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.Row = rno2
            myform.MSHFlexGrid1.Col = 12
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(rno2, 10) = "NET BALANCE"
            ' Net balance is the outstanding total less collections, e.g. 1500.00 outstanding
            ' and 400.00 collected give 1100.
            myform.MSHFlexGrid1.TextMatrix(rno2, 12) = Val(amount1) - Val(amount2)
            rno2 = rno2 + 1
            ' amount1 and amount2 are cleared here and again at the top of the next party; the
            ' bucket totals are cleared only at the top.
            amount2 = 0
            amount1 = 0
            rs8.MoveNext()
        Loop
        If Not IsNothing(rs8) Then
            If rs8.State = 1 Then
                rs8.Close()
            End If
            rs8 = Nothing
        End If
        ' Same padding as at the top of the party loop, applied after the last party. Rows is
        ' set to one past rno2 so the last party's five heading lines stay inside the grid.
        If rno < 5 Then
            rno2 = rno2 + 5 - rno
        End If
        myform.MSHFlexGrid1.Rows = rno2 + 1
        Call pmsCloseProcess(status1)
        ' The run is logged with the form title and the first 200 characters of the heading
        ' label.
        WriteUserlog(myform.Text, Mid((myform.Label3.Text), 1, 200), constring, LoginOperator)
        pms.Close()
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        rs6 = Nothing
        rs8 = Nothing
        rs10 = Nothing
        rs11 = Nothing
        rs12 = Nothing
        rs13 = Nothing
        rs14 = Nothing
        rs15 = Nothing
        rs16 = Nothing
        rs17 = Nothing
        rs18 = Nothing
        rs19 = Nothing
        GC.Collect()
    End Sub
End Class
