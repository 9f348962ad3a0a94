Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class ReportEssNet
    Public Sub AgeOutAreaSummaryAllHead_backup(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, ByVal rPtype As Integer, ByVal Hqtr As String, ByVal SrName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim os As clsPmsErrorLog = New clsPmsErrorLog
        Dim con As ADODB.Connection = New ADODB.ConnectionClass
        con.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        '-----------------------declaration-----------------------
        Dim ftot As Double
        Dim gtot As Double
        Dim mType As String
        Dim sb(7) As String
        Dim rt(7) As Double, l2 As Double, l3 As Double, megtot As Double, ActualBalRS12 As Double, megbaltot As Double, mcalbal As Double
        Dim fistage1 As String, fistage2 As String, fistage3 As String
        Dim ftot1 As Double, ftot2 As Double, ftot3 As Double
        Dim gtot1 As Double, gtot2 As Double, gtot3 As Double
        Dim megtot1 As Double, megtot2 As Double, megtot3 As Double
        Dim megbaltot1 As Double, megbaltot2 As Double, megbaltot3 As Double
        Dim Amt As Double
        Dim rptPath As String
        Dim msg1 As String, msgK As String
        Dim ProcId As Integer
        Dim gg As Integer

        Dim fproductname As Integer
        Dim btday As Long, tdate2 As Date
        Dim rstemp As New ADODB.Recordset, rstemp6 As New ADODB.Recordset, rstemp1 As New ADODB.Recordset, rstemp5 As New ADODB.Recordset, rstemp2 As New ADODB.Recordset, rstemp3 As New ADODB.Recordset, rstemp9 As New ADODB.Recordset, rsta As New ADODB.Recordset, rsd As New ADODB.Recordset, rsp As New ADODB.Recordset, rstemp4 As New ADODB.Recordset, rstemp10 As New ADODB.Recordset
        rstemp = Nothing
        rstemp = New ADODB.Recordset
        rstemp.Open("select * from parameter", con, 3)
        ftot = 0
        gtot = 0
        l2 = 0
        With myform
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(6)
            .mshflexgrid1.fixedrows = 1
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            .Text = "|| OutstandingAge Wise, All HQtr ||"
            .Label3.Text = "OutStandingAge Wise All HQtr" & rptPath & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On: " & Format(Date.Today, "dd/MM/yy")

            fistage1 = rstemp.Fields("outstandingage1").Value
            fistage2 = rstemp.Fields("outstandingage2").Value
            fistage3 = rstemp.Fields("outstandingage3").Value

            sb(1) = "HQtr"
            sb(2) = LTrim(RTrim(Str(fistage1))) & " DAYS"
            sb(3) = LTrim(RTrim(Str(fistage1))) & "-" & LTrim(RTrim(Str(fistage2))) & " DAYS"
            sb(4) = LTrim(RTrim(Str(fistage2))) & "-" & LTrim(RTrim(Str(fistage3))) & " DAYS"
            sb(5) = "> " & LTrim(RTrim(Str(fistage3))) & " DAYS"
            sb(6) = "TOTAL"

            For gg = 0 To 5
                .MSHFlexGrid1.set_TextMatrix(0, gg, sb(gg + 1))
            Next gg

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 7)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

            .MSHFlexGrid1.set_ColWidth(0, 2500)
            .MSHFlexGrid1.set_ColWidth(1, 1400)
            .MSHFlexGrid1.set_ColWidth(2, 1400)
            .MSHFlexGrid1.set_ColWidth(3, 1400)
            .MSHFlexGrid1.set_ColWidth(4, 1400)
            .MSHFlexGrid1.set_ColWidth(5, 1400)
            .Show()

            Dim rownum As Integer
            Dim ageamt1 As Double, ageamt2 As Double, ageamt3 As Double, ageamt4 As Double, ageamt5 As Double
            Dim territory As Double, district As String, pcode As Integer, p_Type As Double
            Dim FinAmt1 As Double, FinAmt5 As Double, FinAmt4 As Double, FinAmt3 As Double, FinAmt2 As Double
            Dim frtot6 As Double
            Dim frsarea1 As Long
            Dim brsarea1 As Long

            rownum = 1
            ageamt2 = 0
            ageamt3 = 0
            ageamt4 = 0
            ageamt5 = 0
            ageamt1 = 0
            megtot = 0
            megtot1 = 0
            megtot2 = 0
            megtot3 = 0
            megbaltot = 0
            Dim psname As String = "select area.* from area order by areaname"
            rsta = Nothing
            rsta = New ADODB.Recordset
            rsta.Open(psname, con, 3)
            If rsta.RecordCount > 0 Then rsta.MoveFirst()

            frsarea1 = rsta.RecordCount
            Do While rsta.EOF = False
                If letterformat = 0 Then
                    fproductname = rsta.AbsolutePosition
                    brsarea1 = fproductname
                    msg1 = "OutStandingAge Wise, ALL HQtr From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If (Val(brsarea1) = 1) Then
                        ProcId = pmsSetProcess("Please Wait !!! Preparing Report.....", msg1)
                    Else
                        If pmsProcessStatus(ProcId, "") Then
                            If Not IsNothing(rsta) AndAlso rsta.State = 1 Then rsta.Close()
                            If Not IsNothing(rstemp) AndAlso rstemp.State = 1 Then rstemp.Close()
                            con.Close()
                            Exit Sub
                        End If
                    End If
                    msgK = "Gathering Information....."
                End If

                territory = 0
                territory = rsta.Fields("areano").Value
                If (Hqtr = "") Then
                    psname = "select district.* from district where areano=" + LTrim(RTrim(Str(territory))) + " order by districtname"
                Else
                    psname = "select district.* from district where districtno in(" & Hqtr & ") order by districtname"
                End If
                rsd = Nothing
                rsd = New ADODB.Recordset
                rsd.Open(psname, con, 3)
                If rsd.RecordCount > 0 Then rsd.MoveFirst()
                Do While rsd.EOF = False
                    If (Hqtr = "") Then
                        district = rsd.Fields("districtno").Value
                        psname = "select party.* from party  where partydistrict=" & LTrim(RTrim(Str(district))) & " order by pname,city"
                    Else
                        psname = "select party.* from party  where partydistrict in(" & Hqtr & ") order by pname,city"
                    End If
                    .MSHFlexGrid1.set_TextMatrix(rownum, 0, "HQtr :" + rsd.Fields("districtname").Value)

                    rsp = Nothing
                    rsp = New ADODB.Recordset
                    rsp.Open(psname, con, 3)
                    If rsp.RecordCount > 0 Then rsp.MoveFirst()
                    Do While rsp.EOF = False
                        frtot6 = 0
                        pcode = rsp.Fields("pcode").Value

                        '-----------------------------dramount-----------------------------

                        psname = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " + LTrim(Str(pcode)) + " order by [no1]"
                        If Not IsNothing(rstemp1) AndAlso rstemp1.State = 1 Then rstemp1.Close()
                        rstemp1 = Nothing
                        rstemp1 = New ADODB.Recordset
                        rstemp1.Open(psname, con, 3)
                        If rstemp1.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp1.MoveFirst()
                        End If

                        psname = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " + LTrim(Str(pcode)) + " order by date,no1"
                        If Not IsNothing(rstemp9) AndAlso rstemp9.State = 1 Then rstemp9.Close()
                        rstemp9 = Nothing
                        rstemp9 = New ADODB.Recordset
                        rstemp9.Open(psname, con, 3)
                        If rstemp9.RecordCount > 0 Then rstemp9.MoveFirst()

                        If rPtype = 1 Then
                            If SrName = "" Then
                                psname = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(pcode)) + " order by [invdate],autoinc"
                            Else
                                psname = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(pcode)) + " and SeriesName in (" & SrName & ") order by [invdate],autoinc"
                            End If
                        ElseIf rPtype = 3 Then
                            If SrName = "" Then
                                psname = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(pcode)) + " order by [invdate],autoinc"
                            Else
                                psname = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(pcode)) + " and SeriesName in (" & SrName & ") order by [invdate],autoinc"
                            End If
                        ElseIf rPtype = 2 Then
                            ' Transfer out alone ages no sale.
                            psname = "select sale.* from sale where 1 = 0"
                        End If
                        If Not IsNothing(rstemp4) AndAlso rstemp4.State = 1 Then rstemp4.Close()
                        rstemp4 = Nothing
                        rstemp4 = New ADODB.Recordset
                        rstemp4.Open(psname, con, 3)
                        If rstemp4.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp4.MoveFirst()
                        End If

                        psname = "select credit.* from credit where paid <> gross and pcode = " + LTrim(Str(pcode)) + " order by [creditdate],val(creditno)"
                        If Not IsNothing(rstemp10) AndAlso rstemp10.State = 1 Then rstemp10.Close()
                        rstemp10 = Nothing
                        rstemp10 = New ADODB.Recordset
                        rstemp10.Open(psname, con, 3)
                        If rstemp10.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp10.MoveFirst()
                        End If

                        If rPtype = 1 Then
                            psname = "select transferout.* from transferout where paid < gross and pcode = " + LTrim(Str(pcode)) + " Order by [invdate],val(invno)"
                        Else
                            psname = "select transferout.* from transferout where paid < gross and pcode = " + LTrim(Str(pcode)) + " Order by [invdate],val(invno)"
                        End If
                        If Not IsNothing(rstemp5) AndAlso rstemp5.State = 1 Then rstemp5.Close()
                        rstemp5 = Nothing
                        rstemp5 = New ADODB.Recordset
                        rstemp5.Open(psname, con, 3)
                        If rstemp5.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp5.MoveFirst()
                        End If

                        psname = "select moneydetail.* from moneydetail where paid < cramount and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                        If Not IsNothing(rstemp6) AndAlso rstemp6.State = 1 Then rstemp6.Close()
                        rstemp6 = Nothing
                        rstemp6 = New ADODB.Recordset
                        rstemp6.Open(psname, con, 3)
                        If rstemp6.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp6.MoveFirst()
                        End If

                        psname = "select journaldetail.* from journaldetail where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                        If Not IsNothing(rstemp2) AndAlso rstemp2.State = 1 Then rstemp2.Close()
                        rstemp2 = Nothing
                        rstemp2 = New ADODB.Recordset
                        rstemp2.Open(psname, con, 3)
                        If rstemp2.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp2.MoveFirst()
                        End If

                        psname = "select mjournaldetail.* from mjournaldetail where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                        If Not IsNothing(rstemp3) AndAlso rstemp3.State = 1 Then rstemp3.Close()
                        rstemp3 = Nothing
                        rstemp3 = New ADODB.Recordset
                        rstemp3.Open(psname, con, 3)
                        If rstemp3.RecordCount > 0 Then
                            frtot6 = frtot6 + 1
                            rstemp3.MoveFirst()
                        End If

                        If frtot6 > 0 Then
                            If rstemp4.RecordCount > 0 Then
                                rstemp4.MoveFirst()
                            End If
                            If rstemp6.RecordCount > 0 Then
                                rstemp6.MoveFirst()
                            End If

                            Dim tdate As Date
                            tdate = cdt1

                            FinAmt1 = 0 : FinAmt2 = 0 : FinAmt3 = 0 : FinAmt4 = 0 : FinAmt5 = 0 : ActualBalRS12 = 0
                            Dim INVPAR As String = ""

                            INVPAR = rsp.Fields("pname").Value
                            If Len(LTrim(RTrim(rsp.Fields("city").Value))) > 0 Then
                                INVPAR = INVPAR + ", " + rsp.Fields("city").Value
                            End If
                            .MSHFlexGrid1.set_TextMatrix(rownum, 0, INVPAR)

                            .MSHFlexGrid1.set_TextMatrix(rownum, 0, rsd.Fields("districtname").Value)

                            If rstemp1.RecordCount > 0 Then rstemp1.MoveFirst()
                            Do While rstemp1.EOF = False

                                Dim days1 As Double
                                days1 = 0
                                days1 = DateDiff(DateInterval.Day, rstemp1.Fields("date").Value, Date.Today)

                                If days1 <= CDbl(fistage1) Then
                                    FinAmt2 = FinAmt2 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                    ageamt2 = ageamt2 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                ElseIf days1 > CDbl(fistage1) And days1 <= CDbl(fistage2) Then
                                    FinAmt3 = FinAmt3 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                    ageamt3 = ageamt3 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                ElseIf days1 > CDbl(fistage2) And days1 <= CDbl(fistage3) Then
                                    FinAmt4 = FinAmt4 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                    ageamt4 = ageamt4 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                Else
                                    FinAmt5 = FinAmt5 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                    ageamt5 = ageamt5 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                End If
                                ActualBalRS12 = ActualBalRS12 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                ageamt1 = ageamt1 + (rstemp1.Fields("dramount").Value - rstemp1.Fields("paid").Value)
                                rstemp1.MoveNext()
                            Loop

                            If rstemp9.RecordCount > 0 Then rstemp9.MoveFirst()
                            Do While rstemp9.EOF = False

                                Dim days1 As Double
                                days1 = 0
                                days1 = DateDiff(DateInterval.Day, rstemp9.Fields("date").Value, Date.Today)
                                If days1 <= CDbl(fistage1) Then
                                    FinAmt2 = FinAmt2 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                    ageamt2 = ageamt2 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                ElseIf days1 > CDbl(fistage1) And days1 <= CDbl(fistage2) Then
                                    FinAmt3 = FinAmt3 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                    ageamt3 = ageamt3 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                ElseIf days1 > CDbl(fistage2) And days1 <= CDbl(fistage3) Then
                                    FinAmt4 = FinAmt4 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                    ageamt4 = ageamt4 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                Else
                                    FinAmt5 = FinAmt5 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                    ageamt5 = ageamt5 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                End If
                                ActualBalRS12 = ActualBalRS12 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                ageamt1 = ageamt1 - (rstemp9.Fields("cramount").Value - rstemp9.Fields("paid").Value)
                                rstemp9.MoveNext()
                            Loop
                            Do While tdate <= cdt2
                                If rstemp4.RecordCount > 0 Then rstemp4.MoveFirst()
                                Do While rstemp4.EOF = False
                                    If rstemp4.Fields("invdate").Value = tdate Then
                                        Dim days1 As Double
                                        days1 = 0
                                        days1 = DateDiff(DateInterval.Day, rstemp4.Fields("invdate").Value, Date.Today)

                                        If days1 <= CDbl(fistage1) Then
                                            FinAmt2 = FinAmt2 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                            ageamt2 = ageamt2 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                        ElseIf days1 > CDbl(fistage1) And days1 <= CDbl(fistage2) Then
                                            FinAmt3 = FinAmt3 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                            ageamt3 = ageamt3 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                        ElseIf days1 > CDbl(fistage2) And days1 <= CDbl(fistage3) Then
                                            FinAmt4 = FinAmt4 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                            ageamt4 = ageamt4 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                        Else
                                            FinAmt5 = FinAmt5 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                            ageamt5 = ageamt5 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                        End If
                                        ActualBalRS12 = ActualBalRS12 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                        ageamt1 = ageamt1 + rstemp4.Fields("gross").Value - rstemp4.Fields("paid").Value
                                    End If
                                    rstemp4.MoveNext()
                                Loop

                                If rstemp5.RecordCount > 0 Then rstemp5.MoveFirst()
                                Do While rstemp5.EOF = False
                                    If rstemp5.Fields("invdate").Value = tdate Then
                                        Dim days1 As Double
                                        days1 = 0
                                        days1 = DateDiff(DateInterval.Day, rstemp5.Fields("invdate").Value, Date.Today)
                                        If days1 <= CDbl(fistage1) Then
                                            FinAmt2 = FinAmt2 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                            ageamt2 = ageamt2 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                        ElseIf days1 > CDbl(fistage1) And days1 <= CDbl(fistage2) Then
                                            FinAmt3 = FinAmt3 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                            ageamt3 = ageamt3 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                        ElseIf days1 > CDbl(fistage2) And days1 <= CDbl(fistage3) Then
                                            FinAmt4 = FinAmt4 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                            ageamt4 = ageamt4 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                        Else
                                            FinAmt5 = FinAmt5 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                            ageamt5 = ageamt5 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                        End If
                                        ActualBalRS12 = ActualBalRS12 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                        ageamt1 = ageamt1 + rstemp5.Fields("gross").Value - rstemp5.Fields("paid").Value
                                    End If
                                    rstemp5.MoveNext()
                                Loop

                                If rstemp10.RecordCount > 0 Then rstemp10.MoveFirst()
                                Do While rstemp10.EOF = False
                                    If rstemp10.Fields("creditdate").Value = tdate Then
                                        FinAmt2 = FinAmt2 - (rstemp10.Fields("gross").Value - rstemp10.Fields("paid").Value)
                                        ageamt2 = ageamt2 - (rstemp10.Fields("gross").Value - rstemp10.Fields("paid").Value)
                                        ActualBalRS12 = ActualBalRS12 - (rstemp10.Fields("gross").Value - rstemp10.Fields("paid").Value)
                                        ageamt1 = ageamt1 - (rstemp10.Fields("gross").Value - rstemp10.Fields("paid").Value)
                                    End If
                                    rstemp10.MoveNext()
                                Loop

                                If rstemp6.RecordCount > 0 Then rstemp6.MoveFirst()
                                Do While rstemp6.EOF = False
                                    If rstemp6.Fields("mdate").Value = tdate Then
                                        If rstemp6.Fields("pcode").Value = pcode Then
                                            FinAmt2 = FinAmt2 - (rstemp6.Fields("cramount").Value - rstemp6.Fields("paid").Value)
                                            ageamt2 = ageamt2 - (rstemp6.Fields("cramount").Value - rstemp6.Fields("paid").Value)
                                            ActualBalRS12 = ActualBalRS12 - (rstemp6.Fields("cramount").Value - rstemp6.Fields("paid").Value)
                                            ageamt1 = ageamt1 - (rstemp6.Fields("cramount").Value - rstemp6.Fields("paid").Value)
                                        End If
                                    End If
                                    rstemp6.MoveNext()
                                Loop

                                Dim ActualBalRS1 As Double
                                ActualBalRS1 = 0
                                If rstemp2.RecordCount > 0 Then rstemp2.MoveFirst()
                                Do While rstemp2.EOF = False
                                    Dim decdt As Date
                                    decdt = rstemp2.Fields("mdate").Value
                                    If rstemp2.Fields("mdate").Value = tdate Then
                                        If rstemp2.Fields("pcode").Value = pcode Then
                                            Dim facrmk As String
                                            facrmk = rstemp2.Fields("mno").Value
                                            If Val(rstemp2.Fields("cramount").Value) > 0 Then
                                                Amt = rstemp2.Fields("cramount").Value * -1
                                            Else
                                                Amt = rstemp2.Fields("dramount").Value
                                            End If
                                            Dim bdrtot As Double = 0
                                            Dim wadv As Double = Val(rstemp2.Fields("paid").Value)
                                            If Val(rstemp2.Fields("cramount").Value) > 0 Then
                                                Amt = (rstemp2.Fields("cramount").Value - wadv) * -1
                                            Else
                                                Amt = rstemp2.Fields("dramount").Value - wadv
                                            End If
                                            bdrtot = bdrtot + Amt
                                            FinAmt2 = FinAmt2 + Amt
                                            ageamt2 = ageamt2 + Amt
                                            ActualBalRS12 = ActualBalRS12 + Amt
                                            ageamt1 = ageamt1 + Amt
                                        End If
                                    End If
                                    rstemp2.MoveNext()
                                Loop

                                ActualBalRS1 = 0
                                If rstemp3.RecordCount > 0 Then rstemp3.MoveFirst()
                                Do While rstemp3.EOF = False
                                    Dim decdt As Date
                                    decdt = rstemp3.Fields("mdate").Value
                                    If rstemp3.Fields("mdate").Value = tdate Then
                                        If rstemp3.Fields("pcode").Value = pcode Then
                                            Dim facrmk As String
                                            facrmk = rstemp3.Fields("mno").Value

                                            If Val(rstemp3.Fields("cramount").Value) > 0 Then
                                                Amt = rstemp3.Fields("cramount").Value * -1
                                            Else
                                                Amt = rstemp3.Fields("dramount").Value
                                            End If

                                            Dim bdrtot As Double = 0
                                            Dim wadv As Double = Val(rstemp3.Fields("paid").Value)
                                            If Val(rstemp3.Fields("cramount").Value) > 0 Then
                                                Amt = (rstemp3.Fields("cramount").Value - wadv) * -1
                                            Else
                                                Amt = rstemp3.Fields("dramount").Value - wadv
                                            End If
                                            bdrtot = bdrtot + Amt
                                            FinAmt2 = FinAmt2 + Amt
                                            ageamt2 = ageamt2 + Amt
                                            ActualBalRS12 = ActualBalRS12 + Amt
                                            ageamt1 = ageamt1 + Amt
                                        End If
                                    End If
                                    rstemp3.MoveNext()
                                Loop
                                tdate = tdate.AddDays(1)
                            Loop
                            megtot = megtot + FinAmt2
                            megtot1 = megtot1 + FinAmt3
                            megtot2 = megtot2 + FinAmt4
                            megtot3 = megtot3 + FinAmt5
                            megbaltot = megbaltot + ActualBalRS12
                        End If
                        rsp.MoveNext()
                    Loop

                    If Not IsNothing(rstemp2) Then
                        If rstemp2.State = 1 Then rstemp2.Close()
                        rstemp2 = Nothing
                    End If
                    If Not IsNothing(rstemp3) Then
                        If rstemp3.State = 1 Then rstemp3.Close()
                        rstemp3 = Nothing
                    End If

                    .MSHFlexGrid1.set_TextMatrix(rownum, 1, Format(megtot, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(rownum, 2, Format(megtot1, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(rownum, 3, Format(megtot2, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(rownum, 4, Format(megtot3, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(rownum, 5, Format(megbaltot, "########0.00"))
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    rownum = rownum + 1
                    megtot = 0
                    megtot1 = 0
                    megtot2 = 0
                    megtot3 = 0
                    megbaltot = 0
                    rsd.MoveNext()
                Loop

                If Not IsNothing(rstemp4) Then
                    If rstemp4.State = 1 Then rstemp4.Close()
                    rstemp4 = Nothing
                End If
                If Not IsNothing(rsp) Then
                    If rsp.State = 1 Then rsp.Close()
                    rsp = Nothing
                End If
                If Not IsNothing(rsd) Then
                    If rsd.State = 1 Then rsd.Close()
                    rsd = Nothing
                End If
                If Not IsNothing(rstemp6) Then
                    If rstemp6.State = 1 Then rstemp6.Close()
                    rstemp6 = Nothing
                End If
                If Not IsNothing(rstemp1) Then
                    If rstemp1.State = 1 Then rstemp1.Close()
                    rstemp1 = Nothing
                End If
                If Not IsNothing(rstemp5) Then
                    If rstemp5.State = 1 Then rstemp5.Close()
                    rstemp5 = Nothing
                End If
                If Not IsNothing(rstemp10) Then
                    If rstemp10.State = 1 Then rstemp10.Close()
                    rstemp10 = Nothing
                End If
                If Not IsNothing(rstemp9) Then
                    If rstemp9.State = 1 Then rstemp9.Close()
                    rstemp9 = Nothing
                End If

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                rownum = rownum + 1
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 0, "AREA TOTAL :")
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 1
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 1, Format(ageamt2, "########0.00"))
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 2, Format(ageamt3, "########0.00"))
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 3, Format(ageamt4, "########0.00"))
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 4, Format(ageamt5, "########0.00"))
                .MSHFlexGrid1.row = rownum
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(rownum, 5, Format(ageamt1, "########0.00"))

                rsta.MoveNext()
                ageamt2 = 0
                ageamt3 = 0
                ageamt4 = 0
                ageamt5 = 0
                ageamt1 = 0
            Loop
        End With

        pmsCloseProcess(ProcId)
        Call WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        If Not IsNothing(rsta) Then
            If rsta.State = 1 Then rsta.Close()
            rsta = Nothing
        End If
        If Not IsNothing(rstemp) Then
            If rstemp.State = 1 Then rstemp.Close()
            rstemp = Nothing
        End If
        con.Close()
        rstemp = Nothing
        rstemp6 = Nothing
        rstemp1 = Nothing
        rstemp5 = Nothing
        rstemp2 = Nothing
        rstemp3 = Nothing
        rstemp9 = Nothing
        rsta = Nothing
        rsd = Nothing
        rsp = Nothing
        rstemp4 = Nothing
        rstemp10 = Nothing
        GC.Collect()
    End Sub

End Class
