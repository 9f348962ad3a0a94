Imports System.Data.OleDb
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg


    ''' <summary>
    ''' Fills the calling form's grid with the cost report for one production number. Late binding
    ''' means myform must expose lblGSTR, text, show and a DataGridView named dg, or those calls
    ''' fail at run time.
    ''' </summary>
    Public Sub ar_ProductionCost(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, _
                         ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_Processingname As String, ByVal dtMain As DataTable, _
                         ByVal LoginOperator As String, _
                         Optional ByVal RptMenuPath As String = "", _
                         Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement from here on is skipped and the next one runs, so a failed query
        ' or lookup leaves empty cells rather than stopping the report.
        On Error Resume Next


        Dim ocnn As New OleDbConnection
        ocnn.ConnectionString = constring
        ocnn.Open()

        Dim cmd As New OleDbDataAdapter

        Dim row As DataRow
        Dim dt, dt1 As New DataTable
        Dim Cons1 As String
        Dim gother As Font
        Dim ColList As New ArrayList

        myform.lblGSTR.Text = "Production Cost of Production No : " + P_Processingname ' Form Heading
        myform.text = "Production Cost of Production"
        myform.show()

        Dim qry, qry1, qry4, qry7, qry8, qry9, qry10, qry11, psno, ptype, ptype1, ptype2, rowcnt, Pno1d As Object
        Dim prrate As Double
        Dim Percent As Double
        Dim grpcnt As Integer

        ' dtMain is passed ByVal, so this new table never reaches the caller; the report gets out
        ' only through myform.dg.
        dtMain = Nothing
        dtMain = New DataTable

        dtMain.Columns.Add(New DataColumn("GROUP/PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("RATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("AMT", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TOTAL COST", GetType(String)))


        'Password
        Dim r1 As Integer
        Dim bourcedb1 As String = ""

        ' InStr is 1-based and the marker is 18 characters long, so Substring(r1 + 17) starts just
        ' after it. For r1 = 5 the value starts at zero-based index 22. Everything to the end of
        ' the string is taken, so the password must be the last item.
        r1 = InStr(constring, "Database Password=")
        If r1 > 0 Then
            bourcedb1 = constring.Substring(r1 + 17)
        End If

        '----------------------
        'source database..(Master)
        Dim mastername1 As String
        mastername1 = ocnn.DataSource.Substring(ocnn.DataSource.LastIndexOf("\") + 1)

        'Destination db..(settinglist)
        Dim mpath1 As String
        ' Replace is case-sensitive, hence ToUpper first. For a file "pmsmabc.mdb": "PMSMABC.MDB"
        ' becomes "ABC.MDB", then "abc.mdb", then "pmsabc.mdb".
        mpath1 = "pms" + mastername1.ToUpper.Replace("PMSM", "").ToLower

        '----------------------

        JK_Modprogress.JK_ShowProgressbar("Production Cost of Production", "Preparing...", myform, 0, 0, "")

        ' Groups of type P decide which products count as packing materials below.
        qry4 = "Select * From Prodgrouptype Where Type = 'P'"
        cmd.SelectCommand = New OleDbCommand(qry4, ocnn)
        cmd.Fill(dt)

        Dim i1 As Integer

        For i1 = 0 To dt.Rows.Count - 1   'For All Products Group Type
            If Cons1 = "" Then
                ' Single quotes are doubled so a group name containing an apostrophe stays one SQL
                ' literal.
                Cons1 = "'" & Replace(dt.Rows(i1).Item("Groupname").ToString, "'", "''") & "'"
            Else
                Cons1 = Cons1 + ",'" & Replace(dt.Rows(i1).Item("Groupname").ToString, "'", "''") & "'"
            End If
        Next
        dt.Dispose()

        ' Reads product from the second, password-protected Access file through Jet's bracketed
        ' external-database syntax.
        qry1 = "Select * From [; PWD=" & bourcedb1 & ";DATABASE=" & mpath1 & "].product Where Groupname In (" & Cons1 & ")"
        cmd.SelectCommand = New OleDbCommand(qry1, ocnn)
        dt = New DataTable
        cmd.Fill(dt)
        Dim rq1 As Integer

        ' qry becomes the quoted list of packing product numbers. The raw-material query takes
        ' items not in it, the packing query items in it.
        For rq1 = 0 To dt.Rows.Count - 1
            If qry = "" Then
                qry = "'" & Replace(dt.Rows(rq1).Item("Pno1").ToString, "'", "''") & "'"
            Else
                qry = qry & ",'" & Replace(dt.Rows(rq1).Item("Pno1").ToString, "'", "''") & "'"
            End If
        Next
        ' With no packing products, an empty subquery keeps the IN lists valid.
        If qry = "" Then qry = "Select Val(inpno1) From processingindetail Where 1 = 0"
        dt.Dispose()

        '-------------------------product
        qry8 = "Select * From [; PWD=" & bourcedb1 & ";DATABASE=" & mpath1 & "].Product"
        cmd.SelectCommand = New OleDbCommand( _
                                      qry8, ocnn)
        ' dt1 holds every product so names can be looked up per detail row below.
        cmd.Fill(dt1)

        '----------------------
        qry9 = "SELECT '1' As Type,'RAW MATERIALS' As Type1,Processing.Processingname As Psno,Processing.dateofprocessing As Prdate,batchtable.batchtablename As Protocol, " & _
                "processing.BatchNo As Batchno, processing.BatchSizeUnit As Batchsize, " & _
                "(Select Sum(processingoutdetail.outpno1qty)  From processingoutdetail Where processingoutdetail.Processingname = Processing.Processingname)  AS Batchyield, " & _
                "processing.mfgdate As Mfgdate, processing.expdate As Expdate, processingindetail.inpno1 As Pno1, Sum(processingindetail.inpno1qty) AS Qty, " & _
                "processingindetail.Rate As rate, Sum(processingindetail.inpno1qty*processingindetail.Rate) AS Amount " & _
                " FROM (processing INNER JOIN processingindetail ON processing.processingname = processingindetail.processingname) INNER JOIN batchtable ON processing.planforprocessing = batchtable.batchtablename " & _
                " Where Processing.Processingname = ? And Val(processingindetail.inpno1) Not In (" & qry & ")" & _
                " GROUP BY Processing.Processingname,Processing.dateofprocessing,batchtable.batchtablename, processing.BatchNo, processing.BatchSizeUnit," & _
                " processing.mfgdate, processing.expdate, processingindetail.inpno1, processingindetail.Rate"

        ' Same columns and order as qry9, which UNION requires.
        qry10 = "SELECT '2' As Type,'PACK MATERIALS' As Type1,Processing.Processingname As Psno,Processing.dateofprocessing As Prdate,batchtable.batchtablename As Protocol, " & _
                "processing.BatchNo As Batchno, processing.BatchSizeUnit As Batchsize, " & _
                "(Select Sum(processingoutdetail.outpno1qty)  From processingoutdetail Where processingoutdetail.Processingname = Processing.Processingname)  AS Batchyield, " & _
                "processing.mfgdate As Mfgdate,  processing.expdate As Expdate, processingindetail.inpno1 As Pno1, Sum(processingindetail.inpno1qty) AS Qty, " & _
                "processingindetail.Rate As rate, Sum(processingindetail.inpno1qty*processingindetail.Rate) AS Amount" & _
                " FROM (processing INNER JOIN processingindetail ON processing.processingname = processingindetail.processingname) INNER JOIN batchtable ON processing.planforprocessing = batchtable.batchtablename " & _
                " Where Processing.Processingname = ? And Val(processingindetail.inpno1) In (" & qry & ")" & _
                " GROUP BY Processing.Processingname," & _
                " Processing.dateofprocessing,batchtable.batchtablename, processing.BatchNo, processing.BatchSizeUnit, processing.mfgdate, processing.expdate," & _
                " processingindetail.inpno1, processingindetail.Rate"

        ' Charges have no quantity or rate, so '0' fills those columns and Pno1 carries the charge
        ' name.
        qry11 = "SELECT '3' As Type,'OTHER CHARGES' As Type1,Processing.Processingname As Psno,Processing.dateofprocessing As Prdate,batchtable.batchtablename As Protocol, " & _
                "processing.BatchNo As Batchno, processing.BatchSizeUnit As Batchsize, " & _
                "(Select Sum(processingoutdetail.outpno1qty) From processingoutdetail Where processingoutdetail.Processingname = Processing.Processingname)  AS Batchyield, " & _
                "processing.mfgdate As Mfgdate, processing.expdate As Expdate,ProdCharge.Sname As Pno1,'0' As Qty,'0' As Rate, Sum(ProcessingChargedetail.Amount) AS Amount" & _
                " FROM ((processing INNER JOIN batchtable ON processing.planforprocessing = batchtable.batchtablename) INNER JOIN ProcessingChargedetail ON processing.processingname = ProcessingChargedetail.Processingname) INNER JOIN ProdCharge ON ProcessingChargedetail.Chargeno = ProdCharge.Sno " & _
                " Where Processing.Processingname = ?" & _
                " GROUP BY Processing.Processingname," & _
                "Processing.dateofprocessing,batchtable.batchtablename, processing.BatchNo, processing.BatchSizeUnit, processing.mfgdate, processing.expdate, ProdCharge.Sname"

        '--------------------------
        qry7 = "" & qry9 & " UNION " & qry10 & " UNION " & qry11 & " Order By Psno,Type"

        ' Type '1', '2', '3' sorts raw, packing, then other charges. The loop below depends on
        ' this order to close each group's subtotal.
        cmd.SelectCommand = New OleDbCommand(qry7, ocnn)
        ' OLE DB parameters are positional: one per SELECT in the UNION, in the same order.
        cmd.SelectCommand.Parameters.AddWithValue("?", Replace(P_Processingname, "'", ""))
        cmd.SelectCommand.Parameters.AddWithValue("?", Replace(P_Processingname, "'", ""))
        cmd.SelectCommand.Parameters.AddWithValue("?", Replace(P_Processingname, "'", ""))
        dt = New DataTable
        cmd.Fill(dt)
        rowcnt = dt.Rows.Count
        Dim Slno As Integer = 0

        ' Leading blank row.
        row = dtMain.NewRow
        dtMain.Rows.Add(row)
        If rowcnt > 0 Then
            Dim t1 As Integer
            For t1 = 0 To dt.Rows.Count - 1

                If JK_Modprogress.JK_ReSetProgressbar("Production Cost of Production", "Preparing...", 0, 0, "", -1) = True Then
                    dtMain.Dispose()
                    cmd.Dispose()
                    dt.Dispose()
                    dt1.Dispose()
                    ocnn.Close()
                    Exit Sub
                End If

                psno = dt.Rows(t1).Item("Psno")
                ' ptype is empty on the first row, so the header block is always written before
                ' any detail.
                If psno <> ptype Then

                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    row.Item(0) = "PROD SERIAL NO"
                    ' ColList entries are "row:column:style" using dtMain row indexes. They match
                    ' grid rows only while the grid keeps dtMain's order.
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B")

                    row.Item(1) = dt.Rows(t1).Item("Psno")
                    row.Item(2) = "DATE"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":B")

                    ' Production date shows as day/month/two-digit year.
                    row.Item(3) = Format(dt.Rows(t1).Item("Prdate"), "dd/MM/yy")

                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    row.Item(0) = "PROTOCOL NAME"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B") 'For Color BOLD
                    row.Item(1) = dt.Rows(t1).Item("Protocol")

                    row.Item(2) = "BATCH NO"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":B") 'For Color BOLD
                    row.Item(3) = dt.Rows(t1).Item("Batchno")

                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    row.Item(0) = "BATCH SIZE"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B") 'For Color BOLD
                    row.Item(1) = dt.Rows(t1).Item("BatchSize")

                    row.Item(2) = "MFG DATE"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":B") 'For Color BOLD
                    row.Item(3) = Format(dt.Rows(t1).Item("Mfgdate"), "MM/yyyy")

                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    row.Item(0) = "BATCH YIELD"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B") 'For Color BOLD
                    ' At least two and up to four decimals: 12.5 shows as 12.50, 12.34567 as
                    ' 12.3457.
                    row.Item(1) = Format(dt.Rows(t1).Item("BatchYield"), "########0.00##")
                    row.Item(2) = "EXP DATE"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":B") 'For Color BOLD
                    row.Item(3) = Format(dt.Rows(t1).Item("Expdate"), "MM/yyyy")

                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    ' Two rows: a blank spacer, then the yellow column heading row.
                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)

                    row.Item(0) = "GROUP / PRODUCT NAME"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":Y") 'For Color YELLOW

                    row.Item(1) = "QTY"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "1" & ":Y") 'For Color YELLOW

                    row.Item(2) = "RATE"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "2" & ":Y") 'For Color YELLOW

                    row.Item(3) = "AMOUNT"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "3" & ":Y") 'For Color YELLOW

                    row.Item(4) = "TOTAL COST"
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "4" & ":Y") 'For Color YELLOW

                End If
                ptype = dt.Rows(t1).Item("Psno")
                ptype1 = dt.Rows(t1).Item("Type1")

                If ptype1 <> ptype2 Then
                    If Slno > 0 Then
                        ' row still points at the previous group's last detail row, so the
                        ' subtotal goes in its TOTAL COST cell. Slno is 0 before the first group,
                        ' which skips this.
                        row.Item(4) = Format(Val(prrate), "########0.00")
                    End If
                    row = dtMain.NewRow
                    dtMain.Rows.Add(row)
                    row.Item(0) = dt.Rows(t1).Item("Type1")
                    ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B") 'For Color BOLD
                    Slno = 0  'for Resetting Slno
                    grpcnt = grpcnt + 1
                    prrate = 0
                End If

                ptype2 = dt.Rows(t1).Item("Type1")
                row = dtMain.NewRow
                dtMain.Rows.Add(row)
                ' Type is compared as text because the queries return it as a string literal.
                If dt.Rows(t1).Item("Type") = "1" Or dt.Rows(t1).Item("Type") = "2" Then   'For Raw Material And Pack Material
                    Pno1d = dt.Rows(t1).Item("Pno1")
                    ' A product number with no match in dt1 makes the indexer fail; that error is
                    ' skipped and the name cell stays empty.
                    row.Item(0) = dt1.Select("Pno1 = " & Pno1d)(0).Item("Pname")
                    row.Item(1) = dt.Rows(t1).Item("Qty")
                    row.Item(2) = dt.Rows(t1).Item("Rate")
                    row.Item(3) = dt.Rows(t1).Item("Amount")
                    ' prrate is the group subtotal. Percent is the running grand total across all
                    ' groups. Raw 100.00 + 50.50 gives a subtotal of 150.50; adding packing 20.00
                    ' gives a grand total of 170.50.
                    prrate = Val(prrate) + Val(row.Item(3))
                    Percent = Val(Percent) + Val(row.Item(3))
                Else
                    row.Item(0) = dt.Rows(t1).Item("Pno1")
                    row.Item(1) = dt.Rows(t1).Item("Qty")
                    row.Item(2) = dt.Rows(t1).Item("Rate")
                    row.Item(3) = dt.Rows(t1).Item("Amount")
                    prrate = Val(prrate) + Val(row.Item(3))
                    Percent = Val(Percent) + Val(row.Item(3))
                End If

                Slno = Slno + 1

            Next
            ' Closes the last group, which no later group change would do.
            If Slno > 0 Then
                row.Item(4) = Format(Val(prrate), "########0.00")
            End If

            ' With only one group its subtotal already equals the total, so no grand total row is
            ' added.
            If grpcnt > 1 Then
                row = dtMain.NewRow
                dtMain.Rows.Add(row)
                row = dtMain.NewRow
                dtMain.Rows.Add(row)
                row.Item(0) = "TOTAL COST"
                ColList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":Y") 'For Color YELLOW
                row.Item(4) = Format(Val(Percent), "########0.00")
                ColList.Add(dtMain.Rows.Count - 1 & ":" & "4" & ":Y") 'For Color YELLOW
            End If
        End If
        ' Trailing blank row.
        row = dtMain.NewRow
        dtMain.Rows.Add(row)
        ' Clearing DataSource first forces the grid to rebind and rebuild its columns.
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Column indexes 0 to 4 follow the five columns added to dtMain.
        myform.dg.Columns(0).Width = 250
        myform.dg.Columns(1).Width = 120
        myform.dg.Columns(2).Width = 120
        myform.dg.Columns(3).Width = 110
        myform.dg.Columns(4).Width = 110


        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim cel1, cel2 As Integer
        Dim Itcnt As Integer = ColList.Count - 1
        For i2 As Integer = 0 To Itcnt
            Dim splw() As String = ColList.Item(i2).ToString.Split(New Char() {CType(":", Char)})
            cel1 = Val(splw(0)) : cel2 = Val(splw(1))
            If splw(2) = "BY" Then
                gother = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(cel1).Cells(cel2).Style.font = gother
                myform.dg.Rows(cel1).Cells(cel2).Style.backcolor = Color.Yellow
            ElseIf splw(2) = "B" Then
                gother = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(cel1).Cells(cel2).Style.font = gother
            ElseIf splw(2) = "Y" Then
                myform.dg.Rows(cel1).Cells(cel2).Style.backcolor = Color.Yellow
            ElseIf splw(2) = "I" Then
                gother = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(cel1).Cells(cel2).Style.font = gother
            End If
        Next
        '----------------------------------------------------------
        JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()
        cmd.Dispose()
        dt.Dispose()
        dt1.Dispose()
        ocnn.Close()

    End Sub

End Class
