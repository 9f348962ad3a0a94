<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class JK_FrmTimerJK
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.JK_UCTimer1 = New JK_UCTimer
        Me.SuspendLayout()
        '
        'JK_UCTimer1
        '
        Me.JK_UCTimer1.Location = New System.Drawing.Point(0, 0)
        Me.JK_UCTimer1.Name = "JK_UCTimer1"
        Me.JK_UCTimer1.Size = New System.Drawing.Size(296, 146)
        Me.JK_UCTimer1.TabIndex = 0
        '
        'JK_FrmTimerJK
        '
        Me.ClientSize = New System.Drawing.Size(296, 146)
        Me.Controls.Add(Me.JK_UCTimer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_FrmTimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Idle Log Out"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JK_UCTimer1 As JK_UCTimer
End Class
