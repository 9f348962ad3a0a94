Public Class JK_FrmCustomeMsgBox
    Private Sub JK_FrmCustomeMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Window-class style that asks Windows for a drop shadow; the form has no border, so this is
    ''' its only edge.
    ''' </summary>
    Private Const cs_dropshadow As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' The class style is read when the window handle is created, so it applies from the
            ' first show.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or cs_dropshadow
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Results in lblOpr: Escape gives 0, Button4 to Button1 give 1 to 4. Button4 sits leftmost,
    ''' Button1 rightmost.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        lblOpr.Text = 1
        ' Hide, not Close, so the form and lblOpr stay alive for the caller to read.
        HideModal(Me)
    End Sub
    ''' <summary>
    ''' Shown fires only on the first display, so reusing the form with Hide and Show skips both the
    ''' focus and the height steps below.
    ''' </summary>
    Private Sub JK_FrmCustomeMsgBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' lblFocus 1 to 4 focuses Button4 to Button1; any other text, non-numeric included, falls
        ' back to Button4.
        If Val(lblFocus.Text) = 1 Then
            Button4.Focus()
        ElseIf Val(lblFocus.Text) = 2 Then
            Button3.Focus()
        ElseIf Val(lblFocus.Text) = 3 Then
            Button2.Focus()
        ElseIf Val(lblFocus.Text) = 4 Then
            Button1.Focus()
        Else
            Button4.Focus()
        End If

        ' Visible is also false while Panel4 is hidden, as it is by default. Then the form shrinks
        ' from 291 to 250 px.
        If Not lbMsgBottomText.Visible Then
            Me.Height = Me.Height - lbMsgBottomText.Height
        End If
    End Sub

    Private Sub JK_FrmCustomeMsgBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Escape arrives as character code 27, which equals Keys.Escape.
        If Asc(e.KeyChar) = Keys.Escape Then
            lblOpr.Text = 0
            HideModal(Me)
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        lblOpr.Text = 2
        HideModal(Me)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        lblOpr.Text = 3
        HideModal(Me)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        lblOpr.Text = 4
        HideModal(Me)
    End Sub

    Private Sub Button4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Enter
        On Error Resume Next
        ' Same colour as the mouse-over colour, so a focused button looks hovered; Leave restores
        ' white.
        Button4.BackColor = Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
    End Sub

    Private Sub Button4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Leave
        Button4.BackColor = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub

    Private Sub Button3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Enter
        On Error Resume Next
        Button3.BackColor = Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
    End Sub

    Private Sub Button3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Leave
        Button3.BackColor = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub

    Private Sub Button2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Enter
        On Error Resume Next
        Button2.BackColor = Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
    End Sub

    Private Sub Button2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Leave
        Button2.BackColor = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub

    Private Sub Button1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Enter
        On Error Resume Next
        Button1.BackColor = Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
    End Sub

    Private Sub Button1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Leave
        Button1.BackColor = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub


    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    ''' <summary>
    ''' bit is 1 while a header button is held. p2 is the press point in the pressed control's
    ''' coordinates.
    ''' </summary>
    Dim bit As Integer, p1 As Point, p2 As Point
    Private Sub lbMsgHeader_MouseMove(sender As Object, e As MouseEventArgs) Handles lbMsgHeader.MouseMove
        On Error Resume Next
        If bit = 1 Then
            ' The control moves with the form, so this shifts it by the cursor's drift from p2.
            ' Press at (10,5), move to (13,5): form moves 3 px right.
            Me.Location += e.Location - p2
        End If
    End Sub

    Private Sub lbMsgHeader_MouseDown(sender As Object, e As MouseEventArgs) Handles lbMsgHeader.MouseDown
        On Error Resume Next
        Panel1.Cursor = Cursors.Hand
        bit = 1
        p1 = Location
        p2 = e.Location
    End Sub

    Private Sub lbMsgHeader_MouseUp(sender As Object, e As MouseEventArgs) Handles lbMsgHeader.MouseUp
        On Error Resume Next
        bit = 0
        Panel1.Cursor = Cursors.Default
        Exit Sub
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        On Error Resume Next
        If bit = 1 Then

            Me.Location += e.Location - p2
        End If
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        On Error Resume Next
        Panel1.Cursor = Cursors.Hand
        bit = 1
        p1 = Location
        p2 = e.Location
    End Sub

    Private Sub Panel2_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel2.MouseUp
        On Error Resume Next
        bit = 0
        Panel1.Cursor = Cursors.Default
        Exit Sub
    End Sub

    Private Sub Label4_MouseMove(sender As Object, e As MouseEventArgs) Handles Label4.MouseMove
        On Error Resume Next
        If bit = 1 Then

            Me.Location += e.Location - p2
        End If
    End Sub

    Private Sub Label4_MouseDown(sender As Object, e As MouseEventArgs) Handles Label4.MouseDown
        On Error Resume Next
        Panel1.Cursor = Cursors.Hand
        bit = 1
        p1 = Location
        p2 = e.Location
    End Sub

    Private Sub Label4_MouseUp(sender As Object, e As MouseEventArgs) Handles Label4.MouseUp
        On Error Resume Next
        bit = 0
        Panel1.Cursor = Cursors.Default
        Exit Sub
    End Sub
End Class
