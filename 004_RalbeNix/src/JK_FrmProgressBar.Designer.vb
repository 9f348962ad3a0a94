<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_FrmProgressBar
    Inherits System.Windows.Forms.Form

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents LabMsg As System.Windows.Forms.Label
    Public WithEvents LabHead As System.Windows.Forms.Label
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabShow = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.LabMsg = New System.Windows.Forms.Label()
        Me.LabHead = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabPercent = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LabMsgDetail = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.Font = New System.Drawing.Font("Wingdings 2", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(379, 236)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Ó"
        Me.ToolTip1.SetToolTip(Me.Label3, "Click here to close the current progress.")
        '
        'LabShow
        '
        Me.LabShow.BackColor = System.Drawing.Color.Transparent
        Me.LabShow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabShow.Font = New System.Drawing.Font("Webdings", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.LabShow.ForeColor = System.Drawing.Color.White
        Me.LabShow.Location = New System.Drawing.Point(377, 218)
        Me.LabShow.Name = "LabShow"
        Me.LabShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabShow.Size = New System.Drawing.Size(18, 15)
        Me.LabShow.TabIndex = 13
        Me.LabShow.Text = "6"
        Me.ToolTip1.SetToolTip(Me.LabShow, "Click here to show or hide Content.")
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line1.Location = New System.Drawing.Point(51, 228)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1, 91)
        Me.Line1.TabIndex = 6
        '
        'LabMsg
        '
        Me.LabMsg.AutoSize = True
        Me.LabMsg.BackColor = System.Drawing.Color.Transparent
        Me.LabMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabMsg.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabMsg.ForeColor = System.Drawing.Color.White
        Me.LabMsg.Location = New System.Drawing.Point(57, 253)
        Me.LabMsg.Name = "LabMsg"
        Me.LabMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabMsg.Size = New System.Drawing.Size(61, 15)
        Me.LabMsg.TabIndex = 1
        Me.LabMsg.Text = "Loading..."
        '
        'LabHead
        '
        Me.LabHead.AutoSize = True
        Me.LabHead.BackColor = System.Drawing.Color.Transparent
        Me.LabHead.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabHead.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabHead.ForeColor = System.Drawing.Color.White
        Me.LabHead.Location = New System.Drawing.Point(57, 231)
        Me.LabHead.Name = "LabHead"
        Me.LabHead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabHead.Size = New System.Drawing.Size(142, 18)
        Me.LabHead.TabIndex = 0
        Me.LabHead.Text = "Tax Detail Proceed"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Image = Global.RalbeNix.My.Resources.Resources.prog
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(7, 256)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(36, 36)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'LabPercent
        '
        Me.LabPercent.BackColor = System.Drawing.Color.Transparent
        Me.LabPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabPercent.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabPercent.ForeColor = System.Drawing.Color.White
        Me.LabPercent.Location = New System.Drawing.Point(354, 289)
        Me.LabPercent.Name = "LabPercent"
        Me.LabPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabPercent.Size = New System.Drawing.Size(43, 14)
        Me.LabPercent.TabIndex = 8
        Me.LabPercent.Text = "100%"
        Me.LabPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.White
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Lime
        Me.ProgressBar1.Location = New System.Drawing.Point(58, 271)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(335, 14)
        Me.ProgressBar1.Step = 0
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(399, 222)
        Me.Panel1.TabIndex = 10
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(2, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(395, 216)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'LabMsgDetail
        '
        Me.LabMsgDetail.BackColor = System.Drawing.Color.Transparent
        Me.LabMsgDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabMsgDetail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabMsgDetail.ForeColor = System.Drawing.Color.White
        Me.LabMsgDetail.Location = New System.Drawing.Point(57, 290)
        Me.LabMsgDetail.Name = "LabMsgDetail"
        Me.LabMsgDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabMsgDetail.Size = New System.Drawing.Size(291, 27)
        Me.LabMsgDetail.TabIndex = 11
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'JK_FrmProgressBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(113, Byte), Integer), CType(CType(162, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(405, 321)
        Me.Controls.Add(Me.LabMsgDetail)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabPercent)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabMsg)
        Me.Controls.Add(Me.LabHead)
        Me.Controls.Add(Me.LabShow)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, -2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_FrmProgressBar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LabPercent As System.Windows.Forms.Label
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents LabMsgDetail As System.Windows.Forms.Label
    Public WithEvents LabShow As System.Windows.Forms.Label
    Public WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
End Class
