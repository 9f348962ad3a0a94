Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop.Access.Dao
Partial Public Class ReportEssMfg
	
	
	
	Public Function ProductionYieldReport(myform As Object, constring As String, ByVal UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, DispStack As Object, dispRecord(,) As Object, LoginOperator As String, Optional RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
	
		'============================================================================
		On Error Resume Next
		pmsConnectionString = constring
		Dim ProductionYieldReportRet, ProductionYieldReportTmp As Object
		Dim dt As System.Data.OleDb.OleDbConnection 'Dim in caller program
		dt = New OleDbConnection
		pmsOpenConnection(dt)
		Dim DispStackReturn As Object
		
		DispStackReturn = New System.Collections.Specialized.ListDictionary
		
		' Unbind the grid first, because a DataGridView with a DataSource will not let its rows be
		' cleared directly.
		myform.dg.DataSource = Nothing
		myform.dg.Rows.Clear()
		myform.dg.Columns.Clear()
		myform.lblGSTR.text = ""
		
        '------------------------------------------------------------------------
        'Dialogue Box for Posting Date Value Initialization
		Dim Quit As Boolean
        Sk_CallDateDialog(Quit)
		If Quit Then
            ' If the dialog is quit, the return value is Nothing and the stack stays unchanged.
            dt.Close()
            ProductionYieldReport = ProductionYieldReportRet
			Exit Function
		End If
		
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        ' The stack depth grows before the record is stored, so each report takes the next row of
        ' dispRecord, and that row must exist.
        DispStack = DispStack + 1
			
        Dim yyyymmdd As String = DateToString(UseReportDateUniv)

        Dim UniqTag As Integer = 3
        ' A zero UseReportDateUniv gives the date-wise title; any other value gives the dept-wise
        ' one.
        If 0 = UseReportDateUniv Then
            dispRecord(DispStack, 0) = "Production-Date Plan Wise" & "|" & "PMS" & "|" & UniqTag
        Else
            dispRecord(DispStack, 0) = "Production-Dept Plan Wise" & "|" & "PMS" & "|" & UniqTag
        End If

        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
		dispRecord(DispStack, 3) = P_Dt1
		dispRecord(DispStack, 4) = P_Dt2
		dispRecord(DispStack, 5) = cdt1
		dispRecord(DispStack, 6) = cdt2
		'--------------------------------------------------------------------
        ar_ProductionYieldReport(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, ProductionYieldReportTmp, LoginOperator, "", "", 0)

		
		
        DispStackReturn.Clear()
		' Key "1" holds the new depth and key "2" holds the record array.
		DispStackReturn.Add("1", DispStack)
		
		DispStackReturn.Add("2", dispRecord)
		
		dt.Close()
		ProductionYieldReport = DispStackReturn
		'============================================================================
		
	End Function
	
	
	
	
End Class
