Option Strict Off
Option Explicit On

Imports System.Collections.Specialized
Imports GaldaNex.JK

Imports System

Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Shows a quantity as cases and loose units, e.g. Qty 100 with 12 per case gives "8-4". A zero
    ''' Qty, or a case size of 0 or less, gives "0".
    ''' </summary>
    Public Function CaseConv(ByVal noofcase As Double, ByVal Qty As Double, Optional ByVal ReturnType As Integer = 0) As Object
        '*** Function of converting Qty To Case Notation
        '*** Returntype 0 = For Default Format Case-Qty (like 12-8)
        '*** Returntype 1 = For Case Only (Like 12)
        '*** Returntype 2 = For Qty Only (Like 8)

        On Error Resume Next


        Dim m As Object
        Dim intcase, intqty As Object

        m = ""
        intcase = 0
        intqty = 0
        intcase = noofcase
        intqty = Qty
        If (intqty <> 0 And intcase > 0) Then
            If ReturnType = 0 Then
                m = LTrim(Str(Fix(intqty / intcase)))
                If Fix(intqty Mod intcase) <> 0 Then
                    m = m + "-" + LTrim(Str(Fix(intqty Mod intcase)))
                Else
                    ' A whole number of cases still gets "-0", so type 0 always has both parts,
                    ' e.g. "12-0".
                    m = m + "-" + "0"
                End If
            ElseIf ReturnType = 1 Then
                m = LTrim(Str(Int(intqty / intcase)))
            ElseIf ReturnType = 2 Then
                ' With no remainder, type 2 returns an empty string rather than "0".
                If Int(intqty Mod intcase) > 0 Then
                    m = LTrim(Str(Int(intqty Mod intcase)))
                End If
            End If
        Else
            m = "0"
        End If

        CaseConv = m

    End Function
    Public Function StockReconciliationAllDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next

        common.pmsConnectionString = constring

        Dim conReport As New OleDb.OleDbConnection

        Call common.pmsOpenConnection(conReport)

        Dim ReturnFrm As ListDictionary = New ListDictionary()


        Const Rptnumber1 As Integer = 5

        ' The datasource must be cleared first, because a grid still bound to data does not allow
        ' Rows.Clear.
        myform.dg.DataSource = Nothing 'Reset grid datasource
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim reportde As New OleDb.OleDbDataAdapter
        Dim dtablereport As New DataTable
        Dim rptTable As Object

        Dim Cancel_Renamed As Boolean = False
        JK_ModCommonForAll.Sk_CallDateDialog(Cancel_Renamed)
        If Cancel_Renamed Then GoTo ExitProc
        JK_ModCommonForAll.P_Dt1 = Format(JK_ModCommonForAll.cdt1, "dd/MM/yyyy")
        JK_ModCommonForAll.P_Dt2 = Format(JK_ModCommonForAll.cdt2, "dd/MM/yyyy")

        Dim column1 As Object
        Dim column2 As Object
        Dim column3 As Object
        Dim title As Object
        Dim ConsolidateInvoice As Object
        Dim SCal As Object
        Dim chkmfgloc As Object
        Dim maintitle As Object
        Dim reportCaption As Object

        column1 = "|SL|PURCHASE RATE, SALE RATE, TRADE RATE, INST RATE, Net RATE, MRP RATE"
        column2 = "Select"
        column3 = "300" 'Setting width of pickForm as parameter.
        title = "1"

        maintitle = "Op./Cl. Amt. Without Free"
        SCal = "Select"
        chkmfgloc = "300" 'Setting width of pickForm as parameter.
        ConsolidateInvoice = "1"

        reportCaption = "Select Rate Wise Op/Cl Amt Report"

        JK_ModCusparty.JK_LoadCusparty(column1, 1, column2, column3, title, 2, conReport, 0, "", "", maintitle, 1, SCal, chkmfgloc, ConsolidateInvoice, 1, conReport, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, reportCaption)
        If common.SK_FrmCusparty.JK_Close Then GoTo ExitProc

        Dim Optregister As Integer

        ' The first ticked row wins. If no row is ticked, the basis falls back to 0.
        If common.SK_FrmCusparty.DataGridView1.Rows.Item(0).Cells(0).Value = True Then
            Optregister = 0
        ElseIf common.SK_FrmCusparty.DataGridView1.Rows.Item(1).Cells(0).Value = True Then
            Optregister = 1
        ElseIf common.SK_FrmCusparty.DataGridView1.Rows.Item(2).Cells(0).Value = True Then
            Optregister = 2
        ElseIf common.SK_FrmCusparty.DataGridView1.Rows.Item(3).Cells(0).Value = True Then
            Optregister = 3
        ElseIf common.SK_FrmCusparty.DataGridView1.Rows.Item(4).Cells(0).Value = True Then
            Optregister = 4
        ElseIf common.SK_FrmCusparty.DataGridView1.Rows.Item(5).Cells(0).Value = True Then
            Optregister = 5
        Else
            Optregister = 0
        End If


        Dim stmtFlag As Object

        If common.SK_FrmCusparty.DataGridView2.Rows.Item(0).Cells(0).Value = True Then
            stmtFlag = 1
        Else
            stmtFlag = 0
        End If

        ''----Code for Lingering Record

        DispStack = DispStack + 1
        ' Columns 0 to 8 hold what is needed to show this report again. The dialog dates are kept
        ' as dd/MM/yyyy text and also in raw form.
        dispRecord(DispStack, 0) = "Sales & Stock Statement-All-Detail" & "|" & "PMS" & "|" & Rptnumber1
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
        dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
        dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
        dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)
        dispRecord(DispStack, 7) = CStr(Optregister)
        dispRecord(DispStack, 8) = CStr(stmtFlag)

        Call ar_StockReconciliationAllDetail_Mfg(myform, constring, JK_ModCommonForAll.P_Dt1, JK_ModCommonForAll.P_Dt2, cddt1, cddt2, Optregister, stmtFlag, rptTable, LoginOperator)

        ReturnFrm.Clear()
        ReturnFrm.Add("1", DispStack)
        ReturnFrm.Add("2", dispRecord)
        conReport.Close()
        Return ReturnFrm
ExitProc:
        conReport.Close()
    End Function
End Class
