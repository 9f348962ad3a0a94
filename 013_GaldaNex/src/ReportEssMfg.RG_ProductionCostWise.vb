#Region "Imports"

Imports Microsoft.VisualBasic
Imports System.Object
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Security
Imports System.Security.Permissions
Imports VBRUN
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Collections.Specialized
Imports System.Data.DataTable
Imports System.Data.DataRow
Imports System.Data.DataColumn
Imports System.Data.DataSet
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbCommand


#End Region

Partial Public Class ReportEssMfg

#Region "Production Cost Group Wise"


    ''' <summary>
    ''' Returns a ListDictionary: key "1" holds the advanced stack index, key "2" the history array.
    ''' DispStack is passed by value, so callers must read the new index from here.
    ''' </summary>
    Public Function RG_ProductionCostWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        ' Any failing step, including the connection open, is skipped and the rest still runs.
        On Error Resume Next
        pmsConnectionString = constring
        Dim dt As Object


        Dim con1 As New OleDbConnection
        pmsOpenConnection(con1)


        Dim myprodset As New ListDictionary

        ' Unbinding first lets Rows.Clear succeed, since it throws on a bound grid.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        myform.lblGSTR.text = ""

        p_Dt1 = Format(cdt1, "yyyy/MM/dd")
        p_Dt2 = Format(cdt2, "yyyy/MM/dd")

        ' Advancing first keeps the previous entry intact. A failing history write closes the
        ' connection and is raised to the caller.
        On Error GoTo ProdCostWiseErr
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production - Product Cost And Group Wise " & "|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(p_Dt1)
        dispRecord(DispStack, 4) = CStr(p_Dt2)

        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_ProductionCostWise(myform, constring, p_Dt1, p_Dt2, cddt1, cddt2, dt, LoginOperator, "", "", 0)

        myprodset.Clear()

        myprodset.Add("1", DispStack)
        myprodset.Add("2", dispRecord)

        con1.Close()

        Return myprodset

ProdCostWiseErr:
        con1.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)


    End Function


#End Region


End Class
