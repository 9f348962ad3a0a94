<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginGstApi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtTokenExp = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.txtSek = New System.Windows.Forms.TextBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.txtAuthToken = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.txtAppKey = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.txtGstin = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.label16 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnSaveLoginDetails = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRePassword = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BthHelp = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DGUser = New System.Windows.Forms.DataGridView()
        Me.Allow = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DGUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTokenExp
        '
        Me.txtTokenExp.Enabled = False
        Me.txtTokenExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTokenExp.Location = New System.Drawing.Point(107, 232)
        Me.txtTokenExp.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTokenExp.Name = "txtTokenExp"
        Me.txtTokenExp.ReadOnly = True
        Me.txtTokenExp.Size = New System.Drawing.Size(152, 22)
        Me.txtTokenExp.TabIndex = 86
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label9.Location = New System.Drawing.Point(16, 232)
        Me.label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(73, 16)
        Me.label9.TabIndex = 85
        Me.label9.Text = "Token Exp"
        '
        'txtSek
        '
        Me.txtSek.Enabled = False
        Me.txtSek.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSek.Location = New System.Drawing.Point(107, 205)
        Me.txtSek.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSek.Name = "txtSek"
        Me.txtSek.ReadOnly = True
        Me.txtSek.Size = New System.Drawing.Size(152, 22)
        Me.txtSek.TabIndex = 84
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(16, 208)
        Me.label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(32, 16)
        Me.label10.TabIndex = 83
        Me.label10.Text = "Sek"
        '
        'txtAuthToken
        '
        Me.txtAuthToken.Enabled = False
        Me.txtAuthToken.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthToken.Location = New System.Drawing.Point(107, 179)
        Me.txtAuthToken.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAuthToken.Name = "txtAuthToken"
        Me.txtAuthToken.ReadOnly = True
        Me.txtAuthToken.Size = New System.Drawing.Size(152, 22)
        Me.txtAuthToken.TabIndex = 82
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label11.Location = New System.Drawing.Point(16, 179)
        Me.label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(73, 16)
        Me.label11.TabIndex = 81
        Me.label11.Text = "AuthToken"
        '
        'txtAppKey
        '
        Me.txtAppKey.Enabled = False
        Me.txtAppKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAppKey.Location = New System.Drawing.Point(107, 154)
        Me.txtAppKey.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAppKey.Name = "txtAppKey"
        Me.txtAppKey.ReadOnly = True
        Me.txtAppKey.Size = New System.Drawing.Size(152, 22)
        Me.txtAppKey.TabIndex = 80
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label12.Location = New System.Drawing.Point(16, 154)
        Me.label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(59, 16)
        Me.label12.TabIndex = 79
        Me.label12.Text = "App Key"
        '
        'txtGstin
        '
        Me.txtGstin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGstin.Location = New System.Drawing.Point(107, 129)
        Me.txtGstin.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGstin.Name = "txtGstin"
        Me.txtGstin.Size = New System.Drawing.Size(152, 22)
        Me.txtGstin.TabIndex = 78
        Me.ToolTip1.SetToolTip(Me.txtGstin, "Enter your GST No.")
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label13.Location = New System.Drawing.Point(16, 129)
        Me.label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(49, 16)
        Me.label13.TabIndex = 77
        Me.label13.Text = "GSTIN"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(107, 77)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(152, 22)
        Me.txtPassword.TabIndex = 76
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.Location = New System.Drawing.Point(16, 77)
        Me.label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(68, 16)
        Me.label14.TabIndex = 75
        Me.label14.Text = "Password"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label15.Location = New System.Drawing.Point(32, 22)
        Me.label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(157, 16)
        Me.label15.TabIndex = 74
        Me.label15.Text = "E-Invoice API  Setting"
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(107, 52)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(152, 22)
        Me.txtUserName.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.txtUserName, "Enter User Name Generated By GST Portal.")
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.Location = New System.Drawing.Point(16, 52)
        Me.label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(77, 16)
        Me.label16.TabIndex = 72
        Me.label16.Text = "User Name"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Red
        Me.Label22.Location = New System.Drawing.Point(264, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(18, 24)
        Me.Label22.TabIndex = 95
        Me.Label22.Text = "*"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Red
        Me.Label23.Location = New System.Drawing.Point(264, 116)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(18, 24)
        Me.Label23.TabIndex = 95
        Me.Label23.Text = "*"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(264, 131)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(18, 24)
        Me.Label24.TabIndex = 95
        Me.Label24.Text = "*"
        '
        'btnSaveLoginDetails
        '
        Me.btnSaveLoginDetails.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSaveLoginDetails.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveLoginDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSaveLoginDetails.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSaveLoginDetails.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveLoginDetails.Location = New System.Drawing.Point(386, 269)
        Me.btnSaveLoginDetails.Name = "btnSaveLoginDetails"
        Me.btnSaveLoginDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSaveLoginDetails.Size = New System.Drawing.Size(82, 26)
        Me.btnSaveLoginDetails.TabIndex = 96
        Me.btnSaveLoginDetails.Text = "&Save "
        Me.ToolTip1.SetToolTip(Me.btnSaveLoginDetails, "Save Credential (Alt+S)")
        Me.btnSaveLoginDetails.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(265, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 24)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "*"
        '
        'txtRePassword
        '
        Me.txtRePassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRePassword.Location = New System.Drawing.Point(107, 103)
        Me.txtRePassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtRePassword.Name = "txtRePassword"
        Me.txtRePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRePassword.Size = New System.Drawing.Size(152, 22)
        Me.txtRePassword.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.txtRePassword, "Password must be match with Current Password.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(17, 103)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 16)
        Me.Label2.TabIndex = 97
        Me.Label2.Text = "Re-Password"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Red
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(504, 269)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(64, 26)
        Me.Button2.TabIndex = 100
        Me.Button2.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.Button2, "Close Program(Alt+C)")
        Me.Button2.UseVisualStyleBackColor = False
        '
        'BthHelp
        '
        Me.BthHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BthHelp.Location = New System.Drawing.Point(200, 271)
        Me.BthHelp.Name = "BthHelp"
        Me.BthHelp.Size = New System.Drawing.Size(59, 23)
        Me.BthHelp.TabIndex = 101
        Me.BthHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.BthHelp, "See Help.")
        Me.BthHelp.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(2, 269)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(105, 26)
        Me.Button1.TabIndex = 102
        Me.Button1.Text = "Create &User"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(297, 22)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(255, 16)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Allow User to Access E-Invoice API."
        '
        'DGUser
        '
        Me.DGUser.AllowUserToAddRows = False
        Me.DGUser.AllowUserToDeleteRows = False
        Me.DGUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGUser.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Allow})
        Me.DGUser.Location = New System.Drawing.Point(300, 52)
        Me.DGUser.Name = "DGUser"
        Me.DGUser.RowHeadersVisible = False
        Me.DGUser.Size = New System.Drawing.Size(284, 196)
        Me.DGUser.TabIndex = 104
        '
        'Allow
        '
        Me.Allow.FillWeight = 25.0!
        Me.Allow.HeaderText = ""
        Me.Allow.Name = "Allow"
        Me.Allow.Width = 25
        '
        'frmLoginGstApi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(615, 307)
        Me.Controls.Add(Me.DGUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BthHelp)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRePassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSaveLoginDetails)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.txtTokenExp)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.txtSek)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.txtAuthToken)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.txtAppKey)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.txtGstin)
        Me.Controls.Add(Me.label13)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.label14)
        Me.Controls.Add(Me.label15)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.label16)
        Me.Name = "frmLoginGstApi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "E-Invoice Login"
        CType(Me.DGUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtTokenExp As System.Windows.Forms.TextBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents txtSek As System.Windows.Forms.TextBox
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents txtAuthToken As System.Windows.Forms.TextBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents txtAppKey As System.Windows.Forms.TextBox
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents txtGstin As System.Windows.Forms.TextBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents txtPassword As System.Windows.Forms.TextBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents txtUserName As System.Windows.Forms.TextBox
    Private WithEvents label16 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents btnSaveLoginDetails As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtRePassword As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents BthHelp As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DGUser As System.Windows.Forms.DataGridView
    Friend WithEvents Allow As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
