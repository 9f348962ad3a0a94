Imports PmsEssReportBL4.JK_ModCommonCoding
Imports PmsEssReportBL4.JK_ModCommonForAll

Partial Public Class ReportEssMfg

#Region "ProductionSk"

    Public Function SK_AnalysisHourReport(myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        PmsConnectionString = constring
        Dim con2 As New OleDb.OleDbConnection
        pmsOpenConnection(con2)
        Dim LR As New System.Collections.Specialized.ListDictionary
        ' Unbind the grid first, because a bound DataGridView refuses Rows.Clear.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim locRepMaster As Boolean = False
        Sk_CallDateDialog(locRepMaster)
        ' Exits returning Nothing, with the history left unchanged.
        If locRepMaster = True Then con2.Close() : Exit Function

        P_Dt1 = Format(cdt1, "yyyy/MM/dd")
        P_Dt2 = Format(cdt2, "yyyy/MM/dd")
        ' The new entry goes one slot above the caller's top, so dispRecord must have room for it.
        DispStack = DispStack + 1
        '=====================================================================================================
        dispRecord(DispStack, 0) = ("Production - Hour Analysis Report |PMS|" & 3)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_AnalysisHourReport(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, Nothing, LoginOperator, "", "", 0)
        LR.Clear()
        ' The caller gets the new stack depth under key "1" and the history under key "2", because
        ' DispStack is passed ByVal.
        LR.Add("1", DispStack) : LR.Add("2", dispRecord)
        con2.Close()
        SK_AnalysisHourReport = LR
    End Function

#End Region

End Class
