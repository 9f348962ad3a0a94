''' <summary>
''' Range dialog with four linked tick grids. Every handler runs under On Error Resume Next, so a
''' failing step is skipped and the following steps still run.
''' </summary>
Public Class SK_FrmCusparty

    ''' <summary>
    ''' Lets the resolution resize in Shown run only once for this form instance.
    ''' </summary>
    Dim AllowResize As Boolean = True

    ''' <summary>
    ''' Check1 and Text1 pass their keys to the shared SK_ModGlobal handlers.
    ''' </summary>
    Private Sub Check1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Check1.KeyDown
        On Error Resume Next

        SK_ModGlobal.Keyb(e)
    End Sub

    Private Sub Check1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Check1.KeyPress
        On Error Resume Next

        SK_ModGlobal.KeyF(e)
    End Sub

    ''' <summary>
    ''' Hides rather than closes, so the form and its grids stay alive after the dialog ends.
    ''' cbCheckReject is left unchecked here, which is what separates accept from reject.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        On Error Resume Next

        HideModal(Me)
    End Sub

    ''' <summary>
    ''' The hidden cbCheckReject serves as the reject flag. It is set before Close so it already
    ''' reads true by the time the close is seen.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Me.cbCheckReject.Checked = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a click in column 0 ticks anything. A data row sends code 32 and the header row sends
    ''' code 114, the same codes KeyDown passes, so mouse and keyboard share one selection path.
    ''' </summary>
    Private Sub MSHFlexGrid1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.ClickEvent
        On Error Resume Next
        If MSHFlexGrid1.MouseCol = 0 Then
            If MSHFlexGrid1.MouseRow > 0 Then
                SK_CuspartyMultiSelection(Me, 32, MSHFlexGrid1, 0)
            Else
                SK_CuspartyMultiSelection(Me, 114, MSHFlexGrid1, 0)
            End If
            ' Grid 2 is refiltered only when LblGrid2 has both a Text and a Tag that are not
            ' blank. Whitespace alone counts as blank, and in that case the ticks stay local to
            ' grid 1.
            If LTrim(RTrim(Me.LblGrid2.Text)) <> "" And LTrim(RTrim(Me.LblGrid2.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid1, MSHFlexGrid2, LblGrid2, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The current cell is painted Lime on entry. LeaveCell and LostFocus restore the grid's
    ''' BackColor, so only one cell is highlighted at a time.
    ''' </summary>
    Private Sub MSHFlexGrid1_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.EnterCell
        On Error Resume Next
        MSHFlexGrid1.CellBackColor = System.Drawing.Color.Lime
    End Sub

    ''' <summary>
    ''' Label5 holds the search text and is shared by all four grids. Clearing it on focus means
    ''' every grid starts a fresh search.
    ''' </summary>
    Private Sub MSHFlexGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.GotFocus
        On Error Resume Next
        MSHFlexGrid1.CellBackColor = System.Drawing.Color.Lime
        Me.Label5.Text = ""
    End Sub
    Private Sub MSHFlexGrid1_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
        On Error Resume Next
        ' Escape moves focus on with a Tab but still reaches SK_CuspartyMultiSelection below,
        ' along with the shift state.
        If e.keyCode = 27 Then
            SendKeys.Send("{TAB}")
        End If
        SK_CuspartyMultiSelection(Me, e.keyCode, MSHFlexGrid1, e.shift)
        ' Only codes 32 and 114 change ticks in a way that refilters the next grid, so other keys
        ' skip the reset.
        If e.keyCode = 32 Or e.keyCode = 114 Then
            If LTrim(RTrim(Me.LblGrid2.Text)) <> "" And LTrim(RTrim(Me.LblGrid2.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid1, MSHFlexGrid2, LblGrid2, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent
        On Error Resume Next

        On Error Resume Next
        ' Builds the upper-case search text in Label5 one key at a time, then narrows the grid
        ' with SK_ResetCuspartygridtext.
        Select Case e.keyAscii
            Case 13
                SendKeys.Send("{TAB}")
            ' Escape leaves the search text and the grid untouched.
            Case 27
                Exit Sub
            ' A space is appended but the grid is not refiltered. The space only takes effect with
            ' the next character. A lone leading space is blanked by the check below.
            Case 32
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
            ' Backspace trims before cutting, so trailing spaces are lost as well. For example,
            ' "AB " has length 2 after Trim, and Mid keeps 1 character, giving "A". On empty text
            ' nothing changes, but the grid is still refiltered.
            Case 8 'Backspace
                Dim x As Object
                x = Len(Trim(Me.Label5.Text))
                If (x) > 0 Then
                    Dim y As Object
                    y = x - 1
                    Me.Label5.Text = Mid(Trim(Me.Label5.Text), 1, y)
                    Me.Label5.Text = UCase(Me.Label5.Text)
                    If LTrim(RTrim(Me.Label5.Text)) = "" Then
                        Me.Label5.Text = ""
                    End If
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid1, Me.Label5.Text)
            Case Else
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid1, Me.Label5.Text)
        End Select
    End Sub

    Private Sub MSHFlexGrid1_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.LeaveCell
        On Error Resume Next
        MSHFlexGrid1.CellBackColor = MSHFlexGrid1.BackColor
    End Sub


    Private Sub MSHFlexGrid1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.LostFocus
        On Error Resume Next
        MSHFlexGrid1.CellBackColor = MSHFlexGrid1.BackColor
    End Sub

    ''' <summary>
    ''' Same as grid 1, except that ticks here refilter grid 3 through LblGrid3.
    ''' </summary>
    Private Sub MshFlexgrid2_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.ClickEvent
        On Error Resume Next
        If MSHFlexGrid2.MouseCol = 0 Then
            If MSHFlexGrid2.MouseRow > 0 Then
                SK_CuspartyMultiSelection(Me, 32, MSHFlexGrid2, 0)
            Else
                SK_CuspartyMultiSelection(Me, 114, MSHFlexGrid2, 0)
            End If
            If LTrim(RTrim(Me.LblGrid3.Text)) <> "" And LTrim(RTrim(Me.LblGrid3.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid2, MSHFlexGrid3, LblGrid3, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    Private Sub MshFlexgrid2_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.EnterCell
        On Error Resume Next
        MSHFlexGrid2.CellBackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MshFlexgrid2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.GotFocus
        On Error Resume Next
        MSHFlexGrid2.CellBackColor = System.Drawing.Color.Lime
        Me.Label5.Text = ""
    End Sub
    ''' <summary>
    ''' Escape tabs away and is still passed to the selection. Codes 32 and 114 refilter grid 3.
    ''' </summary>
    Private Sub MshFlexgrid2_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid2.KeyDownEvent
        On Error Resume Next
        If e.keyCode = 27 Then
            SendKeys.Send("{TAB}")
        End If
        SK_CuspartyMultiSelection(Me, e.keyCode, MSHFlexGrid2, e.shift)
        If e.keyCode = 32 Or e.keyCode = 114 Then
            If LTrim(RTrim(Me.LblGrid3.Text)) <> "" And LTrim(RTrim(Me.LblGrid3.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid2, MSHFlexGrid3, LblGrid3, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search handling as grid 1, applied to grid 2 with the shared Label5 text.
    ''' </summary>
    Private Sub MshFlexgrid2_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid2.KeyPressEvent
        On Error Resume Next

        On Error Resume Next
        Select Case e.keyAscii
            Case 13
                SendKeys.Send("{TAB}")
            Case 27
                Exit Sub
            Case 32
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
            Case 8 'Backspace
                Dim x As Object
                x = Len(Trim(Me.Label5.Text))
                If (x) > 0 Then
                    Dim y As Object
                    y = x - 1
                    Me.Label5.Text = Mid(Trim(Me.Label5.Text), 1, y)
                    Me.Label5.Text = UCase(Me.Label5.Text)
                    If LTrim(RTrim(Me.Label5.Text)) = "" Then
                        Me.Label5.Text = ""
                    End If
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid2, Me.Label5.Text)
            Case Else
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid2, Me.Label5.Text)
        End Select
    End Sub

    Private Sub MshFlexgrid2_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.LeaveCell
        On Error Resume Next
        MSHFlexGrid2.CellBackColor = MSHFlexGrid2.BackColor
    End Sub


    Private Sub MshFlexgrid2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.LostFocus
        On Error Resume Next
        MSHFlexGrid2.CellBackColor = MSHFlexGrid2.BackColor
    End Sub

    ''' <summary>
    ''' Same as grid 1, except that ticks here refilter grid 4 through LblGrid4.
    ''' </summary>
    Private Sub MshFlexgrid3_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.ClickEvent
        On Error Resume Next
        If MSHFlexGrid3.MouseCol = 0 Then
            If MSHFlexGrid3.MouseRow > 0 Then
                SK_CuspartyMultiSelection(Me, 32, MSHFlexGrid3, 0)
            Else
                SK_CuspartyMultiSelection(Me, 114, MSHFlexGrid3, 0)
            End If
            If LTrim(RTrim(Me.LblGrid4.Text)) <> "" And LTrim(RTrim(Me.LblGrid4.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid3, MSHFlexGrid4, LblGrid4, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    Private Sub MshFlexgrid3_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.EnterCell
        On Error Resume Next
        MSHFlexGrid3.CellBackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MshFlexgrid3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.GotFocus
        On Error Resume Next
        MSHFlexGrid3.CellBackColor = System.Drawing.Color.Lime
        Me.Label5.Text = ""
    End Sub
    ''' <summary>
    ''' Codes 32 and 114 refilter grid 4 when LblGrid4 has a Text and a Tag.
    ''' </summary>
    Private Sub MshFlexgrid3_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid3.KeyDownEvent
        On Error Resume Next
        If e.keyCode = 27 Then
            SendKeys.Send("{TAB}")
        End If
        SK_CuspartyMultiSelection(Me, e.keyCode, MSHFlexGrid3, e.shift)
        If e.keyCode = 32 Or e.keyCode = 114 Then
            If LTrim(RTrim(Me.LblGrid4.Text)) <> "" And LTrim(RTrim(Me.LblGrid4.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid3, MSHFlexGrid4, LblGrid4, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search handling as grid 1, applied to grid 3.
    ''' </summary>
    Private Sub MshFlexgrid3_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid3.KeyPressEvent
        On Error Resume Next

        On Error Resume Next
        Select Case e.keyAscii
            Case 13
                SendKeys.Send("{TAB}")
            Case 27
                Exit Sub
            Case 32
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
            Case 8 'Backspace
                Dim x As Object
                x = Len(Trim(Me.Label5.Text))
                If (x) > 0 Then
                    Dim y As Object
                    y = x - 1
                    Me.Label5.Text = Mid(Trim(Me.Label5.Text), 1, y)
                    Me.Label5.Text = UCase(Me.Label5.Text)
                    If LTrim(RTrim(Me.Label5.Text)) = "" Then
                        Me.Label5.Text = ""
                    End If
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid3, Me.Label5.Text)
            Case Else
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid3, Me.Label5.Text)
        End Select
    End Sub

    Private Sub MshFlexgrid3_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.LeaveCell
        On Error Resume Next
        MSHFlexGrid3.CellBackColor = MSHFlexGrid3.BackColor
    End Sub


    Private Sub MshFlexgrid3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.LostFocus
        On Error Resume Next
        MSHFlexGrid3.CellBackColor = MSHFlexGrid3.BackColor
    End Sub

    ''' <summary>
    ''' A click tick in grid 4 refilters grid 2, gated by LblGrid2, so the chain wraps back to the
    ''' second grid.
    ''' </summary>
    Private Sub MshFlexgrid4_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.ClickEvent
        On Error Resume Next
        If MSHFlexGrid4.MouseCol = 0 Then
            If MSHFlexGrid4.MouseRow > 0 Then
                SK_CuspartyMultiSelection(Me, 32, MSHFlexGrid4, 0)
            Else
                SK_CuspartyMultiSelection(Me, 114, MSHFlexGrid4, 0)
            End If
            If LTrim(RTrim(Me.LblGrid2.Text)) <> "" And LTrim(RTrim(Me.LblGrid2.Tag)) <> "" Then
                SK_ResetGridFerSelection(MSHFlexGrid4, MSHFlexGrid2, LblGrid2, _
                    lblCon1.Text, lblCon2.Text, lblCon3.Text, lblCon4.Text)
            End If
        End If
    End Sub

    Private Sub MshFlexgrid4_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.EnterCell
        On Error Resume Next
        MSHFlexGrid4.CellBackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MshFlexgrid4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.GotFocus
        On Error Resume Next
        MSHFlexGrid4.CellBackColor = System.Drawing.Color.Lime
        Me.Label5.Text = ""
    End Sub
    ''' <summary>
    ''' Unlike the other grids, no key here ever calls SK_ResetGridFerSelection. Only a click in
    ''' column 0 refilters grid 2.
    ''' </summary>
    Private Sub MshFlexgrid4_KeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid4.KeyDownEvent
        On Error Resume Next
        If e.keyCode = 27 Then
            SendKeys.Send("{TAB}")
        End If
        SK_CuspartyMultiSelection(Me, e.keyCode, MSHFlexGrid4, e.shift)
    End Sub

    ''' <summary>
    ''' Same search handling as grid 1, applied to grid 4.
    ''' </summary>
    Private Sub MshFlexgrid4_KeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid4.KeyPressEvent
        On Error Resume Next
        On Error Resume Next
        Select Case e.keyAscii
            Case 13
                SendKeys.Send("{TAB}")
            Case 27
                Exit Sub
            Case 32
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
            Case 8 'Backspace
                Dim x As Object
                x = Len(Trim(Me.Label5.Text))
                If (x) > 0 Then
                    Dim y As Object
                    y = x - 1
                    Me.Label5.Text = Mid(Trim(Me.Label5.Text), 1, y)
                    Me.Label5.Text = UCase(Me.Label5.Text)
                    If LTrim(RTrim(Me.Label5.Text)) = "" Then
                        Me.Label5.Text = ""
                    End If
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid4, Me.Label5.Text)
            Case Else
                Me.Label5.Text = Me.Label5.Text & Chr(e.keyAscii)
                Me.Label5.Text = UCase(Me.Label5.Text)
                If LTrim(RTrim(Me.Label5.Text)) = "" Then
                    Me.Label5.Text = ""
                End If
                SK_ResetCuspartygridtext(MSHFlexGrid4, Me.Label5.Text)
        End Select
    End Sub

    Private Sub MshFlexgrid4_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.LeaveCell
        On Error Resume Next
        MSHFlexGrid4.CellBackColor = MSHFlexGrid4.BackColor
    End Sub
    Private Sub MshFlexgrid4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.LostFocus
        On Error Resume Next
        MSHFlexGrid4.CellBackColor = MSHFlexGrid4.BackColor
    End Sub

    Private Sub Text1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.GotFocus
        On Error Resume Next
        ' Selects the whole value so that typing replaces it instead of appending.
        Text1.SelectAll()
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        SK_ModGlobal.Keyb(e)
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        On Error Resume Next
        SK_ModGlobal.KeyF(e)
    End Sub

    Private Sub MSHFlexGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.Enter

    End Sub

    Private Sub MSHFlexGrid2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid2.Enter

    End Sub

    Private Sub MSHFlexGrid3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid3.Enter

    End Sub

    Private Sub MSHFlexGrid4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid4.Enter

    End Sub

    Private Sub SK_FrmCusparty_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The resize runs in Shown rather than Load, so it acts on the form as it is first displayed.
    ''' The flag stops a repeat run.
    ''' </summary>
    Private Sub SK_FrmCusparty_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        On Error Resume Next
        If (AllowResize = True) Then
            ResizeByResolutionjk.ResizeSelectionFormjk(Me, False, 0, 0)
            AllowResize = False
        End If
    End Sub
End Class
