Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Shows every department, ordered by sno, in the form's grid with a count row at the end.
    ''' </summary>
    Sub ar_ReportDeprtmentList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' A failed connection or query ends the report with a message to the user. After that a
        ' statement that fails is skipped and execution goes on with the next one, so errors
        ' never reach the caller.
        On Error GoTo ErrHandler
        Dim pmsconn As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection()
        Dim dAdp1, dAdp2, dadp3, dadp4 As System.Data.OleDb.OleDbDataAdapter
        Dim sSql As String
        Dim drow As DataRow
        Dim dtrep1 As New DataTable
        Dim dFont As Font
        Dim S_No As Integer
        Dim rowcount1, cntr, cntr1, cntredited, remcntr1, remcntr2 As Integer
        Dim alstTotalItems As New ArrayList()
        pmsconn.ConnectionString = constring
        pmsconn.Open()
        myform.lblGSTR.Text = "Department List "
        myform.text = "Department List"
        myform.show()

        sSql = "select sno,sname from Department order by sno"
        dAdp1 = New System.Data.OleDb.OleDbDataAdapter(sSql, pmsconn)
        dAdp1.Fill(dtrep1)
        On Error Resume Next
        Dim tmpi As Integer
        tmpi = dtrep1.Rows.Count
        dtMain = Nothing

        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("DEPT NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DEPT NAME", GetType(String)))
        JK_Modprogress.JK_ShowProgressbar("Department List ", "Preparing...", (myform), 0, 0, "")
        cntr1 = 0
        For cntr = 0 To dtrep1.Rows.Count - 1
            ' A True result stops the report before the grid is bound.
            If (JK_Modprogress.JK_ReSetProgressbar("Department List", "Preparing...", 0, 0, "", -1) = True) Then pmsconn.Close() : Exit Sub
            drow = dtMain.NewRow
            dtMain.Rows.Add(drow)
            drow(0) = dtrep1.Rows(cntr)("Sno")
            drow(1) = dtrep1.Rows(cntr)("Sname")
            cntr1 = cntr1 + 1
            S_No += 1
        Next
        ' A blank row goes before the total row. For example, 5 departments fill rows 0-4, row 5
        ' stays blank and row 6 reads "Total : 5".
        cntr1 = cntr1 + 1
        drow = dtMain.NewRow
        dtMain.Rows.Add(drow)
        drow = dtMain.NewRow
        dtMain.Rows.Add(drow)
        drow(0) = "Total : " & Val(S_No)
        ' Marker format is "row:column:style". It points at the total row, column 0, style "Y",
        ' which the loop below turns into a yellow cell.
        alstTotalItems.Add(dtMain.Rows.Count - 1 & ":" & "0:" & "Y")
        S_No = 0
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Widths and alignment are set after binding, because the grid only gets its columns from
        ' the DataSource.
        myform.dg.Columns(0).Width = 110
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim csplit(), csplit1(), tmpStr As String

        ' Styles: "BY" is bold and yellow, "B" is bold, "Y" is yellow and "I" is italic. Any other
        ' code leaves the cell unstyled.
        For K As Integer = 0 To alstTotalItems.Count - 1
            tmpStr = alstTotalItems.Item(K).ToString
            csplit = tmpStr.Split(":")
            cntr = Val(csplit(0))
            cntredited = Val(csplit(1))
            If csplit(2) = "BY" Then
                dFont = New Font("Tahoma", 8.0!, FontStyle.Bold)
                myform.dg.Rows(cntr).Cells(cntredited).Style.font = dFont
                myform.dg.Rows(cntr).Cells(cntredited).Style.backcolor = Color.Yellow

            ElseIf (csplit(2) = "B") Then
                dFont = New Font("Tahoma", 8.0!, FontStyle.Bold)
                myform.dg.Rows(cntr).Cells(cntredited).Style.font = dFont
            ElseIf (csplit(2) = "Y") Then
                myform.dg.Rows(cntr).Cells(cntredited).Style.backcolor = Color.Yellow
            ElseIf (csplit(2) = "I") Then
                dFont = New Font("Tahoma", 8.0!, FontStyle.Italic)
                myform.dg.Rows(cntr).Cells(cntredited).Style.font = dFont
            End If
        Next
        drow = dtMain.NewRow
        dtMain.Rows.Add(drow)
        JK_Modprogress.JK_CloseProgressbar()
        dtMain.Dispose()
        dAdp1.Dispose()
        dtrep1.Dispose()
        pmsconn.Close()
        Exit Sub
ErrHandler:
        pmsconn.Close()
        MsgBox("Department List could not be prepared: " & Err.Description)

    End Sub

    ''' <summary>
    ''' Adds a stack entry for this report, builds it, and returns a ListDictionary: "1" is the new
    ''' stack depth and "2" is the record array.
    ''' </summary>
    Function K_ReportFreqMaster_List(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object

        On Error Resume Next

        'variable Declaration
        common.pmsConnectionString = constring 'pmsConnectionString
        Dim dtMain As Object
        Dim pmsconn As New System.Data.OleDb.OleDbConnection
        Call common.pmsOpenConnection(pmsconn)

        Dim tableCollection As New System.Collections.Specialized.ListDictionary


        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        'Stack the previous Grid
        DispStack = DispStack + 1
        ' The entry sits one above the incoming depth, so dispRecord needs a row at that index.
        ' Columns 0-6 hold the title, form, connection string and dates.
        dispRecord(DispStack, 0) = "Test Frequency List|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1) ' P_Dt1
        dispRecord(DispStack, 4) = CStr(P_Dt2)  ' P_Dt2
        dispRecord(DispStack, 5) = CStr(cddt1)
        dispRecord(DispStack, 6) = CStr(cddt2)


        'creating the report
        Call ar_ReportFreqMasterList(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, dtMain, LoginOperator, "", "", 0)

        With tableCollection
            .Clear()
            .Add("1", DispStack)
            .Add("2", dispRecord)
        End With
        pmsconn.Close()
        Return (tableCollection)

    End Function
End Class
