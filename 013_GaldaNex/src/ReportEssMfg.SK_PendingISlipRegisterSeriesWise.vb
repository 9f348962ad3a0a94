Imports System.Collections.Specialized

Partial Public Class ReportEssMfg

     Function SK_PendingISlipRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim dataTable1 As New DataTable
        common.pmsConnectionString = constring
        Dim oleDbConnection1 As New OleDb.OleDbConnection
        common.pmsOpenConnection(oleDbConnection1)

       
        Dim advanceDataGridview As New ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        myform.lblGSTR.text = ""

        Dim RetVal As Boolean = False
        Call JK_ModCommonForAll.Sk_CallDateDialog(RetVal)

        ' When the date dialog sets RetVal to True, the function returns Nothing, and the grid has
        ' already been cleared.
        If RetVal = True Then
            oleDbConnection1.Close()
            Exit Function
        End If
        JK_ModCommonForAll.P_Dt1 = Format$(JK_ModCommonForAll.cdt1, "dd/MM/yyyy")
        JK_ModCommonForAll.P_Dt2 = Format$(JK_ModCommonForAll.cdt2, "dd/MM/yyyy")

        ' DispStack is passed ByVal, so this increment stays local; callers get the new depth only
        ' through key "1" of the result.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Intimation Slip [Pending/ Completed]" & "|" & "PMS" & "|" & 3
        ' dispRecord is an array, so these writes land in the caller's array.
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)


        ar_PendingISlipRegisterSeriesWise(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, dataTable1, LoginOperator, "", "", 0)


        advanceDataGridview.Clear()
        advanceDataGridview.Add("1", DispStack)
        advanceDataGridview.Add("2", dispRecord)

        oleDbConnection1.Close()

        Return advanceDataGridview
    End Function

End Class
