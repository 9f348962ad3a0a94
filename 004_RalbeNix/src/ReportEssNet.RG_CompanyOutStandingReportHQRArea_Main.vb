Imports ADODB
Imports RalbeNix.Sk_ModCusparty
Imports RalbeNix.SK_ModGlobal
Imports System.Collections.Specialized
Imports System.Windows.Forms

Partial Public Class ReportEssNet


#Region "Purchase OutStandings Area Wise & Hqtr Wise"
    Function RG_CompanyOutStandingReportHQRArea_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Because of this, a failing step below does not stop the function; execution continues
        ' with the next line.
        On Error Resume Next
        Dim CompanyMaster As New clsPmsErrorLog
        Dim kk As Integer
        Dim cnProdTemp As New ADODB.Connection
        Dim Rtemp1 As ADODB.Recordset
        Dim tsql As String
        cnProdTemp.Open(constring)
        ' The grid is emptied before any dialog is shown, so a cancelled run leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        cdt1 = cddt1
        cdt2 = cddt2
        Dim tmpStrDT1 As String, tmpStrDT2 As String
        ' When report dates are not shared, the defaults come from the company's financial year,
        ' and the date dialog is always shown. Otherwise the dialog appears only when a date is
        ' unset.
        If UseReportDateUniv = False Then
            Rtemp1 = New ADODB.Recordset
            tsql = "SELECT yearfrom, yearto,prefix From company"
            Rtemp1.Open(tsql, cnProdTemp, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = Rtemp1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rtemp1.Fields("yearto").Value
                cdt1.AddDays(+1)
                Dim Rxxx As Date = Rtemp1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            Rtemp1.Close()
            kk = Sk_CallDateDialog(constring, 0)
            ' A return of 5 from the date dialog ends the function before any report is built.
            If kk = 5 Then
                cnProdTemp.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                kk = Sk_CallDateDialog(constring, 0)
                If kk = 5 Then cnProdTemp.Close() : Exit Function
            End If
        End If
        tmpStrDT1 = Format(cdt1, "MM/dd/yyyy")
        tmpStrDT2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        '######### Check whether Need HQRAREA Wise or Particular Area Wise

        Sk_LoadCusparty("|SL|HQtr Wise,|CURP|Area Wise", 1, "SELECT", "3000", "1", 2, cnProdTemp, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "Area/Hqr/Party Wise Bill-Outstandings", 1, 1, 0, 0, 0, 0, 0, False, "Select HQtr Or Area Wise Report", "", "", False)

        ' Ends the function when the dialog is rejected or returns no option rows.
        If SK_FrmCusparty.cbCheckReject.Checked Then cnProdTemp.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then cnProdTemp.Close() : Exit Function
        Dim OptCheck As Integer, OptCheck1 As Integer, OptCheck2 As Integer
        Dim OptCheck3 As Integer
        Dim ReportName As String
        Dim DistType As Integer, JJ As Object, WHCOND As String, SupType As Integer

        ' The first option row picks the mode: ticked gives 1 (HQtr, district list), anything else
        ' gives 2 (Area list).
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            SupType = 1
        Else
            SupType = 2
        End If

        SK_FrmCusparty.Close()


        Sk_LoadCusparty("|SL|PURCHASE,|CURP|TRANSFERIN",
                                        1, "SELECT", "3000", "1",
                                        1, cnProdTemp,
                                        0, "", "", If(SupType = 1, "SELECT districtname As Name FROM district Order By districtname", "SELECT areaname As Name FROM area Order By areaname"),
                                        0, If(SupType = 1, "HQtr Name", "Area Name"),
                                        If(SupType = 1, "3000,1,1", "3000,1,1"),
                                        If(SupType = 1, "1,1,1", "1,1,1"),
                                        1, cnProdTemp,
                                        "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDING JOURNAL", 1, "SELECT", "3000", "1",
                                        1, cnProdTemp, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type HQtr/Area Wise Report", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then cnProdTemp.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then cnProdTemp.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid2.rows = 1 Then cnProdTemp.Close() : Exit Function

        If SupType = 1 Then
            ReportName = "Hqr/Party Wise Bill-Outstandings"
        Else
            ReportName = "Area/Hqr/Party Wise Bill-Outstandings"
        End If

        ' PURCHASE alone gives 1 and TRANSFERIN alone gives 2. Both ticked or neither ticked gives
        ' 3.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                OptCheck = 3
            Else
                OptCheck = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                OptCheck = 2
            Else
                OptCheck = 3
            End If
        End If
        ' OptCheck3 is borrowed here as a flag meaning at least one location is ticked. It is
        ' overwritten below by the third option row.
        OptCheck3 = 0
        For JJ = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(JJ, 1) = 1 Then
                OptCheck3 = 5
                Exit For
            End If
        Next JJ
        ' With nothing ticked, every listed location is included. For example, ticked names A and
        ' B give 'A','B'.
        For JJ = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
            If OptCheck3 = 0 Or SK_FrmCusparty.MSHFlexGrid2.TextMatrix(JJ, 1) = 1 Then
                If WHCOND = "" Then
                    WHCOND = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(JJ, 2) & "'"
                Else
                    WHCOND = WHCOND & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(JJ, 2) & "'"
                End If
            End If
        Next JJ
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            OptCheck1 = 1
        Else
            OptCheck1 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            OptCheck2 = 1
        Else
            OptCheck2 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            OptCheck3 = 1
        Else
            OptCheck3 = 0
        End If

        Dim ExclItem As String
        ExclItem = ""


        ' All selections are read from the dialog's grids before it is closed.
        SK_FrmCusparty.Close()
        If cnProdTemp.State = 1 Then cnProdTemp.Close()


        ' Columns 1 to 15 follow the argument order of RG_CompanyOutStandingReportHQRArea, so they
        ' must change together. DispStack is passed ByVal, so the new depth reaches the caller
        ' only through the returned dictionary.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase OutStanding, HQtr Area Wise|PMS|" & 5
        DispRecord(DispStack, 1) = CType(myform, Object)
        DispRecord(DispStack, 2) = CType(constring, String)
        DispRecord(DispStack, 3) = CType(tmpStrDT1, String)
        DispRecord(DispStack, 4) = CType(tmpStrDT2, String)
        DispRecord(DispStack, 5) = CType(cdt1, String)
        DispRecord(DispStack, 6) = CType(cdt2, String)
        DispRecord(DispStack, 7) = CType(DistType, String)
        DispRecord(DispStack, 8) = CType(SupType, String)
        DispRecord(DispStack, 9) = CType(OptCheck1, String)
        DispRecord(DispStack, 10) = CType(OptCheck2, String)
        DispRecord(DispStack, 11) = CType(OptCheck3, String)
        DispRecord(DispStack, 12) = CType(ReportName, String)
        DispRecord(DispStack, 13) = CType(OptCheck, String)
        DispRecord(DispStack, 14) = CType(WHCOND, String)
        DispRecord(DispStack, 15) = CType(ExclItem, String)
        RG_CompanyOutStandingReportHQRArea(myform, constring, tmpStrDT1, tmpStrDT2, cdt1, cdt2, DistType, SupType, OptCheck1, OptCheck2, OptCheck3, ReportName, OptCheck, WHCOND, ExclItem, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' retval11 must already be created by the caller. Key "1" holds the stack depth and key
        ' "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function
#End Region

End Class
