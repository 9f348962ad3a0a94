Imports System.Collections.Specialized
Partial Public Class ReportEssMfg
#Region "Report Production Planning with Stock Shortage"

    Public Function K_Report_Planning(ByVal myform As Object,
                                  ByVal constring As String,
                                  ByVal UseReportDateUniv As Object,
                                  ByVal cddt1 As Date, ByVal cddt2 As Date,
                                  ByVal DispStack As Object,
                                  ByVal dispRecord As Object(,),
                                  ByVal LoginOperator As String,
                                  Optional ByVal RptMenuPath As String = "",
                                  Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        pmsConnectionString = constring
        Dim cn As New OleDb.OleDbConnection
        pmsOpenConnection(cn)

        Dim collectionDispData As New ListDictionary

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim tbl As New DataTable

        Dim jh As Boolean = False 'false -chk rptdate not blank
        Call Sk_CallDateDialog(jh)

        ' When the date dialog sets jh, skip the history entry and the report; the function then
        ' returns Nothing.
        If jh = True Then
            cn.Close()
            GoTo err_handler
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1" of
        ' the result. The first bound of dispRecord must be at least this new depth.
        DispStack = DispStack + 1

        ' Column 0 ends up as "Production Planning (Stock Shortage)|PMS|5".
        dispRecord(DispStack, 0) = "Production Planning (Stock Shortage)" & "|PMS|" & 5
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ''======
        ar_Report_Planning(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, tbl, LoginOperator, "", "", 0)


        collectionDispData.Clear()
        collectionDispData.Add("1", DispStack)
        ' Key "2" carries the whole array, including the row just filled for going back.
        collectionDispData.Add("2", dispRecord) 'Record that is to be displayed again on back click 
        K_Report_Planning = collectionDispData
        cn.Close()
        Exit Function
err_handler:
    End Function

#End Region


End Class
