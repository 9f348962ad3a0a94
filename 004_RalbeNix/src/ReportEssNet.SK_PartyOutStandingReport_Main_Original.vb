Imports ADODB
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

    Public Function SK_PartyOutStandingReport_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim i As Object

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0


        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs As New Recordset

            Dim qstr$
            Dim ed1 As Date
            qstr = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(qstr, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date showing only midnight counts as not supplied. The company financial year is
            ' used instead.
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ed1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()

            ' A dialog result of 5 ends the function without a report.
            If (Sk_CallDateDialog(constring, 0) = 5) Then
                cn.Close()
                Exit Function
            End If


        Else
            ' Here the dialog appears only when a date is missing.
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If (Sk_CallDateDialog(constring, 0) = 5) Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If


        Dim rptdt1, rptdt2 As String
        rptdt1 = VB.Format$(cdt1, "MM/dd/yyyy")
        rptdt2 = VB.Format$(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ' This fills four lists in the selection form: invoice types, representatives of account
        ' type 1, report options, and bill series.
        Sk_LoadCusparty("|SL|DISTRIBUTION,|CURP|TRANSFEROUT", 1, "SELECT", "3000", "1", 1, cn, 0, "", "", "Select Pname,pcode,city From Party Where accounttype = (1) Order By pname",
                        0, "M.S.R NAME,PCODE,CITY", "2700,1,2000", "1,1,1", 1, cn, "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDE JOURNAL,INCLUDE CREDIT NOTE",
                       1, "SELECT", "3000", "1", 1, cn, "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries WHERE SERIESNAME<>'' ORDER BY SeriesName",
                       0, "BILL-SERIES", "3000", "1", 1, cn, "Party Outstandings", 1, 1, 0, 1, 0, 0, 0, False, "Select Invoice Type/ MSR Name/ Bill Series")

        With SK_FrmCusparty
            ' A checked reject box means the selection was cancelled.
            If (.cbCheckReject.Checked = True) Then
                cn.Close()
                Exit Function
            End If


            ' A grid holding only its header row has nothing to choose, so the report is skipped.
            If (.MSHFlexGrid1.Rows = 1) Then
                cn.Close()
                Exit Function
            End If

            Dim selstr As String
            Dim selStr1 As String
            Dim rdchk As Integer
            Dim p_id As Integer
            selstr = ""
            selStr1 = ""
            ' Invoice type rows are DISTRIBUTION then TRANSFEROUT. Only the first ticked gives 1,
            ' only the second gives 2, and both or neither give 3.
            If CDbl(.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then

                If CDbl(.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then

                    rdchk = 3
                Else
                    rdchk = 1
                End If
            Else

                If CDbl(.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then

                    rdchk = 2
                Else
                    rdchk = 3
                End If
            End If
            p_id = 0

            If .MSHFlexGrid2.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            Dim chk1 As Integer
            For i = 1 To .MSHFlexGrid2.Rows - 1
                If CDbl(.MSHFlexGrid2.TextMatrix(i, 1)) = 1 Then

                    If selstr = "" Then

                        ' Names are trimmed and any quote is doubled, so A'B becomes 'A''B' in the
                        ' comma-separated list.
                        selstr = "'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid2.TextMatrix(i, 2))), "'", "''") & "'"
                    Else
                        selstr = selstr & ",'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid2.TextMatrix(i, 2))), "'", "''") & "'"
                    End If


                    If selStr1 = "" Then
                        selStr1 = .MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        selStr1 = selStr1 & "," & .MSHFlexGrid2.TextMatrix(i, 3)

                    End If
                    chk1 = chk1 + 1
                    p_id = p_id + 1
                End If
            Next i
            ' With no representative ticked, every listed representative is included.
            If p_id = 0 Then
                For i = 1 To .MSHFlexGrid2.Rows - 1

                    If selstr = "" Then

                        selstr = "'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid2.TextMatrix(i, 2))), "'", "''") & "'"
                    Else
                        selstr = selstr & ",'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid2.TextMatrix(i, 2))), "'", "''") & "'"
                    End If


                    If selStr1 = "" Then
                        selStr1 = .MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        selStr1 = selStr1 & "," & .MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    chk1 = chk1 + 1
                Next i

            End If


            Dim repchk As Integer
            Dim chksal As Integer
            ' Option rows 1 to 4 follow the order given to Sk_LoadCusparty: one line space,
            ' include opening, include journal, include credit note. Reordering that list changes
            ' these flags.
            If CDbl(.MSHFlexGrid3.TextMatrix(1, 1)) = 1 Then
                repchk = 1
            Else
                repchk = 0
            End If
            If CDbl(.MSHFlexGrid3.TextMatrix(2, 1)) = 1 Then

                chksal = 1
            Else
                chksal = 0
            End If

            Dim JChk As Integer
            Dim CChk As Integer

            If CDbl(.MSHFlexGrid3.TextMatrix(3, 1)) = 1 Then
                JChk = 1
            Else
                JChk = 0
            End If

            If CDbl(.MSHFlexGrid3.TextMatrix(4, 1)) = 1 Then
                CChk = 1
            Else
                CChk = 0
            End If


            Dim Srttyp As Integer
            Dim sertyp As String = ""

            For i = 1 To .MSHFlexGrid4.Rows - 1
                If CDbl(.MSHFlexGrid4.TextMatrix(i, 1)) = 1 Then
                    ' Srttyp ends as the length of the last ticked series name. With no series
                    ' ticked it stays 0 and sertyp stays empty.
                    Srttyp = Len(.MSHFlexGrid4.TextMatrix(i, 2))
                    If sertyp = "" Then

                        sertyp = "'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid4.TextMatrix(i, 2))), "'", "''") & "'"
                    Else
                        sertyp = sertyp & ",'" & VB.Replace(VB.LTrim(VB.RTrim(.MSHFlexGrid4.TextMatrix(i, 2))), "'", "''") & "'"
                    End If
                End If
            Next i

            ' The form is closed only after all four grids have been read.
            SK_FrmCusparty.Close()

            ' Slots 1 to 14 mirror the arguments passed to the report call below. Slot 0 holds the
            ' title with the |PMS|5 tag.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Outstandings Party Report" & "|PMS|" & 5

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = rptdt1
            DispRecord(DispStack, 4) = rptdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(repchk)
            DispRecord(DispStack, 8) = CStr(chksal)
            DispRecord(DispStack, 9) = CStr(JChk)
            DispRecord(DispStack, 10) = sertyp
            DispRecord(DispStack, 11) = selstr
            DispRecord(DispStack, 12) = CStr(rdchk)
            DispRecord(DispStack, 13) = CStr(CChk)
            DispRecord(DispStack, 14) = CStr(Srttyp)

            SK_PartyOutStandingReport_Original(myform, constring, rptdt1, rptdt2, cdt1, cdt2, repchk, chksal, JChk, sertyp, selstr, rdchk, CChk, Srttyp, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' DispStack is passed by value, so the new stack height reaches the caller only
            ' through this dictionary. retval11 must already exist before this call.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End With
    End Function
End Class
