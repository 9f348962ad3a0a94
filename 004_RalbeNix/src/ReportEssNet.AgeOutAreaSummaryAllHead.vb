Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row of age buckets per HQ (district), grouped by area,
    ''' with a yellow area total row after each area. cdt1 and cdt2 bound the posting dates that are
    ''' scanned. letterformat 0 shows the progress window.
    ''' </summary>
    Sub AgeOutAreaSummaryAllHead(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the run goes on with the next line. A failed query
        ' or a bad field read therefore does not stop the report, and the affected value keeps
        ' whatever it held before.
        On Error Resume Next
        Dim plog As New clsPmsErrorLog
        Dim p_cn As New ADODB.Connection

        p_cn.Open(constring)
        ' Clears the grid before the new layout is set.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim j, K, m, n, mn As Double
        Dim outstandingage1, outstandingage2, outstandingage3, outstandingage4, diff As Double
        Dim p_pcode As Integer
        Dim parity, sele, sele1, ta As String
        Dim op1, op2, op3 As String
        Dim inscode, inscode1, paddress As String
        Dim gross, gross1, paid, paid1, cramount, wramount As Double
        Dim j1 As Long
        Dim i, r, ps, fsq As Integer
        Dim col As String
        Dim ar(7) As String
        Dim pdate As Date
        Dim checkid As Double
        Dim flag As Double
        Dim postdate, nextdate As Date
        Dim prmonth As Integer
        Dim dramt, cramt As Double
        Dim k1 As Integer
        Dim mr, d1, p1, d2, p2 As Integer
        Dim flagf As Double
        Dim caption As String
        Dim mv, du1, du2, du3, du4, du5, du6 As Double
        Dim sno As String
        Dim ano As Double
        Dim eq As Integer

        Dim ltb As Double
        Dim oildate, oiltype, remarkoil As String
        Dim inc, st As Integer
        Dim rs1, rs2, rs3, rs4, rs5, rs6, rs7, rs8 As New ADODB.Recordset
        Dim rsa, rsb, rsd, rsh As New ADODB.Recordset
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        ' The first row of the parameter table supplies the age limits op1 to op3 used for the
        ' column headings and for the age buckets.
        rs1.Open("select * from parameter", p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        du1 = 0
        du2 = 0
        du5 = 0


        With myform
            ' Row 0 is the fixed heading row, and data starts at row 1, where mr begins.
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(6)
            .mshflexgrid1.fixedrows = 1
            .Label3.Font = New Font(.Label3.Font.name.ToString, CSng(.Label3.Font.size), FontStyle.Bold)
            .Text = "|| OutstandingAge Wise, All HQtr ||"
            .Label3.Text = "OutStandingAge Wise All HQtr" & caption & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On: " & Format(Date.Today, "dd/MM/yy")


            op1 = rs1.Fields("outstandingage1").Value
            op2 = rs1.Fields("outstandingage2").Value
            op3 = rs1.Fields("outstandingage3").Value
            ar(1) = "HQtr"
            ' Str puts a leading space before a non-negative number, and the trims remove it. For
            ' example, op1 = 30 and op2 = 45 give "30 DAYS" and "30-45 DAYS".
            ar(2) = LTrim(RTrim(Str(op1))) & " DAYS"
            ar(3) = LTrim(RTrim(Str(op1))) & "-" & LTrim(RTrim(Str(op2))) & " DAYS"
            ar(4) = LTrim(RTrim(Str(op2))) & "-" & LTrim(RTrim(Str(op3))) & " DAYS"
            ar(5) = "> " & LTrim(RTrim(Str(op3))) & " DAYS"
            ar(6) = "TOTAL"


            ' ar is used from index 1, so column k1 takes ar(k1 + 1) and ar(0) stays unused.
            For k1 = 0 To 5
                .MSHFlexGrid1.set_TextMatrix(0, k1, ar(k1 + 1))

            Next k1
            ' Alignment 1 is left-centre for the name column, and 7 is right-centre for the amount
            ' columns. Both the fixed header cell and the data cells are set.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            ' Widths are in twips. The first column is wider to hold the HQ name.
            .MSHFlexGrid1.set_ColWidth(0, 2500)
            .MSHFlexGrid1.set_ColWidth(1, 1400)
            .MSHFlexGrid1.set_ColWidth(2, 1400)
            .MSHFlexGrid1.set_ColWidth(3, 1400)
            .MSHFlexGrid1.set_ColWidth(4, 1400)
            .MSHFlexGrid1.set_ColWidth(5, 1400)

            .Show()

            mr = 1

            du1 = 0
            du2 = 0
            du3 = 0
            du4 = 0
            du5 = 0
            j = 0
            K = 0
            m = 0
            n = 0
            mn = 0

            sele = "select area.* from area order by areaname"

            rs4 = Nothing
            rs4 = New ADODB.Recordset
            rs4.Open(sele, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' MoveFirst on an empty recordset raises an error, so it runs only when rows exist.
            ' Static cursors report a real RecordCount.
            If rs4.RecordCount > 0 Then rs4.MoveFirst()
            Dim rcount As Long = rs4.RecordCount
            Dim prg As Long
            Dim msg1 As String
            Dim msg2 As String
            Dim pn As Integer
            While Not rs4.EOF
                If letterformat = 0 Then
                    pn = rs4.AbsolutePosition
                    prg = pn
                    msg1 = "OutStandingAge Wise, ALL HQtr From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    ' AbsolutePosition is 1-based, so the first area opens the progress window.
                    ' Each later area asks pmsProcessStatus, and a True result leaves the routine
                    ' at once. That exit closes the progress window and the connection, and skips
                    ' the logging at the end.
                    If Val(prg) = 1 Then
                        eq = pmsSetProcess("Please Wait !!! Preparing Report....." _
                                            , msg1)
                    Else
                        If pmsProcessStatus(eq, "") = True Then
                            p_cn.Close()
                            Exit Sub

                        End If
                    End If
                    msg2 = "Gathering Information....."

                End If

                ano = 0
                ano = rs4.Fields("areano").Value
                ' The area number is numeric, so it goes into the SQL without quotes.
                sele = "select district.* from district where areano=" & LTrim(RTrim(Str(ano))) & " order by districtname"

                rs5 = Nothing
                rs5 = New ADODB.Recordset
                rs5.Open(sele, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rs5.RecordCount > 0 Then rs5.MoveFirst()
                While Not rs5.EOF

                    sno = rs5.Fields("districtno").Value
                    .MSHFlexGrid1.set_TextMatrix(mr, 0, "HQtr :" + rs5.Fields("districtname").Value)
                    sele = "select party.* from party  where partydistrict=" & LTrim(RTrim(Str(sno))) & " order by pname,city"
                    rs6 = Nothing
                    rs6 = New ADODB.Recordset
                    rs6.Open(sele, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    If rs6.RecordCount > 0 Then rs6.MoveFirst()
                    While Not rs6.EOF
                        ' ltb is reset for each party before its recordsets are counted.
                        ltb = 0
                        p_pcode = rs6.Fields("pcode").Value

                        ' Only opening balances of type 'Distribution' that still have an unpaid
                        ' debit are taken.
                        sele1 = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(p_pcode)) & " order by [no1]"
                        If Not IsNothing(rs2) AndAlso rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                        rs2 = Nothing
                        rs2 = New ADODB.Recordset
                        rs2.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rs2.RecordCount > 0 Then
                            ltb = ltb + 1
                            rs2.MoveFirst()
                        End If


                        sele1 = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(p_pcode)) & " order by date,no1"
                        If Not IsNothing(rs7) AndAlso rs7.State = ADODB.ObjectStateEnum.adStateOpen Then rs7.Close()
                        rs7 = Nothing
                        rs7 = New ADODB.Recordset
                        rs7.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rs7.RecordCount > 0 Then
                            ltb = ltb + 1
                            rs7.MoveFirst()
                        End If

                        ' A null Cancel would make Cancel <> 'Y' unknown in SQL, so null is tested
                        ' on its own to keep those invoices in.
                        sele1 = "select sale.* from sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(p_pcode)) & " order by [invdate],autoinc"
                        If Not IsNothing(rsd) AndAlso rsd.State = ADODB.ObjectStateEnum.adStateOpen Then rsd.Close()
                        rsd = Nothing
                        rsd = New ADODB.Recordset
                        rsd.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rsd.RecordCount > 0 Then
                            ltb = ltb + 1
                            rsd.MoveFirst()
                        End If

                        ' Credit notes are picked by paid <> gross, unlike the other documents,
                        ' which use paid < amount.
                        sele1 = "select credit.* from credit where paid <> gross and pcode = " & LTrim(Str(p_pcode)) & " order by [creditdate],val(creditno)"
                        If Not IsNothing(rsh) AndAlso rsh.State = ADODB.ObjectStateEnum.adStateOpen Then rsh.Close()
                        rsh = Nothing
                        rsh = New ADODB.Recordset
                        rsh.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rsh.RecordCount > 0 Then
                            ltb = ltb + 1
                            rsh.MoveFirst()
                        End If

                        sele1 = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(p_pcode)) & " Order by [invdate],val(invno)"
                        If Not IsNothing(rs3) AndAlso rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
                        rs3 = Nothing
                        rs3 = New ADODB.Recordset
                        rs3.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rs3.RecordCount > 0 Then
                            ltb = ltb + 1
                            rs3.MoveFirst()
                        End If

                        sele1 = "select moneydetail.* from moneydetail where paid < cramount and pcode = " & LTrim(Str(p_pcode)) & " order by [mdate],val(mno)"
                        If Not IsNothing(rsa) AndAlso rsa.State = ADODB.ObjectStateEnum.adStateOpen Then rsa.Close()
                        rsa = Nothing
                        rsa = New ADODB.Recordset
                        rsa.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rsa.RecordCount > 0 Then
                            ltb = ltb + 1
                            rsa.MoveFirst()
                        End If

                        ' Journal rows are taken when either side is not fully paid.
                        sele1 = "select journaldetail.* from journaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(p_pcode)) & " order by [mdate],val(mno)"
                        If Not IsNothing(rs8) AndAlso rs8.State = ADODB.ObjectStateEnum.adStateOpen Then rs8.Close()
                        rs8 = Nothing
                        rs8 = New ADODB.Recordset
                        rs8.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rs8.RecordCount > 0 Then
                            ltb = ltb + 1
                            rs8.MoveFirst()
                        End If

                        sele1 = "select mjournaldetail.* from mjournaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(p_pcode)) & " order by [mdate],val(mno)"
                        If Not IsNothing(rsb) AndAlso rsb.State = ADODB.ObjectStateEnum.adStateOpen Then rsb.Close()
                        rsb = Nothing
                        rsb = New ADODB.Recordset
                        rsb.Open(sele1, p_cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rsb.RecordCount > 0 Then
                            ltb = ltb + 1
                            rsb.MoveFirst()
                        End If

                        ' ltb counts how many of the document recordsets returned rows. At zero the
                        ' party adds nothing to the HQ or area figures.
                        If ltb > 0 Then
                            If rsd.RecordCount > 0 Then rsd.MoveFirst()
                            If rsa.RecordCount > 0 Then rsa.MoveFirst()

                            ' Every party restarts the day walk at cdt1.
                            postdate = cdt1

                            outstandingage1 = 0
                            outstandingage2 = 0
                            outstandingage3 = 0
                            outstandingage4 = 0
                            wramount = 0
                            Dim k_name As String
                            k_name = ""
                            k_name = rs6.Fields("pname").Value
                            If Len(LTrim(RTrim(rs6.Fields("city").Value))) > 0 Then
                                k_name = k_name + ", " + rs6.Fields("city").Value
                            End If
                            .MSHFlexGrid1.set_TextMatrix(mr, 0, k_name)
                            .MSHFlexGrid1.set_TextMatrix(mr, 0, rs5.Fields("districtname").Value)

                            ' Opening balances are not filtered by cdt1 and cdt2, so every unpaid
                            ' one is aged and counted. Each one adds its unpaid part, dramount
                            ' minus paid.
                            If rs2.RecordCount > 0 Then rs2.MoveFirst()
                            While Not rs2.EOF

                                diff = 0
                                diff = DateDiff(DateInterval.Day, CDate(rs2.Fields("date").Value), Date.Today)
                                If diff <= op1 Then
                                    outstandingage1 = outstandingage1 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                    du1 = du1 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                ElseIf diff > op1 And diff <= op2 Then
                                    outstandingage2 = outstandingage2 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                    du2 = du2 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                ElseIf diff > op2 And diff <= op3 Then
                                    outstandingage3 = outstandingage3 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                    du3 = du3 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                Else

                                    outstandingage4 = outstandingage4 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                    du4 = du4 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                End If
                                wramount = wramount + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                du5 = du5 + (rs2.Fields("dramount").Value - rs2.Fields("paid").Value)
                                rs2.MoveNext()
                            End While
                            If rs7.RecordCount > 0 Then rs7.MoveFirst()
                            ' Credit opening balances are aged with the parameter limits op1 to
                            ' op3. They are subtracted, so they lower the bucket they fall in and
                            ' the total.
                            While Not rs7.EOF
                                diff = 0
                                diff = DateDiff(DateInterval.Day, CDate(rs7.Fields("date").Value), Date.Today)
                                If diff <= op1 Then
                                    outstandingage1 = outstandingage1 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                    du1 = du1 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                ElseIf diff > op1 And diff <= op2 Then
                                    outstandingage2 = outstandingage2 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                    du2 = du2 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                ElseIf diff > op2 And diff <= op3 Then
                                    outstandingage3 = outstandingage3 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                    du3 = du3 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                Else

                                    outstandingage4 = outstandingage4 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                    du4 = du4 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                End If
                                wramount = wramount - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)
                                du5 = du5 - (rs7.Fields("cramount").Value - rs7.Fields("paid").Value)

                                rs7.MoveNext()
                            End While


                            ' Walks one day at a time from cdt1 to cdt2, both inclusive,
                            ' rescanning every document recordset each day. Only rows whose date
                            ' equals postdate are taken, so invoices, transfers, credit notes,
                            ' receipts and journals dated outside the range add nothing. For
                            ' example, a 31-day range and 10 open invoices means 310 row checks
                            ' for that party.
                            While Not postdate > cdt2
                                If rsd.RecordCount > 0 Then rsd.MoveFirst()
                                While Not rsd.EOF
                                    ' The date match is an exact equality, so a row only matches
                                    ' when its stored value, time part included, equals postdate.
                                    If rsd.Fields("invdate").Value = postdate Then
                                        diff = 0
                                        ' Age is counted from the document date to the day the
                                        ' report is run, not to cdt2. For example, an invoice
                                        ' dated 40 days before today falls in the second bucket
                                        ' whatever range was chosen.
                                        diff = DateDiff(DateInterval.Day, CDate(rsd.Fields("invdate").Value), Date.Today)
                                        If diff <= op1 Then
                                            outstandingage1 = outstandingage1 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                            du1 = du1 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                        ElseIf diff > op1 And diff <= op2 Then
                                            outstandingage2 = outstandingage2 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                            du2 = du2 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                        ElseIf diff > op2 And diff <= op3 Then
                                            outstandingage3 = outstandingage3 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                            du3 = du3 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                        Else

                                            outstandingage4 = outstandingage4 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                            du4 = du4 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                        End If
                                        wramount = wramount + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                        du5 = du5 + rsd.Fields("gross").Value - rsd.Fields("paid").Value
                                    End If
                                    rsd.MoveNext()
                                End While

                                If rs3.RecordCount > 0 Then rs3.MoveFirst()
                                While Not rs3.EOF
                                    If rs3.Fields("invdate").Value = postdate Then
                                        diff = 0
                                        diff = DateDiff(DateInterval.Day, CDate(rs3.Fields("invdate").Value), Date.Today)
                                        If diff <= op1 Then
                                            outstandingage1 = outstandingage1 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                            du1 = du1 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                        ElseIf diff > op1 And diff <= op2 Then
                                            outstandingage2 = outstandingage2 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                            du2 = du2 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                        ElseIf diff > op2 And diff <= op3 Then
                                            outstandingage3 = outstandingage3 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                            du3 = du3 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                        Else

                                            outstandingage4 = outstandingage4 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                            du4 = du4 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                        End If
                                        wramount = wramount + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                        du5 = du5 + rs3.Fields("gross").Value - rs3.Fields("paid").Value
                                    End If
                                    rs3.MoveNext()
                                End While

                                ' Credit notes, receipts and journals always go into the first age
                                ' bucket, however old they are.
                                If rsh.RecordCount > 0 Then rsh.MoveFirst()
                                While Not rsh.EOF
                                    If rsh.Fields("creditdate").Value = postdate Then
                                        outstandingage1 = outstandingage1 - (rsh.Fields("gross").Value - rsh.Fields("paid").Value)
                                        du1 = du1 - (rsh.Fields("gross").Value - rsh.Fields("paid").Value)
                                        wramount = wramount - (rsh.Fields("gross").Value - rsh.Fields("paid").Value)
                                        du5 = du5 - (rsh.Fields("gross").Value - rsh.Fields("paid").Value)
                                    End If
                                    rsh.MoveNext()
                                End While

                                If rsa.RecordCount > 0 Then rsa.MoveFirst()
                                While Not rsa.EOF
                                    If rsa.Fields("mdate").Value = postdate Then
                                        ' The query already limits the rows to this pcode. This
                                        ' check repeats that filter.
                                        If rsa.Fields("pcode").Value = p_pcode Then
                                            outstandingage1 = (outstandingage1 - (rsa.Fields("cramount").Value - rsa.Fields("paid").Value))
                                            du1 = (du1 - (rsa.Fields("cramount").Value - rsa.Fields("paid").Value))
                                            wramount = wramount - (rsa.Fields("cramount").Value - rsa.Fields("paid").Value)
                                            du5 = du5 - (rsa.Fields("cramount").Value - rsa.Fields("paid").Value)
                                        End If
                                    End If
                                    rsa.MoveNext()
                                End While
                                Dim s As Double
                                s = 0
                                If rs8.RecordCount > 0 Then rs8.MoveFirst()
                                While Not rs8.EOF
                                    Dim mdate As Date
                                    mdate = rs8.Fields("mdate").Value
                                    If rs8.Fields("mdate").Value = postdate Then
                                        If rs8.Fields("pcode").Value = p_pcode Then

                                            inscode1 = rs8.Fields("mno").Value
                                            If (Val(rs8.Fields("cramount").Value) > 0) Then
                                                gross = (rs8.Fields("cramount").Value * -1)
                                            Else
                                                gross = rs8.Fields("dramount").Value
                                            End If
                                            s = 0
                                            paid1 = Val(rs8.Fields("paid").Value)

                                            ' A row with a positive cramount counts as a credit
                                            ' and reduces the balance. Otherwise dramount counts
                                            ' as a debit. For example, cramount 500 and paid 200
                                            ' gives -300, and dramount 800 and paid 100 gives
                                            ' +700.
                                            If (Val(rs8.Fields("cramount").Value) > 0) Then
                                                gross = ((rs8.Fields("cramount").Value - paid1) * -1)
                                            Else
                                                gross = (rs8.Fields("dramount").Value - paid1)
                                            End If

                                            s = s + gross
                                            outstandingage1 = outstandingage1 + gross
                                            du1 = du1 + gross
                                            wramount = wramount + gross
                                            du5 = du5 + gross
                                        End If
                                    End If
                                    rs8.MoveNext()
                                End While

                                s = 0
                                If rsb.RecordCount > 0 Then rsb.MoveFirst()
                                While Not rsb.EOF
                                    Dim mdate As Date
                                    mdate = rsb.Fields("mdate").Value
                                    If rsb.Fields("mdate").Value = postdate Then
                                        If rsb.Fields("pcode").Value = p_pcode Then

                                            inscode1 = rsb.Fields("mno").Value
                                            If (Val(rsb.Fields("cramount").Value) > 0) Then
                                                gross = (rsb.Fields("cramount").Value * -1)
                                            Else
                                                gross = rsb.Fields("dramount").Value
                                            End If
                                            s = 0
                                            paid1 = Val(rsb.Fields("paid").Value)

                                            If (Val(rsb.Fields("cramount").Value) > 0) Then
                                                gross = ((rsb.Fields("cramount").Value - paid1) * -1)
                                            Else
                                                gross = (rsb.Fields("dramount").Value - paid1)
                                            End If

                                            s = s + gross
                                            outstandingage1 = outstandingage1 + gross
                                            du1 = du1 + gross
                                            wramount = wramount + gross
                                            du5 = du5 + gross
                                        End If
                                    End If
                                    rsb.MoveNext()
                                End While
                                postdate = postdate.AddDays(1)
                            End While

                            ' Adds this party's buckets to the HQ row totals. du1 to du5 have
                            ' already been added to the area totals entry by entry.
                            j = j + outstandingage1
                            K = K + outstandingage2
                            m = m + outstandingage3
                            n = n + outstandingage4
                            mn = mn + wramount
                        End If

                        rs6.MoveNext()
                    End While

                    ' rs8 and rsb are closed after each district. The other per-party recordsets
                    ' are closed after each area, and all of them are reopened for every party
                    ' anyway.
                    If Not IsNothing(rs8) Then
                        If rs8.State = ADODB.ObjectStateEnum.adStateOpen Then rs8.Close()
                        rs8 = Nothing
                    End If

                    If Not IsNothing(rsb) Then
                        If rsb.State = ADODB.ObjectStateEnum.adStateOpen Then rsb.Close()
                        rsb = Nothing
                    End If

                    ' This format always gives two decimals and at least one integer digit, and
                    ' negatives keep their sign. For example, 1234.5 becomes "1234.50".
                    .MSHFlexGrid1.set_TextMatrix(mr, 1, Format(j, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(mr, 2, Format(K, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(mr, 3, Format(m, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(mr, 4, Format(n, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(mr, 5, Format(mn, "########0.00"))


                    ' mr is the next free row. The grid is kept at least one row beyond it so
                    ' TextMatrix on row mr stays in range.
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    mr = mr + 1
                    ' Resets the HQ totals. The area totals du1 to du5 keep accumulating until the
                    ' area row is written.
                    j = 0
                    K = 0
                    m = 0
                    n = 0
                    mn = 0
                    rs5.MoveNext()
                End While
                If Not IsNothing(rsd) Then
                    If rsd.State = ADODB.ObjectStateEnum.adStateOpen Then rsd.Close()
                    rsd = Nothing
                End If

                If Not IsNothing(rs6) Then
                    If rs6.State = ADODB.ObjectStateEnum.adStateOpen Then rs6.Close()
                    rs6 = Nothing
                End If

                If Not IsNothing(rs5) Then
                    If rs5.State = ADODB.ObjectStateEnum.adStateOpen Then rs5.Close()
                    rs5 = Nothing
                End If

                If Not IsNothing(rsa) Then
                    If rsa.State = ADODB.ObjectStateEnum.adStateOpen Then rsa.Close()
                    rsa = Nothing
                End If

                If Not IsNothing(rs2) Then
                    If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                    rs2 = Nothing
                End If

                If Not IsNothing(rs3) Then
                    If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
                    rs3 = Nothing
                End If

                If Not IsNothing(rsh) Then
                    If rsh.State = ADODB.ObjectStateEnum.adStateOpen Then rsh.Close()
                    rsh = Nothing
                End If

                If Not IsNothing(rs7) Then
                    If rs7.State = ADODB.ObjectStateEnum.adStateOpen Then rs7.Close()
                    rs7 = Nothing
                End If

                ' Stepping mr here leaves one empty row between the last HQ row and the area
                ' total.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                mr = mr + 1

                ' cellbackcolor colours only the current cell, so row and col are set before each
                ' call.
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(mr, 0, "AREA TOTAL :")
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 1
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(mr, 1, Format(du1, "########0.00"))
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(mr, 2, Format(du2, "########0.00"))
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(mr, 3, Format(du3, "########0.00"))
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(mr, 4, Format(du4, "########0.00"))
                .MSHFlexGrid1.row = mr
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(mr, 5, Format(du5, "########0.00"))
                mr = mr + 1

                rs4.MoveNext()
                ' The area totals are cleared only after they are written, so each area row holds
                ' only its own HQs.
                du1 = 0
                du2 = 0
                du3 = 0
                du4 = 0
                du5 = 0
            End While

        End With
        ' Closes the progress window and logs the report title with at most 200 characters of the
        ' heading.
        pmsCloseProcess(eq)
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)

        If Not IsNothing(rs4) Then
            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then rs4.Close()
            rs4 = Nothing
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
            rs1 = Nothing
        End If
        p_cn.Close()

        rs1 = Nothing
        rsa = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs8 = Nothing
        rsb = Nothing
        rs7 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        rs6 = Nothing
        rsd = Nothing
        rsh = Nothing

        System.GC.Collect()
    End Sub

End Class
