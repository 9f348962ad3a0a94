<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeleteIRN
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxCancelRes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxCancelRem = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelBillNo = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelIrnNo = New System.Windows.Forms.Label()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.btnDeleteIRN = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(104, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "EInvoice Delete"
        '
        'TextBoxCancelRes
        '
        Me.TextBoxCancelRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxCancelRes.Location = New System.Drawing.Point(132, 121)
        Me.TextBoxCancelRes.Name = "TextBoxCancelRes"
        Me.TextBoxCancelRes.Size = New System.Drawing.Size(164, 22)
        Me.TextBoxCancelRes.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 167)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Cancel Remarks"
        '
        'TextBoxCancelRem
        '
        Me.TextBoxCancelRem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxCancelRem.Location = New System.Drawing.Point(132, 167)
        Me.TextBoxCancelRem.Name = "TextBoxCancelRem"
        Me.TextBoxCancelRem.Size = New System.Drawing.Size(164, 22)
        Me.TextBoxCancelRem.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Cancel reason"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Bill No."
        '
        'LabelBillNo
        '
        Me.LabelBillNo.AutoSize = True
        Me.LabelBillNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBillNo.Location = New System.Drawing.Point(129, 65)
        Me.LabelBillNo.Name = "LabelBillNo"
        Me.LabelBillNo.Size = New System.Drawing.Size(50, 16)
        Me.LabelBillNo.TabIndex = 0
        Me.LabelBillNo.Text = "Bill No."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "IRN number"
        '
        'LabelIrnNo
        '
        Me.LabelIrnNo.AutoSize = True
        Me.LabelIrnNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelIrnNo.Location = New System.Drawing.Point(129, 91)
        Me.LabelIrnNo.Name = "LabelIrnNo"
        Me.LabelIrnNo.Size = New System.Drawing.Size(55, 16)
        Me.LabelIrnNo.TabIndex = 0
        Me.LabelIrnNo.Text = "IRN No."
        '
        'BtnClose
        '
        Me.BtnClose.BackColor = System.Drawing.Color.Red
        Me.BtnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BtnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnClose.Location = New System.Drawing.Point(250, 229)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnClose.Size = New System.Drawing.Size(64, 26)
        Me.BtnClose.TabIndex = 102
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'btnDeleteIRN
        '
        Me.btnDeleteIRN.BackColor = System.Drawing.Color.GreenYellow
        Me.btnDeleteIRN.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDeleteIRN.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDeleteIRN.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnDeleteIRN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteIRN.Location = New System.Drawing.Point(132, 229)
        Me.btnDeleteIRN.Name = "btnDeleteIRN"
        Me.btnDeleteIRN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDeleteIRN.Size = New System.Drawing.Size(82, 26)
        Me.btnDeleteIRN.TabIndex = 101
        Me.btnDeleteIRN.Text = "&Delete"
        Me.btnDeleteIRN.UseVisualStyleBackColor = False
        '
        'FrmDeleteIRN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(367, 303)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.btnDeleteIRN)
        Me.Controls.Add(Me.TextBoxCancelRem)
        Me.Controls.Add(Me.LabelIrnNo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LabelBillNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxCancelRes)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmDeleteIRN"
        Me.Text = "Delete IRN"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCancelRes As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCancelRem As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelBillNo As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelIrnNo As System.Windows.Forms.Label
    Public WithEvents BtnClose As System.Windows.Forms.Button
    Public WithEvents btnDeleteIRN As System.Windows.Forms.Button
End Class
