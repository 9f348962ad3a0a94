Imports System.Data.OleDb
Imports System.Data
Imports Microsoft.Office
Imports Microsoft.Office.Core
Partial Public Class ReportEssMfg
    Public Sub MonthlyRawMaterialRequisition(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, ByVal P_Rt As Integer, ByVal P_Tpno As String, ByVal P_TName As String, ByVal P_TMonth As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim cn As OleDbConnection = New OleDbConnection
        cn.ConnectionString = constring
        cn.Open()
        Try
        Dim cm As OleDbCommand
        Dim da As OleDbDataAdapter = New OleDbDataAdapter
        Dim dr, dr1, drNew As DataRow
        Dim dtSQ As DataTable = New DataTable
        Dim dtpno As DataTable = New DataTable
        Dim dv4 As DataView
        Dim sSQL As String
        Dim Co As Object = Nothing
        Dim PrevCo As Object = Nothing
        Dim PartyId As Object = Nothing
        Dim style As Font
        Dim flagg As Integer

        Dim flgsum As Integer
        Dim arr As ArrayList = New ArrayList

        myform.lblGSTR.Text = "Requisition Material [Monthly] "
        myform.text = "MONTHLY RAW MATERIAL REQUISITION"
        myform.show()

        dtMain = Nothing
        dtMain = New DataTable
        If P_Rt = 1 Then
            dtMain.Columns.Add(New DataColumn("GROUP/PRODUCT NAME", GetType(String)))
        Else
            dtMain.Columns.Add(New DataColumn("COMPANY/PRODUCT NAME", GetType(String)))
        End If

        Dim S() As String
        S = Split(Replace(P_TMonth, "'", ""), ",")

        For rowcnt As Integer = 0 To UBound(S)
            dtMain.Columns.Add(New DataColumn(S(rowcnt).ToUpper, GetType(String)))
        Next
        dtMain.Columns.Add(New DataColumn("TOTAL", GetType(String)))

        If P_Rt = 1 Then
            sSQL = "Select Product.Pno1 As Pno1,Product.Pname As Pname,Product.Groupname As Groupname,Party.Pname As Company From Product INNER JOIN Party On Product.Company = Party.Pcode Where Val(Product.Pno1) In (" + P_Tpno + ") And Product.Groupname In (" + P_TName + ") Order by Product.Groupname,Product.Pno1 "
            da.SelectCommand = New OleDbCommand(sSQL, cn)
            da.Fill(dtpno)
        ElseIf P_Rt = 2 Then
            sSQL = "Select Product.Pno1 As Pno1,Product.Pname As Pname,Product.Groupname As Groupname,Party.Pname As Company From Product INNER JOIN Party On Product.Company = Party.Pcode Where Val(Product.Pno1) In (" + P_Tpno + ") And Party.Pname In (" + P_TName + ") Order by Party.Pname,Product.Pno1 "
            da.SelectCommand = New OleDbCommand(sSQL, cn)
            dtpno = New DataTable
            da.Fill(dtpno)
        End If

        P_Tpno = Nothing
        For Each dr In dtpno.Rows
            If P_Tpno = Nothing Then
                P_Tpno = dr("Pno1")
            Else
                P_Tpno = P_Tpno + "," & dr("Pno1")
            End If
        Next

        sSQL = "Select Format(Rqtable.Sdate,'MMM YY') As Smonth,Rqtabledetail.Pno1 As Pno1, Rqtabledetail.Quantity As Qty From Rqtable INNER JOIN Rqtabledetail On Rqtable.Sno = Rqtabledetail.Sno Where Val(Rqtabledetail.Pno1) In (" + P_Tpno + ") And Format(Rqtable.Sdate,'MMM YY') In (" + P_TMonth + ")  Order By Rqtabledetail.Pno1,Rqtable.Sdate"
        da.SelectCommand = New OleDbCommand(sSQL, cn)
        dtSQ = New DataTable
        If P_Tpno <> Nothing Then da.Fill(dtSQ)
        dv4 = New DataView(dtSQ)

        Dim Y As String = String.Empty
        Dim i As Integer = 0

        For Each dr In dtpno.Rows
            PartyId = dr("Pno1")
            If P_Rt = 1 Then
                Co = dr("Groupname")
                If Co <> PrevCo Then
                    If i = 1 Then
                        drNew = dtMain.NewRow
                        dtMain.Rows.Add(drNew)
                        For j As Integer = 0 To dtMain.Columns.Count - 1
                            drNew(j) = "0"
                            arr.Add(dtMain.Rows.Count - 1 & ":" & j & ":" & "B")
                        Next

                        drNew(0) = "TOTAL"
                        Dim foundRowsm As DataRow() = dtSQ.Select("Pno1 in (" & Y & ")")
                        For Each fndr As DataRow In foundRowsm
                            drNew.Item(fndr("Smonth")) += fndr("Qty")
                            drNew.Item("Total") += fndr("Qty")
                        Next
                    End If
                    Y = ""
                    drNew = dtMain.NewRow
                    dtMain.Rows.Add(drNew)
                    drNew = dtMain.NewRow
                    dtMain.Rows.Add(drNew)
                    drNew(0) = Co
                    arr.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":" & "Y")
                    PrevCo = Co
                    i = 0
                End If
            Else
                Co = dr("Company")
                If Co <> PrevCo Then
                    If i = 1 Then
                        drNew = dtMain.NewRow
                        dtMain.Rows.Add(drNew)
                        For j As Integer = 0 To dtMain.Columns.Count - 1
                            drNew(j) = "0"
                            arr.Add(dtMain.Rows.Count - 1 & ":" & j & ":" & "B")
                        Next

                        drNew(0) = "TOTAL"
                        Dim foundRowsm As DataRow() = dtSQ.Select("Pno1 in (" & Y & ")")
                        For Each fndr As DataRow In foundRowsm
                            drNew.Item(fndr("Smonth")) += fndr("Qty")
                            drNew.Item("Total") += fndr("Qty")
                        Next
                    End If
                    Y = ""
                    drNew = dtMain.NewRow
                    dtMain.Rows.Add(drNew)
                    drNew = dtMain.NewRow
                    dtMain.Rows.Add(drNew)
                    drNew(0) = Co
                    arr.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":" & "Y")
                    PrevCo = Co
                    i = 0
                End If
            End If

                drNew = dtMain.NewRow
                dtMain.Rows.Add(drNew)
                For j As Integer = 0 To dtMain.Columns.Count - 1
                    drNew(j) = "0"
                Next

                drNew(0) = dr("Pname")
                For Each drpm As DataRow In dtSQ.Select("pno1 = " & dr("pno1"))
                    drNew.Item(drpm("Smonth")) += drpm("Qty")
                    drNew.Item("TOTAL") += drpm("Qty")
                Next

                If Y = "" Then
                    Y = CStr(PartyId)
                Else
                    Y = Y + "," & PartyId
                    i = 1
                End If
        Next

        If i = 1 Then
            drNew = dtMain.NewRow
            dtMain.Rows.Add(drNew)
            For j As Integer = 0 To dtMain.Columns.Count - 1
                drNew(j) = "0"
                arr.Add(dtMain.Rows.Count - 1 & ":" & j & ":" & "B")
            Next
            drNew(0) = "TOTAL"
            For Each fndr As DataRow In dtSQ.Select("Pno1 in (" & Y & ")")
                drNew.Item(fndr("Smonth")) += fndr("Qty")
                drNew.Item("Total") += fndr("Qty")
            Next
        End If

        drNew = dtMain.NewRow
        dtMain.Rows.Add(drNew)
        drNew = dtMain.NewRow
        dtMain.Rows.Add(drNew)
        arr.Add(dtMain.Rows.Count - 1 & ":" & "0" & ":" & "BY")

        For j As Integer = 0 To dtMain.Columns.Count - 1
            drNew(j) = "0"
            arr.Add(dtMain.Rows.Count - 1 & ":" & j & ":" & "BY")
        Next

        drNew(0) = "G TOTAL"

        For Each dr In dtSQ.Rows
            drNew.Item(dr("Smonth")) += dr("Qty")
            drNew.Item("Total") += dr("Qty")
        Next

        drNew = dtMain.NewRow
        dtMain.Rows.Add(drNew)

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 170
        flagg = dtMain.Columns.Count - 1
        For cols As Integer = 1 To flagg
            myform.dg.Columns(cols).Width = 70
            myform.dg.Columns(cols).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        myform.dg.Columns(dtMain.Columns.Count - 1).Width = 100

        For n As Integer = 0 To arr.Count - 1
            Dim strgArr() As String = arr(n).ToString.Split(":")
            Dim RowNo As Integer = Val(strgArr(0))
            Dim ColNo As Integer = Val(strgArr(1))
            Dim Status As String = strgArr(2)
            If strgArr(2) = "BY" Then
                style = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(RowNo).Cells(ColNo).Style.font = style
                myform.dg.Rows(RowNo).Cells(ColNo).Style.backcolor = Color.Yellow
            ElseIf strgArr(2) = "B" Then
                style = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(RowNo).Cells(ColNo).Style.font = style
            ElseIf strgArr(2) = "Y" Then
                myform.dg.Rows(RowNo).Cells(ColNo).Style.backcolor = Color.Yellow
            ElseIf strgArr(2) = "I" Then
                style = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(RowNo).Cells(ColNo).Style.font = style
            End If
        Next

        JK_CloseProgressbar()

        dtMain.Dispose()
        da.Dispose()
        dtSQ.Dispose()
        dtpno.Dispose()
        Finally
            cn.Close()
        End Try
    End Sub 
End Class
