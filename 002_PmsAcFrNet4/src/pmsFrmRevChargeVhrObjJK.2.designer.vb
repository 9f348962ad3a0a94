Partial Friend Class pmsFrmRevChargeVhrObjJK
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Frame16 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Shape2 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.txtProductName = New System.Windows.Forms.TextBox()
        Me.txthsnNo = New System.Windows.Forms.TextBox()
        Me.txtprodcat = New System.Windows.Forms.TextBox()
        Me.txtqty = New System.Windows.Forms.TextBox()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.txttaxplan = New System.Windows.Forms.TextBox()
        Me.txttaxamt = New System.Windows.Forms.TextBox()
        Me.txtdiscount = New System.Windows.Forms.TextBox()
        Me.txtDiscAmt = New System.Windows.Forms.TextBox()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.txtIndex = New System.Windows.Forms.TextBox()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.RkFlexGrid = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.txtMover = New System.Windows.Forms.TextBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGross = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbltaxamt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblproddisc = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbltotAmt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbldiscounton = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbldiscpercent = New System.Windows.Forms.Label()
        Me.lblcashdiscamt = New System.Windows.Forms.Label()
        Me.lblcashdiscounton = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblexcisecs = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblfrieght = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblotherAdj = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblroundedoff = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.lblFocusObjIndex = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblstatusWithoutsave = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rcmapplicable = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lbvoucheramt = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lbonamt = New System.Windows.Forms.Label()
        Me.txtdramt = New System.Windows.Forms.TextBox()
        Me.Txtonamount = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lbqgpamt = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lbqproddisc = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lbqltotAmt = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.lbqroundedoff = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.MaskedTextBox()
        Me.TxtVchno = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Lblstatus = New System.Windows.Forms.Label()
        Me.lblCallerForm = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.RkFlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame16.Name = "Frame16"
        Me.Frame16.Location = New System.Drawing.Point(0, 0)
        Me.Frame16.Size = New System.Drawing.Size(920, 25)
        Me.Controls.Add(Me.Frame16)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Product"
        Me.Label12.Location = New System.Drawing.Point(2, 0)
        Me.Label12.Size = New System.Drawing.Size(253, 24)
        Me.Frame16.Controls.Add(Me.Label12)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Qty"
        Me.Label14.Location = New System.Drawing.Point(401, 0)
        Me.Label14.Size = New System.Drawing.Size(85, 24)
        Me.Frame16.Controls.Add(Me.Label14)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Rate"
        Me.Label6.Location = New System.Drawing.Point(481, 0)
        Me.Label6.Size = New System.Drawing.Size(85, 24)
        Me.Frame16.Controls.Add(Me.Label6)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Tax Plan"
        Me.Label22.Location = New System.Drawing.Point(566, 0)
        Me.Label22.Size = New System.Drawing.Size(85, 24)
        Me.Frame16.Controls.Add(Me.Label22)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Tax"
        Me.Label23.Location = New System.Drawing.Point(651, 0)
        Me.Label23.Size = New System.Drawing.Size(85, 24)
        Me.Frame16.Controls.Add(Me.Label23)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Amount"
        Me.Label24.Location = New System.Drawing.Point(736, 0)
        Me.Label24.Size = New System.Drawing.Size(85, 24)
        Me.Frame16.Controls.Add(Me.Label24)
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Location = New System.Drawing.Point(821, 0)
        Me.Shape2.Size = New System.Drawing.Size(90, 24)
        Me.Frame16.Controls.Add(Me.Shape2)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Location = New System.Drawing.Point(0, 26)
        Me.Frame3.Size = New System.Drawing.Size(920, 50)
        Me.Controls.Add(Me.Frame3)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Location = New System.Drawing.Point(2, 14)
        Me.txtProductCode.Size = New System.Drawing.Size(60, 20)
        Me.txtProductCode.Visible = False
        Me.Frame3.Controls.Add(Me.txtProductCode)
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.Location = New System.Drawing.Point(2, 14)
        Me.txtProductName.Size = New System.Drawing.Size(253, 20)
        Me.Frame3.Controls.Add(Me.txtProductName)
        Me.txthsnNo.Name = "txthsnNo"
        Me.txthsnNo.Location = New System.Drawing.Point(258, 14)
        Me.txthsnNo.Size = New System.Drawing.Size(80, 20)
        Me.Frame3.Controls.Add(Me.txthsnNo)
        Me.txtprodcat.Name = "txtprodcat"
        Me.txtprodcat.Location = New System.Drawing.Point(340, 14)
        Me.txtprodcat.Size = New System.Drawing.Size(58, 20)
        Me.txtprodcat.Visible = False
        Me.Frame3.Controls.Add(Me.txtprodcat)
        Me.txtqty.Name = "txtqty"
        Me.txtqty.Location = New System.Drawing.Point(401, 14)
        Me.txtqty.Size = New System.Drawing.Size(78, 20)
        Me.Frame3.Controls.Add(Me.txtqty)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Location = New System.Drawing.Point(481, 14)
        Me.txtRate.Size = New System.Drawing.Size(82, 20)
        Me.Frame3.Controls.Add(Me.txtRate)
        Me.txttaxplan.Name = "txttaxplan"
        Me.txttaxplan.Location = New System.Drawing.Point(566, 14)
        Me.txttaxplan.Size = New System.Drawing.Size(82, 20)
        Me.Frame3.Controls.Add(Me.txttaxplan)
        Me.txttaxamt.Name = "txttaxamt"
        Me.txttaxamt.Location = New System.Drawing.Point(651, 14)
        Me.txttaxamt.Size = New System.Drawing.Size(82, 20)
        Me.Frame3.Controls.Add(Me.txttaxamt)
        Me.txtdiscount.Name = "txtdiscount"
        Me.txtdiscount.Location = New System.Drawing.Point(736, 14)
        Me.txtdiscount.Size = New System.Drawing.Size(40, 20)
        Me.Frame3.Controls.Add(Me.txtdiscount)
        Me.txtDiscAmt.Name = "txtDiscAmt"
        Me.txtDiscAmt.Location = New System.Drawing.Point(778, 14)
        Me.txtDiscAmt.Size = New System.Drawing.Size(40, 20)
        Me.Frame3.Controls.Add(Me.txtDiscAmt)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Location = New System.Drawing.Point(821, 14)
        Me.txtAmount.Size = New System.Drawing.Size(80, 20)
        Me.Frame3.Controls.Add(Me.txtAmount)
        Me.Command2.Name = "Command2"
        Me.Command2.Text = "&Add"
        Me.Command2.Location = New System.Drawing.Point(840, -2)
        Me.Command2.Size = New System.Drawing.Size(60, 16)
        Me.Command2.Visible = False
        Me.Frame3.Controls.Add(Me.Command2)
        Me.Text1.Name = "Text1"
        Me.Text1.Location = New System.Drawing.Point(2, 36)
        Me.Text1.Size = New System.Drawing.Size(40, 12)
        Me.Text1.Visible = False
        Me.Frame3.Controls.Add(Me.Text1)
        Me.txtIndex.Name = "txtIndex"
        Me.txtIndex.Location = New System.Drawing.Point(44, 36)
        Me.txtIndex.Size = New System.Drawing.Size(40, 12)
        Me.txtIndex.Visible = False
        Me.Frame3.Controls.Add(Me.txtIndex)
        Me.Command6.Name = "Command6"
        Me.Command6.Location = New System.Drawing.Point(86, 36)
        Me.Command6.Size = New System.Drawing.Size(40, 12)
        Me.Command6.Visible = False
        Me.Frame3.Controls.Add(Me.Command6)
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(130, 36)
        Me.Label15.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label15)
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(174, 36)
        Me.Label16.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label16)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(218, 36)
        Me.Label17.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label17)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(262, 36)
        Me.Label18.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label18)
        Me.Label20.Name = "Label20"
        Me.Label20.Location = New System.Drawing.Point(306, 36)
        Me.Label20.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label20)
        Me.Label21.Name = "Label21"
        Me.Label21.Location = New System.Drawing.Point(350, 36)
        Me.Label21.Size = New System.Drawing.Size(40, 12)
        Me.Frame3.Controls.Add(Me.Label21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Location = New System.Drawing.Point(0, 76)
        Me.Frame1.Size = New System.Drawing.Size(920, 150)
        Me.Controls.Add(Me.Frame1)
        Me.RkFlexGrid.Name = "RkFlexGrid"
        Me.RkFlexGrid.Location = New System.Drawing.Point(2, 10)
        Me.RkFlexGrid.Size = New System.Drawing.Size(914, 136)
        Me.Frame1.Controls.Add(Me.RkFlexGrid)
        Me.txtMover.Name = "txtMover"
        Me.txtMover.Location = New System.Drawing.Point(2, 10)
        Me.txtMover.Size = New System.Drawing.Size(60, 20)
        Me.txtMover.Visible = False
        Me.Frame1.Controls.Add(Me.txtMover)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Location = New System.Drawing.Point(0, 226)
        Me.Frame2.Size = New System.Drawing.Size(920, 90)
        Me.Controls.Add(Me.Frame2)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Gross"
        Me.Label1.Location = New System.Drawing.Point(4, 12)
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.lblGross.Name = "lblGross"
        Me.lblGross.Location = New System.Drawing.Point(66, 12)
        Me.lblGross.Size = New System.Drawing.Size(80, 16)
        Me.Frame2.Controls.Add(Me.lblGross)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Tax"
        Me.Label3.Location = New System.Drawing.Point(150, 12)
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.lbltaxamt.Name = "lbltaxamt"
        Me.lbltaxamt.Location = New System.Drawing.Point(192, 12)
        Me.lbltaxamt.Size = New System.Drawing.Size(80, 16)
        Me.Frame2.Controls.Add(Me.lbltaxamt)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Disc."
        Me.Label2.Location = New System.Drawing.Point(276, 12)
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.lblproddisc.Name = "lblproddisc"
        Me.lblproddisc.Location = New System.Drawing.Point(318, 12)
        Me.lblproddisc.Size = New System.Drawing.Size(80, 16)
        Me.Frame2.Controls.Add(Me.lblproddisc)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Total"
        Me.Label13.Location = New System.Drawing.Point(402, 12)
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Frame2.Controls.Add(Me.Label13)
        Me.lbltotAmt.Name = "lbltotAmt"
        Me.lbltotAmt.Location = New System.Drawing.Point(444, 12)
        Me.lbltotAmt.Size = New System.Drawing.Size(80, 16)
        Me.Frame2.Controls.Add(Me.lbltotAmt)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(4, 32)
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(66, 32)
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.lbldiscounton.Name = "lbldiscounton"
        Me.lbldiscounton.Location = New System.Drawing.Point(128, 32)
        Me.lbldiscounton.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lbldiscounton)
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(190, 32)
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.lbldiscpercent.Name = "lbldiscpercent"
        Me.lbldiscpercent.Location = New System.Drawing.Point(252, 32)
        Me.lbldiscpercent.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lbldiscpercent)
        Me.lblcashdiscamt.Name = "lblcashdiscamt"
        Me.lblcashdiscamt.Location = New System.Drawing.Point(314, 32)
        Me.lblcashdiscamt.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblcashdiscamt)
        Me.lblcashdiscounton.Name = "lblcashdiscounton"
        Me.lblcashdiscounton.Location = New System.Drawing.Point(376, 32)
        Me.lblcashdiscounton.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblcashdiscounton)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(438, 32)
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label8)
        Me.lblexcisecs.Name = "lblexcisecs"
        Me.lblexcisecs.Location = New System.Drawing.Point(500, 32)
        Me.lblexcisecs.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblexcisecs)
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(562, 32)
        Me.Label9.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.lblfrieght.Name = "lblfrieght"
        Me.lblfrieght.Location = New System.Drawing.Point(624, 32)
        Me.lblfrieght.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblfrieght)
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(686, 32)
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.lblotherAdj.Name = "lblotherAdj"
        Me.lblotherAdj.Location = New System.Drawing.Point(748, 32)
        Me.lblotherAdj.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblotherAdj)
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(4, 52)
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.lblroundedoff.Name = "lblroundedoff"
        Me.lblroundedoff.Location = New System.Drawing.Point(66, 52)
        Me.lblroundedoff.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.lblroundedoff)
        Me.Line4.Name = "Line4"
        Me.Line4.Location = New System.Drawing.Point(128, 52)
        Me.Line4.Size = New System.Drawing.Size(60, 2)
        Me.Frame2.Controls.Add(Me.Line4)
        Me.lblFocusObjIndex.Name = "lblFocusObjIndex"
        Me.lblFocusObjIndex.Location = New System.Drawing.Point(190, 52)
        Me.lblFocusObjIndex.Size = New System.Drawing.Size(60, 16)
        Me.lblFocusObjIndex.Visible = False
        Me.Frame2.Controls.Add(Me.lblFocusObjIndex)
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(252, 52)
        Me.Label19.Size = New System.Drawing.Size(60, 16)
        Me.Frame2.Controls.Add(Me.Label19)
        Me.lblstatusWithoutsave.Name = "lblstatusWithoutsave"
        Me.lblstatusWithoutsave.Location = New System.Drawing.Point(314, 52)
        Me.lblstatusWithoutsave.Size = New System.Drawing.Size(100, 16)
        Me.Frame2.Controls.Add(Me.lblstatusWithoutsave)
        Me.Command1.Name = "Command1"
        Me.Command1.Text = "&Accept"
        Me.Command1.Location = New System.Drawing.Point(700, 52)
        Me.Command1.Size = New System.Drawing.Size(100, 30)
        Me.Frame2.Controls.Add(Me.Command1)
        Me.Command3.Name = "Command3"
        Me.Command3.Text = "&Cancel"
        Me.Command3.Location = New System.Drawing.Point(806, 52)
        Me.Command3.Size = New System.Drawing.Size(100, 30)
        Me.Frame2.Controls.Add(Me.Command3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(0, 316)
        Me.GroupBox1.Size = New System.Drawing.Size(920, 100)
        Me.Controls.Add(Me.GroupBox1)
        Me.rcmapplicable.Name = "rcmapplicable"
        Me.rcmapplicable.Text = "RCM Applicable"
        Me.rcmapplicable.Location = New System.Drawing.Point(4, 12)
        Me.rcmapplicable.Size = New System.Drawing.Size(120, 20)
        Me.GroupBox1.Controls.Add(Me.rcmapplicable)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Voucher Amt."
        Me.Label26.Location = New System.Drawing.Point(128, 14)
        Me.Label26.Size = New System.Drawing.Size(80, 16)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.lbvoucheramt.Name = "lbvoucheramt"
        Me.lbvoucheramt.Location = New System.Drawing.Point(210, 14)
        Me.lbvoucheramt.Size = New System.Drawing.Size(80, 16)
        Me.GroupBox1.Controls.Add(Me.lbvoucheramt)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "On Amt."
        Me.Label27.Location = New System.Drawing.Point(294, 14)
        Me.Label27.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.lbonamt.Name = "lbonamt"
        Me.lbonamt.Location = New System.Drawing.Point(356, 14)
        Me.lbonamt.Size = New System.Drawing.Size(80, 16)
        Me.GroupBox1.Controls.Add(Me.lbonamt)
        Me.txtdramt.Name = "txtdramt"
        Me.txtdramt.Location = New System.Drawing.Point(440, 12)
        Me.txtdramt.Size = New System.Drawing.Size(80, 20)
        Me.GroupBox1.Controls.Add(Me.txtdramt)
        Me.Txtonamount.Name = "Txtonamount"
        Me.Txtonamount.Location = New System.Drawing.Point(524, 12)
        Me.Txtonamount.Size = New System.Drawing.Size(80, 20)
        Me.GroupBox1.Controls.Add(Me.Txtonamount)
        Me.Label25.Name = "Label25"
        Me.Label25.Location = New System.Drawing.Point(608, 14)
        Me.Label25.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.lbqgpamt.Name = "lbqgpamt"
        Me.lbqgpamt.Location = New System.Drawing.Point(670, 14)
        Me.lbqgpamt.Size = New System.Drawing.Size(80, 16)
        Me.GroupBox1.Controls.Add(Me.lbqgpamt)
        Me.Label28.Name = "Label28"
        Me.Label28.Location = New System.Drawing.Point(754, 14)
        Me.Label28.Size = New System.Drawing.Size(80, 16)
        Me.Label28.Visible = False
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.Label29.Name = "Label29"
        Me.Label29.Location = New System.Drawing.Point(838, 14)
        Me.Label29.Size = New System.Drawing.Size(80, 16)
        Me.Label29.Visible = False
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.Label31.Name = "Label31"
        Me.Label31.Location = New System.Drawing.Point(4, 36)
        Me.Label31.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.Label32.Name = "Label32"
        Me.Label32.Location = New System.Drawing.Point(66, 36)
        Me.Label32.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.Label33.Name = "Label33"
        Me.Label33.Location = New System.Drawing.Point(128, 36)
        Me.Label33.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.lbqproddisc.Name = "lbqproddisc"
        Me.lbqproddisc.Location = New System.Drawing.Point(190, 36)
        Me.lbqproddisc.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.lbqproddisc)
        Me.Label39.Name = "Label39"
        Me.Label39.Location = New System.Drawing.Point(252, 36)
        Me.Label39.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.lbqltotAmt.Name = "lbqltotAmt"
        Me.lbqltotAmt.Location = New System.Drawing.Point(314, 36)
        Me.lbqltotAmt.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.lbqltotAmt)
        Me.Label41.Name = "Label41"
        Me.Label41.Location = New System.Drawing.Point(376, 36)
        Me.Label41.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.Label42.Name = "Label42"
        Me.Label42.Location = New System.Drawing.Point(438, 36)
        Me.Label42.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.Label43.Name = "Label43"
        Me.Label43.Location = New System.Drawing.Point(500, 36)
        Me.Label43.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.Label44.Name = "Label44"
        Me.Label44.Location = New System.Drawing.Point(562, 36)
        Me.Label44.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.Label45.Name = "Label45"
        Me.Label45.Location = New System.Drawing.Point(624, 36)
        Me.Label45.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.Label46.Name = "Label46"
        Me.Label46.Location = New System.Drawing.Point(686, 36)
        Me.Label46.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label46)
        Me.Label47.Name = "Label47"
        Me.Label47.Location = New System.Drawing.Point(748, 36)
        Me.Label47.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.Label48.Name = "Label48"
        Me.Label48.Location = New System.Drawing.Point(810, 36)
        Me.Label48.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.Label49.Name = "Label49"
        Me.Label49.Location = New System.Drawing.Point(4, 56)
        Me.Label49.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.Label50.Name = "Label50"
        Me.Label50.Location = New System.Drawing.Point(66, 56)
        Me.Label50.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label50)
        Me.Label51.Name = "Label51"
        Me.Label51.Location = New System.Drawing.Point(128, 56)
        Me.Label51.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label51)
        Me.Label52.Name = "Label52"
        Me.Label52.Location = New System.Drawing.Point(190, 56)
        Me.Label52.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.Label53.Name = "Label53"
        Me.Label53.Location = New System.Drawing.Point(252, 56)
        Me.Label53.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.Label54.Name = "Label54"
        Me.Label54.Location = New System.Drawing.Point(314, 56)
        Me.Label54.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.Label55.Name = "Label55"
        Me.Label55.Location = New System.Drawing.Point(376, 56)
        Me.Label55.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label55)
        Me.lbqroundedoff.Name = "lbqroundedoff"
        Me.lbqroundedoff.Location = New System.Drawing.Point(438, 56)
        Me.lbqroundedoff.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.lbqroundedoff)
        Me.Label57.Name = "Label57"
        Me.Label57.Location = New System.Drawing.Point(500, 56)
        Me.Label57.Size = New System.Drawing.Size(60, 16)
        Me.GroupBox1.Controls.Add(Me.Label57)
        Me.Text2.Name = "Text2"
        Me.Text2.Location = New System.Drawing.Point(562, 56)
        Me.Text2.Size = New System.Drawing.Size(80, 20)
        Me.Text2.Mask = "##/##/####"
        Me.GroupBox1.Controls.Add(Me.Text2)
        Me.TxtVchno.Name = "TxtVchno"
        Me.TxtVchno.Location = New System.Drawing.Point(646, 56)
        Me.TxtVchno.Size = New System.Drawing.Size(80, 20)
        Me.GroupBox1.Controls.Add(Me.TxtVchno)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(730, 56)
        Me.Button1.Size = New System.Drawing.Size(80, 26)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "&Save"
        Me.Button2.Location = New System.Drawing.Point(814, 56)
        Me.Button2.Size = New System.Drawing.Size(80, 26)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.Lblstatus.Name = "Lblstatus"
        Me.Lblstatus.Location = New System.Drawing.Point(0, 400)
        Me.Lblstatus.Size = New System.Drawing.Size(200, 16)
        Me.Lblstatus.Visible = False
        Me.Controls.Add(Me.Lblstatus)
        Me.lblCallerForm.Name = "lblCallerForm"
        Me.lblCallerForm.Location = New System.Drawing.Point(204, 400)
        Me.lblCallerForm.Size = New System.Drawing.Size(100, 16)
        Me.lblCallerForm.Visible = False
        Me.Controls.Add(Me.lblCallerForm)
        Me.Timer1.Interval = 500
        CType(Me.RkFlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(920, 420)
        Me.Text = "Reverse Charge Detail"
        Me.Name = "pmsFrmRevChargeVhrObjJK"
    End Sub
#End Region
End Class
