Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class ReportEssMfg

    Public Sub ar_ISlipRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As System.Data.DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any runtime error skips to the next statement and execution continues, except where the
        ' connection and the query are checked below.
        On Error Resume Next
        Dim mycon As New OleDbConnection()
        mycon.ConnectionString = constring
        mycon.Open()
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim mysqladp As New OleDbDataAdapter()
        Dim mydatarow As DataRow
        Dim dtGrid As New DataTable
        Dim NewdtMain As New DataTable
        Dim myfont As Font
        Dim arrBold As New ArrayList
        Dim tp As Integer = 0

        Dim i As Integer
        Dim tag As String
        Dim p_tag As String = Nothing
        Dim p_types As String = Nothing
        Dim typeValues As New List(Of String)
        Dim sub_tot As Integer = 0
        Dim SrNo As Integer
        Dim pno1 As Integer
        Dim inst_type As String = "SELECT Sname From ISliptype Order By Sname"

        Dim myPNAME As String
        Dim mySQL_GRID As String

        Dim WhereCon As String
        Dim iCols As Integer
        Dim idate As Integer

        Dim myeveslipno As String = "1"

        Dim tmpSpace As String = "200"
        Dim myform_heading As String = "Select Type"

        Dim name_of_form As String = "Invoice Type Selection"
        JK_ModCusparty.JK_LoadCusparty(inst_type, 0, myform_heading, tmpSpace, myeveslipno, 1, mycon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, name_of_form)

        If SK_FrmCusparty.JK_Close = True Then mycon.Close() : Exit Sub
        ' A picker grid holding a single row is treated as having nothing to choose, and no report
        ' is built.
        If SK_FrmCusparty.DataGridView1.RowCount = 1 Then mycon.Close() : Exit Sub

        ' WhereCon is only a flag. It stays 0 when no row is ticked, and then every listed type is
        ' included.
        WhereCon = 0
        For i = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                WhereCon = 5
                Exit For
            End If
        Next

        ' One "?" is added per chosen type, in the same order as typeValues. For three types the
        ' list is "?,?,?".
        For i = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If WhereCon = 0 Or SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                If p_types = "" Then
                    p_types = "?"
                Else
                    p_types = p_types & ",?"
                End If
                ' Appending "" turns a null cell into an empty string.
                typeValues.Add(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "")
            End If
        Next

        ' dtMain is passed ByVal, so this new table is not seen by the caller's variable.
        dtMain = Nothing

        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("SERIES NAME/REF NO", GetType(String)))
        dtMain.Columns.Add(New DataColumn("DATE", GetType(String)))
        dtMain.Columns.Add(New DataColumn("PRODUCT NAME", GetType(String)))
        dtMain.Columns.Add(New DataColumn("SAMPLE QTY", GetType(String)))
        dtMain.Columns.Add(New DataColumn("TEST REQUIRED", GetType(String)))

        myform.lblGSTR.Text = "INTIMATION SLIP REGISTER From : " & Format(cdt1, "dd/MM/yyyy") & " To " & Format(cdt2, "dd/MM/yyyy")

        myform.text = "INTIMATION SLIP REGISTER"
        myform.show()


        JK_Modprogress.JK_ShowProgressbar("INTIMATION SLIP REGISTER", "Preparing...", myform, 0, 0, "")

        Dim ccClientPwd As String = ""
        Dim ccClientDbName As String
        Dim repdbt As String
        Dim sp As Integer = InStr(constring, "Database Password=")
        ' InStr is 1-based and Substring is 0-based. The key is 18 characters long, so sp + 17 is
        ' the first character after it. Everything after that point is taken.
        If sp > 0 Then ccClientPwd = constring.Substring(sp + 17)
        ccClientDbName = mycon.DataSource.Substring(mycon.DataSource.LastIndexOf("\") + 1)

        ' Example: "pmsmdata1.mdb" becomes "PMSMDATA1.MDB", then "DATA1.MDB", then "pmsdata1.mdb".
        repdbt = "pms" & ccClientDbName.ToUpper.Replace("PMSM", "").ToLower()


        ' The left join keeps slips that have no matching product. Ordering by Sname keeps each
        ' series contiguous, and the heading logic below relies on that.
        mySQL_GRID = "SELECT ISliptype.Sname As Type,ISlip.Sno As Sno, ISlip.Sdate As sdate, ISlip.Pno1 As Pno1, " & _
                        "ISlip.SampleQty As Qty, " & _
                        " ISlip.Testrequired As Remarks, p.pname  " & _
                        "FROM ((ISlip INNER JOIN ISliptype ON ISlip.Type = ISliptype.Sno )  " & _
                        "left join [; PWD=" & ccClientPwd & ";DATABASE=" & repdbt & "].[product] as p on islip.pno1= p.pno1)  " & _
                        "Where ISlip.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# And ISliptype.Sname In (" & p_types & ")  " & _
                        "Order By ISliptype.Sname,ISlip.Sdate,ISlip.Sno"

        mysqladp.SelectCommand = New OleDbCommand(mySQL_GRID, mycon)
        For Each typeValue As String In typeValues
            ' OleDb binds parameters by position, so they must follow the order of the
            ' placeholders.
            mysqladp.SelectCommand.Parameters.AddWithValue("?", typeValue)
        Next
        Err.Clear()
        mysqladp.Fill(dtGrid)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            JK_Modprogress.JK_CloseProgressbar()
            mycon.Close()
            Exit Sub
        End If

        idate = dtGrid.Rows.Count
        mydatarow = dtMain.NewRow
        ' A blank first row is always present, even when no slips match.
        dtMain.Rows.Add(mydatarow)

        If idate > 0 Then
            For i = 0 To dtGrid.Rows.Count - 1
                If JK_Modprogress.JK_ReSetProgressbar("INTIMATION SLIP REGISTER", "Preparing...", 0, 0, "", -1) Then
                    mycon.Close()
                    Exit Sub
                End If

                tag = dtGrid.Rows(i).Item("Type")
                ' A heading row is started whenever the series name changes.
                If tag <> p_tag Then
                    ' Series after the first are preceded by a blank spacer row.
                    If sub_tot > 0 Then


                        mydatarow = dtMain.NewRow
                        dtMain.Rows.Add(mydatarow)
                    End If


                    mydatarow = dtMain.NewRow
                    dtMain.Rows.Add(mydatarow)
                    mydatarow(0) = dtGrid.Rows(i).Item("Type")
                    ' Entries are "row:column:style". The first heading sits at row 1 after the
                    ' leading blank row, giving "1:0:BY".
                    arrBold.Add(dtMain.Rows.Count - 1 & ":0:BY")
                    sub_tot = 0

                End If
                p_tag = dtGrid.Rows(i).Item("Type")

                mydatarow = dtMain.NewRow
                dtMain.Rows.Add(mydatarow)

                mydatarow(0) = dtGrid.Rows(i).Item("Sno")
                mydatarow(1) = Format(dtGrid.Rows(i).Item("Sdate"), "dd/MM/yyyy")
                pno1 = dtGrid.Rows(i).Item("Pno1")
                myPNAME = ""
                ' Any row with this pno1 carries the same pname, because the join is on pno1.
                Dim SQLrows() As DataRow = dtGrid.Select("pno1=" & pno1)
                myPNAME = SQLrows(0)("pname")
                mydatarow(2) = myPNAME
                ' Shows two to four decimals, e.g. 2.5 gives "2.50" and 1.2345 gives "1.2345".
                mydatarow(3) = Format(dtGrid.Rows(i).Item("Qty"), "########0.00##")

                If Not (IsDBNull(dtGrid.Rows(i).Item("Remarks"))) Then
                    mydatarow(4) = dtGrid.Rows(i).Item("Remarks")
                End If


                sub_tot = sub_tot + 1
                SrNo = SrNo + 1

            Next i

            If sub_tot > 0 Then


                mydatarow = dtMain.NewRow
                dtMain.Rows.Add(mydatarow)
            End If

        End If

        dtGrid.Dispose()

        NewdtMain.Dispose()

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


        ' dtMain rows map one-to-one onto grid rows, so the stored indexes address the matching
        ' grid cells.
        For l As Integer = 0 To arrBold.Count - 1

            Dim ary() As String = arrBold(l).ToString.Split(":")

            iCols = Val(ary(0))
            tp = Val(ary(1))
            If ary(2) = "BY" Then
                myfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(iCols).Cells(tp).Style.font = myfont
                myform.dg.Rows(iCols).Cells(tp).Style.backcolor = Color.Yellow
            ElseIf ary(2) = "B" Then
                myfont = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(iCols).Cells(tp).Style.font = myfont
            ElseIf ary(2) = "Y" Then
                myform.dg.Rows(iCols).Cells(tp).Style.backcolor = Color.Yellow
            ElseIf ary(2) = "I" Then
                myfont = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(iCols).Cells(tp).Style.font = myfont
            End If
        Next l


        JK_Modprogress.JK_CloseProgressbar()

        dtMain.Dispose()
        mysqladp.Dispose()
        dtGrid.Dispose()
        mycon.Close()
    End Sub
End Class
