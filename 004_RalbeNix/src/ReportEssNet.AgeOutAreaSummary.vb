Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System.Data.OleDb
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per party that has open items, grouped under each
    ''' district listed in P_TCOM, then a subtotal row per district and a closing area total. myform
    ''' is late bound and must expose Label3, MSHFlexGrid1, Text, Show and Hide. Only documents
    ''' dated from cdt1 to cdt2 are aged; opening-balance rows are taken whatever their date.
    ''' </summary>
    Sub AgeOutAreaSummary(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Every runtime error is skipped and the next statement runs, so no error ever reaches the
        ' caller; a line that fails leaves its target variable unchanged. Only a failed connection
        ' open or district query is shown and ends the report.
        On Error Resume Next

        Dim errcode As Object
        Dim cn As New clsPmsErrorLog
        Dim myserver As New Connection

        myserver.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim n_ptn, preamt, dramt, tstnamt, gr0, tstnamt0, tstnamt30, tstnamt45, tstnamt60, tstnamtmor60, dist_tamt, gross As Double
        Dim distcode, sql, stnname, remarks, tarea, vtyp As String
        Dim arr(8) As String
        Dim daysage, tdasdist, dr, tot_00to30, drbal, gr1, gr2, gr3, gr4, tot_obal, cramt, recamt, tot_30to45, tot_45, tot30to45, tot45to60, totmor60, ag, total, myprogress As Double
        Dim mydate, it As Date
        Dim tmppcode, fno, det, n As Integer
        Dim lngcnt, tdist As Long

        Dim rstcr As New Recordset
        Dim rsreceipt As New Recordset
        Dim rscr As New Recordset
        Dim rsmo As New Recordset
        Dim rsjo As New Recordset
        Dim rsmjo As New Recordset
        Dim mops As New Recordset
        Dim rspar As New Recordset
        Dim rssale As New Recordset
        Dim rsdist As New Recordset
        Dim rsparty As New Recordset

        myform.Label3.Font = New Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "|| Outstanding Age Wise Summary ||"

        myform.Label3.Text = "OutStanding Age Wise Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & "  As On: " & Format(Date.Today, "dd/MM/yy")
        If errcode = 0 Then

            myform.Show()
        Else
            myform.Hide()
        End If

        tot_00to30 = 0
        tot_30to45 = 0
        tot_45 = 0
        mops = Nothing
        mops = New ADODB.Recordset
        ' Only the first row of the parameter table is read; its three age fields supply the
        ' column captions and the age buckets.
        mops.Open("select * from parameter", myserver, CursorTypeEnum.adOpenStatic)

        Dim ins As String
        ins = mops.Fields("outstandingage1").Value
        Dim ages2 As String = mops.Fields("outstandingage2").Value
        Dim ages3 As String = mops.Fields("outstandingage3").Value

        ' Row 0 is the fixed header. det starts at 1 and is raised before the first district
        ' caption is written, so that caption lands on row 2 and row 1 stays empty.
        myform.MSHFlexGrid1.Rows = 3

        myform.MSHFlexGrid1.set_Cols(8)
        myform.MSHFlexGrid1.fixedrows = 1
        arr(1) = "PARTY / HQtr"
        arr(2) = "ACT OP"
        arr(3) = "CURR OP"
        arr(4) = LTrim(RTrim(Str(ins))) & " DAYS"
        arr(5) = LTrim(RTrim(Str(ins))) & "-" & LTrim(RTrim(Str(ages2))) & " DAYS"
        arr(6) = LTrim(RTrim(Str(ages2))) & "-" & LTrim(RTrim(Str(ages3))) & " DAYS"
        arr(7) = "> " & LTrim(RTrim(Str(ages3))) & " DAYS"
        arr(8) = "TOTAL"
        n = 0
        Do While n <= 7
            myform.MSHFlexGrid1.set_TextMatrix(0, n, arr(n + 1))
            n = n + 1
        Loop

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 7)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

        myform.MSHFlexGrid1.set_ColWidth(0, 3500)

        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        det = 1
        gross = 0
        gr0 = 0
        tot30to45 = 0
        tot45to60 = 0
        totmor60 = 0
        ag = 0
        total = 0
        tstnamt0 = 0
        tstnamt = 0
        tstnamt30 = 0
        tstnamt45 = 0
        tstnamt60 = 0
        tstnamtmor60 = 0
        dist_tamt = 0
        ' District numbers are cleaned by DistrictNoList before being placed in the IN list, and
        ' districts are listed by name.
        sql = "select * from district where district.districtno in(" & DistrictNoList(P_TCOM) & ") order by district.districtname"
        rsdist = Nothing
        rsdist = New Recordset
        Err.Clear()
        rsdist.Open(sql, myserver, CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            myserver.Close()
            Exit Sub
        End If
        If rsdist.RecordCount > 0 Then rsdist.MoveFirst()
        tdist = rsdist.RecordCount
        Dim i As Integer
        Do While Not rsdist.EOF
            ' AbsolutePosition is 1 for the first district, so the progress window is opened
            ' exactly once and later districts only poll it.
            i = rsdist.AbsolutePosition
            lngcnt = i

            tarea = "OutStandingAge Wise Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(lngcnt) = 1 Then
                fno = pmsSetProcess("Please Wait !!! Preparing Report.....", tarea)
            Else
                ' When pmsProcessStatus returns True the sub returns at once, leaving the grid as
                ' built so far, with no area total and no user log entry.
                If pmsProcessStatus(fno, "") Then Exit Sub
            End If

            vtyp = "Gathering Information....."

            n_ptn = 0
            distcode = rsdist.Fields("districtno").Value
            sql = "select party.* from party " & _
                 " where partydistrict=" & LTrim(RTrim(Str(distcode))) & " order by pname,city"
            rsparty = Nothing
            rsparty = New Recordset
            rsparty.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

            ' A district with at least one party gets a yellow caption row even if none of its
            ' parties end up with open items.
            If rsparty.RecordCount > 0 Then
                rsparty.MoveFirst()
                det = det + 1
                ' Rows is always kept at least one ahead of det so that set_TextMatrix(det, ...)
                ' has a row to write into.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = det
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(det, 0, "HQtr :" + rsdist.Fields("districtname").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                det = det + 1

            End If

            Do While Not rsparty.EOF
                ' myprogress counts how many of the eight sources below return unpaid rows for
                ' this party; the party gets a grid row only when it is above zero.
                myprogress = 0
                tmppcode = rsparty.Fields("pcode").Value
                ' Unpaid 'Distribution' opening-balance rows add dramount - paid to the current
                ' opening balance; unpaid 'Credit' rows subtract cramount - paid.
                sql = "select openingbalance.* from openingbalance" & _
                  " where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(tmppcode)) & " order by date,[no1]"
                rsreceipt = Nothing
                rsreceipt = New Recordset
                rsreceipt.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rsreceipt.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rsreceipt.MoveFirst()
                End If

                sql = "select openingbalance.* from openingbalance" & _
                         " where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(tmppcode)) & " order by date,no1"

                rspar = Nothing
                rspar = New Recordset
                rspar.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rspar.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rspar.MoveFirst()
                End If


                ' Cancelled sales (Cancel = 'Y') are left out; a null Cancel counts as not
                ' cancelled.
                sql = "select sale.* from sale" & _
                        " where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(tmppcode)) & " order by [invdate],autoinc"
                rssale = Nothing
                rssale = New Recordset
                rssale.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rssale.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rssale.MoveFirst()
                End If

                ' Credit rows are selected with paid <> gross, so a row paid beyond its gross also
                ' enters, with a negative remainder.
                sql = "select credit.* from credit" & _
                        " where paid <> gross and pcode = " & LTrim(Str(tmppcode)) & " order by [creditdate],val(creditno)"
                rscr = Nothing
                rscr = New Recordset
                rscr.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rscr.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rscr.MoveFirst()
                End If

                sql = "select transferout.* from transferout" & _
                " where paid < gross and pcode = " & LTrim(Str(tmppcode)) & " Order by [invdate],val(invno)"
                rsmo = Nothing
                rsmo = New Recordset
                rsmo.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rsmo.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rsmo.MoveFirst()
                End If

                sql = "select moneydetail.* from moneydetail" & _
                  " where paid < cramount and pcode = " & LTrim(Str(tmppcode)) & " order by [mdate],val(mno)"
                rstcr = Nothing
                rstcr = New Recordset
                rstcr.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rstcr.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rstcr.MoveFirst()
                End If

                ' Journal rows enter when paid is below either amount; the sign is decided per row
                ' further down.
                sql = "select journaldetail.* from journaldetail" & _
                  " where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(tmppcode)) & " order by [mdate],val(mno)"
                rsjo = Nothing
                rsjo = New Recordset
                rsjo.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rsjo.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rsjo.MoveFirst()
                End If

                sql = "select mjournaldetail.* from mjournaldetail" & _
                  " where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(tmppcode)) & " order by [mdate],val(mno)"
                rsmjo = Nothing
                rsmjo = New Recordset
                rsmjo.Open(sql, myserver, CursorTypeEnum.adOpenStatic)

                If rsmjo.RecordCount > 0 Then
                    myprogress = myprogress + 1
                    rsmjo.MoveFirst()
                End If


                ' A party can reach this point even when all its open documents fall outside
                ' cdt1..cdt2, in which case its bucket columns stay zero.
                If myprogress > 0 Then
                    If rssale.RecordCount > 0 Then rssale.MoveFirst()
                    If rstcr.RecordCount > 0 Then rstcr.MoveFirst()

                    it = cdt1
                    drbal = 0
                    preamt = 0
                    dramt = 0
                    gr1 = 0
                    gr2 = 0
                    gr3 = 0
                    gr4 = 0
                    tot_obal = 0
                    stnname = ""

                    stnname = rsparty.Fields("pname").Value

                    If Len(LTrim(RTrim(rsparty.Fields("city").Value))) > 0 Then
                        stnname = stnname + ", " + rsparty.Fields("city").Value
                    End If


                    myform.MSHFlexGrid1.set_TextMatrix(det, 0, stnname)

                    If rsreceipt.RecordCount > 0 Then rsreceipt.MoveFirst()
                    ' Opening balances are not aged: they go to CURR OP (dramt), to the party
                    ' total and to the area totals gr0 and total, never to a bucket.
                    Do While Not rsreceipt.EOF
                        dramt = dramt + (rsreceipt.Fields("dramount").Value - rsreceipt.Fields("paid").Value)
                        gr0 = gr0 + (rsreceipt.Fields("dramount").Value - rsreceipt.Fields("paid").Value)
                        tot_obal = tot_obal + (rsreceipt.Fields("dramount").Value - rsreceipt.Fields("paid").Value)
                        total = total + (rsreceipt.Fields("dramount").Value - rsreceipt.Fields("paid").Value)
                        rsreceipt.MoveNext()
                    Loop

                    If rspar.RecordCount > 0 Then rspar.MoveFirst()
                    Do While Not rspar.EOF
                        dramt = dramt - (rspar.Fields("cramount").Value - rspar.Fields("paid").Value)
                        gr0 = gr0 - (rspar.Fields("cramount").Value - rspar.Fields("paid").Value)
                        tot_obal = tot_obal - (rspar.Fields("cramount").Value - rspar.Fields("paid").Value)
                        total = total - (rspar.Fields("cramount").Value - rspar.Fields("paid").Value)
                        rspar.MoveNext()
                    Loop

                    ' Walks every day from cdt1 to cdt2 and rescans every recordset on each day,
                    ' so the work grows with days times rows. A document counts only on the day
                    ' its date equals it; with cdt2 before cdt1 no document is aged.
                    Do While it <= cdt2
                        If rssale.RecordCount > 0 Then rssale.MoveFirst()
                        Do While Not rssale.EOF


                            If rssale.Fields("invdate").Value = it Then
                                daysage = 0
                                ' Age is in whole days from the document date to today, not to
                                ' cdt2.
                                daysage = DateDiff(DateInterval.Day, CDate(rssale.Fields("invdate").Value), CDate(System.DateTime.Today))
                                ' Bucket edges are the parameter's three age limits.
                                If daysage <= CDbl(ins) Then

                                    gr1 = gr1 + rssale.Fields("gross").Value - rssale.Fields("paid").Value

                                    ' For the area total row, tot30to45 holds the first bucket,
                                    ' tot45to60 the second, totmor60 the third and ag the last.
                                    tot30to45 = tot30to45 + rssale.Fields("gross").Value - rssale.Fields("paid").Value

                                ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then

                                    gr2 = gr2 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                    tot45to60 = tot45to60 + rssale.Fields("gross").Value - rssale.Fields("paid").Value

                                ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then

                                    gr3 = gr3 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                    totmor60 = totmor60 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                Else

                                    gr4 = gr4 + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                    ag = ag + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                End If

                                ' Every amount placed in a bucket is also added to tot_obal, so a
                                ' party's TOTAL always equals CURR OP plus the four buckets.
                                ' Example: 1000 + 200 + 0 + 50 - 100 = 1150. ACT OP is never part
                                ' of it.
                                tot_obal = tot_obal + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                total = total + rssale.Fields("gross").Value - rssale.Fields("paid").Value

                            End If


                            rssale.MoveNext()
                        Loop

                        'transferout
                        If rsmo.RecordCount > 0 Then rsmo.MoveFirst()
                        Do While Not rsmo.EOF

                            If rsmo.Fields("invdate").Value = it Then

                                daysage = 0
                                daysage = DateDiff(DateInterval.Day, CDate(rsmo.Fields("invdate").Value), CDate(System.DateTime.Today))
                                If daysage <= CDbl(ins) Then

                                    gr1 = gr1 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value
                                    tot30to45 = tot30to45 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                                ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then

                                    gr2 = gr2 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                                    tot45to60 = tot45to60 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                                ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then
                                    gr3 = gr3 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value
                                    totmor60 = totmor60 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value
                                Else
                                    gr4 = gr4 + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value
                                    ag = ag + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                                End If
                                tot_obal = tot_obal + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                                total = total + rsmo.Fields("gross").Value - rsmo.Fields("paid").Value

                            End If


                            rsmo.MoveNext()
                        Loop


                        If rscr.RecordCount > 0 Then rscr.MoveFirst()
                        Do While Not rscr.EOF
                            If rscr.Fields("creditdate").Value = it Then

                                daysage = 0

                                daysage = DateDiff(DateInterval.Day, CDate(rscr.Fields("creditdate").Value), CDate(System.DateTime.Today))


                                ' Credit notes reduce the balance, so their unpaid remainder is
                                ' subtracted from the same bucket an invoice of that age would be
                                ' added to.
                                If daysage <= CDbl(ins) Then

                                    gr1 = gr1 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                    tot30to45 = tot30to45 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)


                                ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then

                                    gr2 = gr2 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                    tot45to60 = tot45to60 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)


                                ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then

                                    gr3 = gr3 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                    totmor60 = totmor60 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)


                                Else

                                    gr4 = gr4 - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                    ag = ag - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                End If

                                tot_obal = tot_obal - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                                total = total - (rscr.Fields("gross").Value - rscr.Fields("paid").Value)

                            End If

                            rscr.MoveNext()
                        Loop

                        If rstcr.RecordCount > 0 Then rstcr.MoveFirst()
                        Do While Not rstcr.EOF
                            daysage = 0

                            ' The age is worked out for every row, but it is only used when the
                            ' row's date matches the current day.
                            daysage = DateDiff(DateInterval.Day, CDate(rstcr.Fields("mdate").Value), CDate(System.DateTime.Today))


                            If rstcr.Fields("mdate").Value = it Then

                                If rstcr.Fields("pcode").Value = tmppcode Then

                                    ' Money receipts reduce the balance by cramount - paid in the
                                    ' bucket for their age.
                                    If daysage <= CDbl(ins) Then


                                        gr1 = gr1 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                        tot30to45 = tot30to45 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                    ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then

                                        gr2 = gr2 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)


                                        tot45to60 = tot45to60 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)


                                    ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then

                                        gr3 = gr3 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                        totmor60 = totmor60 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)


                                    Else

                                        gr4 = gr4 - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                        ag = ag - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                    End If

                                    tot_obal = tot_obal - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)
                                    total = total - (rstcr.Fields("cramount").Value - rstcr.Fields("paid").Value)

                                End If
                            End If

                            rstcr.MoveNext()
                        Loop

                        cramt = 0
                        If rsjo.RecordCount > 0 Then rsjo.MoveFirst()
                        Do While Not rsjo.EOF
                            mydate = rsjo.Fields("mdate").Value

                            If rsjo.Fields("mdate").Value = it Then
                                If rsjo.Fields("pcode").Value = tmppcode Then
                                    remarks = rsjo.Fields("mno").Value
                                    If Val(rsjo.Fields("cramount").Value) > 0 Then
                                        dr = rsjo.Fields("cramount").Value * -1
                                    Else
                                        dr = rsjo.Fields("dramount").Value
                                    End If
                                    recamt = 0

                                    tdasdist = Val(rsjo.Fields("paid").Value)
                                    ' A journal row with a positive cramount reduces the balance
                                    ' by its unpaid credit, and any other row adds its unpaid
                                    ' debit. Example: cramount 500, paid 200 gives dr = -300;
                                    ' cramount 0, dramount 800, paid 0 gives dr = 800.
                                    If Val(rsjo.Fields("cramount").Value) > 0 Then
                                        dr = (rsjo.Fields("cramount").Value - tdasdist) * -1
                                    Else

                                        dr = rsjo.Fields("dramount").Value - tdasdist

                                    End If

                                    recamt = recamt + dr
                                    daysage = 0

                                    daysage = DateDiff(DateInterval.Day, CDate(rsjo.Fields("mdate").Value), CDate(System.DateTime.Today))


                                    If daysage <= CDbl(ins) Then
                                        gr1 = gr1 + dr
                                        tot30to45 = tot30to45 + dr
                                    ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then
                                        gr2 = gr2 + dr

                                        tot45to60 = tot45to60 + dr

                                    ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then
                                        gr3 = gr3 + dr

                                        totmor60 = totmor60 + dr

                                    Else
                                        gr4 = gr4 + dr

                                        ag = ag + dr

                                    End If

                                    tot_obal = tot_obal + dr
                                    total = total + dr

                                End If
                            End If

                            rsjo.MoveNext()
                        Loop

                        cramt = 0
                        If rsmjo.RecordCount > 0 Then rsmjo.MoveFirst()
                        Do While Not rsmjo.EOF
                            mydate = rsmjo.Fields("mdate").Value

                            If rsmjo.Fields("mdate").Value = it Then

                                If rsmjo.Fields("pcode").Value = tmppcode Then
                                    remarks = rsmjo.Fields("mno").Value

                                    If Val(rsmjo.Fields("cramount").Value) > 0 Then
                                        dr = rsmjo.Fields("cramount").Value * -1
                                    Else
                                        dr = rsmjo.Fields("dramount").Value
                                    End If

                                    recamt = 0

                                    ' mjournaldetail rows follow the same sign rule as
                                    ' journaldetail.
                                    tdasdist = Val(rsmjo.Fields("paid").Value)
                                    If Val(rsmjo.Fields("cramount").Value) > 0 Then
                                        dr = (rsmjo.Fields("cramount").Value - tdasdist) * -1
                                    Else

                                        dr = rsmjo.Fields("dramount").Value - tdasdist

                                    End If

                                    recamt = recamt + dr
                                    daysage = 0

                                    daysage = DateDiff(DateInterval.Day, CDate(rsmjo.Fields("mdate").Value), CDate(System.DateTime.Today))


                                    If daysage <= CDbl(ins) Then
                                        gr1 = gr1 + dr
                                        tot30to45 = tot30to45 + dr
                                    ElseIf daysage > CDbl(ins) And daysage <= CDbl(ages2) Then
                                        gr2 = gr2 + dr

                                        tot45to60 = tot45to60 + dr

                                    ElseIf daysage > CDbl(ages2) And daysage <= CDbl(ages3) Then
                                        gr3 = gr3 + dr

                                        totmor60 = totmor60 + dr

                                    Else
                                        gr4 = gr4 + dr

                                        ag = ag + dr

                                    End If

                                    tot_obal = tot_obal + dr
                                    total = total + dr

                                End If

                            End If
                            rsmjo.MoveNext()
                        Loop


                        it = it.AddDays(1)

                    Loop
                    ' ACT OP is the party's own opening debit minus opening credit. Example: 5000
                    ' - 1200 = 3800. It feeds the district subtotal and gross, but not the TOTAL
                    ' column.
                    preamt = rsparty.Fields("dropening").Value - rsparty.Fields("cropening").Value
                    gross = gross + preamt

                    If myprogress > 0 Then
                        n_ptn = n_ptn + 1
                        ' "########0.00" always shows two decimals with no thousands separator,
                        ' for example 1234.5 shows as 1234.50 and -300 as -300.00.
                        myform.MSHFlexGrid1.set_TextMatrix(det, 1, Format(preamt, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 2, Format(dramt, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 3, Format(gr1, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 4, Format(gr2, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 5, Format(gr3, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 6, Format(gr4, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(det, 7, Format(tot_obal, "########0.00"))

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' det moves to the next free row only after the party row is written, so
                        ' the next party or the subtotal goes below it.
                        det = det + 1
                    End If

                    ' District subtotals collect only parties that passed the myprogress check and
                    ' so have a row in the grid.
                    tstnamt0 = tstnamt0 + preamt
                    tstnamt = tstnamt + dramt
                    tstnamt30 = tstnamt30 + gr1
                    tstnamt45 = tstnamt45 + gr2
                    tstnamt60 = tstnamt60 + gr3
                    tstnamtmor60 = tstnamtmor60 + gr4
                    dist_tamt = dist_tamt + tot_obal
                End If

                rsparty.MoveNext()
            Loop

            ' These recordsets hold the queries of the district's last party; each is closed here
            ' once per district.
            If Not IsNothing(rsmo) Then
                If rsmo.State = ADODB.ObjectStateEnum.adStateOpen Then rsmo.Close()
                rsmo = Nothing
            End If

            If Not IsNothing(rscr) Then
                If rscr.State = ADODB.ObjectStateEnum.adStateOpen Then rscr.Close()
                rscr = Nothing
            End If

            If Not IsNothing(rstcr) Then
                If rstcr.State = ADODB.ObjectStateEnum.adStateOpen Then rstcr.Close()
                rstcr = Nothing
            End If

            If Not IsNothing(rssale) Then
                If rssale.State = ADODB.ObjectStateEnum.adStateOpen Then rssale.Close()
                rssale = Nothing
            End If

            If Not IsNothing(rsmjo) Then
                If rsmjo.State = ADODB.ObjectStateEnum.adStateOpen Then rsmjo.Close()
                rsmjo = Nothing
            End If

            If Not IsNothing(rsjo) Then
                If rsjo.State = ADODB.ObjectStateEnum.adStateOpen Then rsjo.Close()
                rsjo = Nothing
            End If

            If Not IsNothing(rspar) Then
                If rspar.State = ADODB.ObjectStateEnum.adStateOpen Then rspar.Close()
                rspar = Nothing
            End If

            If Not IsNothing(rsreceipt) Then
                If rsreceipt.State = ADODB.ObjectStateEnum.adStateOpen Then rsreceipt.Close()
                rsreceipt = Nothing
            End If

            ' A district whose parties had no open items gets its caption but no subtotal row.
            If n_ptn > 0 Then
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 0, "TOTAL : ")
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 1
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 1, Format(tstnamt0, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 2, Format(tstnamt, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 3, Format(tstnamt30, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 4
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 4, Format(tstnamt45, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 5
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 5, Format(tstnamt60, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 6
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 6, Format(tstnamtmor60, "########0.00"))
                myform.MSHFlexGrid1.row = det
                myform.MSHFlexGrid1.col = 7
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(det, 7, Format(dist_tamt, "########0.00"))
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                det = det + 1
            End If
            ' The district accumulators restart for every district. gross, gr0, the four area
            ' buckets and total keep growing across all districts.
            tstnamt0 = 0
            tstnamt = 0
            tstnamt30 = 0
            tstnamt45 = 0
            tstnamt60 = 0
            tstnamtmor60 = 0
            dist_tamt = 0
            rsdist.MoveNext()

        Loop
        ' The area total goes one row below the last written row, so a blank row separates it from
        ' the last district.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        det = det + 1
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 0, "AREA TOTAL : ")
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 1, Format(gross, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        ' Column 2 of the area total is gr0, the sum of all opening-balance remainders, matching
        ' the CURR OP column above it.
        myform.MSHFlexGrid1.set_TextMatrix(det, 2, Format(gr0, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 3, Format(tot30to45, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 4
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 4, Format(tot45to60, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 5, Format(totmor60, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 6, Format(ag, "########0.00"))
        myform.MSHFlexGrid1.row = det
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(det, 7, Format(total, "########0.00"))

        pmsCloseProcess(fno)

        ' Only the first 200 characters of the caption are passed to the user log.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If Not IsNothing(rsparty) Then
            If rsparty.State = ADODB.ObjectStateEnum.adStateOpen Then rsparty.Close()
            rsparty = Nothing
        End If

        If Not IsNothing(rsdist) Then
            If rsdist.State = ADODB.ObjectStateEnum.adStateOpen Then rsdist.Close()
            rsdist = Nothing

        End If
        If Not IsNothing(mops) Then
            If mops.State = ADODB.ObjectStateEnum.adStateOpen Then mops.Close()
            mops = Nothing

        End If
        myserver.Close()
        rstcr = Nothing
        rsreceipt = Nothing
        rscr = Nothing
        rsmo = Nothing
        rsjo = Nothing
        rsmjo = Nothing
        mops = Nothing
        rspar = Nothing
        rssale = Nothing
        rsdist = Nothing
        rsparty = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Turns a comma-separated list of district numbers into a list of numbers for an SQL IN
    ''' clause. Entries that do not parse as a number under the invariant culture are dropped, and
    ''' the kept ones are rewritten in round-trip form. Example: " 3, 07 ,x,1e2" becomes "3,7,100".
    ''' Input with no numeric entries gives an empty string.
    ''' </summary>
    Private Function DistrictNoList(ByVal values As Object) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        Dim num As Double
        For Each item As String In CStr(values).Split(","c)
            ' NumberStyles.Float allows surrounding blanks, a sign, a decimal point and an
            ' exponent, but not thousands separators, so "1,000" is read as two entries, 1 and 0.
            If Double.TryParse(item.Trim(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, num) Then
                ' Rewriting the parsed value means only digits, sign, decimal point or exponent
                ' characters from the number itself ever reach the SQL text.
                parts.Add(num.ToString("R", System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", parts.ToArray())
    End Function

End Class
