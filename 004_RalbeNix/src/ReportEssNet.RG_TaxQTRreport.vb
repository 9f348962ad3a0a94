Option Strict Off
Option Explicit On

Imports ADODB
Imports BaseClass
Imports PmsEssDbNet.Ess_Pms
Imports System.Windows.Forms
Imports PmsEssSysNet4v2.Module10

Partial Public Class ReportEssNet

    Function RG_TaxQTRreport(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date)
30:
        ' Most failing statements are skipped and execution continues with the next one; a failed
        ' connection open or company query is passed to the caller.
        On Error Resume Next
        Dim rs_comp As ADODB.Recordset
        Dim strSql As String
        Dim invDate As String
        Dim h_invDate As String
        Dim strVch As String
        Dim DyDtBookClose As Date
        Dim strLedgerSql As String
        Dim ledgerList As String
        Dim isChecked As Boolean
        Dim microFarea As Boolean
        Dim smallFarea As Boolean
        Dim largeFarea As Boolean
        Dim mediumFarea As Boolean
        Dim agricFarea As Boolean
        Dim othFarea As Boolean
        Dim errLog As New clsPmsErrorLog
        Dim cnReportConnection As Connection

        cnReportConnection = New Connection
40:
        cnReportConnection.Open(constring)
        If Err.Number <> 0 Then
            Dim openErr As Exception = Err.GetException()
            On Error GoTo 0
            Throw openErr
        End If
        cdt1 = cddt1
        cdt2 = cddt2
        ' When this flag is 0 the date dialog is always shown; otherwise it is shown only when a
        ' bound is missing.
        If UseReportDateUniv = 0 Then
41:
42:
            rs_comp = New ADODB.Recordset
            strSql = "SELECT yearfrom, yearto,prefix From company"
43:
            rs_comp.Open(strSql, cnReportConnection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                Dim queryErr As Exception = Err.GetException()
                On Error GoTo 0
                cnReportConnection.Close()
                Throw queryErr
            End If
            'check for date range and allow
44:
            ' An unset Date reads as midnight, so either missing bound makes the company's
            ' financial year the default range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs_comp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs_comp.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = rs_comp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
47:
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs_comp.Close()
            ' A dialog result of 5 ends the function without recording or producing anything.
            If Sk_CallDateDialog(constring, 0) = 5 Then
45:
                cnReportConnection.Close()
                Exit Function
46:
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnReportConnection.Close()
                    Exit Function
                End If
            End If
        End If
48:
        ' Month comes first, so the 5th of October is written as 10/05 followed by the year.
        invDate = Format(cdt1, "MM/dd/yyyy")
        h_invDate = Format(cdt2, "MM/dd/yyyy")

        ' The parameters are ByVal, so these assignments do not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2
        ' The book-close date is the day before the range starts, so a start of 07/01 gives 06/30.
        DyDtBookClose = cdt1.AddDays(-1)

        invDate = Format(cdt1, "MM/dd/yyyy")
        h_invDate = Format(cdt2, "MM/dd/yyyy")

        strVch = "|SL|SALE,|SL|PURCHASE,CREDIT NOTE,DEBIT NOTE,SALERETURN,PURCHASERETURN"

        strLedgerSql = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"

        ' An April-to-June range gets no "Include Journal" option; every other range offers it.
        If Month(cdt1) = 4 And Month(cdt2) = 6 Then
49:
            Call Sk_LoadCusparty(strVch, 1, "", "3000", "1", 1, cnReportConnection, 1, "", "", strLedgerSql, 0, "SELECT TAX", "2000,1000", "1,1", 1, cnReportConnection, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        Else
            Call Sk_LoadCusparty(strVch, 1, "", "3000", "1", 1, cnReportConnection, 1, "", "Include Journal", strLedgerSql, 0, "SELECT TAX", "2000,1000", "1,1", 1, cnReportConnection, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        End If

        ' When this box is ticked nothing is recorded or run, and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
51:
52:
            cnReportConnection.Close()
        Else

            Dim k As Object, j As Integer

            j = 0
53:
            ' A grid with only its header row has no size groups to read.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnReportConnection.Close()
                Exit Function
            End If
54:
            If SK_FrmCusparty.Check1.Checked = True Then
                isChecked = True
            End If
55:
            ' Column 1 holding 1 marks a ticked ledger; the column 3 codes are joined with commas,
            ' e.g. A, B and C give "A,B,C".
            For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 1) = 1 Then
                    If ledgerList = "" Then
                        ledgerList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                    Else
                        ledgerList = ledgerList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                    End If
                    j = 1
                End If
56:
            Next
57:
            ' If no ledger was ticked, every ledger is included rather than none.
            If j = 0 Then
                For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If ledgerList = "" Then
                        ledgerList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                    Else
                        ledgerList = ledgerList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                    End If
                Next
            End If
58:
            ' Rows 1 to 6 are read in a fixed order: micro, small, large, medium, agricultural,
            ' other.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                microFarea = True
            End If
59:
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                smallFarea = True
            End If
60:
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                largeFarea = True
            End If
61:
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then
                mediumFarea = True
            End If
62:
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(5, 1) = 1 Then
                agricFarea = True
            End If
63:
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(6, 1) = 1 Then
                othFarea = True
            End If

            SK_FrmCusparty.Close()

            rs_comp.Close()

            ' Each run adds a new history entry. Slot 0 names the report, and slots 1 to 14 hold
            ' the report's arguments in call order.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "HQTR Wise Register|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = invDate
64:
            DispRecord(DispStack, 4) = h_invDate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(isChecked)
            DispRecord(DispStack, 8) = ledgerList
            DispRecord(DispStack, 9) = CStr(microFarea)
            DispRecord(DispStack, 10) = CStr(smallFarea)
            DispRecord(DispStack, 11) = CStr(largeFarea)
            DispRecord(DispStack, 12) = CStr(mediumFarea)
65:
            DispRecord(DispStack, 13) = CStr(agricFarea)
            DispRecord(DispStack, 14) = CStr(othFarea)

            RG_TaxQTRrt(myform, constring, invDate, h_invDate, cdt1, cdt2, isChecked, ledgerList, microFarea, smallFarea, largeFarea, mediumFarea, agricFarea, othFarea, LoginOperator)

            ' Key "1" holds the current stack depth, and key "2" holds the whole history array.
            cnReportConnection.Close()
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11

        End If
    End Function

End Class
