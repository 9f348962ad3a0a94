Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports EssClass
Partial Public Class ReportEssMfg

#Region "Production Cost Analysis Report"
    ''' <summary>
    ''' Builds the production cost report into myform.dg, reached late-bound, so myform must expose
    ''' dg, text and lblGSTR. P_Dt1 and P_Dt2 filter the query, while the heading shows the date
    ''' dialog's period (cdt1, cdt2).
    ''' </summary>
    Public Sub ar_ProductionCostAnalysisReport(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and execution continues with the next one, so a bad
        ' value leaves a blank or stale cell instead of stopping the report.
        On Error Resume Next

        Dim Oleconn As OleDb.OleDbConnection
        Dim RsProcess As OleDb.OleDbDataAdapter
        Dim Dt1 As DataTable
        Dim dtrow As DataRow
        Oleconn = New OleDb.OleDbConnection
        Oleconn.ConnectionString = constring
        Oleconn.Open()
        RsProcess = New OleDb.OleDbDataAdapter
        Dt1 = New DataTable
        Dim batchyield, batchyieldg, prodloss, prodlossg, prodcost, prodcostg, othercost, othercostg, totalcost, totalcostg As Double
        Dim Selectedfield, Orderbyfield, Caption, Widths, Alignment, Tname, [cstr], CusPartyTable As String
        Dim kk As Integer
        Dim Protocol As String = ""
        Dim protocolcount As Integer
        Dim batchsize, batchsizeg As Double
        Dim lstquery, flname As String
        Dim J, z As Integer
        Dim k As Font
        Dim ar As New ArrayList

        Selectedfield = "SELECT batchtablename From batchtable Order By Batchtablename"

        Caption = " Batch Table Name"
        Widths = "200"
        Alignment = "1"
        Tname = "Batch Table Name Selection"
        JK_LoadCusparty(Selectedfield, 0, Caption, Widths, Alignment, 1, Oleconn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, Tname)
        If SK_FrmCusparty.JK_Close = True Then
            Oleconn.Close()
            Exit Sub
        End If

        ' Both early exits come before the grid is cleared, so the previously shown report stays
        ' visible.
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
            Oleconn.Close()
            Exit Sub
        End If

        Dim XRow As String = ""
        Dim xRowCount As Integer = 0
        Dim XParams As New ArrayList


        ' Any ticked row sets xRowCount to a non-zero marker. When nothing is ticked, the next
        ' loop takes every listed plan.
        For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                xRowCount = 5
                Exit For
            End If
        Next

        For I = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If xRowCount = 0 Or SK_FrmCusparty.DataGridView1.Rows(I).Cells(0).Value = True Then
                If XRow = "" Then
                    XRow = "?"
                Else
                    XRow = XRow & ",?"
                End If
                ' Appending "" turns an empty cell into an empty string so each parameter is a
                ' string.
                XParams.Add(SK_FrmCusparty.DataGridView1.Rows(I).Cells(1).Value & "")
            End If
        Next

        Dim ps As Integer
        ps = InStr(constring, "Database Password=")
        If ps > 0 Then
            flname = constring.Substring(ps + 17)
        End If

        Dim dbname As String
        dbname = Oleconn.DataSource.Substring(Oleconn.DataSource.LastIndexOf("\") + 1)
        Dim fn As String
        fn = "pms" & dbname.ToUpper.Replace("PMSM", "").ToLower

        ' dtMain is passed ByVal, so this new table reaches the caller only through the grid
        ' binding.
        dtMain = Nothing
        dtMain = New DataTable
        myform.dg.datasource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        dtMain.Columns.Add(New DataColumn("PROTOCOL NAME / PROD SERIAL", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("DATE", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("BATCH SIZE", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("BATCH YIELD", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("BATCH YIELD %", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("PROD LOSS", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("PROD COST", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("OTHER COST", GetType(System.String)))
        dtMain.Columns.Add(New DataColumn("TOTAL COST", GetType(System.String)))


        myform.text = "Production Product Cost Analysis"
        myform.lblGSTR.text = "Product Cost Analysis From :" & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        JK_ShowProgressbar("Product Cost Analysis", "Preparing...", myform, 0, 0, "")

        ' Rows must come back sorted by plan first, because the loop starts a new group whenever
        ' Protocol differs from the previous row. Unsorted rows would split one plan into several
        ' groups. Only the IN list uses "?" parameters; the dates are written in as Access #...#
        ' literals, so P_Dt1 and P_Dt2 must already be in a form Access reads as dates.
        lstquery = "SELECT batchtable.batchtablename As Protocol, processing.processingname As Psno, processing.dateofprocessing As Prdate, processing.BatchNo As Batchno, processing.BatchSizeUnit As BatchSize, Sum(processingoutdetail.outpno1qty) AS BatchYield, processing.ProdLoss As Prodloss, processing.MfgCost As Prodcost, processing.OtherCost As Othercost, processing.TotalCost As TotalCost " & _
            " FROM (processing LEFT JOIN processingoutdetail ON processing.processingname = processingoutdetail.processingname) " & _
            " LEFT JOIN batchtable ON processing.planforprocessing = batchtable.batchtablename " & _
            " Where batchtable.batchtablename In (" & XRow & ")" & " And processing.dateofprocessing Between #" & P_Dt1 & "# And #" & P_Dt2 & "# GROUP BY batchtable.batchtablename, processing.processingname, processing.dateofprocessing, processing.BatchNo, processing.BatchSizeUnit, processing.ProdLoss, processing.MfgCost, processing.OtherCost, processing.TotalCost Order By batchtable.batchtablename,processing.dateofprocessing,processing.processingname"

        RsProcess.SelectCommand = New OleDb.OleDbCommand(lstquery, Oleconn)
        ' OleDb parameters are positional, so XParams must stay in the same order as the "?" marks
        ' in XRow. Adding a parameter placed earlier in the query would shift every plan name.
        For Each XParam As Object In XParams
            RsProcess.SelectCommand.Parameters.AddWithValue("?", XParam)
        Next
        RsProcess.Fill(Dt1)

        Dim lastrecno As Integer

        lastrecno = Dt1.Rows.Count
        ' Style entries in ar store dtMain row indexes, and these must equal the grid row indexes
        ' after binding. Rows may only be appended, starting with this blank top row; never insert
        ' or sort them before the styling loop.
        dtrow = dtMain.NewRow
        dtMain.Rows.Add(dtrow)

        If lastrecno > 0 Then
            For jjjj = 0 To Dt1.Rows.Count - 1

                Dim Progressstatus As Boolean
                ' A True return ends the report at once, before the grid is bound.
                Progressstatus = JK_ReSetProgressbar("Product Cost Analysis", "Preparing...", 0, 0, "", -1)
                If Progressstatus = True Then
                    RsProcess.Dispose()
                    Oleconn.Close()
                    Exit Sub
                Else
                End If

                Dim prc As String
                prc = Dt1.Rows(jjjj).Item("Protocol")

                ' A change of plan closes the previous group. A TOTAL row is written only when
                ' that plan had more than one batch, since a single batch row already equals its
                ' total.
                If prc <> Protocol Then
                    If protocolcount > 1 Then
                        dtrow = dtMain.NewRow
                        dtMain.Rows.Add(dtrow)

                        dtrow(0) = "TOTAL : "
                        ' Each entry is "row:column:style". Here B marks subtotal cells bold, and
                        ' Y gives plan headings and grand totals a yellow background.
                        ar.Add(dtMain.Rows.Count - 1 & ":0:B")

                        dtrow(3) = Format(Val(batchsize), "########0.00##")
                        ar.Add(dtMain.Rows.Count - 1 & ":3:B")

                        dtrow(4) = Format(Val(batchyield), "########0.00##")
                        ar.Add(dtMain.Rows.Count - 1 & ":4:B")

                        ' Percentage is yield over size, taken from the formatted cells. For
                        ' example, size 200 and yield 185 give 92.50. With Double division, a zero
                        ' size gives Infinity or NaN rather than an error.
                        dtrow(5) = (Val(dtrow(4)) / Val(dtrow(3))) * 100
                        dtrow(5) = Format(Val(dtrow(5)), "########0.00")
                        ar.Add(dtMain.Rows.Count - 1 & ":5:B")


                        dtrow(6) = Format(Val(prodloss), "########0.00")
                        ar.Add(dtMain.Rows.Count - 1 & ":6:B")

                        dtrow(7) = Format(Val(prodcost), "########0.00")
                        ar.Add(dtMain.Rows.Count - 1 & ":7:B")

                        dtrow(8) = Format(Val(othercost), "########0.00")
                        ar.Add(dtMain.Rows.Count - 1 & ":8:B")

                        dtrow(9) = Format(Val(totalcost), "########0.00")
                        ar.Add(dtMain.Rows.Count - 1 & ":9:B")

                    End If
                    ' Blank separator before every plan heading except the first.
                    If protocolcount > 0 Then
                        dtrow = dtMain.NewRow
                        dtMain.Rows.Add(dtrow)
                    End If


                    dtrow = dtMain.NewRow
                    dtMain.Rows.Add(dtrow)

                    dtrow(0) = Dt1.Rows(jjjj).Item("Protocol")
                    ar.Add(dtMain.Rows.Count - 1 & ":0:Y")

                    ' Only the per-plan sums reset here; the grand sums ending in g keep running
                    ' across plans.
                    protocolcount = 0
                    batchsize = 0
                    batchyield = 0
                    prodloss = 0
                    prodcost = 0
                    totalcost = 0
                    othercost = 0
                    ' kk counts plans, so the grand total appears only when more than one plan was
                    ' listed.
                    kk = kk + 1
                End If
                Protocol = Dt1.Rows(jjjj).Item("Protocol")

                dtrow = dtMain.NewRow
                dtMain.Rows.Add(dtrow)

                dtrow(0) = Dt1.Rows(jjjj).Item("Psno")
                dtrow(1) = Format(Dt1.Rows(jjjj).Item("Prdate"), "dd/MM/yyyy")
                dtrow(2) = Dt1.Rows(jjjj).Item("Batchno")
                dtrow(3) = Dt1.Rows(jjjj).Item("Batchsize")
                ' Sums are rebuilt with Val from the cell text. The formats use no group
                ' separators, so Val reads the whole number.
                batchsize = Val(batchsize) + Val(dtrow(3))
                batchsizeg = Val(batchsizeg) + Val(dtrow(3))

                dtrow(4) = Format(Dt1.Rows(jjjj).Item("Batchyield"), "########0.00##")
                batchyield = Val(batchyield) + Val(dtrow(4))

                batchyieldg = Val(batchyieldg) + Val(dtrow(4))

                ' Unlike the total rows, the per-batch percentage is not formatted to two
                ' decimals.
                dtrow(5) = (Val(dtrow(4)) / Val(dtrow(3))) * 100
                dtrow(5) = Val(dtrow(5))

                dtrow(6) = Format(Dt1.Rows(jjjj).Item("Prodloss"), "########0.00")
                prodloss = Val(prodloss) + Val(dtrow(6))

                prodlossg = Val(prodlossg) + Val(dtrow(6))

                dtrow(7) = Format(Dt1.Rows(jjjj).Item("ProdCost"), "########0.00")
                prodcost = Val(prodcost) + Val(dtrow(7))
                prodcostg = Val(prodcostg) + Val(dtrow(7))

                dtrow(8) = Format(Dt1.Rows(jjjj).Item("Othercost"), "########0.00")
                othercost = Val(othercost) + Val(dtrow(8))

                othercostg = Val(othercostg) + Val(dtrow(8))


                dtrow(9) = Format(Dt1.Rows(jjjj).Item("Totalcost"), "########0.00##")
                totalcost = Val(totalcost) + Val(dtrow(9))
                totalcostg = Val(totalcostg) + Val(dtrow(9))

                protocolcount = protocolcount + 1
                J = J + 1

            Next

            ' Closes the last plan, which no plan change follows.
            If protocolcount > 1 Then
                dtrow = dtMain.NewRow
                dtMain.Rows.Add(dtrow)

                dtrow(0) = "TOTAL : "
                ar.Add(dtMain.Rows.Count - 1 & ":0:B")

                dtrow(3) = Format(Val(batchsize), "########0.00##")
                ar.Add(dtMain.Rows.Count - 1 & ":3:B")

                dtrow(4) = Format(Val(batchyield), "########0.00##")
                ar.Add(dtMain.Rows.Count - 1 & ":4:B")

                dtrow(5) = (Val(dtrow(4)) / Val(dtrow(3))) * 100
                dtrow(5) = Format(Val(dtrow(5)), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":5:B")


                dtrow(6) = Format(Val(prodloss), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":6:B")

                dtrow(7) = Format(Val(prodcost), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":7:B")

                dtrow(8) = Format(Val(othercost), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":8:B")

                dtrow(9) = Format(Val(totalcost), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":9:B")


            End If

            ' Two rows are added so that one blank row separates the grand total from the last
            ' group.
            If kk > 1 Then
                dtrow = dtMain.NewRow
                dtMain.Rows.Add(dtrow)

                dtrow = dtMain.NewRow
                dtMain.Rows.Add(dtrow)

                dtrow(0) = "G TOTAL : "
                ar.Add(dtMain.Rows.Count - 1 & ":0:Y")

                dtrow(3) = Format(Val(batchsizeg), "########0.00##")
                ar.Add(dtMain.Rows.Count - 1 & ":3:Y")

                dtrow(4) = Format(Val(batchyieldg), "########0.00##")
                ar.Add(dtMain.Rows.Count - 1 & ":4:Y")

                dtrow(5) = (Val(dtrow(4)) / Val(dtrow(3))) * 100
                dtrow(5) = Format(Val(dtrow(5)), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":5:Y")


                dtrow(6) = Format(Val(prodlossg), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":6:Y")

                dtrow(7) = Format(Val(prodcostg), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":7:Y")

                dtrow(8) = Format(Val(othercostg), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":8:Y")

                dtrow(9) = Format(Val(totalcostg), "########0.00")
                ar.Add(dtMain.Rows.Count - 1 & ":9:Y")

            End If

        End If

        Dt1.Dispose()


        dtrow = dtMain.NewRow
        dtMain.Rows.Add(dtrow)

        myform.dg.datasource = Nothing
        myform.dg.datasource = dtMain


        myform.dg.Columns(0).Width = 180
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 100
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
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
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


        For jcount = 0 To ar.Count - 1
            Dim words As String() = ar.Item(jcount).ToString().Split(New Char() {":"c})
            Dim af As Integer
            Dim bf As Integer

            af = Val(words(0))
            bf = Val(words(1))
            If words(2) = "BY" Then
                k = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(af).Cells(bf).Style.font = k
                myform.dg.Rows(af).Cells(bf).Style.backcolor = Color.Yellow

            ElseIf words(2) = "B" Then
                k = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(af).Cells(bf).Style.font = k

            ElseIf words(2) = "Y" Then
                myform.dg.Rows(af).Cells(bf).Style.backcolor = Color.Yellow

            ElseIf words(2) = "I" Then
                k = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(af).Cells(bf).Style.font = k
            End If
        Next jcount

        JK_CloseProgressbar()

        dtMain.Dispose()
        RsProcess.Dispose()
        Oleconn.Close()
    End Sub
#End Region

End Class
