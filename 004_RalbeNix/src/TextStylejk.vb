Imports System.Drawing

Public Class TextStylejk
    Friend Font As Font = Nothing
    Friend ForColor As Color
    Friend TextAlign As ContentAlignment
    Friend AutoSize As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Omitted arguments leave Color.Empty, alignment 0 and AutoSize False, which
    ''' ShowCustomeMsgBoxJK treats as not set.
    ''' </summary>
    Public Sub New(Optional Font As Font = Nothing, Optional ForColor As Color = Nothing, Optional TextAlign As ContentAlignment = Nothing, Optional AutoSize As Boolean = Nothing)
        Me.Font = Font
        Me.ForColor = ForColor
        Me.TextAlign = TextAlign
        Me.AutoSize = AutoSize
    End Sub
End Class
