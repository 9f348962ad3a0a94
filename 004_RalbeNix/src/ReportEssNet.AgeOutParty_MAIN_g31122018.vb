Imports ADODB
Imports RalbeNix.Sk_ModCusparty

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Returns retval11 with key "1" holding the new stack depth and key "2" holding DispRecord.
    ''' DispStack is passed ByVal, so callers see the new depth only through key "1". Nothing is
    ''' returned when the run is cancelled or no party is chosen.
    ''' </summary>
    Public Function AgeOutParty_MAIN_g31122018(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and execution continues with the next one.
        On Error Resume Next

        Dim cnt As New ADODB.Connection

        cnt.Open(constring)
        If cnt.State <> ObjectStateEnum.adStateOpen Then
            MsgBox("Unable to open the database connection.")
            Exit Function
        End If
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim qrystring As String

        Dim ty As Integer

        Dim selectedcust As String = ""
        Dim cusreadcnt As Integer
        Dim cuschecked As Integer
        Dim ii As Integer


        Dim rfdt1 As String
        Dim rfdt2 As String
        Dim yrfromdt As DateTime
        cdt1 = cddt1
        cdt2 = cddt2


        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            qrystring = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(qrystring, cnt, CursorTypeEnum.adOpenStatic)
            If rs.State <> ObjectStateEnum.adStateOpen Then
                MsgBox("Unable to read the company year.")
                cnt.Close()
                Exit Function
            End If
            ' A non-date or a bare midnight value counts as unset, and the company's financial
            ' year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(+1)

                ' yrfromdt is set only here, so in every other path it keeps its default value.
                yrfromdt = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A return of 5 ends the run without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cnt.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnt.Close()
                    Exit Function
                End If
            End If
        End If

        ' Kept as month-first text, as the workers' p_Dt1 and p_Dt2 and the history row take it.
        rfdt1 = Format(cdt1, "MM/dd/yyyy")
        rfdt2 = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2

        Dim cscdds As String
        qrystring = "SELECT DISTINCT(party.pname),party.pcode FROM party where accounttype=1 order by pname"

        cscdds = "SHOW COLLECTION COL"
        Dim frmcap As String
        frmcap = "Select Invoice Type Party Wise"

        Sk_LoadCusparty(qrystring, 0, "PARTY NAME,PARTY PCODE", "3000,2000", "1,1", 1, cnt, False, "", "EFFECTED BY CLEAR DATE", cscdds, 1, "SELECT TYPE", "3000", "1", 1, cnt, "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, False, False, False, False, False, False, True, frmcap, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnt.Close()
        Else
            cuschecked = 0
            ' A single row means the grid holds only its header and lists no parties.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnt.Close()
                Exit Function
            End If
            ' Column 1 equal to 1 marks a ticked row, and column 3 values are joined with commas,
            ' for example "P01,P07".
            For ii = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 1) = 1 Then
                    If selectedcust = "" Then
                        selectedcust = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 3)
                    Else
                        selectedcust = selectedcust & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 3)
                    End If
                    cusreadcnt = cusreadcnt + 1
                    cuschecked = cuschecked + 1
                End If
            Next

            ' When nothing is ticked, every listed party is used.
            If cuschecked = 0 Then
                For ii = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If selectedcust = "" Then
                        selectedcust = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 3)
                    Else
                        selectedcust = selectedcust & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 3)
                    End If
                    cusreadcnt = cusreadcnt + 1
                Next
            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                ty = 1
            Else
                ty = 0
            End If

            Dim printmode As Integer
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                printmode = 1
            Else
                printmode = 0
            End If
            ' All picker values are read before this close.
            SK_FrmCusparty.Close()

            If selectedcust = "" Then
                cnt.Close()
                Exit Function
            End If

            ' Both branches push the same history row and differ only in which report routine
            ' runs.
            If printmode = 1 Then
                DispStack = DispStack + 1
                ' Slot 0 tags the entry, and slots 1 to 9 keep the arguments needed to run the
                ' report again.
                DispRecord(DispStack, 0) = "OutStandingAge Party Wise" & "|" & "PMS" & "|" & CStr(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(rfdt1)
                DispRecord(DispStack, 4) = CStr(rfdt2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = selectedcust
                DispRecord(DispStack, 8) = CStr(ty)
                DispRecord(DispStack, 9) = CStr(yrfromdt)
                NK_AgeOutParty(myform, constring, CStr(rfdt1), CStr(rfdt2), cdt1, cdt2, selectedcust, ty, yrfromdt, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "OutStandingAge Party Wise" & "|" & "PMS" & "|" & CStr(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(rfdt1)
                DispRecord(DispStack, 4) = CStr(rfdt2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = selectedcust
                DispRecord(DispStack, 8) = CStr(ty)
                DispRecord(DispStack, 9) = CStr(yrfromdt)
                AgeOutParty_g31122018(myform, constring, CStr(rfdt1), CStr(rfdt2), cdt1, cdt2, selectedcust, ty, yrfromdt, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
            ' retval11 is shared, so each run replaces the previous result.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cnt.Close()
            Return retval11

        End If

    End Function

End Class
