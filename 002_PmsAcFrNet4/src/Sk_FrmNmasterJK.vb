Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Text.StringBuilder


Public Class Sk_FrmNmasterJK


    Private Sub MSHFlexGrid1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.DblClick
        ' 13 is the Enter key code, the same value the Enter key press would pass.
        Sk_Setsearchtext(Me, Text1, Label1, 13, Frame1)
        Frame1.Visible = True
        ' A double-click sets Text2 to "0" and leaves TextBox1 unchanged, unlike Enter and Esc.
        Text2.Text = "0"
        HideModal(Me)
    End Sub

    Private Sub MSHFlexGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.Enter

    End Sub

    Private Sub MSHFlexGrid1_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.EnterCell
        ' Row 0 is never coloured. LeaveCell restores the grid's BackColor on the same rows.
        If MSHFlexGrid1.Row > 0 Then MSHFlexGrid1.CellBackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MSHFlexGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.GotFocus
        If MSHFlexGrid1.Row > 0 Then MSHFlexGrid1.CellBackColor = System.Drawing.Color.Lime
        Label1.Text = ""
    End Sub

    ''' <summary>
    ''' Edit, delete and undo work only while Check1 is unchecked. 114 is F3 (edit), 46 is Delete
    ''' and 115 is F4 (undo).
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
        If Check1.Checked = False Then
            If e.keyCode = 114 Then
                EditNmasterNDetail()
            End If
            If e.keyCode = 46 Then
                DeleteNmasterNDetail()
            End If
            If e.keyCode = 115 Then
                SK_NM_UndoNmasteredit()
            End If
        End If

    End Sub

    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent
        Select Case e.keyAscii
            'CASE WHEN PRESSED ENTER
            Case 13
                ' TextBox1 becomes "5" for a pick and "0" for Esc. It is set before Hide, so it is
                ' already in place once the form is hidden.
                TextBox1.Text = 5
                HideModal(Me)
                'CASE WHEN PRESSED BACKSPACE
            Case 8
                SetnmastersearchText()

                'CASE WHEN PRESSED ESC
            Case 27
                TextBox1.Text = 0
                HideModal(Me)
            Case Else
                Sk_Setsearchtext(Me, Text1, Label1, e.keyAscii, Frame1)
        End Select
    End Sub

    Private Sub MSHFlexGrid1_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSHFlexGrid1.LeaveCell
        If MSHFlexGrid1.Row > 0 Then MSHFlexGrid1.CellBackColor = MSHFlexGrid1.BackColor

    End Sub
    Private Sub Text2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        ' 38 is Up and 40 is Down.
        If e.KeyCode = 38 Then EditUpNmasterNdetail()
        If e.KeyCode = 40 Then EditdownNmasterNdetail()
    End Sub

    Private Sub Text2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        ' Only ASCII a–z are uppercased, before the Enter/Esc check.
        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = VB.UCase(e.KeyChar)
        End If
        Select Case Asc(e.KeyChar)
            Case 13
                UpdateNmasterNDetail()
            Case 27
                CancelupdateNmasterNDetail()
        End Select
    End Sub


    Private Sub Text2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text2.TextChanged
    End Sub

    Private Sub Sk_FrmNmaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
