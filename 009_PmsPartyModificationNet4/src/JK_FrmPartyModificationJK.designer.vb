<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_FrmPartyModificationJK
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BtnReject = New System.Windows.Forms.Button()
        Me.TxtCreteria = New System.Windows.Forms.TextBox()
        Me.TxtPno1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Pname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.address3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bstno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.state = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.statecode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.city = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pincode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.phone1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.phone2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.phone3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.groupname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.accounttype = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.baccountNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bbranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bbranchcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IFSCCODE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aadhaarno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pancardno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.partytypex = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SEZTYPEx = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.partytype = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SEZTYPE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HQTRNAME = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.HQTRNO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.splr = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGreen
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1050, 30)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(139, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightGreen
        Me.GroupBox3.Controls.Add(Me.ComboBox2)
        Me.GroupBox3.Controls.Add(Me.ComboBox1)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.BtnReject)
        Me.GroupBox3.Controls.Add(Me.TxtCreteria)
        Me.GroupBox3.Controls.Add(Me.TxtPno1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox3.Location = New System.Drawing.Point(0, 465)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1050, 53)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(519, 16)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(13, 21)
        Me.ComboBox2.TabIndex = 23
        Me.ComboBox2.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(397, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(13, 21)
        Me.ComboBox1.TabIndex = 22
        Me.ComboBox1.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(791, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 16)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "TOTAL :   "
        '
        'BtnReject
        '
        Me.BtnReject.BackColor = System.Drawing.Color.Lime
        Me.BtnReject.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnReject.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnReject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnReject.Location = New System.Drawing.Point(868, 16)
        Me.BtnReject.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.BtnReject.Name = "BtnReject"
        Me.BtnReject.Size = New System.Drawing.Size(179, 34)
        Me.BtnReject.TabIndex = 1
        Me.BtnReject.Text = "&Close"
        Me.BtnReject.UseVisualStyleBackColor = False
        '
        'TxtCreteria
        '
        Me.TxtCreteria.Location = New System.Drawing.Point(110, 16)
        Me.TxtCreteria.Name = "TxtCreteria"
        Me.TxtCreteria.Size = New System.Drawing.Size(23, 20)
        Me.TxtCreteria.TabIndex = 19
        Me.TxtCreteria.TabStop = False
        Me.TxtCreteria.Visible = False
        '
        'TxtPno1
        '
        Me.TxtPno1.Location = New System.Drawing.Point(139, 16)
        Me.TxtPno1.Name = "TxtPno1"
        Me.TxtPno1.Size = New System.Drawing.Size(17, 20)
        Me.TxtPno1.TabIndex = 18
        Me.TxtPno1.TabStop = False
        Me.TxtPno1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.DataGridView1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox2.Location = New System.Drawing.Point(0, 30)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1050, 435)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.Snow
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.ColumnHeadersHeight = 24
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Pname, Me.Address1, Me.Address2, Me.address3, Me.bstno, Me.state, Me.statecode, Me.city, Me.pincode, Me.phone1, Me.phone2, Me.phone3, Me.groupname, Me.pcode, Me.accounttype, Me.bname, Me.baccountNo, Me.bbranchName, Me.bbranchcode, Me.IFSCCODE, Me.Aadhaarno, Me.pancardno, Me.partytypex, Me.SEZTYPEx, Me.partytype, Me.SEZTYPE, Me.HQTRNAME, Me.HQTRNO, Me.splr})
        Me.DataGridView1.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Lime
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1044, 416)
        Me.DataGridView1.TabIndex = 0
        '
        'Pname
        '
        Me.Pname.DataPropertyName = "Pname"
        Me.Pname.Frozen = True
        Me.Pname.HeaderText = "PARTY NAME"
        Me.Pname.Name = "Pname"
        Me.Pname.Width = 102
        '
        'Address1
        '
        Me.Address1.DataPropertyName = "Address1"
        Me.Address1.HeaderText = "ADDRESS1"
        Me.Address1.MaxInputLength = 60
        Me.Address1.Name = "Address1"
        Me.Address1.Width = 90
        '
        'Address2
        '
        Me.Address2.DataPropertyName = "Address2"
        Me.Address2.HeaderText = "ADDRESS2"
        Me.Address2.MaxInputLength = 60
        Me.Address2.Name = "Address2"
        Me.Address2.Width = 90
        '
        'address3
        '
        Me.address3.DataPropertyName = "address3"
        Me.address3.HeaderText = "ADDRESS3"
        Me.address3.MaxInputLength = 60
        Me.address3.Name = "address3"
        Me.address3.Width = 90
        '
        'bstno
        '
        Me.bstno.DataPropertyName = "bstno"
        Me.bstno.HeaderText = "GSTIN"
        Me.bstno.MaxInputLength = 15
        Me.bstno.Name = "bstno"
        Me.bstno.Width = 65
        '
        'state
        '
        Me.state.DataPropertyName = "state"
        Me.state.HeaderText = "STATE"
        Me.state.Name = "state"
        Me.state.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.state.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.state.Width = 67
        '
        'statecode
        '
        Me.statecode.DataPropertyName = "statecode"
        Me.statecode.HeaderText = "STCODE"
        Me.statecode.Name = "statecode"
        Me.statecode.Width = 76
        '
        'city
        '
        Me.city.DataPropertyName = "city"
        Me.city.HeaderText = "CITY"
        Me.city.Name = "city"
        Me.city.Width = 56
        '
        'pincode
        '
        Me.pincode.DataPropertyName = "pincode"
        Me.pincode.HeaderText = "PINCODE"
        Me.pincode.MaxInputLength = 7
        Me.pincode.Name = "pincode"
        Me.pincode.Width = 80
        '
        'phone1
        '
        Me.phone1.DataPropertyName = "phone1"
        Me.phone1.HeaderText = "PHONE1"
        Me.phone1.MaxInputLength = 20
        Me.phone1.Name = "phone1"
        Me.phone1.Width = 76
        '
        'phone2
        '
        Me.phone2.DataPropertyName = "phone2"
        Me.phone2.HeaderText = "PHONE2"
        Me.phone2.MaxInputLength = 20
        Me.phone2.Name = "phone2"
        Me.phone2.Width = 76
        '
        'phone3
        '
        Me.phone3.DataPropertyName = "phone3"
        Me.phone3.HeaderText = "PHONE3"
        Me.phone3.MaxInputLength = 20
        Me.phone3.Name = "phone3"
        Me.phone3.Width = 76
        '
        'groupname
        '
        Me.groupname.DataPropertyName = "groupname"
        Me.groupname.HeaderText = "ACC GROUP"
        Me.groupname.Name = "groupname"
        Me.groupname.Width = 95
        '
        'pcode
        '
        Me.pcode.DataPropertyName = "pcode"
        Me.pcode.HeaderText = "PCODE"
        Me.pcode.Name = "pcode"
        Me.pcode.Width = 69
        '
        'accounttype
        '
        Me.accounttype.DataPropertyName = "accounttype"
        Me.accounttype.HeaderText = "ACCType"
        Me.accounttype.Name = "accounttype"
        Me.accounttype.Width = 77
        '
        'bname
        '
        Me.bname.DataPropertyName = "bname"
        Me.bname.HeaderText = "BANK NAME"
        Me.bname.MaxInputLength = 30
        Me.bname.Name = "bname"
        Me.bname.Width = 95
        '
        'baccountNo
        '
        Me.baccountNo.DataPropertyName = "baccountNo"
        Me.baccountNo.HeaderText = "A/C NO"
        Me.baccountNo.MaxInputLength = 20
        Me.baccountNo.Name = "baccountNo"
        Me.baccountNo.Width = 70
        '
        'bbranchName
        '
        Me.bbranchName.DataPropertyName = "bbranchName"
        Me.bbranchName.HeaderText = "BRANCH NAME"
        Me.bbranchName.MaxInputLength = 80
        Me.bbranchName.Name = "bbranchName"
        Me.bbranchName.Width = 111
        '
        'bbranchcode
        '
        Me.bbranchcode.DataPropertyName = "bbranchcode"
        Me.bbranchcode.HeaderText = "BRANCH CODE"
        Me.bbranchcode.MaxInputLength = 10
        Me.bbranchcode.Name = "bbranchcode"
        Me.bbranchcode.Width = 110
        '
        'IFSCCODE
        '
        Me.IFSCCODE.DataPropertyName = "IFSCCODE"
        Me.IFSCCODE.HeaderText = "IFSC CODE"
        Me.IFSCCODE.MaxInputLength = 20
        Me.IFSCCODE.Name = "IFSCCODE"
        Me.IFSCCODE.Width = 88
        '
        'Aadhaarno
        '
        Me.Aadhaarno.DataPropertyName = "Aadhaarno"
        Me.Aadhaarno.HeaderText = "AADHAAR NO"
        Me.Aadhaarno.MaxInputLength = 50
        Me.Aadhaarno.Name = "Aadhaarno"
        Me.Aadhaarno.Width = 103
        '
        'pancardno
        '
        Me.pancardno.DataPropertyName = "pancardno"
        Me.pancardno.HeaderText = "PAN CARD NO"
        Me.pancardno.MaxInputLength = 50
        Me.pancardno.Name = "pancardno"
        Me.pancardno.Width = 106
        '
        'partytypex
        '
        Me.partytypex.DataPropertyName = "ptype"
        Me.partytypex.HeaderText = "PARTY TYPE"
        Me.partytypex.Items.AddRange(New Object() {"REGULAR (REGISTERED)", "COMPOSITION (REGISTERED)", "UNREGISTERED", "END USER", "UIN"})
        Me.partytypex.Name = "partytypex"
        Me.partytypex.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.partytypex.Width = 80
        '
        'SEZTYPEx
        '
        Me.SEZTYPEx.DataPropertyName = "pSEZ"
        Me.SEZTYPEx.HeaderText = "S.E.Z."
        Me.SEZTYPEx.Items.AddRange(New Object() {"", "SEZ", "SEZ DEVELOPER", "EXPORT"})
        Me.SEZTYPEx.Name = "SEZTYPEx"
        Me.SEZTYPEx.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SEZTYPEx.Width = 43
        '
        'partytype
        '
        Me.partytype.DataPropertyName = "partytype"
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.partytype.DefaultCellStyle = DataGridViewCellStyle7
        Me.partytype.HeaderText = "PARTY TYPE VALUE"
        Me.partytype.MaxInputLength = 1
        Me.partytype.Name = "partytype"
        Me.partytype.Visible = False
        Me.partytype.Width = 137
        '
        'SEZTYPE
        '
        Me.SEZTYPE.DataPropertyName = "SEZTYPE"
        DataGridViewCellStyle8.Format = "N0"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.SEZTYPE.DefaultCellStyle = DataGridViewCellStyle8
        Me.SEZTYPE.HeaderText = "S.E.Z. VALUE"
        Me.SEZTYPE.Name = "SEZTYPE"
        Me.SEZTYPE.Visible = False
        '
        'HQTRNAME
        '
        Me.HQTRNAME.DataPropertyName = "HQTRNAME"
        Me.HQTRNAME.HeaderText = "HQTRNAME"
        Me.HQTRNAME.Name = "HQTRNAME"
        Me.HQTRNAME.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.HQTRNAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.HQTRNAME.Width = 94
        '
        'HQTRNO
        '
        Me.HQTRNO.DataPropertyName = "HQTRNO"
        Me.HQTRNO.HeaderText = "HQTRNO"
        Me.HQTRNO.Name = "HQTRNO"
        Me.HQTRNO.Visible = False
        Me.HQTRNO.Width = 79
        '
        'splr
        '
        Me.splr.DataPropertyName = "splr"
        Me.splr.FalseValue = ""
        Me.splr.HeaderText = "Supplier"
        Me.splr.Name = "splr"
        Me.splr.TrueValue = ""
        Me.splr.Width = 51
        '
        'JK_FrmPartyModificationJK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 518)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "JK_FrmPartyModificationJK"
        Me.Text = "Party Master Modification"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TxtPno1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtCreteria As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BtnReject As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Pname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents address3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bstno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents state As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents statecode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents city As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pincode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents phone1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents phone2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents phone3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents groupname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents accounttype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents baccountNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bbranchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bbranchcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IFSCCODE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Aadhaarno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pancardno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents partytypex As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents SEZTYPEx As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents partytype As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SEZTYPE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HQTRNAME As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents HQTRNO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents splr As System.Windows.Forms.DataGridViewCheckBoxColumn
    Public WithEvents Label1 As System.Windows.Forms.Label
End Class
