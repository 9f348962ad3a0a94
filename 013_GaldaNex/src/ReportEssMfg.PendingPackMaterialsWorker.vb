Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg

    Public Sub ar_UntestedPackMaterials(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any later statement that fails is skipped and execution goes on with the next one, so a
        ' failed query leaves its table empty rather than stopping the report.
        On Error Resume Next
        Dim dbsql2 As New OleDbConnection
        dbsql2.ConnectionString = constring
        dbsql2.Open()
        Dim da As New OleDb.OleDbDataAdapter
        Dim dr As DataRow
        Dim dtself As New DataTable
        Dim dtself1 As New DataTable
        Dim arrDates As New ArrayList
        Dim II, j As Integer
        Dim S1, S, S3 As String
        Dim S5, S10 As String
        Dim PSno, PNo1, PLstopQty, Islipqty As Integer
        Dim batchno As String = ""
        Dim d1, d2 As Date
        Dim Stock, Openingst, shortexcess, closing, pp As Single
        Dim Productname As String
        Dim Newsql As String
        Dim pconditions, grp, grp1, grp2 As String
        Dim rptype As Integer
        Dim wcondition As String = ""
        ' InStr is 1-based and the key is 18 characters long, so Substring(astart + 17) starts
        ' right after "=". For example, a key at position 1 gives Substring(18). Everything after
        ' it is taken, including any later settings.
        Dim astart As Integer = InStr(constring, "Database Password=")
        If astart > 0 Then
            wcondition = constring.Substring(astart + 17)
        End If
        ' The file name of the open database sets the name of the database the purchase tables are
        ' read from. For example, "PMSM01.MDB" becomes "01.MDB", then "pms01.mdb".
        Dim cmppath As String = dbsql2.DataSource.Substring(dbsql2.DataSource.LastIndexOf("\") + 1)
        Dim mpath As String = "pms" + cmppath.ToUpper.Replace("PMSM", "").ToLower + ""

        Dim Filter, BackQty, Filter1 As String
        Dim FilterStartno, Ftype As String
        Dim Filterendno As String
        Dim FilterTitle As String

        Filter = "|SL|UNTESTED,PENDING"
        Ftype = "1"
        Filterendno = "2000"
        FilterTitle = "Select Type"

        Call JK_LoadCusparty(Filter, 1, FilterTitle, Filterendno, Ftype, 2, dbsql2, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")
        ' Closing the selection window or leaving a single grid row ends the report before the
        ' form is shown.
        If common.SK_FrmCusparty.JK_Close = True Then dbsql2.Close() : Exit Sub
        If common.SK_FrmCusparty.DataGridView1.RowCount = 1 Then
            dbsql2.Close()
            Exit Sub
        End If

        Dim colindex As Integer
        ' A checked first row (UNTESTED) selects mode 0. Any other state runs mode 1 (PENDING).
        If common.SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            colindex = 0
        Else
            colindex = 1
        End If

        ' dtMain is passed ByVal, so this new table never reaches the caller's reference.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("BATCH SIZE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF MFG", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE OF EXP", GetType(String)))
        dtMain.Columns.Add(New DataColumn("NAME OF MFG/SUPPLIER", GetType(String)))
        dtMain.Columns.Add(New DataColumn("S NO/INV NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("S DATE/INV DATE", GetType(String)))

        myform.lblGSTR.Text = "Untested/Pending Packing Materials From : " + Format(MfgDate(P_Dt1), "dd/MM/yy") + " To " + Format(MfgDate(P_Dt2), "dd/MM/yy")
        myform.text = "Untested/Pending Packing Materials"
        myform.show()

        Dim Sql1, sql2, sql3 As String
        Dim tname1, tname2, tname3 As String
        Dim selectype As String
        Dim cnt1, cnt2, cnt3 As Integer
        Dim m As Single

        selectype = "P"
        batchno = ""

        ' batchno is reused here as the quoted list of packing group names for the IN clause, with
        ' single quotes doubled.
        Sql1 = "Select * From ProdGroupType Where Type = '" & selectype & "'"
        da.SelectCommand = New OleDbCommand(Sql1, dbsql2)
        da.Fill(dtself)
        II = 0

        For iql As Integer = 0 To dtself.Rows.Count - 1
            If batchno = "" Then
                batchno = "'" & Replace(dtself.Rows(iql).Item("Groupname").ToString, "'", "''") & "'"
            Else
                batchno = batchno & ",'" & Replace(dtself.Rows(iql).Item("Groupname").ToString, "'", "''") & "'"
            End If
            II = II + 1
        Next
        dtself.Dispose()

        ' With no packing group, the IN list would be empty, so the report stops.
        If batchno = "" Then dbsql2.Close() : Exit Sub
        ' Purchase, Purchasedetail, Product and Party come from the derived database through the
        ' bracketed PWD/DATABASE syntax. Islip comes from the connected one. P_Dt1 and P_Dt2 go
        ' between # as Access date literals, in the MM/dd/yyyy form Access reads.
        S = "Select Product.Pname As Product ,Purchasedetail.Pno1 As Pno1, Purchasedetail.Batchno As Batchno , Purchasedetail.Qtybilled As Batchsize , Purchasedetail.mfgdate As mfgdate,Purchasedetail.expdate As expdate,Purchase.Sno As Sno,Purchase.Invno As Invno , Purchase.Sdate As Sdate, Purchase.Invdate As Invdate,Party.Pname As Party  From [; PWD=" & wcondition & ";DATABASE=" & mpath & "].[Purchase],[; PWD=" & wcondition & ";DATABASE=" & mpath & "].[Purchasedetail],[; PWD=" & wcondition & ";DATABASE=" & mpath & "].[Product],[; PWD=" & wcondition & ";DATABASE=" & mpath & "].[Party]" & _
        "  Where Purchase.Sno = Purchasedetail.Sno And Purchase.Pcode = Party.Pcode And Purchasedetail.Pno1 = Product.Pno1 And Product.Groupname In (" & batchno & ") And Purchase.Sdate Between #" + MfgJetDate(P_Dt1) + "# And #" + MfgJetDate(P_Dt2) + "# Order By Purchase.Sdate,Purchase.Sno"

        da.SelectCommand = New OleDbCommand(S, dbsql2)
        dtself = New DataTable
        da.Fill(dtself)
        cnt1 = dtself.Rows.Count

        Call JK_Modprogress.JK_ShowProgressbar("Untested/Pending Packing Materials", "Preparing...", myform, 0, 0, "")
        II = 0
        Dim Pctr As Boolean
        If cnt1 > 0 Then

            For j = 0 To dtself.Rows.Count - 1
                ' A True result stops the loop and the sub before the grid is filled.
                If JK_Modprogress.JK_ReSetProgressbar("Untested/Pending Packing Materials", "Preparing...", 0, 0, "", -1) = True Then
                    dbsql2.Close()
                    Exit Sub
                End If

                PSno = dtself.Rows(j).Item("sno")

                S1 = dtself.Rows(j).Item("Invno")
                S3 = Format(dtself.Rows(j).Item("sdate"), "dd/MM/yy")
                S10 = Format(dtself.Rows(j).Item("Invdate"), "dd/MM/yy")
                PNo1 = dtself.Rows(j).Item("Pno1")
                BackQty = dtself.Rows(j).Item("Batchno")
                If colindex = 0 Then
                    ' Islip.Pno1 is compared by its numeric value. A null batch number is matched
                    ' as an empty string.
                    Newsql = "Select * From Islip Where PSno = '" & PSno & "' And Val(Pno1) = '" & PNo1 & "' And Batchno = ?"
                    da.SelectCommand = New OleDbCommand(Newsql, dbsql2)
                    da.SelectCommand.Parameters.AddWithValue("@Batchno", If(BackQty, ""))
                    dtself1 = New DataTable
                    da.Fill(dtself1)
                    cnt2 = dtself1.Rows.Count
                    Pctr = False
                    If cnt2 > 0 Then
                        ' Only the first matching slip's Tested flag is checked. The item is
                        ' listed when it has no slip or that slip is untested.
                        If dtself1.Rows(0).Item("Tested") = False Then
                            Pctr = True
                        End If
                    End If

                    If cnt2 = 0 Or Pctr = True Then
                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr(0) = dtself.Rows(j).Item("Product")
                        dr(1) = dtself.Rows(j).Item("Batchno")
                        ' Shows at least two and at most four decimals. For example, 1500 gives
                        ' "1500.00" and 12.3456 gives "12.3456".
                        dr(2) = Format(dtself.Rows(j).Item("Batchsize"), "########0.00##")
                        If Not IsDBNull(dtself.Rows(j).Item("Mfgdate")) Then dr(3) = Format(dtself.Rows(j).Item("Mfgdate"), "MM/yyyy")
                        If Not IsDBNull(dtself.Rows(j).Item("Expdate")) Then dr(4) = Format(dtself.Rows(j).Item("Expdate"), "MM/yyyy")
                        dr(5) = dtself.Rows(j).Item("Party")
                        dr(6) = PSno & " : : " & S1
                        dr(7) = S3 & " : : " & S10
                    End If
                    dtself1.Dispose()
                ElseIf colindex = 1 Then
                    ' Pending mode lists only items that have an untested slip, and shows that
                    ' slip's number and date.
                    S5 = "Select * From Islip Where PSno = '" & PSno & "' And Val(Pno1) = '" & PNo1 & "' And Batchno = ? and tested = false "
                    da.SelectCommand = New OleDbCommand(S5, dbsql2)
                    da.SelectCommand.Parameters.AddWithValue("@Batchno", If(BackQty, ""))
                    dtself1 = New DataTable
                    da.Fill(dtself1)
                    cnt2 = dtself1.Rows.Count
                    If cnt2 > 0 Then

                        dr = dtMain.NewRow
                        dtMain.Rows.Add(dr)
                        dr(0) = dtself.Rows(j).Item("Product")
                        dr(1) = dtself.Rows(j).Item("Batchno")
                        dr(2) = Format(dtself.Rows(j).Item("Batchsize"), "########0.00##")
                        If Not IsDBNull(dtself.Rows(j).Item("Mfgdate")) Then dr(3) = Format(dtself.Rows(j).Item("Mfgdate"), "MM/yyyy")
                        If Not IsDBNull(dtself.Rows(j).Item("Expdate")) Then dr(4) = Format(dtself.Rows(j).Item("Expdate"), "MM/yyyy")
                        dr(5) = dtself.Rows(j).Item("Party")
                        dr(6) = PSno & " : : " & S1
                        dr(7) = S3 & " : : " & S10
                        ' The slip column is added on the first pending row only, so untested mode
                        ' keeps eight columns.
                        If dtMain.Columns.Count = 8 Then dtMain.Columns.Add(New DataColumn("ISLIP NO/DATE", GetType(String)))
                        dr(8) = dtself1.Rows(0).Item("Sno") & " : : " & Format(dtself1.Rows(0).Item("Sdate"), "dd/MM/yy")
                    End If
                    dtself1.Dispose()
                End If
                II = II + 1
            Next
        End If
        dtself.Dispose()
        ' A blank row is always appended, even when nothing matched.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        myform.dg.datasource() = Nothing

        myform.dg.datasource() = dtMain

        myform.dg.Columns(0).Width = 200
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 100
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 100
        myform.dg.Columns(5).Width = 150
        myform.dg.Columns(6).Width = 100
        ' In untested mode the last column is column 7. Setting 180 afterwards makes column 7 end
        ' at 180 in both modes.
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
        Call JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()
        da.Dispose()
        dtself.Dispose()
        dbsql2.Close()

    End Sub

End Class
