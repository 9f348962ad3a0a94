<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SK_FrmMulticolSelectionJK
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
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblCheckParty = New System.Windows.Forms.Label
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MSHFlexGrid1
        '
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(0, 20)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(600, 260)
        Me.MSHFlexGrid1.TabIndex = 0
        'Label10: the heading the caller passes
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(600, 18)
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        'Label1: the search text typed on the grid
        Me.Label1.Location = New System.Drawing.Point(0, 282)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 18)
        Me.Label1.BackColor = System.Drawing.Color.Yellow
        'Label8: the number of rows listed
        Me.Label8.Location = New System.Drawing.Point(500, 282)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 18)
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Settings the caller passes: return column (Label9), keys that close with code 20 (Label6.Tag), the kept SQL (Label11), keys to replay (Label12), series, position and extra query
        Me.Label6.Location = New System.Drawing.Point(0, 310)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 18)
        Me.Label6.Visible = False
        Me.Label9.Location = New System.Drawing.Point(20, 310)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(18, 18)
        Me.Label9.Visible = False
        Me.Label11.Location = New System.Drawing.Point(40, 310)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(18, 18)
        Me.Label11.Visible = False
        Me.Label12.Location = New System.Drawing.Point(60, 310)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(18, 18)
        Me.Label12.Visible = False
        Me.Label13.Location = New System.Drawing.Point(80, 310)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(18, 18)
        Me.Label13.Visible = False
        Me.Label14.Location = New System.Drawing.Point(100, 310)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(18, 18)
        Me.Label14.Visible = False
        Me.Label15.Location = New System.Drawing.Point(120, 310)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 18)
        Me.Label15.Visible = False
        Me.Label16.Location = New System.Drawing.Point(140, 310)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(18, 18)
        Me.Label16.Visible = False
        Me.lblCheckParty.Location = New System.Drawing.Point(160, 310)
        Me.lblCheckParty.Name = "lblCheckParty"
        Me.lblCheckParty.Size = New System.Drawing.Size(18, 18)
        Me.lblCheckParty.Visible = False
        Me.Check1.Location = New System.Drawing.Point(200, 310)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(18, 18)
        Me.Check1.Visible = False
        Me.Check3.Location = New System.Drawing.Point(200, 310)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(18, 18)
        Me.Check3.Visible = False
        'Text1: the picked value; Text2: the result code (0 picked, 20 closed by a key of Label6.Tag, -1 Escape)
        Me.Text1.Location = New System.Drawing.Point(240, 310)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(60, 20)
        Me.Text1.TabStop = False
        Me.Text1.Visible = False
        Me.Text2.Location = New System.Drawing.Point(240, 310)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(60, 20)
        Me.Text2.TabStop = False
        Me.Text2.Visible = False
        '
        'SK_FrmMulticolSelectionJK
        '
        Me.ClientSize = New System.Drawing.Size(600, 300)
        Me.Controls.Add(Me.MSHFlexGrid1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblCheckParty)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.Check3)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Text2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SK_FrmMulticolSelection"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Selection"
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblCheckParty As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
End Class
