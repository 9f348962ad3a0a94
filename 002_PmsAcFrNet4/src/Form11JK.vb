''' <summary>
''' Report window: Ctrl+D fits a column to its text, header drags reorder columns, Enter and Space
''' mark columns for printing, F3 and F4 save and restore the column layout.
''' </summary>
Public Class Form11JK

    Const IDC_HAND As Short = 32653

    Private Declare Function LoadCursor Lib "user32" Alias "LoadCursorA" (ByVal hInstance As Integer, ByVal lpCursorName As Integer) As Integer
    Private Declare Function SetCursor Lib "user32" (ByVal hCursor As Integer) As Integer

    Dim mColFrom As Integer
    Dim mColTo As Integer
    Dim mDragging As Boolean

    Private Sub Form11_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Button4.Text = "Show &Tool Bar"
    End Sub
    Private Sub Form11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim rr, uu, xxc, xxmax, ctrlshiftf7
        On Error Resume Next
        If e.KeyCode = Keys.Escape Then
            ' Hides instead of closing, so the grid keeps its contents for the next showing.
            Me.Hide()
            Exit Sub
        End If
        ctrlshiftf7 = e.Control And e.KeyCode = Keys.F9
        If e.KeyCode = Keys.F12 Then
            MenuDisp = 100
            ' This form is TopMost, so this is cleared to keep the print dialog from opening
            ' behind it.
            Me.TopMost = False
            rr = MSHFlexGrid1.Row
            uu = MSHFlexGrid1.RowSel
            ' The print dialog reads the form from this global and the current row and selection
            ' end from its two labels.
            PTempFormforPrint = Me
            PrintDialog.Label14.Text = rr
            PrintDialog.Label15.Text = uu
            PrintDialog.ShowDialog()
            Me.TopMost = True
            Exit Sub
        End If
        If (e.Control And e.KeyCode = Keys.D) Then
            rr = MSHFlexGrid1.Rows
            Dim rc As Object
            rc = MSHFlexGrid1.Col
            xxc = 0
            xxmax = 1
            For uu = 0 To rr
                xxc = Len(LTrim(RTrim(MSHFlexGrid1.TextMatrix(uu, rc))))
                If xxc > xxmax Then
                    xxmax = xxc
                End If
            Next uu
            ' Width is 135 per character of the longest trimmed cell in the column, at least one
            ' character: a longest text of 12 gives 1620.
            xxmax = xxmax * 135
            MSHFlexGrid1.ColWidth(rc) = xxmax
            Exit Sub
        End If
        If e.KeyCode = Keys.F3 Then
            ' Layouts are stored under the window title, so changing Me.Text changes which saved
            ' layout F3 and F4 use.
            JK_SaveReportDefColPos(Me.Text, MSHFlexGrid1, G_Con)
        ElseIf e.KeyCode = Keys.F4 Then
            JK_GetReportDefColPos(Me.Text, MSHFlexGrid1, G_Con)
        End If

    End Sub

    Private Sub Form11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub Form11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MSHFlexGrid1.Height = Me.Height - 200
        Button1.Top = Me.Height - 100
        Button2.Top = Me.Height - 100
        Button3.Top = Me.Height - 100
        Button4.Top = Me.Height - 100
        mColTo = 0
        mColFrom = 0
        mDragging = False
        MSHFlexGrid1.SelectionMode = MSHierarchicalFlexGridLib.SelectionModeSettings.flexSelectionFree

    End Sub

    Private Sub Form11_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        DateFormatDllClass1_definst.ExportToExcelWithCompInfo(MSHFlexGrid1, Mytable1000)
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim rr, uu
        On Error Resume Next
        MenuDisp = 100
        Me.TopMost = False
        rr = MSHFlexGrid1.Row
        uu = MSHFlexGrid1.RowSel
        PTempFormforPrint = Me
        PrintDialog.Label14.Text = rr
        PrintDialog.Label15.Text = uu
        PrintDialog.ShowDialog()
        Me.TopMost = True
        PrintDialog.Option14.Tag = "REPORT"

        Exit Sub
    End Sub

    Private Sub MSHFlexGrid1_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
        Dim rr, uu
        On Error Resume Next
        ' Enter toggles a red mark and Space toggles a magenta mark on the row 1 cell of the
        ' current column. Each press adds the column to the list, even a press that clears the
        ' mark, so a list can repeat a column.
        If e.keyCode = 13 Then
            GrdPrint = GrdPrint + 1
            rr = MSHFlexGrid1.Col
            uu = MSHFlexGrid1.Row
            dclick(GrdPrint) = rr
            ' The colour test and toggle act on row 1 of the current column. A cell that is
            ' neither white nor the mark colour is left as it is.
            MSHFlexGrid1.Row = 1
            If MSHFlexGrid1.CellBackColor = Color.Red Then
                MSHFlexGrid1.CellBackColor = Color.White
            ElseIf MSHFlexGrid1.CellBackColor = Color.White Then
                MSHFlexGrid1.CellBackColor = Color.Red
            End If
            MSHFlexGrid1.Row = uu
            Exit Sub
        ElseIf e.keyCode = 32 Then
            GrdPrintnew = GrdPrintnew + 1
            rr = MSHFlexGrid1.Col
            uu = MSHFlexGrid1.Row
            newclick(GrdPrintnew) = rr
            MSHFlexGrid1.Row = 1
            If MSHFlexGrid1.CellBackColor = Color.Magenta Then
                MSHFlexGrid1.CellBackColor = Color.White
            ElseIf MSHFlexGrid1.CellBackColor = Color.White Then
                MSHFlexGrid1.CellBackColor = Color.Magenta
            End If
            MSHFlexGrid1.Row = uu
            Exit Sub
        End If

        If e.keyCode = Keys.F3 Then
            JK_SaveReportDefColPos(Me.Text, MSHFlexGrid1, G_Con)
        ElseIf e.keyCode = Keys.F4 Then
            JK_GetReportDefColPos(Me.Text, MSHFlexGrid1, G_Con)
        End If
    End Sub

    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent


    End Sub

    Public Sub MSHFlexGrid1_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.LeaveCell
        On Error Resume Next
        ' Rows 0 and 1 are skipped so the print marks in row 1 stay when the cursor leaves.
        If MSHFlexGrid1.Row > 1 Then
            If MSHFlexGrid1.CellBackColor = Color.Green Then
                MSHFlexGrid1.CellBackColor = Color.White
            End If
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

    End Sub

    Private Sub MSHFlexGrid1_MouseDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseDownEvent) Handles MSHFlexGrid1.MouseDownEvent
        With MSHFlexGrid1
            ' Dragging starts only from the header row.
            If .MouseRow = 0 Then
                System.Windows.Forms.Application.DoEvents()
                mDragging = True
                mColFrom = .MouseCol
            End If
        End With
    End Sub

    Private Sub MSHFlexGrid1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseMoveEvent) Handles MSHFlexGrid1.MouseMoveEvent
        With MSHFlexGrid1
            If .MouseRow = 0 Then
                System.Windows.Forms.Cursor.Current = Cursors.Hand
            End If
            If mDragging Then
                mColTo = .MouseCol
                If mColFrom <> mColTo Then
                    ' Redraw is off while the column moves and the whole moved column is selected,
                    ' then turned back on.
                    .Redraw = False
                    MSHFlexGrid1.ColPosition(mColFrom) = mColTo
                    ' The next move starts from where the column now sits.
                    mColFrom = mColTo
                    .Row = 0
                    .RowSel = .Rows - 1
                    .Col = mColFrom
                    .ColSel = mColFrom
                    .Redraw = True
                End If
            End If
        End With
    End Sub

    Private Sub MSHFlexGrid1_MouseUpEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseUpEvent) Handles MSHFlexGrid1.MouseUpEvent
        ' Ends the drag wherever the button is released.
        mDragging = False
        mColTo = 0
        mColFrom = 0
        MSHFlexGrid1.MousePointer = MSHierarchicalFlexGridLib.MousePointerSettings.flexDefault
    End Sub

End Class
