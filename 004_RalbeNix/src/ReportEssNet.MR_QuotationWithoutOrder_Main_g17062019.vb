Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic


Partial Public Class ReportEssNet

    Public Function MR_QuotationWithoutOrder_Main_g17062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                       ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", _
                       Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object
        ' Failing statements are skipped, so a failed query still reaches the report call; a failed
        ' open returns Nothing.
        On Error Resume Next
        'UPGRADE_WARNING: Dispatch used 'myform Object' was not upgraded Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FAE78A8D-8978-4FD4-8208-5B7324A8F795"'
        Dim conn As ADODB.Connection
        conn = New ADODB.Connection
        conn.Open(constring)
        If conn.State <> ADODB.ObjectStateEnum.adStateOpen Then Exit Function
        myform.Mshflexgrid1.rows = 0
        myform.Mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim sql, QryFromDate, QryToDate As String, NewDate As Date
        Dim rs2 As ADODB.Recordset
        rs2 = New ADODB.Recordset

        ' cdt1 and cdt2 are declared outside this method and keep the chosen range after it
        ' returns.
        cdt1 = cddt1 : cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rsC As ADODB.Recordset
            Dim pd As String
            rsC = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rsC.Open(sql, conn, 3)
            ' The Date is compared as a date, so an unset Date (midnight, day zero) counts as
            ' missing.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = CDate(rsC.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rsC.Fields("yearto").Value)
                cdt1.AddDays(1)
                NewDate = CDate(rsC.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsC.Close()

            ' A dialog result of 5 returns Nothing before the display stack is touched.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                conn.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    conn.Close()
                    Exit Function
                End If
            End If
        End If

        QryFromDate = VB.Format(cdt1, "MM/dd/yyyy")
        QryToDate = VB.Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ' DispStack is passed by value, so the new depth reaches the caller only through retval11,
        ' while DispRecord rows land in the caller's array.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Quotation Without Order" & "|" & "PMS" & "|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = QryFromDate
        DispRecord(DispStack, 4) = QryToDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)

        Call MR_QuotationWithoutOrder_g17062019(myform, constring, QryFromDate, QryToDate, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, LetterFormat)
        ' Each call clears and refills the same retval11, replacing any earlier result a caller
        ' still holds.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        conn.Close()
        Return retval11

    End Function
End Class
