Option Strict Off
Option Explicit On
''' <summary>
''' Dialog with up to four tick lists. Each grid's AccessibleDescription works as a mode flag: Val
''' of it is 1 for single choice, where ticking a row clears the others. Any other text, including
''' empty, gives 0, which allows the F3 bulk actions instead.
''' </summary>
Public Class JK_FrmCusparty
    ''' <summary>
    ''' Set to False after the first Shown so the resize is not applied again.
    ''' </summary>
    Dim AllowResize As Boolean = True
    ''' <summary>
    ''' JK_Close is True only after Close is pressed; Accept sets it back to False.
    ''' </summary>
    Public JK_Close As Boolean = False
    Private Sub Check1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Check1.KeyDown
        On Error Resume Next
        ' The keys are passed to the shared module handlers. Errors there are skipped because of
        ' On Error Resume Next.
        JK_ModCusparty.Keyb(e)
    End Sub

    Private Sub Check1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Check1.KeyPress
        On Error Resume Next
        JK_ModCusparty.KeyF(e)
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        ' Accept hides the form instead of closing it, so the form and the ticks in its grids are
        ' still there to be read afterwards.
        JK_Close = False
        HideModal(Me)
    End Sub

    Private Sub Command2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        ' Close sets JK_Close to True before closing, so it already holds the final value when the
        ' form closes.
        JK_Close = True
        Me.Close()
    End Sub

    Private Sub Text1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.GotFocus
        On Error Resume Next
        ' Selecting all on focus makes the next typed text replace the old entry.
        Text1.SelectAll()
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        JK_ModCusparty.Keyb(e)
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        On Error Resume Next
        JK_ModCusparty.KeyF(e)
    End Sub

    Private Sub Command1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        On Error Resume Next
        ' Escape on either button returns focus to the first grid, as the button tooltips say.
        If e.KeyCode = Keys.Escape Then
            DataGridView1.Focus()
        End If
    End Sub

    Private Sub Command2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Escape Then
            DataGridView1.Focus()
        End If
    End Sub
    Private Sub SK_FrmCusparty_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick


    End Sub

    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        On Error Resume Next
    End Sub

    Private Sub DataGridView4_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView4.CellContentClick


    End Sub

    Private Sub DataGridView4_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView4.CellEnter
        On Error Resume Next
    End Sub
    Private Sub DataGridView1_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
        On Error Resume Next

    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Handling DataError keeps the grid from showing its default error dialog for a bad cell
        ' value. ThrowException False stops the exception from being raised again.
        e.ThrowException = False
    End Sub

    Private Sub DataGridView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.GotFocus
        On Error Resume Next
        ' Clearing here keeps a search typed in another grid from carrying over into this one.
        Me.Label5Label5.Text = ""
        ' Only the focused grid shows a coloured current cell; LostFocus resets it to white on
        ' black.
        Me.DataGridView1.DefaultCellStyle.SelectionBackColor = Color.Lime
        Me.DataGridView1.DefaultCellStyle.SelectionForeColor = Color.Yellow
        ' Label3 holds the focused grid's row count and is blanked on LostFocus. It is hidden in
        ' the designer.
        Me.Label3.Text = Me.DataGridView1.Rows.Count
    End Sub
    Private Sub DataGridView2_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView2.CellEnter
        On Error Resume Next
    End Sub
    Private Sub DataGridView2_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView2.CellLeave

    End Sub
    Private Sub DataGridView2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.GotFocus
        On Error Resume Next
        Me.Label5Label5.Text = ""
        Me.DataGridView2.DefaultCellStyle.SelectionBackColor = Color.Lime
        Me.DataGridView2.DefaultCellStyle.SelectionForeColor = Color.Yellow
        Me.Label3.Text = Me.DataGridView2.Rows.Count
    End Sub
    Private Sub DataGridView4_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView4.CellLeave

    End Sub

    Private Sub DataGridView4_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView4.DataError
        e.ThrowException = False
    End Sub

    Private Sub DataGridView4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView4.GotFocus
        Me.Label5Label5.Text = ""
        Me.DataGridView4.DefaultCellStyle.SelectionBackColor = Color.Lime
        Me.DataGridView4.DefaultCellStyle.SelectionForeColor = Color.Yellow
        Me.Label3.Text = Me.DataGridView4.Rows.Count
    End Sub
    Private Sub DataGridView3_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView3.CellEnter

    End Sub
    Private Sub DataGridView3_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView3.CellLeave
    End Sub
    Private Sub DataGridView3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView3.GotFocus
        Me.Label5Label5.Text = ""
        Me.DataGridView3.DefaultCellStyle.SelectionBackColor = Color.Lime
        Me.DataGridView3.DefaultCellStyle.SelectionForeColor = Color.Yellow
        Me.Label3.Text = Me.DataGridView3.Rows.Count
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        On Error Resume Next
        Dim K As Integer = 0
        ' Val of a blank or non-numeric description is 0, so a grid with no description set
        ' behaves as multi-choice and F3 works on it.
        K = Val(DataGridView1.AccessibleDescription)
        ' Escape passes focus to the next visible grid in the order 1, 2, 3, 4, then to Accept.
        ' Grids 3 and 4 start hidden in the designer, so hidden ones are skipped.
        If e.KeyCode = Keys.Escape Then
            If DataGridView2.Visible = True Then
                DataGridView2.Focus()
            ElseIf DataGridView3.Visible = True Then
                DataGridView3.Focus()
            ElseIf DataGridView4.Visible = True Then
                DataGridView4.Focus()
            Else
                Command1.Focus()
            End If
        End If
        ' In single mode Space first clears every box in this grid and then toggles the current
        ' row. Because the clear runs first, the toggle always ends at True, so Space can move the
        ' tick but not remove it. Ctrl+Space is left out of the clear, so it leaves the boxes
        ' alone.
        If e.KeyCode = Keys.Space And K = 1 And Not e.Control Then

            For Each xRow As DataGridViewRow In DataGridView1.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If TypeOf xcell Is DataGridViewCheckBoxCell Then
                        xcell.Value = False
                    End If
                Next
            Next
        End If
        ' Ctrl+Space only adds a blank to the search text and ticks nothing. A text made only of
        ' blanks is reset to "", so it never starts with spaces.
        If e.Control And e.KeyCode = Keys.Space Then
            Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(e.KeyCode)
            Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
            If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                Me.Label5Label5.Text = ""
            End If
        Else
            ' An unset (Nothing) cell compares equal to False here, so the first press on a fresh
            ' row ticks it. Every check box cell in the row is flipped, not only column 0.
            If e.KeyCode = Keys.Space Then
                For Each xcell As DataGridViewCell In sender.CurrentRow.cells
                    If TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xcell.Value = False Then
                            xcell.Value = True
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            End If
            ' F3 ticks all rows, Ctrl+F3 clears all, Shift+F3 inverts each row; only in multi mode
            ' (K = 0). Ctrl+Shift+F3 matches none of these branches and changes no box.
            If e.KeyCode = Keys.F3 And Not e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView1.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = True
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView1.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And Not e.Control And e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView1.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            If xcell.Value = True Then
                                xcell.Value = False
                            Else
                                xcell.Value = True
                            End If
                        End If
                    Next
                Next
            End If
            ' After any F3 the current cell is moved off column 0 to column 1 of the same row.
            ' With no rows CurrentCell is Nothing; the error is skipped and the grid still gets
            ' focus.
            If e.KeyCode = Keys.F3 Then
                If DataGridView1.CurrentCell.ColumnIndex = 0 Then
                    DataGridView1.CurrentCell = DataGridView1(1, DataGridView1.CurrentCell.RowIndex)
                End If
                DataGridView1.Focus()
            End If
        End If
    End Sub
    Private Sub DataGridView2_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick


    End Sub
    Private Sub DataGridView2_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView2.DataError
        e.ThrowException = False
    End Sub
    Private Sub DataGridView3_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Not joined to the grid's CellContentClick: DataGridView3_MouseClick ticks the row for
        ' the same click, as in the other grids, and this would untick it again. In single mode
        ' it looks only at the first check box cell of each row, because of the Exit For.
        Dim K As Integer = 0
        K = Val(DataGridView3.AccessibleDescription)
        ' Clears the first box of every row, the current one included, so the toggle below always
        ' ends at True.
        If K = 1 Then
            For Each xRow As DataGridViewRow In DataGridView3.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If sender.CurrentCell.Columnindex = 0 Then
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                            Exit For
                        End If
                    End If
                Next
            Next
        End If
        If K = 1 Then
            For Each xcell As DataGridViewCell In sender.CurrentRow.cells
                If TypeOf xcell Is DataGridViewCheckBoxCell Then
                    If sender.CurrentCell.Columnindex = 0 Then
                        If xcell.Value = False Then
                            xcell.Value = True
                            Exit For
                        Else
                            xcell.Value = False
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    Private Sub DataGridView3_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView3.DataError
        e.ThrowException = False
    End Sub
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        On Error Resume Next
        ' Typed keys build an uppercased search text in Label5Label5 and hand it to
        ' JK_ResetCuspartygridtext after each change. The same text is shared by all four grids
        ' and is reset when any grid gets focus.
        Select Case Asc(e.KeyChar)
            ' Enter moves focus on, as Tab would, instead of moving the grid to the next row.
            Case Is = 13
                SendKeys.Send("{TAB}")
            Case Is = 8
                Dim StrLen As Object
                ' The text is trimmed before the last character is cut, so trailing blanks go too.
                ' For example "AB " trims to "AB" and becomes "A".
                StrLen = Len(Trim(Me.Label5Label5.Text))
                If StrLen > 0 Then
                    Dim TextLen As Object = StrLen - 1
                    Me.Label5Label5.Text = Mid(Trim(Me.Label5Label5.Text), 1, TextLen)
                    Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                    If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                        Me.Label5Label5.Text = ""
                    End If
                End If
                ' The search is rerun after Backspace even when the text was already empty.
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView1, Me.Label5Label5.Text)
            ' Escape (27) and Space (32) add nothing to the search text. KeyDown already handles
            ' them for focus moves and ticking.
            Case Is = Keys.Escape
            Case Is = Keys.Space
            Case Else
                ' Any other character, digits and punctuation included, is added in upper case.
                Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(Asc(e.KeyChar))
                Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                    Me.Label5Label5.Text = ""
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView1, Me.Label5Label5.Text)
        End Select
    End Sub
    Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
        On Error Resume Next
        DataGridView1.BackgroundColor = DataGridView1.BackgroundColor
        ' Setting white on black makes the current cell of an unfocused grid look like an ordinary
        ' cell.
        Me.DataGridView1.DefaultCellStyle.SelectionBackColor = Color.White
        Me.DataGridView1.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.Label3.Text = ""
    End Sub
    Private Sub DataGridView2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.LostFocus
        On Error Resume Next
        Me.DataGridView2.DefaultCellStyle.SelectionBackColor = Color.White
        Me.DataGridView2.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.Label3.Text = ""
    End Sub
    Private Sub DataGridView3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView3.LostFocus
        On Error Resume Next
        Me.DataGridView3.DefaultCellStyle.SelectionBackColor = Color.White
        Me.DataGridView3.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.Label3.Text = ""
    End Sub

    Private Sub DataGridView4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView4.KeyDown
        On Error Resume Next
        Dim K As Integer = 0
        K = Val(DataGridView4.AccessibleDescription)
        ' Grid 4 is last in the Escape order, so focus always goes to Accept.
        If e.KeyCode = Keys.Escape Then
            Command1.Focus()
        End If
        If e.Control And e.KeyCode = Keys.Space Then
            Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(e.KeyCode)
            Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
            If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                Me.Label5Label5.Text = ""
            End If
        Else
            ' In this grid the single-mode clear sits inside the Else branch, so Ctrl+Space leaves
            ' the boxes alone.
            If e.KeyCode = Keys.Space And K = 1 Then
                For Each xRow As DataGridViewRow In DataGridView4.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.Space Then
                For Each xcell As DataGridViewCell In sender.CurrentRow.cells
                    If TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xcell.Value = False Then
                            xcell.Value = True
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            End If
            If e.KeyCode = Keys.F3 And Not e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView4.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = True
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView4.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And Not e.Control And e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView4.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            If xcell.Value = True Then
                                xcell.Value = False
                            Else
                                xcell.Value = True
                            End If
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.F3 Then
                If DataGridView4.CurrentCell.ColumnIndex = 0 Then
                    DataGridView4.CurrentCell = DataGridView4(1, DataGridView4.CurrentCell.RowIndex)
                End If
                DataGridView4.Focus()
            End If
        End If
    End Sub
    Private Sub DataGridView4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView4.KeyPress
        On Error Resume Next
        Select Case Asc(e.KeyChar)
            Case 13
                SendKeys.Send("{TAB}")
            Case 8
                Dim StrLen As Object
                StrLen = Len(Trim(Me.Label5Label5.Text))
                If StrLen > 0 Then
                    Dim TextLen As Object = StrLen - 1
                    Me.Label5Label5.Text = Mid(Trim(Me.Label5Label5.Text), 1, TextLen)
                    Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                    If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                        Me.Label5Label5.Text = ""
                    End If
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView4, Me.Label5Label5.Text)
            Case Is = Keys.Escape
            Case Is = Keys.Space
            Case Else
                Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(Asc(e.KeyChar))
                Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                    Me.Label5Label5.Text = ""
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView4, Me.Label5Label5.Text)
        End Select
    End Sub
    Private Sub DataGridView4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView4.LostFocus
        On Error Resume Next
        Me.DataGridView4.DefaultCellStyle.SelectionBackColor = Color.White
        Me.DataGridView4.DefaultCellStyle.SelectionForeColor = Color.Black
        Me.Label3.Text = ""
    End Sub

    Private Sub DataGridView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        On Error Resume Next
        Dim K As Integer = 0
        K = Val(DataGridView2.AccessibleDescription)
        ' Escape goes on to grid 3, then grid 4 if visible, else to Accept.
        If e.KeyCode = Keys.Escape Then
            If DataGridView3.Visible = True Then
                DataGridView3.Focus()
            ElseIf DataGridView4.Visible = True Then
                DataGridView4.Focus()
            Else
                Command1.Focus()
            End If
        End If
        If e.Control And e.KeyCode = Keys.Space Then
            Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(e.KeyCode)
            Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
            If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                Me.Label5Label5.Text = ""
            End If
        Else
            If e.KeyCode = Keys.Space And K = 1 Then
                For Each xRow As DataGridViewRow In DataGridView2.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.Space Then
                For Each xcell As DataGridViewCell In sender.CurrentRow.cells
                    If TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xcell.Value = False Then
                            xcell.Value = True
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            End If
            If e.KeyCode = Keys.F3 And Not e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView2.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = True
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView2.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And Not e.Control And e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView2.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            If xcell.Value = True Then
                                xcell.Value = False
                            Else
                                xcell.Value = True
                            End If
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.F3 Then
                If DataGridView2.CurrentCell.ColumnIndex = 0 Then
                    DataGridView2.CurrentCell = DataGridView2(1, DataGridView2.CurrentCell.RowIndex)
                End If
                DataGridView2.Focus()
            End If
        End If
    End Sub
    Private Sub DataGridView3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView3.KeyDown
        On Error Resume Next
        Dim K As Integer = 0
        K = Val(DataGridView3.AccessibleDescription)
        ' Escape goes to grid 4 if visible, else to Accept.
        If e.KeyCode = Keys.Escape Then
            If DataGridView4.Visible = True Then
                DataGridView4.Focus()
            Else
                Command1.Focus()
            End If
        End If
        If e.Control And e.KeyCode = Keys.Space Then
            Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(e.KeyCode)
            Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
            If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                Me.Label5Label5.Text = ""
            End If
        Else
            If e.KeyCode = Keys.Space And K = 1 Then
                For Each xRow As DataGridViewRow In DataGridView3.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.Space Then
                For Each xcell As DataGridViewCell In sender.CurrentRow.cells
                    If TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xcell.Value = False Then
                            xcell.Value = True
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            End If
            If e.KeyCode = Keys.F3 And Not e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView3.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = True
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And e.Control And Not e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView3.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            xcell.Value = False
                        End If
                    Next
                Next
            ElseIf e.KeyCode = Keys.F3 And Not e.Control And e.Shift And K = 0 Then
                For Each xRow As DataGridViewRow In DataGridView3.Rows
                    For Each xcell As DataGridViewCell In xRow.Cells
                        If TypeOf xcell Is DataGridViewCheckBoxCell Then
                            If xcell.Value = True Then
                                xcell.Value = False
                            Else
                                xcell.Value = True
                            End If
                        End If
                    Next
                Next
            End If
            If e.KeyCode = Keys.F3 Then
                If DataGridView3.CurrentCell.ColumnIndex = 0 Then
                    DataGridView3.CurrentCell = DataGridView3(1, DataGridView3.CurrentCell.RowIndex)
                End If
                DataGridView3.Focus()
            End If
        End If
    End Sub

    Private Sub DataGridView3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView3.KeyPress
        On Error Resume Next
        Select Case Asc(e.KeyChar)
            Case 13
                SendKeys.Send("{TAB}")
            Case 8
                Dim StrLen As Object
                StrLen = Len(Trim(Me.Label5Label5.Text))
                If StrLen > 0 Then
                    Dim TextLen As Object = StrLen - 1
                    Me.Label5Label5.Text = Mid(Trim(Me.Label5Label5.Text), 1, TextLen)
                    Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                    If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                        Me.Label5Label5.Text = ""
                    End If
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView3, Me.Label5Label5.Text)
            Case Is = Keys.Escape
            Case Is = Keys.Space
            Case Else
                Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(Asc(e.KeyChar))
                Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                    Me.Label5Label5.Text = ""
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView3, Me.Label5Label5.Text)
        End Select
    End Sub

    Private Sub DataGridView2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView2.KeyPress
        On Error Resume Next
        Select Case Asc(e.KeyChar)
            Case 13
                SendKeys.Send("{TAB}")
            Case 8
                Dim StrLen As Object
                StrLen = Len(Trim(Me.Label5Label5.Text))
                If StrLen > 0 Then
                    Dim TextLen As Object = StrLen - 1
                    Me.Label5Label5.Text = Mid(Trim(Me.Label5Label5.Text), 1, TextLen)
                    Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                    If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                        Me.Label5Label5.Text = ""
                    End If
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView2, Me.Label5Label5.Text)
            Case Is = Keys.Escape
            Case Is = Keys.Space
            Case Else
                Me.Label5Label5.Text = Me.Label5Label5.Text & Chr(Asc(e.KeyChar))
                Me.Label5Label5.Text = UCase$(Me.Label5Label5.Text)
                If LTrim(RTrim(Me.Label5Label5.Text)) = "" Then
                    Me.Label5Label5.Text = ""
                End If
                JK_ModCusparty.JK_ResetCuspartygridtext(DataGridView2, Me.Label5Label5.Text)
        End Select
    End Sub

    Private Sub DataGridView1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        ' Mouse ticking in single mode: clicking in column 0 unticks every other row and leaves
        ' the clicked row for the toggle below. Unlike Space, clicking an already ticked row
        ' unticks it, leaving nothing chosen.
        If CInt(Val(DataGridView1.AccessibleDescription)) = 1 Then
            For Each xRow As DataGridViewRow In DataGridView1.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If sender.CurrentCell.Columnindex = 0 AndAlso TypeOf xcell Is DataGridViewCheckBoxCell Then
                        ' The clicked row is skipped here so the toggle below still sees its old
                        ' value.
                        If xRow.Index = sender.CurrentRow.index Then
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            Next
        End If
        ' Clicks outside column 0 change no box. Clicks in column 0 flip every check box cell in
        ' the current row.
        For Each xcell As DataGridViewCell In sender.CurrentRow.cells
            If TypeOf xcell Is DataGridViewCheckBoxCell AndAlso sender.CurrentCell.Columnindex = 0 Then
                If xcell.Value = False Then
                    xcell.Value = True
                Else
                    xcell.Value = False
                End If
            End If
        Next
    End Sub

    Private Sub DataGridView1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseHover


    End Sub

    Private Sub DataGridView4_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView4.MouseClick
        If CInt(Val(DataGridView4.AccessibleDescription)) = 1 Then
            For Each xRow As DataGridViewRow In DataGridView4.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If sender.CurrentCell.Columnindex = 0 AndAlso TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xRow.Index = sender.CurrentRow.index Then
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            Next
        End If
        For Each xcell As DataGridViewCell In sender.CurrentRow.cells
            If TypeOf xcell Is DataGridViewCheckBoxCell AndAlso sender.CurrentCell.Columnindex = 0 Then
                If xcell.Value = False Then
                    xcell.Value = True
                Else
                    xcell.Value = False
                End If
            End If
        Next
    End Sub

    Private Sub DataGridView3_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView3.MouseClick
        If CInt(Val(DataGridView3.AccessibleDescription)) = 1 Then
            For Each xRow As DataGridViewRow In DataGridView3.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If sender.CurrentCell.Columnindex = 0 AndAlso TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xRow.Index = sender.CurrentRow.index Then
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            Next
        End If
        For Each xcell As DataGridViewCell In sender.CurrentRow.cells
            If TypeOf xcell Is DataGridViewCheckBoxCell AndAlso sender.CurrentCell.Columnindex = 0 Then
                If xcell.Value = False Then
                    xcell.Value = True
                Else
                    xcell.Value = False
                End If
            End If
        Next
    End Sub

    Private Sub DataGridView2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseClick
        If CInt(Val(DataGridView2.AccessibleDescription)) = 1 Then
            For Each xRow As DataGridViewRow In DataGridView2.Rows
                For Each xcell As DataGridViewCell In xRow.Cells
                    If sender.CurrentCell.Columnindex = 0 AndAlso TypeOf xcell Is DataGridViewCheckBoxCell Then
                        If xRow.Index = sender.CurrentRow.index Then
                        Else
                            xcell.Value = False
                        End If
                    End If
                Next
            Next
        End If
        For Each xcell As DataGridViewCell In sender.CurrentRow.cells
            If TypeOf xcell Is DataGridViewCheckBoxCell AndAlso sender.CurrentCell.Columnindex = 0 Then
                If xcell.Value = False Then
                    xcell.Value = True
                Else
                    xcell.Value = False
                End If
            End If
        Next

    End Sub

    Private Sub JK_FrmCusparty_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        On Error Resume Next
        ' AllowResize limits the resize to the first Shown of this instance. It is cleared only
        ' after the call, and an error in the call is skipped, so the flag is cleared either way.
        If AllowResize Then
            ResizeByResolutionjk.ResizeSelectionFormjk(Me, False, 0, 0)
            AllowResize = False
        End If
    End Sub
End Class
