<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sk_DateDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents MaskEdBox1 As System.Windows.Forms.MaskedTextBox
    Public WithEvents MaskEdBox2 As System.Windows.Forms.MaskedTextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.MaskEdBox1 = New System.Windows.Forms.MaskedTextBox()
        Me.MaskEdBox2 = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DTPicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DTPicker2 = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(32, 148)
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(153, 20)
        Me.Text1.TabIndex = 0
        Me.Text1.TabStop = False
        Me.Text1.Text = "Text1"
        Me.Text1.Visible = False
        '
        'MaskEdBox1
        '
        Me.MaskEdBox1.AllowPromptAsInput = False
        Me.MaskEdBox1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskEdBox1.Location = New System.Drawing.Point(8, 44)
        Me.MaskEdBox1.Mask = "##/##/####"
        Me.MaskEdBox1.Name = "MaskEdBox1"
        Me.MaskEdBox1.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.MaskEdBox1.Size = New System.Drawing.Size(97, 22)
        Me.MaskEdBox1.TabIndex = 1
        '
        'MaskEdBox2
        '
        Me.MaskEdBox2.AllowPromptAsInput = False
        Me.MaskEdBox2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskEdBox2.Location = New System.Drawing.Point(132, 44)
        Me.MaskEdBox2.Mask = "##/##/####"
        Me.MaskEdBox2.Name = "MaskEdBox2"
        Me.MaskEdBox2.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.MaskEdBox2.Size = New System.Drawing.Size(97, 22)
        Me.MaskEdBox2.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(132, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(113, 33)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "To Date ( Blank For End Fin. Year"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(113, 33)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "From Date ( Blank For Start Fin. Year"
        '
        'DTPicker1
        '
        Me.DTPicker1.Cursor = System.Windows.Forms.Cursors.Default
        Me.DTPicker1.CustomFormat = "dd/MM/yyyy"
        Me.DTPicker1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold)
        Me.DTPicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPicker1.Location = New System.Drawing.Point(8, 44)
        Me.DTPicker1.Name = "DTPicker1"
        Me.DTPicker1.Size = New System.Drawing.Size(113, 22)
        Me.DTPicker1.TabIndex = 7
        Me.DTPicker1.Value = New Date(2018, 9, 18, 12, 16, 17, 0)
        '
        'DTPicker2
        '
        Me.DTPicker2.Cursor = System.Windows.Forms.Cursors.Default
        Me.DTPicker2.CustomFormat = "dd/MM/yyyy"
        Me.DTPicker2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold)
        Me.DTPicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPicker2.Location = New System.Drawing.Point(132, 44)
        Me.DTPicker2.Name = "DTPicker2"
        Me.DTPicker2.Size = New System.Drawing.Size(113, 22)
        Me.DTPicker2.TabIndex = 8
        Me.DTPicker2.Value = New Date(2018, 9, 18, 12, 16, 17, 0)
        '
        'Sk_DateDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(253, 79)
        Me.ControlBox = False
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.MaskEdBox1)
        Me.Controls.Add(Me.MaskEdBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DTPicker1)
        Me.Controls.Add(Me.DTPicker2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "Sk_DateDialog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DATE RANGE SELECTION"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DTPicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPicker2 As System.Windows.Forms.DateTimePicker
End Class
