Imports GaldaNex.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports adodb


Imports System.Data



Partial Public Class ReportEssMfg


    Public Function StockStatusEvaluationWithOutBatch_Mfg(ByVal myform As Object, ByVal constring As String, _
                                         ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                        ByVal DispStack As Object, ByVal dispRecord(,) As Object _
                        , ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' Any error moves on to the next line, so a failed step still returns the dictionary and
        ' closes the connection.
        On Error Resume Next

        pmsConnectionString = constring
        Dim dt As DataTable

        Dim pmsConnection As New OleDbConnection
        Call pmsOpenConnection(pmsConnection)
        Dim dd As New Collections.Specialized.ListDictionary

        ' The binding is removed first because a bound grid cannot have its rows cleared.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' dispRecord must have room for this index and columns 0 to 6.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Evaluation All Without Item Wise" & "|PMS|" & Enumrptm.Evaluation_All_Without_Batch_Wise
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2


        ar_StockStatusEvaluationWithOutBatch_Mfg(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dt, LoginOperator)


        dd.Clear()
        ' DispStack is passed ByVal, so the caller only gets the new top through key "1".
        dd.Add("1", DispStack)
        dd.Add("2", dispRecord)


        pmsConnection.Close()
        Return dd
    End Function
End Class
