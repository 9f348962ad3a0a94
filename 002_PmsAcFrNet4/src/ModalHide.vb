Option Strict Off
Option Explicit On
' These dialogs end with Me.Hide(). Under Mono a modal form that is only hidden leaves the other
' windows disabled (Windows enables them again); ending it through DialogResult does it as
' Windows does.
Partial Class Sk_FrmAdjustBillJK
    Private Sub ModalHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible And Modal Then DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class

Partial Class frmMoneyDetailJK
    Private Sub ModalHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible And Modal Then DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class

Partial Class pmsFrmRevChargeVhrObjJK
    Private Sub ModalHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible And Modal Then DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class

Partial Class Sk_FrmNmasterJK
    Private Sub ModalHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible And Modal Then DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
