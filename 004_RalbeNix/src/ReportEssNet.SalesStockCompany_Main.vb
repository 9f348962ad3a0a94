Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.sqlclient

Partial Public Class ReportEssNet
	
    Public Function SalesStockCompany_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any runtime error is skipped and execution goes on with the next statement, so a failed
        ' open or query does not stop the report.
        On Error Resume Next

        Dim errlogobj As New clsPmsErrorLog
        Dim condate As Date
        Dim mq1 As String
        Dim mq2 As String
        Dim mq3 As String
        Dim j As Object
        Dim k As Object
        Dim cdat As String
        Dim cddat As String
        Dim fy1 As Date
        Dim fy2 As String
        Dim del As Object
        Dim con As New ADODB.Connection
        Dim i As Object
        con.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Dim scurr As String
        Dim sprefix As String
        Dim sfilename As String
        Dim ReportType As String
        Dim ReportIncType As Integer
        Dim kk As String = ""
        Dim totcomp As Double = 0
        Dim ReportType1 As String
        Dim SalCustInc As String
        Dim SalCustExc As String
        Dim MonthInc As String
        Dim ProductInc As String
        Dim FyInc As String
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs213 As Recordset
            rs213 = New Recordset
            Dim sql213 As String
            sql213 = "SELECT yearfrom, yearto,prefix From company"

            rs213.Open(sql213, con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A missing date or a bare midnight value means no range was given, so the company's
            ' financial year bounds are used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs213.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs213.Fields("yearto").Value
                cdt1.AddDays(1)

                fy1 = rs213.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs213.Close()
            ' A dialog result of 5 ends the function with no report and no stack entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then

                    con.Close()
                    Exit Function
                End If

            End If
        End If
        cdat = VB.Format(cdt1, "MM/dd/yyyy")
        cddat = VB.Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        mq3 = "select distinct party.pname ,party.pcode from party where party.accounttype=2 order by party.pname,party.pcode"
        Dim PopupHead As String
        PopupHead = "Select One-by-One Company Wise"
        Call Sk_LoadCusparty(mq3, 0, "Company Selection", 4000, 1, 2, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, PopupHead, "", "", False)

        ' A ticked reject box means the company popup was cancelled.
        If SK_FrmCusparty.cbCheckReject.Checked = False Then
        Else
            con.Close()
            Exit Function
        End If
        ' Only one company is kept: if several rows are ticked, column 3 of the last ticked row
        ' wins.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 1) = 1 Then
                If kk = "" Then
                    kk = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                Else
                    kk = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                End If
            End If

        Next j

        If kk = "" Then
            MsgBox("Please Select Company First !!!! ",, Nothing)
            con.Close()
            Exit Function
        End If
        ' The selection is read before closing because the same popup form is reused for the
        ' invoice-type choice.
        SK_FrmCusparty.Close()

        ReportType = "|SL|Distribution,Transferout"

        PopupHead = "Select Invoice Type Report"
        Call Sk_LoadCusparty(ReportType, 1, "Select Type", "1500", 1, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, PopupHead, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con.Close()
            Exit Function
        Else
            ' One row means only the header row and nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                con.Close()
                Exit Function
            End If
        End If

        Dim check11 As Integer
        check11 = 0
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 1) = 1 Then
                check11 = check11 + 1
            End If
        Next

        ReportIncType = 1
        ' Grid rows 1 and 2 are the two invoice-type options. Row 1 alone gives 1, row 2 alone
        ' gives 2, and both or neither give 3.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                ReportIncType = 3
            Else
                ReportIncType = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                ReportIncType = 2
            Else
                ReportIncType = 3
            End If
        End If

        SK_FrmCusparty.Close()

        ' Pushes a history entry. Slots 0 to 8 hold the title, form, connection string, both
        ' dates, both formatted dates, the type code and the company, which is enough to reopen
        ' the report.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Company Wise Sales && Stock Report Analysis|PMS|" & 3
        DispRecord(DispStack, 1) = (myform)
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cdt1)
        DispRecord(DispStack, 4) = CStr(cdt2)
        DispRecord(DispStack, 5) = cdat
        DispRecord(DispStack, 6) = cddat
        DispRecord(DispStack, 7) = CStr(ReportIncType)
        DispRecord(DispStack, 8) = kk
        Call SalesStockCompany((myform), constring, (cdt1), cdt2, (cdat), (cddat), (ReportIncType), (kk), LoginOperator)
        ' The shared dictionary is cleared so that it carries only this call's stack depth under
        ' "1" and records under "2". DispStack is passed ByVal, so the new depth reaches the
        ' caller only through "1".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        con.Close()
        Return (retval11)
    End Function

End Class
