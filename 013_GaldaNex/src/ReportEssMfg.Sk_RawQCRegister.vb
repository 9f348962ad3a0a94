Imports VB = Microsoft.VisualBasic
Imports GaldaNex.JK_ModCommonForAll


Partial Public Class ReportEssMfg

    Public Function Sk_RawQCRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        'initialisation
        On Error Resume Next
        Dim rs As New DataTable
        pmsConnectionString = constring
        Dim conn As New OleDb.OleDbConnection
        pmsOpenConnection(conn)
        Dim result As New Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim ef As Boolean = False
        Call Sk_CallDateDialog(ef)
        ' Cancelling the date dialog returns Nothing before the stack grows, so the caller keeps
        ' its old stack.
        If ef = True Then
            conn.Close()
            Return Nothing
        End If

        P_Dt1 = VB.Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = VB.Format(cdt2, "dd/MM/yyyy")
        ' Each run pushes one entry, and columns 0 to 6 hold what is needed to reopen this report.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Raw Material Q.C Register" & "|" & "PMS" & "|" & CStr(3)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_RawQCRegister(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, rs, LoginOperator, "", "", 0)

        result.Clear()
        ' The caller reads the new stack depth under key "1" and the record array under key "2".
        result.Add("1", DispStack)
        result.Add("2", dispRecord)
        conn.Close()
        Return result
    End Function
End Class
