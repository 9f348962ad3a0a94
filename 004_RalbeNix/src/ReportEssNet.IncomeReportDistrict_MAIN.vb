Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet
    Public Function IncomeReportDistrict_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) ' Select HQtr Wise Income Report 
        ' With errors ignored, every later step still runs after a failure, including the stack
        ' push and the report build.
        On Error Resume Next
        Dim FrmDate As String
        Dim ToDate As String
        Dim SelectSql As String
        Dim CusPartyCount As Integer
        Dim I As Object
        Dim _CusPartyList As String
        Dim Forcuspartycount As Integer
        Dim StartDate As Date

        Dim ErrorLog As New clsPmsErrorLog

        Dim db As New ADODB.Connection
        db.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rstconfig As New ADODB.Recordset
            Dim fldconfig As String
            fldconfig = "SELECT yearfrom, yearto,prefix From company"
            rstconfig.Open(fldconfig, db, 3, -1)
            ' Only an unset Date converts to "12:00:00 AM"; a real date at midnight shows its date
            ' part, so it is not caught here.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rstconfig.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rstconfig.Fields("yearto").Value
                cdt1.AddDays(1)
                StartDate = rstconfig.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rstconfig.Close()
            Dim CallDateDialog2 = Sk_CallDateDialog(constring, 0)
            If CallDateDialog2 = 5 Then
                db.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Dim CallDateDialog1 = Sk_CallDateDialog(constring, 0)
                If CallDateDialog1 = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If
        FrmDate = Format(cdt1, "MM/dd/yyyy")
        ToDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        'Salesman,Category,Customer-Master Selection After Date Selection"

        SelectSql = "SELECT district.districtname,district.districtno FROM district ORDER BY districtname"
        Dim FldOrder As String = "Select HQtr Name, HQtr No"
        Dim SizeAry As String = "1,1"
        Dim TitleAry As String = "3500,2000"

        Dim Title11 As String = "Select HQtr Wise Report"
        Sk_LoadCusparty(SelectSql, 0, FldOrder, TitleAry, SizeAry, 1, db, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Title11, "", "", False)

        'Checking that User is not viwing the report which another is processing 
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            db.Close()
            Exit Function
        End If
        'Checking ends

        'Passing values for the Master Selection 
        CusPartyCount = 0
        ' A single row is only the header, so with no districts listed nothing is recorded or
        ' built.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            db.Close()
            Exit Function
        Else
            For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 holds 1 for ticked rows; their column 3 values are joined with commas,
                ' for example "4,7,12".
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 1) = 1 Then
                    If _CusPartyList = "" Then
                        _CusPartyList = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                    Else
                        _CusPartyList = _CusPartyList & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                    End If
                    Forcuspartycount = Forcuspartycount + 1 ''NETPMS-2990
                    CusPartyCount = CusPartyCount + 1

                End If
            Next
        End If
        ' If no row is ticked, every listed district is used.
        If CusPartyCount = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If _CusPartyList = "" Then
                    _CusPartyList = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                Else
                    _CusPartyList = _CusPartyList & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                End If
                Forcuspartycount = Forcuspartycount + 1
            Next
        End If
        ' Exiting here leaves the navigation stack untouched, because the push comes after.
        If _CusPartyList = "" Then
            db.Close()
            Exit Function
        End If

        'End of Master Selection
        SK_FrmCusparty.Close()
        ' DispStack is passed ByVal, so the caller sees the new depth only through the returned
        ' dictionary.
        DispStack = DispStack + 1
        ' The first column holds the title, "PMS" and 5, separated by "|".
        DispRecord(DispStack, 0) = "Collection Report HQtr Wise" & "|" & "PMS" & "|" & CStr(5)
        ' The array is a reference, so these writes reach the caller's DispRecord directly.
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = FrmDate
        DispRecord(DispStack, 4) = ToDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = _CusPartyList
        IncomeReportDistrict(myform, constring, FrmDate, ToDate, cdt1, cdt2, _CusPartyList, LoginOperator, RptMenuPath, RptLegend)
        ' Key "1" carries the new stack depth and key "2" the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        db.Close()
        Return retval11
    End Function

End Class
