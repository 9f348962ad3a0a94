Imports ADODB

Partial Public Class ReportEssNet

    Function K_Disp_ReportPur29Challan_Main_g(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution continues with the next one, so a failed
        ' query or grid read leaves earlier values in place instead of stopping.
        On Error Resume Next

        Dim tpdes5 As New ADODB.Connection
        tpdes5.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim s5found As New ADODB.Recordset
            Dim fsqlstring As String
            fsqlstring = "SELECT yearfrom, yearto,prefix From company"
            s5found.Open(fsqlstring, tpdes5, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' An unset Date compares equal to "12:00:00 AM", so a missing period falls back to the
            ' company's financial year.
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM" Then

                Module1.cdt1 = s5found.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)

                Module1.cdt2 = s5found.Fields("yearto").Value
                Module1.cdt1.AddDays(1)

                Module1.h_cdt1 = s5found.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If

            s5found.Close()
            ' Without the universal report date, the dialog always opens, seeded with the period
            ' chosen above.
            SK_ModGlobal.Sk_CallDateDialog(constring, 0)
        Else
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM" Then
                SK_ModGlobal.Sk_CallDateDialog(constring, 0)
            End If
        End If

        Dim stdate1, fnddate1 As String
        ' MM/dd/yyyy matches the #...# date literals built into the party query below.
        stdate1 = Format(Module1.cdt1, "MM/dd/yyyy")
        fnddate1 = Format(Module1.cdt2, "MM/dd/yyyy")

        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        Dim fincname As String
        Dim cntr As Integer
        Dim tcarryover As Double

        ' DISTINCT lists a supplier once even when it has several challans in the period.
        fincname = "select distinct(party.pname) as pname, party.pcode as pcode from (party left join challan on challan.pcode=party.pcode) where party.accounttype=2 and challan.sdate between # " & stdate1 & "# and # " & fnddate1 & "#  order by party.pname"

        Sk_ModCusparty.Sk_LoadCusparty("|SL|Pending, All", 1, "Select type", "2000", "1", 2, tpdes5, 0, "", "", fincname, 0, "Party Name, Pcode", "4000,2000", "1", 1, tpdes5, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range")

        Dim I_El As Object
        Dim PChk, T_PChk As String
        Dim No_Party As Integer

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            tpdes5.Close()
            Exit Function
        End If

        ' A grid holding only its header row means nothing was chosen.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", vbInformation, "Report Prepation Cancel")
            tpdes5.Close()
            Exit Function
        End If

        ' Row 1 is "Pending" and row 2 is "All"; tcarryover stays 0 if neither is ticked.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            tcarryover = 1
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            tcarryover = 2
        End If

        No_Party = 0

        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then tpdes5.Close() : Exit Function
        ' Column 1 holds 1 for a ticked party; column 3 holds its pcode, joined as e.g. "P01,P07".
        For I_El = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I_El, 1) = 1 Then
                If T_PChk = "" Then
                    T_PChk = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I_El, 3)
                Else
                    T_PChk = T_PChk & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I_El, 3)
                End If

                cntr = cntr + 1
                No_Party = No_Party + 1
            End If
        Next I_El

        ' With no party ticked, every listed party is used.
        If No_Party = 0 Then
            For I_El = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If T_PChk = "" Then
                    T_PChk = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I_El, 3)
                Else
                    T_PChk = T_PChk & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I_El, 3)
                End If

                cntr = cntr + 1
            Next I_El
        End If
        PChk = T_PChk


        If PChk = "" Then tpdes5.Close() : Exit Function

        Sk_ModCusparty.SK_FrmCusparty.Close()
        If tpdes5.State = 1 Then
            tpdes5.Close()
        End If

        ' DispStack is passed ByVal, so the caller gets the new depth and records only through
        ' retval11.
        DispStack = DispStack + 1

        DispRecord(DispStack, 0) = "Bill Wise Purchase Challan / Pending Report" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = stdate1
        DispRecord(DispStack, 4) = fnddate1
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)
        DispRecord(DispStack, 7) = CStr(tcarryover)
        DispRecord(DispStack, 8) = PChk
        K_Disp_ReportPur29Challan_G(myform, constring, stdate1, fnddate1, Module1.cdt1, Module1.cdt2, tcarryover, PChk, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

End Class
