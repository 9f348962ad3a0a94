' Builds a party-wise ledger of sales orders and sales in the form's flex grid, with an opening
' pending quantity per party and product and a running pending balance. Opening quantities come
' from orders minus sales between the company's year start and the day before the report start.
' Those pairs are written to TEMP5, and the party/product pairs active in the period are written
' to TEMP333. One combined ADO query over both tables then supplies the rows, which a single loop
' walks in party, product and date order. Shared running totals drive party headers, product
' headings, detail lines and Total rows, with GoTo labels moving between them.
Imports System.Math
Imports vb = Microsoft.VisualBasic

Partial Public Class ReportEssNet


    ''' <summary>
    ''' The late-bound myform must expose Text, Label3, MSHFlexGrid1, Show and Hide. p_Dt1 and p_Dt2
    ''' are spliced into Access #date# literals. P_TPROD1 and Rsource1 are spliced unchanged into IN
    ''' (...) lists of party codes and product numbers. cdt1 sets the cut-off of the opening window
    ''' and the opening date shown, while cdt2 appears only in the caption. When NeVal is 1, pending
    ''' quantities are shown even when zero or negative; otherwise only positive values are written.
    ''' </summary>
    Public Sub MR_PartyWiseOrderSale(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        ' Under Resume Next a failing statement is skipped silently, so Err.Number is only
        ' meaningful where the code clears and then tests it: after the connection open and after
        ' the three report query opens.
        On Error Resume Next
        Dim par3, par4, par5, par6, par7, par8, paratrans, TprodD1, fcode, prodD, ifcols, pcode As Object
        Dim chk1 As Object
        Dim hq9 As New clsPmsErrorLog
        Dim cn9 As New ADODB.Connection
        Dim rs3, rs7, rs9, rs15, rs8 As ADODB.Recordset
        Dim tprod, strname As String
        Dim TotCol, icr, hitx, CNt, CNt1 As Integer
        Dim qty1 As Long
        Dim qty2, opngt1, a6, rsval1, a9, opvalue1, closst1, qty5, hitx1, qty3, qty4, blk, blank, block As Double
        ' Every query in the method, including the two table rebuilds and the final report query,
        ' runs through this one ADO connection.
        cn9.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        ' Set when a change of product block needs a Total row before anything else. It sends
        ' control through the Total code and back to the party-header check.
        Dim BlnNewParty As Boolean = False
        rs3 = New ADODB.Recordset
        rs7 = New ADODB.Recordset
        rs9 = New ADODB.Recordset
        rs15 = New ADODB.Recordset
        rs8 = New ADODB.Recordset

        Dim loopcond1 As Boolean = False
        Dim loopcond2 As Boolean = False
        Dim loopcond3 As Boolean = False
        Dim t1, ffs, ffs1, cw2 As String
        Dim cm8 As DateTime
        Dim rs4 As New ADODB.Recordset
        Dim dt1 As New System.Data.DataTable
        Dim rs5 As New ADODB.Recordset
        Dim orstring As String = ""
        Dim oledbConn1 As New System.Data.OleDb.OleDbConnection
        Dim dtgdmst As New System.Data.DataTable
        Dim oleAdpt As System.Data.OleDb.OleDbDataAdapter
        Dim dtgdmstEss As New System.Data.DataSet
        Dim oledbCmdBldr As New System.Data.OleDb.OleDbCommandBuilder
        Dim nrow1 As DataRow
        Dim oleCmd1 As System.Data.OleDb.OleDbCommand
        Dim trans1 As System.Data.OleDb.OleDbTransaction

        ' Only the first company row is read; its yearfrom value marks the start of the
        ' opening-balance window.
        t1 = "select * from company"
        rs4 = Nothing
        rs4 = New ADODB.Recordset
        rs4.Open(t1, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        cm8 = CDate(rs4.Fields("yearfrom").Value)
        If rs4.State = 1 Then rs4.Close()

        ' Jet #date# literals are read month first, hence the MM/dd/yy form for the opening window
        ' bounds.
        ffs = Format(cm8, "MM\/dd\/yy")
        ' The opening window ends the day before cdt1, so no order or sale dated on or after the
        ' report start enters the opening quantity.
        ffs1 = Format(cdt1.AddDays(-1), "MM\/dd\/yy")
        ' cw2 is the day/month/year text shown on each product's opening line. It is also cast
        ' with cdate inside the placeholder rows of the main query.
        cw2 = Format(cdt1, "dd/MM/yy")

        t1 = ""
        CNt = 0
        CNt1 = 0
        block = 0

        With myform
            .Text = "Party Wise Order And Sale Report"
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            .Label3.Text = "Party Wise Order And Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If par5 = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            ' Eight columns with one fixed header row. Row 1 stays empty because TotCol starts at
            ' 2.
            .MSHFlexGrid1.set_Cols(8)
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.fixedRows = 1
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / ORD NO")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr / ORD DATE")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "CITY / PRODUCT")
            .MSHFlexGrid1.set_TextMatrix(0, 3, "OPNG / ORDER QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
            .MSHFlexGrid1.set_TextMatrix(0, 7, "REMARKS")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColWidth(1, 2000)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            ' Column 2 is almost invisible at 5 twips, and the end of the method moves it to the
            ' last position and removes it. Party city and the product name on detail lines are
            ' therefore not displayed.
            .MSHFlexGrid1.set_ColWidth(2, 5)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            .MSHFlexGrid1.set_ColWidth(3, 2100)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColWidth(7, 2000)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 1)


            ' The progress bar opened here is polled through JK_ReSetProgressbar during the work;
            ' a True result abandons the report.
            JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")

            chk1 = ""

            ' TotCol is the grid row being written next. After each row it becomes the old row
            ' count just before the grid grows by one, so it always points at the freshly appended
            ' empty row.
            TotCol = 2
            icr = 0
            qty5 = 0
            qty2 = 0
            opngt1 = 0
            opvalue1 = 0
            a6 = 0
            a9 = 0
            rsval1 = 0
            closst1 = 0
            blk = 0
            blank = 0

            par3 = ""
            ' Ordered quantity (quantity plus free) per order and product, from the year start
            ' through the day before the report start. qty6 is fixed at 0 so it can be unioned
            ' with the sales query.
            par3 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno2, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date >= # " & ffs & "# and OrderIn.Date <= # " & ffs1 & " #  GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "
            par4 = ""
            ' Sold quantity (quantity plus free quantity) per sale invoice and product for the
            ' same window, with qty5 fixed at 0.
            par4 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as invno2,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate >= # " & ffs & "# and sale.invDate <= # " & ffs1 & " #  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"

            par5 = ""
            ' Opening pending per party and product is ordered minus sold; pairs whose result is
            ' zero are dropped. For example, 50 ordered and 35 sold gives an opening of 15.
            par5 = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & par3 & " union all " & par4 & ") group by pcode,partyy,pno1,pname) where val(qty3-qty4)<>0 Order by party,Product"

            ' TEMP5 is emptied and then refilled with one row per opening pair: dlong1 holds the
            ' party code and dlong2 the product number.
            cn9.Execute("DELETE * FROM TEMP5")
            oledbConn1 = New System.Data.OleDb.OleDbConnection
            ' A separate OleDb connection with the same connection string does the inserts through
            ' a DataAdapter, while the reads stay on the ADO connection.
            oledbConn1.ConnectionString = cn9.ConnectionString
            oledbConn1.Open()
            dtgdmstEss = New System.Data.DataSet
            oleAdpt = New System.Data.OleDb.OleDbDataAdapter
            oleCmd1 = New System.Data.OleDb.OleDbCommand("select * from temp5", oledbConn1)
            ' OleDb requires every command on a connection with an open transaction to carry that
            ' transaction. The adapter's select command is therefore bound to trans1 before Fill.
            trans1 = oledbConn1.BeginTransaction(System.Data.IsolationLevel.ReadUncommitted)
            oleCmd1.Transaction = trans1
            oleAdpt.SelectCommand = oleCmd1
            oledbCmdBldr = New OleDb.OleDbCommandBuilder(oleAdpt)
            ' Filling from the just-emptied TEMP5 gives the table "tNew" the TEMP5 columns, so new
            ' rows can be added with matching fields.
            oleAdpt.Fill(dtgdmstEss, "tNew")

            rs5 = Nothing
            rs5 = New ADODB.Recordset

            Err.Clear()
            rs5.Open(par5, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                oledbConn1.Close()
                cn9.Close()
                Exit Sub
            End If
            If Not rs5.EOF Then
                Dim lcounter As Long = 0
                While Not rs5.EOF
                    ' Each row is added to the table first and then filled; it stays in the Added
                    ' state, so Update turns it into an INSERT.
                    nrow1 = dtgdmstEss.Tables(0).NewRow()
                    dtgdmstEss.Tables(0).Rows.Add(nrow1)
                    nrow1("dlong1") = rs5.Fields("PartyCode").Value
                    nrow1("dlong2") = rs5.Fields("ProdNum").Value
                    rs5.MoveNext()
                End While
                ' Bracket quoting is set only when the builder has no quote prefix, so generated
                ' column names are wrapped in [ ].
                If oledbCmdBldr.QuotePrefix.Length = 0 Then
                    oledbCmdBldr.QuotePrefix = "["
                    oledbCmdBldr.QuoteSuffix = "]"
                End If
                ' The command builder derives the INSERT from the select command. Update sends one
                ' INSERT per added row inside trans1, which is committed only on this non-empty
                ' path.
                oledbCmdBldr.GetInsertCommand()
                oleAdpt.Update(dtgdmstEss, "tNew")
                trans1.Commit()
                oleCmd1.Dispose()
                trans1.Dispose()
            End If

            oleAdpt.Dispose()
            dtgdmstEss.Dispose()
            If oledbConn1.State = ConnectionState.Open Then
                oledbConn1.Close()
            End If

            If rs5.State = 1 Then rs5.Close()
            ' The rows were committed through the OleDb connection. The pause separates that from
            ' the later ADO query on cn9, which joins TEMP5.
            System.Threading.Thread.Sleep(2000)
            ' Orders in the report period with their narration. par8 uses these only to find which
            ' party/product pairs have activity.
            par6 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno2, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, party.city,district.districtname,OrderIn.sno as csno  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# "
            par7 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as invno2,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  "
            ' Distinct party/product pairs with an order or a sale in the period, limited to the
            ' selected parties and products. They go to TEMP333, with dlong as the party code and
            ' dlong1 as the product number.
            par8 = "Select distinct pno1,pname,pcode,partyy from (" & par6 & " union all " & par7 & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ") order by partyy,pname"
            cn9.Execute("DELETE * FROM TEMP333")
            oledbConn1 = New System.Data.OleDb.OleDbConnection
            oledbConn1.ConnectionString = cn9.ConnectionString
            oledbConn1.Open()
            dtgdmstEss = New System.Data.DataSet
            oleAdpt = New System.Data.OleDb.OleDbDataAdapter
            oleCmd1 = New System.Data.OleDb.OleDbCommand("select * from temp333", oledbConn1)
            trans1 = oledbConn1.BeginTransaction(System.Data.IsolationLevel.ReadUncommitted)
            oleCmd1.Transaction = trans1
            oleAdpt.SelectCommand = oleCmd1
            oledbCmdBldr = New OleDb.OleDbCommandBuilder(oleAdpt)
            oleAdpt.Fill(dtgdmstEss, "tNew")

            rs5 = Nothing
            rs5 = New ADODB.Recordset

            Err.Clear()
            rs5.Open(par8, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                oledbConn1.Close()
                cn9.Close()
                Exit Sub
            End If
            If Not rs5.EOF Then
                Dim lcounter As Long = 0
                While Not rs5.EOF
                    nrow1 = dtgdmstEss.Tables(0).NewRow()
                    dtgdmstEss.Tables(0).Rows.Add(nrow1)
                    nrow1("dlong") = rs5.Fields("PCode").Value
                    nrow1("dlong1") = rs5.Fields("PNO1").Value
                    rs5.MoveNext()
                End While
                If oledbCmdBldr.QuotePrefix.Length = 0 Then
                    oledbCmdBldr.QuotePrefix = "["
                    oledbCmdBldr.QuoteSuffix = "]"
                End If
                oledbCmdBldr.GetInsertCommand()
                oleAdpt.Update(dtgdmstEss, "tNew")
                trans1.Commit()
                oleCmd1.Dispose()
                trans1.Dispose()
            End If

            oleAdpt.Dispose()
            dtgdmstEss.Dispose()
            If oledbConn1.State = ConnectionState.Open Then
                oledbConn1.Close()
            End If

            If rs5.State = 1 Then rs5.Close()
            ' Same pause as after the TEMP5 rebuild, now for TEMP333 before the main query joins
            ' it.
            System.Threading.Thread.Sleep(3000)
            par4 = ""
            ' Placeholder rows (dtype 0) come from TEMP5 left-joined to TEMP333 on both codes,
            ' with nulls turned into 0. The WHERE keeps pairs that did not match in TEMP333,
            ' meaning an opening balance with no movement in the period. They carry zero
            ' quantities, cw2 as the date and csno 0, so such a pair still gets a product heading.
            par4 = "select '0' AS dtype,'1' as type,pno1,pname,'' as sno,cdate('" & cw2 & "') as invdate,'' as narration,pcode, partyy,0 as qty,0 as relqty,0 as amt,0 as relamt, city,districtname ,csno from (select distinct product.pname,product.pack1,product.pack2,product.pno1,iif(temp5.dlong1 is null,0,temp5.dlong1) as tmp5dlong1,iif(temp5.dlong2 is null,0,temp5.dlong2) as tmp5dlong2,iif(temp333.dlong is null,0,temp333.dlong) as tmp333dlong,iif(temp333.dlong1 is null,0,temp333.dlong1) as tmp333dlong1,party.pcode, party.pname As partyy, party.city,district.districtname ,0 as csno from (((temp5 left join temp333 on (temp5.dlong1=temp333.dlong and temp5.dlong2=temp333.dlong1))left join product on temp5.dlong2=product.pno1)left join party on temp5.dlong1=party.pcode)LEFT JOIN district On party.partydistrict = district.districtno) where ((tmp5dlong1<>tmp333dlong and tmp5dlong2<>tmp333dlong1) or (tmp5dlong1=tmp333dlong and tmp5dlong2<>tmp333dlong1) or (tmp5dlong1<>tmp333dlong and tmp5dlong2=tmp333dlong1)) "
            ' Order rows (dtype 1, type 1) carry ordered quantity including free, released
            ' quantity, amount and released amount per order and product in the period.
            par6 = "Select '1' AS dtype,'1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno2, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "
            ' Sale rows (dtype 1, type 2) carry sold quantity including free quantity, with the
            ' sale remarks as narration and zero for the release and amount fields.
            par7 = "select '1' AS dtype,'2' as type,product.pno1,product.pname,'SALE-' & sale.invno as invno2,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"
            ' The three sources are merged, filtered to the selected parties and products, and
            ' grouped. Sorting by party, product, date, type and csno puts orders ahead of sales
            ' on the same date, which sets the order in which the loop adds and subtracts from the
            ' running pending balance.
            t1 = "Select dtype,type,pno1,pname,invno2 as invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty2,sum(relqty) as relqty2,sum(amt) as amt2,sum(relamt) as relamt2 from (" & par6 & " union all " & par7 & " UNION ALL " & par4 & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ") group by type,dtype,pno1,pname,invno2,invdate,narration,pcode,partyy, city,districtname ,csno order by partyy,pname,invdate,type,csno"
            rs3 = Nothing
            rs3 = New ADODB.Recordset
            Err.Clear()
            rs3.Open(t1, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                ' On failure the connection and recordsets go to CloseRecordsetsAndConnection and
                ' the method ends without filling the grid.
                CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                Exit Sub
            End If

            'OPENING QTY
            par3 = ""
            par3 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno2, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date >= # " & ffs & "# and OrderIn.Date <= # " & ffs1 & " #  GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "
            par4 = ""
            par4 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as invno2,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate >= # " & ffs & "# and sale.invDate <= # " & ffs1 & " #  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
            paratrans = ""
            ' This is the opening query again without the nonzero filter. It stays open as rs7 and
            ' is searched per record through Filter instead of being joined.
            paratrans = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & par3 & " union all " & par4 & ") group by pcode,partyy,pno1,pname) Order by party,Product"
            rs7 = Nothing
            rs7 = New ADODB.Recordset
            rs7.Open(paratrans, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A True result from the progress bar check abandons the report here and at each later
            ' check.
            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                Exit Sub
            End If


            ' Per order and product, the last detail rate in the period is kept for the rate
            ' column. The invno text 'S-ORD-' plus sno matches the invno of order rows in rs3.
            par6 = "Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, party.city,district.districtname,last(OrderIndetail.rate) As ratee,OrderIn.sno  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ") GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname,Product.pname, OrderIn.Date, OrderIn.sno"
            rs8 = Nothing
            rs8 = New ADODB.Recordset
            rs8.Open(par6, cn9, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            hitx = rs8.RecordCount
            TprodD1 = 0

            If rs3.State = 1 Then
                If rs3.RecordCount > 0 Then
                    ' Loop state carried between records: tprod is the previous party name, and
                    ' prodD is the party|product key of the current block. qty5 is ordered plus
                    ' opening, qty2 is sold, and blk is the running pending balance. block holds
                    ' the last pending value shown, ifcols counts detail lines, and CNt and CNt1
                    ' count orders and sales. TprodD1 holds an opening not yet folded into blk.
                    Do Until rs3.EOF
                        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                            CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                            Exit Sub
                        End If
                        ' A placeholder row whose pair has no opening in rs7 is skipped entirely.
                        ' Otherwise it proceeds, and its opening is looked up again when the
                        ' heading is written.
                        If Val(rs3.Fields("dtype").Value.ToString) = 0 Then
                            TprodD1 = 0
                            rs7.Filter = "PartyCode=" & rs3.Fields("pcode").Value & " and ProdNum=" & rs3.Fields("pno1").Value
                            If Not rs7.EOF Then
                                If rs7.RecordCount > 0 Then
                                    TprodD1 = Val(rs7.Fields("opngqty").Value.ToString)
                                End If
                            End If
                            rs7.Filter = ADODB.FilterGroupEnum.adFilterNone
                            If TprodD1 = 0 Then
                                GoTo nextrec1
                            End If
                            TprodD1 = 0
                        End If

                        strname = rs3.Fields("partyy").Value

                        ' The block key joins party code and product name, so the same product
                        ' under another party starts a new block.
                        fcode = rs3.Fields("pcode").Value & "|" & rs3.Fields("pname").Value

                        ' When the block changes and the previous block qualifies for a Total,
                        ' control jumps past the party header. The Total must be written before a
                        ' new party header appears, and before the header's reset clears qty5,
                        ' qty2 and block.
                        If fcode <> prodD Then
                            If ifcols > 2 Or CNt = 2 Or CNt1 = 2 Then
                                BlnNewParty = True
                                GoTo loopskip1
                            End If

                        End If

' BlnNewParty returns here after an early Total, so the party-header check still runs for the
' record that triggered it.
loopskip:
                        ' A header is started whenever the party name differs from the previous
                        ' record's. The comparison uses the name, not the party code.
                        If strname <> tprod Then


                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 0, rs3.Fields("partyy").Value)
                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 1, IIf(IsDBNull(rs3.Fields("districtname").Value), "", rs3.Fields("districtname").Value))
                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 2, rs3.Fields("city").Value)
                            ' The header occupies the old TotCol row; TotCol then points at the
                            ' next row to be appended.
                            TotCol = .MSHFlexGrid1.Rows

                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            ifcols = 0
                            CNt = 0
                            CNt1 = 0
                            blk = 0
                            blank = 0
                            hitx1 = hitx1 + icr
                            icr = 0
                            qty5 = 0
                            qty4 = 0
                            qty3 = 0
                            qty2 = 0
                            qty1 = 0
                            a6 = 0
                            a9 = 0
                            block = 0
                            ' Clearing prodD forces a product heading for the first product of the
                            ' new party.
                            prodD = ""
                        End If
                        tprod = rs3.Fields("partyy").Value
                        pcode = rs3.Fields("pcode").Value
' Reached in sequence after the party check, or by the jump from the block-change test when a
' Total is due first.
loopskip1:
                        If fcode <> prodD Then
                            ' A Total is written only for a block with more than two detail lines,
                            ' or with exactly two orders or exactly two sales. One order plus one
                            ' sale gives ifcols 2 with both counts at 1, so no Total; two orders
                            ' make CNt 2, so a Total is written.
                            If ifcols > 2 Or CNt = 2 Or CNt1 = 2 Then

                                .MSHFlexGrid1.Row = TotCol
                                .MSHFlexGrid1.Col = 0
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 0, "Total")

                                .MSHFlexGrid1.Row = TotCol
                                .MSHFlexGrid1.Col = 3
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                                ' A fractional Double is rounded to two decimals by Format, with
                                ' at least one decimal kept, and converted back to Double on
                                ' assignment. For example, 3.456 becomes 3.46.
                                If CStr(qty5).Contains(".") Then
                                    qty5 = Format(Val(qty5), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 3, qty5)

                                .MSHFlexGrid1.Row = TotCol
                                .MSHFlexGrid1.Col = 4
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                                If CStr(qty2).Contains(".") Then
                                    qty2 = Format(Val(qty2), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 4, qty2)

                                .MSHFlexGrid1.Row = TotCol
                                .MSHFlexGrid1.Col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                                If CStr(block).Contains(".") Then
                                    block = Format(Val(block), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 5, block)
                                ' The block's pending total is cleared so the next block starts
                                ' from the value its own lines set.
                                block = 0

                                TotCol = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            End If
                            ' After an early Total the counters are reset and control returns to
                            ' the party check. That check may add a header and then falls back
                            ' here with zero counters. No second Total results, and the product
                            ' heading below is written.
                            If BlnNewParty = True Then
                                blk = 0
                                blank = 0
                                ifcols = 0
                                CNt = 0
                                CNt1 = 0
                                qty2 = 0
                                block = 0
                                qty5 = 0
                                qty5 = qty5 + TprodD1
                                BlnNewParty = False
                                GoTo loopskip
                            End If

                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            ' Product heading row: product name in column 0, the cw2 opening date
                            ' in column 1, and the opening quantity in both the order column and
                            ' the pending column.
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 0, rs3.Fields("pname").Value)

                            TprodD1 = 0
                            ' The opening is looked up by party code and product number in rs7; a
                            ' pair absent there keeps 0.
                            rs7.Filter = "PartyCode=" & rs3.Fields("pcode").Value & " and ProdNum=" & rs3.Fields("pno1").Value
                            If Not rs7.EOF Then
                                If rs7.RecordCount > 0 Then
                                    TprodD1 = Val(rs7.Fields("opngqty").Value.ToString)
                                End If
                            End If
                            rs7.Filter = ADODB.FilterGroupEnum.adFilterNone


                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 1, cw2)
                            .MSHFlexGrid1.Row = TotCol
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 3, TprodD1)
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 5, TprodD1)

                            TotCol = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                            blk = 0
                            blank = 0
                            ifcols = 0
                            CNt = 0
                            CNt1 = 0
                            qty2 = 0
                            block = 0
                            qty5 = 0
                            ' qty5 starts from the opening, so the block's Total in the order
                            ' column includes it. TprodD1 stays set so the first detail line can
                            ' add it to blk.
                            qty5 = qty5 + TprodD1
                        End If
                        ' The block key is recorded only now, after any Total or heading for the
                        ' change has been written.
                        prodD = rs3.Fields("pcode").Value & "|" & rs3.Fields("pname").Value

                        ' Placeholder rows stop after the heading; they add no detail line.
                        If Val(rs3.Fields("dtype").Value.ToString) = 0 Then
                            GoTo nextrec1
                        End If

                        ' The leading space indents detail lines under the product heading in
                        ' column 0.
                        .MSHFlexGrid1.set_TextMatrix(TotCol, 0, " " & rs3.Fields("invno").Value)
                        .MSHFlexGrid1.set_TextMatrix(TotCol, 1, Format(CDate(rs3.Fields("invdate").Value), "dd/MM/yy"))
                        .MSHFlexGrid1.set_TextMatrix(TotCol, 2, rs3.Fields("pname").Value)
                        paratrans = ""
                        paratrans = rs3.Fields("qty2").Value
                        ' paratrans is reused here as the quantity, rounded to two decimals only
                        ' when it has a fraction.
                        If paratrans.ToString.Contains(".") Then
                            paratrans = Format(Val(paratrans), "########0.0#")
                        End If
                        ' Type 1 rows are orders and feed the order columns; every other type is a
                        ' sale.
                        If rs3.Fields("type").Value = 1 Then

                            ' The rate is found by party name (apostrophes doubled for the filter
                            ' syntax), product number and the order's invno text. When nothing
                            ' matches, column 6 stays blank; a null rate is shown as 0.
                            rs8.Filter = "partyy='" & Replace(rs3.Fields("partyy").Value.ToString, "'", "''") & "' and pno1=" & rs3.Fields("pno1").Value & " and invno='" & rs3.Fields("invno").Value & "'"
                            If rs8.State = 1 Then
                                If rs8.RecordCount > 0 Then
                                    If Not IsDBNull(rs8.Fields("ratee").Value) Then
                                        .MSHFlexGrid1.set_TextMatrix(TotCol, 6, Format(Val(rs8.Fields("ratee").Value), "########0.00"))
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(TotCol, 6, 0)
                                    End If
                                End If

                            End If
                            rs8.Filter = ADODB.FilterGroupEnum.adFilterNone
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 3, Val(paratrans))
                            qty5 = qty5 + Val(paratrans)
                            blk = blk + Val(paratrans)
                            ' The opening is folded into the balance with the first detail line of
                            ' the block and then cleared. With an opening of 10 and an order of 5,
                            ' blk becomes 15.
                            blk = blk + TprodD1
                            TprodD1 = 0

                            ' blk is rounded to two decimals the same way as the quantities before
                            ' it is shown.
                            If CStr(blk).Contains(".") Then
                                blk = Format(Val(blk), "########0.0#")
                            End If
                            ' With NeVal 1 every balance is written. Otherwise only a positive
                            ' balance is written and copied to block, so block keeps the last
                            ' positive value for the Total.
                            If NeVal = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 5, blk)
                                block = blk
                            Else
                                If blk > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(TotCol, 5, blk)
                                    block = blk
                                End If
                            End If
                            CNt = CNt + 1
                        Else
                            ' Sales go to the issue column, and qty2 accumulates them for the
                            ' Total row.
                            .MSHFlexGrid1.set_TextMatrix(TotCol, 4, Val(paratrans))
                            qty2 = qty2 + Val(paratrans)
                            blk = blk - Val(paratrans)
                            ' When a sale is the first line after an opening, blk is minus the
                            ' sale, so the opening is added back. For example, opening 10 and sale
                            ' 4 give blk -4, then 10 + (-4) = 6. A positive blk at this point
                            ' would instead give the opening minus blk.
                            If Not Val(TprodD1) = 0 Then
                                If blk > 0 Then
                                    blk = TprodD1 - blk
                                Else
                                    blk = TprodD1 + blk
                                End If
                            End If
                            TprodD1 = 0
                            If CStr(blk).Contains(".") Then
                                blk = Format(Val(blk), "########0.0#")
                            End If
                            ' The same NeVal rule as for orders decides whether the sale's balance
                            ' is displayed and kept in block.
                            If NeVal = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(TotCol, 5, blk)
                                block = blk
                            Else
                                If blk > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(TotCol, 5, blk)
                                    block = blk
                                End If
                            End If
                            ' CNt1 counts sales in the block; reaching exactly 2 makes the block
                            ' qualify for a Total.
                            CNt1 = CNt1 + 1
                        End If
                        ' Column 7 shows the order narration or the sale remarks carried in the
                        ' narration field.
                        .MSHFlexGrid1.set_TextMatrix(TotCol, 7, rs3.Fields("narration").Value.ToString)

                        If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                            CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                            Exit Sub
                        End If
                        ' Every written detail line counts toward ifcols; a third line makes the
                        ' block qualify for a Total.
                        ifcols = ifcols + 1
                        TotCol = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

nextrec1:
                        rs3.MoveNext()
                    Loop
                Else

                    ' This branch runs when the combined query is open but returns no rows. The
                    ' message is shown and the method leaves without logging.
                    JK_CloseProgressbar()
                    MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...", )
                    CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                    Exit Sub

                End If
            Else
                ' Reached when rs3 is not open after the query.
                JK_CloseProgressbar()
                MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...", )
                CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                Exit Sub

            End If

            ' The last block is never followed by a block change, so its Total, under the same
            ' qualifying rule, is written after the loop.
            If ifcols > 2 Or CNt = 2 Or CNt1 = 2 Then

                .MSHFlexGrid1.Row = TotCol
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(TotCol, 0, "Total")

                .MSHFlexGrid1.Row = TotCol
                .MSHFlexGrid1.Col = 3
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                If CStr(qty5).Contains(".") Then
                    qty5 = Format(Val(qty5), "########0.0#")
                End If
                .MSHFlexGrid1.set_TextMatrix(TotCol, 3, qty5)

                .MSHFlexGrid1.Row = TotCol
                .MSHFlexGrid1.Col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                If CStr(qty2).Contains(".") Then
                    qty2 = Format(Val(qty2), "########0.0#")
                End If
                .MSHFlexGrid1.set_TextMatrix(TotCol, 4, qty2)

                .MSHFlexGrid1.Row = TotCol
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                If CStr(block).Contains(".") Then
                    block = Format(Val(block), "########0.0#")
                End If
                .MSHFlexGrid1.set_TextMatrix(TotCol, 5, block)

                TotCol = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            End If

            ' Column 2 is moved to the last position and the column count is reduced by one,
            ' dropping the city/product column from the grid.
            myform.MSHFlexGrid1.set_ColPosition(2, .MSHFlexGrid1.get_Cols - 1)
            myform.MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols - 1)
            If JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) Then
                CloseRecordsetsAndConnection(cn9, rs3, rs7, rs8)
                Exit Sub
            End If
            JK_CloseProgressbar()
            ' The report title and up to the first 200 characters of the caption are logged with
            ' LoginOperator.
            WriteUserlog((.Text), Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        ' Only cn9 is closed explicitly; the recordsets are released by clearing the references,
        ' and the forced collection lets the released ADO objects be finalized immediately.
        cn9.Close()
        rs15 = Nothing
        rs3 = Nothing
        rs7 = Nothing
        rs8 = Nothing
        System.GC.Collect()


    End Sub


End Class
