Option Strict Off
Option Explicit On
' The parts' dialogs end with Hide, so that the caller can still read their fields. Under Mono a
' modal form that is only hidden leaves the other windows disabled (Windows enables them again);
' ending it through DialogResult as well does it as Windows does. One copy per part: the other
' parts link this file.
Friend Module ModalHide
    Friend Sub HideModal(ByVal frm As Form)
        frm.Hide()
        If frm.Modal Then frm.DialogResult = DialogResult.Cancel
    End Sub
End Module
