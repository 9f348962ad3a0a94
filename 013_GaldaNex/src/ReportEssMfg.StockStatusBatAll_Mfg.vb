Imports System.Data.OleDb
Partial Public Class ReportEssMfg


    Public Function StockStatusBatAll_Mfg(ByVal myform As Object, ByVal constring As String, _
                                      ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, _
                                      ByVal cddt2 As Date, ByVal DispStack As Object, _
                                      ByVal dispRecord As Object(,), _
                                      ByVal LoginOperator As String, _
                                      Optional ByVal RptMenuPath As String = "", _
                                      Optional ByVal RptLegend As String = "") As Object
        ' Errors are skipped and the next line runs, so a failed step, such as a dispRecord row
        ' out of range, does not stop the connection close or the return.
        On Error Resume Next
        pmsConnectionString = constring
        Dim dt As Object
        Dim cnAdo As New OleDbConnection
        pmsOpenConnection(cnAdo)
        StockStatusBatAll_Mfg = New Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' The new depth picks the dispRecord row that holds this report's state for drill-back.
        DispStack = DispStack + 1
        ' Column 0 joins the title and 5 with "|PMS|".
        dispRecord(DispStack, 0) = "All Stock Item Wise" & "|PMS|" & CStr(5)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_StockStatusBatAll_Mfg(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dt, LoginOperator, "", "", 0)
        StockStatusBatAll_Mfg.Clear()
        ' Key "1" returns the new depth and "2" the record table.
        StockStatusBatAll_Mfg.Add("1", DispStack)
        StockStatusBatAll_Mfg.Add("2", dispRecord)
        cnAdo.Close()
    End Function

End Class
