Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills MSHFlexGrid1 on myform with one block per party listed in P_TPROD1. Each block has
    ''' five header lines, the open documents spread into age columns, a TOTAL row and a NET BALANCE
    ''' row. C_TYPE 1 switches on the treatment of receipts and journals that have no clear date. A
    ''' letterformat other than 0 builds the grid on a hidden form and shows no progress window.
    ''' </summary>
    Public Sub NK_AgeOutParty_g11032019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal C_TYPE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and execution resumes at the next one, so a missing
        ' column or a null field leaves that cell unchanged and the report carries on.
        On Error Resume Next

        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim cHead, Mess, cName, mno1, cMess As String
        Dim ChkNarr, J1, phno, colcnt, i, indRow, sr1, ProcessNo As Integer
        Dim sr, cnt As Long

        Dim opBAlance, paidhalfamount, paidfullamount, fullamount, Dramount, balamt, tempamount1, AmountOutstandingTodate, TRAmount As Double
        Dim halfamount, tempamount2, ClBala, Moneyadj, AdvanceFulll, ADvancehalf, Advanceregular, AgeBala, AgeBala2, AgeBala3 As Double
        Dim Paid1amount, TCRAmount, paidamount, CollAmount As Double
        Dim m_date, Chk_date As Date
        Dim ColView(15) As String


        ' i is the header loop index here. Later it counts the detail lines written for the
        ' current party.
        i = 0
        AmountOutstandingTodate = 0
        TRAmount = 0


        Dim rs As New ADODB.Recordset
        Dim parameter_rs As New ADODB.Recordset
        Dim RS7 As New ADODB.Recordset
        Dim Money_RS As New ADODB.Recordset
        Dim CATEGORY_rs As New ADODB.Recordset
        Dim sale_rs As New ADODB.Recordset
        Dim openbal_rs As New ADODB.Recordset
        Dim credit_rs As New ADODB.Recordset
        Dim PRO_RS As New ADODB.Recordset
        Dim transferout_rs As New ADODB.Recordset
        Dim jour_rs As New ADODB.Recordset
        Dim recsr As New ADODB.Recordset
        Dim tmprs As New ADODB.Recordset
        Dim Mjour_rs As New ADODB.Recordset
        Dim sub_rs As New ADODB.Recordset
        Dim party_rs As New ADODB.Recordset
        Dim adjust_rs As New ADODB.Recordset


        parameter_rs = Nothing
        parameter_rs = New ADODB.Recordset
        ' Cursor type 3 is a static cursor, which makes RecordCount return the real count and
        ' allows MoveFirst after reading. Every recordset here is opened the same way for that
        ' reason.
        parameter_rs.Open("select * from parameter", cn, 3, -1)

        ' The grid has 13 columns, indexed 0..12. Age columns are 6-9, the row total is 10,
        ' narration is 11 and collection is 12. ColView is filled from index 1, so the header loop
        ' reads ColView(i + 1).
        colcnt = 13
        ' Row 0 is the fixed header and detail writing starts at row 2, so row 1 stays blank.
        ' Every written line adds one to Rows, which keeps Rows ahead of indRow.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(colcnt)
        myform.MSHFlexGrid1.fixedRows = 1
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Party Wise Age Wise Outstanding ||"
        myform.Label3.Text = "OutStanding Age, Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On: " & Format(Date.Today, "dd/MM/yy")
        ' The three ages must ascend, AgeBala < AgeBala2 < AgeBala3, or the middle columns can
        ' never receive an amount. With 30, 60 and 90 the headers read "30 DAYS", "31-60 DAYS",
        ' "61-90 DAYS" and "> 90 DAYS".
        AgeBala = parameter_rs.Fields("outstandingage1").Value
        AgeBala2 = parameter_rs.Fields("outstandingage2").Value
        AgeBala3 = parameter_rs.Fields("outstandingage3").Value

        ColView(1) = "PARTY INFO"
        ColView(2) = "NO"
        ColView(3) = "AMT"
        ColView(4) = "DATE"
        ColView(5) = "LR DATE"
        ColView(6) = "DUE DATE"
        ' Str puts a leading space before a non-negative number, which LTrim removes. For example,
        ' 30 becomes " 30", then "30".
        ColView(7) = LTrim(RTrim(Str(AgeBala))) & " DAYS"
        ColView(8) = LTrim(RTrim(Str(AgeBala + 1))) & "-" & LTrim(RTrim(Str(AgeBala2))) & " DAYS"
        ColView(9) = LTrim(RTrim(Str(AgeBala2 + 1))) & "-" & LTrim(RTrim(Str(AgeBala3))) & " DAYS"
        ColView(10) = "> " & LTrim(RTrim(Str(AgeBala3))) & " DAYS"
        ColView(11) = "TOTAL"
        ColView(12) = "NARRATION"
        ColView(13) = "COLLECTION"

        For i = 0 To 12
            myform.MSHFlexGrid1.set_TextMatrix(0, i, ColView(i + 1))
        Next

        ' Alignment 1 is left-centre and 7 is right-centre, set for both the fixed header row and
        ' the body.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)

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

        indRow = 2
        ' Only numeric codes reach the IN list. An empty result ends the report before any party
        ' query runs.
        Dim partyCodes As String = AgeOutPartyCodeList(P_TPROD1)
        If partyCodes = "" Then
            cn.Close()
            Exit Sub
        End If
        Mess = "SELECT PARTY.*,DISTRICT.districtname " & _
                    "FROM (PARTY LEFT JOIN district ON district.districtno=party.partydistrict) WHERE PARTY.PCODE IN(" & _
                    partyCodes & ") ORDER BY PNAME "

        party_rs = Nothing
        party_rs = New ADODB.Recordset
        party_rs.Open(Mess, cn, 3, -1)
        If party_rs.RecordCount = 0 Then
            party_rs.Close()
            cn.Close()
            Exit Sub
        End If
        ' Setting i to 6 keeps the padding step above from running for the first party.
        i = 6
        tempamount1 = 0
        party_rs.MoveFirst()

        cnt = party_rs.RecordCount

        While Not party_rs.EOF

            ' Column 0 of each party takes five header lines, written to rows indRow..indRow+4,
            ' while detail lines fill the other columns of those same rows. When fewer than five
            ' detail lines were written, the rows are skipped up to the end of the previous
            ' header. For example, with 2 details the rows advance from start+4 to start+7.
            If i < 5 Then
                indRow = indRow + 5 - i
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 5 - i
            End If
            i = 0

            If letterformat = 0 Then
                ' AbsolutePosition 1 marks the first party, which creates the progress window.
                ' Each later party polls it, and a true status ends the whole report at once.
                sr1 = party_rs.AbsolutePosition
                sr = sr1
                cHead = "OutStanding Age Wise Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(sr) = 1 Then
                    ' With a letterformat other than 0, ProcessNo stays 0 and is still passed to
                    ' pmsCloseProcess at the end.
                    ProcessNo = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", cHead)
                ElseIf SK_ModGlobal.pmsProcessStatus(ProcessNo, "") Then
                    party_rs.Close()
                    cn.Close()
                    Exit Sub
                End If
                cMess = "Gathering Information....."
            End If

            ' Str adds a leading space that LTrim removes before the code goes into each query.
            ' For example, 42 becomes "42".
            phno = party_rs.Fields("PCODE").Value
            paidhalfamount = 0

            Mess = "select openingbalance.* " & _
                    "from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & _
                    LTrim(Str(phno)) & " order by date,no1"

            openbal_rs = Nothing
            openbal_rs = New ADODB.Recordset
            openbal_rs.Open(Mess, cn, 3, -1)

            Mess = "select openingbalance.* " & _
                    "from openingbalance where paid < cramount and type = 'Credit' and pcode = " & _
                    LTrim(Str(phno)) & " order by date,no1"

            credit_rs = Nothing
            credit_rs = New ADODB.Recordset
            credit_rs.Open(Mess, cn, 3, -1)

            Mess = "select sale.* " & _
                    "from sale where paid < gross  and pcode = " & LTrim(Str(phno)) & " order by [invdate],[autoinc]"

            sub_rs = Nothing
            sub_rs = New ADODB.Recordset
            sub_rs.Open(Mess, cn, 3, -1)

            ' Credit notes are selected by paid <> gross rather than paid < gross, so any paid
            ' value differing from gross brings the note in.
            Mess = "select credit.* " & _
                    "from credit where paid <> gross and pcode = " & LTrim(Str(phno)) & " order by [creditdate],val(creditno)"

            PRO_RS = Nothing
            PRO_RS = New ADODB.Recordset
            PRO_RS.Open(Mess, cn, 3, -1)

            Mess = "select transferout.* " & _
                    "from transferout " & _
                    "where paid < gross and pcode = " & LTrim(Str(phno)) & " Order by [invdate],val(invno)"

            transferout_rs = Nothing
            transferout_rs = New ADODB.Recordset
            transferout_rs.Open(Mess, cn, 3, -1)

            ' The C_TYPE 1 form joins the money header so every line carries mop and cleardate,
            ' which the receipt loop reads. The other form returns neither column.
            If C_TYPE = 1 Then
                Mess = "SELECT moneydetail.*, money.mop, money.cleardate " & _
                        "FROM moneydetail LEFT JOIN [money] ON money.mno=moneydetail.mno WHERE ((((mop<>'C' AND cleardate is NULL)OR paid < cramount) OR (mop='C' AND paid < cramount))and pcode = " & LTrim(Str(phno)) & ") order by MONEYDETAIL.[mdate],val(MONEYDETAIL.mno)"
            Else
                Mess = "select moneydetail.* " & _
                    "from moneydetail where paid < cramount and pcode = " & LTrim(Str(phno)) & " order by [mdate],val(mno)"
            End If

            Money_RS = Nothing
            Money_RS = New ADODB.Recordset
            Money_RS.Open(Mess, cn, 3, -1)

            ' jour_rs holds journal lines with debit still open, and the next query, recsr, holds
            ' lines with credit still open. The same pairing applies to mjournal, with tmprs for
            ' debit and Mjour_rs for credit. With C_TYPE 1 the credit lists also take uncleared
            ' credit lines not in mode "C", however much is paid.
            If C_TYPE = 1 Then
                Mess = "SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
                        "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate=NULL)OR paid < DRamount) OR (mop='C' AND paid < DRamount))and pcode = " & LTrim(Str(phno)) & ") order by JOURNALDETAIL.[mdate],val(JOURNALDETAIL.mno)"
            Else
                Mess = "select journaldetail.* from journaldetail" & _
                        " where (paid < dramount) and pcode = " & LTrim(Str(phno)) & " order by [mdate],val(mno)"
            End If

            jour_rs = Nothing
            jour_rs = New ADODB.Recordset
            jour_rs.Open(Mess, cn, 3, -1)

            If C_TYPE = 1 Then
                Mess = "SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate " & _
                        "FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate IS NULL AND CRamount > 0)OR paid < CRamount) OR (mop='C' AND paid < CRamount))and pcode = " & LTrim(Str(phno)) & ") order by JOURNALDETAIL.[mdate],val(JOURNALDETAIL.mno)"
            Else
                Mess = "select journaldetail.* from journaldetail" & _
                        " where (paid < cramount) and pcode = " & LTrim(Str(phno)) & " order by [mdate],val(mno)"
            End If
            recsr = Nothing
            recsr = New ADODB.Recordset
            recsr.Open(Mess, cn, 3, -1)

            If C_TYPE = 1 Then
                Mess = "SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
                        "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate=NULL)OR paid < DRamount) OR (mop='C' AND paid < DRamount))and pcode = " & LTrim(Str(phno)) & ") order by MJOURNALDETAIL.[mdate],val(MJOURNALDETAIL.mno)"
            Else
                Mess = "select mjournaldetail.* from mjournaldetail" & _
                       " where (paid < dramount) and pcode = " & LTrim(Str(phno)) & " order by [mdate],val(mno)"
            End If
            tmprs = Nothing
            tmprs = New ADODB.Recordset
            tmprs.Open(Mess, cn, 3, -1)

            If C_TYPE = 1 Then
                Mess = "SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate " & _
                        "FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE ((((mop<>'C' AND cleardate IS NULL AND CRamount > 0)OR paid < CRamount) OR (mop='C' AND paid < CRamount))and pcode = " & LTrim(Str(phno)) & ") order by MJOURNALDETAIL.[mdate],val(MJOURNALDETAIL.mno)"
            Else
                Mess = "select mjournaldetail.* from mjournaldetail" & _
                        " where (paid < cramount) and pcode = " & LTrim(Str(phno)) & " order by [mdate],val(mno)"
            End If

            Mjour_rs = Nothing
            Mjour_rs = New ADODB.Recordset
            Mjour_rs.Open(Mess, cn, 3, -1)

            ' Only documents dated inside cdt1..cdt2 are printed, because each one is written on
            ' the day its date matches m_date. Opening balances and opening credits are printed
            ' above this loop whatever their date.
            m_date = cdt1
            fullamount = 0
            Advanceregular = 0
            ADvancehalf = 0
            AdvanceFulll = 0
            Moneyadj = 0
            opBAlance = 0

            If myform.MSHFlexGrid1.Rows < indRow + 5 Then myform.MSHFlexGrid1.Rows = indRow + 5
            myform.MSHFlexGrid1.Row = indRow
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            cName = ""
            cName = "NAME: " + party_rs.Fields("pname").Value
            cName = cName + ", " + party_rs.Fields("city").Value
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 0, cName)

            myform.MSHFlexGrid1.Row = indRow + 1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(indRow + 1, 0, "HQtr: " + party_rs.Fields("districtname").Value)
            myform.MSHFlexGrid1.Row = indRow + 2
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(indRow + 2, 0, "PH: " + party_rs.Fields("phone1").Value + "," + _
                                                            party_rs.Fields("phone2").Value)

            balamt = ReturnBalance(phno, cdt1, constring)
            myform.MSHFlexGrid1.Row = indRow + 3
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            ' OP BALA and CL BALA come from ReturnBalance at cdt1 and at the day after cdt2. They
            ' are shown only and take no part in the bucket sums.
            myform.MSHFlexGrid1.set_TextMatrix(indRow + 3, 0, "OP BALA: " & Format(balamt, "########0.00"))
            balamt = 0
            balamt = ReturnBalance(phno, cdt2.AddDays(1), constring)
            myform.MSHFlexGrid1.Row = indRow + 4
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(indRow + 4, 0, "CL BALA: " & Format(balamt, "########0.00"))


            ' MoveFirst on an empty recordset raises an error, so it is called only when rows
            ' exist. An empty set simply leaves the loop at EOF.
            If openbal_rs.RecordCount > 0 Then openbal_rs.MoveFirst()

            While Not openbal_rs.EOF
                ChkNarr = 0

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A narration starting with "@" supplies the number shown in column 1, without the
                ' "@", and the generated "O-Dist.-no1" text moves to the narration column. For
                ' example, "@INV-17" shows "INV-17".
                If Mid(LTrim(RTrim(openbal_rs.Fields("narration").Value)), 1, 1) <> "@" Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "O-Dist.-" & LTrim(openbal_rs.Fields("no1").Value))
                Else
                    ChkNarr = 1
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, Mid(LTrim((openbal_rs.Fields("narration").Value)), 2))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(openbal_rs.Fields("dramount").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(openbal_rs.Fields("date").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 5, Format(openbal_rs.Fields("duedate").Value, "dd/MM/yy"))

                ClBala = 0
                ' Age is counted from the document date to today, not to cdt2, so the same report
                ' moves rows between columns from one day to the next. With thresholds 30/60/90, a
                ' row dated 45 days ago goes to the 31-60 column and one dated 91 days ago to ">
                ' 90". A future date gives a negative age and lands in the first column.
                ClBala = DateDiff(DateInterval.Day, openbal_rs.Fields("date").Value, Date.Today)
                If ClBala <= AgeBala Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format((openbal_rs.Fields("dramount").Value - _
                    openbal_rs.Fields("paid").Value), "########0.00"))
                    Advanceregular = Advanceregular + Val(openbal_rs.Fields("dramount").Value) - _
                    Val(openbal_rs.Fields("paid").Value)
                ElseIf ClBala > AgeBala And ClBala <= AgeBala2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format((openbal_rs.Fields("dramount").Value - _
                    openbal_rs.Fields("paid").Value), "########0.00"))
                    ADvancehalf = ADvancehalf + Val(openbal_rs.Fields("dramount").Value) - Val(openbal_rs.Fields("paid").Value)
                ElseIf ClBala > AgeBala2 And ClBala <= AgeBala3 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format((openbal_rs.Fields("dramount").Value - _
                    openbal_rs.Fields("paid").Value), "########0.00"))
                    AdvanceFulll = AdvanceFulll + Val(openbal_rs.Fields("dramount").Value) - Val(openbal_rs.Fields("paid").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format((openbal_rs.Fields("dramount").Value - _
                    openbal_rs.Fields("paid").Value), "########0.00"))
                    Moneyadj = Moneyadj + Val(openbal_rs.Fields("dramount").Value) - Val(openbal_rs.Fields("paid").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format((openbal_rs.Fields("dramount").Value - _
                    openbal_rs.Fields("paid").Value), "########0.00"))
                ' opBAlance receives exactly what goes into one of the four bucket totals on every
                ' path. So at the TOTAL row it equals Advanceregular + ADvancehalf + AdvanceFulll
                ' + Moneyadj.
                opBAlance = opBAlance + (openbal_rs.Fields("dramount").Value) - (openbal_rs.Fields("paid").Value)
                If ChkNarr = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, openbal_rs.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, "O-Dist.-" & LTrim(openbal_rs.Fields("no1").Value))
                End If
                i = i + 1
                indRow = indRow + 1
                openbal_rs.MoveNext()
            End While

            If Not IsNothing(openbal_rs) Then
                If openbal_rs.State = 1 Then
                    openbal_rs.Close()
                End If
                openbal_rs = Nothing
            End If

            ' Opening credits reduce the buckets, so amounts are shown negated. With cramount 500
            ' and paid 200, the row shows -300.
            If credit_rs.RecordCount > 0 Then credit_rs.MoveFirst()

            While Not credit_rs.EOF
                J1 = 0

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                If IsDBNull(credit_rs.Fields("narration").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "O-Credit-" & LTrim(credit_rs.Fields("no1").Value))
                ElseIf Mid(LTrim(RTrim(credit_rs.Fields("narration").Value)), 1, 1) <> "@" Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "O-Credit-" & LTrim(credit_rs.Fields("no1").Value))
                Else
                    J1 = 1
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, Mid(LTrim((credit_rs.Fields("narration").Value)), 2))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(credit_rs.Fields("date").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 5, Format(credit_rs.Fields("duedate").Value, "dd/MM/yy"))

                ClBala = 0
                ClBala = DateDiff(DateInterval.Day, credit_rs.Fields("date").Value, Date.Today)
                If ClBala <= AgeBala Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format((credit_rs.Fields("cramount").Value - _
                    credit_rs.Fields("paid").Value) * -1, "########0.00"))
                    Advanceregular = Advanceregular - (Val((credit_rs.Fields("cramount").Value)) - Val(credit_rs.Fields("paid").Value))
                ElseIf ClBala > AgeBala And ClBala <= AgeBala2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format((credit_rs.Fields("cramount").Value - _
                    credit_rs.Fields("paid").Value) * -1, "########0.00"))
                    ADvancehalf = ADvancehalf - (Val(credit_rs.Fields("cramount").Value) - Val(credit_rs.Fields("paid").Value))
                ElseIf ClBala > AgeBala2 And ClBala <= AgeBala3 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format((credit_rs.Fields("cramount").Value - _
                   credit_rs.Fields("paid").Value) * -1, "########0.00"))
                    AdvanceFulll = AdvanceFulll - (Val(credit_rs.Fields("cramount").Value) - Val(credit_rs.Fields("paid").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format((credit_rs.Fields("cramount").Value - _
                    credit_rs.Fields("paid").Value) * -1, "########0.00"))
                    Moneyadj = Moneyadj - (Val((credit_rs.Fields("cramount").Value)) - Val(credit_rs.Fields("paid").Value))
                End If

                myform.MSHFlexGrid1.TextMatrix(indRow, 10) = Format((credit_rs.Fields("cramount").Value - _
                    credit_rs.Fields("paid").Value) * -1, "########0.00")
                opBAlance = opBAlance - ((credit_rs.Fields("cramount").Value) - (credit_rs.Fields("paid").Value))
                If J1 = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, credit_rs.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, "O-Credit-" & LTrim(credit_rs.Fields("no1").Value))
                End If
                ' The collection column shows the full cramount, not the unpaid part shown in the
                ' age columns.
                myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Format(credit_rs.Fields("cramount").Value, "########0.00"))
                CollAmount = CollAmount + credit_rs.Fields("cramount").Value
                i = i + 1
                indRow = indRow + 1
                credit_rs.MoveNext()
            End While

            If Not IsNothing(credit_rs) Then
                If credit_rs.State = 1 Then
                    credit_rs.Close()
                End If
                credit_rs = Nothing
            End If

            ' Each day from cdt1 to cdt2 rescans every fetched recordset from its first row.
            ' Within a day the grid order is therefore sales, transfers, credit notes, receipts,
            ' journal debits, journal credits, mjournal debits, then mjournal credits. The cost
            ' grows as days times rows: a 365-day range with 200 open sales means 73,000 sale-row
            ' visits alone.
            While m_date <= cdt2

                If sub_rs.RecordCount > 0 Then sub_rs.MoveFirst()

                While Not sub_rs.EOF

                    ' This is an exact date equality test, so a date stored with a time part never
                    ' matches any m_date and that row is never printed.
                    If sub_rs.Fields("invdate").Value = m_date Then

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, parameter_rs.Fields("salereportword").Value + "-" + LTrim(sub_rs.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(sub_rs.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(sub_rs.Fields("invdate").Value, "dd/MM/yy"))

                        If Not IsDBNull(sub_rs.Fields("lrdate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 4, sub_rs.Fields("lrdate").Value)
                        End If

                        If Not IsDBNull(sub_rs.Fields("duedate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 5, Format(sub_rs.Fields("duedate").Value, "dd/MM/yy"))
                        End If

                        ' Under C_TYPE 1, tempamount2 sums adjustvalue amounts posted to this
                        ' invoice from money entries with mop "c" excluded and cleardate null. It
                        ' is taken off the open amount in every column. With gross 1000, paid 400
                        ' and tempamount2 100, the row shows 500. A null sum, meaning no matching
                        ' adjustment, counts as 0.
                        If C_TYPE = 1 Then
                            ' Appending "" turns a null invno into an empty string before single
                            ' quotes are doubled for the SQL literal.
                            Mess = "SELECT sum(adjustvalue.amount)as amount FROM (adjustvalue LEFT JOIN [money] ON money.mno=adjustvalue.fromno) LEFT JOIN moneydetail ON money.mno=moneydetail.mno WHERE money.mop<>'c' and money.cleardate is null and moneydetail.pcode=" & sub_rs.Fields("pcode").Value & " and adjustvalue.tono='" & Replace(sub_rs.Fields("invno").Value & "", "'", "''") & "'"
                            adjust_rs = Nothing
                            adjust_rs = New ADODB.Recordset
                            adjust_rs.Open(Mess, cn, 3, -1)
                            If Not IsDBNull(adjust_rs.Fields("amount").Value) Then
                                tempamount2 = adjust_rs.Fields("amount").Value
                            Else
                                tempamount2 = 0
                            End If
                            If Not IsNothing(adjust_rs) Then
                                If adjust_rs.State = 1 Then
                                    adjust_rs.Close()
                                End If
                                adjust_rs = Nothing
                            End If
                        Else
                            tempamount2 = 0
                        End If

                        ClBala = 0
                        ClBala = DateDiff(DateInterval.Day, sub_rs.Fields("invdate").Value, Date.Today)
                        If ClBala <= AgeBala Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(((sub_rs.Fields("gross").Value - _
                            sub_rs.Fields("paid").Value) - Val(tempamount2)), "########0.00"))
                            Advanceregular = Advanceregular + Val(sub_rs.Fields("gross").Value) - Val(sub_rs.Fields("paid").Value) - Val(tempamount2)
                        ElseIf ClBala > AgeBala And ClBala <= AgeBala2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format(((sub_rs.Fields("gross").Value - _
                            sub_rs.Fields("paid").Value) - Val(tempamount2)), "########0.00"))
                            ADvancehalf = ADvancehalf + Val(sub_rs.Fields("gross").Value) - _
                            Val(sub_rs.Fields("paid").Value) - Val(tempamount2)
                        ElseIf ClBala > AgeBala2 And ClBala <= AgeBala3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format(((sub_rs.Fields("gross").Value - _
                            sub_rs.Fields("paid").Value) - Val(tempamount2)), "########0.00"))
                            AdvanceFulll = AdvanceFulll + Val(sub_rs.Fields("gross").Value) - _
                            Val(sub_rs.Fields("paid").Value) - Val(tempamount2)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format(((sub_rs.Fields("gross").Value - _
                            sub_rs.Fields("paid").Value) - Val(tempamount2)), "########0.00"))
                            Moneyadj = Moneyadj + Val(sub_rs.Fields("gross").Value) - _
                            Val(sub_rs.Fields("paid").Value) - Val(tempamount2)
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(((sub_rs.Fields("gross").Value - _
                            sub_rs.Fields("paid").Value) - Val(tempamount2)), "########0.00"))
                        opBAlance = opBAlance + Val(sub_rs.Fields("gross").Value) - _
                            Val(sub_rs.Fields("paid").Value) - Val(tempamount2)

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, sub_rs.Fields("remarks").Value)

                        i = i + 1
                        indRow = indRow + 1
                    End If

                    sub_rs.MoveNext()
                End While

                If transferout_rs.RecordCount > 0 Then transferout_rs.MoveFirst()
                While Not transferout_rs.EOF

                    If transferout_rs.Fields("invdate").Value = m_date Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, parameter_rs.Fields("toutreportword").Value + "-" + LTrim(transferout_rs.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(transferout_rs.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(transferout_rs.Fields("invdate").Value, "dd/MM/yy"))

                        If Not IsDBNull(transferout_rs.Fields("lrdate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 4, transferout_rs.Fields("lrdate").Value)
                        End If

                        If Not IsDBNull(transferout_rs.Fields("duedate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 5, Format(transferout_rs.Fields("duedate").Value, "dd/MM/yy"))
                        End If

                        ClBala = 0
                        ClBala = DateDiff(DateInterval.Day, transferout_rs.Fields("invdate").Value, Date.Today)
                        If ClBala <= AgeBala Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(((transferout_rs.Fields("gross").Value - _
                            transferout_rs.Fields("paid").Value)), "########0.00"))
                            Advanceregular = Advanceregular + Val(transferout_rs.Fields("gross").Value) - _
                            Val(transferout_rs.Fields("paid").Value)
                        ElseIf ClBala > AgeBala And ClBala <= AgeBala2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format(((transferout_rs.Fields("gross").Value - _
                            transferout_rs.Fields("paid").Value)), "########0.00"))
                            ADvancehalf = ADvancehalf + Val(transferout_rs.Fields("gross").Value) - _
                            Val(transferout_rs.Fields("paid").Value)

                        ElseIf ClBala > AgeBala2 And ClBala <= AgeBala3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format(((transferout_rs.Fields("gross").Value - _
                            transferout_rs.Fields("paid").Value)), "########0.00"))
                            AdvanceFulll = AdvanceFulll + Val(transferout_rs.Fields("gross").Value) - _
                            Val(transferout_rs.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format(((transferout_rs.Fields("gross").Value - _
                            transferout_rs.Fields("paid").Value)), "########0.00"))
                            Moneyadj = Moneyadj + Val(transferout_rs.Fields("gross").Value) - _
                            Val(transferout_rs.Fields("paid").Value)
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(((transferout_rs.Fields("gross").Value - _
                            transferout_rs.Fields("paid").Value)), "########0.00"))
                        opBAlance = opBAlance + Val(transferout_rs.Fields("gross").Value) - _
                            Val(transferout_rs.Fields("paid").Value)

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, transferout_rs.Fields("remarks").Value)

                        indRow = indRow + 1
                        i = i + 1
                    End If

                    transferout_rs.MoveNext()
                End While

                If PRO_RS.RecordCount > 0 Then PRO_RS.MoveFirst()

                While Not PRO_RS.EOF

                    ' Credit notes are negated like opening credits but add nothing to the
                    ' collection column.
                    If PRO_RS.Fields("creditdate").Value = m_date Then

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "Credit-" & LTrim(RTrim(Str(PRO_RS.Fields("creditno").Value))))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(PRO_RS.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(PRO_RS.Fields("creditdate").Value, "dd/MM/yy"))

                        ClBala = 0
                        ClBala = DateDiff(DateInterval.Day, PRO_RS.Fields("creditdate").Value, Date.Today)
                        If ClBala <= AgeBala Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format((PRO_RS.Fields("gross").Value - _
                            PRO_RS.Fields("paid").Value) * -1, "########0.00"))
                            Advanceregular = Advanceregular - (Val(PRO_RS.Fields("gross").Value) - _
                            Val(PRO_RS.Fields("paid").Value))
                        ElseIf ClBala > AgeBala And ClBala <= AgeBala2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format((PRO_RS.Fields("gross").Value - _
                            PRO_RS.Fields("paid").Value) * -1, "########0.00"))
                            ADvancehalf = ADvancehalf - (Val(PRO_RS.Fields("gross").Value) - _
                            Val(PRO_RS.Fields("paid").Value))

                        ElseIf ClBala > AgeBala2 And ClBala <= AgeBala3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format((PRO_RS.Fields("gross").Value - _
                           PRO_RS.Fields("paid").Value) * -1, "########0.00"))
                            AdvanceFulll = AdvanceFulll - (Val(PRO_RS.Fields("gross").Value) - _
                            Val(PRO_RS.Fields("paid").Value))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format((PRO_RS.Fields("gross").Value - _
                           PRO_RS.Fields("paid").Value) * -1, "########0.00"))
                            Moneyadj = Moneyadj - (Val(PRO_RS.Fields("gross").Value) - _
                            Val(PRO_RS.Fields("paid").Value))
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format((PRO_RS.Fields("gross").Value - _
                        PRO_RS.Fields("paid").Value) * -1, "########0.00"))
                        opBAlance = opBAlance - (Val(PRO_RS.Fields("gross").Value) - _
                        Val(PRO_RS.Fields("paid").Value))

                        myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, PRO_RS.Fields("remarks").Value)

                        i = i + 1
                        indRow = indRow + 1
                    End If

                    PRO_RS.MoveNext()
                End While

                If Money_RS.RecordCount > 0 Then Money_RS.MoveFirst()
                While Not Money_RS.EOF

                    If Money_RS.Fields("mdate").Value = m_date Then
                        If Money_RS.Fields("pcode").Value = phno Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "Money-" & LTrim(Money_RS.Fields("mno").Value))
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(m_date, "dd/MM/yy"))

                            ' Under C_TYPE 1, a receipt whose cleardate is null and whose mop is
                            ' not "C" is taken off in full and paid is ignored. Otherwise only the
                            ' unadjusted rest is taken off. With cramount 1000 and paid 600, that
                            ' gives -1000 or -400. Receipts always go to the first age column,
                            ' whatever their date.
                            If C_TYPE = 1 AndAlso IsDBNull(Money_RS.Fields("cleardate").Value) AndAlso Money_RS.Fields("mop").Value.ToString <> "C" Then
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format((Val(Money_RS.Fields("cramount").Value) * -1), "########0.00"))
                                Advanceregular = Advanceregular + (Val(Money_RS.Fields("cramount").Value) * -1)
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format((Val(Money_RS.Fields("cramount").Value) * -1), "########0.00"))
                                opBAlance = opBAlance - Val(Money_RS.Fields("cramount").Value)
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format((Val(Money_RS.Fields("cramount").Value) - Val(Money_RS.Fields("paid").Value)) * -1, "########0.00"))
                                Advanceregular = Advanceregular + (Val(Money_RS.Fields("cramount").Value) - Val(Money_RS.Fields("paid").Value)) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format((Val(Money_RS.Fields("cramount").Value) - Val(Money_RS.Fields("paid").Value)) * -1, "########0.00"))
                                opBAlance = opBAlance - (Val(Money_RS.Fields("cramount").Value) - Val(Money_RS.Fields("paid").Value))
                            End If

                            ' The narration comes from the money header, fetched once per printed
                            ' receipt line.
                            Mess = "SELECT [MONEY].* FROM [MONEY] WHERE MNO ='" & Replace(Money_RS.Fields("mno").Value & "", "'", "''") & "'"

                            rs = Nothing
                            rs = New ADODB.Recordset
                            rs.Open(Mess, cn, 3, -1)

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, rs.Fields("narration").Value)

                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then
                                    rs.Close()
                                End If
                                rs = Nothing
                            End If
                            ' The collection column and CollAmount take the full cramount here,
                            ' not the unadjusted rest shown in the age columns.
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Format(Money_RS.Fields("cramount").Value, "########0.00"))

                            CollAmount = CollAmount + Money_RS.Fields("cramount").Value
                            indRow = indRow + 1
                            i = i + 1

                        End If
                    End If
                    Money_RS.MoveNext()
                End While

                paidfullamount = 0
                If jour_rs.RecordCount > 0 Then jour_rs.MoveFirst()

                While Not jour_rs.EOF

                    Chk_date = CDate(jour_rs.Fields("mdate").Value)
                    If jour_rs.Fields("mdate").Value = m_date Then

                        If jour_rs.Fields("pcode").Value = phno Then

                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(m_date, "dd/MM/yy"))
                            mno1 = jour_rs.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "Journal-" & LTrim(jour_rs.Fields("mno").Value))
                            halfamount = Val(jour_rs.Fields("paid").Value)

                            ' paidamount is set only when dramount is positive; otherwise the
                            ' value from the previous line is reused.
                            If Val(jour_rs.Fields("dramount").Value) > 0 Then
                                paidamount = jour_rs.Fields("dramount").Value - halfamount
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(paidamount, "########0.00"))
                            End If
                            Dramount = 0
                            Dramount = Paid1amount + paidamount

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(paidamount, "########0.00"))
                            ' TCRAmount is never assigned in this method and stays 0, so the first
                            ' column and opBAlance take paidamount unchanged. Journal lines always
                            ' go to the first age column regardless of date.
                            Advanceregular = Advanceregular + (paidamount - TCRAmount)

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(paidamount, "########0.00"))
                            opBAlance = opBAlance + (paidamount - TCRAmount)

                            Mess = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(jour_rs.Fields("mno").Value & "", "'", "''") & "'"

                            rs = Nothing
                            rs = New ADODB.Recordset
                            rs.Open(Mess, cn, 3, -1)

                            If rs.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, rs.Fields("narration").Value)
                            End If

                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then
                                    rs.Close()
                                End If
                                rs = Nothing
                            End If

                            indRow = indRow + 1
                            i = i + 1
                        End If
                    End If
                    jour_rs.MoveNext()
                End While

                paidfullamount = 0
                If recsr.RecordCount > 0 Then recsr.MoveFirst()

                While Not recsr.EOF

                    Chk_date = CDate(recsr.Fields("mdate").Value)
                    If recsr.Fields("mdate").Value = m_date Then

                        If recsr.Fields("pcode").Value = phno Then

                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(m_date, "dd/MM/yy"))
                            mno1 = recsr.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "Journal-" & LTrim(recsr.Fields("mno").Value))
                            halfamount = Val(recsr.Fields("paid").Value)

                            If Val(recsr.Fields("cramount").Value) > 0 Then
                                ' Credit-side journal lines follow the same rule as receipts for
                                ' the age column. Uncleared non-"C" lines under C_TYPE 1 count the
                                ' whole cramount, and others count cramount less paid, always
                                ' negated.
                                If C_TYPE = 1 AndAlso IsDBNull(recsr.Fields("cleardate").Value) AndAlso recsr.Fields("mop").Value <> "C" Then
                                    paidamount = recsr.Fields("cramount").Value * -1
                                Else
                                    paidamount = (recsr.Fields("cramount").Value - halfamount) * -1
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(paidamount, "########0.00"))
                            End If
                            Dramount = 0
                            Dramount = Paid1amount + paidamount

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(paidamount, "########0.00"))
                            Advanceregular = Advanceregular + (paidamount - TCRAmount)

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(paidamount, "########0.00"))
                            opBAlance = opBAlance + (paidamount - TCRAmount)

                            Mess = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(recsr.Fields("mno").Value & "", "'", "''") & "'"

                            rs = Nothing
                            rs = New ADODB.Recordset
                            rs.Open(Mess, cn, 3, -1)

                            If rs.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, rs.Fields("narration").Value)
                            End If

                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then
                                    rs.Close()
                                End If
                                rs = Nothing
                            End If

                            ' This recomputes from cramount less paid whatever the clear status,
                            ' so the collection cell can differ from the age cell. With cramount
                            ' 800, paid 300 and the line uncleared, the age cell shows -800 and
                            ' the collection cell -300.
                            If Val(recsr.Fields("cramount").Value) > 0 Then
                                paidamount = (recsr.Fields("cramount").Value - halfamount) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Format(paidamount, "########0.00"))
                                CollAmount = CollAmount + paidamount
                            End If

                            i = i + 1
                            indRow = indRow + 1
                        End If
                    End If
                    recsr.MoveNext()
                End While

                paidfullamount = 0
                If tmprs.RecordCount > 0 Then tmprs.MoveFirst()

                While Not tmprs.EOF

                    Chk_date = CDate(tmprs.Fields("mdate").Value)
                    If tmprs.Fields("mdate").Value = m_date Then

                        If tmprs.Fields("pcode").Value = phno Then

                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(m_date, "dd/MM/yy"))

                            mno1 = tmprs.Fields("mno").Value

                            ' Mjournal lines show the bare mno, without the "Journal-" prefix used
                            ' for journal lines.
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, LTrim(tmprs.Fields("mno").Value))

                            halfamount = Val(tmprs.Fields("paid").Value)

                            If Val(tmprs.Fields("dramount").Value) > 0 Then
                                paidamount = tmprs.Fields("dramount").Value - halfamount
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(paidamount, "########0.00"))
                            End If

                            Dramount = 0
                            Dramount = Paid1amount + paidamount

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(paidamount, "########0.00"))
                            Advanceregular = Advanceregular + (paidamount - TCRAmount)

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(paidamount, "########0.00"))
                            opBAlance = opBAlance + (paidamount - TCRAmount)

                            Mess = "select mjournal.* from mjournal" & _
                                    " where mno ='" & Replace(LTrim(tmprs.Fields("mno").Value), "'", "''") & "'"

                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(Mess, cn, 3, -1)

                            If RS7.RecordCount > 0 Then

                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, RS7.Fields("narration").Value)

                            End If

                            indRow = indRow + 1
                            i = i + 1

                            If Not IsNothing(RS7) Then
                                If RS7.State = 1 Then
                                    RS7.Close()
                                End If
                                RS7 = Nothing
                            End If

                        End If
                    End If

                    tmprs.MoveNext()

                End While

                paidfullamount = 0
                If Mjour_rs.RecordCount > 0 Then Mjour_rs.MoveFirst()

                While Not Mjour_rs.EOF

                    Chk_date = CDate(Mjour_rs.Fields("mdate").Value)
                    If Mjour_rs.Fields("mdate").Value = m_date Then

                        If Mjour_rs.Fields("pcode").Value = phno Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 3, Format(m_date, "dd/MM/yy"))
                            mno1 = Mjour_rs.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, LTrim(Mjour_rs.Fields("mno").Value))

                            ' For uncleared non-"C" lines under C_TYPE 1, halfamount is 0, so the
                            ' full cramount is used. The same halfamount feeds the collection
                            ' column below, so here both cells agree.
                            If C_TYPE = 1 AndAlso IsDBNull(Mjour_rs.Fields("cleardate").Value) AndAlso Mjour_rs.Fields("mop").Value.ToString <> "C" Then
                                halfamount = 0
                            Else
                                halfamount = Val(Mjour_rs.Fields("paid").Value)
                            End If

                            If Val(Mjour_rs.Fields("cramount").Value) > 0 Then
                                paidamount = (Mjour_rs.Fields("cramount").Value - halfamount) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 2, Format(paidamount, "########0.00"))
                            End If

                            Dramount = 0
                            Dramount = Paid1amount + paidamount

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(paidamount, "########0.00"))
                            Advanceregular = Advanceregular + (paidamount - TCRAmount)

                            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(paidamount, "########0.00"))
                            opBAlance = opBAlance + (paidamount - TCRAmount)

                            Mess = "select mjournal.* from mjournal" & _
                                    " where mno ='" & Replace(LTrim(Mjour_rs.Fields("mno").Value), "'", "''") & "'"

                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(Mess, cn, 3, -1)

                            If RS7.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 11, RS7.Fields("narration").Value)
                            End If

                            If Not IsNothing(RS7) Then
                                If RS7.State = 1 Then
                                    RS7.Close()
                                End If
                                RS7 = Nothing
                            End If

                            If Val(Mjour_rs.Fields("cramount").Value) > 0 Then
                                paidamount = (Mjour_rs.Fields("cramount").Value - halfamount) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Format(paidamount, "########0.00"))
                                CollAmount = CollAmount + paidamount

                            End If

                            indRow = indRow + 1
                            i = i + 1
                        End If
                    End If
                    Mjour_rs.MoveNext()
                End While

                m_date = m_date.AddDays(1)
            End While

            If Not IsNothing(sub_rs) Then
                If sub_rs.State = 1 Then
                    sub_rs.Close()
                End If
                sub_rs = Nothing
            End If

            If Not IsNothing(transferout_rs) Then
                If transferout_rs.State = 1 Then
                    transferout_rs.Close()
                End If
                transferout_rs = Nothing
            End If

            If Not IsNothing(PRO_RS) Then
                If PRO_RS.State = 1 Then
                    PRO_RS.Close()
                End If
                PRO_RS = Nothing
            End If

            If Not IsNothing(Money_RS) Then
                If Money_RS.State = 1 Then
                    Money_RS.Close()
                End If
                Money_RS = Nothing
            End If

            If Not IsNothing(jour_rs) Then
                If jour_rs.State = 1 Then
                    jour_rs.Close()
                End If
                jour_rs = Nothing
            End If

            If Not IsNothing(recsr) Then
                If recsr.State = 1 Then
                    recsr.Close()
                End If
                recsr = Nothing
            End If

            If Not IsNothing(tmprs) Then
                If tmprs.State = 1 Then
                    tmprs.Close()
                End If
                tmprs = Nothing
            End If
            If Not IsNothing(Mjour_rs) Then
                If Mjour_rs.State = 1 Then
                    Mjour_rs.Close()
                End If
                Mjour_rs = Nothing
            End If
            ' Bold is set cell by cell, which is why Row and Col are moved to each cell before
            ' CellFontBold. The TOTAL row uses the row right after the last detail line.
            myform.MSHFlexGrid1.row = indRow

            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 1, "TOTAL : ")
            myform.MSHFlexGrid1.row = indRow
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 6, Format(Advanceregular, "########0.00"))
            myform.MSHFlexGrid1.row = indRow
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 7, Format(ADvancehalf, "########0.00"))
            myform.MSHFlexGrid1.row = indRow
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 8, Format(AdvanceFulll, "########0.00"))
            myform.MSHFlexGrid1.row = indRow
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 9, Format(Moneyadj, "########0.00"))
            myform.MSHFlexGrid1.Row = indRow
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, Format(opBAlance, "########0.00"))

            myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Format(CollAmount, "########0.00"))

            indRow = indRow + 1


            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Row = indRow
            myform.MSHFlexGrid1.Col = 10

            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.Row = indRow
            myform.MSHFlexGrid1.Col = 12
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 10, "NET BALANCE")
            ' NET BALANCE is opBAlance minus CollAmount, written unformatted. For example, 5000
            ' outstanding and 1200 collected shows 3800. Receipt and opening-credit rows add
            ' positive amounts to CollAmount, while journal-credit rows add negative ones.
            myform.MSHFlexGrid1.set_TextMatrix(indRow, 12, Val(opBAlance) - Val(CollAmount))

            indRow = indRow + 1

            ' Collection and outstanding totals start again at 0 for each party. The four bucket
            ' totals are reset at the top of the party loop.
            CollAmount = 0
            opBAlance = 0

            party_rs.MoveNext()
        End While
        ' The last party's five heading lines stay inside the grid, which ends one row past them
        ' or past its net balance row.
        If i < 5 Then indRow = indRow + 5 - i
        myform.MSHFlexGrid1.Rows = indRow + 1

        If Not IsNothing(party_rs) Then
            If party_rs.State = 1 Then
                party_rs.Close()
            End If
            party_rs = Nothing
        End If

        ' Closes the progress window opened for the first party. With a letterformat other than 0,
        ' the number passed is 0.
        SK_ModGlobal.pmsCloseProcess(ProcessNo)
        cn.Close()

        rs = Nothing
        parameter_rs = Nothing
        RS7 = Nothing
        Money_RS = Nothing
        CATEGORY_rs = Nothing
        sale_rs = Nothing
        openbal_rs = Nothing
        credit_rs = Nothing
        PRO_RS = Nothing
        transferout_rs = Nothing
        jour_rs = Nothing
        recsr = Nothing
        tmprs = Nothing
        Mjour_rs = Nothing
        sub_rs = Nothing
        party_rs = Nothing
        adjust_rs = Nothing
        GC.Collect()

    End Sub
End Class
