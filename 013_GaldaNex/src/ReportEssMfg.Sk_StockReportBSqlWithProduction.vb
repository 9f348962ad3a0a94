Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Data

Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Builds the batch-wise stock report SQL including production. It first copies grouped
    ''' production input and output rows into the Temp table. It then returns the opening-stock
    ''' query joined by UNION to the in-period query. The query for movements dated before P_Dt1
    ''' comes back only through P_Sql2. Every subquery yields sixteen columns in this order: Type2,
    ''' Type1, Type, Pno1, Product, Company, GroupName, TaxPer, CrtFld, Batchno, Expdate, Qty, Free,
    ''' Amount, Rate, Mrp. P_SRS is spliced in as a column expression on Stock. P_Dt1 and P_Dt2 are
    ''' dd/MM/yyyy and go between # marks as MM/dd/yyyy, the form Access reads.
    ''' </summary>
    Function Sk_StockReportBSqlWithProduction(ByRef P_Sql2 As Object, ByVal P_SRS As Object, _
                                   ByVal P_Tax As Object, ByVal P_Rt2 As Object, ByVal P_Rt3 As Object, _
                                   ByVal P_TName As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 As Object) As Object
        ' Any failing statement is skipped and the next one runs. If a connection or the
        ' production query fails, Dt4 stays empty, yet Temp is still cleared and the SQL strings
        ' are still built and returned. The returned queries then find no production rows.
        On Error Resume Next
        ' cn1 uses ADOStrcnn and carries the per-batch Stock lookups and the Temp table.
        Dim cn1 As OleDbConnection = New OleDbConnection
        cn1.ConnectionString = ADOStrcnn
        cn1.Open()

        ' cn2 uses PmsConMfg and serves only the production query. Its rows reach the report only
        ' by being copied into Temp on cn1's database, where they can be joined with Stock.
        Dim cn2 As OleDbConnection = New OleDbConnection
        cn2.ConnectionString = PmsConMfg
        cn2.Open()

        ' One adapter serves both the production query and every per-batch Stock lookup. Its
        ' SelectCommand is replaced before each Fill.
        Dim Da1 As OleDbDataAdapter = New OleDbDataAdapter
        ' Dt4 receives the production rows. Dt1 is rebuilt for each Stock lookup.
        Dim Dt4 As DataTable = New DataTable
        Dim Dt1 As DataTable = New DataTable
        Dim Cmd1 As OleDbCommand
        ' These are declared as Object, so under Option Strict Off they are late bound. RC and Rn
        ' hold row counts and compare as numbers.
        Dim RC As Object
        Dim Rn As Object
        Dim Str1 As Object
        Dim Str2 As Object
        Dim Str3 As Object
        Dim Str4 As Object
        Dim Str5 As Object
        Dim Str6 As Object
        ' Strtemp1 is the product/batch key of the current production row and Strtemp2 that of the
        ' previous row. Strtemp2 starts as Nothing, so the first row always triggers a lookup.
        Dim Strtemp1 As Object
        Dim Strtemp2 As Object
        Dim Sql3 As Object
        Dim PTStr As Object
        ' Mr indexes Dt4 rows from 0.
        Dim Mr As Integer

        Dim Sql4 As Object
        Dim Sql5 As Object
        Dim Sql6 As Object
        Dim Sql7 As String
        Dim Sql8 As String
        Dim Sql9 As String
        Dim Sql10 As String
        Dim Sql11 As Object
        Dim Sql12 As Object
        Dim Sql13 As Object
        Dim Sql14 As Object
        Dim Sql15 As Object
        Dim Sql1112 As Object
        ' The first twenty-one SqlT7 strings are source subqueries for movements dated before
        ' P_Dt1. The rest cover the same sources between P_Dt1 and P_Dt2.
        Dim SqlT78 As Object
        Dim SqlT79 As Object
        Dim SqlT7A As Object
        Dim SqlT7B As Object
        Dim SqlT7C As Object
        Dim SqlT7D As Object
        Dim SqlT7E As Object
        Dim SqlT7F As Object
        Dim SqlT7G As Object
        Dim SqlT7AA As Object
        Dim SqlT7BB As Object
        Dim SqlT7CC As Object
        Dim SqlT7DD As Object
        Dim SqlT7EE As Object
        Dim SqlT7FF As Object
        Dim SqlT7GG As Object
        Dim SqlT7HH As Object
        Dim SqlT7II As Object
        Dim SqlT7JJ As Object
        Dim SqlT7KK As Object
        Dim SqlT7LL As Object
        Dim SqlT7MM As Object
        Dim SqlT7NN As Object
        Dim SqlT7OO As Object
        Dim SqlT7PP As Object
        Dim SqlT7QQ As Object
        Dim SqlT7RR As Object
        Dim SqlT7SS As Object
        Dim SqlT7TT As Object
        Dim SqlT7UU As Object
        Dim SqlT7VV As Object
        Dim SqlT7WW As Object
        Dim SqlT7XX As Object
        Dim SqlT7YY As Object
        Dim SqlT7ZZ As Object
        Dim SQLT7AB As Object
        Dim SqlT7BC As Object
        Dim SqlT7CD As Object
        Dim SqlT7DE As Object
        Dim SqlT7EF As Object
        Dim SqlT7GH As Object
        Dim SqlT7IJ As Object
        ' SqlBefore collects all pre-period subqueries and is handed back through P_Sql2.
        ' SqlPeriod collects the in-period ones.
        Dim SqlBefore As Object
        Dim SqlPeriod As Object


        '================================================ 
        'Open Date Stock 'Stock Only 
        '=============================================== 
        Sql4 = "Select Max(Sta.Entdate) From Stock As Sta Where Sta.Pno1 = Stock.Pno1 And Sta.Entdate < #" & MfgJetDate(P_Dt2) & "#"
        ' Sql4 correlates through the alias Sta: the Stock.Pno1 inside it refers to the outer
        ' Stock row of Sql5 or Sql6. It therefore yields that product's latest Entdate strictly
        ' before P_Dt2, whereas the unions use Entdate <= P_Dt2. Sql5 reads P_SRS from every Stock
        ' row of the product on that date. When several rows share the date, P_SRS must aggregate
        ' them for the subquery to return a single value.
        Sql5 = "Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Entdate = (" & Sql4 & ")"
        ' First takes the value from whichever matching record Access reads first. With several
        ' Stock rows on the latest date, the chosen Mrp follows no ordering.
        Sql6 = "Select First(Stock.Mrp) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Entdate = (" & Sql4 & ")"

        '=============================================== 
        'Production Material 
        '=============================================== 
        Sql7 = "Select '1' As Type ,Processingindetail.inpno1 As Pno1,Processingindetail.BatchNo As Batchno,Processingindetail.Rate As Rate,Sum(Processingindetail.inpno1qty) As Qty From Processingindetail " & _
         "INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(Processingindetail.Processingname)) " & _
         "Where Processing.dateofprocessing < #" & MfgJetDate(P_Dt1) & "# " & _
         "Group By Processingindetail.inpno1,Processingindetail.BatchNo,Processingindetail.Rate"

        ' Sql7 and Sql8 read consumed input. Sql7 takes processings before P_Dt1 and Sql8 those
        ' between P_Dt1 and P_Dt2 inclusive, so a processing dated on P_Dt1 counts only as
        ' in-period. The Processing join compares trimmed names on both sides, so leading or
        ' trailing spaces in either table still match. Each group is one product, batch and rate,
        ' so a batch consumed at two rates gives two rows.
        Sql8 = "Select '2' As Type ,Processingindetail.inpno1 As Pno1,Processingindetail.BatchNo As Batchno,Processingindetail.Rate As Rate,Sum(Processingindetail.inpno1qty) As Qty From Processingindetail " & _
         "INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(Processingindetail.Processingname)) " & _
         "Where Processing.dateofprocessing Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
         "Group By Processingindetail.inpno1,Processingindetail.BatchNo,Processingindetail.Rate"

        ' Sql9 and Sql10 repeat the same before/within split for produced output from
        ' ProcessingOutdetail. The Type values '1' to '4' mark which of the four sets a row
        ' belongs to and later become Temp.Dinteger.
        Sql9 = "Select '3' As Type ,ProcessingOutdetail.Outpno1 As Pno1,ProcessingOutdetail.BatchNo As Batchno,ProcessingOutdetail.Rate As Rate,Sum(ProcessingOutdetail.Outpno1qty) As Qty From ProcessingOutdetail " & _
         "INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(ProcessingOutdetail.Processingname)) " & _
         "Where Processing.dateofprocessing < #" & MfgJetDate(P_Dt1) & "# " & _
         "Group By ProcessingOutdetail.Outpno1,ProcessingOutdetail.BatchNo,ProcessingOutdetail.Rate"

        ' This is the in-period output set, Type '4', bounded by Between so both P_Dt1 and P_Dt2
        ' are included.
        Sql10 = "Select '4' As Type ,ProcessingOutdetail.Outpno1 As Pno1,ProcessingOutdetail.BatchNo As Batchno,ProcessingOutdetail.Rate As Rate,Sum(ProcessingOutdetail.Outpno1qty) As Qty From ProcessingOutdetail " & _
         "INNER JOIN Processing On Ltrim(Rtrim(Processing.Processingname)) = Ltrim(Rtrim(ProcessingOutdetail.Processingname)) " & _
         "Where Processing.dateofprocessing Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
         "Group By ProcessingOutdetail.Outpno1,ProcessingOutdetail.BatchNo,ProcessingOutdetail.Rate"


        ' UNION drops rows identical in every column. The distinct Type value keeps an input row
        ' from merging with an output row that has the same product, batch, rate and quantity. The
        ' Order By applies to the whole union and places rows of one product and batch next to
        ' each other. The loop relies on that order to query Stock once per run of equal keys.
        Sql11 = Sql7 & " UNION " & Sql8 & " UNION " & Sql9 & " UNION " & Sql10 & " Order By Pno1,Batchno"


        ' This runs on cn2, the database holding Processing and its detail tables.
        Cmd1 = New OleDbCommand(Sql11, cn2)
        Da1.SelectCommand = Cmd1

        ' This replaces the table created at declaration, so Fill starts from no rows.
        Dt4 = New DataTable
        ' If this Fill fails, Dt4 stays empty and no production rows reach Temp.
        Da1.Fill(Dt4)
        RC = Dt4.Rows.Count

        ' cmd is reused for the delete and for every insert below.
        Dim cmd As OleDbCommand
        Dim strsq As String = ""

        ' State 0 is ConnectionState.Closed. If the earlier Open failed, cn1 is opened again here
        ' before the delete and inserts.
        If cn1.State = 0 Then
            cn1.Open()
        End If
        ' Temp is emptied on every call, so rows never accumulate across reports. The returned
        ' queries read Temp when they run, so they must run before the next call to this function
        ' clears it again.
        strsq = "delete from [Temp]"
        cmd = New OleDbCommand(strsq, cn1)
        cmd.ExecuteNonQuery()

        ' With no production rows Temp stays empty, and the four production subqueries return
        ' nothing.
        If RC > 0 Then
            For Mr = 0 To Dt4.Rows.Count - 1
                ' A null Pno1 becomes an empty string for the key and the Stock lookup. The insert
                ' reads the Pno1 column directly rather than Str1.
                If Not IsDBNull(Dt4.Rows(Mr).Item("Pno1")) Then
                    Str1 = Dt4.Rows(Mr).Item("Pno1")
                Else
                    Str1 = ""
                End If
                ' Rate is formatted with at least one integer digit and two decimals: 12.5 gives
                ' "12.50" and 0.5 gives "0.50". Null becomes "0.00".
                If Not IsDBNull(Dt4.Rows(Mr).Item("Rate")) Then
                    Str3 = Format(Dt4.Rows(Mr).Item("Rate"), "########0.00")
                Else
                    Str3 = "0.00"
                End If
                ' A null batch becomes an empty string, both for the key and for the lookup
                ' parameter.
                If Not IsDBNull(Dt4.Rows(Mr).Item("Batchno")) Then
                    Str4 = Dt4.Rows(Mr).Item("Batchno")
                Else
                    Str4 = ""
                End If


                ' The "PNO" and "BATCH" markers keep apart keys that plain concatenation would
                ' merge. Product 1 with batch "12" gives PNO1BATCH12, while product 11 with batch
                ' "2" gives PNO11BATCH2.
                Strtemp1 = "PNO" & Str1 & "BATCH" & Str4
                ' Stock is queried only when the product or batch differs from the previous row.
                ' Rows with the same key reuse Str2 and Str5 from the last lookup. For example,
                ' rows (101,B1), (101,B1), (101,B2) cause two lookups, not three.
                If Strtemp1 <> Strtemp2 Then
                    ' A key whose lookup yields no stock rate keeps 0.00.
                    Str2 = "0.00"
                    Str5 = "0.00"
                    ' With First(Stock.Mrp) and no Group By, this is an aggregate query, so P_SRS
                    ' must itself be an aggregate expression. Such a query returns one row even
                    ' when no Stock row matches, with nulls in both columns. The batch is compared
                    ' after trimming on both sides.
                    Sql3 = "Select " & P_SRS & " As Strate,First(Stock.Mrp) As Mrp From Stock Where Val(Pno1) = Val('" & Str1 & "') And Ltrim(Rtrim(Batchno)) = ?"
                    ' This runs on cn1, where Stock lives.
                    Da1.SelectCommand = New OleDbCommand(Sql3, cn1)
                    ' OLE DB binds parameters by position to the ? markers, and the name @Batchno
                    ' plays no part in matching. Any further ? placed earlier in the text would
                    ' need its parameter added first.
                    Da1.SelectCommand.Parameters.AddWithValue("@Batchno", LTrim(RTrim(Str4)))
                    Dt1 = New DataTable
                    ' Dt1 holds at most the single aggregate row.
                    Da1.Fill(Dt1)
                    Rn = Dt1.Rows.Count
                    ' The aggregate normally yields one row. Null columns in it turn into "0.00".
                    If Rn > 0 Then
                        If Not IsDBNull(Dt1.Rows(0).Item("Strate")) Then
                            ' Uses the same format as Rate, so 50 gives "50.00".
                            Str2 = Format(Dt1.Rows(0).Item("Strate"), "########0.00")
                        Else
                            Str2 = "0.00"
                        End If
                        If Not IsDBNull(Dt1.Rows(0).Item("Mrp")) Then
                            ' Mrp is kept in Str5 and reused by later rows with the same key.
                            Str5 = Format(Dt1.Rows(0).Item("Mrp"), "########0.00")
                        Else
                            Str5 = "0.00"
                        End If
                    End If
                    ' Dt1 is released here, and a fresh one is created on the next lookup.
                    Dt1.Dispose()
                End If

                ' Remembers this row's key for the comparison on the next row.
                Strtemp2 = "PNO" & Str1 & "BATCH" & Str4
                ' Packs batch, production rate, stock rate and Mrp into one text field separated
                ' by ":$:". For example, batch B12, rate 45.5, stock rate 50 and Mrp 60 give
                ' "B12:$:45.50:$:50.00:$:60.00". Anything reading Dstring has to split on the same
                ' separator in the same order.
                Str6 = Str4 & ":$:" & Str3 & ":$:" & Str2 & ":$:" & Str5

                ' The Temp columns hold Dlong = product number, Dinteger = set type 1 to 4,
                ' Ddouble = summed quantity and Dstring = the packed text. Pno1, Type and Qty are
                ' spliced in as literal text, so each one's string form must be a number Access
                ' parses.
                strsq = " insert into [Temp] (Dlong,Dinteger,Ddouble,Dstring) values (" & _
                        Dt4.Rows(Mr).Item("Pno1") & "," & Dt4.Rows(Mr).Item("Type") & "," & _
                        Dt4.Rows(Mr).Item("Qty") & ",?)"

                ' Each production row is inserted with its own command on cn1.
                cmd = New OleDbCommand(strsq, cn1)
                ' Dstring goes through a parameter, so quote characters in a batch number need no
                ' escaping.
                cmd.Parameters.AddWithValue("@Dstring", CStr(Str6))
                cmd.ExecuteNonQuery()
            Next Mr
        End If
        ' Dt4 is no longer read once all its rows are in Temp.
        Dt4.Dispose()

        ' PTStr is spliced into every CrtFld column ahead of the tax value, joined with +. A P_Rt2
        ' equal to 1 puts the party name first; any value that converts to 1 under late binding,
        ' such as the string "1", does the same. Every other value, including Nothing, puts the
        ' product group first.
        If P_Rt2 = 1 Then
            PTStr = "iif(Not IsNull(Party.Pname),Ltrim(Rtrim(Party.Pname)),'BLANK')"
        Else
            PTStr = "iif(Not IsNull(Product.GroupName),Ltrim(Rtrim(Product.GroupName)),'BLANK')"
        End If
        '================================================ 
        'Open Date Stock '  
        '=============================================== 
        Sql1112 = "SELECT '0' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
                 PTStr & " + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, " & _
                 "Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, " & _
                 "Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Prodstockopening.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
                 "prodstockopening.Mrp As Mrp " & _
                 "FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company " & _
                 "Group By product.pname,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Saledetail 
        '=============================================== 
        SqlT78 = "SELECT '1' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Taxper As TaxPer," & _
                  PTStr & " + iif(Saledetail.Taxper<>null,Saledetail.Taxper,'BLANK') As CrtFld,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, " & _
                 "Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(saledetail.Amount - Saledetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Saledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
                 "Saledetail.Mrp As Mrp " & _
                 "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno " & _
                 "Where Sale.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                 "Group By product.pname,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Saledetail.Taxper,Product.Groupname"

        '=============================================== 
        'Packdetail 
        '=============================================== 
        SqlT79 = "SELECT '2' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Taxper As TaxPer," & _
                PTStr & " + iif(Packdetail.Taxper<>null,Packdetail.Taxper,'BLANK') As CrtFld,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, " & _
                "Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
                "Packdetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno " & _
                "Where Pack.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Packdetail.Taxper,Product.Groupname"


        '=============================================== 
        'Sampledetail 
        '=============================================== 
        SqlT7A = "SELECT '3' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Taxper As TaxPer," & _
                PTStr & "  + iif(Sampledetail.Taxper<>null,Sampledetail.Taxper,'BLANK') As CrtFld,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, " & _
                "Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Sampledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
                "Sampledetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno " & _
                "Where Sample.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Sampledetail.Taxper,Product.Groupname"

        '=============================================== 
        'purchasedetail 
        '=============================================== 
        SqlT7B = "SELECT '4' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Purchasedetail.Taxper As TaxPer," & _
                PTStr & " + iif(Purchasedetail.Taxper<>null,Purchasedetail.Taxper,'BLANK') As CrtFld,Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate, " & _
               "Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purchasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Purchasedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno " & _
               "Where Purchase.Sdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Purchasedetail.Taxper,Product.Groupname"

        '=============================================== 
        'Challandetail 
        '=============================================== 
        SqlT7C = "SELECT '5' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Challandetail.Taxper<>null,Challandetail.Taxper,'BLANK') As CrtFld,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, " & _
               "Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Challandetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Challandetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno " & _
               "Where Challan.Sdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Challandetail.Taxper,Product.Groupname"

        '=============================================== 
        'Creditdetail 
        '=============================================== 
        SqlT7D = "SELECT '6' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Creditdetail.Taxtype<>null,Creditdetail.Taxtype,'BLANK') As CrtFld,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, " & _
               "Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Creditdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Creditdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno " & _
               "Where Creditdetail.Status = 'F' And  Credit.Creditdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Creditdetail.Taxtype,Product.GroupName"

        '=============================================== 
        'TransferIndetail 
        '=============================================== 
        SqlT7E = "SELECT '7' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Transferindetail.Taxper<>null,Transferindetail.Taxper,'BLANK') As CrtFld,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, " & _
               "Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Transferindetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno " & _
               "Where Transferin.Sdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Transferindetail.Taxper,Product.Groupname"

        '=============================================== 
        'Transferoutdetail 
        '=============================================== 
        SqlT7F = "SELECT '8' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Transferoutdetail.Taxper<>null,Transferoutdetail.Taxper,'BLANK') As CrtFld,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate," & _
               "Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Transferoutdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
               "Where Transferout.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Transferoutdetail.Taxper,Product.Groupname"

        '=============================================== 
        'Replaceindetail 
        '=============================================== 
        SqlT7G = "SELECT '9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Replaceindetail.Taxtype<>null,Replaceindetail.Taxtype,'BLANK') As CrtFld,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate," & _
               "Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Replaceindetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
               "Where Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & MfgJetDate(P_Dt1) & "# " & _
               " Group By product.pname,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Replaceindetail.Taxtype,Product.Groupname"

        '=============================================== 
        'ReplaceOutdetail 
        '=============================================== 
        SqlT7AA = "SELECT '10' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Replaceoutdetail.Taxper<>null,Replaceoutdetail.Taxper,'BLANK') As CrtFld,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, " & _
               "Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Replaceoutdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
             "Where Replaceout.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Replaceoutdetail.Taxper,Product.Groupname"

        '=============================================== 
        'Shortagedetail 
        '=============================================== 
        SqlT7BB = "SELECT '11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, " & _
               "Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Shortagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Shortagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno " & _
             "Where Shortage.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Surplusdetail 
        '=============================================== 
        SqlT7CC = "SELECT '12' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, " & _
               "Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Surplusdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Surplusdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno " & _
               "Where Surplus.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.PURCHASETAX,Product.Groupname"
        '=============================================== 
        'Breakagedetail 
        '=============================================== 
        SqlT7DD = "SELECT '13' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, " & _
               "Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Breakagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Breakagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno " & _
               "Where Breakage.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Holddetail 
        '=============================================== 
        SqlT7EE = "SELECT '14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, " & _
               "Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Holddetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Holddetail.Mrp As Mrp " & _
               "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno " & _
               "Where Hold.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Releasedetail 
        '=============================================== 
        SqlT7FF = "SELECT '15' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & " + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, " & _
               "Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Releasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Releasedetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno " & _
               "Where Release.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
               " Group By product.pname,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Debitdetail 
        '=============================================== 
        SqlT7GG = "SELECT '16' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Debitdetail.Taxtype<>null,Debitdetail.Taxtype,'BLANK') As CrtFld,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, " & _
               "Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Debitdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Debitdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno " & _
               "Where Debitdetail.Status = 'F' And Debit.Creditdate < #" & MfgJetDate(P_Dt1) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Debitdetail.Taxtype,Product.Groupname"

        '=============================================== 
        'SalesReturndetail 
        '=============================================== 
        SqlT7HH = "SELECT '17' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Salesreturndetail.Taxtype<>null,Salesreturndetail.Taxtype,'BLANK') As CrtFld,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, " & _
               "Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Salesreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Salesreturndetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno " & _
                "Where Sale.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Salesreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Packreturndetail 
        '=============================================== 
        SqlT7II = "SELECT '18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Packreturndetail.Taxtype<>null,Packreturndetail.Taxtype,'BLANK') As CrtFld,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, " & _
               "Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Packreturndetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno " & _
                "Where Pack.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Packreturndetail.Taxtype,Product.Groupname"


        '=============================================== 
        'Tinreturndetail 
        '=============================================== 
        SqlT7JJ = "SELECT '19' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Tinreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Tinreturndetail.Taxtype<>null,Tinreturndetail.Taxtype,'BLANK') As CrtFld,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, " & _
               "Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Tinreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "TinReturnDetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno " & _
                "Where Transferin.Sdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Tinreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Toutreturndetail 
        '=============================================== 
        SqlT7KK = "SELECT '20' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Toutreturndetail.Taxtype As Taxper," & _
               PTStr & "  + iif(toutreturndetail.Taxtype<>null,toutreturndetail.Taxtype,'BLANK') As CrtFld,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, " & _
               "Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = toutreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "toutreturndetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
                "Where Transferout.Invdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Toutreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Purreturndetail 
        '=============================================== 
        SqlT7LL = "SELECT '21' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Purreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Purreturndetail.Taxtype<>null,Purreturndetail.Taxtype,'BLANK') As CrtFld,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, " & _
               "Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "PurReturnDetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
                "Where Purchase.Sdate < #" & MfgJetDate(P_Dt1) & "# " & _
                "Group By product.pname,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Purreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Saledetail 
        '=============================================== 
        SqlT7MM = "SELECT '22' As Type2,'1' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Taxper As TaxPer," & _
                  PTStr & "  + iif(Saledetail.Taxper<>null,Saledetail.Taxper,'BLANK') As CrtFld, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate," & _
                  "Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(saledetail.Amount - Saledetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Saledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
           "Saledetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno " & _
           "Where Sale.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
           "Group By product.pname,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Saledetail.Taxper,Product.Groupname"
        '=============================================== 
        'Packdetail 
        '=============================================== 
        SqlT7NN = "SELECT '23' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Taxper As TaxPer," & _
                 PTStr & "  + iif(Packdetail.Taxper<>null,Packdetail.Taxper,'BLANK') As CrtFld, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate," & _
                 "Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
                 "Packdetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno " & _
                 "Where Pack.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
                  "Group By product.pname,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Packdetail.Taxper,Product.Groupname"

        '=============================================== 
        'Sampledetail 
        '=============================================== 
        SqlT7OO = "SELECT '24' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Taxper As TaxPer," & _
              PTStr & "  + iif(Sampledetail.Taxper<>null,Sampledetail.Taxper,'BLANK') As CrtFld, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate," & _
              "Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount," & _
              "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Sampledetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
              "Sampledetail.Mrp As Mrp " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno " & _
              "Where Sample.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
              "Group By product.pname,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Sampledetail.Taxper,Product.Groupname"

        '=============================================== 
        'purchasedetail 
        '=============================================== 
        SqlT7PP = "SELECT '25' As Type2,'4' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Purchasedetail.Taxper As TaxPer," & _
              PTStr & "  + iif(Purchasedetail.Taxper<>null,Purchasedetail.Taxper,'BLANK') As CrtFld, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate," & _
              "Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount," & _
              "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purchasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
              "Purchasedetail.Mrp As Mrp " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno " & _
              "Where Purchase.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
              "Group By product.pname,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Purchasedetail.Taxper,Product.Groupname"

        '=============================================== 
        'Challandetail 
        '=============================================== 
        SqlT7QQ = "SELECT '26' As Type2,'5' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Challandetail.Taxper<>null,Challandetail.Taxper,'BLANK') As CrtFld, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate," & _
               "Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Challandetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Challandetail.Mrp As Mrp  " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno " & _
               "Where Challan.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Challandetail.Taxper,Product.Groupname"

        '=============================================== 
        'Creditdetail 
        '=============================================== 
        SqlT7RR = "SELECT '27' As Type2,'6' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Taxtype As TaxPer," & _
              PTStr & "  + iif(Creditdetail.Taxtype<>null,Creditdetail.Taxtype,'BLANK') As CrtFld, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate," & _
              "Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
              "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Creditdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
              "Creditdetail.Mrp As Mrp " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno " & _
              "Where Creditdetail.Status = 'F' And Credit.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
              "Group By product.pname,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Creditdetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Transferindetail 
        '=============================================== 
        SqlT7SS = "SELECT '28' As Type2,'7' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Transferindetail.Taxper<>null,Transferindetail.Taxper,'BLANK') As CrtFld, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate," & _
               "Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Transferindetail.Mrp As Mrp" &
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno " & _
               " Where Transferin.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Transferindetail.Taxper,Product.Groupname"
        '=============================================== 
        'Transferoutdetail 
        '=============================================== 
        SqlT7TT = "SELECT '29' As Type2,'8' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Taxper As Taxper," & _
               PTStr & "  + iif(Transferoutdetail.Taxper<>null,Transferoutdetail.Taxper,'BLANK') As CrtFld, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate," & _
               "Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Transferoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Transferoutdetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
               " Where Transferout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Transferoutdetail.Taxper,Product.Groupname"

        '=============================================== 
        'Replaceindetail 
        '=============================================== 
        SqlT7UU = "SELECT '30' As Type2,'9' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Replaceindetail.Taxtype<>null,Replaceindetail.Taxtype,'BLANK') As CrtFld, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate," & _
               "Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceindetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Replaceindetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
               " Where Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Replaceindetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Replaceoutdetail 
        '=============================================== 
        SqlT7VV = "SELECT '31' As Type2,'10' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Taxper As TaxPer," & _
               PTStr & "  + iif(Replaceoutdetail.Taxper<>null,Replaceoutdetail.Taxper,'BLANK') As CrtFld, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate," & _
               "Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Replaceoutdetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
               " Where Replaceout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Replaceoutdetail.Taxper,Product.Groupname"

        '=============================================== 
        'Shortagedetail 
        '=============================================== 
        SqlT7WW = "SELECT '32' As Type2,'11' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate," & _
               "Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Shortagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Shortagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno " & _
               "Where Shortage.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Surplusdetail 
        '=============================================== 
        SqlT7XX = "SELECT '33' As Type2,'12' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate," & _
               "Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Surplusdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Surplusdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno " & _
               "Where Surplus.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.PURCHASETAX,Product.Groupname"
        '=============================================== 
        'Breakagedetail 
        '=============================================== 
        SqlT7YY = "SELECT '34' As Type2,'13' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate," & _
               "Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Breakagedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Breakagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno " & _
               "Where Breakage.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Holddetail 
        '=============================================== 
        SqlT7ZZ = "SELECT '35' As Type2,'14' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate," & _
               "Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Holddetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Holddetail.Mrp As Mrp " & _
               "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno " & _
               "Where Hold.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Releasedetail 
        '=============================================== 
        SQLT7AB = "SELECT '36' As Type2,'15' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Product.PURCHASETAX As TaxPer," & _
               PTStr & "  + iif(Product.PURCHASETAX<>null,Product.PURCHASETAX,'BLANK') As CrtFld, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate," & _
               "Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Releasedetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Releasedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno " & _
               "Where Release.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.PURCHASETAX,Product.Groupname"

        '=============================================== 
        'Debitdetail 
        '=============================================== 
        SqlT7BC = "SELECT '37' As Type2,'16' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Debitdetail.Taxtype<>null,Debitdetail.Taxtype,'BLANK') As CrtFld, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate," & _
               "Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Debitdetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Debitdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno " & _
               "Where Debitdetail.Status = 'F' And Debit.Creditdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Debitdetail.Taxtype,Product.Groupname"

        '=============================================== 
        'SalesReturndetail 
        '=============================================== 
        SqlT7CD = "SELECT '38' As Type2,'17' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Salesreturndetail.Taxtype<>null,Salesreturndetail.Taxtype,'BLANK') As CrtFld,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate," & _
               " Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Salesreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Salesreturndetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno " & _
               " Where Sale.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Salesreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Packreturndetail 
        '=============================================== 
        SqlT7DE = "SELECT '39' As Type2,'18' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Packreturndetail.Taxtype<>null,Packreturndetail.Taxtype,'BLANK') As CrtFld,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate," & _
               " Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Packreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "Packreturndetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno " & _
               "Where Pack.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Packreturndetail.Taxtype,Product.Groupname"


        '=============================================== 
        'Tinreturndetail 
        '=============================================== 
        SqlT7EF = "SELECT '40' As Type2,'19' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Tinreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Tinreturndetail.Taxtype<>null,Tinreturndetail.Taxtype,'BLANK') As CrtFld,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate," & _
               " Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Tinreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "TinReturnDetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno " & _
               "Where Transferin.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Tinreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Toutreturndetail 
        '=============================================== 
        SqlT7GH = "SELECT '41' As Type2,'20' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Toutreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(toutreturndetail.Taxtype<>null,toutreturndetail.Taxtype,'BLANK') As CrtFld,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate," & _
               " Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = toutreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "toutreturndetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
               " Where Transferout.Invdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Toutreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Purreturndetail 
        '=============================================== 
        SqlT7IJ = "SELECT '42' As Type2,'21' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,Purreturndetail.Taxtype As TaxPer," & _
               PTStr & "  + iif(Purreturndetail.Taxtype<>null,Purreturndetail.Taxtype,'BLANK') As CrtFld,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate," & _
               " Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Purreturndetail.Batchno And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Rate," & _
               "PurReturnDetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
               " Where Purchase.Sdate Between #" & MfgJetDate(P_Dt1) & "# And #" & MfgJetDate(P_Dt2) & "# " & _
               "Group By product.pname,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Purreturndetail.Taxtype,Product.Groupname"

        '=============================================== 
        'Production Material 
        '=============================================== 
        Sql12 = "SELECT '43' As Type2,'0' As Type1,'D' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,'PRODUCTION' As TaxPer," & _
               PTStr & " + 'PRODUCTION' As CrtFld,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty,'0' As Free, '0' As Amount," & _
               " (Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) ) As Rate," & _
               " (Select First(Stock.Mrp) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Mrp" & _
               " FROM ((TEMP LEFT JOIN Product On Temp.Dlong = Product.Pno1) LEFT JOIN Party On Product.Company = Party.Pcode) LEFT JOIN Stock On Temp.Dlong = Stock.Pno1 And Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) = Stock.Batchno " & _
               "Where Temp.Dinteger = 1" & _
               " Group By product.pname,Party.Pname,product.pno1,Temp.Dstring,Stock.Expdate,Product.Groupname"

        ' Sql12 takes Temp rows with Dinteger 1 (input before P_Dt1) as Type 'D'. This query takes
        ' Dinteger 3 (output before P_Dt1) as Type 'C', and both go into SqlBefore. Batchno here
        ' is Temp.Dstring, the packed ":$:" text written by the loop, and Qty comes from Ddouble.
        ' Stock is matched on the batch before its first ":$:". Free and Amount are the text '0'.
        Sql13 = "SELECT '44' As Type2,'0' As Type1,'C' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,'PRODUCTION' As TaxPer," & _
               PTStr & " + 'PRODUCTION' As CrtFld,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty,'0' As Free, '0' As Amount," & _
               " (Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) ) As Rate," & _
               " (Select First(Stock.Mrp) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Mrp" & _
               " FROM ((TEMP LEFT JOIN Product On Temp.Dlong = Product.Pno1) LEFT JOIN Party On Product.Company = Party.Pcode) LEFT JOIN Stock On Temp.Dlong = Stock.Pno1 And Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) = Stock.Batchno " & _
               "Where Temp.Dinteger = 3" & _
               " Group By product.pname,Party.Pname,product.pno1,Temp.Dstring,Stock.Expdate,Product.Groupname"

        ' Takes Dinteger 2 (input between P_Dt1 and P_Dt2) as Type 'D' for SqlPeriod. The LEFT
        ' JOINs keep Temp rows even when Product, Party or Stock has no matching row, in which
        ' case those columns are null.
        Sql14 = "SELECT '45' As Type2,'22' As Type1,'D' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,'PRODUCTION' As TaxPer," & _
               PTStr & " + 'PRODUCTION' As CrtFld,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty,'0' As Free, '0' As Amount," & _
               " (Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) ) As Rate," & _
               " (Select First(Stock.Mrp) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Mrp" & _
               " FROM ((TEMP LEFT JOIN Product On Temp.Dlong = Product.Pno1) LEFT JOIN Party On Product.Company = Party.Pcode) LEFT JOIN Stock On Temp.Dlong = Stock.Pno1 And Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) = Stock.Batchno " & _
               "Where Temp.Dinteger = 2" & _
               " Group By product.pname,Party.Pname,product.pno1,Temp.Dstring,Stock.Expdate,Product.Groupname"

        ' Takes Dinteger 4 (output within the period) as Type 'C' for SqlPeriod. Stock.Expdate is
        ' in the Group By, so Temp rows joined to Stock rows with different expiry dates come out
        ' as one row per date.
        Sql15 = "SELECT '46' As Type2,'23' As Type1,'C' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Product.GroupName As GroupName,'PRODUCTION' As TaxPer," & _
               PTStr & " + 'PRODUCTION' As CrtFld,Temp.Dstring As Batchno,First(Stock.Expdate) As Expdate, Sum(Temp.DDouble) As Qty,'0' As Free, '0' As Amount," & _
               " (Select " & P_SRS & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) ) As Rate," & _
               " (Select First(Stock.Mrp) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Batchno = Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) And Stock.Entdate <= #" & MfgJetDate(P_Dt2) & "#) As Mrp" & _
               " FROM ((TEMP LEFT JOIN Product On Temp.Dlong = Product.Pno1) LEFT JOIN Party On Product.Company = Party.Pcode) LEFT JOIN Stock On Temp.Dlong = Stock.Pno1 And Left(Temp.Dstring,InStr(Temp.Dstring,':$:')-1) = Stock.Batchno " & _
               "Where Temp.Dinteger = 4" & _
               " Group By  product.pname,Party.Pname,product.pno1,Temp.Dstring,Stock.Expdate,Product.Groupname"

        ' Type2 differs in every subquery, from 0 to 46, so UNION, which removes rows equal in all
        ' columns, never merges rows from two sources. For the twenty-one document sources, an
        ' in-period row carries as Type1 the Type2 of the same source before the period; sales,
        ' for example, are Type2 '1' before and Type1 '1' within. UNION matches columns by
        ' position and takes names from the first select, so any added subquery needs the same
        ' sixteen columns in the same order.
        SqlBefore = "" & SqlT78 & " UNION " & SqlT79 & " UNION " & SqlT7A & " UNION " & SqlT7B & " UNION " & SqlT7C & " UNION " & SqlT7D & "  UNION " & SqlT7E & "  UNION " & SqlT7F & "  UNION " & SqlT7G & "  UNION " & SqlT7AA & "  UNION " & SqlT7BB & "  UNION " & SqlT7CC & "  UNION " & SqlT7DD & "  UNION " & SqlT7EE & "  UNION " & SqlT7FF & "  UNION " & SqlT7GG & " UNION " & SqlT7HH & " UNION " & SqlT7II & " UNION " & SqlT7JJ & " UNION " & SqlT7KK & " UNION " & SqlT7LL & " UNION " & Sql12 & " UNION " & Sql13 & ""
        ' Holds the same sources bounded by Between, which includes both P_Dt1 and P_Dt2, plus
        ' production sets 2 and 4.
        SqlPeriod = "" & SqlT7MM & " UNION " & SqlT7NN & " UNION " & SqlT7OO & " UNION " & SqlT7PP & " UNION " & SqlT7QQ & " UNION " & SqlT7RR & "  UNION " & SqlT7SS & "  UNION " & SqlT7TT & "  UNION " & SqlT7UU & "  UNION " & SqlT7VV & "  UNION " & SqlT7WW & "  UNION " & SqlT7XX & "  UNION " & SqlT7YY & "  UNION " & SqlT7ZZ & "  UNION " & SQLT7AB & "  UNION " & SqlT7BC & " UNION " & SqlT7CD & " UNION " & SqlT7DE & " UNION " & SqlT7EF & " UNION " & SqlT7GH & " UNION " & SqlT7IJ & " UNION " & Sql14 & " UNION " & Sql15 & ""

        Sk_StockReportBSqlWithProduction = "" & Sql1112 & " UNION " & SqlBefore & " UNION " & SqlPeriod & ""
        ' The returned query is opening stock from Prodstockopening, which carries no date filter,
        ' joined with the in-period movements. The pre-period movements reach the caller only
        ' through P_Sql2.
        Sk_StockReportBSqlWithProduction = "" & Sql1112 & " UNION " & SqlPeriod & ""
        ' P_Sql2 is ByRef, so the caller's variable receives SqlBefore.
        P_Sql2 = SqlBefore
        ' Both connections are handed to pmsCloseConnection after the strings are built. The
        ' returned queries are not run here, and Temp keeps its rows until the next call.
        Call pmsCloseConnection(cn1)
        Call pmsCloseConnection(cn2)

    End Function

End Class
