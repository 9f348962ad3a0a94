Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Collections.Specialized
Partial Public Class ReportEssMfg
    'Untested And Pending Finished Material 
    Function Sk_UntestedFinishedMaterials(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing statement is skipped and execution carries on, so a failed connection or
        ' report call still reaches the Return.
        On Error Resume Next
        Dim dtTempStock As New DataTable
        common.pmsConnectionString = constring
        Dim cn1 As New OleDb.OleDbConnection
        pmsOpenConnection(cn1)
        Dim CollectDisp As New ListDictionary
        '-----------------------------------------------------------------------------------------------------
        myform.dg.DataSource = Nothing : myform.dg.Rows.Clear() : myform.dg.Columns.Clear() : myform.lblGSTR.text = ""
        '-----------------------------------------------------------------------------------------------------

        Dim errFlag As Boolean : errFlag = False
        Call Sk_CallDateDialog(errFlag)
        If errFlag = True Then cn1.Close() : Exit Function

        ' Dates go out as dd/MM/yyyy text, e.g. 5 March 2024 becomes "05/03/2024", for both the
        ' report and the stack entry.
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim Ftype As Object
        Dim DefaultVal As Object
        Dim Cmbwidth As Object
        Dim Header As Object
        Dim HeaderCaption As Object
        Dim ReturnVal As Object

        Ftype = "|SL|UNTESTED,PENDING"
        DefaultVal = "1"
        Cmbwidth = "2000"
        Header = "Select Type"
        HeaderCaption = "Untested Or Pending Selection"
        JK_LoadCusparty(CStr(Ftype), 1, CStr(Header), CStr(Cmbwidth), CStr(DefaultVal), 2, cn1, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, CStr(HeaderCaption))
        If SK_FrmCusparty.JK_Close Then cn1.Close() : Exit Function
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then cn1.Close() : Exit Function
        ' A ticked first row gives 0; any other state gives 1.
        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then ReturnVal = 0 Else ReturnVal = 1
        ' The depth is raised before writing, so the new entry sits at the top and dispRecord must
        ' have a row for it.
        DispStack = DispStack + 1
        ' This joins to "Un Tested Finished|PMS|5".
        dispRecord(DispStack, 0) = "Un Tested Finished" & "|" & "PMS" & "|" & "" & 5 & ""
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(ReturnVal)
        ' CallReport 
        ar_UntestedFinishedMaterials(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, ReturnVal, dtTempStock, LoginOperator, "", "", 0)
        '-----------------------------------------------------------------------------------------------------
        CollectDisp.Clear()
        ' The caller reads the new depth under key "1" and the record array under key "2".
        CollectDisp.Add("1", DispStack)
        CollectDisp.Add("2", dispRecord)
        cn1.Close()
        Return CollectDisp
        '-----------------------------------------------------------------------------------------------------
    End Function

End Class
