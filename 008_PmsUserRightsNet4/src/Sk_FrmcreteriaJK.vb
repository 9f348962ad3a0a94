Option Strict Off
Option Explicit On
Partial Class Sk_FrmcreteriaJK
	Inherits System.Windows.Forms.Form
	
	Private Sub Sk_Frmcreteria_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
	End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii >= Asc("a") And KeyAscii <= Asc("z") Then
            ' Lower-case letters are raised so the criteria are always entered in capitals.
            KeyAscii = Asc(UCase(Chr(KeyAscii)))
        End If
        If KeyAscii = 13 Then
            ' Enter hides rather than closes the form so the caller can still read Text1.
            HideModal(Me)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
