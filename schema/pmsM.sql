-- Manufacturing database pmsM<N>.accdb (013 PmsConMfg); it also holds the main tables 013 reads
-- through that connection without a [;DATABASE=] prefix, with the columns 013 uses.
-- Run by the data stand-in (JetStandIn.Jet.CreateDatabase / RunScript) on SQLite: it adds COLLATE NOCASE
-- to TEXT columns. Columns are those the code reads, writes, filters or sorts on; [x] quotes SQLite words.

CREATE TABLE [BatchMfgrecord] (
  Footer TEXT DEFAULT '', Header TEXT DEFAULT '', Protocolname TEXT DEFAULT '', Sno INTEGER DEFAULT 0,
  Stepno INTEGER DEFAULT 0
);

CREATE TABLE [BatchMfgrecorddetail] (
  Particulars TEXT DEFAULT '', Procedure TEXT DEFAULT '', Qty DOUBLE DEFAULT 0, Slno INTEGER DEFAULT 0,
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [batchtable] (
  batchtablename TEXT DEFAULT '', BatchSizeLt TEXT DEFAULT '', BatchSizeUnit DOUBLE DEFAULT 0
);

CREATE TABLE [batchtabledetail1] (
  batchtablename TEXT DEFAULT '', pno TEXT DEFAULT '', quantity DOUBLE DEFAULT 0
);

CREATE TABLE [batchtabledetail2] (
  batchtablename TEXT DEFAULT '', Pno TEXT DEFAULT '', quantity DOUBLE DEFAULT 0
);

CREATE TABLE [batchtabledetail3] (
  batchtablename TEXT DEFAULT '', Pno TEXT DEFAULT '', Quantity DOUBLE DEFAULT 0
);

CREATE TABLE [BMR] (
  ProdReportFile TEXT DEFAULT '', Protocolname TEXT DEFAULT '', Rqmaterial TEXT DEFAULT '',
  Rqtype DOUBLE DEFAULT 0, Sno INTEGER DEFAULT 0, StructureReportFile TEXT DEFAULT ''
);

CREATE TABLE [BMRdetail] (
  PrintPos TEXT DEFAULT '', Sno INTEGER DEFAULT 0, Stepno INTEGER DEFAULT 0, Type TEXT DEFAULT ''
);

CREATE TABLE [BMREq] (
  Protocolname TEXT DEFAULT '', Remarks TEXT DEFAULT '', Remarks1 TEXT DEFAULT '', Remarks10 TEXT DEFAULT '',
  Remarks2 TEXT DEFAULT '', Remarks3 TEXT DEFAULT '', Remarks4 TEXT DEFAULT '', Remarks5 TEXT DEFAULT '',
  Remarks6 TEXT DEFAULT '', Remarks7 TEXT DEFAULT '', Remarks8 TEXT DEFAULT '', Remarks9 TEXT DEFAULT '',
  Sno INTEGER DEFAULT 0
);

CREATE TABLE [BMREqdetail] (
  Equipment TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [BMRProcedure] (
  Sname TEXT, Sno INTEGER DEFAULT 0
);

CREATE TABLE [BMRSteps] (
  Sname TEXT, Sno INTEGER DEFAULT 0
);

CREATE TABLE [Breakage] (
  Invdate DATETIME, invno TEXT DEFAULT ''
);

CREATE TABLE [Breakagedetail] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0
);

CREATE TABLE [challan] (
  Sdate DATETIME, sno TEXT DEFAULT ''
);

CREATE TABLE [Challandetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Batchno TEXT DEFAULT '', ConvQty DOUBLE DEFAULT 0,
  discountamount DOUBLE DEFAULT 0, Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  Purchaserate DOUBLE DEFAULT 0, Qtybilled DOUBLE DEFAULT 0, qtyfree DOUBLE DEFAULT 0, qtyRepl DOUBLE DEFAULT 0,
  Sno INTEGER DEFAULT 0, Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [company] (
  YearFrom DATETIME, YearTo DATETIME
);

CREATE TABLE [credit] (
  creditdate DATETIME, creditno TEXT DEFAULT ''
);

CREATE TABLE [creditdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, amount DOUBLE DEFAULT 0, batchno TEXT DEFAULT '',
  creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME, Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0,
  status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Cusparty] (
  Checkbox BIT DEFAULT 0, cuspartyno INTEGER DEFAULT 0, Grid1 TEXT DEFAULT '', Grid2 TEXT DEFAULT '',
  Grid3 TEXT DEFAULT '', Grid4 TEXT DEFAULT '', ReportName TEXT DEFAULT '', Textvalue TEXT DEFAULT ''
);

CREATE TABLE [DailyConsuptiondmwater] (
  dateofuse DATETIME, sno INTEGER DEFAULT 0, Total DOUBLE DEFAULT 0
);

CREATE TABLE [DailyConsuptiondmwaterDetail] (
  sno INTEGER DEFAULT 0, Washingfor TEXT DEFAULT '', quantity DOUBLE DEFAULT 0
);

CREATE TABLE [Dailymfgdmwater] (
  batchno TEXT DEFAULT '', dateofmfg DATETIME, quantityproduced DOUBLE DEFAULT 0, sno INTEGER DEFAULT 0,
  testreportdate DATETIME, testreportno TEXT DEFAULT ''
);

CREATE TABLE [Debit] (
  Creditdate DATETIME, creditno TEXT DEFAULT ''
);

CREATE TABLE [Debitdetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '',
  creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME, Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0,
  Status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Department] (
  sname TEXT DEFAULT '', sno INTEGER DEFAULT 0
);

CREATE TABLE [Eqmaster] (
  Description TEXT DEFAULT '', name TEXT, Sno INTEGER DEFAULT 0
);

CREATE TABLE [freqmaster] (
  sname TEXT DEFAULT '', sno INTEGER DEFAULT 0
);

CREATE TABLE [group] (
  gno INTEGER DEFAULT 0, groupname TEXT DEFAULT '', groupno INTEGER DEFAULT 0
);

CREATE TABLE [Hold] (
  Invdate DATETIME, invno TEXT DEFAULT ''
);

CREATE TABLE [Holddetail] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0
);

CREATE TABLE [ISlip] (
  Batchno TEXT DEFAULT '', Pno1 INTEGER DEFAULT 0, PSno INTEGER DEFAULT 0, SampleQty DOUBLE DEFAULT 0,
  Sdate DATETIME, Sno INTEGER DEFAULT 0, Tested BIT DEFAULT 0, Testrequired TEXT DEFAULT '',
  Type TEXT DEFAULT ''
);

CREATE TABLE [ISliptype] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [LqBotWashing] (
  Pno1 INTEGER DEFAULT 0, Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [LqFillingPacking] (
  Pno1 INTEGER DEFAULT 0, Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [Lqfillpack] (
  Pno1 INTEGER DEFAULT 0, Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [LqFillVolSeal] (
  Pno1 INTEGER DEFAULT 0, Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [LqPackingReconcilation] (
  Pno1 INTEGER DEFAULT 0, Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [OfficeExecutive] (
  OExecName TEXT DEFAULT '', SNo INTEGER DEFAULT 0
);

CREATE TABLE [orderdetail] (
  pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0
);

CREATE TABLE [Pack] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, convert BIT DEFAULT 0, invdate DATETIME, invno TEXT DEFAULT '',
  invoicetype INTEGER DEFAULT 0, Entrytype BIT DEFAULT 0
);

CREATE TABLE [Packdetail] (
  Batchno TEXT DEFAULT '', ConvQty DOUBLE DEFAULT 0, discount DOUBLE DEFAULT 0, Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, RepQty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0,
  batchtoprint2 TEXT DEFAULT '', ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [Packreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [parameter] (
  tinreportword TEXT DEFAULT '', toutreportword TEXT DEFAULT ''
);

CREATE TABLE [parameter2] (
  FieldName1 TEXT DEFAULT '', FieldValue1 DOUBLE DEFAULT 0, FiledUsedName TEXT DEFAULT '', FiledValue2 TEXT
);

CREATE TABLE [party] (
  accounttype INTEGER DEFAULT 0, pcode INTEGER DEFAULT 0, pname TEXT
);

CREATE TABLE [processing] (
  BatchNo TEXT DEFAULT '', BatchSizeUnit DOUBLE DEFAULT 0, dateofprocessing DATETIME, expdate DATETIME,
  invdate DATETIME, MfgCost DOUBLE DEFAULT 0, mfgdate DATETIME, naration TEXT DEFAULT '',
  OtherCost DOUBLE DEFAULT 0, othercostPer DOUBLE DEFAULT 0, planforprocessing TEXT DEFAULT '',
  processingname TEXT DEFAULT '', ProdLoss TEXT DEFAULT '', qcqty DOUBLE DEFAULT 0, rejqty DOUBLE DEFAULT 0,
  remarks TEXT DEFAULT '', rnopm TEXT DEFAULT '', rnorm TEXT DEFAULT '', Sno TEXT DEFAULT '',
  TotalCost DOUBLE DEFAULT 0, TotalHrs DOUBLE DEFAULT 0
);

CREATE TABLE [ProcessingChargedetail] (
  amount DOUBLE DEFAULT 0, Chargeno DOUBLE DEFAULT 0, [Percent] DOUBLE DEFAULT 0,
  Processingname DOUBLE DEFAULT 0
);

CREATE TABLE [processingindetail] (
  BatchNo TEXT DEFAULT '', inpno1 INTEGER DEFAULT 0, inpno1qty DOUBLE DEFAULT 0, processingname TEXT DEFAULT '',
  rate DOUBLE DEFAULT 0
);

CREATE TABLE [processingoutdetail] (
  BatchNo TEXT DEFAULT '', outpno1 INTEGER DEFAULT 0, outpno1qty DOUBLE DEFAULT 0,
  processingname TEXT DEFAULT '', rate DOUBLE DEFAULT 0
);

CREATE TABLE [ProdCharge] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [ProdGroupType] (
  Groupname TEXT DEFAULT '', Type TEXT DEFAULT ''
);

CREATE TABLE [Prodstart] (
  Protocolname TEXT DEFAULT '', Sdate DATETIME, Sno INTEGER DEFAULT 0
);

CREATE TABLE [prodstockopening] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0
);

CREATE TABLE [product] (
  Company TEXT DEFAULT '', Groupname TEXT DEFAULT '', instrate DOUBLE DEFAULT 0, noofcase TEXT DEFAULT '',
  pack1 TEXT DEFAULT '', pack2 TEXT DEFAULT '', pname TEXT DEFAULT '', pno1 INTEGER DEFAULT 0,
  PURCHASETAX DOUBLE DEFAULT 0, saleable BIT DEFAULT 0
);

CREATE TABLE [prplanning] (
  batchsize DOUBLE DEFAULT 0, completed DOUBLE DEFAULT 0, pdate DATETIME, protocolname TEXT DEFAULT '',
  sdate DATETIME, sno INTEGER DEFAULT 0
);

CREATE TABLE [Purchase] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Invdate DATETIME, invno TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  sdate DATETIME, sno TEXT DEFAULT ''
);

CREATE TABLE [purchasedetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Batchno TEXT DEFAULT '', discountamount DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '', ExciseCstAmt DOUBLE DEFAULT 0, Expdate DATETIME, mfgdate DATETIME,
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, purchaserate DOUBLE DEFAULT 0, qtybilled DOUBLE DEFAULT 0,
  qtyfree DOUBLE DEFAULT 0, qtyrepl DOUBLE DEFAULT 0, sno TEXT DEFAULT '', Taxper DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0, ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [PurReturnDetail] (
  Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT '', amount DOUBLE DEFAULT 0
);

CREATE TABLE [RateType] (
  Qtyper DOUBLE DEFAULT 0, Rateper DOUBLE DEFAULT 0, Ratetype TEXT DEFAULT '', Rtypename TEXT DEFAULT ''
);

CREATE TABLE [Release] (
  Invdate DATETIME, invno TEXT DEFAULT ''
);

CREATE TABLE [Releasedetail] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0
);

CREATE TABLE [replacein] (
  Creditdate DATETIME, creditno TEXT DEFAULT '', recno INTEGER DEFAULT 0
);

CREATE TABLE [replaceindetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Replaceout] (
  Invdate DATETIME, invno TEXT DEFAULT '', lrno TEXT DEFAULT '', recno INTEGER DEFAULT 0
);

CREATE TABLE [Replaceoutdetail] (
  Batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [report] (
  DefColPos TEXT DEFAULT '', DefColWidth TEXT DEFAULT '', reportname TEXT DEFAULT '', Sno INTEGER DEFAULT 0,
  xreportname TEXT DEFAULT ''
);

CREATE TABLE [Rorder] (
  Islip TEXT DEFAULT '', RStandard TEXT DEFAULT '', Sdate DATETIME, Sno INTEGER DEFAULT 0, Type TEXT DEFAULT ''
);

CREATE TABLE [Rordertype] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [Rqtable] (
  Prodno TEXT DEFAULT '', Sdate DATETIME, Sno INTEGER DEFAULT 0
);

CREATE TABLE [RqTableType] (
  Sname TEXT DEFAULT '', Sno INTEGER DEFAULT 0
);

CREATE TABLE [Rqtabledetail] (
  Pno1 INTEGER DEFAULT 0, Quantity DOUBLE DEFAULT 0, Sno INTEGER DEFAULT 0
);

CREATE TABLE [sale] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, invdate DATETIME, invno TEXT, postinginreport BIT DEFAULT 0
);

CREATE TABLE [saledetail] (
  Amount DOUBLE DEFAULT 0, batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0,
  batchtoprint2 TEXT DEFAULT ''
);

CREATE TABLE [salesreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Sample] (
  Invdate DATETIME, invno TEXT DEFAULT '', postinginreport BIT DEFAULT 0
);

CREATE TABLE [Sampledetail] (
  Batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME, freequantity DOUBLE DEFAULT 0,
  invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0
);

CREATE TABLE [Shortage] (
  Invdate DATETIME, invno TEXT DEFAULT ''
);

CREATE TABLE [Shortagedetail] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0
);

CREATE TABLE [Stock] (
  Batchno TEXT DEFAULT '', Entdate DATETIME, expdate DATETIME, instrate DOUBLE, Mfgdate DATETIME,
  mrp DOUBLE DEFAULT 0, netrate DOUBLE, Pno1 INTEGER DEFAULT 0, pno2 INTEGER DEFAULT 0,
  purchaserate DOUBLE DEFAULT 0, quantity DOUBLE DEFAULT 0, salerate DOUBLE, traderate DOUBLE
);

CREATE TABLE [Surplus] (
  Invdate DATETIME, invno TEXT DEFAULT ''
);

CREATE TABLE [Surplusdetail] (
  Batchno TEXT DEFAULT '', Expdate DATETIME, freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '',
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0
);

CREATE TABLE [TabBatchReconcilation] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabCoatingPolishing] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabCompression] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabEqCleaning] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabFinGoodTransfer] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabFriability] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabLClear] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabLeakTest] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabLineclearance] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabPackingRecord] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabVisualinspection] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [TabWtVariation] (
  Prodno TEXT DEFAULT '', Sdate DATETIME
);

CREATE TABLE [taxplan] (
  Taxname TEXT DEFAULT ''
);

CREATE TABLE [temp] (
  DDouble DOUBLE DEFAULT 0, Dinteger DOUBLE DEFAULT 0, Dlong TEXT DEFAULT '', Dstring TEXT DEFAULT ''
);

CREATE TABLE [temp3] (
  amount DOUBLE DEFAULT 0, double1 TEXT DEFAULT '', InvNo TEXT DEFAULT '', pcode INTEGER DEFAULT 0,
  qty DOUBLE DEFAULT 0
);

CREATE TABLE [temp333] (
  barcodepno TEXT DEFAULT '', ddouble DOUBLE DEFAULT 0, ddouble1 DOUBLE DEFAULT 0, dlong TEXT, dlong1 TEXT,
  netrate DOUBLE DEFAULT 0, PurchaseRate DOUBLE DEFAULT 0
);

CREATE TABLE [TinReturnDetail] (
  Batchno TEXT DEFAULT '', Creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0, quantityfree DOUBLE DEFAULT 0,
  rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT '', amount DOUBLE DEFAULT 0
);

CREATE TABLE [toutreturndetail] (
  amount DOUBLE DEFAULT 0, Batchno TEXT DEFAULT '', creditno TEXT DEFAULT '', discount DOUBLE DEFAULT 0,
  Expdate DATETIME, Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0, quantity DOUBLE DEFAULT 0,
  quantityfree DOUBLE DEFAULT 0, rate1 DOUBLE DEFAULT 0, status TEXT DEFAULT '', Taxtype TEXT DEFAULT ''
);

CREATE TABLE [Transferin] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, postinginreport BIT DEFAULT 0, Sdate DATETIME, Sno TEXT DEFAULT '',
  recno INTEGER DEFAULT 0
);

CREATE TABLE [transferindetail] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, Batchno TEXT DEFAULT '', discountamount DOUBLE DEFAULT 0,
  excise TEXT DEFAULT '', ExciseCstAmt DOUBLE DEFAULT 0, Expdate DATETIME, Mrp DOUBLE DEFAULT 0,
  pno1 INTEGER DEFAULT 0, purchaserate DOUBLE DEFAULT 0, qtybilled DOUBLE DEFAULT 0, qtyfree DOUBLE DEFAULT 0,
  qtyrepl DOUBLE DEFAULT 0, sno TEXT DEFAULT '', Taxper DOUBLE DEFAULT 0, Total DOUBLE DEFAULT 0
);

CREATE TABLE [transferout] (
  AutoInc INTEGER PRIMARY KEY AUTOINCREMENT, invdate DATETIME, invno TEXT DEFAULT '',
  postinginreport BIT DEFAULT 0
);

CREATE TABLE [transferoutdetail] (
  Amount DOUBLE DEFAULT 0, batchno TEXT DEFAULT '', discount DOUBLE DEFAULT 0, Expdate DATETIME,
  freequantity DOUBLE DEFAULT 0, invno TEXT DEFAULT '', Mrp DOUBLE DEFAULT 0, pno1 INTEGER DEFAULT 0,
  quantity DOUBLE DEFAULT 0, rate DOUBLE DEFAULT 0, repqty DOUBLE DEFAULT 0, Taxper DOUBLE DEFAULT 0,
  batchtoprint2 TEXT DEFAULT '', ProdDetail TEXT DEFAULT ''
);

CREATE TABLE [userlog] (
  sno INTEGER PRIMARY KEY AUTOINCREMENT, Cname TEXT DEFAULT '', Recno TEXT DEFAULT '', Rtype TEXT DEFAULT '',
  Udate DATETIME, Username TEXT DEFAULT '', Utime DATETIME, ValueText TEXT DEFAULT ''
);

CREATE TABLE [washing] (
  sno INTEGER DEFAULT 0, Washingname TEXT DEFAULT ''
);

CREATE INDEX party1 ON [party](pcode);
CREATE INDEX party2 ON [party](pname);
CREATE INDEX product1 ON [product](pno1);
CREATE INDEX product3 ON [product](pname);
CREATE INDEX sale1 ON [sale](invno);
CREATE INDEX purchase1 ON [purchase](sno);
CREATE INDEX credit1 ON [credit](creditno);
CREATE INDEX taxplan1 ON [taxplan](taxname);

-- The same year and settings rows as the main database.
INSERT INTO company (yearfrom, yearto) VALUES ('2026-04-01', '2027-03-31');
INSERT INTO parameter DEFAULT VALUES;
