''' <summary>
''' The one-column pick list that Sk_Selectionwindow and its variants fill and show modally. The
''' caller reads Text1 (the picked value) and Text2 (0 when a row was picked) after it closes.
''' </summary>
Partial Class SK_FrmSelectionJK

    ''' <summary>
    ''' Enter picks the current row. Escape leaves Text1 as it was and code -1 in Text2. Any other
    ''' key extends (Backspace shortens) the search text in Label1, which moves the grid to the
    ''' first row starting with it.
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent
        Select Case eventArgs.keyAscii
            Case 13
                SK_PickRow()
            Case 27
                Text2.Text = "-1"
                HideModal(Me)
            Case 8
                If Len(Label1.Text) > 0 Then Label1.Text = Strings.Left(Label1.Text, Len(Label1.Text) - 1)
                SK_Resetgridtext(MSHFlexGrid1, Label1.Text)
            Case Else
                Label1.Text = UCase(Label1.Text & Chr(eventArgs.keyAscii))
                SK_Resetgridtext(MSHFlexGrid1, Label1.Text)
        End Select
    End Sub

    Private Sub MSHFlexGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.DblClick
        SK_PickRow()
    End Sub

    ''' <summary>
    ''' F2 filters the list by criteria on the current column, Alt+F2 reloads it, both from the SQL
    ''' kept in the grid's Tag.
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
        Sk_ResetSelectionWnd(eventArgs.shift, eventArgs.keyCode, MSHFlexGrid1)
    End Sub

    Private Sub SK_PickRow()
        Text1.Text = MSHFlexGrid1.get_TextMatrix(MSHFlexGrid1.Row, 0)
        Text2.Text = "0"
        HideModal(Me)
    End Sub

End Class
