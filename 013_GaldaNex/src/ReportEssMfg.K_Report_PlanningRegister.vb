Partial Public Class ReportEssMfg
    Function K_Report_PlanningRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Errors are skipped silently, so the dictionary returns even if filling fails.
        On Error Resume Next
        Dim aryMST As New DataTable
        '-----
        common.pmsConnectionString = constring
        Dim salConn As New OleDb.OleDbConnection
        common.pmsOpenConnection(salConn)
        Dim MemColDef As New Collections.Specialized.ListDictionary
        '---
        myform.dg.DataSource = Nothing  '-clears previous grid 
        myform.dg.Rows.Clear() '-for clearing any left grid header name 
        myform.dg.Columns.Clear()  '-for clearing any left grid columns 
        myform.lblGSTR.text = ""
        Dim LastExitFlag As Boolean = False
        Call JK_ModCommonForAll.Sk_CallDateDialog(LastExitFlag)
        ' Cancelling returns Nothing before the push, leaving the caller's stack unchanged.
        If LastExitFlag = True Then salConn.Close() : Exit Function
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        '-------
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Listing Register-Production Planning" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        ' These are cdt1 and cdt2 from the dialog, the same dates used for filling.
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2

        Call ar_PlanningRegister(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, aryMST, LoginOperator)
        '---for closing open connection---
        MemColDef.Clear()
        ' DispStack is ByVal, so key "1" is how the new stack depth reaches the caller.
        MemColDef.Add("1", DispStack)
        MemColDef.Add("2", dispRecord)
        salConn.Close()
        Return MemColDef
    End Function
End Class
