Imports Microsoft.Office.Interop
Imports Microsoft.Office
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms


Partial Public Class ReportEssMfg

    'PROCESSING
    Public Sub ar_ProductionCostWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Builds the production cost report into myform.dg, laid out either by charge or by
        ' production run. With On Error Resume Next, any failing statement is skipped and the next
        ' one runs, so a bad field value leaves a cell empty instead of stopping the report.
        On Error Resume Next
        Dim I As Integer
        Dim oconmain As New System.Data.OleDb.OleDbConnection
        oconmain.ConnectionString = constring
        oconmain.Open()
        Dim da As New System.Data.OleDb.OleDbDataAdapter
        Dim dtr As New DataTable
        Dim dr As DataRow
        Dim srno As String, Mdate As String, pdate As String, spiName As String, int As Integer
        Dim ttlVal1, ttlVal2, ttlVal3, ttlVal4 As Double
        Dim cnt1, cnt2, cnt4 As Integer
        Dim font1 As System.Drawing.Font, strSN As String
        Dim arlist As New ArrayList
        Dim strSql, RPName, RPCode, CMDDate, RPRange, RPPos, RPWidth, lblClr, strPrdNo As String
        Dim dtp1 As New DataTable
        strSql = "Select Sname,sno From ProdCharge Order By Sname"
        RPPos = "1,1"
        RPWidth = "3000,1000"
        RPCode = "Charge Name,Code"
        RPName = "|SL|Charge Wise,Production Wise"
        RPRange = "1,1"
        CMDDate = "3000"
        lblClr = "Select"
        ' Shows the list of charges (name and code, ordered by name) and the two layout choices,
        ' "Charge Wise" and "Production Wise".
        JK_ModCusparty.JK_LoadCusparty(strSql, 0, RPCode, RPWidth, RPPos, 1, oconmain, 1, "", "", RPName, 1, lblClr, CMDDate, RPRange, 2, oconmain, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")
        ' Nothing is built if the dialog was closed or it listed no charges.
        If SK_FrmCusparty.JK_Close = True Then oconmain.Close() : Exit Sub
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then oconmain.Close() : Exit Sub
        Dim dtp1Count, dtp2Count, dtp1Nv As Integer
        Dim strDt1, strDt2 As String, m1, m2, r1, r2 As Integer
        Dim PrdChgNo As String = ""
        Dim prdChgValues As New ArrayList
        Dim isQw As Boolean = True, ocon As OleDbConnection, strPrdName As String

        ' Adds one "?" placeholder per ticked charge and collects its code from Cells(2) in the
        ' same order. OLE DB matches parameters by position, so the placeholder count and order
        ' must match prdChgValues.
        For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                If PrdChgNo = "" Then
                    PrdChgNo = "?"
                Else
                    PrdChgNo = PrdChgNo & ",?"
                End If
                prdChgValues.Add(SK_FrmCusparty.DataGridView1.Rows(I).Cells(2).Value)
                dtp1Count += 1
            End If
        Next
        ' If no charge is ticked, every listed charge is used. The grid was already checked as
        ' non-empty, so the IN list always has at least one placeholder.
        If dtp1Count = 0 Then
            For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                If PrdChgNo = "" Then
                    PrdChgNo = "?"
                Else
                    PrdChgNo = PrdChgNo & ",?"
                End If
                prdChgValues.Add(SK_FrmCusparty.DataGridView1.Rows(I).Cells(2).Value)
            Next
        End If
        ' Row 0 selects charge-wise layout (0) and row 1 selects production-wise (1). If both are
        ' ticked, row 1 wins; if neither is, the value stays 0.
        If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            dtp1Nv = 0
        End If
        If SK_FrmCusparty.DataGridView2.Rows(1).Cells(0).Value = True Then
            dtp1Nv = 1
        End If
        Dim dbpwdString As String
        Dim dbpfound As Integer
        dbpfound = InStr(constring, "Database Password=")
        If dbpfound > 0 Then
            dbpwdString = constring.Substring(dbpfound + 17)
        End If
        Dim fstring As String
        fstring = oconmain.DataSource.Substring(oconmain.DataSource.LastIndexOf("\") + 1)
        Dim dbpath As String
        dbpath = "pms" & fstring.ToUpper.Replace("PMSM", "").ToLower
        ' Reassigning this ByVal parameter leaves the caller's table untouched. The grid is bound
        ' to this new table.
        dtMain = Nothing
        dtMain = New DataTable
        myform.dg.DataSource = Nothing
        ' The two layouts have different column sets, so old rows and columns are cleared before
        ' rebinding.
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        dtMain.Columns.Add(New DataColumn("Prod. Sr.", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Prod. Date", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Plan For Pr.", GetType(String)))
        ' Charge-wise puts AMT and Per (%) at indexes 3 and 4, giving 16 columns (0 to 15).
        ' Production-wise adds four cost columns at the end instead, giving 18 columns (0 to 17).
        ' The dr.Item indexes below depend on this.
        If dtp1Nv = 0 Then
            dtMain.Columns.Add(New DataColumn("AMT", GetType(String)))
            dtMain.Columns.Add(New DataColumn("Per (%)", GetType(String)))
        End If
        dtMain.Columns.Add(New DataColumn("Batch No.", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Mfg. Date", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Expiry", GetType(String)))
        dtMain.Columns.Add(New DataColumn("RM Req. No.", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PM Req. No.", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Prod. Loss", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Rej. Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Mfg. Cost", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QC Qty", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Narration", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Remarks", GetType(String)))
        If dtp1Nv = 1 Then
            dtMain.Columns.Add(New DataColumn("Other Cost", GetType(String)))
            dtMain.Columns.Add(New DataColumn("Other Cost%", GetType(String)))
            dtMain.Columns.Add(New DataColumn("Total Cost", GetType(String)))
            dtMain.Columns.Add(New DataColumn("Total Hrs", GetType(String)))
        End If
        myform.text = "Product Cost And Group Wise"
        myform.lblGSTR.text = "Production Report Cost/Production Wise On " & Date.Today
        JK_Modprogress.JK_ShowProgressbar("Product Cost And Group Wise", "Preparing...", myform, 0, 0, "")
        Dim ostr As String
        If dtp1Nv = 1 Then
            ' Rows of one production run must be adjacent, because the grouping loop starts a new
            ' group whenever processingname changes.
            ostr = "SELECT processing.*, ProdCharge.Sname, ProcessingChargedetail.amount as Chgamt,ProcessingChargedetail.Percent as Chgper FROM (processing INNER JOIN ProcessingChargedetail ON processing.processingname = ProcessingChargedetail.Processingname) INNER JOIN ProdCharge ON ProcessingChargedetail.Chargeno = ProdCharge.Sno WHERE ProdCharge.Sno IN (" & PrdChgNo & ") ORDER BY Val(processing.processingname)"
        Else
            ' Ordering by charge name keeps each charge's rows together for the charge-wise
            ' grouping.
            ostr = "SELECT processing.*, ProdCharge.Sname, ProcessingChargedetail.amount as Chgamt,ProcessingChargedetail.Percent as Chgper FROM (processing INNER JOIN ProcessingChargedetail ON processing.processingname = ProcessingChargedetail.Processingname) INNER JOIN ProdCharge ON ProcessingChargedetail.Chargeno = ProdCharge.Sno WHERE ProdCharge.Sno IN (" & PrdChgNo & ") ORDER BY ProdCharge.Sname"
        End If
        da.SelectCommand = New System.Data.OleDb.OleDbCommand(ostr, oconmain)
        ' Parameters are added in the same order as the placeholders built above.
        For Each prdChgValue As Object In prdChgValues
            da.SelectCommand.Parameters.AddWithValue("?", prdChgValue)
        Next
        da.Fill(dtp1)
        If JK_Modprogress.JK_ReSetProgressbar("Product Cost And Group Wise", "Preparing...", 0, 0, "", -1) = True Then oconmain.Close() : Exit Sub
        If dtp1Nv <> 0 Then
            'PRODUCT GROUP WISE
            'FILL DATATABLE
            For m1 = 0 To dtp1.Rows.Count - 1
                strPrdName = dtp1.Rows(m1).Item("processingname")
                ' strPrdNo starts empty, so the first row opens a group unless its name trims to
                ' empty.
                If LTrim(RTrim(strPrdName)) <> LTrim(RTrim(strPrdNo)) Then
                    dr = dtMain.NewRow
                    ' This blank row separates groups. When the previous run had more than one
                    ' charge, it receives that run's total and a fresh row is added for the new
                    ' run.
                    dtMain.Rows.Add(dr)
                    If cnt1 > 1 Then
                        dr.Item(2) = "Total : " & CStr(cnt1)
                        ' Each entry has the form "row:column:style", for example "12:3:B" to bold
                        ' row 12, column 3. Row numbers are dtMain indexes and match grid rows
                        ' because the grid is bound to dtMain.
                        arlist.Add(dtMain.Rows.Count - 1 & ":2:B")
                        dr.Item(3) = Format(ttlVal3, "########0.00")
                        arlist.Add(dtMain.Rows.Count - 1 & ":3:B")
                        dr.Item(4) = ttlVal4
                        arlist.Add(dtMain.Rows.Count - 1 & ":4:B")
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                    End If
                    ttlVal3 = 0
                    ttlVal4 = 0
                    cnt1 = 0
                    dr.Item(0) = dtp1.Rows(m1).Item("processingname")
                    dr.Item(1) = Format(dtp1.Rows(m1).Item("dateofprocessing"), "dd/MM/yy")
                    dr.Item(2) = dtp1.Rows(m1).Item("planforprocessing")
                    dr.Item(3) = dtp1.Rows(m1).Item("batchno")
                    dr.Item(4) = Format(dtp1.Rows(m1).Item("mfgdate"), "MM/yyyy")
                    dr.Item(5) = Format(dtp1.Rows(m1).Item("expdate"), "MM/yyyy")
                    dr.Item(6) = dtp1.Rows(m1).Item("rnorm") 'rm req no ---
                    dr.Item(7) = dtp1.Rows(m1).Item("rnopm") 'pm req no ---
                    dr.Item(8) = Format(dtp1.Rows(m1).Item("prodloss"), "########0.00")
                    dr.Item(9) = dtp1.Rows(m1).Item("rejqty")
                    dr.Item(10) = Format(dtp1.Rows(m1).Item("mfgcost"), "########0.00")
                    dr.Item(11) = dtp1.Rows(m1).Item("qcqty")
                    dr.Item(12) = dtp1.Rows(m1).Item("naration")
                    dr.Item(13) = dtp1.Rows(m1).Item("remarks")
                    dr.Item(14) = Format(dtp1.Rows(m1).Item("OtherCost"), "########0.00")
                    dr.Item(15) = dtp1.Rows(m1).Item("othercostPer")
                    dr.Item(16) = Format(dtp1.Rows(m1).Item("TotalCost"), "########0.00")
                    dr.Item(17) = dtp1.Rows(m1).Item("TotalHrs")

                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                    ' A caption row placed over columns 2 to 4. Charge rows reuse those columns
                    ' (Plan For Pr., Batch No., Mfg. Date) for the charge name, amount and
                    ' percent.
                    dr.Item(2) = "Cost Name"
                    dr.Item(3) = "Amt"
                    dr.Item(4) = "Per.(%)"
                End If
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr.Item(2) = dtp1.Rows(m1).Item("sname")
                dr.Item(3) = Format(dtp1.Rows(m1).Item("Chgamt"), "########0.00")
                dr.Item(4) = dtp1.Rows(m1).Item("Chgper")
                ' Totals add the raw values, not the formatted text. The percent total is shown
                ' without formatting.
                ttlVal3 += dtp1.Rows(m1).Item("Chgamt")
                ttlVal4 += dtp1.Rows(m1).Item("Chgper")
                cnt1 += 1
                strPrdNo = dtp1.Rows(m1).Item("processingname")
                I += 1
            Next
            ' Closes the last run. A run with a single charge gets no total row.
            If cnt1 > 1 Then
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr.Item(2) = "Total : " & CStr(cnt1)
                arlist.Add(dtMain.Rows.Count - 1 & ":2:B")
                dr.Item(3) = Format(ttlVal3, "########0.00")
                arlist.Add(dtMain.Rows.Count - 1 & ":3:B")
                dr.Item(4) = ttlVal4
                arlist.Add(dtMain.Rows.Count - 1 & ":4:B")
            End If
            ' Skips the charge-wise section and its grand total.
            GoTo fillgrid
        End If
        I = 2
        ' One blank row is always pending. Each detail fills the pending row and then appends the
        ' next one. On a charge change, the pending row takes the previous subtotal when that
        ' group had more than one row.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        For m2 = 0 To dtp1.Rows.Count - 1
            strPrdName = dtp1.Rows(m2).Item("sname")
            If LTrim(RTrim(strPrdName)) <> LTrim(RTrim(strPrdNo)) Then
                If cnt1 > 1 Then
                    dr.Item(2) = "Total : " & CStr(cnt1)
                    arlist.Add(dtMain.Rows.Count - 1 & ":2:B")
                    dr.Item(3) = Format(ttlVal3, "########0.00")
                    arlist.Add(dtMain.Rows.Count - 1 & ":3:B")
                    dr.Item(4) = ttlVal4
                    arlist.Add(dtMain.Rows.Count - 1 & ":4:B")
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                End If
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                ' Marks the charge heading cell for a yellow background.
                arlist.Add(dtMain.Rows.Count - 1 & ":2:Y")
                dr.Item(2) = dtp1.Rows(m2).Item("sname")
                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                ttlVal3 = 0
                ttlVal4 = 0
                cnt1 = 0
            End If
            dr.Item(0) = dtp1.Rows(m2).Item("processingname")
            dr.Item(1) = Format(dtp1.Rows(m2).Item("dateofprocessing"), "dd/MM/yyyy")
            dr.Item(2) = dtp1.Rows(m2).Item("planforprocessing")
            dr.Item(3) = Format(dtp1.Rows(m2).Item("Chgamt"), "########0.00")
            dr.Item(4) = dtp1.Rows(m2).Item("Chgper")
            dr.Item(5) = dtp1.Rows(m2).Item("batchno")
            dr.Item(6) = Format(dtp1.Rows(m2).Item("mfgdate"), "MM/yyyy")
            dr.Item(7) = Format(dtp1.Rows(m2).Item("expdate"), "MM/yyyy")
            dr.Item(8) = dtp1.Rows(m2).Item("rnorm") 'rm req no ---
            dr.Item(9) = dtp1.Rows(m2).Item("rnopm") 'pm req no ---
            dr.Item(10) = Format(dtp1.Rows(m2).Item("prodloss"), "########0.00")
            dr.Item(11) = dtp1.Rows(m2).Item("rejqty")
            dr.Item(12) = Format(dtp1.Rows(m2).Item("mfgcost"), "########0.00")
            dr.Item(13) = dtp1.Rows(m2).Item("qcqty")
            dr.Item(14) = dtp1.Rows(m2).Item("naration")
            dr.Item(15) = dtp1.Rows(m2).Item("remarks")
            ttlVal3 += dtp1.Rows(m2).Item("Chgamt")
            ttlVal4 += dtp1.Rows(m2).Item("Chgper")
            ' ttlVal1 and ttlVal2 accumulate across all charges for the grand total. cnt2 counts
            ' every detail row.
            ttlVal1 += dtp1.Rows(m2).Item("Chgamt")
            ttlVal2 += dtp1.Rows(m2).Item("Chgper")
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            cnt2 += 1
            cnt1 += 1
            strPrdNo = dtp1.Rows(m2).Item("sname")
            m1 += 1
            I += 1
        Next
        ' The final subtotal goes after the trailing pending row, not into it.
        If cnt1 > 1 Then
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            dr.Item(2) = "Total : " & CStr(cnt1)
            arlist.Add(dtMain.Rows.Count - 1 & ":2:B")
            dr.Item(3) = Format(ttlVal3, "########0.00")
            arlist.Add(dtMain.Rows.Count - 1 & ":3:B")
            dr.Item(4) = ttlVal4
            arlist.Add(dtMain.Rows.Count - 1 & ":4:B")
        End If
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        dr.Item(2) = "G Total : " & CStr(cnt2)
        ' The grand total row is highlighted in yellow instead of bold.
        arlist.Add(dtMain.Rows.Count - 1 & ":2:Y")
        dr.Item(3) = Format(ttlVal1, "########0.00")
        arlist.Add(dtMain.Rows.Count - 1 & ":3:Y")
        dr.Item(4) = ttlVal2
        arlist.Add(dtMain.Rows.Count - 1 & ":4:Y")
fillgrid:
        ' Leaves one blank row at the end of either layout.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        ' Only the first ten columns are sized and aligned. Both layouts have at least 16 columns.
        myform.dg.Columns(0).Width = 80
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 200
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 100
        myform.dg.Columns(6).Width = 100
        myform.dg.Columns(7).Width = 100
        myform.dg.Columns(8).Width = 100
        myform.dg.Columns(9).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        For int = 0 To arlist.Count - 1
            Dim arval() As String
            arval = arlist.Item(int).ToString.Split(":")
            r1 = Val(arval(0))
            r2 = Val(arval(1))
            If arval(2) = "BY" Then
                font1 = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r1).Cells(r2).Style.font = font1
                myform.dg.Rows(r1).Cells(r2).Style.backcolor = Color.Yellow
            ElseIf arval(2) = "B" Then
                font1 = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r1).Cells(r2).Style.font = font1
            ElseIf arval(2) = "Y" Then
                myform.dg.Rows(r1).Cells(r2).Style.backcolor = Color.Yellow
            ElseIf arval(2) = "I" Then
                font1 = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(r1).Cells(r2).Style.font = font1
            End If
        Next
        JK_Modprogress.JK_CloseProgressbar()
        dtMain.Dispose()
        da.Dispose()
        oconmain.Close()
    End Sub

End Class
