<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_FrmCustomeMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_FrmCustomeMsgBox))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbMsgHeader = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.imgList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btPnl4 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.btPnl3 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btPnl2 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btPnl1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.lbMsgText = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lbMsgBottomText = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblFocus = New System.Windows.Forms.Label()
        Me.lblOpr = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.btPnl4.SuspendLayout()
        Me.btPnl3.SuspendLayout()
        Me.btPnl2.SuspendLayout()
        Me.btPnl1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(501, 42)
        Me.Panel1.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.lbMsgHeader)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(60, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(441, 42)
        Me.Panel3.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(381, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(60, 42)
        Me.Panel2.TabIndex = 1
        '
        'lbMsgHeader
        '
        Me.lbMsgHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbMsgHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsgHeader.ForeColor = System.Drawing.Color.White
        Me.lbMsgHeader.Location = New System.Drawing.Point(0, 0)
        Me.lbMsgHeader.Name = "lbMsgHeader"
        Me.lbMsgHeader.Size = New System.Drawing.Size(441, 42)
        Me.lbMsgHeader.TabIndex = 0
        Me.lbMsgHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Transparent
        Me.Panel11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel11.Controls.Add(Me.Label4)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(60, 42)
        Me.Panel11.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label4.ImageIndex = 1
        Me.Label4.ImageList = Me.imgList
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 42)
        Me.Label4.TabIndex = 4
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgList.Images.SetKeyName(0, "onebit_35.png")
        Me.imgList.Images.SetKeyName(1, "onebit_36.png")
        Me.imgList.Images.SetKeyName(2, "onebit_38.png")
        Me.imgList.Images.SetKeyName(3, "onebit_37.png")
        Me.imgList.Images.SetKeyName(4, "onebit_34.png")
        Me.imgList.Images.SetKeyName(5, "onebit_36.png")
        Me.imgList.Images.SetKeyName(6, "onebit_33.png")
        Me.imgList.Images.SetKeyName(7, "onebit_34.png")
        Me.imgList.Images.SetKeyName(8, "onebit_32.png")
        '
        'imgList1
        '
        Me.imgList1.ImageStream = CType(resources.GetObject("imgList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgList1.Images.SetKeyName(0, "")
        Me.imgList1.Images.SetKeyName(1, "")
        Me.imgList1.Images.SetKeyName(2, "")
        Me.imgList1.Images.SetKeyName(3, "")
        Me.imgList1.Images.SetKeyName(4, "")
        Me.imgList1.Images.SetKeyName(5, "")
        Me.imgList1.Images.SetKeyName(6, "")
        Me.imgList1.Images.SetKeyName(7, "")
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel6.Controls.Add(Me.Panel5)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 42)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(501, 207)
        Me.Panel6.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel5.Controls.Add(Me.btPnl4)
        Me.Panel5.Controls.Add(Me.btPnl3)
        Me.Panel5.Controls.Add(Me.btPnl2)
        Me.Panel5.Controls.Add(Me.btPnl1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 163)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(501, 44)
        Me.Panel5.TabIndex = 11
        '
        'btPnl4
        '
        Me.btPnl4.AutoSize = True
        Me.btPnl4.Controls.Add(Me.Button4)
        Me.btPnl4.Dock = System.Windows.Forms.DockStyle.Right
        Me.btPnl4.Location = New System.Drawing.Point(205, 0)
        Me.btPnl4.Name = "btPnl4"
        Me.btPnl4.Size = New System.Drawing.Size(74, 44)
        Me.btPnl4.TabIndex = 1
        Me.btPnl4.Visible = False
        '
        'Button4
        '
        Me.Button4.AutoSize = True
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button4.Location = New System.Drawing.Point(1, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(70, 28)
        Me.Button4.TabIndex = 40
        Me.Button4.UseVisualStyleBackColor = False
        '
        'btPnl3
        '
        Me.btPnl3.AutoSize = True
        Me.btPnl3.Controls.Add(Me.Button3)
        Me.btPnl3.Dock = System.Windows.Forms.DockStyle.Right
        Me.btPnl3.Location = New System.Drawing.Point(279, 0)
        Me.btPnl3.Name = "btPnl3"
        Me.btPnl3.Size = New System.Drawing.Size(74, 44)
        Me.btPnl3.TabIndex = 2
        Me.btPnl3.Visible = False
        '
        'Button3
        '
        Me.Button3.AutoSize = True
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button3.Location = New System.Drawing.Point(1, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 28)
        Me.Button3.TabIndex = 41
        Me.Button3.UseVisualStyleBackColor = False
        '
        'btPnl2
        '
        Me.btPnl2.AutoSize = True
        Me.btPnl2.Controls.Add(Me.Button2)
        Me.btPnl2.Dock = System.Windows.Forms.DockStyle.Right
        Me.btPnl2.Location = New System.Drawing.Point(353, 0)
        Me.btPnl2.Name = "btPnl2"
        Me.btPnl2.Size = New System.Drawing.Size(74, 44)
        Me.btPnl2.TabIndex = 3
        Me.btPnl2.Visible = False
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button2.Location = New System.Drawing.Point(1, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(70, 28)
        Me.Button2.TabIndex = 42
        Me.Button2.UseVisualStyleBackColor = False
        '
        'btPnl1
        '
        Me.btPnl1.AutoSize = True
        Me.btPnl1.Controls.Add(Me.Button1)
        Me.btPnl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.btPnl1.Location = New System.Drawing.Point(427, 0)
        Me.btPnl1.Name = "btPnl1"
        Me.btPnl1.Size = New System.Drawing.Size(74, 44)
        Me.btPnl1.TabIndex = 4
        Me.btPnl1.Visible = False
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(1, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 28)
        Me.Button1.TabIndex = 41
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel7.Controls.Add(Me.Panel9)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(501, 163)
        Me.Panel7.TabIndex = 5
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Panel9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel9.Controls.Add(Me.lbMsgText)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 23)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(501, 140)
        Me.Panel9.TabIndex = 5
        '
        'lbMsgText
        '
        Me.lbMsgText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbMsgText.Font = New System.Drawing.Font("Baskerville Old Face", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsgText.ForeColor = System.Drawing.Color.White
        Me.lbMsgText.Location = New System.Drawing.Point(0, 0)
        Me.lbMsgText.Name = "lbMsgText"
        Me.lbMsgText.Size = New System.Drawing.Size(501, 140)
        Me.lbMsgText.TabIndex = 3
        Me.lbMsgText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel8
        '
        Me.Panel8.AutoSize = True
        Me.Panel8.BackColor = System.Drawing.Color.Transparent
        Me.Panel8.Controls.Add(Me.Panel10)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(501, 23)
        Me.Panel8.TabIndex = 3
        '
        'Panel10
        '
        Me.Panel10.AutoSize = True
        Me.Panel10.Controls.Add(Me.Label1)
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(501, 20)
        Me.Panel10.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.ImageIndex = 7
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(501, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel4.Controls.Add(Me.lbMsgBottomText)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 249)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(501, 41)
        Me.Panel4.TabIndex = 4
        Me.Panel4.Visible = False
        '
        'lbMsgBottomText
        '
        Me.lbMsgBottomText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbMsgBottomText.Font = New System.Drawing.Font("Baskerville Old Face", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsgBottomText.ForeColor = System.Drawing.Color.White
        Me.lbMsgBottomText.Location = New System.Drawing.Point(0, 0)
        Me.lbMsgBottomText.Name = "lbMsgBottomText"
        Me.lbMsgBottomText.Size = New System.Drawing.Size(501, 41)
        Me.lbMsgBottomText.TabIndex = 1
        Me.lbMsgBottomText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFocus
        '
        Me.lblFocus.BackColor = System.Drawing.SystemColors.Control
        Me.lblFocus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocus.Location = New System.Drawing.Point(195, 319)
        Me.lblFocus.Name = "lblFocus"
        Me.lblFocus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocus.Size = New System.Drawing.Size(64, 30)
        Me.lblFocus.TabIndex = 15
        Me.lblFocus.Text = "0"
        '
        'lblOpr
        '
        Me.lblOpr.BackColor = System.Drawing.SystemColors.Control
        Me.lblOpr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOpr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOpr.Location = New System.Drawing.Point(170, 352)
        Me.lblOpr.Name = "lblOpr"
        Me.lblOpr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOpr.Size = New System.Drawing.Size(115, 30)
        Me.lblOpr.TabIndex = 16
        Me.lblOpr.Text = "0"
        '
        'JK_FrmCustomeMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(501, 291)
        Me.Controls.Add(Me.lblOpr)
        Me.Controls.Add(Me.lblFocus)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "JK_FrmCustomeMsgBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JK_FrmCustomeMsgBox"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.btPnl4.ResumeLayout(False)
        Me.btPnl4.PerformLayout()
        Me.btPnl3.ResumeLayout(False)
        Me.btPnl3.PerformLayout()
        Me.btPnl2.ResumeLayout(False)
        Me.btPnl2.PerformLayout()
        Me.btPnl1.ResumeLayout(False)
        Me.btPnl1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbMsgHeader As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lbMsgBottomText As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents lbMsgText As System.Windows.Forms.Label
    Friend WithEvents btPnl4 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents btPnl3 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents btPnl2 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btPnl1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents imgList1 As System.Windows.Forms.ImageList

    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Public WithEvents lblFocus As System.Windows.Forms.Label
    Public WithEvents lblOpr As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents imgList As System.Windows.Forms.ImageList
End Class
