Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class ReportEssMfg

    Public Sub ar_ProtocolMFGProcedureDetail(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim cn As OleDbConnection = New OleDbConnection
        cn.ConnectionString = constring
        cn.Open()
        Dim dbcount As Integer = 0
        Dim da As OleDbDataAdapter = New OleDbDataAdapter
        Dim rw As DataRow
        Dim dt As DataTable = New DataTable
        Dim Qry As String
        Dim prsttl As String, fdon As String, tdon As String
        Dim prsname As String
        Dim prsvals As New List(Of String)
        Dim pa As System.Drawing.Font

        Dim lastindex As Integer, DBN As String, basenm As String, pwd As String

        Dim StockMaint As Integer

        Dim prot As String, PrevProt As String, pln As String, PrevStepName As String
        Dim PrevFooter As String
        Dim indent As Integer, prsno As Integer
        Dim StepCntr As Integer, StpCntr As Integer
        Dim aryList As New ArrayList


        Qry = "SELECT Distinct BatchMfgrecord.Protocolname As Protocol" & _
        " FROM ((BatchMfgrecord INNER JOIN BatchMfgrecorddetail ON BatchMfgrecord.Sno = BatchMfgrecorddetail.Sno) INNER JOIN BMRSteps ON BatchMfgrecord.Stepno = BMRSteps.Sno) INNER JOIN BMRProcedure ON BatchMfgrecorddetail.Procedure = BMRProcedure.Sno" & _
                " Order By BatchMfgrecord.Protocolname"
        prsttl = " Protocol Name"
        fdon = "200" '"FDate"
        tdon = "1" ' "TDate"

        JK_LoadCusparty(Qry, 0, prsttl, fdon, tdon, 1, cn, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")
        If SK_FrmCusparty.JK_Close = True Then
            cn.Close()
            Exit Sub
        End If

        ' A grid of a single row is treated as having nothing to choose, and the report is not
        ' built.
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then cn.Close() : Exit Sub

        StockMaint = 0

        ' If any row is ticked, only ticked rows are used; if none is ticked, every listed
        ' protocol is included.
        For p As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(p).Cells(0).Value = True Then
                StockMaint = 5
                Exit For
            End If
        Next p

        For p As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If StockMaint = 0 Or SK_FrmCusparty.DataGridView1.Rows(p).Cells(0).Value = True Then
                ' One placeholder per chosen protocol, so three picks give "?,?,?" for the In
                ' list.
                If prsname = "" Then
                    prsname = "?"
                Else
                    prsname = prsname & ",?"
                End If
                prsvals.Add(Convert.ToString(SK_FrmCusparty.DataGridView1.Rows(p).Cells(1).Value))
            End If
        Next p

        myform.lblGSTR.Text = "PROTOCOL MFG PROCEDURE DETAIL "


        myform.text = "PROTOCOL MFG PROCEDURE DETAIL"
        myform.show()

        ' dtMain is passed ByVal, so this new table is never seen by the caller.
        dtMain = Nothing
        dtMain = New DataTable
        myform.dg.DataSource = Nothing : myform.dg.Rows.Clear() : myform.dg.Columns.Clear()
        dtMain.Columns.Add(New DataColumn("PROTOCOL/STEP NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("MANUFACTURING PROCEDURE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY", GetType(String)))

        lastindex = InStr(constring, "Database Password=")
        If lastindex > 0 Then
            pwd = constring.Substring(lastindex + 17)
        End If
        lastindex = 0

        lastindex = cn.DataSource.LastIndexOf("\")
        basenm = cn.DataSource.Substring(lastindex + 1)
        DBN = basenm.ToUpper.Replace("PMSM", "")
        basenm = "pms" & DBN.ToLower
        JK_ShowProgressbar("PROTOCOL MFG PROCEDURE DETAIL", "Preparing...", myform, 0, 0, "")

        ' The grouping below only notices a change between consecutive rows, so this sort order by
        ' protocol, step number and serial number must be kept.
        Qry = " SELECT BatchMfgrecord.Protocolname As Protocol, BMRSteps.Sname As Stepname, BatchMfgrecorddetail.Slno As Slno, " & _
                      "BMRProcedure.Sname As Prsname, BatchMfgrecorddetail.Particulars As Particulars, BatchMfgrecorddetail.Qty As Qty, BatchMfgrecord.Header As Header, BatchMfgrecord.Footer As Footer" & _
               " FROM ((BatchMfgrecord INNER JOIN BatchMfgrecorddetail ON BatchMfgrecord.Sno = BatchMfgrecorddetail.Sno) " & _
                       " INNER JOIN BMRSteps ON BatchMfgrecord.Stepno = BMRSteps.Sno) INNER JOIN BMRProcedure ON BatchMfgrecorddetail.Procedure = BMRProcedure.Sno " & _
                       " Where BatchMfgrecord.Protocolname In (" & prsname & ") " & _
                "Order BY BatchMfgrecord.Protocolname,BatchMfgrecord.Stepno,BatchMfgrecorddetail.Slno"
        da.SelectCommand = New OleDbCommand(Qry, cn)
        ' OleDb binds parameters by position, not name, so values are added in the same order as
        ' the "?" placeholders built above.
        For Each prsval As String In prsvals
            da.SelectCommand.Parameters.AddWithValue("?", prsval)
        Next
        da.Fill(dt)
        dbcount = dt.Rows.Count


        Dim cnt As Integer = 0

        ' A leading blank row shifts every data row down by one. The row indices kept in aryList
        ' are taken after each Add, so they already include it.
        rw = dtMain.NewRow()
        dtMain.Rows.Add(rw)

        If dbcount > 0 Then
            For j As Integer = 0 To dt.Rows.Count - 1
                prot = dt.Rows(j).Item("Protocol")
                If prot <> PrevProt Then
                    If StepCntr > 0 And LTrim(RTrim(PrevFooter)) <> "" Then
                        rw = dtMain.NewRow()
                        dtMain.Rows.Add(rw)
                        rw.Item(0) = "FOOTER"
                        rw.Item(1) = PrevFooter
                    End If
                    ' StpCntr is never reset, so it is above zero from the first step on. Every
                    ' protocol except the first gets a blank separator row.
                    If StpCntr > 0 Then
                        rw = dtMain.NewRow()
                        dtMain.Rows.Add(rw)
                    End If
                    rw = dtMain.NewRow()
                    dtMain.Rows.Add(rw)
                    rw.Item(0) = dt.Rows(j).Item("Protocol")
                    ' Entries read "row:column:flag", with Y for yellow and B for bold. They are
                    ' applied once the grid is bound.
                    aryList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":Y")
                    ' The previous protocol's last footer is written above, so resetting here
                    ' keeps a new protocol's first step from writing it again.
                    StepCntr = 0
                End If
                PrevProt = dt.Rows(j).Item("Protocol")

                pln = dt.Rows(j).Item("StepName")
                If pln <> PrevStepName Then
                    If StepCntr > 0 Then
                        ' PrevFooter comes from the last detail row of the previous step. Blank or
                        ' whitespace footers get no row, while headers are skipped only when null.
                        If LTrim(RTrim(PrevFooter)) <> "" Then
                            rw = dtMain.NewRow()
                            dtMain.Rows.Add(rw)
                            rw.Item(0) = "FOOTER"
                            rw.Item(1) = PrevFooter
                        End If
                    End If
                    rw = dtMain.NewRow()
                    dtMain.Rows.Add(rw)
                    rw.Item(0) = dt.Rows(j).Item("Stepname")
                    aryList.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":B")


                    StepCntr = 0
                    StpCntr = StpCntr + 1
                    If IsDBNull(dt.Rows(j).Item("Header")) = False Then
                        rw = dtMain.NewRow()
                        dtMain.Rows.Add(rw)
                        rw.Item(0) = "HEADER"
                        rw.Item(1) = dt.Rows(j).Item("Header")
                    End If
                End If
                PrevStepName = dt.Rows(j).Item("StepName")
                rw = dtMain.NewRow()
                dtMain.Rows.Add(rw)
                rw.Item(0) = dt.Rows(j).Item("Slno")
                ' With a procedure name, the particulars and quantity go on an extra row below it.
                ' Without one, they share the serial-number row.
                If IsDBNull((dt.Rows(j).Item("Prsname"))) = False Then
                    rw.Item(1) = dt.Rows(j).Item("Prsname")
                    If IsDBNull(dt.Rows(j).Item("Particulars")) = False Then
                        rw = dtMain.NewRow()
                        dtMain.Rows.Add(rw)
                        rw.Item(1) = dt.Rows(j).Item("Particulars")
                        If IsDBNull(dt.Rows(j).Item("Qty")) = False Then
                            ' An empty format string gives the value's general text form.
                            rw.Item(2) = Format(dt.Rows(j).Item("Qty"), "")
                        End If
                    End If
                ElseIf IsDBNull(dt.Rows(j).Item("Particulars")) = False Then
                    rw.Item(1) = dt.Rows(j).Item("Particulars")
                    rw.Item(2) = Format(dt.Rows(j).Item("Qty"), "")
                End If

                If IsDBNull(dt.Rows(j).Item("Footer")) = False Then
                    PrevFooter = dt.Rows(j).Item("Footer")
                Else
                    PrevFooter = ""
                End If

                StepCntr = StepCntr + 1
                cnt = cnt + 1
            Next j
            If StepCntr > 0 And LTrim(RTrim(PrevFooter)) <> "" Then
                rw = dtMain.NewRow()
                dtMain.Rows.Add(rw)
                rw.Item(0) = "FOOTER"
                rw.Item(1) = PrevFooter
            End If
        End If

        dt.Dispose()
        ' A trailing blank row closes the grid.
        rw = dtMain.NewRow()
        dtMain.Rows.Add(rw)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 400
        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' These row indices come from dtMain. They match grid rows only while the grid shows the
        ' table in its own order.
        For h As Integer = 0 To aryList.Count - 1
            Dim StrArr As String() = aryList(h).ToString().Split(":")
            indent = Val(StrArr(0)) : prsno = Val(StrArr(1))
            If StrArr(2) = "BY" Then
                pa = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(indent).Cells(prsno).Style.font = pa
                myform.dg.Rows(indent).Cells(prsno).Style.backcolor = Color.Yellow
            ElseIf StrArr(2) = "B" Then
                pa = New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(indent).Cells(prsno).Style.font = pa
            ElseIf StrArr(2) = "Y" Then
                myform.dg.Rows(indent).Cells(prsno).Style.backcolor = Color.Yellow
            ElseIf StrArr(2) = "I" Then
                pa = New System.Drawing.Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(indent).Cells(prsno).Style.font = pa
            End If
        Next

        JK_CloseProgressbar()
        dtMain.Dispose()
        da.Dispose()
        cn.Close()
    End Sub


End Class
