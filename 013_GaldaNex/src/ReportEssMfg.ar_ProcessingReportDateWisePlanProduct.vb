Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms

Partial Public Class ReportEssMfg


    Sub ar_ProcessingReportDateWisePlanProduct(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection
        cn.ConnectionString = constring
        Dim i As Integer, j As Integer, k As Object, L As Object
        Dim cnt, cnt1, cnt2, tcnt As Integer
        Dim dac As OleDb.OleDbDataAdapter
        Dim Dr As DataRow
        Dim cmd, cmd_finished, cmd_input, cmd_output As String
        cn.Open()
        dac = New OleDb.OleDbDataAdapter
        Dim dt As DataTable = New DataTable
        Dim dtIn As DataTable = New DataTable
        Dim dtOut As DataTable = New DataTable
        Dim Font1 As Font
        Dim FontReq As New ArrayList

        myform.lblGSTR.Text = "Production Report Date Wise From " + Format(JK_ModCommonForAll.cdt1, "dd/MM/yy") + " To " + Format(JK_ModCommonForAll.cdt2, "dd/MM/yy")
        myform.text = "Plan Product Wise"
        myform.show()
        Dim k1 As Object, k2 As Integer
        Dim toname As String

        Dim dbidx As Integer = InStr(constring, "Database Password=")
        Dim destpassword As String = ""
        If dbidx > 0 Then destpassword = constring.Substring(dbidx + 17)
        toname = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        Dim destdbname As String = "pms" + toname.ToUpper.Replace("PMSM", "").ToLower()


        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("Prod Serial", GetType(System.String)))    '0
        dtMain.Columns.Add(New DataColumn("Prod Date", GetType(System.String)))    '1
        dtMain.Columns.Add(New DataColumn("Plan For Pr.", GetType(System.String)))    '2
        dtMain.Columns.Add(New DataColumn("Prod. Name", GetType(System.String)))    '3
        dtMain.Columns.Add(New DataColumn("In Qty", GetType(System.String)))    '4
        dtMain.Columns.Add(New DataColumn("Out Qty", GetType(System.String)))    '5
        dtMain.Columns.Add(New DataColumn("Narration", GetType(System.String)))    '6
        dtMain.Columns.Add(New DataColumn("Remarks", GetType(System.String)))    '7

        Dr = dtMain.NewRow
        dtMain.Rows.Add(Dr)

        JK_ShowProgressbar("Production Plan Report Date Wise", "Preparing...", myform, 0, 0, "")

        Dim D, k3 As Object
        Dim N As Integer
        Dim AddedPlanProcessing As Integer

        cmd = "select processing.* from processing where (dateofprocessing between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) + "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) + "-" + Mid(cdt2, 7, 4) + "# And planforprocessing in (" + P_TName + ") ) order by dateofprocessing"
        dac.SelectCommand = New OleDb.OleDbCommand(cmd, cn)
        dac.Fill(dt)


        k = 0
        For L = 0 To dt.Rows.Count - 1
            If JK_ReSetProgressbar("Production Plan Report Date Wise", "Preparing...", 0, 0, "", -1) Then cn.Close() : Exit Sub
            Dr(0) = dt.Rows(L).Item("processingname")
            Dr(1) = Format(dt.Rows(L).Item("dateofprocessing"), "dd/MM/yyyy")
            Dr(2) = dt.Rows(L).Item("planforprocessing")
            Dr(6) = dt.Rows(L).Item("naration")
            Dr(7) = dt.Rows(L).Item("remarks")

            k1 = ""
            k1 = dt.Rows(L).Item("processingname")

            cmd_input = " select processingindetail.inpno1qty,product.pname  " & _
            " from processingindetail left join [; PWD=" + destpassword + ";DATABASE=" + destdbname + "].product on processingindetail.inpno1 = product.pno1" & _
            " where processingname=? order by processingindetail.inpno1qty,product.pname"
            dac.SelectCommand = New OleDb.OleDbCommand(cmd_input, cn)
            dac.SelectCommand.Parameters.AddWithValue("@processingname", LTrim(RTrim(k1)))
            dtIn = New DataTable
            dac.Fill(dtIn)
            If dtIn.Rows.Count > 0 Then
                For m = 0 To dtIn.Rows.Count - 1
                    Dr(3) = dtIn.Rows(m).Item("pname")
                    Dr(4) = dtIn.Rows(m).Item("inpno1qty")
                    Dr = dtMain.NewRow
                    dtMain.Rows.Add(Dr)
                Next
            End If

            k1 = ""
            k1 = dt.Rows(L).Item("processingname")
            cmd_output = "select product.pname,processingoutdetail.outpno1qty " & _
                                        " From processingoutdetail left join [; PWD=" + destpassword + ";DATABASE=" + destdbname + "].product on  processingoutdetail.outpno1= product.pno1" & _
                                        " Where processingname=?"

            dac.SelectCommand = New OleDb.OleDbCommand(cmd_output, cn)
            dac.SelectCommand.Parameters.AddWithValue("@processingname", LTrim(RTrim(k1)))
            dtOut = New DataTable
            dac.Fill(dtOut)
            If dtOut.Rows.Count > 0 Then
                For m = 0 To dtOut.Rows.Count - 1
                    Dr(3) = dtOut.Rows(m).Item("pname")
                    Dr(5) = dtOut.Rows(m).Item("outpno1qty")
                    Dr = dtMain.NewRow
                    dtMain.Rows.Add(Dr)
                Next
            End If

            Dr = dtMain.NewRow
            dtMain.Rows.Add(Dr)

            k3 = k3 + 1
        Next


        Dr = dtMain.NewRow
        dtMain.Rows.Add(Dr)
        Dr(0) = "Total-" & LTrim(RTrim(Str(k3)))
        FontReq.Add((dtMain.Rows.Count - 1).ToString + ":" + "0" + ":" + "Y")

        Dr = dtMain.NewRow
        dtMain.Rows.Add(Dr)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain

        myform.dg.Columns(0).Width = 100
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 150
        myform.dg.Columns(3).Width = 180
        myform.dg.Columns(4).Width = 80
        myform.dg.Columns(5).Width = 80
        myform.dg.Columns(6).Width = 200
        myform.dg.Columns(7).Width = 200

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        myform.dg.Columns.Item(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        For mj = 0 To FontReq.Count - 1
            Dim substr As String() = FontReq(mj).ToString.Split(":")
            i = Val(substr(0))
            j = Val(substr(1))
            If substr(2) = "BY" Then
                Font1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(i).Cells(j).Style.font = Font1
                myform.dg.Rows(i).Cells(j).Style.backcolor = Color.Yellow
            ElseIf substr(2) = "B" Then
                Font1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(i).Cells(j).Style.font = Font1
            ElseIf substr(2) = "Y" Then
                myform.dg.Rows(i).Cells(j).Style.backcolor = Color.Yellow
            ElseIf substr(2) = "I" Then
                Font1 = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(i).Cells(j).Style.font = Font1
            End If
        Next

        JK_CloseProgressbar()

        dtMain.Dispose()
        dac.Dispose()

        dt.Dispose()
        dtIn.Dispose()
        dtOut.Dispose()

        cn.Close()

    End Sub
End Class
