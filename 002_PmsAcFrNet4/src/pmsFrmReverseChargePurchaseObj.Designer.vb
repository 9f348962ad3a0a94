<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pmsFrmReverseChargePurchaseObj
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Shape2 As System.Windows.Forms.Label
	Public WithEvents Frame16 As System.Windows.Forms.Panel
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents lblstatuswithoutsave As System.Windows.Forms.Label
	Public WithEvents Line5 As System.Windows.Forms.Label
	Public WithEvents Line4 As System.Windows.Forms.Label
	Public WithEvents lblroundedoff As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents lblotherAdj As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents lblfrieght As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents lblexcisecs As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblcashdiscounton As System.Windows.Forms.Label
	Public WithEvents lblcashdiscamt As System.Windows.Forms.Label
	Public WithEvents lbldiscpercent As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents lbldiscounton As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Line3 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents lbltotAmt As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lbltaxamt As System.Windows.Forms.Label
	Public WithEvents lblGross As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblproddisc As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents lblFocusObjIndex As System.Windows.Forms.Label
	Public WithEvents Shape3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.Panel
	Public WithEvents txtMover As System.Windows.Forms.TextBox
	Public WithEvents RkFlexGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
	Public WithEvents Shape1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents Lblstatus As System.Windows.Forms.Label
	Public WithEvents lblCallerForm As System.Windows.Forms.Label
    '
    'pmsFrmReverseChargePurchaseObj
    '
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pmsFrmReverseChargePurchaseObj))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Frame16 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Shape2 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.Panel()
        Me.lblstatuswithoutsave = New System.Windows.Forms.Label()
        Me.Line5 = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.lblroundedoff = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblotherAdj = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblfrieght = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblexcisecs = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblcashdiscounton = New System.Windows.Forms.Label()
        Me.lblcashdiscamt = New System.Windows.Forms.Label()
        Me.lbldiscpercent = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbldiscounton = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Line3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbltotAmt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbltaxamt = New System.Windows.Forms.Label()
        Me.lblGross = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblproddisc = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.lblFocusObjIndex = New System.Windows.Forms.Label()
        Me.Shape3 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.txtMover = New System.Windows.Forms.TextBox()
        Me.RkFlexGrid = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Shape1 = New System.Windows.Forms.Label()
        Me.Lblstatus = New System.Windows.Forms.Label()
        Me.lblCallerForm = New System.Windows.Forms.Label()
        Me.Frame16.SuspendLayout
        Me.Frame2.SuspendLayout
        Me.Frame1.SuspendLayout
        CType(Me.RkFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.Color.Lime
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(841, 23)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(78, 29)
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.Command1, "Accept")
        Me.Command1.UseVisualStyleBackColor = false
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.Color.Green
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(1176, 0)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(115, 29)
        Me.Command3.TabIndex = 4
        Me.Command3.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.Command3, "Close")
        Me.Command3.UseVisualStyleBackColor = false
        Me.Command3.Visible = false
        '
        'Frame16
        '
        Me.Frame16.BackColor = System.Drawing.SystemColors.Control
        Me.Frame16.Controls.Add(Me.Label14)
        Me.Frame16.Controls.Add(Me.Label12)
        Me.Frame16.Controls.Add(Me.Label6)
        Me.Frame16.Controls.Add(Me.Shape2)
        Me.Frame16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame16.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame16.Location = New System.Drawing.Point(0, 0)
        Me.Frame16.Name = "Frame16"
        Me.Frame16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame16.Size = New System.Drawing.Size(923, 25)
        Me.Frame16.TabIndex = 32
        Me.Frame16.Text = "Frame16"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(401, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(85, 24)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "UID NO:"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(253, 25)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Reverse Charge Detail"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(481, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(85, 24)
        Me.Label6.TabIndex = 33
        '
        'Shape2
        '
        Me.Shape2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Shape2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Shape2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Shape2.Location = New System.Drawing.Point(0, 0)
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Size = New System.Drawing.Size(919, 25)
        Me.Shape2.TabIndex = 36
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Frame2.Controls.Add(Me.Command3)
        Me.Frame2.Controls.Add(Me.lblstatuswithoutsave)
        Me.Frame2.Controls.Add(Me.Line5)
        Me.Frame2.Controls.Add(Me.Line4)
        Me.Frame2.Controls.Add(Me.lblroundedoff)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Controls.Add(Me.lblotherAdj)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.lblfrieght)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.lblexcisecs)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.lblcashdiscounton)
        Me.Frame2.Controls.Add(Me.lblcashdiscamt)
        Me.Frame2.Controls.Add(Me.lbldiscpercent)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.lbldiscounton)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.Line3)
        Me.Frame2.Controls.Add(Me.Label13)
        Me.Frame2.Controls.Add(Me.lbltotAmt)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.lbltaxamt)
        Me.Frame2.Controls.Add(Me.lblGross)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.lblproddisc)
        Me.Frame2.Controls.Add(Me.Line1)
        Me.Frame2.Controls.Add(Me.Line2)
        Me.Frame2.Controls.Add(Me.lblFocusObjIndex)
        Me.Frame2.Controls.Add(Me.Shape3)
        Me.Frame2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 219)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(925, 53)
        Me.Frame2.TabIndex = 3
        '
        'lblstatuswithoutsave
        '
        Me.lblstatuswithoutsave.BackColor = System.Drawing.SystemColors.Control
        Me.lblstatuswithoutsave.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblstatuswithoutsave.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblstatuswithoutsave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblstatuswithoutsave.Location = New System.Drawing.Point(0, 18)
        Me.lblstatuswithoutsave.Name = "lblstatuswithoutsave"
        Me.lblstatuswithoutsave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblstatuswithoutsave.Size = New System.Drawing.Size(20, 18)
        Me.lblstatuswithoutsave.TabIndex = 36
        Me.lblstatuswithoutsave.Text = "0"
        Me.lblstatuswithoutsave.Visible = false
        '
        'Line5
        '
        Me.Line5.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line5.Location = New System.Drawing.Point(670, 27)
        Me.Line5.Name = "Line5"
        Me.Line5.Size = New System.Drawing.Size(1, 27)
        Me.Line5.TabIndex = 37
        '
        'Line4
        '
        Me.Line4.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line4.Location = New System.Drawing.Point(722, 0)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(1, 18)
        Me.Line4.TabIndex = 38
        '
        'lblroundedoff
        '
        Me.lblroundedoff.BackColor = System.Drawing.Color.Transparent
        Me.lblroundedoff.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblroundedoff.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblroundedoff.ForeColor = System.Drawing.Color.Black
        Me.lblroundedoff.Location = New System.Drawing.Point(635, 27)
        Me.lblroundedoff.Name = "lblroundedoff"
        Me.lblroundedoff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblroundedoff.Size = New System.Drawing.Size(28, 21)
        Me.lblroundedoff.TabIndex = 31
        Me.lblroundedoff.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(560, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(76, 21)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Rounded:"
        '
        'lblotherAdj
        '
        Me.lblotherAdj.BackColor = System.Drawing.Color.Transparent
        Me.lblotherAdj.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblotherAdj.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblotherAdj.ForeColor = System.Drawing.Color.Black
        Me.lblotherAdj.Location = New System.Drawing.Point(476, 27)
        Me.lblotherAdj.Name = "lblotherAdj"
        Me.lblotherAdj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblotherAdj.Size = New System.Drawing.Size(76, 21)
        Me.lblotherAdj.TabIndex = 29
        Me.lblotherAdj.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(392, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(85, 21)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "OtherAdj:"
        '
        'lblfrieght
        '
        Me.lblfrieght.BackColor = System.Drawing.Color.Transparent
        Me.lblfrieght.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblfrieght.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblfrieght.ForeColor = System.Drawing.Color.Black
        Me.lblfrieght.Location = New System.Drawing.Point(317, 27)
        Me.lblfrieght.Name = "lblfrieght"
        Me.lblfrieght.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblfrieght.Size = New System.Drawing.Size(66, 21)
        Me.lblfrieght.TabIndex = 27
        Me.lblfrieght.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(233, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(85, 21)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Freight :"
        '
        'lblexcisecs
        '
        Me.lblexcisecs.BackColor = System.Drawing.Color.Transparent
        Me.lblexcisecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblexcisecs.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblexcisecs.ForeColor = System.Drawing.Color.Black
        Me.lblexcisecs.Location = New System.Drawing.Point(177, 27)
        Me.lblexcisecs.Name = "lblexcisecs"
        Me.lblexcisecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblexcisecs.Size = New System.Drawing.Size(48, 21)
        Me.lblexcisecs.TabIndex = 25
        Me.lblexcisecs.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(84, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(94, 21)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Exc+C.S:"
        '
        'lblcashdiscounton
        '
        Me.lblcashdiscounton.BackColor = System.Drawing.Color.Transparent
        Me.lblcashdiscounton.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblcashdiscounton.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblcashdiscounton.ForeColor = System.Drawing.Color.Black
        Me.lblcashdiscounton.Location = New System.Drawing.Point(831, 0)
        Me.lblcashdiscounton.Name = "lblcashdiscounton"
        Me.lblcashdiscounton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblcashdiscounton.Size = New System.Drawing.Size(10, 21)
        Me.lblcashdiscounton.TabIndex = 23
        Me.lblcashdiscounton.Text = ":"
        '
        'lblcashdiscamt
        '
        Me.lblcashdiscamt.BackColor = System.Drawing.Color.Transparent
        Me.lblcashdiscamt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblcashdiscamt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblcashdiscamt.ForeColor = System.Drawing.Color.Black
        Me.lblcashdiscamt.Location = New System.Drawing.Point(840, 0)
        Me.lblcashdiscamt.Name = "lblcashdiscamt"
        Me.lblcashdiscamt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblcashdiscamt.Size = New System.Drawing.Size(76, 21)
        Me.lblcashdiscamt.TabIndex = 22
        Me.lblcashdiscamt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldiscpercent
        '
        Me.lbldiscpercent.BackColor = System.Drawing.Color.Transparent
        Me.lbldiscpercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldiscpercent.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbldiscpercent.ForeColor = System.Drawing.Color.Black
        Me.lbldiscpercent.Location = New System.Drawing.Point(784, 0)
        Me.lbldiscpercent.Name = "lbldiscpercent"
        Me.lbldiscpercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldiscpercent.Size = New System.Drawing.Size(48, 21)
        Me.lbldiscpercent.TabIndex = 21
        Me.lbldiscpercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(728, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(57, 21)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Dis.%:"
        '
        'lbldiscounton
        '
        Me.lbldiscounton.BackColor = System.Drawing.Color.Transparent
        Me.lbldiscounton.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldiscounton.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbldiscounton.ForeColor = System.Drawing.Color.Black
        Me.lbldiscounton.Location = New System.Drawing.Point(635, 0)
        Me.lbldiscounton.Name = "lbldiscounton"
        Me.lbldiscounton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldiscounton.Size = New System.Drawing.Size(86, 21)
        Me.lbldiscounton.TabIndex = 19
        Me.lbldiscounton.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(560, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(76, 21)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Disc On:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(392, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(85, 21)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Prod.Dis:"
        '
        'Line3
        '
        Me.Line3.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line3.Location = New System.Drawing.Point(556, 0)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(1, 55)
        Me.Line3.TabIndex = 39
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "fbhfg"
        '
        'lbltotAmt
        '
        Me.lbltotAmt.BackColor = System.Drawing.Color.Transparent
        Me.lbltotAmt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltotAmt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbltotAmt.ForeColor = System.Drawing.Color.Black
        Me.lbltotAmt.Location = New System.Drawing.Point(149, 0)
        Me.lbltotAmt.Name = "lbltotAmt"
        Me.lbltotAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltotAmt.Size = New System.Drawing.Size(77, 21)
        Me.lbltotAmt.TabIndex = 13
        Me.lbltotAmt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(84, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(66, 21)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Total:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(233, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(85, 21)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Prod.Tax:"
        '
        'lbltaxamt
        '
        Me.lbltaxamt.BackColor = System.Drawing.Color.Transparent
        Me.lbltaxamt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltaxamt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbltaxamt.ForeColor = System.Drawing.Color.Black
        Me.lbltaxamt.Location = New System.Drawing.Point(317, 0)
        Me.lbltaxamt.Name = "lbltaxamt"
        Me.lbltaxamt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltaxamt.Size = New System.Drawing.Size(66, 21)
        Me.lbltaxamt.TabIndex = 10
        Me.lbltaxamt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGross
        '
        Me.lblGross.BackColor = System.Drawing.Color.Transparent
        Me.lblGross.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGross.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblGross.ForeColor = System.Drawing.Color.Black
        Me.lblGross.Location = New System.Drawing.Point(728, 27)
        Me.lblGross.Name = "lblGross"
        Me.lblGross.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGross.Size = New System.Drawing.Size(104, 21)
        Me.lblGross.TabIndex = 9
        Me.lblGross.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(672, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(57, 21)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Gross:"
        '
        'lblproddisc
        '
        Me.lblproddisc.BackColor = System.Drawing.Color.Transparent
        Me.lblproddisc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblproddisc.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblproddisc.ForeColor = System.Drawing.Color.Black
        Me.lblproddisc.Location = New System.Drawing.Point(476, 0)
        Me.lblproddisc.Name = "lblproddisc"
        Me.lblproddisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblproddisc.Size = New System.Drawing.Size(76, 21)
        Me.lblproddisc.TabIndex = 7
        Me.lblproddisc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(230, 0)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1, 55)
        Me.Line1.TabIndex = 40
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.Location = New System.Drawing.Point(390, 0)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(1, 55)
        Me.Line2.TabIndex = 41
        '
        'lblFocusObjIndex
        '
        Me.lblFocusObjIndex.BackColor = System.Drawing.SystemColors.Control
        Me.lblFocusObjIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFocusObjIndex.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFocusObjIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFocusObjIndex.Location = New System.Drawing.Point(0, 37)
        Me.lblFocusObjIndex.Name = "lblFocusObjIndex"
        Me.lblFocusObjIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFocusObjIndex.Size = New System.Drawing.Size(85, 18)
        Me.lblFocusObjIndex.TabIndex = 6
        Me.lblFocusObjIndex.Text = "0"
        Me.lblFocusObjIndex.Visible = false
        '
        'Shape3
        '
        Me.Shape3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Shape3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Shape3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Shape3.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Shape3.Location = New System.Drawing.Point(0, 0)
        Me.Shape3.Name = "Shape3"
        Me.Shape3.Size = New System.Drawing.Size(919, 52)
        Me.Shape3.TabIndex = 42
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Frame1.Controls.Add(Me.txtMover)
        Me.Frame1.Controls.Add(Me.RkFlexGrid)
        Me.Frame1.Controls.Add(Me.Shape1)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 15)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(925, 206)
        Me.Frame1.TabIndex = 0
        '
        'txtMover
        '
        Me.txtMover.AcceptsReturn = true
        Me.txtMover.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.txtMover.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMover.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMover.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtMover.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMover.Location = New System.Drawing.Point(7, 165)
        Me.txtMover.MaxLength = 0
        Me.txtMover.Name = "txtMover"
        Me.txtMover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMover.Size = New System.Drawing.Size(108, 23)
        Me.txtMover.TabIndex = 2
        Me.txtMover.Text = "Text5"
        Me.txtMover.Visible = false
        '
        'RkFlexGrid
        '
        Me.RkFlexGrid.Location = New System.Drawing.Point(2, 9)
        Me.RkFlexGrid.Name = "RkFlexGrid"
        Me.RkFlexGrid.OcxState = CType(resources.GetObject("RkFlexGrid.OcxState"),System.Windows.Forms.AxHost.State)
        Me.RkFlexGrid.Size = New System.Drawing.Size(783, 159)
        Me.RkFlexGrid.TabIndex = 1
        '
        'Shape1
        '
        Me.Shape1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.Shape1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Shape1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Shape1.Location = New System.Drawing.Point(0, 9)
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Size = New System.Drawing.Size(919, 189)
        Me.Shape1.TabIndex = 3
        '
        'Lblstatus
        '
        Me.Lblstatus.BackColor = System.Drawing.SystemColors.Control
        Me.Lblstatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lblstatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Lblstatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lblstatus.Location = New System.Drawing.Point(121, 329)
        Me.Lblstatus.Name = "Lblstatus"
        Me.Lblstatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lblstatus.Size = New System.Drawing.Size(54, 18)
        Me.Lblstatus.TabIndex = 16
        Me.Lblstatus.Text = "Label2"
        '
        'lblCallerForm
        '
        Me.lblCallerForm.BackColor = System.Drawing.SystemColors.Control
        Me.lblCallerForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCallerForm.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCallerForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCallerForm.Location = New System.Drawing.Point(0, 329)
        Me.lblCallerForm.Name = "lblCallerForm"
        Me.lblCallerForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCallerForm.Size = New System.Drawing.Size(54, 18)
        Me.lblCallerForm.TabIndex = 15
        Me.lblCallerForm.Text = "Label1"
        '
        'pmsFrmReverseChargePurchaseObj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(919, 272)
        Me.ControlBox = false
        Me.Controls.Add(Me.Frame16)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Lblstatus)
        Me.Controls.Add(Me.lblCallerForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "pmsFrmReverseChargePurchaseObj"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reverse Charge Detail"
        Me.Frame16.ResumeLayout(false)
        Me.Frame2.ResumeLayout(false)
        Me.Frame2.PerformLayout
        Me.Frame1.ResumeLayout(false)
        CType(Me.RkFlexGrid,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
#End Region
End Class
