Partial Public Class ReportEssMfg
    Public WriteOnly Property G_conJK() As ADODB.Connection
        Set(ByVal value As ADODB.Connection)
            G_Con = value
        End Set
    End Property
    Public WriteOnly Property Mytable328JK() As Microsoft.Office.Interop.Access.Dao.Recordset
        Set(ByVal value As Microsoft.Office.Interop.Access.Dao.Recordset)
            Mytable328 = value
        End Set
    End Property
    ''' <summary>
    ''' Sets both strings in one call, where Set_ADOStrcnn and Set_PmsConMfg set them one at a time.
    ''' </summary>
    Public Sub InitializeConString(ByVal rADOStrcnn As String, ByVal rPmsConMfg As String)
        On Error Resume Next
        ADOStrcnn = rADOStrcnn
        PmsConMfg = rPmsConMfg
    End Sub
    Public WriteOnly Property Set_PmsConMfg() As String
        Set(ByVal value As String)
            PmsConMfg = value
        End Set
    End Property
    Public WriteOnly Property Set_ADOStrcnn() As String
        Set(ByVal value As String)
            ADOStrcnn = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the BMR steps list in myform and pushes it on the navigation stack. Returns a
    ''' ListDictionary with the new depth under "1" and dispRecord under "2".
    ''' </summary>
    Public Function SK_BMRStepsList(ByVal myform As Object, ByVal constring As String _
                                       , ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                       , ByVal DispStack As Object, ByVal dispRecord(,) As Object _
                                       , ByVal LoginOperator As String _
                                   , Optional ByVal RptMenuPath As String = "" _
                                   , Optional ByVal RptLegend As String = "" _
                                   , Optional ByVal ConstringMain As String = "" _
                                   , Optional ByVal FileMain As String = "" _
                                   , Optional ByVal MainFileP As String = "") As Object
        ' With On Error Resume Next a failed step is skipped and the next one runs, so a bad
        ' connection or a form without dg or lblGSTR still returns a stack entry.
        On Error Resume Next

        Dim dtmain As New DataTable
        common.pmsConnectionString = constring
        Dim cnnnn As New System.Data.OleDb.OleDbConnection
        common.pmsOpenConnection(cnnnn)

        Dim DispStack1 As New System.Collections.Specialized.ListDictionary
        ' DataSource is cleared first because a DataGridView does not allow Rows.Clear or
        ' Columns.Clear while it is bound.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        ' DispStack is passed ByVal, so the caller's counter is not moved and the new depth comes
        ' back under key "1". With DispStack 2, this entry fills row 3 and "1" holds 3.
        DispStack = DispStack + 1
        ' dispRecord is an array, so these writes land in the caller's array even though it is
        ' passed ByVal. Its first dimension must reach DispStack and its second must hold indexes
        ' 0 to 6, or the write is skipped silently under On Error Resume Next.
        dispRecord(DispStack, 0) = "LIST OF BMR STEPS" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        ' P_Dt1, P_Dt2, cdt1 and cdt2 are read from the class, not from cddt1 and cddt2, which
        ' only go on to ar_BMRStepsList.
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2

        ar_BMRStepsList(myform, constring, P_Dt1, P_Dt2 _
                 , cddt1, cddt2, dtmain, LoginOperator)

        DispStack1.Clear()
        DispStack1.Add("1", DispStack)
        DispStack1.Add("2", dispRecord)
        cnnnn.Close()

        Return DispStack1
    End Function

    ''' <summary>
    ''' Fills myform.dg with step numbers and names from BMRSteps, checking for a cancel before each
    ''' row.
    ''' </summary>
    Public Sub ar_BMRStepsList(ByVal myform As Object, ByVal constring As String _
          , ByVal P_Dt1 As String, ByVal P_Dt2 As String _
          , ByVal cddt1 As Date, ByVal cddt2 As Date _
          , ByVal dtMain As DataTable, ByVal LoginOperator As String _
          , Optional ByVal RptMenuPath As String = "" _
          , Optional ByVal RptLegend As String = "" _
          , Optional ByVal letterformat As Integer = 0 _
          , Optional ByVal ConstringMain As String = "" _
          , Optional ByVal FileMain As String = "" _
          , Optional ByVal MainFileP As String = "")
        On Error Resume Next

        Dim cnnnn As New System.Data.OleDb.OleDbConnection
        cnnnn.ConnectionString = constring
        cnnnn.Open()

        Dim strSQL As String
        Dim MyDataAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dt As New DataTable

        myform.lblGSTR.Text = "LIST OF BMR STEPS "
        myform.Text = "LIST OF BMR STEPS"
        myform.show()
        JK_ShowProgressbar("LIST OF BMR STEPS ", "Preparing...", myform)
        ' Rows with a null Sname are left out, and the list is sorted by step name.
        strSQL = "SELECT Sno , Sname" & _
                    " FROM BMRSteps" & _
                    " Where Sname is not null" & _
                    " Order By Sname"

        Err.Clear()
        MyDataAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, cnnnn)
        MyDataAdapter.Fill(dt)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "LIST OF BMR STEPS")
            JK_CloseProgressbar()
            MyDataAdapter.Dispose()
            cnnnn.Close()
            Return
        End If

        ' dtMain is ByVal, so the new table reaches only the grid and not the caller's dtmain.
        dtMain = Nothing
        dtMain = New DataTable

        dtMain.Columns.Add(New DataColumn("NO"))
        dtMain.Columns.Add(New DataColumn("BMR STEP NAME"))

        ' Rows
        Dim mi As Integer
        mi = 0

        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            ' A cancel returns before the grid is bound, so the grid keeps what it had before this
            ' call.
            If JK_ReSetProgressbar("LIST OF BMR STEPS", "Preparing...") = True Then
                MyDataAdapter.Dispose()
                cnnnn.Close()
                Return
            End If

            ' The row is added first and filled after, and the values still land because dr refers
            ' to the row now held in dtMain.
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            dr(0) = dt.Rows(i)("Sno")
            dr(1) = dt.Rows(i)("Sname")
            mi = mi + 1
        Next

        ' One blank row always follows the data, so an empty result still shows a single empty
        ' row.
        dr = dtMain.NewRow()
        dtMain.Rows.Add(dr)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Widths and alignment go by position: column 0 is NO and column 1 the name, in the order
        ' they were added to dtMain.
        myform.dg.Columns(0).Width = 50
        myform.dg.Columns(1).Width = 150
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        JK_CloseProgressbar()

        MyDataAdapter.Dispose()
        cnnnn.Close()
    End Sub

    ''' <summary>
    ''' Same stack handling as SK_BMRStepsList, for the manufacturing procedure list.
    ''' </summary>
    Public Function SK_MFGProcedureList(ByVal myform As Object, ByVal constring As String _
                                       , ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                       , ByVal DispStack As Object, ByVal dispRecord(,) As Object _
                                       , ByVal LoginOperator As String _
                                   , Optional ByVal RptMenuPath As String = "" _
                                   , Optional ByVal RptLegend As String = "" _
                                   , Optional ByVal ConstringMain As String = "" _
                                   , Optional ByVal FileMain As String = "" _
                                   , Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next

        Dim dtmain As New DataTable
        common.pmsConnectionString = constring
        Dim cnnnn As New System.Data.OleDb.OleDbConnection
        common.pmsOpenConnection(cnnnn)

        Dim DispStack1 As New System.Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        myform.lblGSTR.text = ""

        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "LIST OF MFG PROCEDURE" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        ' The values are stored as strings here, while the other lists store them as they are.
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_MFGProcedureList(myform, constring, P_Dt1, P_Dt2 _
                 , cddt1, cddt2, dtmain, LoginOperator)

        DispStack1.Clear()
        DispStack1.Add("1", DispStack)
        DispStack1.Add("2", dispRecord)
        cnnnn.Close()

        Return DispStack1
    End Function

    ''' <summary>
    ''' Fills myform.dg from BMRProcedure with a wider name column, checking for a cancel before
    ''' each row.
    ''' </summary>
    Public Sub ar_MFGProcedureList(ByVal myform As Object, ByVal constring As String _
          , ByVal P_Dt1 As String, ByVal P_Dt2 As String _
          , ByVal cddt1 As Date, ByVal cddt2 As Date _
          , ByVal dtMain As DataTable, ByVal LoginOperator As String _
          , Optional ByVal RptMenuPath As String = "" _
          , Optional ByVal RptLegend As String = "" _
          , Optional ByVal letterformat As Integer = 0 _
          , Optional ByVal ConstringMain As String = "" _
          , Optional ByVal FileMain As String = "" _
          , Optional ByVal MainFileP As String = "")
        On Error Resume Next

        Dim cnnnn As New System.Data.OleDb.OleDbConnection
        cnnnn.ConnectionString = constring
        cnnnn.Open()

        Dim strSQL As String
        Dim MyDataAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dt As New DataTable

        myform.lblGSTR.Text = "LIST OF MFG PROCEDURE "
        myform.Text = "LIST OF MFG PROCEDURE"
        myform.show()
        JK_ShowProgressbar("LIST OF MFG PROCEDURE ", "Preparing...", myform)
        ' Sorted by Sno, unlike the BMR steps list, which sorts by name.
        strSQL = "SELECT Sno , Sname" & _
                    " FROM BMRProcedure" & _
                    " Where Sname is not null" & _
                    " Order By Sno"

        Err.Clear()
        MyDataAdapter.SelectCommand = New System.Data.OleDb.OleDbCommand(strSQL, cnnnn)
        MyDataAdapter.Fill(dt)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "LIST OF MFG PROCEDURE")
            JK_CloseProgressbar()
            MyDataAdapter.Dispose()
            cnnnn.Close()
            Return
        End If
        Dim ValNo As Integer
        ValNo = dt.Rows.Count

        dtMain = Nothing
        dtMain = New DataTable

        dtMain.Columns.Add(New DataColumn("NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("MFG PROCEDURE", GetType(String)))

        ' Rows
        Dim mi As Integer
        mi = 0

        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            If JK_ReSetProgressbar("LIST OF MFG PROCEDURE", "Preparing...") = True Then
                MyDataAdapter.Dispose()
                cnnnn.Close()
                Return
            End If

            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            dr(0) = dt.Rows(i)("Sno")
            dr(1) = dt.Rows(i)("Sname")
            mi = mi + 1
        Next

        dr = dtMain.NewRow()
        dtMain.Rows.Add(dr)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 50
        myform.dg.Columns(1).Width = 700
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        JK_CloseProgressbar()

        dtMain.Dispose()
        MyDataAdapter.Dispose()
        cnnnn.Close()
    End Sub

    ''' <summary>
    ''' Pushes a "LIST OF BMR EQUIPMENTS" entry with the same seven-slot layout and returns the same
    ''' two keys.
    ''' </summary>
    Public Function SK_BMREquipmentsList(ByVal myform As Object, ByVal constring As String _
                                       , ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                       , ByVal DispStack As Object, ByVal dispRecord(,) As Object _
                                       , ByVal LoginOperator As String _
                                   , Optional ByVal RptMenuPath As String = "" _
                                   , Optional ByVal RptLegend As String = "" _
                                   , Optional ByVal ConstringMain As String = "" _
                                   , Optional ByVal FileMain As String = "" _
                                   , Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next

        Dim dtmain As New DataTable
        common.pmsConnectionString = constring
        Dim cnnnn As New System.Data.OleDb.OleDbConnection
        common.pmsOpenConnection(cnnnn)

        Dim DispStack1 As New System.Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "LIST OF BMR EQUIPMENTS" & "|" & "PMS" & "|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2

        ar_BMREquipmentsList(myform, constring, P_Dt1, P_Dt2 _
                 , cddt1, cddt2, dtmain, LoginOperator)

        DispStack1.Clear()
        DispStack1.Add("1", DispStack)
        DispStack1.Add("2", dispRecord)
        cnnnn.Close()

        Return DispStack1
    End Function
End Class
