Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb


Partial Public Class ReportEssNet

    Function ProfitGroupWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean,
                              ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "",
                       Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing line is skipped and execution goes on with the next one, including a
        ' failed connection open.
        On Error Resume Next
        Dim err As New clsPmsErrorLog

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        Dim dt1 As Date
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim sqldateuniv As String
            sqldateuniv = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sqldateuniv, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified, -1)
            ' An unset Date converts to "12:00:00 AM", so this comparison also catches a date
            ' that was never filled in.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' dt1 is only set here, when the company year is used because the dates were
                ' missing. Otherwise it keeps the default Date.
                dt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A return value of 5 ends the routine without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If
        Dim fromdt As String
        Dim todt As String
        ' The query dates are kept as MM/dd/yyyy text, while cdt1 and cdt2 stay as dates.
        fromdt = Format(cdt1, "MM/dd/yyyy")
        todt = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ''''''''''''''''''''''''''''''''''''''business type form '''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim sp1 As String
        Dim sp2 As String
        Dim str1 As String
        Dim str2 As String
        Dim str4 As String
        Dim sp1width As String
        Dim bt As String
        Dim sp2align As String
        Dim str2field As String
        Dim str2table As String
        Dim str3fld As String
        Dim str3table As String
        Dim formcaption As String
        Dim str1result As String
        Dim t As Object
        Dim reportperiod As Integer
        Dim selectedcount As Integer
        Dim selecttype As Integer
        Dim firstusrctrl As Integer
        Dim secondusrctrl As Integer
        Dim showmargin As Integer

        sp1 = "|SL|Sale, Transferout"
        str1 = "Select type"
        str2 = "2000"
        sp2 = "1"
        str2table = "SELECT [group].groupname, [group].gno FROM [group]"
        str2field = "Group Name, Group No"
        sp1width = "4000,1000"
        sp2align = "1,1"

        str1result = "LESS CREDIT,WITH CR TAX AMT"

        str3fld = "SELECT TYPE"
        str3table = "3500"
        bt = "1"
        ' The margin column starts ticked. Its final state is read back below.
        SK_FrmCusparty.Check1.Checked = True
        formcaption = "Select Invoice Type Group Wise Report"
        Sk_LoadCusparty(sp1, 1, str1, str2, sp2, 1, cn, 0, "", "Include Margin Column", str2table, 0, str2field, sp1width, sp2align, 1, cn, str1result, 1, str3fld, str3table, bt, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, formcaption, "", "", False)
        ' The reject box being ticked means the selection was cancelled.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

        ' Both type rows ticked or both unticked give selecttype 1. Only row 1 gives 2 and
        ' sets secondusrctrl. Only row 2 gives 3 and sets firstusrctrl.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0)) Then
            selecttype = 1
        ElseIf (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1) Then
            selecttype = 2
            secondusrctrl = 1
        ElseIf (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Then
            selecttype = 3
            firstusrctrl = 1
        End If

        ' A grid with only its header row has no groups, so no report is produced.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        Else
            ' Collects column 3 of each ticked row as a comma list. For example, ticked rows
            ' with group numbers 7 and 12 give "7,12".
            For t = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(t, 1) = 1) Then
                    If (str4 = "") Then
                        str4 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(t, 3)
                    Else
                        str4 = str4 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(t, 3)
                    End If
                    reportperiod = reportperiod + 1
                    selectedcount = selectedcount + 1
                End If
            Next
            ' With no group ticked, every group is listed. For example, three rows holding
            ' group numbers 4, 7 and 9 give str4 "4,7,9" and reportperiod 3.
            If selectedcount = 0 Then
                For t = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If (str4 = "") Then
                        str4 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(t, 3)
                    Else
                        str4 = str4 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(t, 3)
                    End If
                    reportperiod = reportperiod + 1
                Next
            End If
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            showmargin = 1
        Else
            showmargin = 0
        End If

        Dim showchargeonpdf As Boolean
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            showchargeonpdf = True
        Else
            showchargeonpdf = False
        End If

        Dim hidepartydetails As Boolean
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            hidepartydetails = True
        Else
            hidepartydetails = False
        End If

        ' str4 stays empty only when the group numbers read are blank.
        If str4 = "" Then
            MsgBox("No Data In Selected Period", MsgBoxStyle.OkOnly)
            cn.Close()
            Exit Function
        End If

        ' Pushes one record onto the display stack. Slots 1 to 12 hold the same settings
        ' passed to ProfitGroupWise, so the report can be shown again from this record.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Group Wise Profit Analysis|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fromdt
        DispRecord(DispStack, 4) = todt
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(selecttype)
        DispRecord(DispStack, 8) = str4
        DispRecord(DispStack, 9) = CStr(showmargin)
        DispRecord(DispStack, 10) = CStr(showchargeonpdf)
        DispRecord(DispStack, 11) = CStr(hidepartydetails)
        DispRecord(DispStack, 12) = CStr(dt1)

        Call ProfitGroupWise(myform, constring, fromdt, todt, cdt1, cdt2, selecttype,
                             str4, showmargin, showchargeonpdf, hidepartydetails, dt1, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' ListDictionary.Add rejects a key that is already present, so the entries from the
        ' previous run are cleared first.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn.Close()
        ' Every early exit returns Nothing instead of this dictionary.
        Return retval11
    End Function

End Class
