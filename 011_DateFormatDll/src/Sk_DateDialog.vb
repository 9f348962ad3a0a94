Partial Public Class Sk_DateDialog
    Inherits System.Windows.Forms.Form


    Private Sub DTPicker1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DTPicker1.ValueChanged
        ' Picking 18 Sep 2018 writes "18/09/2018", filling the ##/##/#### mask.
        MaskEdBox1.Text = Format(DTPicker1.Value, "dd/MM/yyyy")


    End Sub

    Private Sub DTPicker2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DTPicker2.ValueChanged
        MaskEdBox2.Text = Format(DTPicker2.Value, "dd/MM/yyyy")


    End Sub

    Private Sub Sk_DateDialog_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        ' KeyPreview is on, so Escape arrives here from whichever box has focus.
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Text1 is hidden and holds the outcome: 5 for Escape, 0 for a confirmed range. Hide
            ' keeps the form and its fields readable afterwards.
            Text1.Text = 5
            HideModal(Me)
        End If
    End Sub

    Private Sub Sk_DateDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        DTPicker1.Value = Today
        DTPicker2.Value = Today
        ' This is set directly because ValueChanged does not fire if a picker already holds today.
        MaskEdBox1.Text = Format(Today, "dd/MM/yyyy")
        MaskEdBox2.Text = Format(Today, "dd/MM/yyyy")
    End Sub


    Private Sub MaskEdBox1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox1.Enter
        On Error Resume Next
        MaskEdBox1.SelectAll()
    End Sub

    Private Sub MaskEdBox1_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MaskEdBox1.KeyDown
        On Error Resume Next
        Keyb(eventArgs)
    End Sub

    Private Sub MaskEdBox1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As KeyPressEventArgs) Handles MaskEdBox1.KeyPress
        On Error Resume Next
        KeyF(eventArgs)
    End Sub

    Private Sub MaskEdBox1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MaskEdBox1.Validating
        On Error Resume Next
        If Not IsDate(MaskEdBox1.Text) Then
            ' Cancelling keeps focus here until the box holds a date or is blank.
            If Not IsMaskDateBlank(MaskEdBox1) Then eventArgs.Cancel = True

        End If

    End Sub

    Private Sub MaskEdBox2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox2.Enter
        On Error Resume Next
        MaskEdBox2.SelectAll()
    End Sub

    Private Sub MaskEdBox2_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MaskEdBox2.KeyDown
        On Error Resume Next
        Keyb(eventArgs)
    End Sub

    Private Sub MaskEdBox2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As KeyPressEventArgs) Handles MaskEdBox2.KeyPress
        On Error Resume Next
        If Asc(eventArgs.KeyChar) = 13 Then
            ' This is the mask with nothing typed. A blank end date confirms at once and means end
            ' of the financial year.
            If MaskEdBox2.Text <> "  /  /" Then
                If IsDate(MaskEdBox2.Text) Then
                    Text1.Text = 0
                    HideModal(Me)
                Else
                    ' The dialog stays open on an invalid date.
                    MsgBox("Not A Valid Date ???", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Nothing)
                End If
            Else
                Text1.Text = 0
                HideModal(Me)
            End If
        End If


        ' This runs for every key, Enter included, even after the dialog has been hidden.
        KeyF(eventArgs)
    End Sub

    Private Sub MaskEdBox2_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MaskEdBox2.Validating
        On Error Resume Next
        If Not IsDate(MaskEdBox2.Text) Then
            If Not IsMaskDateBlank(MaskEdBox2) Then eventArgs.Cancel = True

        End If

    End Sub

    Private Sub MaskEdBox2_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles MaskEdBox2.MaskInputRejected

    End Sub
End Class
