Imports System.Drawing.Printing
Imports System.Data.OleDb

Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents lblProductcode As System.Windows.Forms.Label
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnrefresh As System.Windows.Forms.Button
    Friend WithEvents lblMsgDetails As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cbShowProductInformation As System.Windows.Forms.CheckBox

    Public Function pmsCheckDoubleValue(ByVal sender As Object, ByVal e As KeyPressEventArgs) As Boolean
        On Error Resume Next
        Dim AllowedChars As String = "0123456789."

        ' Any key outside these eleven characters is swallowed, except Backspace.
        If Not AllowedChars.Contains(e.KeyChar) And e.KeyChar <> ControlChars.Back Then
            e.Handled = True
            Return False
        End If

        Dim DotPosition As Integer

        DotPosition = InStr(sender.Text, ".")
        ' InStr is 1-based and returns 0 when there is no dot, so any positive result means the
        ' text already has one. For example, in "12.5" it returns 3, so a second "." is rejected.
        ' The whole text is checked, not just the selected part.
        If DotPosition > 0 And e.KeyChar = "." Then
            e.Handled = True
            Return False
        End If

        Return True

    End Function
    Private Sub txtBox_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        On Error Resume Next
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ' The editor's text has to be copied into the cell before the editor is hidden, or the
            ' typed value is lost. Wheat marks the cell as edited by hand.
            dg.CurrentCell.Value = dg.EditingControl.Text
            dg.EditingControl.Visible = False
            Dim aCell As DataGridViewCell = dg.CurrentCell
            dg.CurrentCell.Style.BackColor = Color.Wheat
            dg.CurrentCell = aCell

            ' Totals are recalculated only after the new value is in the cell.
            asSumTotal()
            dg.Focus()
        End If
    End Sub
    Private Sub asSumTotal()
        On Error Resume Next
        Dim vRow As Integer
        Dim vCol As Integer
        Dim Total As Double = 0
        Dim vColTotal As Double = 0
        Dim vRowTotal As Double = 0
        Dim vHead As String

        ' Data columns come in groups of three starting at column 3: quantity, then FACTORY, then
        ' VEHICLE. Stepping by 3 visits only the quantity columns. For example, 5 in column 3, 2
        ' in column 6 and a blank in column 9 give a row total of 7.
        For vCol = 3 To dg.Columns.Count - 1 Step 3
            vHead = ""
            vHead = dg.Columns(vCol).HeaderText
            If vHead <> "FACTORY" Or vHead <> "VEHICLE" Then
                Total = Total + Val(IIf(IsDBNull(dg.CurrentRow.Cells(vCol).Value), 0, dg.CurrentRow.Cells(vCol).Value))
            End If
        Next

        vCol = 0
        vCol = dg.CurrentCell.ColumnIndex
        Dim vRow1 As Integer = 0
        If cbOrdType.Checked = True Then vRow1 = 1
        ' The last two rows are left out of the sums: the final row holds the totals, and
        ' dg_KeyDown treats the one before it as a separate row. In party-wise mode, row 0 is not
        ' an order row and is skipped too.
        For vRow = vRow1 To dg.Rows.Count - 3
            vColTotal = vColTotal + Val(IIf(IsDBNull(dg.Rows(vRow).Cells(vCol).Value), 0, dg.Rows(vRow).Cells(vCol).Value))
        Next
        ' Column 2 holds each row's quantity total. The last row holds the column totals, and its
        ' column 2 is the grand total.
        dg.CurrentRow.Cells(2).Value = Total
        dg.Rows(dg.RowCount - 1).Cells(vCol).Value = vColTotal

        For vRow = vRow1 To dg.Rows.Count - 3
            vRowTotal = vRowTotal + Val(IIf(IsDBNull(dg.Rows(vRow).Cells(2).Value), 0, dg.Rows(vRow).Cells(2).Value))
        Next
        dg.Rows(dg.RowCount - 1).Cells(2).Value = vRowTotal
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        On Error Resume Next
        lblMsg.Text = ""

        btnSave.Text = "&Save"
        ' An unchecked cbMode means fresh data unless the user agrees to load a save found for the
        ' date. Answering Yes jumps to ShowSavedData.
        If cbMode.Checked = False Then
            If jk_CheckForDate(dtPick.Value, "Webordersaved", asCon, 0) Then
                Dim Msg As String = ""
                Msg = "A Saved data found  For Date : " & Format(dtPick.Value, "dd/MM/yyyy") & "." & vbNewLine & "Do you want load Saved Data?"
                Dim vMode As MsgBoxResult
                vMode = MsgBox(Msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Web Order Manipulation")
                If vMode = MsgBoxResult.Yes Then
                    cbMode.Checked = True
                    lblMsg.Text = "Showing Saved Data."
                    If cbMode.Checked = True Then
                        If cbOrdType.Checked = False Then
                            btnrefresh.Visible = True
                        End If
                    Else
                        btnrefresh.Visible = False
                    End If
                    GoTo ShowSavedData
                Else
                    lblMsg.Text = "Saved Record Found but showing Fresh Data."
                End If
            End If
            If cbOrdType.Checked = False Then
                asPrepairForm()
            Else
                asPrepairForm_PartyWebOrderWise()
                asAddCheckBox()
            End If
            asDisableSorting()
            ' Without this exit, the fresh-data path would fall through into the saved-data block
            ' and rebuild the grid.
            Exit Sub
        End If

ShowSavedData:
        dg.Rows.Clear()
        dg.Columns.Clear()
        If cbOrdType.Checked = False Then
            JK_showSaveOrdeManipulation(False)
        Else
            JK_showSaveOrdeManipulation_partyWise(False)
            asAddCheckBox()
        End If
        asCheckOrderInStatus()
        asDisableSorting()
    End Sub

    Private Sub dg_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellLeave
        On Error Resume Next
        ' In party-wise mode, row 0 is ignored by every cell handler.
        If cbOrdType.Checked = True Then If e.RowIndex = 0 Then Exit Sub
        ' Only columns from 3 on trigger a recalculation when the cell is left.
        If e.ColumnIndex >= 3 Then asSumTotal()
        Dim fntReg As New Font("Calibri", 8.25, FontStyle.Regular)
        ' This undoes the bold 9.25 font that dg_CellEnter applies to the current row.
        dg.CurrentRow.DefaultCellStyle.Font = fntReg
    End Sub

    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        On Error Resume Next
        If cbOrdType.Checked = True Then If e.RowIndex = 0 Then Exit Sub
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = 0 Then
                lblProductName.Text = dg.CurrentCell.Value
                lblProductcode.Text = dg.CurrentRow.Cells(1).Value
                lblQty.Text = dg.CurrentRow.Cells(2).Value
                Dim i As Integer = 0
                Dim index As Integer
                Dim col As Integer
                DG1.Rows.Clear()
                ' Each three-column group becomes one DG1 row holding the group header and its
                ' quantity, factory and vehicle cells. DBNull is shown as blank.
                For col = 3 To dg.Columns.Count - 1 Step 3
                    If i = 0 Then i = 1
                    DG1.Rows.Add()
                    index = DG1.Rows.Count - 1
                    DG1.Rows(index).Cells(0).Value = dg.Columns(col).HeaderText
                    DG1.Rows(index).Cells(1).Value = IIf(IsDBNull(dg.CurrentRow.Cells(col).Value), "", dg.CurrentRow.Cells(col).Value)
                    DG1.Rows(index).Cells(2).Value = IIf(IsDBNull(dg.CurrentRow.Cells(col + 1).Value), "", dg.CurrentRow.Cells(col + 1).Value)
                    DG1.Rows(index).Cells(3).Value = IIf(IsDBNull(dg.CurrentRow.Cells(col + 2).Value), "", dg.CurrentRow.Cells(col + 2).Value)
                Next
                ' The panel is shown only when at least one group exists.
                If i = 1 Then
                    pnlDetails.Left = 50
                    pnlDetails.Top = 90
                    pnlDetails.Visible = True
                End If
            End If
        End If
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        On Error Resume Next
        pnlDetails.Visible = False
    End Sub

    Private Sub btnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        On Error Resume Next
        ' The shared connection is closed before the form is closed.
        If asCon.State = ConnectionState.Open Then asCon.Close()
        Me.Close()
    End Sub

    Private Sub dg_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellEnter
        On Error Resume Next
        If cbOrdType.Checked = True Then If e.RowIndex = 0 Then Exit Sub
        Dim fntReg As New Font("Calibri", 9.25, FontStyle.Bold)
        dg.CurrentRow.DefaultCellStyle.Font = fntReg

        If cbShowProductInformation.Checked = True Then
            asLoadRateInfor()
        End If

    End Sub


    Private Sub asLoadRateInfor()
        If dg.CurrentCell.ColumnIndex >= 2 Then
            Dim i As Integer
            ' This maps the current cell back to its group's quantity column: VEHICLE sits two
            ' columns to the right of it, and FACTORY one.
            If dg.Columns(dg.CurrentCell.ColumnIndex).HeaderText = "VEHICLE" Then
                i = dg.CurrentCell.ColumnIndex - 2
            ElseIf dg.Columns(dg.CurrentCell.ColumnIndex).HeaderText = "FACTORY" Then
                i = dg.CurrentCell.ColumnIndex - 1
            Else
                i = dg.CurrentCell.ColumnIndex
            End If

            Dim vOrderNo As String
            Dim vFacCode, vParty As Long
            vFacCode = 0
            vParty = 0
            ' The quantity column's Name holds the factory code, and Cells(1) holds the party
            ' code. Val turns non-numeric text into 0.
            vFacCode = Val(dg.Columns(i).Name)
            vParty = Val(dg.CurrentRow.Cells(1).Value)
            vOrderNo = ""
            vOrderNo = asGetOderNoAccordingToParty(vFacCode, vParty, dtWBOrderDetail)
            If vOrderNo <> "" Then
                lblMsgDetails.Text = "Web Order No: " & vOrderNo
                Dim p As New System.Drawing.Point
                p.X = dg.RowHeadersWidth + 3
                p.Y = Panel9.Parent.Height - (Panel9.Height + 20)
                Panel9.Location = p
                Panel9.Width = Panel9.Parent.Width - (dg.RowHeadersWidth * 2)
                Panel9.Visible = True
                Timer1.Stop()
                ' The order-number panel stays up for 15 seconds, and the countdown restarts on
                ' every new cell.
                Timer1.Interval = 15000
                Timer1.Start()
            Else
                lblMsgDetails.Text = ""
                Timer1.Stop()
                lblMsgDetails.Text = ""
                Panel9.Visible = False
            End If
        Else
            lblMsgDetails.Text = ""
            Timer1.Stop()
            lblMsgDetails.Text = ""
            Panel9.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This fills cell c with the product's factory and cell c + 1 with its vehicle. Each cell's
    ''' Value gets the display name and its Tag gets the code. Only the first matching row of each
    ''' table is used.
    ''' </summary>
    Private Sub asGetFacotryAccordingToProduct(ByVal ProductCode As Long, ByVal PartyCode As Long, ByVal c As Integer, ByVal r As Integer)
        On Error Resume Next
        Dim dv As New DataView
        Dim vPSC As Long
        Dim vVehSno As Long = 0
        vPSC = 0
        Dim vVehicleName As String = ""
        Dim vFactoryName As String
        vFactoryName = ""

        dv.RowFilter = ""
        ' dv points at the table's own DefaultView, so the last RowFilter set here is still in
        ' place on that table after return.
        dv = dtFP.DefaultView
        dv.RowFilter = "pno1=" & ProductCode.ToString
        If dv.Count > 0 Then
            vPSC = dv.Item(0)("SNO")
        End If
        If vPSC > 0 Then
            dv.RowFilter = ""
            dv = New DataView
            dv = dtF.DefaultView
            dv.RowFilter = "sno=" & vPSC
            If dv.Count > 0 Then
                vFactoryName = dv.Item(0)("sname")
                dg.Rows(r).Cells(c).Value = vFactoryName
                dg.Rows(r).Cells(c).Tag = vPSC
            End If
        End If

        If vPSC > 0 Then
            dv.RowFilter = ""
            dv = New DataView
            dv = dtFV.DefaultView
            dv.RowFilter = "sno=" & vPSC
            If dv.Count > 0 Then
                vVehSno = dv.Item(0)("Vehicleno")
                vVehicleName = dv.Item(0)("Vehiclename")
                dg.Rows(r).Cells(c + 1).Value = vVehicleName
                dg.Rows(r).Cells(c + 1).Tag = vVehSno
            End If
        End If
        ' If the factory has no vehicle, the party's own vehicle from dtVParty and dtV is used
        ' instead.
        If vVehSno = 0 Then
            dv.RowFilter = ""
            dv = New DataView
            dv = dtVParty.DefaultView
            dv.RowFilter = "pcode=" & PartyCode.ToString
            If dv.Count > 0 Then
                vVehSno = dv.Item(0)("sno")
                If vVehSno > 0 Then
                    dv.RowFilter = ""
                    dv = New DataView
                    dv = dtV.DefaultView
                    dv.RowFilter = "sno=" & vVehSno
                    If dv.Count > 0 Then
                        dg.Rows(r).Cells(c + 1).Value = dv.Item(0)("vehiclename")
                        dg.Rows(r).Cells(c + 1).Tag = dv.Item(0)("sno")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub dg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        On Error Resume Next
        If cbOrdType.Checked = True Then If dg.CurrentCell.RowIndex = 0 Then Exit Sub
        If e.KeyCode = Keys.Apps Then
            Dim vCol As Integer = dg.CurrentCell.ColumnIndex
            Dim vRow As Integer = dg.CurrentCell.RowIndex
            ' The Apps key opens the factory or vehicle list only on the row just above the totals
            ' row, and only past column 2.
            If vCol > 2 And vRow = dg.Rows.Count - 2 Then
                dg.ClearSelection()
                dg.CurrentCell = dg(vCol, vRow)
                dg(vCol, vRow).Selected = True
                If dg.Columns(vCol).HeaderText = "VEHICLE" Then
                    asGetVehicleList()
                    cmsVehicle.Show(dg, New Point(MouseX, MouseY))
                ElseIf dg.Columns(vCol).HeaderText = "FACTORY" Then
                    asGetFatoryList()
                    cmsFactory.Show(dg, New Point(MouseX, MouseY))
                End If
            End If
        End If
    End Sub

End Class
