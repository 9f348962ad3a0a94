<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SK_FrmCusparty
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SK_FrmCusparty))
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.MSHFlexGrid4 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.LblGrid4 = New System.Windows.Forms.Label
        Me.LblGrid3 = New System.Windows.Forms.Label
        Me.LblGrid2 = New System.Windows.Forms.Label
        Me.LblGrid1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.Frame12 = New System.Windows.Forms.GroupBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.MSHFlexGrid2 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.MSHFlexGrid3 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.cbCheckReject = New System.Windows.Forms.CheckBox
        Me.Image4 = New System.Windows.Forms.PictureBox
        Me.Image3 = New System.Windows.Forms.PictureBox
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.imgList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCon1 = New System.Windows.Forms.Label
        Me.lblCon2 = New System.Windows.Forms.Label
        Me.lblCon3 = New System.Windows.Forms.Label
        Me.lblCon4 = New System.Windows.Forms.Label
        Me.Check2 = New System.Windows.Forms.CheckBox
        CType(Me.MSHFlexGrid4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSHFlexGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSHFlexGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.Green
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Command2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(8, 44)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(97, 25)
        Me.Command2.TabIndex = 7
        Me.Command2.Text = "&Reject"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.Color.Green
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Command1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(8, 16)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(97, 25)
        Me.Command1.TabIndex = 6
        Me.Command1.Text = "&Accept"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'MSHFlexGrid4
        '
        Me.MSHFlexGrid4.DataSource = Nothing
        Me.MSHFlexGrid4.Location = New System.Drawing.Point(273, 222)
        Me.MSHFlexGrid4.Name = "MSHFlexGrid4"
        Me.MSHFlexGrid4.OcxState = CType(resources.GetObject("MSHFlexGrid4.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MSHFlexGrid4.Size = New System.Drawing.Size(265, 117)
        Me.MSHFlexGrid4.TabIndex = 20
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Frame5.Controls.Add(Me.Command2)
        Me.Frame5.Controls.Add(Me.Command1)
        Me.Frame5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(425, 338)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(113, 77)
        Me.Frame5.TabIndex = 25
        Me.Frame5.TabStop = False
        '
        'LblGrid4
        '
        Me.LblGrid4.BackColor = System.Drawing.SystemColors.Control
        Me.LblGrid4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGrid4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrid4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblGrid4.Location = New System.Drawing.Point(205, 444)
        Me.LblGrid4.Name = "LblGrid4"
        Me.LblGrid4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGrid4.Size = New System.Drawing.Size(53, 21)
        Me.LblGrid4.TabIndex = 31
        Me.LblGrid4.Text = "LblGrid4"
        '
        'LblGrid3
        '
        Me.LblGrid3.BackColor = System.Drawing.SystemColors.Control
        Me.LblGrid3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGrid3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrid3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblGrid3.Location = New System.Drawing.Point(145, 444)
        Me.LblGrid3.Name = "LblGrid3"
        Me.LblGrid3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGrid3.Size = New System.Drawing.Size(53, 21)
        Me.LblGrid3.TabIndex = 30
        Me.LblGrid3.Text = "LblGrid3"
        '
        'LblGrid2
        '
        Me.LblGrid2.BackColor = System.Drawing.SystemColors.Control
        Me.LblGrid2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGrid2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrid2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblGrid2.Location = New System.Drawing.Point(81, 444)
        Me.LblGrid2.Name = "LblGrid2"
        Me.LblGrid2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGrid2.Size = New System.Drawing.Size(57, 21)
        Me.LblGrid2.TabIndex = 29
        Me.LblGrid2.Text = "LblGrid2"
        '
        'LblGrid1
        '
        Me.LblGrid1.BackColor = System.Drawing.SystemColors.Control
        Me.LblGrid1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGrid1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGrid1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblGrid1.Location = New System.Drawing.Point(17, 444)
        Me.LblGrid1.Name = "LblGrid1"
        Me.LblGrid1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGrid1.Size = New System.Drawing.Size(57, 17)
        Me.LblGrid1.TabIndex = 28
        Me.LblGrid1.Text = "LblGrid1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(1, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(537, 21)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Select The Range"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(5, 342)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(285, 17)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Label5"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(9, 362)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Label2"
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Check1.Location = New System.Drawing.Point(9, 394)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(373, 17)
        Me.Check1.TabIndex = 22
        Me.Check1.Text = "Check1"
        Me.Check1.UseVisualStyleBackColor = False
        '
        'Frame12
        '
        Me.Frame12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame12.Location = New System.Drawing.Point(273, 444)
        Me.Frame12.Name = "Frame12"
        Me.Frame12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame12.Size = New System.Drawing.Size(92, 65)
        Me.Frame12.TabIndex = 23
        Me.Frame12.TabStop = False
        Me.Frame12.Text = "Frame3"
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(297, 362)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(85, 20)
        Me.Text1.TabIndex = 21
        '
        'MSHFlexGrid1
        '
        Me.MSHFlexGrid1.DataSource = Nothing
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(5, 26)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.OcxState = CType(resources.GetObject("MSHFlexGrid1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(265, 193)
        Me.MSHFlexGrid1.TabIndex = 17
        '
        'MSHFlexGrid2
        '
        Me.MSHFlexGrid2.DataSource = Nothing
        Me.MSHFlexGrid2.Location = New System.Drawing.Point(273, 26)
        Me.MSHFlexGrid2.Name = "MSHFlexGrid2"
        Me.MSHFlexGrid2.OcxState = CType(resources.GetObject("MSHFlexGrid2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MSHFlexGrid2.Size = New System.Drawing.Size(265, 193)
        Me.MSHFlexGrid2.TabIndex = 18
        '
        'MSHFlexGrid3
        '
        Me.MSHFlexGrid3.DataSource = Nothing
        Me.MSHFlexGrid3.Location = New System.Drawing.Point(5, 222)
        Me.MSHFlexGrid3.Name = "MSHFlexGrid3"
        Me.MSHFlexGrid3.OcxState = CType(resources.GetObject("MSHFlexGrid3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MSHFlexGrid3.Size = New System.Drawing.Size(265, 117)
        Me.MSHFlexGrid3.TabIndex = 19
        '
        'cbCheckReject
        '
        Me.cbCheckReject.AutoSize = True
        Me.cbCheckReject.Location = New System.Drawing.Point(425, 3)
        Me.cbCheckReject.Name = "cbCheckReject"
        Me.cbCheckReject.Size = New System.Drawing.Size(95, 20)
        Me.cbCheckReject.TabIndex = 32
        Me.cbCheckReject.Text = "CheckBox1"
        Me.cbCheckReject.UseVisualStyleBackColor = True
        Me.cbCheckReject.Visible = False
        '
        'Image4
        '
        Me.Image4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
        Me.Image4.Location = New System.Drawing.Point(502, 463)
        Me.Image4.Name = "Image4"
        Me.Image4.Size = New System.Drawing.Size(18, 18)
        Me.Image4.TabIndex = 33
        Me.Image4.TabStop = False
        '
        'Image3
        '
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
        Me.Image3.Location = New System.Drawing.Point(478, 463)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(18, 18)
        Me.Image3.TabIndex = 34
        Me.Image3.TabStop = False
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(478, 443)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(12, 10)
        Me.Image1.TabIndex = 35
        Me.Image1.TabStop = False
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(494, 443)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(12, 10)
        Me.Image2.TabIndex = 36
        Me.Image2.TabStop = False
        '
        'imgList1
        '
        Me.imgList1.ImageStream = CType(resources.GetObject("imgList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList1.Images.SetKeyName(0, "Image1.gif")
        Me.imgList1.Images.SetKeyName(1, "Image1.gif")
        Me.imgList1.Images.SetKeyName(2, "Image2.gif")
        Me.imgList1.Images.SetKeyName(3, "Image3.gif")
        Me.imgList1.Images.SetKeyName(4, "Image4.gif")
        '
        'lblCon1
        '
        Me.lblCon1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCon1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCon1.Location = New System.Drawing.Point(571, 41)
        Me.lblCon1.Name = "lblCon1"
        Me.lblCon1.Size = New System.Drawing.Size(194, 32)
        Me.lblCon1.TabIndex = 37
        '
        'lblCon2
        '
        Me.lblCon2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCon2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCon2.Location = New System.Drawing.Point(571, 84)
        Me.lblCon2.Name = "lblCon2"
        Me.lblCon2.Size = New System.Drawing.Size(208, 24)
        Me.lblCon2.TabIndex = 37
        '
        'lblCon3
        '
        Me.lblCon3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCon3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCon3.Location = New System.Drawing.Point(571, 119)
        Me.lblCon3.Name = "lblCon3"
        Me.lblCon3.Size = New System.Drawing.Size(208, 26)
        Me.lblCon3.TabIndex = 37
        '
        'lblCon4
        '
        Me.lblCon4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCon4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCon4.Location = New System.Drawing.Point(571, 161)
        Me.lblCon4.Name = "lblCon4"
        Me.lblCon4.Size = New System.Drawing.Size(208, 15)
        Me.lblCon4.TabIndex = 37
        '
        'Check2
        '
        Me.Check2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Check2.ForeColor = System.Drawing.Color.Maroon
        Me.Check2.Location = New System.Drawing.Point(9, 417)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(373, 17)
        Me.Check2.TabIndex = 38
        Me.Check2.Text = "Check2"
        Me.Check2.UseVisualStyleBackColor = False
        '
        'SK_FrmCusparty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(544, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.Check2)
        Me.Controls.Add(Me.lblCon4)
        Me.Controls.Add(Me.lblCon3)
        Me.Controls.Add(Me.lblCon2)
        Me.Controls.Add(Me.lblCon1)
        Me.Controls.Add(Me.Image4)
        Me.Controls.Add(Me.Image3)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.cbCheckReject)
        Me.Controls.Add(Me.MSHFlexGrid3)
        Me.Controls.Add(Me.MSHFlexGrid1)
        Me.Controls.Add(Me.MSHFlexGrid2)
        Me.Controls.Add(Me.MSHFlexGrid4)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.LblGrid4)
        Me.Controls.Add(Me.LblGrid3)
        Me.Controls.Add(Me.LblGrid2)
        Me.Controls.Add(Me.LblGrid1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Check1)
        Me.Controls.Add(Me.Frame12)
        Me.Controls.Add(Me.Text1)
        Me.TopMost = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "SK_FrmCusparty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.MSHFlexGrid4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents MSHFlexGrid4 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents LblGrid4 As System.Windows.Forms.Label
    Public WithEvents LblGrid3 As System.Windows.Forms.Label
    Public WithEvents LblGrid2 As System.Windows.Forms.Label
    Public WithEvents LblGrid1 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents Frame12 As System.Windows.Forms.GroupBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents MSHFlexGrid2 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents MSHFlexGrid3 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Friend WithEvents MSHFlexGrid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Friend WithEvents cbCheckReject As System.Windows.Forms.CheckBox
    Public WithEvents Image4 As System.Windows.Forms.PictureBox
    Public WithEvents Image3 As System.Windows.Forms.PictureBox
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblCon1 As System.Windows.Forms.Label
    Friend WithEvents lblCon2 As System.Windows.Forms.Label
    Friend WithEvents lblCon3 As System.Windows.Forms.Label
    Friend WithEvents lblCon4 As System.Windows.Forms.Label
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
End Class
