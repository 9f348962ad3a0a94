Imports System.io
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Net.Mail

Imports System.Math
Partial Public Class ReportEssMfg

    Sub ar_Productionout(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement below is skipped and execution moves on, so a missing column or
        ' bad value leaves cells blank instead of stopping the report.
        On Error Resume Next
        Dim cnt1 As OleDb.OleDbConnection
        cnt1 = New OleDbConnection
        cnt1.ConnectionString = constring

        cnt1.Open()

        Dim daMain As New OleDbDataAdapter
        Dim DRow As DataRow
        Dim DtMain1 As New DataTable
        Dim DtMain2 As New DataTable
        Dim font As Font
        Dim arl As New ArrayList
        myform.lblGSTR.Text = "PRODCUTION DETAIL REPORT FROM : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "PRODCUTION DETAIL REPORT"
        myform.show()

        Dim pwstring As String
        Dim DatabaseName As String
        Dim kloc As Integer

        kloc = InStr(constring, "Database Password=")
        If kloc > 0 Then pwstring = constring.Substring(kloc + 17)

        DatabaseName = cnt1.DataSource.Substring(cnt1.DataSource.LastIndexOf("\") + 1)
        Dim rint
        Dim dbname As String
        dbname = "pms" & DatabaseName.ToUpper.Replace("PMSM", "").ToLower

        Dim cmdocno

        Dim rno As Integer

        Dim cmno As Integer


        ' OLE DB binds the ? markers by position, so the two date parameters must stay added in
        ' start-then-end order. Int() sorts production numbers numerically within each date.
        cmdocno = " SELECT processingoutdetail.processingname, processingoutdetail.outpno1, processingoutdetail.outpno1qty, processingoutdetail.BatchNo, processing.dateofprocessing, stock.mrp, product.pname  FROM((processing LEFT JOIN processingoutdetail ON processing.processingname = processingoutdetail.processingname) LEFT JOIN product On processingoutdetail.outpno1 = product.pno1) LEFT JOIN stock On (processingoutdetail.outpno1 = stock.pno1) And (processingoutdetail.BatchNo = stock.batchno)  WHERE(((processing.dateofprocessing) Between ? And ?)) ORDER BY processing.dateofprocessing, Int(processingoutdetail.processingname) "

        daMain.SelectCommand = New OleDbCommand(cmdocno, cnt1)
        daMain.SelectCommand.Parameters.Add("@Dt1", OleDbType.Date).Value = DateTime.ParseExact(P_Dt1, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        daMain.SelectCommand.Parameters.Add("@Dt2", OleDbType.Date).Value = DateTime.ParseExact(P_Dt2, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        daMain.Fill(DtMain1)
        Dim rno1 As Object = DtMain1.Rows.Count

        ' dtMain is passed ByVal, so this new table is seen only here and by the grid, not by the
        ' caller.
        dtMain = Nothing
        dtMain = New DataTable()
        dtMain.Columns.Add(New DataColumn("Date", GetType(String)))
        dtMain.Columns.Add(New DataColumn("SLNO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PRODUCT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("MRP", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY", GetType(String)))
        Dim strdt
        Dim xdt
        Dim ok
        Dim k


        JK_ShowProgressbar("PRODCUTION DETAIL REPORT", "Preparing...", myform, 0, 0, "")
        ' One row is kept open ahead of the loop. Each pass fills it and opens the next, so a
        ' blank row always follows the last record.
        DRow = dtMain.NewRow
        dtMain.Rows.Add(DRow)
        Dim m As Integer
        For m = 0 To DtMain1.Rows.Count - 1

            ' A True result ends the report at once, before the grid is bound.
            If JK_ReSetProgressbar("PRODCUTION DETAIL REPORT", "Preparing...", 0, 0, "", -1) Then
                cnt1.Close()
                Exit Sub
            End If
            strdt = (Format((DtMain1.Rows(m).Item("dateofprocessing")), "dd/MM/yy"))
            ' The date is shown only on the first record of each day. xdt starts empty, so the
            ' first record always gets it.
            If (strdt) <> (xdt) Then
                DRow(0) = (Format((DtMain1.Rows(m).Item("dateofprocessing")), "dd/MM/yyyy"))
            Else
                ok = ok + 1
            End If
            xdt = (Format((DtMain1.Rows(m).Item("dateofprocessing")), "dd/MM/yy"))
            DRow(1) = (DtMain1.Rows(m).Item("processingname"))
            ' rint rises once per pass from zero, so it points at the same row as m.
            DRow(2) = (DtMain1.Rows(rint).Item("pname"))
            DRow(3) = (DtMain1.Rows(rint).Item("mrp"))
            DRow(4) = (DtMain1.Rows(m).Item("outpno1qty"))
            ' k starts empty, so the first addition yields a number and later ones sum the
            ' quantities.
            k = k + (DtMain1.Rows(m).Item("outpno1qty"))

            DRow = dtMain.NewRow
            dtMain.Rows.Add(DRow)
            rint = rint + 1

        Next
        ' The total row follows the blank spacer. For example, 3 records give data rows 0 to 2,
        ' blank row 3 and total row 4.
        DRow = dtMain.NewRow
        dtMain.Rows.Add(DRow)
        DRow(0) = "Total:" & Val(rint)

        ' Entries read "row:column:style", and Y paints that cell yellow. For example, "4:0:Y"
        ' marks the total label above.
        arl.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":Y")
        DRow(4) = k
        arl.Add(dtMain.Rows.Count - 1 & ":" & 4 & ":Y")


        DRow = dtMain.NewRow
        dtMain.Rows.Add(DRow)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 100
        myform.dg.Columns(1).Width = 60
        myform.dg.Columns(2).Width = 300
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        For i As Integer = 0 To arl.Count - 1
            Dim arr() As String = arl(i).ToString.Split(":")
            rno = Val(arr(0))
            cmno = Val(arr(1))
            If arr(2) = "BY" Then
                font = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rno).Cells(cmno).Style.font = font
                myform.dg.Rows(rno).Cells(cmno).Style.backcolor = Color.Yellow
            ElseIf arr(2) = "B" Then
                font = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rno).Cells(cmno).Style.font = font

            ElseIf arr(2) = "Y" Then
                myform.dg.Rows(rno).Cells(cmno).Style.backcolor = Color.Yellow

            ElseIf arr(2) = "I" Then
                font = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rno).Cells(cmno).Style.font = font

            End If
        Next
        JK_CloseProgressbar()
        dtMain.Dispose()
        DtMain1.Dispose()
        DtMain2.Dispose()
        cnt1.Close()
    End Sub

End Class
