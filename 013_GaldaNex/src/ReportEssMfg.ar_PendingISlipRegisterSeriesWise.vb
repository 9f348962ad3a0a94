Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class ReportEssMfg
    Public Sub ar_PendingISlipRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs; a failed connection or fill
        ' ends the routine.
        On Error Resume Next
        Dim mconn As New OleDbConnection
        mconn.ConnectionString = constring
        mconn.Open()
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            mconn.Close()
            Exit Sub
        End If
        Dim msql As String
        Dim da As New OleDbDataAdapter
        Dim dt, dt1 As New DataTable
        Dim dr As DataRow
        Dim fnt As Font
        Dim arrListIndxHead As New ArrayList
        Dim j, i As Integer
        Dim mtype1, mtype2 As String
        Dim mqty As Decimal
        Dim mremarks As String
        Dim mn1 As Integer
        Dim mpname As String
        Dim mtbl As String = String.Empty
        Dim myear As Integer
        Dim mtype As String
        Dim pendcom As String
        Dim mpendcom1 As Integer
        Dim tstr As String
        Dim p, q As String
        Dim r1, c1 As Integer
        Dim pr1 As String
        Dim mfile As String
        Dim tmpFname As String
        Dim clr As System.Drawing.Color
        Dim str As String
        j = 0
        msql = "SELECT Sname From ISliptype Order By Sname"
        tstr = "1"
        pr1 = "200"
        tmpFname = "Select Type"
        mfile = "|SL|PENDING PRODUCTS DETAIL,COMPLETED PRODUCTS DETAIL"
        p = "1"
        q = "300"
        str = "Select Pending Or Complete"
        JK_LoadCusparty(msql, 0, tmpFname, pr1, tstr, 1, mconn, 0, "", "", mfile, 1, str, q, p, 2, mconn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")
        If SK_FrmCusparty.JK_Close = True Then
            mconn.Close()
            Exit Sub
        End If
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then
            mconn.Close()
            Exit Sub
        End If
        ' If no series is ticked, pendcom stays 0 and every listed series goes into the IN list.
        pendcom = 0
        For i = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If (SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True) Then
                pendcom = 5
                Exit For
            End If
        Next
        For i = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If (pendcom = 0 Or SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True) Then
                If mtbl = "" Then
                    ' Single quotes in a series name are doubled so the name stays one SQL string
                    ' literal.
                    mtbl = "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "", "'", "''") & "'"
                Else
                    mtbl = mtbl & "," & "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "", "'", "''") & "'"
                End If
            End If
        Next

        ' If both options are ticked, the second one wins. If neither is ticked, mpendcom1 stays 0
        ' and the report runs as pending.
        If (SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True) Then
            mpendcom1 = 1
        End If
        If (SK_FrmCusparty.DataGridView2.Rows(1).Cells(0).Value = True) Then
            mpendcom1 = 2
        End If

        ' dtMain is passed ByVal, so this new table is seen only through the grid, never by the
        ' caller.
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("SERIES NAME/REF NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("SAMPLE QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TEST REQUIRED", GetType(String)))
        myform.lblGSTR.Text = "Intimation Slip [Pending / Completed] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.show()
        JK_ShowProgressbar("Intimation Slip [Pending / Completed]", "Preparing...", myform, 0, 0)

        Dim MyPass As String = ""
        Dim j1 As Integer = InStr(constring, "Database Password=", CompareMethod.Binary)
        ' InStr is 1-based and the key is 18 characters long, so Substring(j1 + 17) starts just
        ' after "Database Password=" and takes the rest of the string.
        If j1 > 0 Then MyPass = constring.Substring(j1 + 17)

        Dim ii As Integer = mconn.DataSource.LastIndexOf("\") + 1
        Dim mfNm As String = mconn.DataSource.Substring(ii)
        ' For example, "PMSMABC.MDB" becomes "ABC.MDB", then "abc.mdb", giving "pmsabc.mdb".
        ' Replace removes every "PMSM", not only a leading one.
        Dim pmsFileName As String = "pms" & (mfNm.ToUpper).Replace("PMSM", "").ToLower

        If mpendcom1 = 1 Or mpendcom1 = 0 Then
            ' The bracketed Jet prefix reads the product table from the second Access file.
            ' Between includes both end dates.
            msql = "SELECT ISliptype.Sname As Type,ISlip.Sno As Sno, ISlip.Sdate As sdate, ISlip.Pno1 As Pno1, ISlip.SampleQty As Qty, ISlip.Testrequired As Remarks,p.pname  FROM ((ISlip INNER JOIN ISliptype ON ISlip.Type = ISliptype.Sno)  left join [; PWD=" & MyPass & ";DATABASE=" & pmsFileName & "].product as p on islip.pno1= p.pno1) Where ISlip.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# And ISliptype.Sname In (" & mtbl & ") And ISlip.Tested = false  Order By ISliptype.Sname,ISlip.Sdate,ISlip.Sno"
            myform.lblGSTR.Text = "INTIMATION SLIP REGISTER (PENDING) FROM " & Format(cdt1, "dd/MM/yy") & " TO " & Format(cdt2, "dd/MM/yy")
            da.SelectCommand = New OleDbCommand(msql, mconn)
        ElseIf mpendcom1 = 2 Then
            msql = "SELECT ISliptype.Sname As Type,ISlip.Sno As Sno, ISlip.Sdate As sdate, ISlip.Pno1 As Pno1, ISlip.SampleQty As Qty, ISlip.Testrequired As Remarks,p.pname  FROM ((ISlip INNER JOIN ISliptype ON ISlip.Type = ISliptype.Sno )  Left join [; PWD=" & MyPass & ";DATABASE=" & pmsFileName & "].product as p on ISlip.pno1 = p.pno1)  Where ISlip.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# And ISliptype.Sname In (" & mtbl & ") And ISlip.Tested = True  Order By ISliptype.Sname,ISlip.Sdate,ISlip.Sno"
            myform.lblGSTR.Text = "INTIMATION SLIP REGISTER (COMPLETED) FROM " & Format(cdt1, "dd/MM/yy") & " TO " & Format(cdt2, "dd/MM/yy")
            da.SelectCommand = New OleDbCommand(msql, mconn)
        End If

        Err.Clear()
        da.Fill(dt)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            JK_CloseProgressbar()
            da.Dispose()
            mconn.Close()
            Exit Sub
        End If
        j = 0
        ' A blank first row is added, so the first heading sits at grid row 1.
        dr = dtMain.NewRow
        dtMain.Rows.Add(dr)
        For i = 0 To dt.Rows.Count - 1
            ' A True result ends the routine before the grid is bound.
            If JK_ReSetProgressbar("Intimation Slip [Pending / Completed]", "Preparing...", 0, 0) = True Then
                da.Dispose()
                mconn.Close()
                Exit Sub
            End If
            mtype1 = dt.Rows(i).Item("Type")

            ' mtype2 starts empty, so the first record always opens a heading.
            If mtype1 <> mtype2 Then
                ' myear counts detail rows in the current series, so a blank separator is added
                ' only after a series that had rows.
                If myear > 0 Then
                    dr = dtMain.NewRow
                    dtMain.Rows.Add(dr)
                End If

                dr = dtMain.NewRow
                dtMain.Rows.Add(dr)
                dr.Item(0) = dt.Rows(i).Item("Type")
                ' Each entry is "row:column:style" using dtMain row indexes, which match grid rows
                ' because the grid is bound to dtMain in this order. The first heading gives
                ' "1:0:Y".
                arrListIndxHead.Add(dtMain.Rows.Count - 1 & ":" & 0 & ":" & "Y")

                myear = 0
            End If
            mtype2 = dt.Rows(i).Item("Type")

            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
            dr.Item(0) = dt.Rows(i).Item("Sno")
            dr.Item(1) = Format(dt.Rows(i).Item("Sdate"), "dd/MM/yyyy")
            mn1 = dt.Rows(i).Item("Pno1")
            mpname = ""
            ' Every row with the same pno1 comes from the same left join, so the first match
            ' supplies the product name.
            Dim fnd1() As DataRow = dt.Select("pno1= " & mn1)
            mpname = fnd1(0).Item("pname")
            dr.Item(2) = mpname
            ' This shows at least two and at most four decimals, so 5 becomes "5.00" and 1.23456
            ' becomes "1.2346".
            dr.Item(3) = Format(dt.Rows(i).Item("Qty"), "########0.00##")
            If Not IsDBNull(dt.Rows(i).Item("Remarks")) Then
                dr.Item(4) = dt.Rows(i).Item("Remarks")
            End If
            myear = myear + 1
            j = j + 1
        Next
        ' This adds a closing blank row after the last series.
        If myear > 0 Then
            dr = dtMain.NewRow
            dtMain.Rows.Add(dr)
        End If
        dt.Dispose()
        dt1.Dispose()

        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
        myform.dg.Columns(0).Width = 150
        myform.dg.Columns(1).Width = 100
        myform.dg.Columns(2).Width = 200
        myform.dg.Columns(3).Width = 100
        myform.dg.Columns(4).Width = 200
        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns.Item(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        myform.dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        For pri As Integer = 0 To arrListIndxHead.Count - 1
            Dim tstrBoxNm As String = arrListIndxHead.Item(pri).ToString
            Dim ar As String() = tstrBoxNm.Split(":")
            r1 = Val(ar(0)) : c1 = Val(ar(1))
            If ar(2) = "BY" Then
                fnt = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r1).Cells(c1).Style.font = fnt
                myform.dg.Rows(r1).Cells(c1).Style.backcolor = Color.Yellow
            ElseIf ar(2) = "B" Then
                fnt = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(r1).Cells(c1).Style.font = fnt
            ElseIf ar(2) = "Y" Then
                myform.dg.Rows(r1).Cells(c1).Style.backcolor = Color.Yellow
            ElseIf ar(2) = "I" Then
                fnt = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(r1).Cells(c1).Style.font = fnt
            End If
        Next
        JK_CloseProgressbar()
        dtMain.Dispose()
        da.Dispose()
        dt.Dispose()
        mconn.Close()
    End Sub
End Class
