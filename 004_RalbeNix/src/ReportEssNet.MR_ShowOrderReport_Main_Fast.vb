Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.SqlClient
Imports System.Xml.XPath

Partial Public Class ReportEssNet

    'Fast Mode: Skips pre-calculation passes for large company faster report generation
    Public Function MR_ShowOrderReport_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return MR_ShowOrderReport_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Public Function MR_ShowOrderReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' With On Error Resume Next any failing step is skipped and execution carries on. Every
        ' Exit Function below returns Nothing, with no stack entry pushed.
        On Error Resume Next
        Dim oPmsErrorLog As New clsPmsErrorLog
        Dim ocn As New ADODB.Connection
        Dim k As Integer

        ocn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        Dim closedate As String

        If UseReportDateUniv = False Then
            Dim sdt As Date
            Dim rsa As ADODB.Recordset
            rsa = New ADODB.Recordset
            closedate = "SELECT yearfrom, yearto,prefix From company"
            rsa.Open(closedate, ocn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date equal to the default Date value is treated as not supplied. The company's
            ' yearfrom and yearto are then used as the range.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rsa.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsa.Fields("yearto").Value
                cdt1.AddDays(+1)
                sdt = rsa.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsa.Close()
            ' A dialog result of 5 ends the method before any report is built.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                ocn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    ocn.Close()
                    Exit Function
                End If
            Else
            End If
        End If

        Dim rptfromdate As String
        Dim rptuptodate As String
        ' Dates are written month-first because they are embedded between # delimiters in the
        ' query text below.
        rptfromdate = Format(cdt1, "MM/dd/yyyy")
        rptuptodate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim asif As String
        closedate = "Select sno From orderin Where date Between #" & rptfromdate & "# And #" & rptuptodate & "#"
        Dim caption As String = "3000"
        Dim type As String = "1"
        Dim FieldName As String
        FieldName = "SNO"

        SK_FrmCusparty.Text1.Text = "3"
        Dim str As String
        str = "Select SNO / Product/Party/HQtr/SalesMan Wise"
        Sk_LoadCusparty(closedate, 0, FieldName, caption, type, 1, ocn, 1, "No. Of Columns For Product", "", "|SL|Order By Product,Order By Company,Order by HQtr,Order by SalesMan", 1, "SELECT", "3000", "1", 2, ocn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "F6:SALEREPORT:ALL:ORDER(COMPANY):GENERATEDCORDER(COLUMN)", "1", 0, 0, 0, 0, 1, 0, False, str, "", "", False)
        ' When cbCheckReject is ticked, the method exits without a report or stack entry.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            ocn.Close()
            Exit Function
        End If
        ' Rows = 1 means only the header row, so there are no orders in the chosen range.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            ocn.Close()
            Exit Function
        End If
        Dim dtcount As Integer
        dtcount = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            ocn.Close()
            Exit Function
        End If
        ' Builds a comma list from column 2 of the rows whose column 1 is 1. For example, ticked
        ' rows with 12 and 15 give "12,15".
        For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 1) = 1 Then
                If asif = "" Then
                    asif = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 2)
                Else
                    asif = asif & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 2)
                End If
                dtcount = 1
            End If
        Next
        ' If nothing was ticked, every listed row is taken instead.
        If dtcount = 0 Then
            For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If asif = "" Then
                    asif = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 2)
                Else
                    asif = asif & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 2)
                End If
            Next
        End If

        Dim totproduct As Integer
        If Val(LTrim(RTrim(SK_FrmCusparty.Text1.Text))) > 0 Then
            totproduct = Val(LTrim(RTrim(SK_FrmCusparty.Text1.Text)))
        Else
            totproduct = 3
        End If

        Dim by As String

        Dim assign As String

        ' Rows 1 to 4 follow the option order product, company, HQtr, salesperson, and the first
        ' ticked row wins. Product, company or no choice all fall through to the party-wise
        ' report.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            assign = "product"
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            assign = "company"
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            assign = "HQTR"
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            assign = "salesperson"
        End If

        ' The form is closed only after both of its grids have been read.
        SK_FrmCusparty.Close()
        If asif = "" Then
            ocn.Close()
            Exit Function
        End If

        If assign = "salesperson" Then
            ' Each push fills slots 0 to 10 of the next row, so DispRecord needs room at DispStack
            ' + 1. Slot 0 carries the title followed by "|PMS|5".
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [SalesPerson]" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = rptfromdate
            DispRecord(DispStack, 4) = rptuptodate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = assign
            DispRecord(DispStack, 8) = by
            DispRecord(DispStack, 9) = CStr(totproduct)
            DispRecord(DispStack, 10) = asif
            Call MR_ShowOrderReportSaleperson(myform, constring, rptfromdate, rptuptodate, cdt1, cdt2, assign, by, totproduct, asif, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

        ElseIf assign = "HQTR" Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [HQtr]" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = rptfromdate
            DispRecord(DispStack, 4) = rptuptodate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = assign
            DispRecord(DispStack, 8) = by
            DispRecord(DispStack, 9) = CStr(totproduct)
            DispRecord(DispStack, 10) = asif
            Call MR_ShowOrderReportHQTR(myform, constring, rptfromdate, rptuptodate, cdt1, cdt2, assign, by, totproduct, asif, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = rptfromdate
            DispRecord(DispStack, 4) = rptuptodate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = assign
            DispRecord(DispStack, 8) = by
            DispRecord(DispStack, 9) = CStr(totproduct)
            DispRecord(DispStack, 10) = asif
            Call MR_ShowOrderinReport(myform, constring, rptfromdate, rptuptodate, cdt1, cdt2, assign, by, totproduct, asif, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        End If
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1". Key
        ' "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        ocn.Close()
        Return retval11

    End Function


End Class
