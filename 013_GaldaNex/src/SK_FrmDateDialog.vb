''' <summary>
''' Date dialog of the reports (the form of 004_RalbeNix, with the JK_Close flag this part reads):
''' From/To boxes filled from cdt1/cdt2; Enter in the From box moves on, Enter in the To box accepts,
''' Escape closes with JK_Close = True (no close box, as in 004). A blank box ("  /  /") leaves the caller's year default.
''' </summary>
Public Class SK_FrmDateDialog
    Inherits System.Windows.Forms.Form
    Public JK_Close As Boolean = False
    Friend WithEvents MaskedTextBox1 As New MaskedTextBox With {.Name = "MaskedTextBox1", .Mask = "##/##/####", .PromptChar = " "c, .Location = New Point(10, 40), .Width = 90}
    Friend WithEvents MaskedTextBox2 As New MaskedTextBox With {.Name = "MaskedTextBox2", .Mask = "##/##/####", .PromptChar = " "c, .Location = New Point(130, 40), .Width = 90}

    Public Sub New()
        Me.Text = "Date Dialog"
        Me.ClientSize = New Size(240, 80)
        Me.KeyPreview = True
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Controls.Add(New Label With {.Text = "From Date", .Location = New Point(10, 15)})
        Me.Controls.Add(New Label With {.Text = "To Date", .Location = New Point(130, 15)})
        Me.Controls.Add(MaskedTextBox1)
        Me.Controls.Add(MaskedTextBox2)
    End Sub

    Private Sub SK_FrmDateDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If cdt1 <> Date.MinValue Then MaskedTextBox1.Text = Format(cdt1, "dd/MM/yyyy")
        If cdt2 <> Date.MinValue Then MaskedTextBox2.Text = Format(cdt2, "dd/MM/yyyy")
    End Sub

    Private Sub SK_FrmDateDialog_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            JK_Close = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            If MaskedTextBox1.Focused Then MaskedTextBox2.Focus() Else HideModal(Me)
        End If
    End Sub
End Class
