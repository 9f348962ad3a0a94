Imports System.Data.OleDb
Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Private Sub JK_saveOrdeManipulation(Optional ByVal tp As Integer = 0)
        Dim accode, fcode As String
        Dim rCnt As Integer
        Dim rowCnt As Integer
        Dim ordSno As Long
        accode = ""
        fcode = ""
        rCnt = 0
        rowCnt = 0
        Dim lblPos As Integer = 3
        ordSno = 0
        Dim lCmd As OleDb.OleDbCommand
        lCmd = New OleDb.OleDbCommand
        ' Calls with tp other than 0 skip the empty-grid check and the success message.
        If tp = 0 And dg.RowCount = 0 Then
            MsgBox("Data not available to save", MsgBoxStyle.Exclamation, "Web Order Manipulation")
            Exit Sub
        End If

        ' The delete and the inserts use ordSno as it stands after jk_CheckForDate. Only the other
        ' branch assigns a new serial, so a re-save for the same date replaces that serial's rows
        ' instead of adding a second set.
        If jk_CheckForDate(dtPick.Value, "Webordersaved", asCon, ordSno) = True Then
            lCmd.Connection = asCon
            ' Access date literals inside # # are read as month/day/year whatever the machine's
            ' locale, hence the MM/dd/yyyy format.
            lCmd.CommandText = "delete * from Webordersaved where fordate = #" & Format(dtPick.Value, "MM/dd/yyyy") & "# and sno =" & ordSno
            lCmd.CommandType = CommandType.Text
            Try
                lCmd.ExecuteNonQuery()
                lCmd.Dispose()
                asCon.Close()
            Catch ex As Exception
                asCon.Close()
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        Else
            ordSno = jk_GetSno("Webordersaved", asCon)
        End If
        Dim headCnt As Long = 0
        For rCnt = 0 To dg.Columns.Count - 1
            accode = dg.Columns(rCnt).HeaderText

            If accode.ToUpper = "FACTORY" Then
                fcode = ""
                ' Grid columns come in groups of three from index 3 on: party quantity, FACTORY,
                ' VEHICLE. The party code is the name of the column just before each FACTORY
                ' header, and lblPos walks the groups in step (3, 6, 9...), so lblPos is the
                ' quantity, lblPos+1 the factory name and lblPos+2 the vehicle name.
                fcode = dg.Columns(rCnt - 1).Name
                ' headCnt is the 1-based position of the party group, e.g. the second FACTORY
                ' column gives partyPos 2.
                headCnt = headCnt + 1
                For rowCnt = 0 To dg.Rows.Count - 1
                    lCmd = New OleDb.OleDbCommand
                    Dim CMD1 As String = ""
                    ' .Date keeps only the date part, so sdate carries no time of day.
                    Dim ent_date As Date = Date.Now.Date
                    Dim for_date As Date = dtPick.Value.Date
                    Dim PartyCode As Long = 0
                    ' Rows without a positive product code in cell 1 are saved with party code 0.
                    If Val(dg.Rows(rowCnt).Cells(1).Value) > 0 Then
                        PartyCode = fcode
                    Else
                        PartyCode = 0
                    End If
                    Dim ProductCode As Long = Val(dg.Rows(rowCnt).Cells(1).Value)
                    Dim Qty As Double = Val(dg.Rows(rowCnt).Cells(2).Value)
                    Dim fQty As Double = Val(dg.Rows(rowCnt).Cells(lblPos).Value)
                    ' Rows with no positive party quantity are not stored, so a party with all
                    ' quantities at zero leaves no rows at all.
                    If fQty > 0 Then
                        Dim FacCode As Long = Val(jk_strcode("Sname", "sno", dg.Rows(rowCnt).Cells(lblPos + 1).Value, "Factorymaster", asCon))
                        Dim VehCode As Long = Val(jk_strcode("vehiclename", "sno", dg.Rows(rowCnt).Cells(lblPos + 2).Value, "VehicleMaster", asCon))
                        Dim rNo As Long = rowCnt
                        CMD1 = "insert into Webordersaved (sno,sdate,fordate,partycode,productcode,totalqty,partyqty,factorycode,vehiclecode,rowno,partyPos) values (" & ordSno & ",'" & ent_date & "','" & for_date & "'," & PartyCode & "," & ProductCode & "," & Qty & "," & fQty & "," & FacCode & "," & VehCode & "," & rNo & "," & headCnt & ")"
                        ' jk_strcode closes the shared connection after every lookup, so it has to
                        ' be reopened before each insert.
                        If asCon.State = ConnectionState.Closed Or asCon.State = ConnectionState.Broken Then
                            If asCon.ConnectionString = "" Then
                                asCon.ConnectionString = asConStr
                                asCon.Open()
                            Else
                                asCon.Open()
                            End If
                        End If
                        lCmd.Connection = asCon
                        lCmd.CommandText = CMD1
                        lCmd.CommandType = CommandType.Text
                        Try
                            lCmd.ExecuteNonQuery()
                            lCmd.Dispose()
                            asCon.Close()
                        Catch ex As Exception
                            asCon.Close()
                            MsgBox(ex.Message, MsgBoxStyle.Information)
                        End Try
                    End If
                Next
                ' Advance to the next party group only after a FACTORY column, so any other
                ' columns between groups do not shift the offsets.
                lblPos = lblPos + 3
            End If
        Next
        If tp = 0 Then
            MsgBox("Data saved successfully for the date : " & Format(dtPick.Value, "dd/MM/yyyy") & " .", MsgBoxStyle.Information, "Web Order Manipulation")
        End If
    End Sub
    Private Sub asSaveOrdeManipulation_PartyWise(Optional ByVal tp As Integer = 0)
        Dim accode, fcode As String
        Dim rCnt As Integer
        Dim rowCnt As Integer
        Dim ordSno As Long
        accode = ""
        fcode = ""
        rCnt = 0
        rowCnt = 0
        Dim lblPos As Integer = 3
        ordSno = 0
        Dim lCmd As OleDb.OleDbCommand
        lCmd = New OleDb.OleDbCommand
        If tp = 0 And dg.RowCount = 0 Then
            MsgBox("Data not available to save", MsgBoxStyle.Exclamation, "Web Order Manipulation")
            Exit Sub
        End If

        If jk_CheckForDate(dtPick.Value, "Webordersaved", asCon, ordSno) = True Then
            lCmd.Connection = asCon
            lCmd.CommandText = "delete * from Webordersaved where fordate = #" & Format(dtPick.Value, "MM/dd/yyyy") & "# and sno =" & ordSno
            lCmd.CommandType = CommandType.Text
            lCmd.ExecuteNonQuery()
            lCmd.Dispose()
            asCon.Close()
        Else
            ordSno = jk_GetSno("Webordersaved", asCon)
        End If
        Dim headCnt As Long = 0
        For rCnt = 0 To dg.Columns.Count - 1
            accode = dg.Columns(rCnt).HeaderText

            If accode.ToUpper = "FACTORY" Then
                Dim Shortname As String = ""
                Dim headname As String = ""
                Dim headtext As String = ""
                Dim ordershift As Integer = 0
                Dim WebOrderCounter As Integer = 0
                Dim custordid As String = ""
                headname = dg.Columns(rCnt - 1).Name
                headtext = dg.Columns(rCnt - 1).HeaderText
                Dim data() As String
                ' The party column name must hold at least four parts joined by "|PMS|": short
                ' name, customer order id, web order counter and shift. With fewer parts the
                ' indexing below throws.
                data = Split(headname, "|PMS|")
                Shortname = data(0)
                custordid = data(1)
                WebOrderCounter = Val(data(2))
                ordershift = Val(data(3))
                headCnt = headCnt + 1
                For rowCnt = 0 To dg.Rows.Count - 1
                    lCmd = New OleDb.OleDbCommand
                    Dim cmd1 As String = ""
                    Dim ent_date As Date = Date.Now.Date
                    Dim for_date As Date = dtPick.Value.Date
                    Dim PartyCode As Long = 0
                    If Val(dg.Rows(rowCnt).Cells(1).Value) > 0 Then
                        ' Shortname is assigned to a Long here, so the first part of the column
                        ' name has to be numeric for rows with a product code.
                        PartyCode = Shortname
                    Else
                        PartyCode = 0
                    End If
                    Dim ProductCode As Long = Val(dg.Rows(rowCnt).Cells(1).Value)
                    Dim Qty As Double = Val(dg.Rows(rowCnt).Cells(2).Value)
                    Dim fQty As Double = Val(dg.Rows(rowCnt).Cells(lblPos).Value)
                    ' Only order lines are stored: the blank and TOTAL rows have no product code.
                    If fQty > 0 And ProductCode > 0 Then
                        Dim FacCode As Long = Val(jk_strcode("Sname", "sno", dg.Rows(rowCnt).Cells(lblPos + 1).Value, "Factorymaster", asCon))
                        Dim VehCode As Long = Val(jk_strcode("vehiclename", "sno", dg.Rows(rowCnt).Cells(lblPos + 2).Value, "VehicleMaster", asCon))
                        Dim rNo As Long = rowCnt
                        cmd1 = "insert into Webordersaved  (sno,sdate,fordate,partycode,productcode,totalqty,partyqty,factorycode,vehiclecode,rowno,partyPos, custordid,ordershift,WebOrderCounter,headName,headtext) " & _
                            " values (" & ordSno & ",'" & ent_date & "','" & for_date & "'," & PartyCode & "," & ProductCode & "," & Qty & "," & fQty & "," & FacCode & "," & VehCode & "," & rNo & "," & headCnt & ",?," & ordershift.ToString() & "," & WebOrderCounter.ToString() & ",?,?)"
                        If asCon.State = ConnectionState.Closed Or asCon.State = ConnectionState.Broken Then
                            If asCon.ConnectionString = "" Then
                                asCon.ConnectionString = asConStr
                                asCon.Open()
                            Else
                                asCon.Open()
                            End If
                        End If
                        lCmd.Connection = asCon
                        lCmd.CommandText = cmd1
                        lCmd.CommandType = CommandType.Text
                        ' OLE DB matches ? markers by position, not by name, so these three must
                        ' be added in the same order as the markers: custordid, headName,
                        ' headtext.
                        lCmd.Parameters.AddWithValue("@custordid", custordid)
                        lCmd.Parameters.AddWithValue("@headName", headname)
                        lCmd.Parameters.AddWithValue("@headtext", headtext)
                        lCmd.ExecuteNonQuery()
                        lCmd.Dispose()
                        asCon.Close()
                    End If
                Next
                lblPos = lblPos + 3
            End If
        Next
        If tp = 0 Then
            MsgBox("Data saved successfully for the date : " & Format(dtPick.Value, "dd/MM/yyyy") & " .", MsgBoxStyle.Information, "Web Order Manipulation")
        End If
    End Sub
    ''' <summary>
    ''' Looks up intfield where strfield equals strval. Numeric input is compared against VAL() of
    ''' the field, so "07" matches "7". With several matches the last row read wins. With no match
    ''' or an error it returns "", which callers turn into 0 through Val. It always closes rcon.
    ''' </summary>
    Private Function jk_strcode(ByVal strfield As String, ByVal intfield As String, ByVal strval As String, ByVal rtablename As String, ByVal rcon As OleDb.OleDbConnection)
        Dim str As String = ""
        Try
            If rcon.State = ConnectionState.Closed Or rcon.State = ConnectionState.Broken Then
                If rcon.ConnectionString = "" Then
                    rcon.ConnectionString = asConStr
                    rcon.Open()
                Else
                    rcon.Open()
                End If
            End If
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand
            cmd.Connection = rcon
            If IsNumeric(strval) = False Then
                cmd.CommandText = "select " & intfield & " from " & rtablename & " where " & strfield & " = ?"
                cmd.Parameters.AddWithValue("@strval", If(strval, ""))
            Else
                cmd.CommandText = "select " & intfield & " from " & rtablename & " where VAL(" & strfield & ") = ?"
                cmd.Parameters.AddWithValue("@strval", Val(strval))
            End If
            cmd.CommandType = CommandType.Text
            Dim dr1 As OleDb.OleDbDataReader
            dr1 = cmd.ExecuteReader
            If dr1.HasRows Then
                Do While dr1.Read()
                    str = dr1.Item(0)
                Loop
            End If
            dr1.Close()
            rcon.Close()
            cmd.Dispose()
        Catch ex As Exception
            rcon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Information)

        End Try
        Return str
    End Function
    ''' <summary>
    ''' Next serial is one more than the largest numeric sno, and an empty table gives 1. After an
    ''' error the message is shown and Nothing is returned.
    ''' </summary>
    Private Function jk_GetSno(ByVal rtablename As String, ByVal rcon As OleDb.OleDbConnection)
        Dim sno
        sno = Nothing
        Try
            If rcon.State = ConnectionState.Closed Or rcon.State = ConnectionState.Broken Then
                If rcon.ConnectionString = "" Then
                    rcon.ConnectionString = asConStr
                    rcon.Open()
                Else
                    rcon.Open()
                End If
            End If
            Dim cmd As OleDb.OleDbCommand
            cmd = New OleDb.OleDbCommand
            cmd.Connection = rcon
            cmd.CommandText = "select max(val(sno)) as sno from " & rtablename & " "
            cmd.CommandType = CommandType.Text
            sno = cmd.ExecuteScalar
            If IsDBNull(sno) Then
                sno = 1
            Else
                sno = Val(sno) + 1
            End If
            rcon.Close()
            cmd.Dispose()
        Catch ex As Exception
            rcon.Close()
            MsgBox(ex.Message, MsgBoxStyle.Information)

        End Try
        Return sno
    End Function
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim btnText As String = btnSave.Text
        btnSave.Text = "Wait..."
        ' DoEvents lets the "Wait..." caption paint before the save blocks the UI thread.
        Application.DoEvents()
        ' The button always saves party-wise, which also stores custordid, shift, counter and the
        ' column header.
        Call asSaveOrdeManipulation_PartyWise()
        btnSave.Text = btnText
    End Sub

    Private Sub dg_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick
        ' The checkbox in the top-left cell of row 0 sets every party quantity column (3, 6, 9...)
        ' in row 0 to its own new value.
        If cbOrdType.Checked AndAlso (e.RowIndex = 0 And e.ColumnIndex = 0) Then
            Dim i, j As Integer
            If dg.CurrentCell.Value = True Then
                dg.CurrentCell.Value = False
                For i = 3 To dg.ColumnCount - 1 Step 3
                    dg.Rows(0).Cells(i).Value = False
                Next
            Else
                dg.CurrentCell.Value = True
                For j = 3 To dg.ColumnCount - 1 Step 3
                    dg.Rows(0).Cells(j).Value = True
                Next
            End If
        End If
    End Sub

    Private Sub asDisableSorting()
        Dim ij As Integer
        For ij = 0 To dg.Columns.Count - 1
            dg.Columns.Item(ij).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    Private Sub ExportToExcel()
        Dim oExcel As Object
        Dim oBook As Object
        Dim oSheet As Object
        Dim blink As Object
        Dim i, j As Integer
        ' Excel is late bound through CreateObject, so no Office interop reference is compiled in.
        ' Excel must be installed where this runs.
        oExcel = CreateObject("Excel.Application")
        oBook = oExcel.Workbooks.Add
        oSheet = oBook.Worksheets(1)
        oExcel.Visible = True
        blink = oSheet.Range(oSheet.Cells(3, 1), oSheet.Cells(dg.Rows.Count + 3, dg.Columns.Count))
        For j = 0 To dg.Columns.Count - 1
            oSheet.Cells(3, j + 1).value = dg.Columns(j).HeaderText
        Next
        Dim rCnt As Integer = 3
        For jk = 0 To dg.RowCount - 1
            For cl = 0 To dg.Columns.Count - 1
                oSheet.Cells(rCnt, cl + 1).value = dg.Rows(jk).Cells(cl).Value
            Next
            rCnt = rCnt + 1
        Next
        blink.Select()
        blink.AutoFit()
        oBook.close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call ExportToExcel()
    End Sub
    Private Sub asRefreshVehicleFactories()
        Try
            Dim CMd As String = ""
            Dim DA As New OleDb.OleDbDataAdapter
            If asCon.State = ConnectionState.Closed Then
                asCon.ConnectionString = asConStr
                asCon.Open()
            End If
            ' Each table is cleared first because Fill adds to rows already present.
            dtF.Clear()
            CMd = "Select * from factoryMaster"
            DA = New OleDb.OleDbDataAdapter(CMd, asCon)
            DA.Fill(dtF)
            DA.Dispose()

            dtFV.Clear()
            CMd = "Select * from factoryvehicledetail "
            DA = New OleDb.OleDbDataAdapter(CMd, asCon)
            DA.Fill(dtFV)
            DA.Dispose()

            dtFP.Clear()
            CMd = "Select * from FactoryProductDetails"
            DA = New OleDb.OleDbDataAdapter(CMd, asCon)
            DA.Fill(dtFP)
            DA.Dispose()

            dtV.Clear()
            CMd = "Select * from vehiclemaster"
            DA = New OleDb.OleDbDataAdapter(CMd, asCon)
            DA.Fill(dtV)
            DA.Dispose()
            ''set Vehicle with Party
            dtVParty.Clear()
            CMd = "Select * from VehiclePartyDetails"
            DA = New OleDb.OleDbDataAdapter(CMd, asCon)
            DA.Fill(dtVParty)
            DA.Dispose()
            ' The connection is closed on both the success and the error path, so later callers
            ' find it closed and open it themselves.
            If asCon.State = ConnectionState.Open Then
                asCon.Close()
            End If

        Catch myex As Exception
            MsgBox("Error While Refreshing Vehicle and Factory is as following: " & vbNewLine & myex.Message.ToString)
            If asCon.State = ConnectionState.Open Then
                asCon.Close()
            End If

        End Try
    End Sub
    Private Sub llRefresh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRefresh.LinkClicked
        On Error Resume Next
        Dim myMsg As String = ""
        myMsg = "Do you want to Refresh Vehicle and Factory?"
        If MsgBox(myMsg, vbQuestion + vbYesNo, "Refresh") <> vbYes Then Exit Sub
        Call asRefreshVehicleFactories()
        MsgBox("Vehicle and Factory has been refreshed.", MsgBoxStyle.OkOnly, "Refresh")

    End Sub
    ''......cbMode checkedchanged

    Private Sub cbMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMode.CheckedChanged
    End Sub
    ''' <summary>
    ''' Click rather than CheckedChanged, so only a user click shows or hides the refresh button.
    ''' </summary>
    Private Sub cbMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMode.Click
        If cbMode.Checked = True Then
            btnrefresh.Visible = True
        Else
            btnrefresh.Visible = False
        End If
    End Sub
    Private Sub btnrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnrefresh.Click
        Call JK_RefreshSaveOrdeManipulation()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is not stopped here, so it keeps ticking and hides the panel again on each
        ' tick while running.
        If Panel9.Visible = True Then
            Panel9.Visible = False
        End If
    End Sub
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        ' Closing the panel by hand also stops the timer and clears the message text.
        Timer1.Stop()
        lblMsgDetails.Text = ""
        Panel9.Visible = False
    End Sub
    Private Sub cbShowProductInformation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShowProductInformation.CheckedChanged
        If Not cbShowProductInformation.Checked Then
            Panel9.Visible = False
        End If
    End Sub
    Private Sub pmsSeldetec_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Panel9.Visible Then
            Dim myloc As New Point

            myloc.X = dg.RowHeadersWidth + 3
            ' Keeps the panel 20 pixels above the bottom of its parent and inset by the grid's row
            ' header width on both sides.
            myloc.Y = Panel9.Parent.Height - (Panel9.Height + 20)
            Panel9.Location = myloc
            Panel9.Width = Panel9.Parent.Width - (dg.RowHeadersWidth * 2)

        End If
    End Sub
    Private Sub cbCheckFactoryVahicle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCheckFactoryVahicle.CheckedChanged

    End Sub
    ''' <summary>
    ''' tp = 0 saves the checkbox to PARAMETER2. Any other value loads it. The stored value is
    ''' inverted: checked is 0, unchecked is 1.
    ''' </summary>
    Private Sub asCheckFactoryChecking(Optional ByVal tp As Integer = 0)
        Dim i As Integer = 0
        Dim con As New OleDb.OleDbConnection
        Dim cmd As String = ""
        Dim lCmd As New OleDb.OleDbCommand
        con.ConnectionString = asConStr

        con.Open()
        If tp = 0 Then
            '' save
            If cbCheckFactoryVahicle.Checked Then
                i = 0
            Else
                i = 1
            End If

            ' Deleting before inserting keeps a single COMFEDINCLUDEFACTORY row, whatever its
            ' stored case.
            cmd = "delete from parameter2 where ucase(fieldname1)='COMFEDINCLUDEFACTORY'"
            lCmd = New OleDb.OleDbCommand(cmd, con)
            lCmd.ExecuteNonQuery()
            cmd = "INSERT INTO PARAMETER2(FIELDNAME1,FIELDVALUE1)VALUES('COMFEDINCLUDEFACTORY'," & i & ")"
            lCmd.Dispose()
            lCmd = New OleDb.OleDbCommand
            lCmd = New OleDb.OleDbCommand(cmd, con)
            lCmd.ExecuteNonQuery()
            lCmd.Dispose()
        Else        ' refresh
            Dim lda1 As New OleDb.OleDbDataAdapter
            Dim dt1 As New DataTable
            cmd = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='COMFEDINCLUDEFACTORY'"

            lda1 = New OleDb.OleDbDataAdapter(cmd, con)
            lda1.Fill(dt1)
            If dt1.Rows.Count > 0 Then
                If dt1.Rows(0)("FIELDVALUE1") = 0 Then
                    cbCheckFactoryVahicle.Checked = True
                Else
                    cbCheckFactoryVahicle.Checked = False
                End If
            Else
                ' With no stored row, the setting defaults to checked.
                cbCheckFactoryVahicle.Checked = True
            End If

        End If
        ' Whatever tp is, cbOrdType ends checked, disabled and visible. The unchecked and hidden
        ' state set here is replaced a few lines below.
        cbOrdType.Checked = False
        cbOrdType.Visible = False

        cbMode.Visible = True
        Me.cbOrdType.Checked = True
        Me.cbOrdType.Enabled = False
        Me.cbOrdType.Visible = True

        con.Close()

    End Sub
    Private Sub cbCheckFactoryVahicle_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCheckFactoryVahicle.CheckStateChanged

    End Sub

    ''' <summary>
    ''' Click fires only for user clicks, so setting Checked during a load does not save the setting
    ''' again.
    ''' </summary>
    Private Sub cbCheckFactoryVahicle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCheckFactoryVahicle.Click
        Me.asCheckFactoryChecking()
    End Sub
    Public Sub HideFact()
        Dim cCPos As Integer = 3
        ' Starts at the first three-column group. The match is case-sensitive, unlike the
        ' upper-cased test used when saving.
        For i As Integer = cCPos To dg.ColumnCount - 1
            If dg.Columns(i).HeaderText = "FACTORY" Or dg.Columns(i).HeaderText = "VEHICLE" Then
                dg.Columns(i).Visible = False
            End If
        Next
    End Sub
    Private Sub dg_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dg.DataError
        ' Handling the event with Cancel set stops the grid from showing its default error dialog
        ' for values it cannot format or parse.
        e.Cancel = True
    End Sub

    Private Sub dg_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dg.KeyPress
    End Sub
End Class
