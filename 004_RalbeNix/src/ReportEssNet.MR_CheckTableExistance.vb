Imports System
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports RalbeNix.Global_Renamed

Imports Microsoft.Win32

Partial Public Class ReportEssNet

    Public Function MR_CheckTableExistance(ByVal tblName As String, ByVal constring As String) As Boolean
        On Error Resume Next
        Dim errmsg As New clsPmsErrorLog
        Dim adocon As New ADODB.Connection
        Dim i As Integer
        adocon.ConnectionString = constring
        adocon.Open()
        ' An empty table name counts as existing and returns before the schema is read.
        If tblName = "" Then
            adocon.Close()
            MR_CheckTableExistance = True
            Exit Function
        End If
        If adocon.State <> ObjectStateEnum.adStateOpen Then
            MR_CheckTableExistance = False
            Exit Function
        End If
        Dim AdoSchema As New ADODB.Recordset
        AdoSchema = adocon.OpenSchema(SchemaEnum.adSchemaTables)
        Do While AdoSchema.EOF = False
            ' The match ignores case, so "Tax" matches "TAX".
            If (LCase(AdoSchema.Fields("TABLE_NAME").Value) = LCase(tblName)) Then
                adocon.Close()
                MR_CheckTableExistance = True
                Exit Function
            End If
            AdoSchema.MoveNext()
        Loop
        AdoSchema.Close()
        adocon.Close()
        MR_CheckTableExistance = False
    End Function

    Public Function MR_TaxStructureList_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim errmsg As New clsPmsErrorLog
        Dim adocon As New ADODB.Connection
        adocon.Open(constring)
        adocon.Close()
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        ' DispStack is passed ByVal, so the caller only sees this new depth through key "1" of the
        ' returned dictionary.
        DispStack += 1

        ' Each stack slot holds the title with the system and code, the form, the connection
        ' string and both dates as text.
        DispRecord(DispStack, 0) = "Tax Structure List|PMS|" & 3
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cddt1)
        DispRecord(DispStack, 4) = CStr(cddt2)
        MR_TaxStructureList((myform), constring, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' The same shared dictionary is cleared and refilled on every call.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11

    End Function

End Class
