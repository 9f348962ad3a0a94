-- Manufacturing database pmsM<N>.accdb (013 PmsConMfg); it also holds the main tables 013 reads
-- through that connection without a [;DATABASE=] prefix.
-- Run by the data stand-in (JetStandIn.Jet.CreateDatabase / RunScript) on SQLite: it adds COLLATE NOCASE
-- to TEXT columns. Columns are those the code reads, writes, filters or sorts on; [x] quotes SQLite words.

CREATE TABLE [batchmfgrecord] (
  Footer TEXT DEFAULT '',
  Header TEXT DEFAULT '',
  Protocolname TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0,
  Stepno INTEGER DEFAULT 0
);

CREATE TABLE [batchmfgrecorddetail] (
  Particulars TEXT DEFAULT '',
  Procedure TEXT DEFAULT '',
  Qty DOUBLE DEFAULT 0,
  Slno INTEGER DEFAULT 0,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [batchtable] (
  BatchSizeLt TEXT DEFAULT '',
  BatchSizeUnit TEXT DEFAULT '',
  batchtablename TEXT DEFAULT ''
);

CREATE TABLE [batchtabledetail1] (
  batchtablename TEXT DEFAULT '',
  pno TEXT DEFAULT '',
  quantity DOUBLE DEFAULT 0
);

CREATE TABLE [batchtabledetail2] (
  batchtablename TEXT DEFAULT '',
  Pno TEXT DEFAULT ''
);

CREATE TABLE [batchtabledetail3] (
  batchtablename TEXT DEFAULT '',
  Pno TEXT DEFAULT '',
  Quantity DOUBLE DEFAULT 0
);

CREATE TABLE [bmr] (
  ProdReportFile TEXT DEFAULT '',
  Protocolname TEXT DEFAULT '',
  Rqmaterial TEXT DEFAULT '',
  Rqtype DOUBLE DEFAULT 0,
  Sno INTEGER DEFAULT 0,
  StructureReportFile TEXT DEFAULT ''
);

CREATE TABLE [bmrdetail] (
  PrintPos TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0,
  Stepno INTEGER DEFAULT 0,
  Type TEXT DEFAULT ''
);

CREATE TABLE [bmreq] (
  Protocolname TEXT DEFAULT '',
  Remarks TEXT DEFAULT '',
  Remarks1 TEXT DEFAULT '',
  Remarks10 TEXT DEFAULT '',
  Remarks2 TEXT DEFAULT '',
  Remarks3 TEXT DEFAULT '',
  Remarks4 TEXT DEFAULT '',
  Remarks5 TEXT DEFAULT '',
  Remarks6 TEXT DEFAULT '',
  Remarks7 TEXT DEFAULT '',
  Remarks8 TEXT DEFAULT '',
  Remarks9 TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [bmreqdetail] (
  Equipment TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [bmrprocedure] (
  Sname TEXT,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [bmrsteps] (
  Sname TEXT,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [breakage] (
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT ''
);

CREATE TABLE [breakagedetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0
);

CREATE TABLE [challan] (
  cashdiscount DOUBLE DEFAULT 0,
  Con_Inv TEXT DEFAULT '',
  convert DOUBLE DEFAULT 0,
  frieght DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0,
  invdate DATETIME,
  lrdate DATETIME,
  lrno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  proddis DOUBLE DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '',
  Sdate DATETIME,
  sno TEXT DEFAULT '',
  total DOUBLE DEFAULT 0,
  transport TEXT DEFAULT ''
);

CREATE TABLE [challandetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  actualrate DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  ConvQty DOUBLE DEFAULT 0,
  discountamount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  Excise TEXT DEFAULT '',
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  Purchaserate DOUBLE DEFAULT 0,
  Qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0,
  qtyRepl DOUBLE DEFAULT 0,
  Sno INTEGER DEFAULT 0,
  Taxper DOUBLE DEFAULT 0,
  total DOUBLE DEFAULT 0
);

CREATE TABLE [company] (
  address1 TEXT,
  address2 TEXT DEFAULT '',
  bstno TEXT,
  city TEXT,
  companyinfo TEXT DEFAULT '',
  cstno TEXT DEFAULT '',
  dlno TEXT DEFAULT '',
  Email TEXT DEFAULT '',
  faxno TEXT DEFAULT '',
  name TEXT,
  nature TEXT DEFAULT '',
  phone1 TEXT,
  phone2 TEXT DEFAULT '',
  phone3 TEXT DEFAULT '',
  pincode TEXT,
  prefix TEXT DEFAULT '',
  prodid INTEGER DEFAULT 0,
  sectorid INTEGER DEFAULT 0,
  shortname TEXT DEFAULT '',
  State TEXT DEFAULT '',
  statecode TEXT,
  suffix TEXT DEFAULT '',
  UserId TEXT DEFAULT '',
  WEBSITE TEXT DEFAULT '',
  yearfrom DATETIME,
  yearto DATETIME
);

CREATE TABLE [credit] (
  amount DOUBLE DEFAULT 0,
  cashdiscountamt DOUBLE DEFAULT 0,
  challandate DATETIME,
  challanno TEXT DEFAULT '',
  creditdate DATETIME,
  creditno TEXT DEFAULT '',
  csno INTEGER DEFAULT 0,
  freight DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0,
  lessdiscount DOUBLE DEFAULT 0,
  noofitem DOUBLE DEFAULT 0,
  paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  postinginaccount BIT DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '',
  seriesname TEXT DEFAULT ''
);

CREATE TABLE [creditdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  amount DOUBLE DEFAULT 0,
  areaname TEXT DEFAULT '',
  batchno TEXT DEFAULT '',
  batchtoprint TEXT,
  creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  districtname TEXT DEFAULT '',
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  productpos TEXT,
  qtyrepl DOUBLE DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  retinvdate DATETIME,
  RETINVNO TEXT DEFAULT '',
  scheme TEXT DEFAULT '',
  status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  taxtype TEXT DEFAULT ''
);

CREATE TABLE [cusparty] (
  Checkbox BIT DEFAULT 0,
  cuspartyno INTEGER DEFAULT 0,
  Grid1 TEXT DEFAULT '',
  Grid2 TEXT DEFAULT '',
  Grid3 TEXT DEFAULT '',
  Grid4 TEXT DEFAULT '',
  ReportName TEXT DEFAULT '',
  Textvalue TEXT DEFAULT ''
);

CREATE TABLE [dailyconsuptiondmwater] (
  dateofuse DATETIME,
  sno INTEGER DEFAULT 0
);

CREATE TABLE [dailyconsuptiondmwaterdetail] (
  sno INTEGER DEFAULT 0,
  Washingfor TEXT DEFAULT '',
  quantity DOUBLE DEFAULT 0
);

CREATE TABLE [dailymfgdmwater] (
  dateofmfg DATETIME,
  quantityproduced DOUBLE DEFAULT 0,
  sno INTEGER DEFAULT 0
);

CREATE TABLE [debit] (
  amount DOUBLE DEFAULT 0,
  challandate DATETIME,
  challanno TEXT DEFAULT '',
  Creditdate DATETIME,
  creditno TEXT DEFAULT '',
  csno INTEGER DEFAULT 0,
  Gross DOUBLE DEFAULT 0,
  lessdiscount DOUBLE DEFAULT 0,
  noofitem DOUBLE DEFAULT 0,
  otheradj DOUBLE DEFAULT 0,
  Paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  postinginaccount BIT DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '',
  seriesname TEXT DEFAULT ''
);

CREATE TABLE [debitdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  Amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '',
  creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  orgrate DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  productpos TEXT,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  rate2 DOUBLE DEFAULT 0,
  retinvdate DATETIME,
  retinvno TEXT DEFAULT '',
  scheme TEXT DEFAULT '',
  Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  taxtype TEXT DEFAULT ''
);

CREATE TABLE [department] (
  sname TEXT DEFAULT '',
  sno INTEGER DEFAULT 0
);

CREATE TABLE [eqmaster] (
  Description TEXT DEFAULT '',
  name TEXT,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [freqmaster] (
  sname TEXT DEFAULT '',
  sno INTEGER DEFAULT 0
);

CREATE TABLE [group] (
  gno INTEGER DEFAULT 0,
  groupname TEXT DEFAULT '',
  groupno INTEGER DEFAULT 0
);

CREATE TABLE [hold] (
  gross DOUBLE DEFAULT 0,
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT ''
);

CREATE TABLE [holddetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0
);

CREATE TABLE [islip] (
  Batchno TEXT DEFAULT '',
  Pno1 INTEGER DEFAULT 0,
  PSno INTEGER DEFAULT 0,
  SampleQty DOUBLE DEFAULT 0,
  Sdate DATETIME,
  Sno INTEGER DEFAULT 0,
  Tested BIT DEFAULT 0,
  Testrequired TEXT DEFAULT '',
  Type TEXT DEFAULT ''
);

CREATE TABLE [isliptype] (
  Sname TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [lqbotwashing] (
  Pno1 INTEGER DEFAULT 0,
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [lqfillingpacking] (
  Pno1 INTEGER DEFAULT 0,
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [lqfillpack] (
  Pno1 INTEGER DEFAULT 0,
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [lqfillvolseal] (
  Pno1 INTEGER DEFAULT 0,
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [lqpackingreconcilation] (
  Pno1 INTEGER DEFAULT 0,
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [officeexecutive] (
  OExecName TEXT DEFAULT '',
  SNo INTEGER DEFAULT 0
);

CREATE TABLE [orderdetail] (
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0
);

CREATE TABLE [pack] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  challandate DATETIME,
  challanno TEXT,
  con_inv TEXT DEFAULT '',
  Con_InvTout TEXT DEFAULT '',
  Con_InvType TEXT DEFAULT '',
  convert BIT DEFAULT 0,
  convert_Tout BIT DEFAULT 0,
  CSNO INTEGER DEFAULT 0,
  gross DOUBLE DEFAULT 0,
  invdate DATETIME,
  invno TEXT DEFAULT '',
  invtime TEXT DEFAULT '',
  lrdate DATETIME,
  lrno TEXT,
  Orderdate DATETIME,
  Orderno TEXT,
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '',
  salespersonno INTEGER DEFAULT 0,
  SERIESNAME TEXT DEFAULT '',
  total DOUBLE DEFAULT 0,
  transport TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0
);

CREATE TABLE [packdetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '',
  Conv_Inv TEXT DEFAULT '',
  Conv_InvType TEXT DEFAULT '',
  convert BIT DEFAULT 0,
  ConvQty DOUBLE DEFAULT 0,
  discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  discountrs DOUBLE DEFAULT 0,
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  orgrate DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  ProductPos TEXT DEFAULT '',
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  recpos TEXT DEFAULT '',
  RepQty DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '',
  tax DOUBLE DEFAULT 0,
  taxper DOUBLE DEFAULT 0,
  batchtoprint2 TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [packreturndetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [parameter] (
  AdjustLock INTEGER DEFAULT 0,
  appbatchchar TEXT DEFAULT '',
  AutoAdjustment BIT DEFAULT 0,
  AutoSchemeSaleFrom TEXT DEFAULT '',
  batchprintname TEXT DEFAULT '',
  BATCHTOPRINT TEXT DEFAULT '',
  billseriessize INTEGER DEFAULT 0,
  bookno INTEGER DEFAULT 0,
  CentralTaxName TEXT DEFAULT '',
  comboascdsc BIT DEFAULT 0,
  CustomHeadReport BIT DEFAULT 0,
  datafile TEXT DEFAULT '',
  decimalupto INTEGER DEFAULT 0,
  defaultcashcredit BIT DEFAULT 0,
  defaultprintdestination TEXT DEFAULT '',
  defaultprintmode TEXT DEFAULT '',
  distlock INTEGER DEFAULT 0,
  godown BIT DEFAULT 0,
  InvoiceFormatSelection BIT DEFAULT 0,
  InvoiceFormatSelectionReport TEXT DEFAULT '',
  LocalTaxName TEXT DEFAULT '',
  medicinecode INTEGER DEFAULT 0,
  multidiscount BIT DEFAULT 0,
  nearexpirydays TEXT DEFAULT '',
  negativebilling BIT DEFAULT 0,
  notearspace INTEGER DEFAULT 0,
  outstandingage1 INTEGER DEFAULT 0,
  outstandingage2 INTEGER DEFAULT 0,
  outstandingage3 INTEGER DEFAULT 0,
  PageEjectReport BIT DEFAULT 0,
  ProdSelectiongrid TEXT DEFAULT '',
  ProductSelectionGrid TEXT DEFAULT '',
  PurchaseReportWord TEXT DEFAULT '',
  SaleReportWord TEXT DEFAULT '',
  showcurrentbal BIT DEFAULT 0,
  showkot INTEGER DEFAULT 0,
  showprinteditmode BIT DEFAULT 0,
  StartPmsAsSystemStart BIT DEFAULT 0,
  tearoff BIT DEFAULT 0,
  tearoffreport BIT DEFAULT 0,
  tearspaceReport INTEGER DEFAULT 0,
  tinreportword TEXT DEFAULT '',
  ToutReportWord TEXT DEFAULT '',
  useexpdate BIT DEFAULT 0
);

CREATE TABLE [parameter2] (
  Description TEXT DEFAULT '',
  fieldname1 TEXT DEFAULT '',
  fieldvalue1 DOUBLE DEFAULT 0,
  fieldvalue3 TEXT DEFAULT '',
  FiledUsedName TEXT DEFAULT '',
  FiledValue2 TEXT,
  ForOperator DOUBLE DEFAULT 0,
  UsingEntryName TEXT DEFAULT ''
);

CREATE TABLE [party] (
  Aadhaarno TEXT DEFAULT '',
  accountorder TEXT DEFAULT '',
  accounttype INTEGER DEFAULT 0,
  address1 TEXT DEFAULT '',
  Address2 TEXT DEFAULT '',
  address3 TEXT DEFAULT '',
  baccountNo TEXT DEFAULT '',
  bbranchcode TEXT DEFAULT '',
  bbranchName TEXT DEFAULT '',
  billingon TEXT DEFAULT '',
  billsforlock TEXT DEFAULT '',
  bname TEXT DEFAULT '',
  bstno TEXT,
  city TEXT DEFAULT '',
  contactperson TEXT DEFAULT '',
  credit DOUBLE DEFAULT 0,
  creditlimit DOUBLE DEFAULT 0,
  cropening DOUBLE DEFAULT 0,
  cstno TEXT DEFAULT '',
  debit DOUBLE DEFAULT 0,
  dlno TEXT DEFAULT '',
  dlno2 TEXT DEFAULT '',
  dropening DOUBLE DEFAULT 0,
  email TEXT DEFAULT '',
  faxno TEXT DEFAULT '',
  IFSCCODE TEXT DEFAULT '',
  LockingDays TEXT DEFAULT '',
  monthlygross DOUBLE DEFAULT 0,
  msrno INTEGER DEFAULT 0,
  pancardno INTEGER DEFAULT 0,
  PartyDistanceInKM TEXT,
  partydistrict TEXT DEFAULT '',
  partytype INTEGER DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  phone1 TEXT,
  Phone2 TEXT DEFAULT '',
  Phone3 TEXT DEFAULT '',
  Pincode TEXT,
  PLACEOFSUPPLY TEXT DEFAULT '',
  pname TEXT,
  prefby TEXT DEFAULT '',
  printname TEXT DEFAULT '',
  SEZTYPE INTEGER DEFAULT 0,
  state TEXT DEFAULT '',
  statecode TEXT,
  status TEXT DEFAULT '',
  Supplier BIT DEFAULT 0,
  Validupto1 DATETIME
);

CREATE TABLE [processing] (
  BatchNo TEXT DEFAULT '',
  BatchSizeUnit DOUBLE DEFAULT 0,
  dateofprocessing DATETIME,
  expdate DATETIME,
  invdate DATETIME,
  MfgCost DOUBLE DEFAULT 0,
  mfgdate DATETIME,
  OtherCost DOUBLE DEFAULT 0,
  planforprocessing DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '',
  ProdLoss TEXT DEFAULT '',
  remarks TEXT DEFAULT '',
  Sno TEXT DEFAULT '',
  TotalCost DOUBLE DEFAULT 0
);

CREATE TABLE [processingchargedetail] (
  amount DOUBLE DEFAULT 0,
  Chargeno DOUBLE DEFAULT 0,
  [Percent] DOUBLE DEFAULT 0,
  Processingname DOUBLE DEFAULT 0
);

CREATE TABLE [processingindetail] (
  BatchNo TEXT DEFAULT '',
  godownname TEXT DEFAULT '',
  inpno1 INTEGER DEFAULT 0,
  inpno1qty DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '',
  rate DOUBLE DEFAULT 0
);

CREATE TABLE [processingoutdetail] (
  BatchNo TEXT DEFAULT '',
  godownname TEXT DEFAULT '',
  outpno1 INTEGER DEFAULT 0,
  outpno1qty DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '',
  rate DOUBLE DEFAULT 0
);

CREATE TABLE [prodcharge] (
  Sname TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [prodgrouptype] (
  Type TEXT DEFAULT ''
);

CREATE TABLE [prodstart] (
  Protocolname TEXT DEFAULT '',
  Sdate DATETIME,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [prodstockopening] (
  Batchno TEXT DEFAULT '',
  cstsuffered TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '',
  Expdate DATETIME,
  Godownname TEXT DEFAULT '',
  instrate DOUBLE DEFAULT 0,
  mfgdate DATETIME,
  Mrp DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  openingdate DATETIME,
  pno1 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  salerate DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT ''
);

CREATE TABLE [product] (
  caserate DOUBLE,
  commission DOUBLE DEFAULT 0,
  Company TEXT DEFAULT '',
  compdetail TEXT DEFAULT '',
  DEEMEDEXPORT TEXT DEFAULT '',
  dpack TEXT DEFAULT '',
  dpackrate DOUBLE,
  Groupname TEXT DEFAULT '',
  gstProdCategory DOUBLE,
  ImgProductPath TEXT DEFAULT '',
  INQTY DOUBLE DEFAULT 0,
  instrate DOUBLE DEFAULT 0,
  ITC TEXT DEFAULT '',
  maximum TEXT DEFAULT '',
  mfg DATETIME,
  minimum DOUBLE DEFAULT 0,
  Mrp DOUBLE DEFAULT 0,
  msrrate DOUBLE DEFAULT 0,
  noofcase TEXT DEFAULT '',
  OQTY DOUBLE DEFAULT 0,
  OUTQTY DOUBLE DEFAULT 0,
  Pack1 TEXT DEFAULT '',
  Pack2 TEXT DEFAULT '',
  Packing TEXT DEFAULT '',
  packrate DOUBLE,
  pname TEXT DEFAULT '',
  pno TEXT DEFAULT '',
  pno1 INTEGER DEFAULT 0,
  Potancil TEXT DEFAULT '',
  prdblock BIT DEFAULT 0,
  prodpack TEXT,
  productprintname TEXT DEFAULT '',
  producttype TEXT,
  Purchaserate DOUBLE DEFAULT 0,
  Purchasetax DOUBLE DEFAULT 0,
  PURTAXRETAIL TEXT DEFAULT '',
  rack TEXT,
  saleable BIT DEFAULT 0,
  saleableno INTEGER DEFAULT 0,
  Salerate DOUBLE DEFAULT 0,
  SALETAX DOUBLE DEFAULT 0,
  SaleTaxRetail TEXT DEFAULT '',
  tintax DOUBLE DEFAULT 0,
  touttax DOUBLE DEFAULT 0,
  traderate DOUBLE DEFAULT 0,
  unit TEXT DEFAULT '',
  weight DOUBLE DEFAULT 0
);

CREATE TABLE [prplanning] (
  batchsize DOUBLE DEFAULT 0,
  completed DOUBLE DEFAULT 0,
  pdate DATETIME,
  protocolname TEXT DEFAULT '',
  sdate DATETIME,
  sno INTEGER DEFAULT 0
);

CREATE TABLE [purchase] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  cashdiscountamount DOUBLE DEFAULT 0,
  challandate DATETIME,
  challanno TEXT DEFAULT '',
  cprodtax DOUBLE DEFAULT 0,
  csno INTEGER DEFAULT 0,
  duedate DATETIME,
  exciseamt DOUBLE DEFAULT 0,
  Gross DOUBLE DEFAULT 0,
  invamt DOUBLE DEFAULT 0,
  invdate DATETIME,
  invno TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0,
  kotamt DOUBLE DEFAULT 0,
  Lrdate DATETIME,
  message DOUBLE DEFAULT 0,
  noitem TEXT DEFAULT '',
  orderno TEXT DEFAULT '',
  otheradj DOUBLE DEFAULT 0,
  Paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  proddis DOUBLE DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '',
  ReverseChargeBasis DOUBLE DEFAULT 0,
  ReverseChargeBasisAmount DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0,
  sdate DATETIME,
  seriesname TEXT DEFAULT '',
  sno TEXT DEFAULT '',
  total DOUBLE DEFAULT 0,
  type TEXT
);

CREATE TABLE [purchasedetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  actualrate DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '',
  discountamount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '',
  ExciseCstAmt DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  instrate DOUBLE DEFAULT 0,
  mfgdate DATETIME,
  Mrp DOUBLE DEFAULT 0,
  msrrate DOUBLE DEFAULT 0,
  NETAMOUNT DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0,
  qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0,
  qtyrepl DOUBLE DEFAULT 0,
  salerate DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '',
  sno TEXT DEFAULT '',
  TAX DOUBLE DEFAULT 0,
  taxper DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0,
  traderate DOUBLE DEFAULT 0,
  type TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [purreturndetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [ratetype] (
  Rtypename TEXT DEFAULT ''
);

CREATE TABLE [release] (
  gross DOUBLE DEFAULT 0,
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT ''
);

CREATE TABLE [releasedetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0
);

CREATE TABLE [replacein] (
  amount DOUBLE DEFAULT 0,
  Creditdate DATETIME,
  creditno TEXT DEFAULT '',
  gross DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '',
  recno INTEGER DEFAULT 0
);

CREATE TABLE [replaceindetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  status TEXT DEFAULT '',
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [replaceout] (
  creditno TEXT DEFAULT '',
  gross DOUBLE DEFAULT 0,
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0,
  lrno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '',
  recno INTEGER DEFAULT 0
);

CREATE TABLE [replaceoutdetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0,
  Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [report] (
  DefColPos TEXT DEFAULT '',
  DefColWidth TEXT DEFAULT '',
  reportname TEXT DEFAULT '',
  sno INTEGER DEFAULT 0,
  xreportname TEXT DEFAULT ''
);

CREATE TABLE [rorder] (
  Islip TEXT DEFAULT '',
  RStandard TEXT DEFAULT '',
  Sdate DATETIME,
  Sno INTEGER DEFAULT 0,
  Type TEXT DEFAULT ''
);

CREATE TABLE [rordertype] (
  Sname TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [rqtable] (
  Prodno TEXT DEFAULT '',
  Sdate DATETIME,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [rqtabledetail] (
  Pno1 INTEGER DEFAULT 0,
  Quantity DOUBLE DEFAULT 0,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [sale] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  Address1 TEXT DEFAULT '',
  Address2 TEXT DEFAULT '',
  ADDRESSOFDELIVERY TEXT,
  amount DOUBLE DEFAULT 0,
  bank TEXT DEFAULT '',
  billingon TEXT DEFAULT '',
  camount DOUBLE DEFAULT 0,
  Cancel TEXT,
  candate DATETIME,
  cashdiscount DOUBLE DEFAULT 0,
  cgross DOUBLE DEFAULT 0,
  challandate DATETIME,
  challanno TEXT,
  consgdate DATETIME,
  consgno INTEGER DEFAULT 0,
  couriername TEXT DEFAULT '',
  cprodtax DOUBLE DEFAULT 0,
  csno INTEGER DEFAULT 0,
  Deliverypincode TEXT,
  DELIVERYSTATE TEXT,
  duedate DATETIME,
  frieght DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0,
  invdate DATETIME,
  invno TEXT,
  INVOICETYPE INTEGER DEFAULT 0,
  invtime TEXT DEFAULT '',
  lrdate DATETIME,
  lrno TEXT,
  nofcases TEXT DEFAULT '',
  noitem TEXT DEFAULT '',
  Orderdate DATETIME,
  Orderno TEXT,
  otheradj DOUBLE DEFAULT 0,
  paid DOUBLE DEFAULT 0,
  PartyDistanceInKM TEXT,
  pcode INTEGER DEFAULT 0,
  phone1 TEXT DEFAULT '',
  PLACEOFDELIVERY TEXT,
  PLACEOFSUPPLY TEXT DEFAULT '',
  postinginreport BIT DEFAULT 0,
  privatemark TEXT DEFAULT '',
  prodwisediscount DOUBLE DEFAULT 0,
  prodwisetax DOUBLE DEFAULT 0,
  rdpermit TEXT DEFAULT '',
  remarks TEXT DEFAULT '',
  roundedoff DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0,
  SERIESNAME TEXT DEFAULT '',
  STATECODESUPPLY TEXT,
  SUPDELIVERYISSAME DOUBLE,
  total DOUBLE DEFAULT 0,
  TransModeNo INTEGER,
  transport TEXT,
  type TEXT DEFAULT '',
  VehicleNo INTEGER
);

CREATE TABLE [saledetail] (
  amount DOUBLE DEFAULT 0,
  batchno TEXT DEFAULT '',
  batchtoprint TEXT,
  discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  discountrs DOUBLE DEFAULT 0,
  disfornet DOUBLE DEFAULT 0,
  disqty DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  mrp DOUBLE DEFAULT 0,
  netamount DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  orgrate DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  ProdDetail TEXT DEFAULT '',
  productpos TEXT,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  recpos TEXT DEFAULT '',
  repqty DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '',
  tax DOUBLE DEFAULT 0,
  taxper DOUBLE DEFAULT 0,
  type TEXT DEFAULT '',
  batchtoprint2 TEXT DEFAULT ''
);

CREATE TABLE [salesreturndetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [sample] (
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  postinginreport BIT DEFAULT 0,
  remarks TEXT DEFAULT '',
  total DOUBLE DEFAULT 0
);

CREATE TABLE [sampledetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  RecPos TEXT DEFAULT '',
  repqty DOUBLE DEFAULT 0,
  Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [shortage] (
  gross DOUBLE DEFAULT 0,
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '',
  total DOUBLE DEFAULT 0
);

CREATE TABLE [shortagedetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0
);

CREATE TABLE [stock] (
  Actualrate DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Entdate DATETIME,
  excise TEXT DEFAULT '',
  expdate DATETIME,
  fquantity DOUBLE,
  instrate DOUBLE,
  mfgdate DATETIME,
  mrp DOUBLE DEFAULT 0,
  msrrate DOUBLE DEFAULT 0,
  netrate DOUBLE,
  newmrp DOUBLE DEFAULT 0,
  newsalerate DOUBLE DEFAULT 0,
  Pno1 INTEGER DEFAULT 0,
  pno2 INTEGER DEFAULT 0,
  PRATEWEXCISE TEXT DEFAULT '',
  purchaserate DOUBLE DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  QuantityStrip DOUBLE DEFAULT 0,
  QuantityTAb DOUBLE DEFAULT 0,
  salerate DOUBLE,
  scheme TEXT DEFAULT '',
  traderate DOUBLE
);

CREATE TABLE [surplus] (
  gross DOUBLE DEFAULT 0,
  Invdate DATETIME,
  invno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '',
  total DOUBLE DEFAULT 0
);

CREATE TABLE [surplusdetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  repqty DOUBLE DEFAULT 0
);

CREATE TABLE [tabbatchreconcilation] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabcoatingpolishing] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabcompression] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabeqcleaning] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabfingoodtransfer] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabfriability] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tablclear] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tableaktest] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tablineclearance] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabpackingrecord] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabvisualinspection] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [tabwtvariation] (
  Prodno TEXT DEFAULT ''
);

CREATE TABLE [taxplan] (
  account INTEGER DEFAULT 0,
  afterbefore INTEGER DEFAULT 0,
  applicablefor INTEGER DEFAULT 0,
  CalculateOn TEXT DEFAULT '',
  InclusiveInMrp BIT DEFAULT 0,
  InclusiveInSaleRate BIT DEFAULT 0,
  LessPerOnAmt TEXT DEFAULT '',
  orderby INTEGER DEFAULT 0,
  [percent] DOUBLE DEFAULT 0,
  printname TEXT DEFAULT '',
  reimbursable TEXT DEFAULT '',
  schemewisetaxplan TEXT DEFAULT '',
  TAXINQTY DOUBLE DEFAULT 0,
  taxname TEXT DEFAULT '',
  taxonfree DOUBLE DEFAULT 0,
  TaxOnRate TEXT DEFAULT '',
  taxplanaccount INTEGER DEFAULT 0,
  taxsur TEXT DEFAULT ''
);

CREATE TABLE [temp] (
  DDouble DOUBLE DEFAULT 0,
  Dinteger DOUBLE DEFAULT 0,
  Dlong TEXT DEFAULT '',
  Dstring TEXT DEFAULT ''
);

CREATE TABLE [temp3] (
  AccName TEXT DEFAULT '',
  AccOnAmt DOUBLE DEFAULT 0,
  AccTax DOUBLE DEFAULT 0,
  AdjAmt DOUBLE DEFAULT 0,
  AdjBalance DOUBLE DEFAULT 0,
  AdjBillDate DATETIME,
  AdjBillGross DOUBLE DEFAULT 0,
  AdjBillno TEXT DEFAULT '',
  AdjBillsDate DATETIME,
  amount DOUBLE DEFAULT 0,
  curbal TEXT DEFAULT '',
  double1 TEXT DEFAULT '',
  double2 TEXT DEFAULT '',
  double3 TEXT DEFAULT '',
  ExtraAdjRemarks TEXT DEFAULT '',
  InvNo TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0,
  qty DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  string1 TEXT DEFAULT '',
  string2 TEXT DEFAULT '',
  string3 TEXT DEFAULT '',
  string4 TEXT DEFAULT '',
  string5 TEXT DEFAULT '',
  string6 TEXT DEFAULT '',
  string7 TEXT DEFAULT '',
  string8 TEXT DEFAULT '',
  string9 TEXT DEFAULT '',
  TotalOnTaxAmt DOUBLE DEFAULT 0,
  TotalTaxAmt DOUBLE DEFAULT 0
);

CREATE TABLE [temp333] (
  barcodepno TEXT DEFAULT '',
  ddate1 DATETIME,
  ddate2 DATETIME,
  ddouble DOUBLE DEFAULT 0,
  ddouble1 DOUBLE DEFAULT 0,
  dlong TEXT,
  dlong1 TEXT,
  dstring TEXT DEFAULT '',
  mfg TEXT DEFAULT '',
  netrate DOUBLE DEFAULT 0,
  packing TEXT DEFAULT '',
  pno TEXT DEFAULT '',
  PurchaseRate DOUBLE DEFAULT 0
);

CREATE TABLE [tinreturndetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  Creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [toutreturndetail] (
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  creditno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0,
  status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0,
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [transferin] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  cashdiscountamount DOUBLE DEFAULT 0,
  duedate DATETIME,
  exciseamt DOUBLE DEFAULT 0,
  Gross DOUBLE DEFAULT 0,
  invamt DOUBLE DEFAULT 0,
  Invdate DATETIME,
  Invno TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0,
  kotamt DOUBLE DEFAULT 0,
  Lrdate DATETIME,
  noitem TEXT DEFAULT '',
  Paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  postinginaccount BIT DEFAULT 0,
  postinginreport BIT DEFAULT 0,
  proddis DOUBLE DEFAULT 0,
  prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '',
  Sdate DATETIME,
  Sno TEXT DEFAULT '',
  total DOUBLE DEFAULT 0,
  type TEXT DEFAULT '',
  recno INTEGER DEFAULT 0
);

CREATE TABLE [transferindetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  actualrate DOUBLE DEFAULT 0,
  amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '',
  discountamount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '',
  ExciseCstAmt DOUBLE DEFAULT 0,
  Expdate DATETIME,
  godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  netamount DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  ProdDetail TEXT DEFAULT '',
  purchaserate DOUBLE DEFAULT 0,
  qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0,
  qtyrepl DOUBLE DEFAULT 0,
  salerate DOUBLE DEFAULT 0,
  schdis DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '',
  sno TEXT DEFAULT '',
  TAX DOUBLE DEFAULT 0,
  taxper DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0,
  traderate DOUBLE DEFAULT 0,
  type TEXT DEFAULT ''
);

CREATE TABLE [transferout] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT,
  Address1 TEXT DEFAULT '',
  Address2 TEXT DEFAULT '',
  bank TEXT DEFAULT '',
  cashdiscount DOUBLE DEFAULT 0,
  challandate DATETIME,
  challanno TEXT DEFAULT '',
  consgdate DATETIME,
  consgno INTEGER DEFAULT 0,
  couriername TEXT DEFAULT '',
  csno INTEGER DEFAULT 0,
  duedate DATETIME,
  frieght DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0,
  invdate DATETIME,
  invno TEXT DEFAULT '',
  INVOICETYPE INTEGER DEFAULT 0,
  invtime TEXT DEFAULT '',
  lrdate DATETIME,
  lrno TEXT DEFAULT '',
  nofcases TEXT DEFAULT '',
  noitem TEXT DEFAULT '',
  orderdate DATETIME,
  orderno TEXT DEFAULT '',
  paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0,
  postinginaccount BIT DEFAULT 0,
  postinginreport BIT DEFAULT 0,
  privatemark TEXT DEFAULT '',
  prodwisediscount DOUBLE DEFAULT 0,
  prodwisetax DOUBLE DEFAULT 0,
  rdpermit TEXT DEFAULT '',
  remarks TEXT DEFAULT '',
  roundedoff DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0,
  SeriesName TEXT DEFAULT '',
  total DOUBLE DEFAULT 0,
  transport TEXT DEFAULT '',
  type TEXT DEFAULT ''
);

CREATE TABLE [transferoutdetail] (
  amount DOUBLE DEFAULT 0,
  batchno TEXT DEFAULT '',
  batchtoprint TEXT,
  discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0,
  discountrs DOUBLE DEFAULT 0,
  disfornet DOUBLE DEFAULT 0,
  disqty DOUBLE DEFAULT 0,
  Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0,
  netamount DOUBLE DEFAULT 0,
  netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0,
  orgrate DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0,
  ProductPos TEXT DEFAULT '',
  quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0,
  recpos TEXT DEFAULT '',
  repqty DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '',
  tax DOUBLE DEFAULT 0,
  taxper DOUBLE DEFAULT 0,
  type TEXT DEFAULT '',
  batchtoprint2 TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [userlog] (
  Cname TEXT DEFAULT '',
  recno TEXT DEFAULT '',
  rtype TEXT DEFAULT '',
  sno INTEGER DEFAULT 0,
  udate DATETIME,
  username TEXT DEFAULT '',
  utime DATETIME,
  ValueText TEXT DEFAULT ''
);

CREATE TABLE [washing] (
  sno INTEGER DEFAULT 0,
  Washingname TEXT DEFAULT ''
);

CREATE INDEX party1 ON [party](pcode);
CREATE INDEX party2 ON [party](pname);
CREATE INDEX product1 ON [product](pno1);
CREATE INDEX product3 ON [product](pname);
CREATE INDEX sale1 ON [sale](invno);
CREATE INDEX purchase1 ON [purchase](sno);
CREATE INDEX credit1 ON [credit](creditno);
CREATE INDEX taxplan1 ON [taxplan](taxname);

