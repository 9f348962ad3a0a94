Imports GaldaNex.common
Partial Public Class ReportEssMfg

    Public Sub ar_UntestedRawMaterials(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any runtime error moves on to the next statement, so a failed query leaves its table
        ' empty and the report continues.
        On Error Resume Next
        Dim myConn As New OleDb.OleDbConnection
        Dim myRow As DataRow
        Dim svgroup As String
        Dim i As Integer
        Dim icnt As Integer
        Dim cmdstr As String
        Dim DA As New OleDb.OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        Dim alst As New ArrayList
        Dim j As Integer
        Dim sstring1 As String
        Dim grpset As String
        Dim sno As Integer
        Dim invno2 As String = Nothing
        Dim sdate2 As String = Nothing
        Dim pno1 As Integer
        Dim batchno As String = Nothing
        Dim invdate2 As String = Nothing
        Dim Rowcnt As Integer
        Dim uvstring As String
        Dim tstring As String
        Dim Ipos As Integer
        Dim pass As String
        Dim dbserver As String
        Dim listrno As Integer
        Dim flagi As Boolean
        Dim Gstring As String = "|SL|UNTESTED,PENDING"
        Dim Title As String = "1"
        Dim Query1 As String = "2000"
        Dim Query2 As String = "Select Type"
        myConn.ConnectionString = constring
        myConn.Open()

        Ipos = InStr(constring, "Database Password=")
        If Ipos > 0 Then
            pass = constring.Substring(Ipos + 17)
        End If

        dbserver = myConn.DataSource.Substring(myConn.DataSource.LastIndexOf("\") + 1)
        Dim p1 = "pms" & dbserver.ToUpper().Replace("PMSM", "").ToLower()

        JK_LoadCusparty(Gstring, 1, Query2, Query1, Title, 2, myConn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")
        ' Closing the choice form ends the report before the form is shown.
        If SK_FrmCusparty.JK_Close Then myConn.Close() : Exit Sub
        ' A grid with a single row ends the report without output.
        If (SK_FrmCusparty.DataGridView1.RowCount = 1) Then
            myConn.Close()
            Exit Sub
        Else
            ' A ticked first row selects mode 0: list every batch that has no issue slip or whose
            ' first slip is untested. Otherwise mode 1: list only batches with an untested slip,
            ' and add the slip number and date.
            If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
                listrno = 0
            Else
                listrno = 1
            End If
        End If

        'clearing datatable
        dtMain = Nothing
        ' dtMain is passed ByVal, so this new table does not replace the caller's table.
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH SIZE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF MFG", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF EXP", GetType(String)))
        dtMain.Columns.Add(New DataColumn("NAME OF MFG/SUPPLIER", GetType(String)))
        dtMain.Columns.Add(New DataColumn("S NO/INV NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("S DATE/INV DATE", GetType(String)))

        myform.lblGSTR.Text = "Untested/Pending Raw Materials From : " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy")
        myform.text = "Untested/Pending Raw Materials"

        myform.show()

        svgroup = "R"
        grpset = ""
        cmdstr = "Select * From ProdGroupType Where Type = '" & svgroup & "'"
        DA.SelectCommand() = New OleDb.OleDbCommand(cmdstr, myConn)
        DA.Fill(dt1)
        icnt = 0
        For i = 0 To dt1.Rows.Count - 1
            ' One "?" marker per raw-material group. For example, three groups give "?,?,?", with
            ' the names added in the loop below.
            If grpset = "" Then
                grpset = "?"
            Else
                grpset = grpset & ",?"
            End If
            alst.Add(Convert.ToString(dt1.Rows(i)("Groupname")))
            icnt = icnt + 1
        Next
        dt1.Dispose()
        ' If there are no raw-material groups, the form is already shown with its title but no
        ' grid.
        If grpset = "" Then myConn.Close() : Exit Sub
        sstring1 = "Select Product.Pname As Product ,Purchasedetail.Pno1 As Pno1, Purchasedetail.Batchno As Batchno , Purchasedetail.Qtybilled As Batchsize , Purchasedetail.mfgdate As mfgdate,Purchasedetail.expdate As expdate,Purchase.Sno As Sno,Purchase.Invno As Invno ,  Purchase.Sdate As Sdate, Purchase.Invdate As Invdate,Party.Pname As Party  From [Purchase],[Purchasedetail],[Product],[Party] Where Purchase.Sno = Purchasedetail.Sno And Purchase.Pcode = Party.Pcode And Purchasedetail.Pno1 = Product.Pno1 And Product.Groupname In (" & grpset & ") And Purchase.Sdate Between ? And ? Order By Purchase.Sdate,Purchase.Sno"

        DA.SelectCommand() = New OleDb.OleDbCommand(sstring1, myConn)
        ' OLE DB binds "?" markers by position, so group values must be added in the same order as
        ' the markers and before the two dates.
        For k As Integer = 0 To alst.Count - 1
            DA.SelectCommand.Parameters.AddWithValue("Groupname" & k, CStr(alst(k)))
        Next
        ' The dd/MM/yyyy dates are parsed as such, whatever the machine's regional
        ' settings.
        DA.SelectCommand.Parameters.Add("Dt1", OleDb.OleDbType.Date).Value = Date.ParseExact(P_Dt1, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        DA.SelectCommand.Parameters.Add("Dt2", OleDb.OleDbType.Date).Value = Date.ParseExact(P_Dt2, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        dt1 = New DataTable
        DA.Fill(dt1)
        icnt = dt1.Rows.Count
        JK_ShowProgressbar("Untested/Pending Raw Materials", "Preparing...", myform, 0, 0, "")
        j = 0

        'checking records
        If icnt > 0 Then
            For i = 0 To dt1.Rows.Count - 1
                ' A True result ends the report before the grid is filled.
                If JK_ReSetProgressbar("Untested/Pending Raw Materials", "Preparing...", 0, 0, "", -1) Then myConn.Close() : Exit Sub
                ' These variables are not reset for each row, so a null field keeps the value from
                ' the previous purchase row.
                If Not IsDBNull(dt1.Rows(i)("sno")) Then sno = CInt(dt1.Rows(i)("sno"))
                If Not IsDBNull(dt1.Rows(i)("Invno")) Then invno2 = CStr(dt1.Rows(i)("Invno"))
                If Not IsDBNull(dt1.Rows(i)("sdate")) Then sdate2 = Format(dt1.Rows(i)("sdate"), "dd/MM/yy")
                If Not IsDBNull(dt1.Rows(i)("invdate")) Then invdate2 = Format(dt1.Rows(i)("invdate"), "dd/MM/yy")
                If Not IsDBNull(dt1.Rows(i)("Pno1")) Then pno1 = CInt(dt1.Rows(i)("Pno1"))
                If Not IsDBNull(dt1.Rows(i)("Batchno")) Then batchno = CStr(dt1.Rows(i)("Batchno"))
                'checking data in islip
                If listrno = 0 Then
                    uvstring = "Select * From Islip Where PSno = '" & sno & "' And Val(Pno1) = '" & pno1 & "' And Batchno = ?"
                    DA.SelectCommand() = New OleDb.OleDbCommand(uvstring, myConn)
                    ' A null batch number is sent as an empty string, so it only matches slips
                    ' whose Batchno is empty.
                    DA.SelectCommand.Parameters.AddWithValue("Batchno", If(batchno, ""))
                    dt2 = New DataTable
                    DA.Fill(dt2)
                    Rowcnt = dt2.Rows.Count
                    flagi = False
                    If Rowcnt > 0 Then
                        ' Only the first matching slip row is checked. Any later slips for the
                        ' same batch do not affect the result.
                        If dt2.Rows(0)("Tested") = False Then
                            flagi = True
                        End If
                    End If

                    ' A batch with no slip at all counts as untested, as does one whose first slip
                    ' has Tested set to False.
                    If Rowcnt = 0 Or flagi Then
                        myRow = dtMain.NewRow
                        dtMain.Rows.Add(myRow)
                        myRow(0) = dt1.Rows(i)("Product")
                        myRow(1) = dt1.Rows(i)("Batchno")
                        ' Example: 12.5 shows as "12.50" and 3.14159 as "3.1416".
                        If Not IsDBNull(dt1.Rows(i)("Batchsize")) Then myRow(2) = Format(dt1.Rows(i)("Batchsize"), "########0.00##")
                        ' Manufacturing and expiry dates show only month and year.
                        If Not IsDBNull(dt1.Rows(i)("Mfgdate")) Then myRow(3) = Format(dt1.Rows(i)("Mfgdate"), "MM/yyyy")
                        If Not IsDBNull(dt1.Rows(i)("Expdate")) Then myRow(4) = Format(dt1.Rows(i)("Expdate"), "MM/yyyy")
                        myRow(5) = dt1.Rows(i)("Party")
                        myRow(6) = sno & " : : " & invno2
                        myRow(7) = sdate2 & " : : " & invdate2
                    End If
                    dt2.Dispose()
                ElseIf listrno = 1 Then
                    tstring = "Select * From Islip Where PSno = '" & sno & "' And Val(Pno1) = '" & pno1 & "' And Batchno = ? and tested = false "
                    DA.SelectCommand() = New OleDb.OleDbCommand(tstring, myConn)
                    DA.SelectCommand.Parameters.AddWithValue("Batchno", If(batchno, ""))
                    dt2 = New DataTable
                    DA.Fill(dt2)
                    Rowcnt = dt2.Rows.Count
                    If Rowcnt > 0 Then
                        myRow = dtMain.NewRow
                        dtMain.Rows.Add(myRow)
                        myRow(0) = dt1.Rows(i)("Product")
                        myRow(1) = dt1.Rows(i)("Batchno")
                        myRow(2) = Format(dt1.Rows(i)("Batchsize"), "########0.00##")
                        If Not IsDBNull(dt1.Rows(i)("Mfgdate")) Then myRow(3) = Format(dt1.Rows(i)("Mfgdate"), "MM/yyyy")
                        If Not IsDBNull(dt1.Rows(i)("Expdate")) Then myRow(4) = Format(dt1.Rows(i)("Expdate"), "MM/yyyy")
                        myRow(5) = dt1.Rows(i)("Party")
                        myRow(6) = sno & " :: " & invno2
                        myRow(7) = sdate2 & " :: " & invdate2

                        ' The slip column is added only when the first matching row is found. If
                        ' nothing matches in mode 1, the grid keeps eight columns.
                        If dtMain.Columns.Count = 8 Then dtMain.Columns.Add(New DataColumn("ISLIP NO/DATE", GetType(String)))
                        ' The slip number and date come from the first untested slip returned.
                        myRow(8) = dt2.Rows(0)("Sno") & " : : " & Format(dt2.Rows(0)("Sdate"), "dd/MM/yy")
                    End If
                    dt2.Dispose()
                End If
                j = j + 1
            Next
        End If
        dt1.Dispose()

        ' A blank row is always added at the end, even when no batch matched.
        myRow = dtMain.NewRow
        dtMain.Rows.Add(myRow)

        'display in grid
        myform.dg.DataSource() = Nothing

        myform.dg.DataSource() = dtMain
        myform.dg.Columns(0).Width = 180
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 160
        myform.dg.Columns(6).Width = 100
        ' Without the slip column, the last column is column 7, and the next line then sets its
        ' width to 180.
        myform.dg.Columns(dtMain.Columns.Count - 1).Width = 150
        myform.dg.Columns(7).Width = 180

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(dtMain.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        'to hide progressbar
        Call JK_CloseProgressbar()

        dtMain.Dispose()
        DA.Dispose()
        dt1.Dispose()
        myConn.Close()
    End Sub
End Class
