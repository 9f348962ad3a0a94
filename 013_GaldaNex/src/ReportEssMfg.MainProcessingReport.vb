Partial Public Class ReportEssMfg

    Public Function MainProcessingReport(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        ' Any failing statement is skipped and the next one runs, so an error never stops the
        ' report.
        On Error Resume Next
        pmsConnectionString = constring

        Dim dt As DataTable
        Dim cnesstmp As New OleDb.OleDbConnection
        Call pmsOpenConnection(cnesstmp)
        Dim chktype3 As Integer

        Dim cntype As Object
        Dim CnField As Object

        Dim cnt As Object
        Dim num As Object
        Dim op As Object
        Dim clp As Object

        Dim complist As New System.Collections.Specialized.ListDictionary

        myform.dg.DataSource = DBNull.Value
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim UseReportDate As Boolean = False

        Call Sk_CallDateDialog(UseReportDate)

        ' Exiting here, or at the cancel and empty-grid checks below, returns Nothing and leaves
        ' the stack untouched.
        If UseReportDate = True Then

            cnesstmp.Close()
            Exit Function

        End If

        P_Dt1 = Format(CDT1, "dd/MM/yyyy")
        P_Dt2 = Format(CDT2, "dd/MM/yyyy")

        op = "|SL|By Date, By Product"
        cnt = "Select Type"
        num = "300"
        clp = 1
        cntype = 1
        CnField = 2
        Dim tit As String

        tit = Space(100) + "Select By Date Or By Product"
        Call JK_LoadCusparty(CStr(op), CLng(clp), CStr(cnt), CStr(num), CStr(cntype), CnField, CType(cnesstmp, OleDb.OleDbConnection), 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, CStr(tit))


        If SK_FrmCusparty.JK_Close = True Then cnesstmp.Close() : Exit Function
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then cnesstmp.Close() : Exit Function

        ' A ticked first row ("By Date", first in op) gives 0; anything else gives 1.
        If SK_FrmCusparty.DataGridView1.Rows.Item(0).Cells(0).Value = True Then

            chktype3 = 0
        Else
            chktype3 = 1
        End If

        ' DispStack is passed by value, so callers see the new depth only through key "1" of the
        ' result. It must stay within dispRecord's first bound.
        DispStack = DispStack + 1

        dispRecord(DispStack, 0) = "Production-Production Report" & "|" & "PMS" & "|" & CStr(3)
        dispRecord(DispStack, 1) = myform

        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CType(P_Dt1, String)
        dispRecord(DispStack, 4) = CType(P_Dt2, String)
        dispRecord(DispStack, 5) = CType(CDT1, String)
        dispRecord(DispStack, 6) = CType(CDT2, String)
        dispRecord(DispStack, 7) = CType(CDT2, String)

        Call ar_MainProcessingReport(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, chktype3, dt, LoginOperator)

        ' Callers read the stack depth from key "1" and the records from key "2".
        complist.Clear()
        complist.Add("1", DispStack)
        complist.Add("2", dispRecord)

        cnesstmp.Close()

        MainProcessingReport = complist
    End Function

End Class
