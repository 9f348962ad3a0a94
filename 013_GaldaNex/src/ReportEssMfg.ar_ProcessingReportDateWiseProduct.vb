Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class ReportEssMfg
    Public Sub ar_ProcessingReportDateWiseProduct(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim Conn As New OleDbConnection
        Dim dr As DataRow
        Conn.ConnectionString = constring
        Conn.Open()
        Dim cSQL As String
        Dim ada As New OleDbDataAdapter
        Dim dtaIn As New DataTable
        Dim dtOut As New DataTable
        Dim CNo As Object
        Dim II As Integer
        Dim LL As Integer
        Dim JJ As Object
        Dim KK As Object
        Dim myFont As Font
        Dim myarr As New ArrayList
        myform.lblGSTR.Text = "Production Report Date Wise From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.text = "Production Report Date Wise"
        myform.show()
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PNo", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Product Name", GetType(String)))
        dtMain.Columns.Add(New DataColumn("In Prod", GetType(String)))
        dtMain.Columns.Add(New DataColumn("Out Prod", GetType(String)))
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        Dim pwd As String = ""
        Dim k As Integer = 0
        k = InStr(constring, "Database Password=")
        If k > 0 Then
            pwd = constring.Substring(k + 17)
        End If
        Dim filename As String
        filename = Conn.DataSource.Substring(Conn.DataSource.LastIndexOf("\") + 1)
        Dim dbstr1 = "pms" + filename.ToUpper.Replace("PMSM", "").ToLower
        cSQL = " Select processingindetail.inpno1, sum(processingindetail.inpno1qty) as pqw,product.pno1,product.pname" & _
                                                        " From processingindetail left join [; PWD=" & pwd & ";DATABASE=" & dbstr1 & "].product on processingindetail.inpno1 = product.pno1 " & _
                                                        " where processingname in (select processing.processingname from processing where (dateofprocessing between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#  And planforprocessing in (" & P_TName & "))) group by processingInDetail.inpno1,product.pno1,product.pname"
        Err.Clear()
        ada.SelectCommand = New OleDbCommand(cSQL, Conn)
        ada.Fill(dtaIn)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Production Report Date Wise") : Conn.Close() : Exit Sub
        JK_ShowProgressbar("Production Report Date Wise", "Preparing...", myform, 0, 0, "")
        CNo = 0
        JJ = 0
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        dr.Item(1) = "IN PRODUCT DETAIL"
        myarr.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        For JJ = 0 To dtaIn.Rows.Count - 1
            If JK_ReSetProgressbar("Production Report Date Wise", "Preparing...", 0, 0, "", -1) = True Then Conn.Close() : Exit Sub
            dr.Item(0) = dtaIn.Rows(JJ)("pno1")
            dr.Item(1) = dtaIn.Rows(JJ)("pname")
            dr.Item(2) = dtaIn.Rows(JJ)("pqw")
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            CNo = CNo + 1
        Next
        dr.Item(1) = "Total-" & LTrim(RTrim(Str(JJ)))
        myarr.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")
        JJ = 0
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        Dim fjunk As Object = "SELECT processingoutdetail.outpno1, Sum(processingoutdetail.outpno1qty) AS pqw, product.pname" & vbCrLf & _
            "FROM processingoutdetail LEFT JOIN [; PWD=" & pwd & ";DATABASE=" & dbstr1 & "].product ON processingoutdetail.outpno1 = product.pno1" & vbCrLf & _
            "WHERE (((processingoutdetail.[processingname]) In (select processing.processingname from processing where (dateofprocessing between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#  and planforprocessing in (" & P_TName & ")))))" & vbCrLf & _
            "GROUP BY processingoutdetail.outpno1, product.pname;"
        Err.Clear()
        ada.SelectCommand = New OleDbCommand(fjunk, Conn)
        ada.Fill(dtOut)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Production Report Date Wise") : JK_CloseProgressbar() : Conn.Close() : Exit Sub
        dr.Item(1) = "OUT PRODUCT DETAIL"
        myarr.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        KK = 0
        For LL = 0 To dtOut.Rows.Count - 1
            If JK_ReSetProgressbar("Production Report Date Wise", "Preparing...", 0, 0, "", -1) = True Then Conn.Close() : Exit Sub
            dr.Item(0) = dtOut.Rows(LL)("outpno1")
            dr.Item(1) = dtOut.Rows(LL)("pname")
            dr.Item(3) = dtOut.Rows(LL)("pqw")
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            KK = KK + 1
        Next
        dr.Item(1) = "Total-" & LTrim(RTrim(Str(KK)))
        myarr.Add(dtMain.Rows.Count - 1 & ":" & 1 & ":" & "Y")
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 70
        myform.dg.Columns(1).Width = 210
        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        For ArrIdx As Integer = 0 To myarr.Count - 1
            Dim strarrB As String() = myarr.Item(ArrIdx).ToString.Split(":")
            II = Val(strarrB(0))
            LL = Val(strarrB(1))
            Select Case strarrB(2)
                Case "BY"
                    myFont = New Font("Tahoma", 8, FontStyle.Bold)
                    myform.dg.Rows(II).Cells(LL).Style.font = myFont
                    myform.dg.Rows(II).Cells(LL).Style.backcolor = Color.Yellow
                Case "B"
                    myFont = New Font("Tahoma", 8, FontStyle.Bold)
                    myform.dg.Rows(II).Cells(LL).Style.font = myFont
                Case "Y"
                    myform.dg.Rows(II).Cells(LL).Style.backcolor = Color.Yellow
                Case "I"
                    myFont = New Font("Tahoma", 8, FontStyle.Italic)
                    myform.dg.Rows(II).Cells(LL).Style.font = myFont
            End Select
        Next
        JK_CloseProgressbar()
        dtMain.Dispose()
        ada.Dispose()
        dtaIn.Dispose()
        dtOut.Dispose()
        Conn.Close()
    End Sub
End Class
