' Layout of the voucher entry window: only the controls and properties its code uses. Frame5
' holds the voucher number and date, Frame3 the Dr/Cr line entry, Frame1 the cheque and
' narration fields, Frame4 the accept/reject buttons and Frame8 the head/district split panel.
Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.MaskedTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Text15 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Text78 = New System.Windows.Forms.TextBox()
        Me.txtReverseBasisGross = New System.Windows.Forms.TextBox()
        Me.Radpapur = New System.Windows.Forms.RadioButton()
        Me.Raddexpense = New System.Windows.Forms.RadioButton()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.MSHFlexGrid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Text11 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Text12 = New System.Windows.Forms.MaskedTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Text13 = New System.Windows.Forms.TextBox()
        Me.Text14 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Text20 = New System.Windows.Forms.MaskedTextBox()
        Me.Frame4 = New System.Windows.Forms.Panel()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command10 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.cbAdvancePayment = New System.Windows.Forms.CheckBox()
        Me.ChkCreditinput = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblstateCode = New System.Windows.Forms.Label()
        Me.LblstateName = New System.Windows.Forms.Label()
        Me.LblGstinNo = New System.Windows.Forms.Label()
        Me.LabelAdj = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.txtPcode = New System.Windows.Forms.TextBox()
        Me.MSHFlexGrid2 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.MSHFlexGrid3 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.Text17 = New System.Windows.Forms.TextBox()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.Text18 = New System.Windows.Forms.TextBox()
        Me.Text19 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Sk_AdjustGrid = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtonamt = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Txttaxamt = New System.Windows.Forms.TextBox()
        Me.txtpartytype = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSHFlexGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSHFlexGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Sk_AdjustGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Location = New System.Drawing.Point(8, 0)
        Me.Frame5.Size = New System.Drawing.Size(784, 64)
        Me.Controls.Add(Me.Frame5)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Voucher No."
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Text1.Name = "Text1"
        Me.Text1.Location = New System.Drawing.Point(90, 14)
        Me.Text1.Size = New System.Drawing.Size(90, 20)
        Me.Frame5.Controls.Add(Me.Text1)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Number"
        Me.Label9.Location = New System.Drawing.Point(8, 40)
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.Visible = False
        Me.Frame5.Controls.Add(Me.Label9)
        Me.Text10.Name = "Text10"
        Me.Text10.Location = New System.Drawing.Point(90, 38)
        Me.Text10.Size = New System.Drawing.Size(90, 20)
        Me.Text10.Visible = False
        Me.Frame5.Controls.Add(Me.Text10)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Date"
        Me.Label2.Location = New System.Drawing.Point(190, 16)
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Frame5.Controls.Add(Me.Label2)
        Me.Text2.Name = "Text2"
        Me.Text2.Location = New System.Drawing.Point(232, 14)
        Me.Text2.Size = New System.Drawing.Size(80, 20)
        Me.Text2.Mask = "##/##/####"
        Me.Frame5.Controls.Add(Me.Text2)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Narration"
        Me.Label8.Location = New System.Drawing.Point(320, 16)
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Frame5.Controls.Add(Me.Label8)
        Me.Text15.Name = "Text15"
        Me.Text15.Location = New System.Drawing.Point(382, 14)
        Me.Text15.Size = New System.Drawing.Size(300, 20)
        Me.Frame5.Controls.Add(Me.Text15)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(320, 40)
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Frame5.Controls.Add(Me.Label17)
        Me.Text78.Name = "Text78"
        Me.Text78.Location = New System.Drawing.Point(382, 38)
        Me.Text78.Size = New System.Drawing.Size(60, 20)
        Me.Text78.Visible = False
        Me.Frame5.Controls.Add(Me.Text78)
        Me.txtReverseBasisGross.Name = "txtReverseBasisGross"
        Me.txtReverseBasisGross.Location = New System.Drawing.Point(450, 38)
        Me.txtReverseBasisGross.Size = New System.Drawing.Size(80, 20)
        Me.txtReverseBasisGross.Visible = False
        Me.Frame5.Controls.Add(Me.txtReverseBasisGross)
        Me.Radpapur.Name = "Radpapur"
        Me.Radpapur.Text = "&Voucher"
        Me.Radpapur.Location = New System.Drawing.Point(540, 38)
        Me.Radpapur.Size = New System.Drawing.Size(80, 20)
        Me.Radpapur.Checked = True
        Me.Frame5.Controls.Add(Me.Radpapur)
        Me.Raddexpense.Name = "Raddexpense"
        Me.Raddexpense.Text = "&Expense"
        Me.Raddexpense.Location = New System.Drawing.Point(620, 38)
        Me.Raddexpense.Size = New System.Drawing.Size(80, 20)
        Me.Frame5.Controls.Add(Me.Raddexpense)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Location = New System.Drawing.Point(8, 66)
        Me.Frame3.Size = New System.Drawing.Size(784, 250)
        Me.Controls.Add(Me.Frame3)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Location = New System.Drawing.Point(8, 14)
        Me.Combo3.Size = New System.Drawing.Size(50, 21)
        Me.Frame3.Controls.Add(Me.Combo3)
        Me.Text3.Name = "Text3"
        Me.Text3.Location = New System.Drawing.Point(62, 14)
        Me.Text3.Size = New System.Drawing.Size(300, 20)
        Me.Frame3.Controls.Add(Me.Text3)
        Me.Text4.Name = "Text4"
        Me.Text4.Location = New System.Drawing.Point(366, 14)
        Me.Text4.Size = New System.Drawing.Size(100, 20)
        Me.Frame3.Controls.Add(Me.Text4)
        Me.Text5.Name = "Text5"
        Me.Text5.Location = New System.Drawing.Point(470, 14)
        Me.Text5.Size = New System.Drawing.Size(100, 20)
        Me.Frame3.Controls.Add(Me.Text5)
        Me.Text6.Name = "Text6"
        Me.Text6.Location = New System.Drawing.Point(574, 14)
        Me.Text6.Size = New System.Drawing.Size(60, 20)
        Me.Text6.Visible = False
        Me.Frame3.Controls.Add(Me.Text6)
        Me.Text8.Name = "Text8"
        Me.Text8.Location = New System.Drawing.Point(638, 14)
        Me.Text8.Size = New System.Drawing.Size(60, 20)
        Me.Text8.Visible = False
        Me.Frame3.Controls.Add(Me.Text8)
        Me.MSHFlexGrid1.Name = "MSHFlexGrid1"
        Me.MSHFlexGrid1.Location = New System.Drawing.Point(8, 40)
        Me.MSHFlexGrid1.Size = New System.Drawing.Size(768, 200)
        Me.Frame3.Controls.Add(Me.MSHFlexGrid1)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Location = New System.Drawing.Point(8, 318)
        Me.Frame1.Size = New System.Drawing.Size(784, 96)
        Me.Controls.Add(Me.Frame1)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Cheque No."
        Me.Label12.Location = New System.Drawing.Point(8, 16)
        Me.Label12.Size = New System.Drawing.Size(70, 16)
        Me.Frame1.Controls.Add(Me.Label12)
        Me.Text11.Name = "Text11"
        Me.Text11.Location = New System.Drawing.Point(80, 14)
        Me.Text11.Size = New System.Drawing.Size(100, 20)
        Me.Frame1.Controls.Add(Me.Text11)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Date"
        Me.Label13.Location = New System.Drawing.Point(186, 16)
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Frame1.Controls.Add(Me.Label13)
        Me.Text12.Name = "Text12"
        Me.Text12.Location = New System.Drawing.Point(228, 14)
        Me.Text12.Size = New System.Drawing.Size(80, 20)
        Me.Text12.Mask = "##/##/####"
        Me.Frame1.Controls.Add(Me.Text12)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Bank"
        Me.Label14.Location = New System.Drawing.Point(314, 16)
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Location = New System.Drawing.Point(356, 14)
        Me.Combo1.Size = New System.Drawing.Size(150, 21)
        Me.Frame1.Controls.Add(Me.Combo1)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Narration"
        Me.Label15.Location = New System.Drawing.Point(8, 42)
        Me.Label15.Size = New System.Drawing.Size(70, 16)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Text13.Name = "Text13"
        Me.Text13.Location = New System.Drawing.Point(80, 40)
        Me.Text13.Size = New System.Drawing.Size(426, 20)
        Me.Frame1.Controls.Add(Me.Text13)
        Me.Text14.Name = "Text14"
        Me.Text14.Location = New System.Drawing.Point(80, 64)
        Me.Text14.Size = New System.Drawing.Size(426, 20)
        Me.Frame1.Controls.Add(Me.Text14)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Date"
        Me.Label16.Location = New System.Drawing.Point(512, 16)
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Frame1.Controls.Add(Me.Label16)
        Me.Text20.Name = "Text20"
        Me.Text20.Location = New System.Drawing.Point(554, 14)
        Me.Text20.Size = New System.Drawing.Size(80, 20)
        Me.Text20.Mask = "##/##/####"
        Me.Frame1.Controls.Add(Me.Text20)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Location = New System.Drawing.Point(8, 416)
        Me.Frame4.Size = New System.Drawing.Size(784, 36)
        Me.Controls.Add(Me.Frame4)
        Me.Command1.Name = "Command1"
        Me.Command1.Text = "&Accept"
        Me.Command1.Location = New System.Drawing.Point(4, 4)
        Me.Command1.Size = New System.Drawing.Size(90, 28)
        Me.Frame4.Controls.Add(Me.Command1)
        Me.Command3.Name = "Command3"
        Me.Command3.Text = "Accept &Print"
        Me.Command3.Location = New System.Drawing.Point(98, 4)
        Me.Command3.Size = New System.Drawing.Size(90, 28)
        Me.Frame4.Controls.Add(Me.Command3)
        Me.Command2.Name = "Command2"
        Me.Command2.Text = "&Reject"
        Me.Command2.Location = New System.Drawing.Point(192, 4)
        Me.Command2.Size = New System.Drawing.Size(90, 28)
        Me.Frame4.Controls.Add(Me.Command2)
        Me.Command8.Name = "Command8"
        Me.Command8.Text = "De&lete"
        Me.Command8.Location = New System.Drawing.Point(300, 420)
        Me.Command8.Size = New System.Drawing.Size(80, 28)
        Me.Controls.Add(Me.Command8)
        Me.Command7.Name = "Command7"
        Me.Command7.Text = "A&djust"
        Me.Command7.Location = New System.Drawing.Point(384, 420)
        Me.Command7.Size = New System.Drawing.Size(80, 28)
        Me.Command7.Enabled = False
        Me.Controls.Add(Me.Command7)
        Me.Command9.Name = "Command9"
        Me.Command9.Text = "Ad&vance"
        Me.Command9.Location = New System.Drawing.Point(468, 420)
        Me.Command9.Size = New System.Drawing.Size(80, 28)
        Me.Controls.Add(Me.Command9)
        Me.Command10.Name = "Command10"
        Me.Command10.Text = "Re&v. Charge"
        Me.Command10.Location = New System.Drawing.Point(552, 420)
        Me.Command10.Size = New System.Drawing.Size(80, 28)
        Me.Command10.Enabled = False
        Me.Controls.Add(Me.Command10)
        Me.Command4.Name = "Command4"
        Me.Command4.Text = "&Ledger"
        Me.Command4.Location = New System.Drawing.Point(636, 420)
        Me.Command4.Size = New System.Drawing.Size(70, 28)
        Me.Command4.Enabled = False
        Me.Controls.Add(Me.Command4)
        Me.Command6.Name = "Command6"
        Me.Command6.Text = "&Close"
        Me.Command6.Location = New System.Drawing.Point(710, 420)
        Me.Command6.Size = New System.Drawing.Size(70, 28)
        Me.Controls.Add(Me.Command6)
        Me.cbAdvancePayment.Name = "cbAdvancePayment"
        Me.cbAdvancePayment.Text = "Advance Payment"
        Me.cbAdvancePayment.Location = New System.Drawing.Point(8, 456)
        Me.cbAdvancePayment.Size = New System.Drawing.Size(130, 20)
        Me.Controls.Add(Me.cbAdvancePayment)
        Me.ChkCreditinput.Name = "ChkCreditinput"
        Me.ChkCreditinput.Text = "Credit Input"
        Me.ChkCreditinput.Location = New System.Drawing.Point(142, 456)
        Me.ChkCreditinput.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.ChkCreditinput)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(256, 458)
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label3)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(320, 458)
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label4)
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(384, 458)
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label6)
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(448, 458)
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label11)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(512, 458)
        Me.Label18.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label18)
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(576, 458)
        Me.Label19.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label19)
        Me.Label22.Name = "Label22"
        Me.Label22.Location = New System.Drawing.Point(640, 458)
        Me.Label22.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label22)
        Me.lblstateCode.Name = "lblstateCode"
        Me.lblstateCode.Location = New System.Drawing.Point(704, 458)
        Me.lblstateCode.Size = New System.Drawing.Size(40, 16)
        Me.Controls.Add(Me.lblstateCode)
        Me.LblstateName.Name = "LblstateName"
        Me.LblstateName.Location = New System.Drawing.Point(748, 458)
        Me.LblstateName.Size = New System.Drawing.Size(50, 16)
        Me.Controls.Add(Me.LblstateName)
        Me.LblGstinNo.Name = "LblGstinNo"
        Me.LblGstinNo.Location = New System.Drawing.Point(8, 480)
        Me.LblGstinNo.Size = New System.Drawing.Size(120, 16)
        Me.Controls.Add(Me.LblGstinNo)
        Me.LabelAdj.Name = "LabelAdj"
        Me.LabelAdj.Location = New System.Drawing.Point(132, 480)
        Me.LabelAdj.Size = New System.Drawing.Size(120, 16)
        Me.Controls.Add(Me.LabelAdj)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(256, 480)
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label5)
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(320, 480)
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Controls.Add(Me.Label7)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Current Balance"
        Me.Label23.Location = New System.Drawing.Point(384, 480)
        Me.Label23.Size = New System.Drawing.Size(100, 16)
        Me.Controls.Add(Me.Label23)
        Me.Label24.Name = "Label24"
        Me.Label24.Location = New System.Drawing.Point(488, 480)
        Me.Label24.Size = New System.Drawing.Size(100, 16)
        Me.Controls.Add(Me.Label24)
        Me.Text7.Name = "Text7"
        Me.Text7.Location = New System.Drawing.Point(592, 478)
        Me.Text7.Size = New System.Drawing.Size(60, 20)
        Me.Text7.Visible = False
        Me.Controls.Add(Me.Text7)
        Me.txtPcode.Name = "txtPcode"
        Me.txtPcode.Location = New System.Drawing.Point(656, 478)
        Me.txtPcode.Size = New System.Drawing.Size(60, 20)
        Me.txtPcode.Visible = False
        Me.Controls.Add(Me.txtPcode)
        Me.MSHFlexGrid2.Name = "MSHFlexGrid2"
        Me.MSHFlexGrid2.Location = New System.Drawing.Point(8, 100)
        Me.MSHFlexGrid2.Size = New System.Drawing.Size(500, 300)
        Me.MSHFlexGrid2.Visible = False
        Me.Controls.Add(Me.MSHFlexGrid2)
        Me.MSHFlexGrid3.Name = "MSHFlexGrid3"
        Me.MSHFlexGrid3.Location = New System.Drawing.Point(8, 100)
        Me.MSHFlexGrid3.Size = New System.Drawing.Size(500, 300)
        Me.MSHFlexGrid3.Visible = False
        Me.Controls.Add(Me.MSHFlexGrid3)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Text = "Head / District"
        Me.Frame8.Location = New System.Drawing.Point(520, 100)
        Me.Frame8.Size = New System.Drawing.Size(270, 300)
        Me.Frame8.Visible = False
        Me.Controls.Add(Me.Frame8)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "District"
        Me.Label10.Location = New System.Drawing.Point(8, 16)
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Frame8.Controls.Add(Me.Label10)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Location = New System.Drawing.Point(70, 14)
        Me.Combo6.Size = New System.Drawing.Size(120, 21)
        Me.Frame8.Controls.Add(Me.Combo6)
        Me.Text17.Name = "Text17"
        Me.Text17.Location = New System.Drawing.Point(194, 14)
        Me.Text17.Size = New System.Drawing.Size(40, 20)
        Me.Frame8.Controls.Add(Me.Text17)
        Me.Command5.Name = "Command5"
        Me.Command5.Text = "&Add"
        Me.Command5.Location = New System.Drawing.Point(238, 12)
        Me.Command5.Size = New System.Drawing.Size(28, 24)
        Me.Frame8.Controls.Add(Me.Command5)
        Me.List1.Name = "List1"
        Me.List1.Location = New System.Drawing.Point(8, 42)
        Me.List1.Size = New System.Drawing.Size(180, 200)
        Me.Frame8.Controls.Add(Me.List1)
        Me.List2.Name = "List2"
        Me.List2.Location = New System.Drawing.Point(192, 42)
        Me.List2.Size = New System.Drawing.Size(70, 200)
        Me.Frame8.Controls.Add(Me.List2)
        Me.Text18.Name = "Text18"
        Me.Text18.Location = New System.Drawing.Point(192, 246)
        Me.Text18.Size = New System.Drawing.Size(70, 20)
        Me.Frame8.Controls.Add(Me.Text18)
        Me.Text19.Name = "Text19"
        Me.Text19.Location = New System.Drawing.Point(8, 246)
        Me.Text19.Size = New System.Drawing.Size(60, 20)
        Me.Frame8.Controls.Add(Me.Text19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(8, 500)
        Me.GroupBox1.Size = New System.Drawing.Size(250, 56)
        Me.GroupBox1.Visible = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Sk_AdjustGrid.Name = "Sk_AdjustGrid"
        Me.Sk_AdjustGrid.Location = New System.Drawing.Point(4, 12)
        Me.Sk_AdjustGrid.Size = New System.Drawing.Size(240, 40)
        Me.GroupBox1.Controls.Add(Me.Sk_AdjustGrid)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Location = New System.Drawing.Point(262, 500)
        Me.GroupBox2.Size = New System.Drawing.Size(530, 56)
        Me.GroupBox2.Visible = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Location = New System.Drawing.Point(4, 12)
        Me.Panel1.Size = New System.Drawing.Size(520, 40)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckBox1.Size = New System.Drawing.Size(100, 20)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(104, 0)
        Me.Button1.Size = New System.Drawing.Size(60, 24)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Label20.Name = "Label20"
        Me.Label20.Location = New System.Drawing.Point(168, 2)
        Me.Label20.Size = New System.Drawing.Size(50, 16)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.txtonamt.Name = "txtonamt"
        Me.txtonamt.Location = New System.Drawing.Point(222, 0)
        Me.txtonamt.Size = New System.Drawing.Size(70, 20)
        Me.Panel1.Controls.Add(Me.txtonamt)
        Me.Label21.Name = "Label21"
        Me.Label21.Location = New System.Drawing.Point(296, 2)
        Me.Label21.Size = New System.Drawing.Size(50, 16)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Txttaxamt.Name = "Txttaxamt"
        Me.Txttaxamt.Location = New System.Drawing.Point(350, 0)
        Me.Txttaxamt.Size = New System.Drawing.Size(70, 20)
        Me.Panel1.Controls.Add(Me.Txttaxamt)
        Me.txtpartytype.Name = "txtpartytype"
        Me.txtpartytype.Location = New System.Drawing.Point(424, 0)
        Me.txtpartytype.Size = New System.Drawing.Size(40, 20)
        Me.Panel1.Controls.Add(Me.txtpartytype)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(468, 0)
        Me.TextBox1.Size = New System.Drawing.Size(40, 20)
        Me.Panel1.Controls.Add(Me.TextBox1)
        CType(Me.MSHFlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSHFlexGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Sk_AdjustGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(800, 560)
        Me.Text = "Voucher Entry"
        Me.KeyPreview = True
        Me.Name = "Form7JK"
    End Sub
End Class
