#Disable Warning BC42016
Imports System.Drawing
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports GaldaNex.JK_DBNetControls.Support.JK_validation.JK_Validation
Imports GaldaNex.JK_RegisterKey.JK_Reggen
Imports System.Security.AccessControl
Imports Aspose.Cells.Drawing
Imports Aspose.Cells
Imports Microsoft.Office.Interop.Access.Dao


Partial Public Class ReportEssMfg


    Public Sub ar_ReportFreqMasterList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any runtime error is skipped and the next statement runs, so a failed open or query
        ' still produces the grid with only the total rows.
        On Error Resume Next
        Dim tmpConstring As New OleDb.OleDbConnection
        tmpConstring.ConnectionString = constring
        tmpConstring.Open()
        Dim sql As String
        Dim da As New OleDb.OleDbDataAdapter
        Dim tmprow As DataRow
        Dim tempApp As DataTable = New DataTable
        Dim cfont As Font
        Dim blackfont As Font
        Dim ii, j As Integer
        Dim ledgName As String
        Dim ledgCode As String
        Dim parCode As String
        Dim totamt1 As Double
        Dim totamt2 As Double
        Dim totstr As String
        Dim AmtSplit() As String
        Dim ArLyr(0) As String
        Dim ArLyr1(0) As String
        Dim Ar(0) As String
        Dim lnPos As ArrayList = New ArrayList
        Dim IncrmntLayer, IncrmntLayer1, tmpcnt, tmptotal As Integer
        Dim CRow As Integer
        Dim CCol As Integer

        myform.lblGSTR.Text = "Frequency List "
        myform.text = "Frequency List"

        System.Windows.Forms.Application.DoEvents()
        myform.show()

        sql = "select sno,sname from freqmaster order by sno"
        da.SelectCommand = New OleDb.OleDbCommand(sql, tmpConstring)
        da.Fill(tempApp)
        If tempApp.Rows.Count = 0 Then
        End If
        ' dtMain is passed ByVal, so this new table is never seen by the caller.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("FREQ No", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("FREQ NAME", GetType(System.String)))
        JK_Modprogress.JK_ShowProgressbar("Frequency List ", "Preparing...", myform)

        For i As Integer = 0 To tempApp.Rows.Count - 1
            ' A True result ends the report at once, before the grid is bound.
            If JK_Modprogress.JK_ReSetProgressbar("Frequency List", "Preparing...") = True Then
                tmpConstring.Close()
                Exit Sub
            End If
            tmprow = dtMain.NewRow
            dtMain.Rows.Add(tmprow)
            tmprow(0) = tempApp.Rows(i)("Sno")
            tmprow(1) = tempApp.Rows(i)("Sname")
            System.Windows.Forms.Application.DoEvents()
            CRow = CRow + 1
            ' CCol counts data rows here and becomes the value in the total row; CRow is
            ' overwritten later.
            CCol = CCol + 1
        Next
        ' This adds a blank row before the total row. With 5 data rows (0-4), the blank row is 5
        ' and the total row is 6, so lnPos gets "6:0:Y" and "6:1:Y".
        CRow = CRow + 1
        tmprow = dtMain.NewRow
        dtMain.Rows.Add(tmprow)
        tmprow = dtMain.NewRow
        dtMain.Rows.Add(tmprow)
        tmprow(0) = "Total : "
        lnPos.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":" & "Y")
        tmprow(1) = CCol
        lnPos.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")
        ' CCol is reused below as the column index read from lnPos.
        CCol = 0
        tmprow = dtMain.NewRow
        dtMain.Rows.Add(tmprow)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 80

        myform.dg.Columns(1).Width = 150
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        For J1 As Integer = 0 To lnPos.Count - 1
            Dim strary() As String = lnPos.Item(J1).ToString.Split(CChar(":"))
            CRow = CInt(Val(strary(0)))
            CCol = CInt(Val(strary(1)))
            If strary(2) = "BY" Then
                blackfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(CRow).Cells(CCol).Style.font = blackfont
                myform.dg.Rows(CRow).Cells(CCol).Style.backcolor = Color.Yellow
            ElseIf strary(2) = "B" Then
                blackfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(CRow).Cells(CCol).Style.font = blackfont
            ElseIf strary(2) = "Y" Then
                myform.dg.Rows(CRow).Cells(CCol).Style.backcolor = Color.Yellow
            ElseIf strary(2) = "I" Then
                blackfont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(CRow).Cells(CCol).Style.font = blackfont
            End If
        Next
        JK_Modprogress.JK_CloseProgressbar()
        dtMain.Dispose()
        da.Dispose()
        tempApp.Dispose()
        tmpConstring.Close()
    End Sub

    Public Function K_ReportWashingMaster_List(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object

        On Error Resume Next
        Dim dtXls As New DataTable
        common.pmsConnectionString = constring
        Dim pmsConnection As New OleDb.OleDbConnection
        common.pmsOpenConnection(pmsConnection)
        Dim dicReturn As New Specialized.ListDictionary
        ' The binding is cleared first because Rows.Clear is not allowed on a data-bound
        ' DataGridView.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        ' Pushes a history entry. DispStack + 1 must stay inside dispRecord's first dimension.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Washing Master List" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
        dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
        dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
        dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)
        Call OtherWashingMasterList(myform, constring, JK_ModCommonForAll.P_Dt1, JK_ModCommonForAll.P_Dt2, cddt1, cddt2, dtXls, LoginOperator)
        dicReturn.Clear()
        ' DispStack is ByVal, so the caller gets the new depth only from key "1".
        dicReturn.Add("1", DispStack)
        dicReturn.Add("2", dispRecord)
        pmsConnection.Close()
        Return dicReturn
    End Function

End Class
