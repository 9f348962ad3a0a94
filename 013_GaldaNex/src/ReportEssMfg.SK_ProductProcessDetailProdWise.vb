Imports System.Data.OleDb
Imports System.Collections.Specialized
Partial Public Class ReportEssMfg

    Public Function SK_ProductProcessDetailProdWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object

        On Error Resume Next

        Dim munit_dtl As New DataTable
        pmsConnectionString = constring
        Dim CN As New OleDbConnection
        pmsOpenConnection(CN)


        Dim re As New ListDictionary           'FOR MULTIPLE DT1 AND DT2 DISPLAY


        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()


        myform.lblGSTR.text = ""

        Dim canceled As Boolean = False
        Call Sk_CallDateDialog(canceled)

        ' Cancelling returns Nothing and adds no history entry, after the grid has already been
        ' emptied.
        If canceled = True Then
            CN.Close()
            Exit Function
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")


        ' DispStack is passed ByVal, so this increment reaches the caller only through the
        ' returned dictionary.
        DispStack = DispStack + 1

        dispRecord(DispStack, 0) = "Production Start Process" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)          'Choosen Date condition
        dispRecord(DispStack, 4) = CStr(P_Dt2)          'choosen date condition
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        Call ar_ProductProcessDetailProdWise(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, munit_dtl, LoginOperator, "", "", 0)


        ' The caller reads key "1" for the new stack depth and key "2" for the history array.
        re.Clear()
        re.Add("1", DispStack)
        re.Add("2", dispRecord)
        CN.Close()
        Return re


    End Function

End Class
