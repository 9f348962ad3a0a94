Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg


    Public Sub ar_ProductionYieldReport(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and the rest still runs.
        On Error Resume Next
        'REPORT HEADER

        Dim cnx As New OleDb.OleDbConnection()
        cnx.ConnectionString = constring
        cnx.Open()

        Dim sSql As String, sSql1 As String, DR As DataRow
        Dim query As Object, query5 As Object
        Dim DA As New OleDb.OleDbDataAdapter, DT As New DataTable, dt1 As New DataTable
        Dim NewFont As Font

        Dim GTotal As Object, GQty As Double
        Dim RecCount As Object, ctr As Object, ctr1 As Object

        Dim PrevPno As Object, CurrPno As Object, RCount As Object, TRC As Object
        Dim GTotalA As Double, pro As String

        Dim i As Integer, j As Integer, x1 As String, y1 As String
        Dim dx As Integer, dy As Integer

        Dim PrevGrp As Object, CurrGrp As Object
        Dim GCount As New ArrayList, strArr() As String

        myform.lblGSTR.Text = "Production Yield From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Production,Production Yield"
        myform.show()

        ' dtMain is ByVal, so this new table is never seen by the caller.
        dtMain = Nothing : dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("Pno", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Product Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Packing", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Prod.Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Yield Qty", GetType(String)))

        Dim prev As Object = 0, gtot As Object = 0, z As Object = 0, ctr2 As Object = 0

        Dim ktot As Object = 0
        ctr2 = 1 : z = 0

        Dim dbPWD, dbName As String, i1 As Integer
        ' InStr is 1-based and the key is 18 characters, so Substring(i1 + 17) starts just after
        ' "=" and takes the rest of the string; the password must be the last setting.
        dbPWD = "" : i1 = InStr(constring, "Database Password=") : If i1 > 0 Then dbPWD = constring.Substring(i1 + 17)
        dbName = cnx.DataSource.Substring(cnx.DataSource.LastIndexOf("\") + 1)
        ' The product table lives in a sibling file: for example "PMSMX.MDB" becomes "X.MDB", then
        ' "x.mdb", then "pmsx.mdb".
        dbName = "pms" & dbName.ToUpper.Replace("PMSM", "").ToLower

        JK_Modprogress.JK_ShowProgressbar("Production Yield", "Preparing...", myform, 0, 0, "")
        ' Mid picks positions 4-5, 1-2 and 7-10, so the dates must be in dd/MM/yyyy text; they are
        ' rebuilt as month-day-year for the Access # literals.
        sSql1 = "select processingoutdetail.outpno1, sum(processingoutdetail.outpno1qty) as s1,product.pno1,product.pname,product.pack1,product.pack2,processingoutdetail.processingname " & _
               " from processingoutdetail left join [; PWD=" & dbPWD & ";DATABASE=" & dbName & "].product on processingoutdetail.outpno1 = product.pno1 " & _
        " where processingname in (select processingname from processing where (dateofprocessing between #" & Mid$(cdt1, 4, 2) & "-" & Mid$(cdt1, 1, 2) & "-" & Mid$(cdt1, 7, 4) & "# and #" & Mid$(cdt2, 4, 2) & "-" & Mid$(cdt2, 1, 2) & "-" & Mid$(cdt2, 7, 4) & "#)) " & _
        " group by outpno1,product.pno1,product.pname,product.pack1,product.pack2,processingoutdetail.processingname"

        DA.SelectCommand = New OleDb.OleDbCommand(sSql1, cnx)
        DA.Fill(DT)
        Dim r As Integer = DT.Rows.Count
        Dim tcount As Integer = 0
        Dim ctr3 As Integer = 0
        Dim prvno As Object
        For z = 0 To DT.Rows.Count - 1
            ' A True result ends the report at once.
            If JK_Modprogress.JK_ReSetProgressbar("Production Yield", "Preparing...", 0, 0, "", -1) = True Then
                dt1.Dispose()
                DA.Dispose()
                DT.Dispose()
                cnx.Close()
                Return
            End If
            ' Rows are grouped per product and processing, so one product can span several rows; a
            ' grid row opens only when pno1 changes. ctr3 starts at 0, so the first row opens one
            ' unless its pno1 is 0.
            If ctr3 <> DT.Rows(z).Item("pno1") Then
                DR = dtMain.NewRow : dtMain.Rows.Add(DR)

                ' Start the totals at 0 so the sums below add up across processings.
                DR.Item(3) = 0 : DR.Item(4) = 0
                tcount = tcount + 1
            End If
            ctr3 = DT.Rows(z).Item("pno1")

            DR.Item(0) = DT.Rows(z).Item("pno1")
            DR.Item(1) = DT.Rows(z).Item("pname")
            ' Str puts a leading space before positive numbers, so the text is trimmed.
            DR.Item(2) = LTrim(RTrim(Str(DT.Rows(z).Item("pack1")))) & " X " & LTrim(RTrim(Str(DT.Rows(z).Item("pack2"))))
            DR.Item(3) += DT.Rows(z).Item("s1")
            Dim processingname As String = ""
            processingname = DT.Rows(z).Item("processingname")
            query = "select sum(batchsizeunit) as ss1 from processing where processingname=?"
            DA.SelectCommand = New OleDb.OleDbCommand(query, cnx)
            DA.SelectCommand.Parameters.AddWithValue("?", processingname)
            DA.Fill(dt1)
            Dim r1 As Integer = dt1.Rows.Count
            ' Each Fill appends to dt1, and a SUM with no GROUP BY always returns one row, so row
            ' z is the row this pass added.
            DR.Item(4) += dt1.Rows(z).Item("ss1")
            ctr2 = ctr2 + 1
        Next


        DR = dtMain.NewRow()
        'adding a row inside the data table 
        dtMain.Rows.Add(DR)
        DR = dtMain.NewRow()
        'adding a row inside the data table 
        dtMain.Rows.Add(DR)
        DR.Item(1) = "Total - " & tcount
        ' The entry is "row:column:style"; the row is the total line just added, and Y means
        ' yellow.
        GCount.Add(dtMain.Rows.Count - 1 & ":1:Y")
        DR = dtMain.NewRow()
        'adding a row inside the data table 
        dtMain.Rows.Add(DR)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 60
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(2).Width = 80
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Styles are set after binding, since grid rows exist only then.
        For i = 0 To GCount.Count - 1
            strArr = GCount(i).ToString.Split(":")
            dx = Val(strArr(0)) : dy = Val(strArr(1))
            If strArr(2) = "BY" Then
                NewFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(dx).Cells(dy).Style.font = NewFont
                myform.dg.Rows(dx).Cells(dy).Style.backcolor = Color.Yellow
            ElseIf strArr(2) = "B" Then
                NewFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(dx).Cells(dy).Style.font = NewFont
            ElseIf strArr(2) = "Y" Then
                myform.dg.Rows(dx).Cells(dy).Style.backcolor = Color.Yellow
            ElseIf strArr(2) = "I" Then
                NewFont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(dx).Cells(dy).Style.font = NewFont
            End If
        Next
        JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()
        DA.Dispose()
        DT.Dispose()
        cnx.Close()

    End Sub

End Class
