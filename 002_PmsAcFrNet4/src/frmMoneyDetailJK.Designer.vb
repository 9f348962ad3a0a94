<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoneyDetailJK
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
    Public WithEvents txtSupplyStateCode As System.Windows.Forms.TextBox
    Public WithEvents txtSupplyState As System.Windows.Forms.TextBox
    Public WithEvents txtPlaceOfSupply As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtadvpmt As System.Windows.Forms.TextBox
    Public WithEvents txtProductCode As System.Windows.Forms.TextBox
    Public WithEvents txtTaxAmount As System.Windows.Forms.TextBox
    Public WithEvents txtOnAmount As System.Windows.Forms.TextBox
    Public WithEvents txtAmount As System.Windows.Forms.TextBox
    Public WithEvents txtTaxPlan As System.Windows.Forms.TextBox
    Public WithEvents txtProductDesc As System.Windows.Forms.TextBox
    Public WithEvents txtProductName As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.Panel
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents lbfocus As System.Windows.Forms.Label
    Public WithEvents lblTaxDetails As System.Windows.Forms.Label
    Public WithEvents lblStatus As AxMicrosoft.Vbe.Interop.Forms.AxLabel
    Public WithEvents cbInterState As AxMicrosoft.Vbe.Interop.Forms.AxCheckBox
    Public WithEvents lblInvType As AxMicrosoft.Vbe.Interop.Forms.AxLabel
    Public WithEvents lblPartyStateCode As AxMicrosoft.Vbe.Interop.Forms.AxLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoneyDetailJK))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtSupplyStateCode = New System.Windows.Forms.TextBox
        Me.txtSupplyState = New System.Windows.Forms.TextBox
        Me.txtPlaceOfSupply = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtadvpmt = New System.Windows.Forms.TextBox
        Me.txtProductCode = New System.Windows.Forms.TextBox
        Me.txtTaxAmount = New System.Windows.Forms.TextBox
        Me.txtOnAmount = New System.Windows.Forms.TextBox
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.txtTaxPlan = New System.Windows.Forms.TextBox
        Me.txtProductDesc = New System.Windows.Forms.TextBox
        Me.txtProductName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.Panel
        Me.Command2 = New System.Windows.Forms.Button
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.lbfocus = New System.Windows.Forms.Label
        Me.lblTaxDetails = New System.Windows.Forms.Label
        Me.lblStatus = New AxMicrosoft.Vbe.Interop.Forms.AxLabel
        Me.cbInterState = New AxMicrosoft.Vbe.Interop.Forms.AxCheckBox
        Me.lblInvType = New AxMicrosoft.Vbe.Interop.Forms.AxLabel
        Me.lblPartyStateCode = New AxMicrosoft.Vbe.Interop.Forms.AxLabel
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.lblStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbInterState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblInvType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPartyStateCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "PMS"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Frame1.Controls.Add(Me.txtSupplyStateCode)
        Me.Frame1.Controls.Add(Me.txtSupplyState)
        Me.Frame1.Controls.Add(Me.txtPlaceOfSupply)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 27)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(523, 70)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Supply"
        Me.Frame1.Visible = False
        '
        'txtSupplyStateCode
        '
        Me.txtSupplyStateCode.AcceptsReturn = True
        Me.txtSupplyStateCode.BackColor = System.Drawing.Color.White
        Me.txtSupplyStateCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSupplyStateCode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSupplyStateCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSupplyStateCode.Location = New System.Drawing.Point(427, 38)
        Me.txtSupplyStateCode.MaxLength = 0
        Me.txtSupplyStateCode.Name = "txtSupplyStateCode"
        Me.txtSupplyStateCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSupplyStateCode.Size = New System.Drawing.Size(87, 22)
        Me.txtSupplyStateCode.TabIndex = 2
        Me.txtSupplyStateCode.TabStop = False
        Me.txtSupplyStateCode.Visible = False
        '
        'txtSupplyState
        '
        Me.txtSupplyState.AcceptsReturn = True
        Me.txtSupplyState.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSupplyState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSupplyState.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSupplyState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSupplyState.Location = New System.Drawing.Point(157, 38)
        Me.txtSupplyState.MaxLength = 0
        Me.txtSupplyState.Name = "txtSupplyState"
        Me.txtSupplyState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSupplyState.Size = New System.Drawing.Size(360, 22)
        Me.txtSupplyState.TabIndex = 1
        '
        'txtPlaceOfSupply
        '
        Me.txtPlaceOfSupply.AcceptsReturn = True
        Me.txtPlaceOfSupply.BackColor = System.Drawing.Color.White
        Me.txtPlaceOfSupply.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPlaceOfSupply.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlaceOfSupply.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPlaceOfSupply.Location = New System.Drawing.Point(157, 10)
        Me.txtPlaceOfSupply.MaxLength = 0
        Me.txtPlaceOfSupply.Name = "txtPlaceOfSupply"
        Me.txtPlaceOfSupply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPlaceOfSupply.Size = New System.Drawing.Size(360, 22)
        Me.txtPlaceOfSupply.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(110, 22)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "State Name"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(117, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Place Name"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Frame2.Controls.Add(Me.txtadvpmt)
        Me.Frame2.Controls.Add(Me.txtProductCode)
        Me.Frame2.Controls.Add(Me.txtTaxAmount)
        Me.Frame2.Controls.Add(Me.txtOnAmount)
        Me.Frame2.Controls.Add(Me.txtAmount)
        Me.Frame2.Controls.Add(Me.txtTaxPlan)
        Me.Frame2.Controls.Add(Me.txtProductDesc)
        Me.Frame2.Controls.Add(Me.txtProductName)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 96)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(523, 128)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'txtadvpmt
        '
        Me.txtadvpmt.AcceptsReturn = True
        Me.txtadvpmt.BackColor = System.Drawing.SystemColors.Window
        Me.txtadvpmt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtadvpmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtadvpmt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtadvpmt.Location = New System.Drawing.Point(392, 73)
        Me.txtadvpmt.MaxLength = 0
        Me.txtadvpmt.Name = "txtadvpmt"
        Me.txtadvpmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtadvpmt.Size = New System.Drawing.Size(38, 20)
        Me.txtadvpmt.TabIndex = 29
        Me.txtadvpmt.TabStop = False
        Me.txtadvpmt.Visible = False
        '
        'txtProductCode
        '
        Me.txtProductCode.AcceptsReturn = True
        Me.txtProductCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtProductCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProductCode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProductCode.Location = New System.Drawing.Point(427, 14)
        Me.txtProductCode.MaxLength = 0
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProductCode.Size = New System.Drawing.Size(87, 22)
        Me.txtProductCode.TabIndex = 1
        Me.txtProductCode.TabStop = False
        Me.txtProductCode.Visible = False
        '
        'txtTaxAmount
        '
        Me.txtTaxAmount.AcceptsReturn = True
        Me.txtTaxAmount.BackColor = System.Drawing.Color.White
        Me.txtTaxAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTaxAmount.Location = New System.Drawing.Point(381, 96)
        Me.txtTaxAmount.MaxLength = 0
        Me.txtTaxAmount.Name = "txtTaxAmount"
        Me.txtTaxAmount.ReadOnly = True
        Me.txtTaxAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxAmount.Size = New System.Drawing.Size(135, 22)
        Me.txtTaxAmount.TabIndex = 6
        Me.txtTaxAmount.TabStop = False
        Me.txtTaxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOnAmount
        '
        Me.txtOnAmount.AcceptsReturn = True
        Me.txtOnAmount.BackColor = System.Drawing.Color.White
        Me.txtOnAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOnAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOnAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOnAmount.Location = New System.Drawing.Point(157, 96)
        Me.txtOnAmount.MaxLength = 0
        Me.txtOnAmount.Name = "txtOnAmount"
        Me.txtOnAmount.ReadOnly = True
        Me.txtOnAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOnAmount.Size = New System.Drawing.Size(118, 22)
        Me.txtOnAmount.TabIndex = 5
        Me.txtOnAmount.TabStop = False
        Me.txtOnAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmount
        '
        Me.txtAmount.AcceptsReturn = True
        Me.txtAmount.BackColor = System.Drawing.Color.White
        Me.txtAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAmount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAmount.Location = New System.Drawing.Point(381, 69)
        Me.txtAmount.MaxLength = 0
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAmount.Size = New System.Drawing.Size(135, 22)
        Me.txtAmount.TabIndex = 4
        Me.txtAmount.TabStop = False
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTaxPlan
        '
        Me.txtTaxPlan.AcceptsReturn = True
        Me.txtTaxPlan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTaxPlan.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTaxPlan.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxPlan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTaxPlan.Location = New System.Drawing.Point(157, 70)
        Me.txtTaxPlan.MaxLength = 0
        Me.txtTaxPlan.Name = "txtTaxPlan"
        Me.txtTaxPlan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTaxPlan.Size = New System.Drawing.Size(117, 22)
        Me.txtTaxPlan.TabIndex = 3
        '
        'txtProductDesc
        '
        Me.txtProductDesc.AcceptsReturn = True
        Me.txtProductDesc.BackColor = System.Drawing.Color.White
        Me.txtProductDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProductDesc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductDesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProductDesc.Location = New System.Drawing.Point(157, 41)
        Me.txtProductDesc.MaxLength = 0
        Me.txtProductDesc.Name = "txtProductDesc"
        Me.txtProductDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProductDesc.Size = New System.Drawing.Size(360, 22)
        Me.txtProductDesc.TabIndex = 2
        '
        'txtProductName
        '
        Me.txtProductName.AcceptsReturn = True
        Me.txtProductName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtProductName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProductName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProductName.Location = New System.Drawing.Point(157, 14)
        Me.txtProductName.MaxLength = 0
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProductName.Size = New System.Drawing.Size(360, 22)
        Me.txtProductName.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(294, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(85, 25)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Tax Amount"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(7, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(134, 25)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "On Amount"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(297, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(64, 25)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Amount"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(7, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(75, 18)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Tax Plan"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(152, 22)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Description of Goods"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(7, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(148, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Product Name"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Frame3.Controls.Add(Me.Command2)
        Me.Frame3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(3, 215)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(520, 55)
        Me.Frame3.TabIndex = 3
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.Lime
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(388, 17)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(125, 29)
        Me.Command2.TabIndex = 0
        Me.Command2.Text = "&Close"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(94, 237)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(117, 22)
        Me.Text1.TabIndex = 5
        Me.Text1.TabStop = False
        Me.Text1.Visible = False
        '
        'lbfocus
        '
        Me.lbfocus.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbfocus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbfocus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbfocus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbfocus.Location = New System.Drawing.Point(345, 0)
        Me.lbfocus.Name = "lbfocus"
        Me.lbfocus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbfocus.Size = New System.Drawing.Size(122, 19)
        Me.lbfocus.TabIndex = 8
        Me.lbfocus.Text = "0"
        Me.lbfocus.Visible = False
        '
        'lblTaxDetails
        '
        Me.lblTaxDetails.BackColor = System.Drawing.SystemColors.Control
        Me.lblTaxDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTaxDetails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTaxDetails.Location = New System.Drawing.Point(10, 298)
        Me.lblTaxDetails.Name = "lblTaxDetails"
        Me.lblTaxDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTaxDetails.Size = New System.Drawing.Size(502, 87)
        Me.lblTaxDetails.TabIndex = 27
        Me.lblTaxDetails.Text = "Label1"
        Me.lblTaxDetails.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(120, 228)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.OcxState = CType(resources.GetObject("lblStatus.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lblStatus.Size = New System.Drawing.Size(96, 24)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Visible = False
        '
        'cbInterState
        '
        Me.cbInterState.Location = New System.Drawing.Point(6, 0)
        Me.cbInterState.Name = "cbInterState"
        Me.cbInterState.OcxState = CType(resources.GetObject("cbInterState.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cbInterState.Size = New System.Drawing.Size(271, 28)
        Me.cbInterState.TabIndex = 0
        '
        'lblInvType
        '
        Me.lblInvType.Location = New System.Drawing.Point(15, 225)
        Me.lblInvType.Name = "lblInvType"
        Me.lblInvType.OcxState = CType(resources.GetObject("lblInvType.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lblInvType.Size = New System.Drawing.Size(96, 24)
        Me.lblInvType.TabIndex = 7
        Me.lblInvType.Visible = False
        '
        'lblPartyStateCode
        '
        Me.lblPartyStateCode.Location = New System.Drawing.Point(15, 210)
        Me.lblPartyStateCode.Name = "lblPartyStateCode"
        Me.lblPartyStateCode.OcxState = CType(resources.GetObject("lblPartyStateCode.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lblPartyStateCode.Size = New System.Drawing.Size(96, 24)
        Me.lblPartyStateCode.TabIndex = 6
        Me.lblPartyStateCode.Visible = False
        '
        'frmMoneyDetailJK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(527, 271)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.lbfocus)
        Me.Controls.Add(Me.lblTaxDetails)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cbInterState)
        Me.Controls.Add(Me.lblInvType)
        Me.Controls.Add(Me.lblPartyStateCode)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(7, 21)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMoneyDetailJK"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Advance Payment Details"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        CType(Me.lblStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbInterState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblInvType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPartyStateCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
