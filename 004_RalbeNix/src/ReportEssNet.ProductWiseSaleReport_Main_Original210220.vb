Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Partial Public Class ReportEssNet

    Public Function ProductWiseSaleReport_Main_Original210220(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Errors are skipped, so a failed step lets the following lines run anyway.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Call SK_FrmCusparty.MSHFlexGrid2.Clear()
        Call SK_FrmCusparty.MSHFlexGrid1.Clear()
        cdt1 = cddt1
        cdt2 = cddt2
        Dim dateStr1, dateStr2 As Object
        If UseReportDateUniv = False Then
            Dim rs1 As New ADODB.Recordset
            Dim sSql As Object = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(sSql, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' If either date is not a usable date or is bare midnight, the range falls back to the
            ' company's yearfrom and yearto.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs1.Close()
            ' A dialog result of 5 ends the run with no report and no history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' The MM/dd/yyyy strings are the form stored in history and passed to the report.
        dateStr1 = Format(cdt1, "MM/dd/yyyy")
        dateStr2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        Dim SelField1 As Object
        SelField1 = "|SL|Sale, TransferOut,Sales Return (F5),TOut Return (F5)"
        Dim SelField As Object, SelFieldNm As Object
        SelField = "SELECT TYPE"
        Dim SelFieldWid As Object
        SelFieldWid = "4000"
        Dim SelFieldNoChk As Object
        SelFieldNoChk = "1"
        Dim titleName As String
        titleName = "Select Invoice Type Batch Wise Product Report"

        Call Sk_LoadCusparty(SelField1, 1, SelField, SelFieldWid, SelFieldNoChk, 1, cn, 0, "AMT Is Greater/Less Than" & Environment.NewLine & "ie. [>500/<500]", "Batch Wise", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, titleName, "", "", False)


        ' A rejected picker ends the run without returning a value.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
        Else
            ' A grid with only its header row means no invoice types were offered, so nothing
            ' runs.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            Dim CusParty As String
            CusParty = ""
            ' The amount filter is kept only when it holds a comparison sign, for example ">500"
            ' or "<500".
            If InStr(SK_FrmCusparty.Text1.Text, "<") > 0 Then CusParty = SK_FrmCusparty.Text1.Text
            If InStr(SK_FrmCusparty.Text1.Text, ">") > 0 Then CusParty = SK_FrmCusparty.Text1.Text

            Dim PartyMonth As Boolean
            PartyMonth = False
            If SK_FrmCusparty.Check1.Checked = True Then PartyMonth = True

            Dim billcopy1 As Object
            Dim billcopy2 As Object
            Dim rejectcopy3 As Object
            ' Rows 1 and 2 are Sale and TransferOut. Both ticked or both unticked gives 3, only
            ' Sale gives 1, and only TransferOut gives 2.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
                billcopy1 = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    billcopy1 = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        billcopy1 = 2
                    End If
                End If
            End If

            billcopy2 = 0
            rejectcopy3 = 0
            ' Row 3 (Sales Return) sets billcopy2 to 1 when ticked and leaves it 0 otherwise.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then billcopy2 = 1

            ' Row 4 (TOut Return) works the same way for rejectcopy3.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then rejectcopy3 = 1
            Dim Sk_AddTitleName As String
            Dim SelCstSFrom As Object
            Dim SelCstSTo As Object


            ' All picker values are read above this line, and the picker is closed before the
            ' report runs.
            SK_FrmCusparty.Close()

            cn.Close()

            ' Check1 sends the run to the batch-wise report, and CusParty is not passed on that
            ' path.
            If PartyMonth Then
                ' Each run adds one history entry at DispStack + 1, so DispRecord needs a free row
                ' there.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(dateStr1)
                DispRecord(DispStack, 4) = CStr(dateStr2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(SelCstSFrom)
                DispRecord(DispStack, 8) = CStr(SelCstSTo)
                DispRecord(DispStack, 9) = CStr(billcopy1)
                DispRecord(DispStack, 10) = CStr(billcopy2)
                DispRecord(DispStack, 11) = CStr(rejectcopy3)
                Call ProductWiseSaleReport_BatchWise_Original210220(myform, constring, dateStr1, dateStr2, cdt1, cdt2, billcopy1, billcopy2, rejectcopy3, LoginOperator, RptMenuPath, RptLegend)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(dateStr1)
                DispRecord(DispStack, 4) = CStr(dateStr2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(billcopy1)
                DispRecord(DispStack, 8) = CStr(billcopy2)
                DispRecord(DispStack, 9) = CStr(rejectcopy3)
                DispRecord(DispStack, 10) = CusParty
                Call ProductWiseSaleReport_Original210220(myform, constring, dateStr1, dateStr2, cdt1, cdt2, billcopy1, billcopy2, rejectcopy3, CusParty, LoginOperator, RptMenuPath, RptLegend)
            End If

            ' Key "1" holds the new history count and key "2" holds the history array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If

    End Function

End Class
