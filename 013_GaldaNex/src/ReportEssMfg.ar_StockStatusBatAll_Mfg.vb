Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Collections


Partial Public Class ReportEssMfg


    Public Sub ar_StockStatusBatAll_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any statement that raises an error is skipped and the next one runs, so a bad value
        ' leaves a blank or partly filled cell instead of stopping the report. It also means
        ' cn.Close at the end is still reached after a failure.
        On Error Resume Next

        Dim cn As New OleDb.OleDbConnection
        cn.ConnectionString = constring
        cn.Open()
        Dim da As New OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dt, dt1, dt2, dt3 As New DataTable
        Dim sn As Integer
        Dim flagn As Object

        Dim bf As System.Drawing.Font

        Dim ssql As Object
        Dim batchname As String
        Dim n As Object
        Dim i As Object
        Dim total As Object
        Dim iPno As Object
        Dim nRows, nCases As Object
        Dim pname, groupname, perid, rckno1 As String
        Dim recvkmdr As Double
        Dim recvk As Double, srno As Integer
        Dim flag As Object
        Dim operater As String
        Dim startline As Integer
        Dim C1, C2, vDt As Object
        Dim qry As String
        Dim printfooter, ChkFooterPosition As Boolean
        Dim lineNx As Integer
        Dim mylist As New ArrayList
        Dim blnFlgBold As Boolean
        Dim Str() As String
        Dim ord1, ord2 As Integer
        Dim iRow, iCol As Integer
        Dim ipos As Integer
        Dim vpass, vDatabasename As String
        myform.lblGSTR.Text = "Stock In Hand Report For All Product As On " & Date.Now
        myform.text = "Stock In Hand Report For All Product"
        myform.show()
        vpass = ""
        ' InStr is 1-based and Substring is 0-based, and the key is 18 characters long. So
        ' ipos + 17 is the first character after the equals sign. For example, a key found at
        ' position 40 gives a password starting at index 57 and running to the end of the
        ' connection string.
        ipos = InStr(constring, "Database Password=")
        If ipos > 0 Then
            vpass = constring.Substring(ipos + 17)
        End If
        Dim str1 As String
        ' The file name is whatever follows the last backslash of the data source. Every
        ' "PMSM" is removed, then "pms" is put in front. For example, "PMSMabc.mdb" becomes
        ' "pmsabc.mdb".
        str1 = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        vDatabasename = "pms" & (str1.ToUpper.Replace("PMSM", "").ToLower)
        ' The stock and Product tables are read from that second Access file through the
        ' bracketed PWD/DATABASE prefix, using the same password as the open connection. The
        ' left join keeps stock rows that have no product, leaving their name, group and case
        ' size null. The loop relies on the order by pno1 keeping each product's batches next
        ' to each other.
        qry = " Select stock.pno1,product.pname,stock.expdate,product.noofcase,product.groupname," & _
        "stock.Batchno,stock.Mfgdate,stock.quantity  From [; PWD=" & vpass & ";DATABASE=" & vDatabasename & "].stock left join [; PWD=" & vpass & ";DATABASE=" & vDatabasename & "].Product on stock.pno1" & _
        " = product.pno1  Where quantity>0 order by stock.pno1 ,stock.expdate"
        da.SelectCommand = New OleDb.OleDbCommand(qry, cn)
        Dim dtMain1 As New DataTable
        da.Fill(dtMain1)

        i = 0
        ' dtMain is passed ByVal, so the new table replaces only the local reference, never
        ' the caller's.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("No", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("Name", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("Group Name", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("BatchName", GetType(System.String)))
        Dim ShowDate As Boolean = True
        ' Column positions shift with ShowDate. With dates, the columns are 0 No, 1 Name, 2
        ' Group, 3 Batch, 4 Mfg, 5 Exp, 6 Qty, 7 Cases. Without them, Qty is 4 and Cases is 5.
        ' Every dr(n) and every style entry below depends on this layout.
        If ShowDate Then
            dtMain.Columns.Add(New DataColumn("Mfg Date", GetType(System.String)))
            dtMain.Columns.Add(New DataColumn("Exp Date", GetType(System.String)))

        End If
        dtMain.Columns.Add(New DataColumn("Qty", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("Cases", GetType(System.String)))


        Dim vPno As Integer
        Dim n1 As Object
        vPno = 0
        n = 0
        n1 = 0
        ' Each source row first appends a row. On a product change, that row becomes the
        ' previous product's total, or stays blank as a separator. A further row is then added
        ' for the new product.
        For Each dr1 As DataRow In dtMain1.Rows
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            ' The product number, name and group go only on the first batch row of each
            ' product.
            If vPno <> dr1.Item("pno1") Then
                ' n is reset on every product change, so it counts the batches of the
                ' previous product.
                If n > 1 Then
                    ' The total is summed from the source table for the previous product (n1),
                    ' not taken from the running total variable. For example, batches of 10
                    ' and 2.5 show as "12.5".
                    total = dtMain1.Compute("Sum(quantity)", "pno1 = " & n1 & "")
                    If ShowDate Then
                        dr(5) = "Total"
                        ' The format keeps at least one decimal and at most four, so 12 shows
                        ' as "12.0" and 1.23456 as "1.2346".
                        dr(6) = Format(total, "########0.0###")
                        If dtMain1.Rows(i)!noofcase > 0 Then
                        End If
                        ' Style entries have the form "row:  col:code". Split on ":" gives
                        ' three parts, and Val ignores the leading spaces, so "  5" reads as
                        ' 5. The row is the table position, which is the grid row once the
                        ' table is bound.
                        mylist.Add(dtMain.Rows.Count - 1 & ":" & "  5:B")
                        mylist.Add(dtMain.Rows.Count - 1 & ":" & "  6:B")
                    Else
                        dr(3) = "Total"
                        dr(4) = Format(total, "########0.0###")
                        If dtMain1.Rows(i)!noofcase > 0 Then
                        End If

                        mylist.Add(dtMain.Rows.Count - 1 & ":" & "  3:B")
                        mylist.Add(dtMain.Rows.Count - 1 & ":" & "  4:B")
                    End If

                    n = 0
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                End If
                n = 0
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr(0) = dr1.Item("pno1")
                dr(1) = dr1.Item("pname")
                dr(2) = dr1.Item("groupname")
            End If

            dr(3) = dr1.Item("batchno")
            total = dr1.Item("quantity")
            If ShowDate Then
                ' A null date leaves the cell blank. The expiry date keeps only month and
                ' year.
                dr(4) = If(IsDBNull(dr1.Item("Mfgdate")) = True, "", Format(dr1.Item("Mfgdate"), "dd/MM/yy"))
                dr(5) = If(IsDBNull(dr1.Item("expdate")) = True, "", Format(dr1.Item("expdate"), "MM/yyyy"))
                ' Whole quantities are stored unformatted, for example 10. Fractional ones go
                ' through the four-decimal format.
                If dr1.Item("quantity") <> Int(dr1.Item("quantity")) Then
                    dr(6) = Format(dr1.Item("quantity"), "########0.0###")
                    total = total + Format(dr1.Item("quantity"), "#######0.0###")
                Else
                    dr(6) = dr1.Item("quantity")
                    total = total + dr1.Item("quantity")
                End If


                ' Cases are quantity divided by the product's case size, to two decimals. For
                ' example, 25 / 12 gives "2.08". No value is written when the case size is
                ' zero or less.
                If dr1.Item("noofcase") > 0 Then dr(7) = Format(dr1.Item("quantity") / dr1.Item("noofcase"), "########0.00")
            Else
                If dr1.Item("quantity") <> Int(dr1.Item("quantity")) Then
                    dr(4) = Format(dr1.Item("quantity"), "########0.0###")
                    total = total + Format(dr1.Item("quantity"), "#######0.0###")
                Else
                    dr(4) = dr1.Item("quantity")
                    total = total + dr1.Item("quantity")
                End If
                If dr1.Item("noofcase") > 0 Then dr(5) = Format(dr1.Item("quantity") / dr1.Item("noofcase"), "########0.00")
            End If
            vPno = dr1.Item("pno1")
            n = n + 1
            n1 = dr1.Item("pno1")
        Next

        ' The last product's total is written unconditionally, since no product change follows
        ' it. The check on Rows.Count guards the Rows(Count - 1) lookup on an empty result.
        If dtMain1.Rows.Count > 0 Then
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            total = dtMain1.Compute("Sum(quantity)", "pno1 = " & dtMain1.Rows(dtMain1.Rows.Count - 1)("pno1") & "")
            If ShowDate Then
                dr(5) = "Total"
                dr(6) = Format(total, "########0.0###")
                If dtMain1.Rows(i)!noofcase > 0 Then
                End If
                mylist.Add(dtMain.Rows.Count - 1 & ":" & "  5:B")
                mylist.Add(dtMain.Rows.Count - 1 & ":" & "  6:B")
            Else
                dr(3) = "Total"
                dr(4) = Format(total, "########0.0###")
                If dtMain1.Rows(i)!noofcase > 0 Then
                End If
                mylist.Add(dtMain.Rows.Count - 1 & ":" & "  3:B")
                mylist.Add(dtMain.Rows.Count - 1 & ":" & "  4:B")
            End If
        End If

        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        ' The grand count is the number of batch rows read, not the number of products. For
        ' example, 3 products with 7 batches show "G Total : 7".
        dr(1) = "G Total : " & dtMain1.Rows.Count
        mylist.Add(dtMain.Rows.Count - 1 & ":" & "  1:BY")
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        GoTo l1

        nRows = 1
        i = 0
        nCases = 0
        total = 0
        vPno = 0
        nRows = 0

        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        For i = 0 To dtMain1.Rows.Count - 1

            If vPno = dtMain1.Rows(i).Item("pno1") Then
                nCases = nCases + Format((dtMain1.Rows(i).Item("quantity") / dtMain1.Rows(i).Item("noofcase")), "########0.00")
            Else

                If ShowDate Then
                    If vPno <> 0 Then
                        dr(5) = "Total"
                        If dtMain1.Rows(i)!noofcase > 0 Then
                        End If
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)

                    End If
                Else
                    If vPno <> 0 Then
                        dr(3) = "Total"
                        If dtMain1.Rows(i)!noofcase > 0 Then
                        End If
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)

                    End If

                End If

                total = 0
                vPno = dtMain1.Rows(i).Item("pno1")
                dr(0) = dtMain1.Rows(i).Item("pno1")
                dr(1) = dtMain1.Rows(i).Item("pname")
                dr(2) = dtMain1.Rows(i).Item("groupname")
            End If
            dr(3) = dtMain1.Rows(i).Item("batchno")
            total = dtMain1.Rows(i).Item("quantity")
            If ShowDate Then
                dr(4) = Format(dtMain1.Rows(i).Item("mfgdate"), "dd/MM/yy")
                dr(5) = Format(dtMain1.Rows(i).Item("expdate"), "MM/yyyy")

                If dtMain1.Rows(i).Item("quantity") <> Int(dtMain1.Rows(i).Item("quantity")) Then
                    dr(6) = Format(dtMain1.Rows(i).Item("quantity"), "########0.0###")
                    total = total + Format(dtMain1.Rows(i).Item("quantity"), "#######0.0###")
                Else
                    dr(6) = dtMain1.Rows(i).Item("quantity")
                    total = total + dtMain1.Rows(i).Item("quantity")
                End If


                If dtMain1.Rows(i).Item("noofcase") > 0 Then dr(7) = Format(dtMain1.Rows(i).Item("quantity") / dtMain1.Rows(i).Item("noofcase"), "########0.00")
            Else
                If dtMain1.Rows(i).Item("quantity") <> Int(dtMain1.Rows(i).Item("quantity")) Then
                    dr(4) = Format(dtMain1.Rows(i).Item("quantity"), "########0.0###")
                    total = total + Format(dtMain1.Rows(i).Item("quantity"), "#######0.0###")
                Else
                    dr(4) = dtMain1.Rows(i).Item("quantity")
                    total = total + dtMain1.Rows(i).Item("quantity")
                End If
                If dtMain1.Rows(i).Item("noofcase") > 0 Then dr(5) = Format(dtMain1.Rows(i).Item("quantity") / dtMain1.Rows(i).Item("noofcase"), "########0.00")
            End If
            nRows = nRows + 1
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)

        Next

        nRows = nRows + 1
        If ShowDate Then
            dr(4) = "Total"

            dr(6) = Format(total, "#######0.00")

            dr(7) = Format(total / dtMain1.Rows(i).Item("noofcase"), "########0.00")

        Else
            dr(3) = "Total"

            dr(4) = Format(total, "#######0.00")

            dr(5) = Format(total / dtMain1.Rows(i).Item("noofcase"), "########0.00")
        End If

        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        dr(1) = "G Total : " & (nRows - 1)
        mylist.Add(dtMain.Rows.Count - 1 & " " & "1:Y")

l1:
        If ShowDate Then


            ' The previous binding is cleared before the new table is set. Only columns 0 to 6
            ' get a width. The quantity column and its "Total" label column are right-aligned
            ' so the label sits next to its figure.
            myform.dg.DataSource = Nothing
            myform.dg.DataSource = dtMain
            myform.dg.Columns(0).Width = 80
            myform.dg.Columns(1).Width = 200
            myform.dg.Columns(2).Width = 130
            myform.dg.Columns(3).Width = 100
            myform.dg.Columns(4).Width = 100
            myform.dg.Columns(5).Width = 100
            myform.dg.Columns(6).Width = 100
            myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            ' Here the indexes follow the six-column layout, with Qty at 4 and Cases at 5.
            myform.dg.DataSource = Nothing
            myform.dg.DataSource = dtMain
            myform.dg.Columns(0).Width = 100
            myform.dg.Columns(1).Width = 200
            myform.dg.Columns(2).Width = 180
            myform.dg.Columns(3).Width = 100
            myform.dg.Columns(4).Width = 100
            myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        For iRow = 0 To mylist.Count - 1
            Str = mylist(iRow).ToString.Split(":")
            ord1 = Val(Str(0))
            ord2 = Val(Str(1))
            If Str(2) = "BY" Then
                bf = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(ord1).Cells(ord2).Style.font = bf
                myform.dg.Rows(ord1).Cells(ord2).Style.backcolor = Color.Yellow
            ElseIf Str(2) = "B" Then
                bf = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(ord1).Cells(ord2).Style.font = bf
            ElseIf Str(2) = "Y" Then
                myform.dg.Rows(ord1).Cells(ord2).Style.backcolor = Color.Yellow
            ElseIf Str(2) = "I" Then
                bf = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(ord1).Cells(ord2).Style.font = bf
            End If
        Next

        dtMain.Dispose()
        dtMain1.Dispose()
        dt2.Dispose()
        cn.Close()
    End Sub

End Class
