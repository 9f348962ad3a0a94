Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with an age-wise outstanding listing for the parties in P_TPROD1,
    ''' one block per party in name order. Each block has the party details, the open opening
    ''' balances, the open documents dated cdt1 to cdt2, and then a total row. Debits show positive;
    ''' credits, credit notes and receipts show negative. C_TYPE = 1 also counts entries with no
    ''' cleardate and mop other than C. letterformat 0 shows the form and a progress window.
    ''' </summary>
    Public Sub AgeOutParty_g11032019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal C_TYPE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        '17032011-added narration and non-narration correctly
        On Error Resume Next

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim k As Double
        Dim av As Double
        Dim F1 As Double
        Dim F2 As Double
        Dim F3 As Double
        Dim F4 As Double
        Dim F5 As Double
        Dim TMPOPBALA As Double
        Dim TMPOPBALA1 As Double
        Dim sday As Double
        Dim edate As Double
        Dim eday As Double
        Dim totdramount As Double
        Dim totd1 As Double
        Dim E_AMT As Double
        Dim pcd As Double
        Dim adjamt As Double
        Dim jamt As Double
        Dim dtotal As Double
        Dim dadja As Double
        Dim dadjs As Double
        Dim E_date As Date
        Dim jdate As Date

        Dim J As Integer
        Dim RCNT As Integer
        Dim I As Integer
        Dim p As Integer
        Dim recno As Long
        Dim Ix As Integer
        Dim Ixc As Integer
        Dim mycode As Integer
        Dim tobedel As Integer
        Dim TEMP As String
        Dim partytext As String
        Dim mynarration As String
        Dim TXTCLN As String
        Dim star As String
        Dim salewrd As String
        Dim hd(15) As String
        Dim rst As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        TEMP = "SELECT * FROM [parameter]"
        rs2 = Nothing
        rs2 = New ADODB.Recordset
        rs2.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If rs2.RecordCount > 0 Then
            ' DBNull.ToString gives an empty string, so a null or blank word falls back to SALE.
            ' Both tests always run because And does not short-circuit.
            If rs2.Fields("salereportword").Value.ToString <> "" And Not IsDBNull(rs2.Fields("salereportword").Value) Then
                salewrd = rs2.Fields("salereportword").Value
            Else
                salewrd = "SALE"
            End If
        Else
            salewrd = "SALE"
        End If
        J = 0
        E_AMT = 0
        pcd = 0
        Dim rst1 As New ADODB.Recordset
        Dim rst1m As New ADODB.Recordset
        Dim rst2nar As New ADODB.Recordset
        Dim rst_mast As New ADODB.Recordset
        Dim rstopdr As New ADODB.Recordset
        Dim rst1n As New ADODB.Recordset
        Dim rst2non As New ADODB.Recordset
        Dim rst3 As New ADODB.Recordset
        Dim rstjourdr As New ADODB.Recordset
        Dim rstjournal As New ADODB.Recordset
        Dim rstmjour As New ADODB.Recordset
        Dim rstmoneyco As New ADODB.Recordset
        Dim rst4 As New ADODB.Recordset
        Dim rst2 As New ADODB.Recordset
        Dim rstmoney As New ADODB.Recordset
        ' Twelve columns, matching hd(1) to hd(12); hd(0) is not used.
        RCNT = 12
        With myform
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(RCNT)
        End With
        With myform
            .MSHFlexGrid1.fixedRows = 1
            ' A letterformat other than 0 hides the form and also skips the progress window below.
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
            .Text = "|| Party Age Wise Outstanding Analysis ||"     '02032013

            .Label3.Text = "Party Age Wise OutStanding Report From : " & Format(cdt1, "dd/MM/yy") + " To " & Format(cdt2, "dd/MM/yy") + " As On: " + Format(Now.Date, "dd/MM/yy")

            ' The three age limits come from the parameter row and drive both the headings and the
            ' bucket tests for the whole report.
            sday = rs2.Fields("outstandingage1").Value
            edate = rs2.Fields("outstandingage2").Value
            eday = rs2.Fields("outstandingage3").Value

            hd(1) = "PARTY INFO"
            hd(2) = "NO"
            hd(3) = "AMT"
            hd(4) = "DATE"
            hd(5) = "LR DATE"
            hd(6) = "DUE DATE"
            ' Str leaves a leading blank on positive numbers, hence the trims. Limits of 30, 60
            ' and 90 give the headings "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
            hd(7) = LTrim(RTrim(Str(sday))) & " DAYS"
            hd(8) = LTrim(RTrim(Str(sday + 1))) & "-" & LTrim(RTrim(Str(edate))) & " DAYS"
            hd(9) = LTrim(RTrim(Str(edate + 1))) & "-" & LTrim(RTrim(Str(eday))) & " DAYS"
            hd(10) = "> " & LTrim(RTrim(Str(eday))) & " DAYS"
            hd(11) = "TOTAL"
            hd(12) = "NARRATION"

            J = 0
            Do
                ' Column J takes hd(J + 1), so columns 0 to 11 line up with hd(1) to hd(12).
                .MSHFlexGrid1.set_TextMatrix(0, J, hd(J + 1))
                J = J + 1
            Loop While J <= 11

            .MSHFlexGrid1.set_ColWidth(0, 4000)          'PARTY INFO
            .MSHFlexGrid1.set_ColWidth(1, 1500)           'NO
            .MSHFlexGrid1.set_ColWidth(2, 1500)          'AMT
            .MSHFlexGrid1.set_ColWidth(3, 1100)          'DATE
            .MSHFlexGrid1.set_ColWidth(4, 1100)          'LR DATE
            .MSHFlexGrid1.set_ColWidth(5, 1100)          'DUE DATE
            .MSHFlexGrid1.set_ColWidth(6, 1500)          'AGE 1
            .MSHFlexGrid1.set_ColWidth(7, 1500)          'AGE 2
            .MSHFlexGrid1.set_ColWidth(8, 1500)          'AGE 3
            .MSHFlexGrid1.set_ColWidth(9, 1500)          'ABOVE AGE 3
            .MSHFlexGrid1.set_ColWidth(10, 1500)          'TOTAL
            .MSHFlexGrid1.set_ColWidth(11, 3000)         'NARRATION

            ' Alignment 1 is left-centre and 7 is right-centre. Amount and age columns are
            ' right-aligned; text and date columns are left-aligned.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 1)


            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        End With

        I = 2

        ' Party codes are rebuilt as a plain numeric list before going into the IN clause. If none
        ' parse, the sub ends here with only the headings in the grid.
        Dim partyCodes As String = AgeOutPartyCodeList(P_TPROD1)
        If partyCodes = "" Then GoTo AgeOutDone
        ' Parties come out in PNAME order. The LEFT JOIN keeps parties that have no matching
        ' district row.
        TEMP = "SELECT PARTY.*,DISTRICT.districtname FROM (PARTY LEFT JOIN district ON district.districtno=party.partydistrict) WHERE PARTY.PCODE IN (" & partyCodes & ") ORDER BY PNAME "

        rst2 = Nothing
        rst2 = New ADODB.Recordset
        rst2.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If rst2.RecordCount = 0 Then GoTo AgeOutDone

        J = 6
        TMPOPBALA = 0.0
        rst2.MoveFirst()
        Dim ohco As Long = rst2.RecordCount
        While Not rst2.EOF
            If J < 5 Then I = I + 5 - J : myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 5 - J
            J = 0
            ' Progress is shown only when the form is visible. The first party opens the progress
            ' window and keeps its handle in tobedel. From then on, pmsProcessStatus returning
            ' True ends the sub at once, leaving the rows written so far in the grid.
            If letterformat = 0 Then
                p = rst2.AbsolutePosition
                recno = p
                star = "OutStanding AgeWise Party From - " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(recno) = 1 Then
                    tobedel = pmsSetProcess("Please Wait !!! Preparing Report.....", star) '30112011
                Else
                    If pmsProcessStatus(tobedel, "") = True Then GoTo AgeOutDone
                End If
                TXTCLN = "Gathering Information....."
            End If
            mycode = rst2.Fields("PCODE").Value
            av = 0
            ' Only Distribution openings with paid < dramount are listed, so fully settled ones
            ' never reach the grid.
            TEMP = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(mycode)) & " order by date,no1"

            rstopdr = Nothing
            rstopdr = New ADODB.Recordset
            rstopdr.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
            TEMP = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(mycode)) & " order by date,no1"
            rst1n = Nothing
            rst1n = New ADODB.Recordset
            rst1n.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' Sales, credit notes and transfers are taken only while paid < gross. Their ORDER BY
            ' only decides the order within a single day, because the day loop below picks rows by
            ' date.
            TEMP = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(mycode)) & " order by [invdate],[autoinc]"
            rst4 = Nothing
            rst4 = New ADODB.Recordset
            rst4.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' val(creditno) sorts credit numbers numerically, so 9 comes before 10.
            TEMP = "select credit.* from credit where paid < gross and pcode = " & LTrim(Str(mycode)) & " order by [creditdate],val(creditno)"

            rst2non = Nothing
            rst2non = New ADODB.Recordset
            rst2non.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
            TEMP = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(mycode)) & " Order by [invdate],val(invno)"

            rst3 = Nothing
            rst3 = New ADODB.Recordset
            rst3.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
            TEMP = "select moneydetail.*, money.mop AS MOP2, money.cleardate FROM moneydetail LEFT JOIN [money] ON money.mno=moneydetail.mno where paid < cramount and pcode = " & LTrim(Str(mycode))
            ' With C_TYPE = 1, the UNION also brings in receipts whose money header has mop other
            ' than C and either no cleardate or an unadjusted balance. Such a receipt is therefore
            ' listed even when fully adjusted. UNION drops rows returned by both halves, so no
            ' receipt appears twice.
            If C_TYPE = 1 Then TEMP = TEMP & " UNION SELECT moneydetail.*, [money].mop AS MOP2, [money].cleardate  FROM moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno  WHERE [money].mop<>'C' AND ([money].cleardate is null or moneydetail.paid < moneydetail.cramount) and moneydetail.pcode = " & Trim(Str(mycode))

            rst1m = Nothing
            rst1m = New ADODB.Recordset
            ' The ORDER BY is appended after the optional UNION, so it sorts the combined result.
            ' The journal recordsets below follow the same pattern.
            rst1m.Open(TEMP & " order by moneydetail.[mdate],moneydetail.mno", cn, ADODB.CursorTypeEnum.adOpenStatic)

            TEMP = ""
            ' Journal detail is split by acctype. Dr lines here are shown positive; the Cr lines
            ' in rstjournal are shown negative.
            TEMP = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < dramount)and acctype='Dr' and pcode = " & LTrim(Str(mycode)) & " "
            If C_TYPE = 1 Then TEMP = TEMP & " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE mop<>'C' AND (cleardate is NULL OR paid < DRamount)and acctype='Dr' and pcode = " & LTrim(Str(mycode)) & ""

            rstjourdr = Nothing
            rstjourdr = New ADODB.Recordset
            rstjourdr.Open(TEMP & " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", cn, ADODB.CursorTypeEnum.adOpenStatic)

            TEMP = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < cramount)and acctype='Cr' and pcode = " & LTrim(Str(mycode)) & " "
            If C_TYPE = 1 Then TEMP = TEMP & " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE mop<>'C' AND (cleardate is NULL OR paid < CRamount)and acctype='Cr' and pcode = " & LTrim(Str(mycode))
            rstjournal = Nothing
            rstjournal = New ADODB.Recordset
            rstjournal.Open(TEMP & " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' MJOURNAL detail is split by which amount is still open rather than by acctype. Lines
            ' with paid < dramount come here and are shown positive; lines with paid < cramount go
            ' to rstmoneyco and are shown negative.
            TEMP = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < dramount) and pcode = " & LTrim(Str(mycode)) & " "
            If C_TYPE = 1 Then TEMP = TEMP & " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE mop<>'C' AND (cleardate is NULL OR paid < DRamount) and DRamount > 0 and pcode = " & LTrim(Str(mycode)) & " "

            rstmjour = Nothing
            rstmjour = New ADODB.Recordset
            rstmjour.Open(TEMP & "order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", cn, ADODB.CursorTypeEnum.adOpenStatic)

            TEMP = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < cramount) and pcode = " & LTrim(Str(mycode)) & " "
            If C_TYPE = 1 Then TEMP = TEMP & " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno WHERE mop<>'C' AND (cleardate is NULL OR paid < CRamount) and CRamount > 0 and pcode = " & LTrim(Str(mycode)) & " "
            rstmoneyco = Nothing
            rstmoneyco = New ADODB.Recordset
            rstmoneyco.Open(TEMP & " order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", cn, ADODB.CursorTypeEnum.adOpenStatic)

            E_date = cdt1
            TMPOPBALA1 = 0.0
            ' F3, F2, F5 and F4 total columns 6, 7, 8 and 9 of the current party, and totdramount
            ' totals column 10. All of them restart at zero for each party.
            F3 = 0.0
            F2 = 0.0
            F5 = 0.0
            F4 = 0.0
            totdramount = 0.0

            With myform
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                If .MSHFlexGrid1.Rows < I + 5 Then .MSHFlexGrid1.Rows = I + 5
                .MSHFlexGrid1.Row = I
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            End With
            partytext = ""
            partytext = "NAME: " + rst2.Fields("pname").Value
            partytext = partytext + ", " + rst2.Fields("city").Value
            With myform
                .MSHFlexGrid1.set_TextMatrix(I, 0, partytext)
                .MSHFlexGrid1.Row = I + 1
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(I + 1, 0, "HQtr: " + rst2.Fields("districtname").Value) '24012013
                .MSHFlexGrid1.Row = I + 2
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(I + 2, 0, "PH :" + rst2.Fields("phone1").Value + "," + rst2.Fields("phone2").Value) '24012013
                k = ReturnBalance(mycode, cdt1, constring)
                .MSHFlexGrid1.Row = I + 3
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(I + 3, 0, "OP BALA: " + Format(k, "########0.00"))
                k = 0
                k = ReturnBalance(mycode, cdt2.AddDays(1), constring)
                .MSHFlexGrid1.Row = I + 4
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(I + 4, 0, "CL BALA: " + Format(k, "########0.00"))
            End With

            ' MoveFirst is only called when rows exist. On an empty recordset EOF is already true
            ' and the loop is skipped. The later loops use the same guard.
            If rstopdr.RecordCount > 0 Then rstopdr.MoveFirst()
            Do While Not rstopdr.EOF
                If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                Ix = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A narration whose first non-blank character is @ swaps the two text columns. The
                ' text after the @ goes into NO, and the O-Dist. reference moves to NARRATION; Ix
                ' remembers the swap. For " @Bill 45", the NO cell shows "Bill 45".
                If Not (Mid$(LTrim(RTrim(rstopdr.Fields("narration").Value)), 1, 1) = "@") Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, "O-Dist.-" + LTrim(rstopdr.Fields("no1").Value))
                Else
                    Ix = 1
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, Mid$(LTrim(rstopdr.Fields("narration").Value), 2))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rstopdr.Fields("dramount").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(rstopdr.Fields("date").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(I, 5, Format(rstopdr.Fields("duedate").Value, "dd/MM/yy"))

                F1 = 0.0
                F1 = DateDiff(DateInterval.Day, rstopdr.Fields("date").Value, Date.Today)

                ' Age is counted in days from the document date to Date.Today, not to cdt2. Up to
                ' sday goes to column 6, up to edate to column 7, up to eday to column 8, and
                ' anything older to column 9. With limits 30, 60 and 90, an entry 45 days old
                ' lands in column 7 and one 91 days old in column 9. A future-dated entry has a
                ' negative age and lands in column 6. The same split repeats for each aged type
                ' below, and columns 7 and 8 can only be reached when sday <= edate <= eday.
                If F1 <= sday Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(rstopdr.Fields("dramount").Value - rstopdr.Fields("paid").Value, "########0.00"))
                    F3 = F3 + Val(rstopdr.Fields("dramount").Value) - Val(rstopdr.Fields("paid").Value)

                ElseIf F1 > sday And F1 <= edate Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 7, Format(rstopdr.Fields("dramount").Value - rstopdr.Fields("paid").Value, "########0.00"))
                    F2 = F2 + Val(rstopdr.Fields("dramount").Value) - Val(rstopdr.Fields("paid").Value)
                ElseIf F1 > edate And F1 <= eday Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 8, Format(rstopdr.Fields("dramount").Value - rstopdr.Fields("paid").Value, "########0.00"))

                    F5 = F5 + Val(rstopdr.Fields("dramount").Value) - Val(rstopdr.Fields("paid").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(I, 9, Format(rstopdr.Fields("dramount").Value - rstopdr.Fields("paid").Value, "########0.00"))

                    F4 = F4 + Val(rstopdr.Fields("dramount").Value) - Val(rstopdr.Fields("paid").Value)

                End If
                myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(rstopdr.Fields("dramount").Value - rstopdr.Fields("paid").Value, "########0.00"))
                ' Column 10 and totdramount take every row's signed outstanding, whichever age
                ' column it went to. Because of this, the party's column 10 total always equals F3
                ' + F2 + F5 + F4.
                totdramount = totdramount + Val(rstopdr.Fields("dramount").Value) - Val(rstopdr.Fields("paid").Value)

                If Ix = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 11, rstopdr.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(I, 11, "O-Dist.-" + LTrim(rstopdr.Fields("no1").Value))
                End If
                J = J + 1
                I = I + 1
                rstopdr.MoveNext()
            Loop
            ' Opening rows are finished once listed. The other per-party recordsets stay open for
            ' the whole day loop and are closed after it.
            If Not IsNothing(rstopdr) Then
                If rstopdr.State = 1 Then rstopdr.Close()
                rstopdr = Nothing
            End If
            If rst1n.RecordCount > 0 Then rst1n.MoveFirst()
            Do While Not rst1n.EOF
                If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                Ixc = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                ' Credit openings use the same @ rule, and a null narration keeps the O-Credit
                ' label. These rows are shown and totalled as (cramount - paid) * -1, so cramount
                ' 700 with paid 200 gives -500.
                If IsDBNull(rst1n.Fields("narration").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, "O-Credit-" + LTrim(rst1n.Fields("no1").Value))
                ElseIf Not (Mid$(LTrim(RTrim(rst1n.Fields("narration").Value)), 1, 1) = "@") Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, "O-Credit-" + LTrim(rst1n.Fields("no1").Value))
                Else
                    Ixc = 1
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, Mid$(LTrim(rst1n.Fields("narration").Value), 2))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rst1n.Fields("cramount").Value, "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(rst1n.Fields("date").Value, "dd/MM/yy"))
                If Not IsDBNull(rst1n.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(I, 5, Format(rst1n.Fields("duedate").Value, "dd/MM/yy"))

                F1 = 0.0
                F1 = DateDiff(DateInterval.Day, rst1n.Fields("date").Value, Date.Today)
                If F1 <= sday Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format((rst1n.Fields("cramount").Value - rst1n.Fields("paid").Value) * -1, "########0.00"))
                    F3 = F3 - (Val(rst1n.Fields("cramount").Value) - Val(rst1n.Fields("paid").Value))

                ElseIf F1 > sday And F1 <= edate Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 7, Format((rst1n.Fields("cramount").Value - rst1n.Fields("paid").Value) * -1, "########0.00"))
                    F2 = F2 - (Val(rst1n.Fields("cramount").Value) - Val(rst1n.Fields("paid").Value))
                ElseIf F1 > edate And F1 <= eday Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 8, Format((rst1n.Fields("cramount").Value - rst1n.Fields("paid").Value) * -1, "########0.00"))
                    F5 = F5 - (Val(rst1n.Fields("cramount").Value) - Val(rst1n.Fields("paid").Value))

                Else
                    myform.MSHFlexGrid1.set_TextMatrix(I, 9, Format((rst1n.Fields("cramount").Value - rst1n.Fields("paid").Value) * -1, "########0.00"))
                    F4 = F4 - (Val(rst1n.Fields("cramount").Value) - Val(rst1n.Fields("paid").Value))

                End If
                myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format((rst1n.Fields("cramount").Value - rst1n.Fields("paid").Value) * -1, "########0.00"))

                totdramount = totdramount - (Val(rst1n.Fields("cramount").Value) - Val(rst1n.Fields("paid").Value))        '04012011

                If Ixc = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst1n.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(I, 11, "O-Credit-" + LTrim(rst1n.Fields("no1").Value))
                End If
                J = J + 1
                I = I + 1
                rst1n.MoveNext()
            Loop

            ' Walks the range one day at a time, from cdt1 through cdt2 inclusive. Each pass
            ' rescans every recordset from the start and writes only the rows dated E_date. Within
            ' a party, rows therefore come out grouped by day, in the order sales, transfers,
            ' credit notes, receipts, journal Dr, journal Cr, MJOURNAL Dr, MJOURNAL Cr. A 31-day
            ' range over 200 open sales reads the sales recordset 6200 times. Documents dated
            ' outside the range are never listed, but the opening-balance rows above are listed
            ' whatever their date.
            Do While Not E_date > cdt2
                If rst4.RecordCount > 0 Then rst4.MoveFirst()
                Do While Not rst4.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    If rst4.Fields("invdate").Value = E_date Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(I, 1, salewrd & "-" & LTrim(rst4.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rst4.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(rst4.Fields("invdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rst4.Fields("lrdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(I, 4, Format(rst4.Fields("lrdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rst4.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(I, 5, Format(rst4.Fields("duedate").Value, "dd/MM/yy"))
                        ' With C_TYPE = 1, the sale's outstanding is further reduced by the
                        ' adjustvalue amounts made to this invoice number from this party's
                        ' receipts that have mop other than c and no cleardate. For gross 10000,
                        ' paid 4000 and such adjustments of 2500, the amount shown is 3500. A null
                        ' sum counts as 0. Transfers and credit notes get no such reduction.
                        If C_TYPE = 1 Then
                            TEMP = "SELECT sum(adjustvalue.amount)as amount FROM (adjustvalue LEFT JOIN [money] ON money.mno=adjustvalue.fromno) LEFT JOIN moneydetail ON money.mno=moneydetail.mno WHERE money.mop<>'c' and money.cleardate is null and moneydetail.pcode=" & Val(rst4.Fields("pcode").Value & "") & " and adjustvalue.tono='" & Replace(rst4.Fields("invno").Value & "", "'", "''") & "'"

                            rstmoney = Nothing
                            rstmoney = New ADODB.Recordset
                            rstmoney.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
                            If Not (IsDBNull(rstmoney.Fields("amount").Value)) Then
                                adjamt = rstmoney.Fields("amount").Value
                            Else
                                adjamt = 0
                            End If
                            If Not IsNothing(rstmoney) Then
                                If rstmoney.State = 1 Then rstmoney.Close()
                                rstmoney = Nothing
                            End If
                        Else
                            adjamt = 0
                        End If

                        F1 = 0.0
                        F1 = DateDiff(DateInterval.Day, rst4.Fields("invdate").Value, Date.Today)
                        If F1 <= sday Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt), "########0.00"))
                            F3 = F3 + Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt)
                        ElseIf F1 > sday And F1 <= edate Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 7, Format(Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt), "########0.00"))
                            F2 = F2 + Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt)
                        ElseIf F1 > edate And F1 <= eday Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 8, Format(Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt), "########0.00"))

                            F5 = F5 + Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, 9, Format(Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt), "########0.00"))

                            F4 = F4 + Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt), "########0.00"))
                        totdramount = totdramount + Val(rst4.Fields("gross").Value) - Val(rst4.Fields("paid").Value) - Val(adjamt)  '04012011
                        myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst4.Fields("remarks").Value)
                        J = J + 1
                        I = I + 1
                    End If
                    rst4.MoveNext()
                Loop
                If rst3.RecordCount > 0 Then rst3.MoveFirst()
                Do While Not rst3.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    If rst3.Fields("invdate").Value = E_date Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' The transfer prefix is read from rs2 each time a transfer row is
                        ' written. For that reason, rs2 stays open until all parties are done.
                        myform.MSHFlexGrid1.set_TextMatrix(I, 1, rs2.Fields("toutreportword").Value + "-" + LTrim(rst3.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rst3.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(rst3.Fields("invdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rst3.Fields("lrdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(I, 4, Format(rst3.Fields("lrdate").Value, "dd/MM/yy"))
                        If Not IsDBNull(rst3.Fields("duedate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(I, 5, Format(rst3.Fields("duedate").Value, "dd/MM/yy"))

                        F1 = 0.0
                        F1 = DateDiff(DateInterval.Day, rst3.Fields("invdate").Value, Date.Today)
                        If F1 <= sday Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value), "########0.00"))
                            F3 = F3 + Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value)
                        ElseIf F1 > sday And F1 <= edate Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 7, Format(Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value), "########0.00"))
                            F2 = F2 + Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value)
                        ElseIf F1 > edate And F1 <= eday Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 8, Format(Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value), "########0.00"))

                            F5 = F5 + Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, 9, Format(Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value), "########0.00"))

                            F4 = F4 + Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value), "########0.00"))
                        totdramount = totdramount + Val(rst3.Fields("gross").Value) - Val(rst3.Fields("paid").Value)  '04012011
                        myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst3.Fields("remarks").Value)
                        I = I + 1
                        J = J + 1

                    End If
                    rst3.MoveNext()
                Loop
                If rst2non.RecordCount > 0 Then rst2non.MoveFirst()
                Do While Not rst2non.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    If rst2non.Fields("creditdate").Value = E_date Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' Str gives positive credit numbers a leading blank, which the trims
                        ' remove.
                        myform.MSHFlexGrid1.set_TextMatrix(I, 1, "Credit-" + LTrim(RTrim(Str(rst2non.Fields("creditno").Value))))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rst2non.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(rst2non.Fields("creditdate").Value, "dd/MM/yy"))
                        F1 = 0.0
                        F1 = DateDiff(DateInterval.Day, rst2non.Fields("creditdate").Value, Date.Today)
                        If F1 <= sday Then

                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(((Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value)) * -1), "########0.00"))
                            F3 = F3 - (Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value))

                        ElseIf F1 > sday And F1 <= edate Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 7, Format(((Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value)) * -1), "########0.00"))
                            F2 = F2 - (Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value))
                        ElseIf F1 > edate And F1 <= eday Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 8, Format(((Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value)) * -1), "########0.00"))
                            F5 = F5 - (Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value))

                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, 9, Format(((Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value)) * -1), "########0.00"))
                            F4 = F4 - (Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value))

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(((Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value)) * -1), "########0.00"))
                        totdramount = totdramount - (Val(rst2non.Fields("gross").Value) - Val(rst2non.Fields("paid").Value))  '04012011
                        myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst2non.Fields("remarks").Value)
                        J = J + 1
                        I = I + 1
                    End If
                    rst2non.MoveNext()
                Loop
                If rst1m.RecordCount > 0 Then rst1m.MoveFirst()
                Do While Not rst1m.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    If rst1m.Fields("mdate").Value = E_date Then
                        If rst1m.Fields("pcode").Value = mycode Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, "Money-" + LTrim(rst1m.Fields("mno").Value))
                            myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(rst1m.Fields("cramount").Value, "########0.00"))

                            myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(E_date, "dd/MM/yy"))
                            ' Receipts are never aged: whatever their date, the amount goes to
                            ' column 6 and F3. With C_TYPE = 1, a receipt with no cleardate and
                            ' mop2 other than C shows its whole cramount; otherwise only cramount
                            ' less paid is shown. For cramount 5000 and paid 3000 that gives -5000
                            ' or -2000.
                            If IsDBNull(rst1m.Fields("cleardate").Value) And rst1m.Fields("mop2").Value.ToString <> "C" And C_TYPE = 1 Then
                                myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(Val(rst1m.Fields("cramount").Value) * -1, "########0.00"))
                                F3 = F3 + Val(rst1m.Fields("cramount").Value) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(Val(rst1m.Fields("cramount").Value) * -1, "########0.00"))
                                totdramount = totdramount - Val(rst1m.Fields("cramount").Value)  '04012011
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format((Val(rst1m.Fields("cramount").Value) - Val(rst1m.Fields("paid").Value)) * -1, "########0.00"))
                                F3 = F3 + (Val(rst1m.Fields("cramount").Value) - Val(rst1m.Fields("paid").Value)) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format((Val(rst1m.Fields("cramount").Value) - Val(rst1m.Fields("paid").Value)) * -1, "########0.00"))
                                totdramount = totdramount - (Val(rst1m.Fields("cramount").Value) - Val(rst1m.Fields("paid").Value))        '04012011
                            End If
                            ' The narration comes from the MONEY header row with the same mno.
                            ' Quotes in mno are doubled so the literal stays intact.
                            TEMP = "SELECT [MONEY].* FROM [MONEY] WHERE MNO ='" & Replace(rst1m.Fields("mno").Value & "", "'", "''") & "'"
                            rst = Nothing
                            rst = New ADODB.Recordset
                            rst.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)

                            myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst.Fields("narration").Value)
                            If Not IsNothing(rst) Then
                                If rst.State = 1 Then rst.Close()
                                rst = Nothing
                            End If

                            I = I + 1
                            J = J + 1
                        End If
                    End If
                    rst1m.MoveNext()
                Loop
                totd1 = 0.0
                Dim dadjnet As Double
                If rstjourdr.RecordCount > 0 Then rstjourdr.MoveFirst()
                Do While Not rstjourdr.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    jdate = rstjourdr.Fields("mdate").Value
                    If rstjourdr.Fields("mdate").Value = E_date Then
                        If rstjourdr.Fields("pcode").Value = mycode Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                            myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(E_date, "dd/MM/yy"))

                            mynarration = rstjourdr.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, "Journal-" + LTrim(rstjourdr.Fields("mno").Value))

                            dadjnet = Val(rstjourdr.Fields("paid").Value)
                            If Val(rstjourdr.Fields("dramount").Value) > 0 Then

                                ' With C_TYPE = 1, a debit journal line with no cleardate and mop
                                ' other than C shows its whole dramount; otherwise it shows
                                ' dramount less paid. For 8000 with 2000 paid that gives 8000 or
                                ' 6000.
                                If (IsDBNull(rstjourdr.Fields("cleardate").Value) And rstjourdr.Fields("mop").Value <> "C" And C_TYPE = 1) Then
                                    jamt = rstjourdr.Fields("dramount").Value
                                Else
                                    jamt = Val(rstjourdr.Fields("dramount").Value) - dadjnet
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(jamt, "########0.00"))

                            End If
                            dtotal = 0.0

                            dtotal = dadja + jamt
                            ' Like receipts, journal amounts always go to column 6 and F3,
                            ' whatever the document date.
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(jamt, "########0.00"))
                            F3 = F3 + (jamt - dadjs)
                            myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(jamt, "########0.00"))
                            totdramount = totdramount + (jamt - dadjs)

                            TEMP = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rstjourdr.Fields("mno").Value & "", "'", "''") & "'"
                            rst = Nothing
                            rst = New ADODB.Recordset
                            rst.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
                            If rst.RecordCount > 0 Then

                                myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst.Fields("narration").Value)

                            End If
                            If Not IsNothing(rst) Then
                                If rst.State = 1 Then rst.Close()
                                rst = Nothing
                            End If
                            I = I + 1
                            J = J + 1
                        End If
                    End If
                    rstjourdr.MoveNext()
                Loop
                totd1 = 0.0
                If rstjournal.RecordCount > 0 Then rstjournal.MoveFirst()
                Do While Not rstjournal.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    jdate = rstjournal.Fields("mdate").Value
                    If rstjournal.Fields("mdate").Value = E_date Then
                        If rstjournal.Fields("pcode").Value = mycode Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(E_date, "dd/MM/yy"))
                            mynarration = rstjournal.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, "Journal-" + LTrim(rstjournal.Fields("mno").Value))
                            dadjnet = Val(rstjournal.Fields("paid").Value)
                            If Val(rstjournal.Fields("cramount").Value) > 0 Then
                                ' Credit journal lines follow the same rule and are negated. For
                                ' cramount 1500 and paid 500 that gives -1500 or -1000.
                                If (IsDBNull(rstjournal.Fields("cleardate").Value) And rstjournal.Fields("mop").Value <> "C" And C_TYPE = 1) Then
                                    jamt = rstjournal.Fields("cramount").Value * (-1)
                                Else
                                    jamt = (rstjournal.Fields("cramount").Value - dadjnet) * -1
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(jamt, "########0.00"))
                            End If
                            dtotal = 0.0

                            dtotal = dadja + jamt
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(jamt, "########0.00"))
                            F3 = F3 + (jamt - dadjs)
                            myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(jamt, "########0.00"))
                            totdramount = totdramount + (jamt - dadjs)
                            TEMP = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rstjournal.Fields("mno").Value & "", "'", "''") & "'"
                            rst = Nothing
                            rst = New ADODB.Recordset
                            rst.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
                            If rst.RecordCount > 0 Then

                                myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst.Fields("narration").Value)
                            End If
                            If Not IsNothing(rst) Then
                                If rst.State = 1 Then rst.Close()
                                rst = Nothing
                            End If
                            J = J + 1
                            I = I + 1
                        End If
                    End If
                    rstjournal.MoveNext()
                Loop
                totd1 = 0.0
                If rstmjour.RecordCount > 0 Then rstmjour.MoveFirst()
                Do While Not rstmjour.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    jdate = rstmjour.Fields("mdate").Value
                    If rstmjour.Fields("mdate").Value = E_date Then
                        If rstmjour.Fields("pcode").Value = mycode Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(E_date, "dd/MM/yy"))
                            mynarration = rstmjour.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, LTrim(rstmjour.Fields("mno").Value))

                            ' For MJOURNAL rows with no cleardate, mop other than C and C_TYPE =
                            ' 1, paid is ignored. The NO column shows the bare mno with no prefix.
                            If (IsDBNull(rstmjour.Fields("cleardate").Value) And rstmjour.Fields("mop").Value <> "C" And C_TYPE = 1) Then
                                dadjnet = 0
                            Else
                                dadjnet = Val(rstmjour.Fields("paid").Value)
                            End If

                            If Val(rstmjour.Fields("dramount").Value) > 0 Then
                                jamt = rstmjour.Fields("dramount").Value - dadjnet
                                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(jamt, "########0.00"))
                            End If
                            dtotal = 0.0

                            dtotal = dadja + jamt
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(jamt, "########0.00"))
                            F3 = F3 + (jamt - dadjs)
                            myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(jamt, "########0.00"))
                            totdramount = totdramount + (jamt - dadjs)
                            TEMP = "select mjournal.* from mjournal where mno ='" + Replace(LTrim(rstmjour.Fields("mno").Value), "'", "''") + "'"
                            rst1 = Nothing
                            rst1 = New ADODB.Recordset
                            rst1.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
                            If rst1.RecordCount > 0 Then

                                myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst1.Fields("narration").Value)
                            End If
                            I = I + 1
                            J = J + 1
                            If Not IsNothing(rst1) Then
                                If rst1.State = 1 Then rst1.Close()
                                rst1 = Nothing
                            End If
                        End If
                    End If
                    rstmjour.MoveNext()
                Loop
                totd1 = 0.0
                If rstmoneyco.RecordCount > 0 Then rstmoneyco.MoveFirst()
                Do While Not rstmoneyco.EOF
                    If pmsProcessStatus(tobedel, star) = True Then GoTo AgeOutDone
                    jdate = rstmoneyco.Fields("mdate").Value
                    If rstmoneyco.Fields("mdate").Value = E_date Then
                        If rstmoneyco.Fields("pcode").Value = mycode Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(E_date, "dd/MM/yy"))
                            mynarration = rstmoneyco.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, LTrim(rstmoneyco.Fields("mno").Value))

                            If (IsDBNull(rstmoneyco.Fields("cleardate").Value) And rstmoneyco.Fields("mop").Value <> "C" And C_TYPE = 1) Then
                                dadjnet = 0
                            Else
                                dadjnet = Val(rstmoneyco.Fields("paid").Value)
                            End If

                            ' Credit-side MJOURNAL amounts are negated. For cramount 1200 and paid
                            ' 200 on a cleared entry, the result is -1000.
                            If Val(rstmoneyco.Fields("cramount").Value) > 0 Then
                                jamt = (rstmoneyco.Fields("cramount").Value - dadjnet) * -1

                                myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(jamt, "########0.00"))
                            End If
                            dtotal = 0.0

                            dtotal = dadja + jamt
                            myform.MSHFlexGrid1.set_TextMatrix(I, 6, Format(jamt, "########0.00"))
                            F3 = F3 + (jamt - dadjs)
                            myform.MSHFlexGrid1.set_TextMatrix(I, 10, Format(jamt, "########0.00"))
                            totdramount = totdramount + (jamt - dadjs)
                            TEMP = "select mjournal.* from mjournal where mno ='" + Replace(LTrim(rstmoneyco.Fields("mno").Value), "'", "''") + "'"
                            rst1 = Nothing
                            rst1 = New ADODB.Recordset
                            rst1.Open(TEMP, cn, ADODB.CursorTypeEnum.adOpenStatic)
                            If rst1.RecordCount > 0 Then

                                myform.MSHFlexGrid1.set_TextMatrix(I, 11, rst1.Fields("narration").Value)
                            End If
                            If Not IsNothing(rst1) Then
                                If rst1.State = 1 Then rst1.Close()
                                rst1 = Nothing
                            End If
                            I = I + 1
                            J = J + 1
                        End If
                    End If
                    rstmoneyco.MoveNext()
                Loop

                E_date = E_date.AddDays(1)

            Loop

            If Not IsNothing(rst4) Then
                If rst4.State = 1 Then rst4.Close()
                rst4 = Nothing
            End If
            If Not IsNothing(rst3) Then
                If rst3.State = 1 Then rst3.Close()
                rst3 = Nothing
            End If
            If Not IsNothing(rst2non) Then
                If rst2non.State = 1 Then rst2non.Close()
                rst2non = Nothing
            End If
            If Not IsNothing(rst1m) Then
                If rst1m.State = 1 Then rst1m.Close()
                rst1m = Nothing
            End If
            If Not IsNothing(rstjourdr) Then
                If rstjourdr.State = 1 Then rstjourdr.Close()
                rstjourdr = Nothing
            End If
            If Not IsNothing(rstjournal) Then
                If rstjournal.State = 1 Then rstjournal.Close()
                rstjournal = Nothing
            End If
            If Not IsNothing(rstmjour) Then
                If rstmjour.State = 1 Then rstmjour.Close()
                rstmjour = Nothing
            End If
            If Not IsNothing(rstmoneyco) Then
                If rstmoneyco.State = 1 Then rstmoneyco.Close()
                rstmoneyco = Nothing
            End If
            With myform
                .MSHFlexGrid1.row = I
                .MSHFlexGrid1.col = 1
                .MSHFlexGrid1.cellfontbold = True

                .MSHFlexGrid1.set_TextMatrix(I, 1, "TOTAL : ")
                .MSHFlexGrid1.row = I
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.cellfontbold = True

                .MSHFlexGrid1.set_TextMatrix(I, 6, Format(F3, "########0.00"))
                .MSHFlexGrid1.row = I
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.cellfontbold = True

                .MSHFlexGrid1.set_TextMatrix(I, 7, Format(F2, "########0.00"))
                .MSHFlexGrid1.row = I
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.cellfontbold = True

                .MSHFlexGrid1.set_TextMatrix(I, 8, Format(F5, "########0.00"))
                .MSHFlexGrid1.row = I
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.cellfontbold = True

                .MSHFlexGrid1.set_TextMatrix(I, 9, Format(F4, "########0.00"))

                .MSHFlexGrid1.Row = I
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(I, 10, Format(totdramount, "########0.00"))
                I = I + 1
            End With
            rst2.MoveNext()
        End While
        If Not IsNothing(rs2) Then
            If rs2.State = 1 Then rs2.Close()
            rs2 = Nothing
        End If
        If Not IsNothing(rst2) Then
            If rst2.State = 1 Then rst2.Close()
            rst2 = Nothing
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows - Math.Min(4, J)
        I = I - 4
        pmsCloseProcess(tobedel)
AgeOutDone:
        cn.Close()
        rst1 = Nothing
        rst1m = Nothing
        rst2nar = Nothing
        rst_mast = Nothing
        rstopdr = Nothing
        rst1n = Nothing
        rst2non = Nothing
        rst3 = Nothing
        rstjourdr = Nothing
        rstjournal = Nothing
        rstmjour = Nothing
        rstmoneyco = Nothing
        rst4 = Nothing
        rst2 = Nothing
        rstmoney = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Turns the party selection into a comma-separated list of integers. Each item is trimmed of
    ''' blanks and single quotes and kept only if it parses as a Long. Anything else, including
    ''' values beyond the Long range, is dropped, so "'12', 7,abc" becomes "12,7". A Nothing
    ''' selection converts to an empty string and yields "". Duplicates are kept, and the IN clause
    ''' ignores them.
    ''' </summary>
    Private Function AgeOutPartyCodeList(ByVal codes As Object) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        Dim code As Long
        For Each item As String In Convert.ToString(codes).Split(","c)
            ' Trimming blanks, then quotes, then blanks again lets "' 12 '" through as 12.
            ' NumberStyles.Integer also accepts a leading sign.
            If Long.TryParse(item.Trim().Trim("'"c).Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, code) Then
                parts.Add(code.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", parts.ToArray())
    End Function
End Class
