-- Main company database pms<N>.accdb/.mdb.
-- Run by the data stand-in (JetStandIn.Jet.CreateDatabase / RunScript) on SQLite: it adds COLLATE NOCASE
-- to TEXT columns. Columns are those the code reads, writes, filters or sorts on; [x] quotes SQLite words.

CREATE TABLE [adjustvalue] (
  amount DOUBLE DEFAULT 0, fromno TEXT DEFAULT '', orderby INTEGER DEFAULT 0, tono TEXT DEFAULT '',
  Totype TEXT DEFAULT '', type DOUBLE DEFAULT 0
);

CREATE TABLE [advancetax] (
  AccountNo INTEGER DEFAULT 0, invtype TEXT DEFAULT '', mno TEXT DEFAULT '', OnAmount DOUBLE DEFAULT 0,
  TaxAmount DOUBLE DEFAULT 0, TaxPercent DOUBLE DEFAULT 0
);

CREATE TABLE [area] (
  areaname TEXT DEFAULT '', areano INTEGER DEFAULT 0, stateno INTEGER DEFAULT 0
);

CREATE TABLE [asm] (
  asmname TEXT DEFAULT '', asmno INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0, rsmno INTEGER DEFAULT 0
);

CREATE TABLE [BillSeries] (
  billtype TEXT DEFAULT '', invoicetype INTEGER DEFAULT 0, serialno INTEGER DEFAULT 0, seriesname TEXT
);

CREATE TABLE [billseriescompdetail] (
  companyno INTEGER DEFAULT 0, seriesname TEXT DEFAULT ''
);

CREATE TABLE [billserieshqtrdetail] (
  districtno INTEGER DEFAULT 0, seriesname TEXT DEFAULT ''
);

CREATE TABLE [Breakage] (
  Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0, remarks TEXT DEFAULT ''
);

CREATE TABLE [Breakagedetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [challan] (
  cashdiscount DOUBLE DEFAULT 0, Con_Inv TEXT DEFAULT '', convert DOUBLE DEFAULT 0, frieght DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0, invdate DATETIME, lrdate DATETIME, lrno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  proddis DOUBLE DEFAULT 0, prodtax DOUBLE DEFAULT 0, remarks TEXT DEFAULT '', Sdate DATETIME,
  sno TEXT DEFAULT '', total DOUBLE DEFAULT 0, transport TEXT DEFAULT ''
);

CREATE TABLE [Challandetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, actualrate DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '',
  ConvQty DOUBLE DEFAULT 0, discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0,
  Excise TEXT DEFAULT '', Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, Purchaserate DOUBLE DEFAULT 0, Qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0, qtyRepl DOUBLE DEFAULT 0, Sno INTEGER DEFAULT 0, Taxper DOUBLE DEFAULT 0,
  total DOUBLE DEFAULT 0
);

CREATE TABLE [Commission] (
  AcGroup TEXT DEFAULT '', Salesman TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [Commissiondetail] (
  Commissionper DOUBLE DEFAULT 0, Company TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [COMP] (
  compname TEXT DEFAULT '', compno INTEGER DEFAULT 0
);

CREATE TABLE [company] (
  address1 TEXT, address2 TEXT DEFAULT '', bstno TEXT, city TEXT, companyinfo TEXT DEFAULT '',
  cstno TEXT DEFAULT '', dlno TEXT DEFAULT '', Email TEXT DEFAULT '', faxno TEXT DEFAULT '', name TEXT,
  nature TEXT DEFAULT '', phone1 TEXT, phone2 TEXT DEFAULT '', phone3 TEXT DEFAULT '', pincode TEXT,
  prefix TEXT DEFAULT '', prodid INTEGER DEFAULT 0, sectorid INTEGER DEFAULT 0, shortname TEXT DEFAULT '',
  State TEXT DEFAULT '', statecode TEXT, suffix TEXT DEFAULT '', UserId TEXT DEFAULT '', WEBSITE TEXT DEFAULT '',
  yearfrom DATETIME, yearto DATETIME
);

CREATE TABLE [companylist] (
  companyno INTEGER DEFAULT 0, datafile TEXT DEFAULT ''
);

CREATE TABLE [companyorder] (
  [date] DATETIME, pcode INTEGER DEFAULT 0, salespersonno INTEGER DEFAULT 0, sno INTEGER DEFAULT 0
);

CREATE TABLE [CompanyOrderbilldetails] (
  Invno TEXT DEFAULT '', sno INTEGER DEFAULT 0, Type TEXT DEFAULT ''
);

CREATE TABLE [companyorderdetail] (
  amount DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0,
  ReleaseQty DOUBLE DEFAULT 0, sno INTEGER DEFAULT 0
);

CREATE TABLE [companyscheme] (
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [config] (
  user TEXT DEFAULT ''
);

CREATE TABLE [credit] (
  amount DOUBLE DEFAULT 0, cashdiscountamt DOUBLE DEFAULT 0, challandate DATETIME, challanno TEXT DEFAULT '',
  creditdate DATETIME, creditno TEXT DEFAULT '', csno INTEGER DEFAULT 0, freight DOUBLE DEFAULT 0,
  gross DOUBLE DEFAULT 0, lessdiscount DOUBLE DEFAULT 0, noofitem DOUBLE DEFAULT 0, paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0, postinginaccount BIT DEFAULT 0, prodtax DOUBLE DEFAULT 0, remarks TEXT DEFAULT '',
  seriesname TEXT DEFAULT ''
);

CREATE TABLE [Credit_TaxAc] (
  BATCHNO TEXT DEFAULT '', invno TEXT DEFAULT '', PNO1 INTEGER DEFAULT 0, prodpos TEXT
);

CREATE TABLE [creditdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, amount DOUBLE DEFAULT 0, areaname TEXT DEFAULT '',
  batchno TEXT DEFAULT '', batchtoprint TEXT, creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0, districtname TEXT DEFAULT '', Expdate DATETIME, godownname TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, orgmrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, prodtax DOUBLE DEFAULT 0,
  productpos TEXT, qtyrepl DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0, retinvdate DATETIME, RETINVNO TEXT DEFAULT '', scheme TEXT DEFAULT '',
  status TEXT DEFAULT '', taxamount DOUBLE DEFAULT 0, taxtype TEXT DEFAULT ''
);

CREATE TABLE [Cusparty] (
  Checkbox BIT DEFAULT 0, cuspartyno INTEGER DEFAULT 0, Grid1 TEXT DEFAULT '', Grid2 TEXT DEFAULT '',
  Grid3 TEXT DEFAULT '', Grid4 TEXT DEFAULT '', ReportName TEXT DEFAULT '', Textvalue TEXT DEFAULT ''
);

CREATE TABLE [Debit] (
  amount DOUBLE DEFAULT 0, challandate DATETIME, challanno TEXT DEFAULT '', Creditdate DATETIME,
  creditno TEXT DEFAULT '', csno INTEGER DEFAULT 0, Gross DOUBLE DEFAULT 0, lessdiscount DOUBLE DEFAULT 0,
  noofitem DOUBLE DEFAULT 0, otheradj DOUBLE DEFAULT 0, Paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0,
  postinginaccount BIT DEFAULT 0, prodtax DOUBLE DEFAULT 0, remarks TEXT DEFAULT '', seriesname TEXT DEFAULT ''
);

CREATE TABLE [Debit_TaxAc] (
  BATCHNO TEXT DEFAULT '', invno TEXT DEFAULT '', PNO1 INTEGER DEFAULT 0, prodpos TEXT
);

CREATE TABLE [Debitdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0, Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0, orgrate DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, productpos TEXT,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, rate2 DOUBLE DEFAULT 0,
  retinvdate DATETIME, retinvno TEXT DEFAULT '', scheme TEXT DEFAULT '', Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, taxtype TEXT DEFAULT ''
);

CREATE TABLE [DeleRec] (
  Sno INTEGER PRIMARY KEY AUTOINCREMENT, Delby TEXT DEFAULT '', DFLD TEXT DEFAULT '', DFLDVAL TEXT DEFAULT '',
  DTBL TEXT DEFAULT '', DTBLNOFLD TEXT DEFAULT '', MFLD TEXT DEFAULT '', MFLDVAL TEXT DEFAULT '',
  MTBL TEXT DEFAULT '', Recno TEXT DEFAULT '', RecnoFld TEXT DEFAULT '', RecnoFldtype INTEGER DEFAULT 0,
  Rectype TEXT DEFAULT '', Sdate DATETIME, SFLD TEXT DEFAULT '', SFLDVAL TEXT DEFAULT '', STBL TEXT DEFAULT '',
  Stime DATETIME, StockBatchFld TEXT DEFAULT '', StockPnoFld TEXT DEFAULT '', StockQtyCal TEXT DEFAULT '',
  StockQtyFld TEXT DEFAULT ''
);

CREATE TABLE [discount] (
  cash TEXT DEFAULT '', companycode INTEGER DEFAULT 0, credit DOUBLE DEFAULT 0, credit2 TEXT DEFAULT '',
  credit3 TEXT DEFAULT '', disamt DOUBLE DEFAULT 0, FromAmt DOUBLE DEFAULT 0, fromqty DOUBLE,
  groupname TEXT DEFAULT '', lessby TEXT DEFAULT '', partycode INTEGER DEFAULT 0, prodcode INTEGER DEFAULT 0,
  rsdis DOUBLE DEFAULT 0, Statecode TEXT DEFAULT '', ToAmt DOUBLE DEFAULT 0, toqty DOUBLE
);

CREATE TABLE [distributionpara] (
  recordname TEXT DEFAULT ''
);

CREATE TABLE [distributionparameter] (
  amountrate BIT DEFAULT 0, amountratecol DOUBLE DEFAULT 0, amountrateprint DOUBLE DEFAULT 0,
  bottomlinestyle TEXT DEFAULT '', cashcredit BIT DEFAULT 0, companyhead BIT DEFAULT 0,
  customfooter BIT DEFAULT 0, customhead BIT DEFAULT 0, footersize DOUBLE DEFAULT 0, headersize DOUBLE DEFAULT 0,
  headline10 TEXT DEFAULT '', headrefby BIT DEFAULT 0, hline BIT DEFAULT 0, line10 TEXT DEFAULT '',
  line11 TEXT DEFAULT '', line12 TEXT DEFAULT '', line13 TEXT DEFAULT '', line14 TEXT DEFAULT '',
  line15 TEXT DEFAULT '', netsaleamount BIT DEFAULT 0, netsaleamountcol DOUBLE DEFAULT 0,
  netsaleamountprint DOUBLE DEFAULT 0, noofitemcol TEXT DEFAULT '', noofitemprint TEXT DEFAULT '',
  page2 BIT DEFAULT 0, page2pos TEXT DEFAULT '', page2posline TEXT DEFAULT '', pagelength DOUBLE DEFAULT 0,
  pagewithoutheader DOUBLE DEFAULT 0, pheadertype DOUBLE DEFAULT 0, printmidstyle DOUBLE DEFAULT 0,
  printpaymentadj BIT DEFAULT 0, prodlinesize DOUBLE DEFAULT 0, product BIT DEFAULT 0,
  productcol TEXT DEFAULT '', productheader BIT DEFAULT 0, productprint TEXT DEFAULT '',
  productprintsize DOUBLE DEFAULT 0, recordname TEXT DEFAULT '', remarksstyle TEXT DEFAULT '',
  sno INTEGER DEFAULT 0, snocol TEXT DEFAULT '', snoprint TEXT DEFAULT '', vline BIT DEFAULT 0,
  vlinesize DOUBLE DEFAULT 0
);

CREATE TABLE [district] (
  areano INTEGER DEFAULT 0, districtname TEXT, districtno INTEGER DEFAULT 0
);

CREATE TABLE [dsm] (
  dsmname TEXT DEFAULT '', dsmno INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0
);

CREATE TABLE [Einvoice] (
  invno TEXT DEFAULT '', IRN TEXT DEFAULT ''
);

CREATE TABLE [EMI] (
  CALCULATIONON TEXT DEFAULT '', CREATEDATE DATETIME, EMIACCOUNT INTEGER DEFAULT 0,
  EMIAMOUNTMONTHLY DOUBLE DEFAULT 0, EMIDUEDATEDAY TEXT DEFAULT '', EMINO INTEGER DEFAULT 0,
  EMISTARTDATE TEXT DEFAULT '', INTERESTAC TEXT DEFAULT '', INTERESTAMOUNT DOUBLE DEFAULT 0,
  INVNO TEXT DEFAULT '', INVTYPE TEXT DEFAULT '', ISJOURNAL DOUBLE DEFAULT 0, LOANAMOUNT DOUBLE DEFAULT 0,
  MOBILENO TEXT DEFAULT '', NOIFEMI TEXT DEFAULT '', PARTYNAME TEXT DEFAULT '', PCODE INTEGER DEFAULT 0,
  PROCESSINGFEE DOUBLE DEFAULT 0, PROCFEEJRL TEXT DEFAULT '', PROCFEEMNO TEXT DEFAULT '',
  PROCFREEAC TEXT DEFAULT '', RATEOFINTEREST TEXT DEFAULT '', REMARKS TEXT DEFAULT '',
  TOTALEMIAMOUNT DOUBLE DEFAULT 0
);

CREATE TABLE [EMIDETAIL] (
  EMIAMOUNT DOUBLE DEFAULT 0, EMIMONTH INTEGER DEFAULT 0, EMINO INTEGER DEFAULT 0,
  INTERESTAMOUNT DOUBLE DEFAULT 0, JRLNO INTEGER DEFAULT 0, MONTHNO INTEGER DEFAULT 0,
  OSTPRINCIPAL TEXT DEFAULT '', paid DOUBLE DEFAULT 0, PRINCIPALEMIAMOUNT DOUBLE DEFAULT 0
);

CREATE TABLE [EWayApiSetting] (
  AuthToken TEXT DEFAULT '', GSTIN TEXT DEFAULT '', Password TEXT DEFAULT '', TokenExpiry TEXT DEFAULT '',
  TrialMode DOUBLE DEFAULT 0, UserName TEXT DEFAULT ''
);

CREATE TABLE [EWayApiTestSetting] (
  AuthToken TEXT DEFAULT '', GSTIN TEXT DEFAULT '', Password TEXT DEFAULT '', TokenExpiry TEXT DEFAULT '',
  TrialMode DOUBLE DEFAULT 0, UserName TEXT DEFAULT ''
);

CREATE TABLE [factoryMaster] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [FactoryProductDetails] (
  sno INTEGER DEFAULT 0, pno1 INTEGER DEFAULT 0
);

CREATE TABLE [factoryvehicledetail] (
  sno INTEGER DEFAULT 0, Vehicleno INTEGER DEFAULT 0, Vehiclename TEXT DEFAULT ''
);

CREATE TABLE [footerdetail] (
  cramount DOUBLE DEFAULT 0, dramount DOUBLE DEFAULT 0, mdate DATETIME, mno TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0, type TEXT DEFAULT ''
);

CREATE TABLE [Footerpartydetail] (
  ftype TEXT DEFAULT '', Pcode INTEGER DEFAULT 0
);

CREATE TABLE [godown] (
  godownname TEXT DEFAULT '', GodownNo INTEGER DEFAULT 0
);

CREATE TABLE [GridData] (
  CompanyHeader BIT DEFAULT 0, FontSize DOUBLE DEFAULT 0, Griddata TEXT DEFAULT '', Header TEXT DEFAULT '',
  Noofpages BIT DEFAULT 0, PageFooter BIT DEFAULT 0, Reportdatetime BIT DEFAULT 0,
  ReportdatetimeLocation TEXT DEFAULT '', ReportHeader BIT DEFAULT 0, Sno INTEGER DEFAULT 0
);

CREATE TABLE [group] (
  gno INTEGER DEFAULT 0, groupname TEXT DEFAULT '', groupno INTEGER DEFAULT 0
);

CREATE TABLE [groupaccount] (
  accountbook TEXT DEFAULT '', groupaccno INTEGER DEFAULT 0, groupname TEXT DEFAULT '',
  grouptype TEXT DEFAULT '', groupunder DOUBLE DEFAULT 0
);

CREATE TABLE [Hold] (
  gross DOUBLE DEFAULT 0, Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT ''
);

CREATE TABLE [Holddetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [InterestRate] (
  Fdate DATETIME, rate DOUBLE DEFAULT 0, Tdate DATETIME
);

CREATE TABLE [internalpara] (
  FieldName1 TEXT DEFAULT '', FieldValue1 DOUBLE DEFAULT 0
);

CREATE TABLE [invalidchar] (
  kchar TEXT DEFAULT ''
);

CREATE TABLE [inventory] (
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [invmaxno] (
  itype TEXT DEFAULT '', maxinvdate DATETIME, SeriesN TEXT, sno TEXT DEFAULT ''
);

CREATE TABLE [Invtaxdetail] (
  Account INTEGER DEFAULT 0, Accountname TEXT DEFAULT '', Invno TEXT DEFAULT '', TaxAmt DOUBLE DEFAULT 0,
  TaxOnAmt DOUBLE DEFAULT 0, Type TEXT DEFAULT ''
);

CREATE TABLE [journal] (
  cleardate DATETIME, CSNO INTEGER DEFAULT 0, mdate DATETIME, mno TEXT DEFAULT '', mop TEXT DEFAULT '',
  mopbank TEXT DEFAULT '', mopdate DATETIME, mopno TEXT DEFAULT '', moppay TEXT DEFAULT '',
  narration TEXT DEFAULT '', NOOFITEM DOUBLE DEFAULT 0, SalesPersonNo INTEGER DEFAULT 0
);

CREATE TABLE [Journaldetail] (
  ACCTYPE TEXT DEFAULT '', cramount DOUBLE DEFAULT 0, dramount DOUBLE DEFAULT 0, mdate DATETIME,
  mno TEXT DEFAULT '', MNO2 INTEGER DEFAULT 0, paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0, Sdate DATETIME
);

CREATE TABLE [lettermaster] (
  lettername TEXT DEFAULT ''
);

CREATE TABLE [LEVELPRODUCTS] (
  LEVELNO INTEGER DEFAULT 0, PNO1 INTEGER DEFAULT 0
);

CREATE TABLE [LRDISPATCHDETAIL] (
  courierdate DATETIME, couriername TEXT DEFAULT '', INVNO TEXT DEFAULT ''
);

CREATE TABLE [mailsms] (
  Attachtype TEXT DEFAULT '', comport TEXT DEFAULT '', defaultfooter TEXT DEFAULT '',
  defaultmailtext TEXT DEFAULT '', defaultsubject TEXT DEFAULT '', email_id TEXT DEFAULT '',
  Password TEXT DEFAULT '', POP_Server TEXT DEFAULT '', sendfooter DOUBLE DEFAULT 0, SMS_Sender TEXT DEFAULT '',
  SMS_SText TEXT DEFAULT '', smsfield TEXT DEFAULT '', smstomgt TEXT, smsurl TEXT DEFAULT '',
  smtp_server TEXT DEFAULT '', SMTPPort DOUBLE DEFAULT 0, SSL DOUBLE DEFAULT 0, defsms INTEGER DEFAULT 0
);

CREATE TABLE [mailsmslist] (
  mobileno TEXT DEFAULT '', msgno INTEGER DEFAULT 0, smsmessage TEXT DEFAULT '', smsstatus DOUBLE DEFAULT 0
);

CREATE TABLE [mailsmssetting] (
  SERIESNAME TEXT, smsformname TEXT DEFAULT '', smsmessagetext TEXT DEFAULT '', smsoption TEXT DEFAULT '',
  smsSentOption DOUBLE DEFAULT 0, smstomgt TEXT DEFAULT '', smstype TEXT DEFAULT ''
);

CREATE TABLE [mailtextsetting] (
  active DOUBLE DEFAULT 0, attachment TEXT DEFAULT '', footer TEXT DEFAULT '', mailsendoption TEXT DEFAULT '',
  mailtext TEXT DEFAULT '', printrecordname TEXT DEFAULT '', sendfooter TEXT DEFAULT '', subject TEXT DEFAULT '',
  [transaction] TEXT DEFAULT ''
);

CREATE TABLE [meeting] (
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [message] (
  moneyremarks TEXT DEFAULT '', vouchermessage TEXT DEFAULT '', voucherremarks TEXT DEFAULT ''
);

CREATE TABLE [mjournal] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, cleardate DATETIME, mdate DATETIME, mno TEXT DEFAULT '',
  mop TEXT DEFAULT '', narration TEXT DEFAULT '', ProductCode INTEGER DEFAULT 0,
  ReverseChargeBasis DOUBLE DEFAULT 0, ReverseChargeBasisAmount DOUBLE DEFAULT 0, revroundedoff DOUBLE DEFAULT 0,
  StateOfSupply TEXT DEFAULT '', voucherstate DOUBLE DEFAULT 0
);

CREATE TABLE [mjournaldetail] (
  acctype TEXT DEFAULT '', Adjustment DOUBLE DEFAULT 0, cramount DOUBLE DEFAULT 0, dramount DOUBLE DEFAULT 0,
  mdate DATETIME, mno TEXT DEFAULT '', padjustment DOUBLE DEFAULT 0, paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0, type TEXT DEFAULT ''
);

CREATE TABLE [mjournalrevchargedetail] (
  discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0, freequantity DOUBLE DEFAULT 0,
  mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, productpos TEXT DEFAULT '', purchaserate DOUBLE DEFAULT 0,
  quantity DOUBLE DEFAULT 0, revdate DATETIME, sno INTEGER DEFAULT 0, taxplan TEXT DEFAULT '',
  total DOUBLE DEFAULT 0, uidno INTEGER DEFAULT 0
);

CREATE TABLE [money] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, cleardate DATETIME, Collectedby TEXT DEFAULT '',
  csno INTEGER DEFAULT 0, fromwhere DOUBLE DEFAULT 0, isAdvancePayment DOUBLE DEFAULT 0, mdate DATETIME,
  mno TEXT DEFAULT '', mop TEXT DEFAULT '', mopbank TEXT DEFAULT '',
  mopdate DATETIME, mopno TEXT DEFAULT '', moppay TEXT DEFAULT '',
  MRecno INTEGER DEFAULT 0, narration TEXT DEFAULT '', noofitem DOUBLE DEFAULT 0,
  numberd DOUBLE DEFAULT 0, ProductCode INTEGER DEFAULT 0, SalesPersonNo INTEGER DEFAULT 0,
  StateOfSupply TEXT DEFAULT ''
);

CREATE TABLE [moneydetail] (
  acctype TEXT DEFAULT '', cramount DOUBLE DEFAULT 0, dramount DOUBLE DEFAULT 0, mdate DATETIME,
  mno TEXT DEFAULT '', padjustment DOUBLE DEFAULT 0, paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0
);

CREATE TABLE [msr] (
  asmno INTEGER DEFAULT 0, msrname TEXT DEFAULT '', msrno INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0
);

CREATE TABLE [NMaster] (
  FName TEXT DEFAULT '', LName TEXT DEFAULT '', Ndetail TEXT DEFAULT '', SNO DOUBLE DEFAULT 0
);

CREATE TABLE [openingbalance] (
  amount DOUBLE DEFAULT 0, consgdate DATETIME, consgno INTEGER DEFAULT 0, couriername TEXT DEFAULT '',
  cramount DOUBLE DEFAULT 0, [date] DATETIME, dramount DOUBLE DEFAULT 0, duedate DATETIME,
  gross DOUBLE DEFAULT 0, invdate DATETIME, narration TEXT DEFAULT '', netrate DOUBLE DEFAULT 0,
  no1 TEXT DEFAULT '', paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  SalesPersonNo INTEGER DEFAULT 0, SeriesName TEXT, type TEXT DEFAULT ''
);

-- operator: the login row is inserted at the end of this script.
CREATE TABLE [Operator] (
  ActiveFromCurDate BIT DEFAULT 0, ActiveFromInvDate BIT DEFAULT 0, Autocomplete BIT DEFAULT 0, [Date] DATETIME,
  [group] INTEGER DEFAULT 0, IdleOutTime TEXT DEFAULT '', LastDaysmodify BIT DEFAULT 0, Lastmodify BIT DEFAULT 0,
  LockF5Return TEXT DEFAULT '', NoOfDays INTEGER DEFAULT 0, Password TEXT DEFAULT '', Pcode INTEGER DEFAULT 0,
  pUser TEXT DEFAULT '', RightsVerification BIT DEFAULT 0, Savepassword BIT DEFAULT 0, Sno INTEGER DEFAULT 0,
  UserName TEXT DEFAULT '', ViewRecords BIT DEFAULT 0
);

CREATE TABLE [OperatorGroup] (
  GDate DATETIME, GroupName TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [OperatorGroupRight] (
  FormName TEXT DEFAULT '', MenuName TEXT DEFAULT '', RightName TEXT, Rights TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [OperatorRight] (
  FormName TEXT DEFAULT '', MenuName TEXT DEFAULT '', Rightname TEXT, Rights TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [OperatorRightsDetail] (
  FieldName1 TEXT DEFAULT '', FieldValue1 TEXT DEFAULT '', FiledUsedName TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [orderdetail] (
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0
);

CREATE TABLE [OrderIn] (
  apporderno INTEGER DEFAULT 0, [date] DATETIME, footer TEXT DEFAULT '', gross DOUBLE DEFAULT 0,
  header TEXT DEFAULT '', Narration TEXT DEFAULT '', noofitem DOUBLE DEFAULT 0, ordershift TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0, refno TEXT, salespersonno INTEGER DEFAULT 0, sno INTEGER DEFAULT 0,
  transport TEXT DEFAULT '', validdate DATETIME, WebToSale BIT DEFAULT 0
);

CREATE TABLE [orderindetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, amount DOUBLE DEFAULT 0, apporderno INTEGER DEFAULT 0,
  batchno TEXT DEFAULT '', FactoryNo INTEGER DEFAULT 0, free DOUBLE DEFAULT 0, godownname TEXT DEFAULT '',
  mrp DOUBLE DEFAULT 0, netamount DOUBLE DEFAULT 0, packing TEXT DEFAULT '', pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, ReleaseQty DOUBLE DEFAULT 0, sno INTEGER DEFAULT 0,
  vehicleno INTEGER DEFAULT 0, discount DOUBLE DEFAULT 0, tax DOUBLE DEFAULT 0
);

CREATE TABLE [Pack] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, challandate DATETIME, challanno TEXT, con_inv TEXT DEFAULT '',
  Con_InvTout TEXT DEFAULT '', Con_InvType TEXT DEFAULT '', convert BIT DEFAULT 0, convert_Tout BIT DEFAULT 0,
  CSNO INTEGER DEFAULT 0, gross DOUBLE DEFAULT 0, invdate DATETIME, invno TEXT DEFAULT '',
  invtime TEXT DEFAULT '', lrdate DATETIME, lrno TEXT, Orderdate DATETIME, Orderno TEXT, pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '', salespersonno INTEGER DEFAULT 0, SERIESNAME TEXT DEFAULT '', total DOUBLE DEFAULT 0,
  transport TEXT DEFAULT '', invoicetype INTEGER DEFAULT 0, Entrytype BIT DEFAULT 0
);

CREATE TABLE [Packdetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', batchtoprint TEXT DEFAULT '', Conv_Inv TEXT DEFAULT '',
  Conv_InvType TEXT DEFAULT '', ConvQty DOUBLE DEFAULT 0, discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0, discountrs DOUBLE DEFAULT 0, Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0, orgrate DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, ProductPos TEXT DEFAULT '',
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, recpos TEXT DEFAULT '', RepQty DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '', tax DOUBLE DEFAULT 0, taxper DOUBLE DEFAULT 0, batchtoprint2 TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [Packreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, Taxtype TEXT DEFAULT ''
);

CREATE TABLE [parameter] (
  AdjustLock INTEGER DEFAULT 0, appbatchchar TEXT DEFAULT '', AutoAdjustment BIT DEFAULT 0,
  AutoSchemeSaleFrom TEXT DEFAULT '', batchprintname TEXT DEFAULT '', BATCHTOPRINT TEXT DEFAULT '',
  billseriessize INTEGER DEFAULT 2, bookno INTEGER DEFAULT 0, CentralTaxName TEXT DEFAULT '',
  comboascdsc BIT DEFAULT 0, CustomHeadReport BIT DEFAULT 0, datafile TEXT DEFAULT '',
  decimalupto INTEGER DEFAULT 0, defaultcashcredit BIT DEFAULT 0, defaultprintdestination TEXT DEFAULT '',
  defaultprintmode TEXT DEFAULT '', distlock INTEGER DEFAULT 0, godown BIT DEFAULT 0,
  InvoiceFormatSelection BIT DEFAULT 0, InvoiceFormatSelectionReport TEXT DEFAULT '',
  LocalTaxName TEXT DEFAULT '', medicinecode INTEGER DEFAULT 0, multidiscount BIT DEFAULT 0,
  nearexpirydays TEXT DEFAULT '', negativebilling BIT DEFAULT 0, notearspace INTEGER DEFAULT 0,
  outstandingage1 INTEGER DEFAULT 0, outstandingage2 INTEGER DEFAULT 0, outstandingage3 INTEGER DEFAULT 0,
  PageEjectReport BIT DEFAULT 0, ProdSelectiongrid TEXT DEFAULT '', ProductSelectionGrid TEXT DEFAULT '',
  PurchaseReportWord TEXT DEFAULT '', SaleReportWord TEXT DEFAULT '', showcurrentbal BIT DEFAULT 0,
  showkot INTEGER DEFAULT 0, showprinteditmode BIT DEFAULT 0, StartPmsAsSystemStart BIT DEFAULT 0,
  tearoff BIT DEFAULT 0, tearoffreport BIT DEFAULT 0, tearspaceReport INTEGER DEFAULT 0,
  tinreportword TEXT DEFAULT '', ToutReportWord TEXT DEFAULT '', useexpdate BIT DEFAULT 0
);

CREATE TABLE [parameter2] (
  Description TEXT DEFAULT '', fieldname1 TEXT DEFAULT '', fieldvalue1 DOUBLE DEFAULT 0,
  fieldvalue3 TEXT DEFAULT '', FiledUsedName TEXT DEFAULT '', FiledValue2 TEXT, ForOperator DOUBLE DEFAULT 0,
  UsingEntryName TEXT DEFAULT ''
);

CREATE TABLE [party] (
  Aadhaarno TEXT DEFAULT '', accountorder TEXT DEFAULT '', accounttype INTEGER DEFAULT 0,
  address1 TEXT DEFAULT '', Address2 TEXT DEFAULT '', address3 TEXT DEFAULT '', baccountNo TEXT DEFAULT '',
  bbranchcode TEXT DEFAULT '', bbranchName TEXT DEFAULT '', billingon TEXT DEFAULT '',
  billsforlock TEXT DEFAULT '', bname TEXT DEFAULT '', bstno TEXT, city TEXT DEFAULT '',
  contactperson TEXT DEFAULT '', credit DOUBLE DEFAULT 0, creditlimit DOUBLE DEFAULT 0,
  cropening DOUBLE DEFAULT 0, cstno TEXT DEFAULT '', debit DOUBLE DEFAULT 0, dlno TEXT DEFAULT '',
  dlno2 TEXT DEFAULT '', dropening DOUBLE DEFAULT 0, email TEXT DEFAULT '', faxno TEXT DEFAULT '',
  IFSCCODE TEXT DEFAULT '', LockingDays TEXT DEFAULT '', monthlygross DOUBLE DEFAULT 0, msrno INTEGER DEFAULT 0,
  pancardno TEXT DEFAULT '', PartyDistanceInKM TEXT, partydistrict INTEGER DEFAULT 0,
  partytype INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0, phone1 TEXT, Phone2 TEXT DEFAULT '',
  Phone3 TEXT DEFAULT '', Pincode TEXT, PLACEOFSUPPLY TEXT DEFAULT '', pname TEXT, prefby TEXT DEFAULT '',
  printname TEXT DEFAULT '', SEZTYPE INTEGER DEFAULT 0, state TEXT DEFAULT '', statecode TEXT,
  status TEXT DEFAULT '', Supplier BIT DEFAULT 0, Validupto1 DATETIME
);

CREATE TABLE [partycreditdetail] (
  billsforlocking TEXT DEFAULT '', Creditlimit DOUBLE DEFAULT 0, Lockingdays TEXT DEFAULT '',
  monthlygross DOUBLE, pcode INTEGER DEFAULT 0, seriesno INTEGER DEFAULT 0
);

CREATE TABLE [partydetail] (
  billseries TEXT DEFAULT '', P_cases TEXT DEFAULT '', P_invno TEXT DEFAULT '', P_mark TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0, saletype TEXT DEFAULT ''
);

CREATE TABLE [PartyDetailCompanyforProd] (
  pcode INTEGER DEFAULT 0, PcompanyNo INTEGER DEFAULT 0
);

CREATE TABLE [PartyDetailRate] (
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [partydetailtax] (
  pcode INTEGER DEFAULT 0, tax DOUBLE DEFAULT 0
);

CREATE TABLE [PartyProdRate] (
  disamt DOUBLE DEFAULT 0, disonpcs TEXT DEFAULT '', FromAmt DOUBLE DEFAULT 0, FromQty DOUBLE DEFAULT 0,
  Pcode INTEGER DEFAULT 0, Pno1 INTEGER DEFAULT 0, Rate DOUBLE DEFAULT 0, ToAmt DOUBLE DEFAULT 0,
  ToQty DOUBLE DEFAULT 0
);

CREATE TABLE [partyshare] (
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [partysharedetail] (
  partycode INTEGER DEFAULT 0
);

CREATE TABLE [Pcopymaster] (
  Pcopyno TEXT DEFAULT ''
);

CREATE TABLE [processing] (
  BatchNo TEXT DEFAULT '', BatchSizeUnit DOUBLE DEFAULT 0, dateofprocessing DATETIME, expdate DATETIME,
  invdate DATETIME, MfgCost DOUBLE DEFAULT 0, mfgdate DATETIME, naration TEXT DEFAULT '',
  OtherCost DOUBLE DEFAULT 0, othercostPer DOUBLE DEFAULT 0, planforprocessing TEXT DEFAULT '',
  processingname TEXT DEFAULT '', ProdLoss TEXT DEFAULT '', qcqty DOUBLE DEFAULT 0, rejqty DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '', rnopm TEXT DEFAULT '', rnorm TEXT DEFAULT '', Sno TEXT DEFAULT '',
  TotalCost DOUBLE DEFAULT 0, TotalHrs DOUBLE DEFAULT 0
);

CREATE TABLE [processingindetail] (
  BatchNo TEXT DEFAULT '', godownname TEXT DEFAULT '', inpno1 INTEGER DEFAULT 0, inpno1qty DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '', rate DOUBLE DEFAULT 0
);

CREATE TABLE [processingoutdetail] (
  BatchNo TEXT DEFAULT '', godownname TEXT DEFAULT '', outpno1 INTEGER DEFAULT 0, outpno1qty DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '', rate DOUBLE DEFAULT 0
);

CREATE TABLE [prodcompdetail] (
  compname TEXT DEFAULT '', Compno INTEGER DEFAULT 0, pno TEXT
);

CREATE TABLE [ProdLevel1] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [ProdLevel2] (
  LEVEL1NO INTEGER DEFAULT 0, Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [ProdLevel3] (
  LEVEL2NO INTEGER DEFAULT 0, Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [PRODLEVEL4] (
  LEVEL3NO INTEGER DEFAULT 0, SNAME TEXT DEFAULT '', SNO INTEGER DEFAULT 0
);

CREATE TABLE [ProdSelection] (
  ProdCount INTEGER DEFAULT 0, ProductStr TEXT DEFAULT ''
);

CREATE TABLE [prodstockopening] (
  Batchno TEXT DEFAULT '', cstsuffered TEXT DEFAULT '', discount DOUBLE DEFAULT 0, excise TEXT DEFAULT '',
  Expdate DATETIME, Godownname TEXT DEFAULT '', instrate DOUBLE DEFAULT 0, mfgdate DATETIME,
  Mrp DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0, openingdate DATETIME, pno1 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0,
  salerate DOUBLE DEFAULT 0, scheme TEXT DEFAULT ''
);

CREATE TABLE [product] (
  pno TEXT DEFAULT '', pno1 INTEGER DEFAULT 0, Company TEXT DEFAULT '', Groupname TEXT DEFAULT '', pname TEXT DEFAULT '',
  caserate DOUBLE, commission DOUBLE DEFAULT 0, compdetail TEXT DEFAULT '',
  DEEMEDEXPORT TEXT DEFAULT '', dpack TEXT DEFAULT '', dpackrate DOUBLE,
  gstProdCategory DOUBLE, ImgProductPath TEXT DEFAULT '', INQTY DOUBLE DEFAULT 0, instrate DOUBLE DEFAULT 0,
  ITC TEXT DEFAULT '', maximum TEXT DEFAULT '', mfg TEXT DEFAULT '', minimum DOUBLE DEFAULT 0,
  Mrp DOUBLE DEFAULT 0, msrrate DOUBLE DEFAULT 0, noofcase TEXT DEFAULT '', OQTY DOUBLE DEFAULT 0,
  OUTQTY DOUBLE DEFAULT 0, Pack1 TEXT DEFAULT '', Pack2 TEXT DEFAULT '', Packing TEXT DEFAULT '',
  packrate DOUBLE, Potancil TEXT DEFAULT '',
  prdblock BIT DEFAULT 0, prodpack TEXT, productprintname TEXT DEFAULT '', producttype TEXT,
  Purchaserate DOUBLE DEFAULT 0, Purchasetax TEXT DEFAULT '', PURTAXRETAIL TEXT DEFAULT '', rack TEXT,
  saleable BIT DEFAULT 0, saleableno INTEGER DEFAULT 0, Salerate DOUBLE DEFAULT 0, SALETAX TEXT DEFAULT '',
  SaleTaxRetail TEXT DEFAULT '', tintax DOUBLE DEFAULT 0, touttax DOUBLE DEFAULT 0, traderate DOUBLE DEFAULT 0,
  unit TEXT DEFAULT '', weight DOUBLE DEFAULT 0
);

CREATE TABLE [ProductServe] (
  GSTPRODCATEGORY DOUBLE, ITC DOUBLE DEFAULT 0, ITEMNAME TEXT DEFAULT '', ITEMNO TEXT DEFAULT '',
  PRODPACK TEXT DEFAULT '', RATE DOUBLE DEFAULT 0, TAXPLAN TEXT DEFAULT ''
);

CREATE TABLE [Purchase] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, cashdiscountamount DOUBLE DEFAULT 0, challandate DATETIME,
  challanno TEXT DEFAULT '', cprodtax DOUBLE DEFAULT 0, csno INTEGER DEFAULT 0, duedate DATETIME,
  exciseamt DOUBLE DEFAULT 0, Gross DOUBLE DEFAULT 0, invamt DOUBLE DEFAULT 0, invdate DATETIME,
  invno TEXT DEFAULT '', invoicetype INTEGER DEFAULT 0, kotamt DOUBLE DEFAULT 0, Lrdate DATETIME,
  message DOUBLE DEFAULT 0, noitem TEXT DEFAULT '', orderno TEXT DEFAULT '', otheradj DOUBLE DEFAULT 0,
  Paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0, proddis DOUBLE DEFAULT 0, prodtax DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '', ReverseChargeBasis DOUBLE DEFAULT 0, ReverseChargeBasisAmount DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0, sdate DATETIME, seriesname TEXT DEFAULT '', sno TEXT DEFAULT '',
  total DOUBLE DEFAULT 0, type TEXT
);

CREATE TABLE [purchasedetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, actualrate DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '',
  batchtoprint TEXT DEFAULT '', discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0,
  excise DOUBLE DEFAULT 0, ExciseCstAmt DOUBLE DEFAULT 0, Expdate DATETIME, godownname TEXT DEFAULT '',
  instrate DOUBLE DEFAULT 0, mfgdate DATETIME, Mrp DOUBLE DEFAULT 0, msrrate DOUBLE DEFAULT 0,
  NETAMOUNT DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0, orgmrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0, qtybilled DOUBLE DEFAULT 0, qtyfree DOUBLE DEFAULT 0, qtyrepl DOUBLE DEFAULT 0,
  salerate DOUBLE DEFAULT 0, scheme TEXT DEFAULT '', sno TEXT DEFAULT '', TAX DOUBLE DEFAULT 0,
  taxper TEXT DEFAULT '', Total DOUBLE DEFAULT 0, traderate DOUBLE DEFAULT 0, type TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [PurReturnDetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, Taxtype TEXT DEFAULT ''
);

CREATE TABLE [purrevchargedetail] (
  batchno TEXT DEFAULT '', discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0,
  freequantity DOUBLE DEFAULT 0, mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, productpos TEXT DEFAULT '',
  purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, revdate DATETIME, sno INTEGER DEFAULT 0,
  taxplan TEXT DEFAULT '', total DOUBLE DEFAULT 0, uidno INTEGER DEFAULT 0
);

CREATE TABLE [QUOTATION] (
  BANK TEXT DEFAULT '', challandate DATETIME, challanno TEXT, convertedinvno TEXT, CSNO INTEGER DEFAULT 0,
  gross DOUBLE DEFAULT 0, invdate DATETIME, INVNO TEXT DEFAULT '', LRNO TEXT DEFAULT '',
  NOFCASES DOUBLE DEFAULT 0, ORDERDATE DATETIME, ORDERNO TEXT, pcode INTEGER DEFAULT 0, remarks TEXT DEFAULT '',
  salespersonno INTEGER DEFAULT 0, SERIESNAME TEXT DEFAULT '', SORDERBY TEXT DEFAULT ''
);

CREATE TABLE [QUOTATIONDETAIL] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '',
  discount DOUBLE DEFAULT 0, freequantity DOUBLE DEFAULT 0, godownname TEXT DEFAULT '', INVNO TEXT DEFAULT '',
  mrp DOUBLE DEFAULT 0, PackReleaseQty DOUBLE DEFAULT 0, PNO1 INTEGER DEFAULT 0, QUANTITY DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0, ReleaseQty DOUBLE DEFAULT 0, taxper DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [Release] (
  gross DOUBLE DEFAULT 0, Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT ''
);

CREATE TABLE [Releasedetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [replacein] (
  amount DOUBLE DEFAULT 0, Creditdate DATETIME, creditno TEXT DEFAULT '', gross DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0, remarks TEXT DEFAULT '', recno INTEGER DEFAULT 0
);

CREATE TABLE [replaceindetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '',
  Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Replaceout] (
  creditno TEXT DEFAULT '', gross DOUBLE DEFAULT 0, Invdate DATETIME, invno TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0, lrno TEXT DEFAULT '', pcode INTEGER DEFAULT 0, remarks TEXT DEFAULT '',
  recno INTEGER DEFAULT 0
);

CREATE TABLE [Replaceoutdetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0, godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [report] (
  DefColPos TEXT DEFAULT '', DefColWidth TEXT DEFAULT '', reportname TEXT DEFAULT '', sno INTEGER DEFAULT 0,
  xreportname TEXT DEFAULT ''
);

CREATE TABLE [reportdetail] (
  columnno INTEGER DEFAULT 0, ColumnPos TEXT DEFAULT '', sno INTEGER DEFAULT 0
);

CREATE TABLE [rscollectiondetail] (
  amtreceived DOUBLE DEFAULT 0, invno TEXT DEFAULT '', mno TEXT DEFAULT '', transdetail TEXT
);

CREATE TABLE [rsm] (
  dsmno INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0, rsmname TEXT DEFAULT '', rsmno INTEGER DEFAULT 0
);

CREATE TABLE [sale] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Address1 TEXT DEFAULT '', Address2 TEXT DEFAULT '',
  ADDRESSOFDELIVERY TEXT, amount DOUBLE DEFAULT 0, bank TEXT DEFAULT '', billingon TEXT DEFAULT '',
  camount DOUBLE DEFAULT 0, Cancel TEXT, candate DATETIME, cashdiscount DOUBLE DEFAULT 0,
  cgross DOUBLE DEFAULT 0, challandate DATETIME, challanno TEXT, consgdate DATETIME, consgno INTEGER DEFAULT 0,
  couriername TEXT DEFAULT '', cprodtax DOUBLE DEFAULT 0, csno INTEGER DEFAULT 0, Deliverypincode TEXT,
  DELIVERYSTATE TEXT, duedate DATETIME, frieght DOUBLE DEFAULT 0, gross DOUBLE DEFAULT 0, invdate DATETIME,
  invno TEXT, INVOICETYPE INTEGER DEFAULT 0, invtime TEXT DEFAULT '', lrdate DATETIME, lrno TEXT,
  nofcases TEXT DEFAULT '', noitem TEXT DEFAULT '', Orderdate DATETIME, Orderno TEXT, otheradj DOUBLE DEFAULT 0,
  paid DOUBLE DEFAULT 0, PartyDistanceInKM TEXT, pcode INTEGER DEFAULT 0, phone1 TEXT DEFAULT '',
  PLACEOFDELIVERY TEXT, PLACEOFSUPPLY TEXT DEFAULT '', postinginreport BIT DEFAULT 0,
  privatemark TEXT DEFAULT '', prodwisediscount DOUBLE DEFAULT 0, prodwisetax DOUBLE DEFAULT 0,
  rdpermit TEXT DEFAULT '', remarks TEXT DEFAULT '', roundedoff DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0, SERIESNAME TEXT DEFAULT '', STATECODESUPPLY TEXT, SUPDELIVERYISSAME DOUBLE,
  total DOUBLE DEFAULT 0, TransModeNo INTEGER, transport TEXT, type TEXT DEFAULT '', VehicleNo INTEGER
);

-- Sale_TaxAc, Credit_TaxAc, Debit_TaxAc: 010 also reads one column per tax account (party with accounttype 20): [<pcode>_<pname>] and [<pcode>_ON_AMT_<pname>], pname with "." as "@" and no spaces. A fresh database has no tax accounts, so none here; nothing in the code fills these tables.
CREATE TABLE [Sale_TaxAc] (
  BATCHNO TEXT DEFAULT '', invno TEXT DEFAULT '', PNO1 INTEGER DEFAULT 0, prodpos TEXT
);

CREATE TABLE [saledetail] (
  amount DOUBLE DEFAULT 0, orderno TEXT DEFAULT '', rscalamt DOUBLE DEFAULT 0, rscalamtdis DOUBLE DEFAULT 0, batchno TEXT DEFAULT '', batchtoprint TEXT, discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0, discountrs DOUBLE DEFAULT 0, disfornet DOUBLE DEFAULT 0, disqty DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, godownname TEXT DEFAULT '',
  invno TEXT DEFAULT '', mrp DOUBLE DEFAULT 0, netamount DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0,
  orgmrp DOUBLE DEFAULT 0, orgrate DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, ProdDetail TEXT DEFAULT '',
  productpos TEXT, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, recpos TEXT DEFAULT '',
  repqty DOUBLE DEFAULT 0, scheme TEXT DEFAULT '', tax DOUBLE DEFAULT 0, taxper TEXT DEFAULT '',
  type TEXT DEFAULT '', batchtoprint2 TEXT DEFAULT ''
);

CREATE TABLE [salesreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, Taxtype TEXT DEFAULT ''
);

CREATE TABLE [saletype] (
  saletype TEXT DEFAULT '', sno INTEGER DEFAULT 0
);

CREATE TABLE [Sample] (
  Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0, postinginreport BIT DEFAULT 0,
  remarks TEXT DEFAULT '', total DOUBLE DEFAULT 0
);

CREATE TABLE [Sampledetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0, godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, RecPos TEXT DEFAULT '',
  repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [scheme] (
  Pcode INTEGER DEFAULT 0, pnofrom DOUBLE DEFAULT 0, pnofrom1 DOUBLE DEFAULT 0, Pnoon TEXT DEFAULT '',
  Scheme1 TEXT DEFAULT '', scheme2 TEXT DEFAULT '', scheme3 TEXT DEFAULT '', [To] DATETIME, [from] DATETIME
);

CREATE TABLE [Shortage] (
  gross DOUBLE DEFAULT 0, Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '', total DOUBLE DEFAULT 0
);

CREATE TABLE [Shortagedetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [sizedata] (
  Autono INTEGER PRIMARY KEY AUTOINCREMENT, Batchno TEXT DEFAULT '', factorvalue DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, recordof TEXT DEFAULT '', RecPos TEXT DEFAULT '', rno INTEGER DEFAULT 0
);

CREATE TABLE [SizeMaster] (
  size DOUBLE DEFAULT 0
);

CREATE TABLE [smsmessagetextsetting] (
  p_type INTEGER DEFAULT 0, transactions TEXT DEFAULT '', type TEXT DEFAULT ''
);

CREATE TABLE [smsshortcode] (
  description TEXT DEFAULT '', InvoiceType INTEGER DEFAULT 0, shortcode TEXT DEFAULT '', type DOUBLE DEFAULT 0
);

CREATE TABLE [state] (
  statename TEXT DEFAULT '', stateno INTEGER DEFAULT 0
);

CREATE TABLE [statemaster] (
  StateCode TEXT, StateName TEXT
);

CREATE TABLE [Stock] (
  Actualrate DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', cstsuffered TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Entdate DATETIME, excise TEXT DEFAULT '', expdate DATETIME, fquantity DOUBLE, instrate DOUBLE,
  mfgdate DATETIME, mrp DOUBLE DEFAULT 0, msrrate DOUBLE DEFAULT 0, netrate DOUBLE, newmrp DOUBLE DEFAULT 0,
  newsalerate DOUBLE DEFAULT 0, Pno1 INTEGER DEFAULT 0, pno2 INTEGER DEFAULT 0, PRATEWEXCISE TEXT DEFAULT '',
  purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, QuantityStrip DOUBLE DEFAULT 0,
  QuantityTAb DOUBLE DEFAULT 0, salerate DOUBLE, scheme TEXT DEFAULT '', traderate DOUBLE
);

CREATE TABLE [StockTransfer] (
  FromGno INTEGER DEFAULT 0, Pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, Sdate DATETIME,
  ToGno INTEGER DEFAULT 0
);

CREATE TABLE [StockVariety] (
  batchno TEXT, pno1 INTEGER DEFAULT 0
);

CREATE TABLE [Surplus] (
  gross DOUBLE DEFAULT 0, Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  remarks TEXT DEFAULT '', total DOUBLE DEFAULT 0
);

CREATE TABLE [Surplusdetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  godownname TEXT DEFAULT '', invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0
);

CREATE TABLE [Target] (
  msrno INTEGER DEFAULT 0, Partytype INTEGER DEFAULT 0, Targetmonth DATETIME, Targetno INTEGER DEFAULT 0
);

CREATE TABLE [Targetdetail] (
  Groupname TEXT, Pno TEXT DEFAULT '', Quantity DOUBLE DEFAULT 0, Targetno INTEGER DEFAULT 0
);

CREATE TABLE [taxplan] (
  account INTEGER DEFAULT 0, afterbefore INTEGER DEFAULT 0, applicablefor INTEGER DEFAULT 0,
  CalculateOn TEXT DEFAULT '', gsttype INTEGER DEFAULT 0, InclusiveInMrp BIT DEFAULT 0,
  InclusiveInSaleRate BIT DEFAULT 0, LessPerOnAmt TEXT DEFAULT '', orderby INTEGER DEFAULT 0,
  [percent] DOUBLE DEFAULT 0, printname TEXT DEFAULT '', reimbursable TEXT DEFAULT '',
  schemewisetaxplan TEXT DEFAULT '', TAXINQTY DOUBLE DEFAULT 0, taxname TEXT DEFAULT '',
  taxonfree DOUBLE DEFAULT 0, TaxOnRate TEXT DEFAULT '', taxplanaccount INTEGER DEFAULT 0,
  taxsur DOUBLE DEFAULT 0
);

CREATE TABLE [taxplanstructure] (
  AccountNo INTEGER DEFAULT 0, GSTTYPE INTEGER DEFAULT 0, StructureName TEXT DEFAULT ''
);

CREATE TABLE [temp] (
  DDouble DOUBLE DEFAULT 0, Dinteger DOUBLE DEFAULT 0, Dlong TEXT DEFAULT '', Dstring TEXT DEFAULT ''
);

CREATE TABLE [temp1] (
  ddate1 DATETIME, ddouble TEXT DEFAULT '', dlong TEXT DEFAULT '', dlong1 TEXT DEFAULT '',
  dstring TEXT DEFAULT '', dstring1 TEXT DEFAULT '', pdouble1 TEXT DEFAULT '', PDouble4 TEXT DEFAULT ''
);

CREATE TABLE [temp3] (
  AccName TEXT DEFAULT '', AccOnAmt DOUBLE DEFAULT 0, AccTax DOUBLE DEFAULT 0, AdjAmt DOUBLE DEFAULT 0,
  AdjBalance DOUBLE DEFAULT 0, AdjBillDate DATETIME, AdjBillGross DOUBLE DEFAULT 0, AdjBillno TEXT DEFAULT '',
  AdjBillsDate DATETIME, amount DOUBLE DEFAULT 0, curbal TEXT DEFAULT '', double1 TEXT DEFAULT '',
  double2 TEXT DEFAULT '', double3 TEXT DEFAULT '', ExtraAdjRemarks TEXT DEFAULT '', InvNo TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0, qty DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, string1 TEXT DEFAULT '',
  string2 TEXT DEFAULT '', string3 TEXT DEFAULT '', string4 TEXT DEFAULT '', string5 TEXT DEFAULT '',
  string6 TEXT DEFAULT '', string7 TEXT DEFAULT '', string8 TEXT DEFAULT '', string9 TEXT DEFAULT '',
  TotalOnTaxAmt DOUBLE DEFAULT 0, TotalTaxAmt DOUBLE DEFAULT 0
);

CREATE TABLE [temp333] (
  barcodepno TEXT DEFAULT '', ddate1 DATETIME, ddate2 DATETIME, ddouble DOUBLE DEFAULT 0,
  ddouble1 DOUBLE DEFAULT 0, dlong TEXT, dlong1 TEXT, dstring TEXT DEFAULT '', mfg TEXT DEFAULT '',
  netrate DOUBLE DEFAULT 0, packing TEXT DEFAULT '', pno TEXT DEFAULT '', PurchaseRate DOUBLE DEFAULT 0
);

CREATE TABLE [temp4] (
  double1 TEXT DEFAULT '', double10 TEXT DEFAULT '', double11 TEXT DEFAULT '', double12 TEXT DEFAULT '',
  double13 TEXT DEFAULT '', double14 TEXT DEFAULT '', double2 TEXT DEFAULT '', double3 TEXT DEFAULT '',
  double4 TEXT DEFAULT '', double5 TEXT DEFAULT '', double6 TEXT DEFAULT '', double7 TEXT DEFAULT '',
  double8 TEXT DEFAULT '', double9 TEXT DEFAULT '', InvNo TEXT DEFAULT '', string1 TEXT DEFAULT '',
  string10 TEXT DEFAULT '', string11 TEXT DEFAULT '', string12 TEXT DEFAULT '', string2 TEXT DEFAULT '',
  string3 TEXT DEFAULT '', string4 TEXT DEFAULT '', string5 TEXT DEFAULT '', string6 TEXT DEFAULT '',
  string7 TEXT DEFAULT '', string8 TEXT DEFAULT '', string9 TEXT DEFAULT ''
);

CREATE TABLE [temp5] (
  city TEXT DEFAULT '', csno INTEGER DEFAULT 0, districtname TEXT DEFAULT '', dlong1 TEXT, dlong2 TEXT,
  dtype TEXT DEFAULT '', invdate DATETIME, invno TEXT DEFAULT '', narration TEXT DEFAULT '',
  pack1 TEXT DEFAULT '', pack2 TEXT DEFAULT '', partyy TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  pname TEXT DEFAULT '', pno1 INTEGER DEFAULT 0, type TEXT DEFAULT ''
);

CREATE TABLE [tempinvoice] (
  csno INTEGER DEFAULT 0, invdate DATETIME, invno TEXT DEFAULT '', itype TEXT DEFAULT '', seriesname TEXT
);

CREATE TABLE [tempinvoicetout] (
  csno INTEGER DEFAULT 0, invno TEXT DEFAULT '', itype TEXT DEFAULT '', seriesname TEXT
);

CREATE TABLE [tempptr] (
  sno INTEGER DEFAULT 0
);

CREATE TABLE [TinReturnDetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, Status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, Taxtype TEXT DEFAULT ''
);

CREATE TABLE [toutreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '',
  taxamount DOUBLE DEFAULT 0, Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Transferin] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, cashdiscountamount DOUBLE DEFAULT 0, duedate DATETIME,
  exciseamt DOUBLE DEFAULT 0, Gross DOUBLE DEFAULT 0, invamt DOUBLE DEFAULT 0, Invdate DATETIME,
  Invno TEXT DEFAULT '', invoicetype INTEGER DEFAULT 0, kotamt DOUBLE DEFAULT 0, Lrdate DATETIME,
  noitem TEXT DEFAULT '', paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0, postinginaccount BIT DEFAULT 0,
  postinginreport BIT DEFAULT 0, proddis DOUBLE DEFAULT 0, prodtax DOUBLE DEFAULT 0, remarks TEXT DEFAULT '',
  Sdate DATETIME, Sno TEXT DEFAULT '', total DOUBLE DEFAULT 0, type TEXT DEFAULT '', recno INTEGER DEFAULT 0
);

CREATE TABLE [transferindetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, actualrate DOUBLE DEFAULT 0, amount DOUBLE DEFAULT 0,
  Batchno TEXT DEFAULT '', batchtoprint TEXT DEFAULT '', CstSuffered TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0, excise DOUBLE DEFAULT 0,
  ExciseCstAmt DOUBLE DEFAULT 0, Expdate DATETIME, godownname TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0,
  netamount DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0, orgmrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  ProdDetail TEXT DEFAULT '', purchaserate DOUBLE DEFAULT 0, qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0, qtyrepl DOUBLE DEFAULT 0, salerate DOUBLE DEFAULT 0, schdis DOUBLE DEFAULT 0,
  scheme TEXT DEFAULT '', sno TEXT DEFAULT '', TAX DOUBLE DEFAULT 0, taxper TEXT DEFAULT '',
  Total DOUBLE DEFAULT 0, traderate DOUBLE DEFAULT 0, type TEXT DEFAULT ''
);

CREATE TABLE [transferout] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Address1 TEXT DEFAULT '', Address2 TEXT DEFAULT '',
  bank TEXT DEFAULT '', billingon TEXT DEFAULT '', cashdiscount DOUBLE DEFAULT 0, challandate DATETIME, challanno TEXT DEFAULT '',
  consgdate DATETIME, consgno INTEGER DEFAULT 0, couriername TEXT DEFAULT '', csno INTEGER DEFAULT 0,
  duedate DATETIME, frieght DOUBLE DEFAULT 0, gross DOUBLE DEFAULT 0, invdate DATETIME, invno TEXT DEFAULT '',
  INVOICETYPE INTEGER DEFAULT 0, invtime TEXT DEFAULT '', lrdate DATETIME, lrno TEXT DEFAULT '',
  nofcases TEXT DEFAULT '', noitem TEXT DEFAULT '', orderdate DATETIME, orderno TEXT DEFAULT '',
  paid DOUBLE DEFAULT 0, pcode INTEGER DEFAULT 0, postinginaccount BIT DEFAULT 0, postinginreport BIT DEFAULT 0,
  privatemark TEXT DEFAULT '', prodwisediscount DOUBLE DEFAULT 0, prodwisetax DOUBLE DEFAULT 0,
  rdpermit TEXT DEFAULT '', remarks TEXT DEFAULT '', roundedoff DOUBLE DEFAULT 0,
  salespersonno INTEGER DEFAULT 0, SeriesName TEXT DEFAULT '', total DOUBLE DEFAULT 0, transport TEXT DEFAULT '',
  type TEXT DEFAULT ''
);

CREATE TABLE [transferoutdetail] (
  amount DOUBLE DEFAULT 0, batchno TEXT DEFAULT '', batchtoprint TEXT, discount DOUBLE DEFAULT 0,
  discountper DOUBLE DEFAULT 0, discountrs DOUBLE DEFAULT 0, disfornet DOUBLE DEFAULT 0, disqty DOUBLE DEFAULT 0,
  Expdate DATETIME, freequantity DOUBLE DEFAULT 0, godownname TEXT DEFAULT '', invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, netamount DOUBLE DEFAULT 0, netrate DOUBLE DEFAULT 0, orgmrp DOUBLE DEFAULT 0,
  orgrate DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, ProductPos TEXT DEFAULT '', quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0, recpos TEXT DEFAULT '', repqty DOUBLE DEFAULT 0, scheme TEXT DEFAULT '',
  tax DOUBLE DEFAULT 0, taxper DOUBLE DEFAULT 0, type TEXT DEFAULT '', batchtoprint2 TEXT DEFAULT '',
  ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [transportmaster] (
  transgstin TEXT DEFAULT '', transId INTEGER DEFAULT 0, transportname TEXT DEFAULT ''
);

CREATE TABLE [unit] (
  subhead1 TEXT DEFAULT '', unitname TEXT DEFAULT '', unitno INTEGER DEFAULT 0
);

CREATE TABLE [unitdetail] (
  unitnameno TEXT DEFAULT '', unitno INTEGER DEFAULT 0
);

CREATE TABLE [unitname] (
  sno INTEGER DEFAULT 0, unitname TEXT DEFAULT ''
);

CREATE TABLE [userlog] (
  sno INTEGER PRIMARY KEY AUTOINCREMENT, Cname TEXT DEFAULT '', recno TEXT DEFAULT '', rtype TEXT DEFAULT '',
  udate DATETIME, username TEXT DEFAULT '', utime DATETIME, ValueText TEXT DEFAULT ''
);

CREATE TABLE [VchCrtypedetail] (
  Account INTEGER DEFAULT 0, sno TEXT DEFAULT ''
);

CREATE TABLE [VchDrtypedetail] (
  Account INTEGER DEFAULT 0, sno TEXT DEFAULT ''
);

CREATE TABLE [vchtype] (
  AskMop BIT DEFAULT 0, Entype TEXT DEFAULT '', prefix TEXT DEFAULT '', Shortcut TEXT DEFAULT '',
  sno TEXT DEFAULT '', startno INTEGER DEFAULT 0, Type TEXT DEFAULT '', VchName TEXT DEFAULT ''
);

CREATE TABLE [vehiclemaster] (
  sno INTEGER DEFAULT 0, vehiclename TEXT DEFAULT ''
);

CREATE TABLE [VehiclePartyDetails] (
  sno INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0
);

CREATE TABLE [voucher] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, AdvanceAmount DOUBLE DEFAULT 0, AdvanceTaxAmount DOUBLE DEFAULT 0,
  AdvanceTaxOnAmount DOUBLE DEFAULT 0, CLEARDATE DATETIME, CreditInput DOUBLE DEFAULT 0,
  Fromwhere DOUBLE DEFAULT 0, headqtradj BIT DEFAULT 0, isAdvancePayment DOUBLE DEFAULT 0,
  isInterState DOUBLE DEFAULT 0, mdate DATETIME, mno TEXT DEFAULT '', MOP TEXT DEFAULT '',
  mopbank TEXT DEFAULT '', mopdate DATETIME, mopno TEXT DEFAULT '', moppay TEXT DEFAULT '',
  narration TEXT DEFAULT '', NOOFITEM DOUBLE DEFAULT 0, numberd DOUBLE DEFAULT 0, padjustment DOUBLE DEFAULT 0,
  PlaceOfSupply TEXT DEFAULT '', PRINTCOPY TEXT DEFAULT '', Proddis DOUBLE DEFAULT 0,
  ProductCode INTEGER DEFAULT 0, ProductDescription TEXT DEFAULT '', ReverseChargeBasis DOUBLE DEFAULT 0,
  ReverseChargeBasisAmount DOUBLE DEFAULT 0, RevonAmt DOUBLE DEFAULT 0, Revproddis DOUBLE DEFAULT 0,
  Revprodtax DOUBLE DEFAULT 0, revroundedoff DOUBLE DEFAULT 0, RevTotalAmt DOUBLE DEFAULT 0,
  Roundedoff DOUBLE DEFAULT 0, salespersonno INTEGER DEFAULT 0, StateOfSupply TEXT DEFAULT '',
  TaxPlanAdvance TEXT DEFAULT '', TotalAmt DOUBLE DEFAULT 0, type TEXT, Vamt DOUBLE DEFAULT 0,
  voucherstate DOUBLE DEFAULT 0
);

CREATE TABLE [Voucherdetail] (
  acctype TEXT DEFAULT '', cramount DOUBLE DEFAULT 0, dramount DOUBLE DEFAULT 0, mdate DATETIME,
  mno TEXT DEFAULT '', mno2 INTEGER DEFAULT 0, padjustment DOUBLE DEFAULT 0, paid DOUBLE DEFAULT 0,
  pcode INTEGER DEFAULT 0
);

CREATE TABLE [voucherheadadj] (
  districtno INTEGER DEFAULT 0, headper DOUBLE DEFAULT 0, mno TEXT DEFAULT ''
);

CREATE TABLE [voucherrevchargedetail] (
  batchno TEXT DEFAULT '', CSNO INTEGER, discountamount DOUBLE DEFAULT 0, discountper DOUBLE DEFAULT 0,
  freequantity DOUBLE DEFAULT 0, gstProdCategory DOUBLE DEFAULT 0, invtype TEXT DEFAULT '', mrp DOUBLE DEFAULT 0,
  onamt DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, ProdPack TEXT DEFAULT '', ProductPos TEXT DEFAULT '',
  pSno INTEGER DEFAULT 0, purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, Revdate DATETIME,
  scheme TEXT DEFAULT '', SeriesName TEXT DEFAULT '', sno TEXT DEFAULT '', taxamt DOUBLE DEFAULT 0,
  taxplan TEXT DEFAULT '', total DOUBLE DEFAULT 0, UID INTEGER DEFAULT 0, UIDNO INTEGER
);

CREATE TABLE [weborder] (
  custordid INTEGER DEFAULT 0, fordate DATETIME, OrderInNo INTEGER, ordershift TEXT DEFAULT '',
  pcode INTEGER DEFAULT 0, sno INTEGER DEFAULT 0, WebOrderCounter INTEGER DEFAULT 0
);

CREATE TABLE [webordercount] (
  SNAME TEXT DEFAULT '', SNO INTEGER DEFAULT 0
);

CREATE TABLE [weborderdetail] (
  custordid INTEGER DEFAULT 0, pno1 INTEGER DEFAULT 0, qty DOUBLE DEFAULT 0
);

CREATE TABLE [Webordersaved] (
  custordid INTEGER DEFAULT 0, factorycode INTEGER DEFAULT 0, fordate DATETIME, headName TEXT DEFAULT '',
  headtext TEXT DEFAULT '', ordershift TEXT DEFAULT '', partycode INTEGER DEFAULT 0, partyPos TEXT DEFAULT '',
  partyqty TEXT DEFAULT '', productcode INTEGER DEFAULT 0, rowno INTEGER DEFAULT 0, sdate TEXT DEFAULT '',
  sno INTEGER DEFAULT 0, totalqty DOUBLE DEFAULT 0, vehiclecode INTEGER DEFAULT 0,
  WebOrderCounter INTEGER DEFAULT 0
);

CREATE TABLE [wholesale] (
  invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0
);

-- XXX: invoice/voucher numbers reserved while an entry window is open (002, 007, 012).
CREATE TABLE [XXX] (
  CL TEXT DEFAULT '', [Date] DATETIME, itype TEXT DEFAULT '', loggedindatetime DATETIME,
  loggedinuser TEXT DEFAULT '', Name TEXT DEFAULT '', [No] TEXT DEFAULT '', Sno TEXT DEFAULT '', [Time] DATETIME,
  windowid TEXT DEFAULT ''
);

CREATE INDEX party1 ON [party](pcode);
CREATE INDEX party2 ON [party](pname);
CREATE INDEX product1 ON [product](pno1);
CREATE INDEX product3 ON [product](pname);
CREATE INDEX sale1 ON [sale](invno);
CREATE INDEX purchase1 ON [purchase](sno);
CREATE INDEX money1 ON [money](mno);
CREATE INDEX credit1 ON [credit](creditno);
CREATE INDEX voucher1 ON [voucher](mno);
CREATE INDEX voucherdetail1 ON [voucherdetail](mno);
CREATE INDEX msr1 ON [msr](msrno);
CREATE INDEX journal1 ON [journal](mno);
CREATE INDEX distributionpara1 ON [distributionpara](recordname);
CREATE INDEX district1 ON [district](districtno);
CREATE INDEX asm1 ON [asm](asmno);
CREATE INDEX taxplan1 ON [taxplan](taxname);
CREATE INDEX godown2 ON [godown](godownname);
CREATE INDEX operatorgroup1 ON [operatorgroup](Sno);
CREATE INDEX username ON [operator](UserName);

-- Dt: the financial year as 011 (DateDialog) and 004 read it: a view over company.
CREATE VIEW Dt AS SELECT yearfrom AS YearFrom, yearto AS YearTo FROM company;

-- Rows the program reads unconditionally. company: the year of the books (no company data);
-- parameter: the bill words that 004's reports also write out ('SALE-', 'TOUT-', 'PUR-', 'TIN-').
INSERT INTO company (yearfrom, yearto) VALUES ('2026-04-01', '2027-03-31');
INSERT INTO parameter (SaleReportWord, ToutReportWord, PurchaseReportWord, tinreportword) VALUES ('SALE', 'TOUT', 'PUR', 'TIN');
-- The login the code defaults to (002 Main / 013 MDIParent1: "programmer"); password: pms.
INSERT INTO operator (Sno, UserName, [Password], ViewRecords) VALUES (1, 'programmer', 'pms', 1);
