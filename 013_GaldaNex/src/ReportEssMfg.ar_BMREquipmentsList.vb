Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic


Partial Public Class ReportEssMfg

#Region "ENDDO - LIST OF BMR EQUIPMENTS"
    Public Sub ar_BMREquipmentsList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "")
        ' With On Error Resume Next, a failing statement is skipped and the next one runs. If the
        ' connection or fill fails, the grid shows only the trailing blank row.
        On Error Resume Next
        Dim o_OleDb_con As New OleDb.OleDbConnection
        o_OleDb_con.ConnectionString = constring
        o_OleDb_con.Open()
        Dim sqlQUERY As String
        Dim cmd_OleDb As New OleDb.OleDbDataAdapter
        Dim dr_OleDb As DataRow
        Dim dtEQ As New DataTable
        myform.lblGSTR.Text = "LIST OF BMR EQUIPMENTS "
        myform.Text = "LIST OF BMR EQUIPMENTS"
        myform.Show()
        JK_ShowProgressbar("LIST OF BMR EQUIPMENTS ", "Preparing...", myform, 0, 0, "")
        ' Rows with a null name are left out. Ordering by Sno keeps the NO column ascending.
        sqlQUERY = "SELECT Sno,name,Description FROM Eqmaster Where name is not null Order By sno"
        cmd_OleDb.SelectCommand = New OleDb.OleDbCommand(sqlQUERY, o_OleDb_con)
        cmd_OleDb.Fill(dtEQ)
        Dim tr_cnt As Integer = dtEQ.Rows.Count
        '=====================
        dtMain = Nothing
        ' dtMain is passed ByVal, so this new table belongs only to this call and the caller's
        ' variable is unchanged.
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("EQUIPMENT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DESCRIPTION", GetType(String)))

        '======================

        Dim rc_ctr As Integer = 0
        Dim i As Integer
        For i = 0 To dtEQ.Rows.Count - 1
            ' A True result leaves the sub before the grid is bound.
            If JK_ReSetProgressbar("LIST OF BMR EQUIPMENTS", "Preparing...", 0, 0, "", -1) Then
                cmd_OleDb.Dispose()
                o_OleDb_con.Close()
                Exit Sub
            End If
            ' The row is added before it is filled. It is the same object, so the values set
            ' afterwards still show.
            dr_OleDb = dtMain.NewRow()
            dtMain.Rows.Add(dr_OleDb)
            dr_OleDb(0) = dtEQ.Rows(i).Item("Sno")
            dr_OleDb(1) = dtEQ.Rows(i).Item("name")
            dr_OleDb(2) = dtEQ.Rows(i).Item("Description")
            rc_ctr = rc_ctr + 1


        Next

        '=======================
        dr_OleDb = dtMain.NewRow()
        ' A blank row always follows the equipment rows, even when the query returns none.
        dtMain.Rows.Add(dr_OleDb)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Indexes 0 to 2 follow the order the columns were added above.
        myform.dg.Columns(0).Width = 50
        myform.dg.Columns(1).Width = 400
        myform.dg.Columns(2).Width = 300

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        JK_CloseProgressbar()
        dtMain.Dispose()
        cmd_OleDb.Dispose()
        o_OleDb_con.Close()

    End Sub
#End Region


#Region " ENDDO - PROTOCOL WISE BMR Steps "
    Public Function SK_ProtocolBMRSteps(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim dtMain As New DataTable
        pmsConnectionString = constring
        Dim PmsCon As New OleDbConnection
        pmsOpenConnection(PmsCon)
        Dim ht As New Specialized.ListDictionary

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim prtcl_name As String = String.Empty
        Dim SQL_prtcl_name As Object
        Dim PrtclHead As Object
        Dim width As Object
        Dim al As Object
        Dim SelectClause As Object
        Dim hDC As Object
        SQL_prtcl_name = "SELECT Distinct BMR.Protocolname As Protocol FROM BMR INNER JOIN (BMRdetail INNER JOIN BMRSteps ON BMRdetail.Stepno = BMRSteps.Sno) ON BMR.Sno = BMRdetail.Sno Order By BMR.Protocolname"
        PrtclHead = " Protocol Name"
        width = "2000"
        al = "1"
        SelectClause = "Protocol Wise Selection"

        JK_LoadCusparty(SQL_prtcl_name, 0, PrtclHead, width, al, 1, hDC, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, SelectClause)

        ' Closing the selection ends the function before the history is touched, and it returns
        ' Nothing.
        If SK_FrmCusparty.JK_Close = True Then
            PmsCon.Close()
            Exit Function
        End If

        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then PmsCon.Close() : Exit Function ' (04.01.07)

        Dim flagAll As Object = 0
        Dim iCtr As Integer
        ' If any row is checked, only checked rows are used. If none is checked, every row is
        ' used.
        For iCtr = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(iCtr).Cells(0).Value = True Then
                flagAll = 5
                Exit For
            End If
        Next
        Dim jCtr As Integer
        For jCtr = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If (flagAll = 0 Or SK_FrmCusparty.DataGridView1.Rows(jCtr).Cells(0).Value = True) Then
                If prtcl_name = "" Then
                    ' This builds a tab-separated list of the names, for example P1<Tab>P2.
                    prtcl_name = SK_FrmCusparty.DataGridView1.Rows(jCtr).Cells(1).Value
                Else
                    prtcl_name = prtcl_name & vbTab & SK_FrmCusparty.DataGridView1.Rows(jCtr).Cells(1).Value
                End If
            End If '(08.02.07)
        Next


        ' DispStack is ByVal, so the new depth reaches the caller only through the returned
        ' dictionary. The writes to dispRecord change the caller's array.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Protocol BMR Steps|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = prtcl_name

        ar_ProtocolBMRSteps(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, prtcl_name, dtMain, LoginOperator, "", "", 0)
        ' The result is keyed "1" for the new stack depth and "2" for the record array.
        ht.Clear()
        ht.Add("1", DispStack)
        ht.Add("2", dispRecord)

        PmsCon.Close()
        SK_ProtocolBMRSteps = ht


    End Function

#End Region

End Class
