Imports GaldaNex.JK_ModCommonForAll
Imports GaldaNex.localV
Imports GaldaNex.JK_Procedures

Partial Public Class ReportEssMfg

    Function Sk_UntestedPackMaterials(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As Object = "", Optional ByVal RptLegend As Object = "")
        ' Any runtime error is skipped and execution continues with the next statement, so a
        ' failing step leaves no trace and the function still returns.
        On Error Resume Next
        Dim reportName As String
        Dim aintDiff As Integer
        Dim ConnectionString As String

        Dim OleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter 'NOT ACCESS
        Dim dboeConnection As System.Data.OleDb.OleDbConnection
        Dim OleCommand As System.Data.OleDb.OleDbCommand
        Dim rdr As System.Data.OleDb.OleDbDataReader
        Dim sqlstr As String

        Dim SumBatchCount As Double
        Dim rst As New ADODB.Recordset             'NOT ACCESS
        Dim rst1 As New ADODB.Recordset            'NOT ACCESS
        Dim mdt1, mdt2 As String
        Dim tblcount As Integer
        Dim dt1 As Date
        Dim dt2 As Date
        Dim stDate As String
        Dim enDate As String
        Dim dtA As New DataTable
        Dim rptLib As String

        Dim dhColDef, dhColDef2, dhColDef3 As DataHelperColDef
        Dim dhColFrmt, dhColFrmt2, dhColFrmt3 As DataHelperColFormat
        Dim dh As DataHelper = New DataHelper()
        Dim cngp As Integer

        Dim rptFirstHead, rptSecondHead, rptThirdHead, rptFourthHead, rptFifthHead As String
        rptFirstHead = "" : rptSecondHead = "" : rptThirdHead = "" : rptFourthHead = "" : rptFifthHead = ""

        rptLib = My.Application.Info.DirectoryPath
        ' Replace removes every "Bin" in the path, and is case-sensitive.
        rptLib = rptLib.Replace("Bin", "")
        ConnectionString = constring
        common.pmsConnectionString = constring

        Dim acDbConnection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection
        common.pmsOpenConnection(acDbConnection)

        Dim dtrec As New Collections.Specialized.ListDictionary
        ' The DataSource must be cleared before Rows.Clear, because the rows of a data-bound
        ' DataGridView cannot be cleared directly.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear() : myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        'CALLING DATE DIALOG        
        Dim errFnd As Boolean = False
        Call Sk_CallDateDialog(errFnd)
        If errFnd = True Then acDbConnection.Close() : Exit Function
        ' These take cdt1 and cdt2 from the date dialog, not the cddt1 and cddt2 parameters.
        P_Dt1 = Format(cdt1, "dd/MM/yyyy") : P_Dt2 = Format(cdt2, "dd/MM/yyyy")


        ''''''NEW STACK'''
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Un Tested Packing Material|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = ConnectionString
        dispRecord(DispStack, 3) = CStr(P_Dt1) 'DateString
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ''''''END NEW STACK'''

        ar_UntestedPackMaterials(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dtA, LoginOperator, "", "", 0)
        'END REPORT

        dtrec.Clear()
        ' DispStack is passed ByVal, so this entry is the only way the caller gets the incremented
        ' depth.
        dtrec.Add("1", DispStack)
        ' The array is passed by reference, so the caller's array already holds the new row.
        dtrec.Add("2", dispRecord)
        acDbConnection.Close()
        Return dtrec
    End Function

End Class
