''' <summary>
''' The multi-column pick list that Sk_MultiColSelectionWindow and its variants fill and show
''' modally. The caller reads Text1 (the picked value) and Text2 (the result code) after it
''' closes, and keeps Label11 (the SQL and filter in use) in the box's Tag for the next open.
''' </summary>
Partial Class SK_FrmMulticolSelectionJK

    ''' <summary>
    ''' Enter picks column Label9 of the current row with code 0. A key listed in Label6.Tag picks
    ''' it with code 20 and leaves the key in Label12 for the caller to replay. Escape gives code
    ''' -1. Any other key extends (Backspace shortens) the search text in Label1.
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent) Handles MSHFlexGrid1.KeyPressEvent
        Dim KeyAscii As Integer = eventArgs.keyAscii
        If KeyAscii = 13 Then
            SK_PickRow("0")
        ElseIf KeyAscii = 27 Then
            Text1.Text = ""
            Text2.Text = "-1"
            HideModal(Me)
        ElseIf KeyAscii > 31 And InStr(CStr(Label6.Tag), Chr(KeyAscii)) > 0 Then
            Label12.Text = Chr(KeyAscii)
            SK_PickRow("20")
        ElseIf KeyAscii = 8 Then
            If Len(Label1.Text) > 0 Then Label1.Text = Strings.Left(Label1.Text, Len(Label1.Text) - 1)
            SK_Resetgridtext(MSHFlexGrid1, Label1.Text)
        Else
            Label1.Text = UCase(Label1.Text & Chr(KeyAscii))
            SK_Resetgridtext(MSHFlexGrid1, Label1.Text)
        End If
    End Sub

    Private Sub MSHFlexGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.DblClick
        SK_PickRow("0")
    End Sub

    ''' <summary>
    ''' F2 filters the list by criteria on the current column and Alt+F2 reloads it without the
    ''' filter; Label11 keeps "sql[::]filter" and its Tag the caller's master SQL.
    ''' </summary>
    Private Sub MSHFlexGrid1_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
        Sk_ResetSelectionWnd(eventArgs.shift, eventArgs.keyCode, MSHFlexGrid1, Label11, 1, CStr(Label11.Tag))
    End Sub

    Private Sub SK_PickRow(ByVal P_Code As String)
        Text1.Text = MSHFlexGrid1.get_TextMatrix(MSHFlexGrid1.Row, Val(Label9.Text))
        Text2.Text = P_Code
        HideModal(Me)
    End Sub

End Class
