Option Strict Off
Option Explicit On
Imports System.Collections.Specialized
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet


    Public Function PurchaseReportBillCopyByProductDatewise_Fast(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Dim pmsUseFastMode As Boolean = True
        Return PurchaseReportBillCopyByProductDatewise(Form11, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

    End Function
    Public Function PurchaseReportBillCopyByProductDatewise(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' With On Error Resume Next, a failing statement is skipped and the next line runs;
        ' a failed open or company query is passed on to the caller.
        On Error Resume Next
        Dim clPoError As New clsPmsErrorLog
        Dim cn11 As New ADODB.Connection

        cn11.Open(constring)
        If Err.Number <> 0 Then
            Dim exOpen As Exception = Err.GetException()
            On Error GoTo 0
            Throw exOpen
        End If

        Form11.mshflexgrid1.rows = 0 : Form11.mshflexgrid1.cols = 0
        Form11.Label3.Text = "" : Form11.Text = ""

        cdt1 = cddt1 : cdt2 = cddt2

        Dim chk As Integer
        Dim x4, x2, x3, cnt, TestStr, TESTRESULT, sql, sql2, sql3, actualspecdesc, invTypeCaption, cpdt1, cpdt2 As String
        Dim specden, prevbillamt, itemrdng As Double

        If UseReportDateUniv = False Then
            Dim rs2 = New ADODB.Recordset
            sql3 = "SELECT yearfrom, yearto,prefix From company"
            rs2.Open(sql3, cn11, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                Dim exQuery As Exception = Err.GetException()
                cn11.Close()
                On Error GoTo 0
                Throw exQuery
            End If
            ' A Date that was never set equals midnight of the minimum date, which matches
            ' CDate("12:00:00 AM"), so either bound left unset falls back to the company's year
            ' range.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                cdt1 = rs2("yearfrom").Value : cdt1.AddDays(-1)
                cdt2 = rs2("yearto").Value : cdt1.AddDays(+1)
                Dim datestart As Date = rs2("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs2.Close()

            ' A dialog result of 5 ends the report with no output.
            chk = Sk_CallDateDialog(constring)
            If chk = 5 Then
                GoTo turnover
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                chk = Sk_CallDateDialog(constring)
                If chk = 5 Then
                    GoTo turnover
                End If
            End If
        End If


        ' Day 5 of month 3 gives "03/05/yyyy", month first.
        cpdt1 = Format(cdt1, "MM/dd/yyyy") : cpdt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1 : cddt2 = cdt2

        specden = 0
        x4 = "|SL|Purchase,TransferIn"
        x2 = "Select Purchase Type"
        x3 = "1"
        cnt = "2000"
        TestStr = "|SL|Inv Date,Rec Date"
        TESTRESULT = "Select Type"
        invTypeCaption = "Select Invoice Type / Inv Date OR Rec Date"
        Sk_LoadCusparty(x4, 1, x2, cnt, "1", 1, cn11, 0, "", "", TestStr, 1, TESTRESULT, cnt, x3, 2, cn11, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, invTypeCaption, "", "", False)
        ' When the reject box is checked, the function returns with no value.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then GoTo turnover
        ' A grid with only its header row has no choices to read.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo turnover
        ' Row 1 is Purchase and row 2 is TransferIn, in the order of x4. Both selected gives 3,
        ' Purchase alone 1, TransferIn alone 2. Neither selected also gives 3 but stops at the
        ' message below.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            chk = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                chk = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    chk = 2
                End If
            End If
        End If

        ' Row 1 of the second grid is Inv Date, in the order of the TestStr list.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            TestStr = "invdate"
        Else
            TestStr = "sdate"
        End If

        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            MsgBox("No Selection ")
            GoTo turnover
        End If

        SK_FrmCusparty.Close()

        ' DispStack and DispRecord are passed ByVal, so the new depth and the row written here
        ' reach the caller only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report Bill Copy, Bill By Product[Datewise/ Detail]|PMS|" & 5
        DispRecord(DispStack, 1) = Form11
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cpdt1
        DispRecord(DispStack, 4) = cpdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(chk)

        PurchaseReportBillCopyByProductDatewiseSub(Form11, constring, cpdt1, cpdt2, cdt1, cdt2, chk, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

        ' retval11 is a shared field, so each call replaces what the previous call returned.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn11.Close()
        Return retval11
turnover:
        cn11.Close()
    End Function

End Class
