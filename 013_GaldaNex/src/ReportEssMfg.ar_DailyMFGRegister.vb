Imports Microsoft.Office.Interop
Imports EssClassLib
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class ReportEssMfg


    Public Sub ar_DailyMFGRegister(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' On Error Resume Next
        Dim conn As New OleDb.OleDbConnection()
        conn.ConnectionString = constring
        conn.Open()
        Dim i As Integer = 0
        Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dt As DataTable = New DataTable
        Dim style As Font
        Dim AL As New ArrayList

        myform.lblGSTR.Text = "Daily Mfg. Water Register"
        myform.text = "Daily Mfg Register"
        myform.show()

        Dim sql As String
        ' The # delimiters mark date literals in the OleDb SQL, and the range comes from
        ' JK_ModCommonForAll.cdt1 and cdt2. Rows are ordered by date, then sno, and are listed in
        ' that order.
        sql = "select Dailymfgdmwater.* from Dailymfgdmwater where dateofmfg between #" & Format(JK_ModCommonForAll.cdt1, "MM/dd/yyyy") & "# and #" & Format(JK_ModCommonForAll.cdt2, "MM/dd/yyyy") & "# order by dateofmfg,sno"

        adp.SelectCommand = New OleDb.OleDbCommand(sql, conn)
        adp.Fill(dt)
        Dim irow As Integer = dt.Rows.Count
        dtMain = Nothing
        dtMain = New DataTable()
        dtMain.Columns.Add(New DataColumn("S NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF MFG", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY PRODUCED", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TEST REPORT NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TEST REPORT DATE", GetType(String)))
        JK_ShowProgressbar("Daily Mfg Register", "Preparing...", myform, 0, 0, "")
        Dim rid As Integer = 0
        Dim j As Integer
        Dim sno As Double
        If Val(irow) > 0 Then
            For j = 0 To dt.Rows.Count - 1
                ' A True result ends the method at once, before the grid is bound.
                If JK_ReSetProgressbar("Daily Mfg Register", "Preparing...", 0, 0, "", -1) Then
                    conn.Close()
                    Exit Sub
                End If
                dr = dtMain.NewRow()
                dtMain.Rows.Add(dr)
                rid = dtMain.Rows.Count - 1
                ' sno counts the data rows and becomes the count shown in the total row.
                sno += 1
                dr(0) = dt.Rows(j).Item("sno")
                ' MM is month; lowercase mm would format minutes.
                dr(1) = Format((dt.Rows(j).Item("dateofmfg")), "dd/MM/yyyy")
                dr(2) = dt.Rows(j).Item("batchno")
                dr(3) = dt.Rows(j).Item("quantityproduced")
                dr(4) = dt.Rows(j).Item("testreportno")
                ' A missing test report date becomes an empty cell, so Format is never given
                ' DBNull.
                If Not IsDBNull(dt.Rows(j).Item("testreportdate")) Then
                    dr(5) = Format(dt.Rows(j).Item("testreportdate"), "dd/MM/yyyy")
                Else
                    dr(5) = ""
                End If
                rid += 1
            Next
            ' This is a blank separator row; the total row follows it.
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            dr = dtMain.NewRow()
            dtMain.Rows.Add(dr)
            dr(0) = "Total : " & sno
            ' The sum is taken over the source table, because dtMain holds quantities as strings.
            ' If every quantity is null, the cell gets DBNull.
            dr(3) = dt.Compute("Sum(quantityproduced)", "")
            ' Entries have the form "row:column:code". With 5 records, the blank row is 5 and the
            ' total row is 6, giving "6:0:BY".
            AL.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":" & "BY")
            AL.Add(dtMain.Rows.Count - 1 & ":" & "3" & ":" & "BY")
        End If

        ' One trailing blank row is always added, even when no records match.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 70
        myform.dg.Columns(1).Width = 100
        myform.dg.columns(2).width = 80
        myform.dg.columns(3).width = 80
        myform.dg.columns(4).width = 100
        myform.dg.columns(5).width = 110
        'ColumnAttributes
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.columns(2).defaultcellstyle.alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.columns(3).defaultcellstyle.alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.columns(4).defaultcellstyle.alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.columns(5).defaultcellstyle.alignment = DataGridViewContentAlignment.MiddleLeft

        'Genralised  formatting 
        For i = 0 To AL.Count - 1
            Dim ArrRowcol As String() = (AL.Item(i).ToString().Split(":"))
            Dim rw As Integer = Val(ArrRowcol(0))
            Dim cn As Integer = Val(ArrRowcol(1))
            If ArrRowcol(2) = "BY" Then
                style = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rw).Cells(cn).Style.font = style
                myform.dg.Rows(rw).Cells(cn).Style.backcolor = Color.Yellow
            ElseIf ArrRowcol(2) = "B" Then
                style = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rw).Cells(cn).Style.font = style
            ElseIf ArrRowcol(2) = "Y" Then
                myform.dg.Rows(rw).Cells(cn).Style.backcolor = Color.Yellow
            ElseIf ArrRowcol(2) = "I" Then
                style = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rw).Cells(cn).Style.font = style
            End If
        Next

        JK_CloseProgressbar()
        dtMain.Dispose()
        adp.Dispose()
        dt.Dispose()
        conn.Close()
    End Sub

End Class
