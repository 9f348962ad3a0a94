<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class JK_FrmLogOutInJK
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.Text = "User Name"
        '
        'Text1: the user name
        '
        Me.Text1.Location = New System.Drawing.Point(96, 12)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(170, 20)
        Me.Text1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.Text = "Password"
        '
        'Text2: the password
        '
        Me.Text2.Location = New System.Drawing.Point(96, 42)
        Me.Text2.Name = "Text2"
        Me.Text2.PasswordChar = "*"c
        Me.Text2.Size = New System.Drawing.Size(170, 20)
        Me.Text2.TabIndex = 1
        '
        'Label3: why the log-in was refused
        '
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(254, 18)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(96, 94)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(80, 26)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "&Log In"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(186, 94)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(80, 26)
        Me.Command2.TabIndex = 3
        Me.Command2.Text = "E&xit"
        '
        'JK_FrmLogOutInJK
        '
        Me.AcceptButton = Me.Command1
        Me.ClientSize = New System.Drawing.Size(280, 132)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "JK_FrmLogOutIn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log In"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
End Class
