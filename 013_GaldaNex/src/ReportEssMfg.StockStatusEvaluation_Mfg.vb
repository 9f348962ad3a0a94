Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.OleDb

Partial Public Class ReportEssMfg


    Function StockStatusEvaluation_Mfg(ByVal myform As Object, ByVal constring As String, _
                 ByVal UseReportDateUniv As Object, _
                 ByVal cddt1 As DateTime, _
                 ByVal cddt2 As DateTime, _
                 ByVal DispStack As Object, _
                 ByVal dispRecord(,) As Object, _
                 ByVal LoginOperator As String, _
                 Optional ByVal RptMenuPath As String = "", _
                 Optional ByVal RptLegend As String = "") As Object

        ' Under On Error Resume Next a failing step is skipped and the rest still runs, so the
        ' dictionary is returned even when the report fails.
        On Error Resume Next
        pmsConnectionString = constring
        Dim rsDataset
        Dim ADOOpenOledbConnection As New System.Data.OleDb.OleDbConnection
        Call pmsOpenConnection(ADOOpenOledbConnection)
        Dim l As New System.Collections.Specialized.ListDictionary

        ' Empty the grid fully before the report fills it again.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""


        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1" of
        ' the returned dictionary.
        DispStack = DispStack + 1
        ' Title, source and a number are joined with "|" to fit one slot.
        dispRecord(DispStack, 0) = _
               "Stock Evaluation Report For All Company" & "|" & "PMS" & "|" _
                 & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_StockStatusEvaluation_Mfg(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, rsDataset, LoginOperator, "", "", 0)
        l.Clear()
        l.Add("1", DispStack)
        l.Add("2", dispRecord)
        ADOOpenOledbConnection.Close()
        Return l
    End Function
End Class
