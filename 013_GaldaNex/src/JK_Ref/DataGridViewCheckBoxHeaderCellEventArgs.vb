Namespace JK_Ref
''' <summary>
''' Carries the header checkbox's new checked state to handlers.
''' </summary>
Public Class DataGridViewCheckBoxHeaderCellEventArgs
    Inherits EventArgs
    Private _bChecked As Boolean
    Public Sub New(ByVal bChecked As Boolean)
        _bChecked = bChecked
    End Sub


    Public ReadOnly Property Checked() As Boolean
        Get
            Return _bChecked
        End Get
    End Property
End Class
End Namespace
