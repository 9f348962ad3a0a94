Partial Public Class ReportEssNet
    ''' <summary>
    ''' Confirms the period, lets the user pick transaction types and suppliers, then pushes the
    ''' settings onto DispRecord and runs the report. The result holds "1" for the new stack depth
    ''' and "2" for the record array; Nothing comes back if either grid is empty or the reject box
    ''' is ticked.
    ''' </summary>
    Function SK_PurOutReportCompWise_Main_g(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k, o, cb, di, dj, dk, dl, dm, d0, d1, d2, d3, d4, d5, partyassign, i, r, cf, cnt, jd
        Dim cn As New ADODB.Connection
        Dim cm As New ADODB.Recordset
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cn.Open(constring)
        If cn.State <> 1 Then Exit Function


        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim cm1 As New ADODB.Recordset

            cb = "SELECT yearfrom, yearto,prefix From company"
            cm1.Open(cb, cn, 3, -1)
            If cm1.State <> 1 Then cn.Close() : Exit Function
            ' A time-only value of midnight counts as no date given, and the company's financial
            ' year is used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = cm1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = cm1.Fields("yearto").Value
                cdt1.AddDays(1)

                h_cdt1 = cm1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            cm1.Close()
            Sk_CallDateDialog(constring, 0) '0: MAIN REPORT       1: SUB REPORT
        Else 'Usereportdate
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                Sk_CallDateDialog(constring, 0) '0: MAIN REPORT       1: SUB REPORT
            End If
        End If 'Usereportdate


        k = Format$(cdt1, "MM/dd/yyyy")
        o = Format$(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2


        '**************Party***********
        cb = ""
        cb = "|SL|PURCHASE, TRANSFERIN"
        di = "Select type"
        dj = "2000"

        dk = "1"
        dl = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Purchase INNER JOIN Party On Purchase.Pcode = Party.Pcode Where Party.accounttype = (2)"
        dm = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From transferIn INNER JOIN Party On Transferin.Pcode = Party.Pcode Where Party.accounttype = (2)"
        d0 = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Openingbalance INNER JOIN Party On openingbalance.Pcode = Party.Pcode Where Party.accounttype = (2)"
        d1 = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Journaldetail INNER JOIN Party On Journaldetail.Pcode = Party.Pcode Where Party.accounttype = (2)"
        ' UNION drops duplicates, so a supplier found in several sources is listed once.
        d2 = "" & dl & " UNION " & dm & " UNION " & d0 & " UNION " & d1 & " Order By Party"
        d3 = "3500,1500"
        d4 = "1,1"
        d5 = "COMPANY,PCODE"

        Sk_LoadCusparty(cb, 1, di, dj, dk, 1, cn, 0, "", "Include Journal Details", d2, 0, d5, d3, d4, 1, cn,
                        "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, "Select The Range", "", "", False)
        '***************Item****************
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then SK_FrmCusparty.Close() : cn.Close() : Exit Function
            ' Rows 1 and 2 are the two types listed in cb. Both ticked or both unticked gives 3,
            ' only the first gives 1, and only the second gives 2.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                partyassign = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    partyassign = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        partyassign = 2
                    End If
                End If
            End If
            i = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then SK_FrmCusparty.Close() : cn.Close() : Exit Function
            ' Builds a comma-separated list from column 3 of the ticked rows. For example, ticking
            ' codes A1 and B2 gives "A1,B2".
            For r = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(r, 1) = 1 Then
                    If cf = "" Then
                        cf = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(r, 3)
                    Else
                        cf = cf & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(r, 3)
                    End If
                    cnt = cnt + 1
                    i = i + 1
                End If
            Next
            ' When no supplier is ticked, every listed supplier is used.
            If i = 0 Then
                For r = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If cf = "" Then
                        cf = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(r, 3)
                    Else
                        cf = cf & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(r, 3)
                    End If

                    cnt = cnt + 1
                Next
            End If
            If SK_FrmCusparty.Check1.Checked = True Then
                jd = 1
            Else
                jd = 0
            End If
            SK_FrmCusparty.Close()
            cn.Close()
            ' DispStack is passed ByVal, so the caller learns the new depth only from the "1"
            ' entry of the result.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Company Wise Purchase Outstanding Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(k)
            DispRecord(DispStack, 4) = CStr(o)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(partyassign)
            DispRecord(DispStack, 8) = CStr(cf)
            DispRecord(DispStack, 9) = CStr(jd)
            DispRecord(DispStack, 10) = CStr(h_cdt1)


            SK_PurOutReportCompWise_g(myform, constring, k, o, cdt1, cdt2, partyassign, cf, jd, h_cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is shared across calls, so its old entries are cleared first.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If
    End Function
End Class
