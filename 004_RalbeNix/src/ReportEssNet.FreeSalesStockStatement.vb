Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Shows a Detail/Summary chooser and runs that report. Returns retval11 with key "1" for the
    ''' new stack depth and key "2" for DispRecord. DispStack is ByVal, so the caller sees the new
    ''' depth only through this result.
    ''' </summary>
    Function FreeSalesStockStatement(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object
        '*************************Report Start From Here*********************************************
        On Error Resume Next

        Dim k As New clsPmsErrorLog
        Dim cn As ADODB.Connection

        cn = New ADODB.Connection
        cn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        Dim Words As String = "|SL|DETAIL, SUMMARY"
        ' Row 1 of the chooser grid is DETAIL and row 2 is SUMMARY. The chosen row has 1 in column
        ' 1.
        Sk_ModCusparty.Sk_LoadCusparty(Words, 1, "Select:", "2000", "1", 2, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, _
                       "Select Detail OR Summary Wise Report", "", "", False)
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function 'CHECK USER HITS CANCEL OR CLOSE OF FORM AND HAS NOT SELECTED AN OPTION THEN RETURN BACK TO CALLING FROM
        ' One row means only the header row, so nothing was offered or chosen.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
        ' Row 1 is tested first, so Detail wins if both rows are marked.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            ' DispRecord must have room for index DispStack + 1 and columns 0 to 7.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Free && Stock Statement Report|PMS|" & 6
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(UseReportDateUniv)
            DispRecord(DispStack, 4) = CStr(cddt1)
            DispRecord(DispStack, 5) = CStr(cddt2)
            DispRecord(DispStack, 6) = CStr(cdt1)
            DispRecord(DispStack, 7) = CStr(cdt2)
            FreeStockReconciliationAllDetail(myform, constring, UseReportDateUniv, cddt1, cddt2, LoginOperator)
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sales && Stock Statement (Summary) Report All|PMS|" & 6
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(UseReportDateUniv)
            DispRecord(DispStack, 4) = CStr(cddt1)
            DispRecord(DispStack, 5) = CStr(cddt2)
            DispRecord(DispStack, 6) = CStr(cdt1)
            DispRecord(DispStack, 7) = CStr(cdt2)
            FreeStockReconciliationAllSummary(myform, constring, UseReportDateUniv, cddt1, cddt2, LoginOperator)
        End If

        Sk_ModCusparty.SK_FrmCusparty.Close()
        ' ListDictionary.Add rejects a duplicate key, so the keys from an earlier call are cleared
        ' first.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()

        Return retval11

    End Function

End Class
