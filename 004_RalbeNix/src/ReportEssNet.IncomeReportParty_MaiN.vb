Imports System.Data.SqlClient
Imports System.String
Imports System.Collections.Specialized
Partial Public Class ReportEssNet


    Function IncomeReportParty_MaiN(ByVal myform As Object, ByVal constring As String, _
                                ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim j As Object

        Dim erobj As New clsPmsErrorLog
        Dim mycon As New ADODB.Connection
        mycon.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        myform.MSHFlexGrid1.rows = 0
        myform.MSHFlexGrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        Dim by As String
        Dim pdtfrom As Date
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim myrs As New ADODB.Recordset
            by = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            myrs.Open(by, mycon, 3)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                mycon.Close()
                Exit Function
            End If
            ' A date equal to plain midnight, which is the Date default, counts as unset, so the
            ' company's financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = myrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = myrs.Fields("yearto").Value

                cdt1.AddDays(1)
                ' pdtfrom is set only on this fallback path; otherwise it keeps the Date default,
                ' and that value is what gets saved with the request.
                pdtfrom = myrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            myrs.Close()
            ' A result of 5 from the date dialog ends the report without building anything.
            Select Case Sk_CallDateDialog(constring, 0)

                Case 5
                    mycon.Close()
                    Exit Function
            End Select
        Else
            'code for retain date
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Select Case Sk_CallDateDialog(constring, 0)

                    Case 5
                        mycon.Close()
                        Exit Function
                End Select

            End If
        End If

        Dim dt1 As String
        Dim dt2 As String

        ' Dates are written month first to match the #...# date literals in the party query; for
        ' example, 1 April 2023 becomes 04/01/2023.
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        Dim txtOrderBy, rptHead, settinggrid1, colsetting, staticheader As String
        Dim temprefine, spname, spcode, cname As String
        Dim tempcnt As Integer
        Dim cnt As Integer
        Dim popstring As String
        ' Only parties with accounttype 1 that have a moneydetail row in the period are listed,
        ' each once, sorted by name.
        popstring = "SELECT  DISTINCT party.pname, party.pcode FROM (party RIGHT JOIN moneydetail ON moneydetail.pcode=party.pcode) WHERE party.accounttype=1 AND moneydetail.mdate between # " & dt1 & "# and # " & dt2 & "#  ORDER BY party.pname"
        temprefine = "SELECT PARTY, PCODE"
        colsetting = "5000,1500"
        settinggrid1 = "1,1"
        staticheader = "Adjusted,Un Adjusted,|SL|All "
        cname = "3000"
        spname = "1"
        rptHead = "Select Type"
        txtOrderBy = "Select Party Wise Report"


        Sk_LoadCusparty(popstring, 0, temprefine, colsetting, settinggrid1, 1, mycon, 0, "", "", staticheader, 1, rptHead, cname, spname, 2, mycon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, txtOrderBy, "", "", False)
        ' A ticked reject box skips everything below and returns without a report.
        Select Case SK_FrmCusparty.cbCheckReject.Checked
            Case True
            Case Else

                ' A grid holding only its header row means no party matched the period.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mycon.Close() : Exit Function

                tempcnt = 0

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mycon.Close() : Exit Function

                For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    ' Column 1 holds the tick (1 means selected) and column 3 the party code;
                    ' codes are joined with commas, as in "P01,P07".
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                        If spcode = "" Then
                            spcode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                        Else
                            spcode = spcode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)

                        End If
                        cnt = cnt + 1
                        tempcnt = tempcnt + 1
                    End If
                Next
                ' choice 0 all
                If tempcnt = 0 Then
                    For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                        If spcode = "" Then
                            spcode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)
                        Else
                            spcode = spcode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3)

                        End If
                        cnt = cnt + 1
                    Next
                End If


                Dim retbttn As Integer
                ' The first two rows of the second grid give choices 1 and 2; if neither is
                ' ticked, 0 is passed on.
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                    retbttn = 1
                ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                    retbttn = 2
                Else
                    retbttn = 0
                End If
                SK_FrmCusparty.Close()

                If spcode = "" Then
                    MsgBox("Party Not Found...!!!", vbInformation + vbOKOnly, "Collection Report Party Wise")
                Else
                    ' The request goes into the next stack slot, with dates in both formatted and
                    ' raw form, so the report can be shown again later.
                    DispStack = DispStack + 1
                    DispRecord(DispStack, 0) = "party Wise Purchase Outstanding Report|PMS|" & CStr(5)
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = dt1
                    DispRecord(DispStack, 4) = dt2
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = spcode
                    DispRecord(DispStack, 8) = CStr(pdtfrom)
                    DispRecord(DispStack, 9) = CStr(retbttn)


                    IncomeReportParty(myform, constring, dt1, dt2, cdt1, cdt2, spcode, pdtfrom, retbttn, LoginOperator, RptMenuPath, RptLegend, letterformat)

                    ' The caller gets the stack position under key "1" and the record array under
                    ' key "2".
                    retval11.Clear()
                    retval11.Add("1", DispStack)
                    retval11.Add("2", DispRecord)

                    mycon.Close()

                    Return retval11
                End If
        End Select
        mycon.Close()
        Exit Function


    End Function
End Class
