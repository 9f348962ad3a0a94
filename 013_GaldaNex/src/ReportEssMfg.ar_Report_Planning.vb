Imports GaldaNex.common
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg

    Public Sub ar_Report_Planning(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on, any failing statement is skipped and execution continues. For example, if
        ' a product has no stock row, its stock and rate cells stay empty.
        On Error Resume Next
        pmsConnectionString = constring
        Dim n1, c1, cc, c5, c6, CheckBox_Condition, totalhead, totalamtBygroup, groupname, tablename1, tablen, tablen1, batchsizeunit, netbatchsize, stockqty, orderqty, reqty, grandtotalamt, amt, totalamt As Object
        Dim cn As New System.Data.OleDb.OleDbConnection
        pmsOpenConnection(cn)
        Dim da As New System.Data.OleDb.OleDbDataAdapter
        Dim dtr As DataTable = New DataTable
        Dim dtColumn As DataTable = New DataTable
        Dim StrStk(), StrPrnt() As String
        Dim column As DataColumn
        Dim objFont As System.Drawing.Font
        Dim PageNo As Integer
        Dim arlist As New ArrayList
        Dim dtbatch As New DataTable
        Dim dtqty As New DataTable

        myform.lblGSTR.Text = "Short Fall Report From " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        myform.text = "Production Planning (Stock Shortage)"
        myform.show()

        ' dtMain is passed ByVal, so replacing it here never changes the caller's table.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PRODUCTION PLANNING", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH SIZE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PLANNING DATE", GetType(String)))
        Dim bs As Double
        Dim rowno, colno As Integer
        Dim i As Integer
        ' These five unnamed columns (3 to 7) hold the quantities and the amount. Their headers
        ' come from the header data row.
        For i = 0 To 4
            dtMain.Columns.Add()
        Next
        Dim MyNewRow As DataRow
        Call JK_ShowProgressbar("Stock Shortage Report", "Preparing...", myform)

        n1 = ""
        ' Jet date literals are month-first, so the MM/dd/yy format is needed whatever the locale.
        c1 = "SELECT prplanning.protocolname, prplanning.batchsize,prplanning.pdate from prplanning where completed=0 and pdate between #" + Format(cdt1, "MM/dd/yy") + "# and #" + Format(cdt2, "MM/dd/yy") + "#"
        da.SelectCommand = New OleDb.OleDbCommand(c1, cn)
        da.Fill(dtr)
        tablen = dtr.Rows.Count
        ' A blank row is added first. Each loop pass fills the current row and then appends a
        ' fresh one, so one blank row always separates the batch list from the header row.
        MyNewRow = dtMain.NewRow()
        dtMain.Rows.Add(MyNewRow)

        If Val(tablen) > 0 Then
            For i = 0 To dtr.Rows.Count - 1
                MyNewRow(0) = dtr.Rows(i)("protocolname")
                MyNewRow(1) = dtr.Rows(i)("batchsize")
                MyNewRow(2) = Format(dtr.Rows(i)("pdate"), "dd/MM/yyyy")
                ' Names are quoted with doubled apostrophes for the IN list. The trailing comma is
                ' trimmed after the loop.
                n1 = n1 & "'" & Replace(dtr.Rows(i)("protocolname").ToString, "'", "''") & "',"
                MyNewRow = dtMain.NewRow()
                dtMain.Rows.Add(MyNewRow)
            Next
            dtr.Dispose()
            n1 = Left(n1, Len(n1) - 1)

            MyNewRow = dtMain.NewRow()
            dtMain.Rows.Add(MyNewRow)
            MyNewRow(0) = "GROUPNAME"
            ' Each style entry is "row:column:style", where row is the index of the row just
            ' added. The styling loop applies these to grid rows by index, so dtMain rows and grid
            ' rows must stay in the same order.
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":BY")
            MyNewRow(1) = "PRODUCT"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":BY")
            MyNewRow(2) = "PACKING"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 2 & ":BY")
            MyNewRow(3) = "QTY(REQ.)"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 3 & ":BY")
            MyNewRow(4) = "QTY(STOCK)"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 4 & ":BY")
            MyNewRow(5) = "QTY(ORDERED)"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 5 & ":BY")
            MyNewRow(6) = "QTY(SHORT FALL)"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 6 & ":BY")
            MyNewRow(7) = "AMT"
            arlist.Add(dtMain.Rows.Count - 1 & ":" & 7 & ":BY")
            For ic As Integer = 0 To dtMain.Columns.Count - 1
            Next

            Dim userpwd As String = ""
            ' InStr is 1-based and Substring 0-based, and the key is 18 characters, so ps + 17
            ' starts just after "=". Everything to the end of the string is taken, so the password
            ' must be the last entry in the connection string.
            Dim ps As Integer = InStr(constring, "Database Password=")
            If ps > 0 Then userpwd = constring.Substring(ps + 17)

            Dim dbfile As String = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
            ' The companion database name comes from the file name. For example, "pmsmabc.mdb"
            ' becomes "PMSMABC.MDB", then "ABC.MDB" once every "PMSM" is removed, and finally
            ' "pmsabc.mdb".
            Dim databasename As String = "pms" & dbfile.ToUpper.Replace("PMSM", "").ToLower

            c1 = "SELECT DISTINCT (pno) From batchtabledetail1 WHERE batchtablename in(" & n1 & ")"
            da.SelectCommand = New OleDb.OleDbCommand(c1, cn)
            dtr = New DataTable
            da.Fill(dtr)
            tablen = 0
            tablen = dtr.Rows.Count
            If Val(tablen) > 0 Then
                n1 = ""
                For i = 0 To dtr.Rows.Count - 1
                    n1 = n1 & dtr.Rows(i)("pno") & ","
                Next
                n1 = Left(n1, Len(n1) - 1)
            End If
            ' The bracketed Jet prefix reads tables from the companion database through the same
            ' connection. Sorting by groupname makes all products of one group adjacent, which the
            ' group-break test below relies on.
            c1 = "select product.* from [; PWD=" & userpwd & ";DATABASE=" & databasename & "].Product where pno1 in(" & n1 & ") order by groupname,pname"
            da.SelectCommand = New OleDb.OleDbCommand(c1, cn)
            da.Fill(dtColumn)
            tablen = dtColumn.Rows.Count
            tablen1 = 0
            If tablen > 0 Then
                For ctotal As Integer = 0 To dtColumn.Rows.Count - 1
                    ' A True result closes the connection and ends the report.
                    If JK_ReSetProgressbar("Stock Shortage Report", "Preparing...") Then
                        cn.Close()
                        Exit Sub
                    End If

                    ' The comparison with the previous product's group ignores case. groupname is
                    ' unset at first, so the first product opens a group header.
                    If UCase(dtColumn.Rows(ctotal)("groupname")) <> UCase(groupname) Then
                        ' totalhead counts the products in the group just finished. A subtotal row
                        ' is written only when that group has more than one product.
                        If totalhead > 1 Then
                            MyNewRow = dtMain.NewRow()
                            dtMain.Rows.Add(MyNewRow)
                            MyNewRow(0) = "Total"
                            arlist.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":B")
                            MyNewRow(7) = Format(totalamtBygroup, "######0.00")
                            arlist.Add(dtMain.Rows.Count - 1 & ":" & 7 & ":B")
                        End If
                        totalhead = 0
                        totalamtBygroup = 0

                        MyNewRow = dtMain.NewRow()
                        dtMain.Rows.Add(MyNewRow)
                        MyNewRow(0) = dtColumn.Rows(ctotal)("groupname")
                    End If
                    totalhead = totalhead + 1
                    tablen1 = tablen1 + 1

                    MyNewRow = dtMain.NewRow()
                    dtMain.Rows.Add(MyNewRow)

                    MyNewRow(1) = dtColumn.Rows(ctotal)("pname")
                    MyNewRow(2) = dtColumn.Rows(ctotal)("packing")
                    c5 = "select stock.* from [; PWD=" & userpwd & ";DATABASE=" & databasename & "].stock where pno1=" & dtColumn.Rows(ctotal)("pno1")
                    da.SelectCommand = New OleDb.OleDbCommand(c5, cn)
                    dtbatch = New DataTable
                    da.Fill(dtbatch)
                    ' Only the first stock row is used. A null purchase rate gives 0, so the
                    ' amount becomes 0.00.
                    If IsDBNull(dtbatch.Rows(0)("purchaserate")) = False Then
                        bs = dtbatch.Rows(0)("purchaserate")
                    Else
                        bs = 0
                    End If
                    ' Whole numbers are shown as they are, and fractional ones to at most four
                    ' decimals. For example, 3.14159 becomes "3.1416".
                    If InStr(1, Str(dtbatch.Rows(0)("quantity")), ".") > 0 Then
                        MyNewRow(4) = Format(dtbatch.Rows(0)("quantity"), "#######.####") 'stockqty
                    Else
                        MyNewRow(4) = dtbatch.Rows(0)("quantity") 'stockqty
                    End If
                    dtbatch.Dispose()
                    c6 = "select sum(quantity) from [; PWD=" & userpwd & ";DATABASE=" & databasename & "].orderdetail where pno1=" & dtColumn.Rows(ctotal)("pno1")

                    da.SelectCommand = New OleDb.OleDbCommand(c6, cn)
                    dtbatch = New DataTable
                    da.Fill(dtbatch)
                    If IsDBNull(dtbatch.Rows(0)(0)) = False Then
                        If InStr(1, Str(dtbatch.Rows(0)(0)), ".") > 0 Then
                            MyNewRow(5) = Format(dtbatch.Rows(0)(0), "#######.####") ' orderqty
                        Else
                            MyNewRow(5) = dtbatch.Rows(0)(0) ' orderqty
                        End If
                    End If
                    dtbatch.Dispose()
                    c1 = "SELECT DISTINCT (prplanning.protocolname), batchsize From  prplanning WHERE protocolname in(select DISTINCT (batchtablename) From batchtabledetail1 WHERE pno=" & dtColumn.Rows(ctotal)("pno1") & ") and prplanning.pdate between #" & Format(cdt1, "MM/dd/yy") & "# and #" & Format(cdt2, "MM/dd/yy") & "# and prplanning.completed=0"
                    da.SelectCommand = New OleDb.OleDbCommand(c1, cn)
                    dtbatch = New DataTable
                    da.Fill(dtbatch)
                    tablen = dtbatch.Rows.Count
                    If tablen > 0 Then
                        For ib As Integer = 0 To dtbatch.Rows.Count - 1
                            If JK_ReSetProgressbar("Stock Shortage Report", "Preparing...") Then
                                cn.Close()
                                Exit Sub
                            End If

                            ' OleDb binds ? by position, so the single AddWithValue supplies the
                            ' batch name. The batch size is placed into the SQL text as a
                            ' multiplier.
                            c1 = "SELECT sum(quantity * " & dtbatch.Rows(ib)("batchsize") & ") From batchtabledetail1 WHERE batchtablename=? and pno=" & dtColumn.Rows(ctotal)("pno1")
                            dtqty.Dispose()
                            da.SelectCommand = New OleDb.OleDbCommand(c1, cn)
                            da.SelectCommand.Parameters.AddWithValue("?", dtbatch.Rows(ib)("protocolname"))
                            dtqty = New DataTable
                            da.Fill(dtqty)
                            tablen = 0
                            tablen = dtqty.Rows.Count
                            batchsizeunit = 0
                            If tablen > 0 Then
                                batchsizeunit = dtqty.Rows(0)(0)
                            End If
                            dtqty.Dispose()
                            cc = "select batchsizeunit from batchtable where batchtablename=?"
                            da.SelectCommand = New OleDb.OleDbCommand(cc, cn)
                            da.SelectCommand.Parameters.AddWithValue("?", dtbatch.Rows(ib)("protocolname"))
                            dtqty = New DataTable
                            da.Fill(dtqty)
                            tablen = 0
                            tablen = dtqty.Rows.Count
                            If tablen > 0 Then
                                netbatchsize = netbatchsize + batchsizeunit / dtqty.Rows(0)(0)
                            Else
                                netbatchsize = netbatchsize + batchsizeunit
                            End If
                        Next
                        If InStr(1, Str(netbatchsize), ".") > 0 Then
                            MyNewRow(3) = Format(netbatchsize, "#######.####") 'reqty
                        Else
                            MyNewRow(3) = netbatchsize 'reqty
                        End If
                        netbatchsize = 0
                    End If
                    ' The quantities are read back from the row, so they may be formatted strings.
                    ' They are converted with Val so the arithmetic below works on numbers.
                    If Not IsDBNull(MyNewRow(3)) Then
                        reqty = Val(MyNewRow(3))
                    End If
                    If Not IsDBNull(MyNewRow(4)) Then
                        stockqty = Val(MyNewRow(4))
                    End If
                    If Not IsDBNull(MyNewRow(5)) Then
                        orderqty = Val(MyNewRow(5))
                    End If
                    ' Shortfall is required minus (stock + ordered). For example, 100 - (30 + 20)
                    ' = 50, and at a purchase rate of 2.5 the amount is 125.00. A zero or negative
                    ' result leaves both cells blank.
                    amt = reqty - (stockqty + orderqty)
                    If amt <= 0 Then
                        MyNewRow(6) = ""
                    Else
                        If InStr(1, Str(amt), ".") > 0 Then
                            MyNewRow(6) = Format(amt, "#######.####")
                        Else
                            MyNewRow(6) = amt
                        End If
                    End If
                    If amt <= 0 Then
                        MyNewRow(7) = ""
                    Else
                        MyNewRow(7) = Format(bs * amt, "#####0.00")
                    End If
                    ' Val of a blank amount is 0, so products with no shortfall add nothing to the
                    ' totals.
                    totalamt = totalamt + Val(MyNewRow(7))
                    totalamtBygroup = totalamtBygroup + Val(MyNewRow(7))
                    groupname = dtColumn.Rows(ctotal)("groupname")
                    ' These are reset so that the next product's empty cells count as zero instead
                    ' of carrying over this product's values.
                    reqty = 0
                    stockqty = 0
                    orderqty = 0
                    amt = 0
                    bs = 0
                Next
                If totalhead > 1 Then
                    MyNewRow = dtMain.NewRow()
                    dtMain.Rows.Add(MyNewRow)
                    MyNewRow(0) = "Total"
                    arlist.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":B")
                    MyNewRow(7) = Format(totalamtBygroup, "######0.00")
                    arlist.Add(dtMain.Rows.Count - 1 & ":" & 7 & ":B")
                End If
            End If
            ' tablen1 counts the listed products. A grand total is shown only when there is more
            ' than one.
            If tablen1 > 1 Then
                MyNewRow = dtMain.NewRow()
                dtMain.Rows.Add(MyNewRow)
                MyNewRow = dtMain.NewRow()
                dtMain.Rows.Add(MyNewRow)
                MyNewRow(0) = "Grand Total : "
                arlist.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":BY")
                MyNewRow(7) = Format(totalamt, "######0.00")
                arlist.Add(dtMain.Rows.Count - 1 & ":" & 7 & ":BY")
            Else
                MyNewRow = dtMain.NewRow()
                dtMain.Rows.Add(MyNewRow)
            End If
        Else
            MyNewRow = dtMain.NewRow()
            dtMain.Rows.Add(MyNewRow)
        End If

        MyNewRow = dtMain.NewRow()
        dtMain.Rows.Add(MyNewRow)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 200
        myform.dg.Columns(2).Width = 130
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 110
        myform.dg.Columns(7).Width = 100
        ' The real headers are in a data row, so the default column names are hidden.
        myform.dg.Columns(3).HeaderText = ""
        myform.dg.Columns(4).HeaderText = ""
        myform.dg.Columns(5).HeaderText = ""
        myform.dg.Columns(6).HeaderText = ""
        myform.dg.Columns(7).HeaderText = ""
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Styles are applied after binding, because the grid rows must already exist.
        For ik As Integer = 0 To arlist.Count - 1
            Dim arcolumns() As String = arlist(ik).ToString.Split(":")
            rowno = Val(arcolumns(0))
            colno = Val(arcolumns(1))

            If arcolumns(2) = "BY" Then
                objFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowno).Cells(colno).Style.font = objFont
                myform.dg.Rows(rowno).Cells(colno).Style.backcolor = Color.Yellow
            ElseIf arcolumns(2) = "B" Then
                objFont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowno).Cells(colno).Style.font = objFont
            ElseIf arcolumns(2) = "Y" Then
                myform.dg.Rows(rowno).Cells(colno).Style.backcolor = Color.Yellow
            ElseIf arcolumns(2) = "I" Then
                objFont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rowno).Cells(colno).Style.font = objFont
            End If
        Next
        Call JK_CloseProgressbar()

        dtMain.Dispose()
        dtr.Dispose()
        dtColumn.Dispose()
        dtbatch.Dispose()
        dtqty.Dispose()
        cn.Close()

    End Sub
End Class
