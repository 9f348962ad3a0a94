Imports System.Data.OleDb
Partial Public Class ReportEssMfg

    Public Sub ar_Report_DailyMFGReport(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution carries on, so a failed query leaves its
        ' table empty and the report is still shown.
        On Error Resume Next
        Dim tcn As New OleDbConnection

        tcn.ConnectionString = constring
        tcn.Open()
        Dim TdaOpenItem As New OleDbDataAdapter
        Dim rowOpenItem As DataRow
        Dim dtOpenItem As New DataTable
        Dim dtparty As New DataTable
        Dim cmd As String
        Dim fon As Font
        Dim totstyle As New ArrayList

        myform.lblGSTR.Text = "D.M Water Analysis "
        myform.text = "D.M. Water Report\Water Analysis"
        myform.show()
        ' dtMain is passed ByVal, so the new table built here never reaches the caller's variable;
        ' it lives only through the grid binding.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("DATE OF MFG", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY PRODUCED", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TEST REPORT NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PH", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY TOTAL(USED)", GetType(String)))
        ' The grid always starts with one blank row, and a second is added before the day rows.
        rowOpenItem = dtMain.NewRow()
        dtMain.Rows.Add(rowOpenItem)
        JK_ShowProgressbar("D.M. Water Report\Water Analysis", "Preparing...", myform, 0, 0, "")

        ' Every washing name used anywhere in the range becomes a column from index 5 on, sorted
        ' by name. Each day's per-washing quantities are later written by column name, so they
        ' depend on these columns existing.
        cmd = " Select DISTINCT (Washing.Washingname) From DailyConsuptiondmwaterDetail, Washing " & _
         " WHERE DailyConsuptiondmwaterDetail.sno In" & _
         "(Select DailyConsuptiondmwater.sno from DailyConsuptiondmwater " & _
         " where dateofuse between ? And ?) " & _
         " And DailyConsuptiondmwaterDetail.Washingfor=Washing.sno order by Washing.Washingname"

        TdaOpenItem.SelectCommand = New OleDbCommand(cmd, tcn)
        TdaOpenItem.SelectCommand.Parameters.Add("@dt1", OleDbType.Date).Value = cdt1.Date
        TdaOpenItem.SelectCommand.Parameters.Add("@dt2", OleDbType.Date).Value = cdt2.Date
        dtOpenItem = New DataTable
        TdaOpenItem.Fill(dtOpenItem)
        Dim dtrows As Integer = dtOpenItem.Rows.Count
        Dim k As Integer
        If dtrows > 0 Then
            For Each rowOpenItem In dtOpenItem.Rows
                dtMain.Columns.Add(New DataColumn(CStr(rowOpenItem(0)), GetType(String)))
            Next
        End If
        Dim i As Integer
        Dim totpcs As Double
        Dim totwg As Double
        Dim cdays As Integer
        ' Both end dates are included: a range of the 1st to the 3rd gives cdays = 2, so three
        ' days are read. If cdt2 is before cdt1, the loop does not run.
        cdays = DateDiff("d", cdt1, cdt2)
        k = -1
        rowOpenItem = dtMain.NewRow()
        dtMain.Rows.Add(rowOpenItem)
        For i = 0 To cdays
            Dim dt1 As Date
            k = k + 1
            Dim cmd1 As String
            dt1 = DateAdd("d", k, cdt1)
            cmd1 = "select quantityproduced from Dailymfgdmwater where dateofmfg =?"
            TdaOpenItem.SelectCommand = New OleDbCommand(cmd1, tcn)
            TdaOpenItem.SelectCommand.Parameters.Add("@dt", OleDbType.Date).Value = dt1.Date
            ' This first query only checks that the date has production rows; the sum below is
            ' what is shown.
            dtparty.Clear()
            TdaOpenItem.Fill(dtparty)
            dtrows = dtparty.Rows.Count
            If Val(dtrows) > 0 Then
                ' A date may have several production rows, so their quantities are summed.
                cmd1 = "select sum(quantityproduced) from Dailymfgdmwater where dateofmfg =?"
                TdaOpenItem.SelectCommand = New OleDbCommand(cmd1, tcn)
                TdaOpenItem.SelectCommand.Parameters.Add("@dt", OleDbType.Date).Value = dt1.Date
                dtparty = New DataTable
                TdaOpenItem.Fill(dtparty)
                If Val(dtrows) > 0 Then
                    rowOpenItem = dtMain.NewRow()
                    dtMain.Rows.Add(rowOpenItem)
                    Dim nrow As Integer
                    nrow = dtMain.Rows.Count - 1
                    ' totpcs counts days that have production, not quantities, and becomes the
                    ' figure on the total row.
                    totpcs += 1
                    rowOpenItem(0) = Format(dt1, "dd/MM/yyyy")
                    rowOpenItem(1) = dtparty.Rows(0)(0)

                    cmd1 = "select Dailymfgdmwater.* from Dailymfgdmwater where dateofmfg=?"
                    TdaOpenItem.SelectCommand = New OleDbCommand(cmd1, tcn)
                    TdaOpenItem.SelectCommand.Parameters.Add("@dt", OleDbType.Date).Value = dt1.Date
                    dtOpenItem = New DataTable
                    TdaOpenItem.Fill(dtOpenItem)
                    If dtOpenItem.Rows.Count > 0 Then
                        ' When a date has several rows, only the first row's test report number is
                        ' shown.
                        rowOpenItem(2) = dtOpenItem.Rows(0)("testreportno")

                    End If
                    cmd1 = "SELECT DISTINCT (Washing.Washingname),sum(quantity) From DailyConsuptiondmwaterDetail, Washing" & _
                        " WHERE DailyConsuptiondmwaterDetail.sno in(select sno from DailyConsuptiondmwater where dateofuse=" & _
                        "?) and DailyConsuptiondmwaterDetail.Washingfor=Washing.sno" & _
                        " GROUP BY Washing.Washingname"
                    TdaOpenItem.SelectCommand = New OleDbCommand(cmd1, tcn)
                    TdaOpenItem.SelectCommand.Parameters.Add("@dt", OleDbType.Date).Value = dt1.Date
                    dtOpenItem = New DataTable
                    TdaOpenItem.Fill(dtOpenItem)
                    dtrows = 0
                    dtrows = dtOpenItem.Rows.Count
                    If dtrows > 0 Then
                        For i1 As Integer = 0 To dtOpenItem.Rows.Count - 1
                            ' Each sum goes into the column named after its washing type.
                            rowOpenItem(dtOpenItem.Rows(i1)(0)) = dtOpenItem.Rows(i1)(1)
                        Next
                    End If
                End If
                ' The used total adds every washing column from index 5 on, e.g. 40 and 60 give
                ' 100. Empty cells are skipped.
                Dim tot_qty As Double = 0
                For j As Integer = 5 To dtMain.Columns.Count - 1
                    If IsDBNull(rowOpenItem(j)) = False Then
                        tot_qty += Val(rowOpenItem(j))
                    End If
                Next
                rowOpenItem(4) = tot_qty
            End If
        Next
        If dtMain.Rows.Count > 0 Then
            ' A blank spacer row comes first, then the total row. The "row:column:style" entry
            ' gives the total row's first cell a yellow background.
            rowOpenItem = dtMain.NewRow()
            dtMain.Rows.Add(rowOpenItem)
            rowOpenItem = dtMain.NewRow()
            dtMain.Rows.Add(rowOpenItem)
            Dim nrow As Integer
            nrow = dtMain.Rows.Count - 2
            rowOpenItem(0) = "Total:- " & totpcs
            totstyle.Add((dtMain.Rows.Count - 1).ToString & ":0" & ":" & "Y")
        Else
            rowOpenItem = dtMain.NewRow()
            dtMain.Rows.Add(rowOpenItem)
        End If
        ' Clearing the source first makes the grid rebind and rebuild its columns from dtMain.
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain


        ' Widths and alignments go by column index, so they must follow the column order built
        ' above.
        myform.dg.Columns(0).Width = 100
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 80
        myform.dg.Columns(3).Width = 50
        myform.dg.Columns(4).Width = 110

        For i = 5 To dtMain.Columns.Count - 1
            myform.dg.Columns(i).Width = 100
        Next

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        For i = 5 To dtMain.Columns.Count - 1
            myform.dg.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        Dim Ar As Integer
        Dim ac As Integer

        For i = 0 To totstyle.Count - 1
            Dim st As String
            Dim s() As String
            st = totstyle(i).ToString
            s = st.Split(CChar(":"))
            Ar = Val(s(0)) : ac = Val(s(1))
            If s(2) = "BY" Then
                fon = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Ar).Cells(ac).Style.font = fon
                myform.dg.Rows(Ar).Cells(ac).Style.backcolor = Color.Yellow
            ElseIf s(2) = "B" Then
                fon = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(Ar).Cells(ac).Style.font = fon
            ElseIf s(2) = "Y" Then
                myform.dg.Rows(Ar).Cells(ac).Style.backcolor = Color.Yellow
            ElseIf s(2) = "I" Then
                fon = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(Ar).Cells(ac).Style.font = fon
            End If
        Next

        JK_CloseProgressbar()
        dtMain.Dispose()
        TdaOpenItem.Dispose()
        dtparty.Dispose()
        tcn.Close()
    End Sub


End Class
