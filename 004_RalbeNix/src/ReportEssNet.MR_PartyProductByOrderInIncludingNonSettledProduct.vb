Imports RalbeNix.clsMain
Imports ADODB
Imports System.IO
Imports System.Data.OleDb
Imports System.Resources
Imports System.Threading
Imports System.Drawing.Printing
Partial Public Class ReportEssNet

    Public Function MR_PartyProductByOrderInIncludingNonSettledProduct(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, _
                                  ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal salesmanCodes As Object, ByVal S_WISE As Boolean, _
                                  ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, _
                                  Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        On Error Resume Next
        Dim wrk As Object, wrk1 As Object, s1 As Object, wrk2 As Object, cbq As Object, nstlq As Object, unq As Object
        Dim errLog As New clsPmsErrorLog
        Dim mcon As New ADODB.Connection
        mcon.Open(constring)
        Dim qtyop As Double, stcst As Double, stpk As Double, valop As Double, stun As Double, stpck As Double, cvq As Double, cvv As Double
        Dim pq As String, pcd As String
        Dim rcd As Integer, tmn As Integer, n_c As Integer
        Dim wrd As Long
        Dim cyrfrom As Date
        Dim usdt1 As String, usdt5 As String, usdt6 As String, vq As String, notInPno As String
        Dim s3 As Object
        Dim rc7 As Integer

        ' party totals
        Dim gop_tq As Double, dd_tq As Double, tact_sal_tq As Double, pnd_q As Double, ttl_order_tq As Double, gop_tv As Double, gop_ta As Double, pnd_a As Double

        ' grand totals
        Dim tcl_op_tq As Double, ddg_tq As Double, dvg_tq As Double, cbg_tq As Double, ttlg_tq As Double, ddg_ta As Double, dvg_ta As Double, cbg_ta As Double

        Dim rec1 As New ADODB.Recordset
        Dim stream1 As New ADODB.Stream
        Dim stream2 As New ADODB.Stream
        Dim stream3 As New ADODB.Stream

        Dim dt_pk As New DataTable
        Dim rsOrder As New ADODB.Recordset, rsSale As New ADODB.Recordset, r_p As New ADODB.Recordset, rsRate As New ADODB.Recordset
        Dim ss1 As New ADODB.Recordset, rcm As New ADODB.Recordset, r_s As New ADODB.Recordset
        Dim p_n As String = ""
        Dim chk1 As Boolean = False, chk2 As Boolean = False, chk3 As Boolean = False
        Dim datatab As New DataTable
        Dim rsFill As New ADODB.Recordset
        Dim paction As String = ""
        Dim oConnection As New OleDbConnection
        Dim dTable As New DataTable
        Dim dtNowAdapter As OleDbDataAdapter
        Dim oDataSet As New DataSet
        Dim cb1 As New OleDbCommandBuilder
        Dim dtOrderCmd As OleDbCommand
        Dim trn As OleDbTransaction

        pq = "select * from company"
        rec1 = Nothing
        rec1 = New ADODB.Recordset
        rec1.Open(pq, mcon, CursorTypeEnum.adOpenStatic)
        cyrfrom = rec1!yearfrom
        If rec1.State = 1 Then rec1.Close()
        usdt1 = Format(cyrfrom, "MM\/dd\/yy")

        usdt5 = Format(cdt1.AddDays(-1), "MM\/dd\/yy")
        usdt6 = Format(cdt1, "dd/MM/yy")

        With myform
            .text = " Party / Product Order In Report"
            .Label3.Font = New Font(.Label3.Font.name.ToString, CSng(.Label3.Font.size), FontStyle.Bold)
            .Label3.text = " Order In Party / Product Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            If wbtch = 1 Then
                .MSHFlexGrid1.set_Cols(13)
            Else
                .MSHFlexGrid1.set_Cols(12)
            End If

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Fixedrows = 1

            If wbtch = 1 Then
                n_c = 2
            Else
                n_c = 1
            End If

            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")

            If wbtch = 1 Then
                pq = "select batchprintname from parameter"
                ss1 = Nothing
                ss1 = New ADODB.Recordset
                ss1.Open(pq, mcon, CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(ss1!batchprintname) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, ss1!batchprintname)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(ss1) Then
                    If ss1.State = 1 Then ss1.Close()
                    ss1 = Nothing
                End If
            End If

            .MSHFlexGrid1.set_TextMatrix(0, n_c, "PACK")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "OP QTY")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "ORDER QTY")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "ISSUE QTY")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "PENDING QTY")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "CL QTY")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "ORDER AMT")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "ISSUE AMT")
            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "PENDING AMT")
            n_c = n_c + 1
            .MSHFlexGrid1.Col = n_c
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, n_c, "CURRENT STOCK")
            n_c = n_c + 1
            .MSHFlexGrid1.Col = n_c
            .MSHFlexGrid1.Row = 0

            .MSHFlexGrid1.set_ColWidth(n_c, 1300)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            .MSHFlexGrid1.set_TextMatrix(0, n_c, "ORDER RATE")

            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                n_c = n_c + 1
            End If

            If wbtch = 1 Then
                n_c = 2
            Else
                n_c = 1
            End If

            .MSHFlexGrid1.set_ColWidth(n_c, 1200)
            .MSHFlexGrid1.set_ColAlignment(n_c, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 1)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1200)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1200)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1200)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1200)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1500)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1300)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1300)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1500)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            n_c = n_c + 1

            .MSHFlexGrid1.set_ColWidth(n_c, 1700)
            .MSHFlexGrid1.set_ColAlignment(n_c, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(n_c, 7)

            JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")

            rcd = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            rcd = rcd + 1

            If S_WISE = True Then
                pq = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & salesmanCodes & ") ORDER BY party.pname "
            Else
                pq = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If
            r_p = Nothing
            r_p = New ADODB.Recordset
            r_p.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

            ' opening pending order quantity per party and product
            If S_WISE = True Then
                If wbtch = 1 Then

                    wrk = ""

                    wrk = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6," & _
                    " party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                    " LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)" & _
                    "left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & usdt1 & "#" & _
                    " and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                    "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city," & _
                    "district.districtname "

                    wrk1 = ""

                    wrk1 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on" & _
                           " saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on" & _
                           " party.partydistrict=district.districtno " & _
                           " where sale.invDate BETWEEN # " & usdt1 & "# and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                           " and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city," & _
                           "district.districtname"

                    s1 = ""

                    s1 = "Select PartyCode,Party,batchno,ProdNum," & _
                    "Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & wrk & " union all " & wrk1 & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"

                    rcm = Nothing
                    rcm = New ADODB.Recordset
                    rcm.Open(s1, mcon, CursorTypeEnum.adOpenStatic)

                Else

                    wrk = ""

                    wrk = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6," & _
                " party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)" & _
                "left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & usdt1 & "#" & _
                " and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city," & _
                "district.districtname "

                    wrk1 = ""

                    wrk1 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on" & _
                       " saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on" & _
                       " party.partydistrict=district.districtno " & _
                       " where sale.invDate BETWEEN # " & usdt1 & "# and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                       " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city," & _
                       "district.districtname"

                    s1 = ""
                    s1 = "Select PartyCode,Party," & _
                    "ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & wrk & " union all " & wrk1 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

                    rcm = Nothing
                    rcm = New ADODB.Recordset
                    rcm.Open(s1, mcon, CursorTypeEnum.adOpenStatic)

                End If
            Else
                If wbtch = 1 Then
                    wrk = ""
                    wrk = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6," & _
                    " party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                    " LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)" & _
                    "left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & usdt1 & "#" & _
                    " and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                    "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city," & _
                    "district.districtname "

                    wrk1 = ""

                    wrk1 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on" & _
                           " saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on" & _
                           " party.partydistrict=district.districtno " & _
                           " where sale.invDate BETWEEN # " & usdt1 & "# and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                           " and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city," & _
                           "district.districtname"

                    s1 = ""

                    s1 = "Select PartyCode,Party,batchno,ProdNum," & _
                    "Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & wrk & " union all " & wrk1 & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"

                    rcm = Nothing
                    rcm = New ADODB.Recordset
                    rcm.Open(s1, mcon, CursorTypeEnum.adOpenStatic)
                Else

                    wrk = ""
                    wrk = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6," & _
                " party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)" & _
                "left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & usdt1 & "#" & _
                " and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city," & _
                "district.districtname "

                    wrk1 = ""

                    wrk1 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on" & _
                       " saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on" & _
                       " party.partydistrict=district.districtno " & _
                       " where sale.invDate BETWEEN # " & usdt1 & "# and # " & usdt5 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                       " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city," & _
                       "district.districtname"

                    s1 = ""
                    s1 = "Select PartyCode,Party," & _
                    "ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & wrk & " union all " & wrk1 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

                    rcm = Nothing
                    rcm = New ADODB.Recordset
                    rcm.Open(s1, mcon, CursorTypeEnum.adOpenStatic)

                    s3 = ""
                    s3 = "Select PartyCode,Party," & _
                    "ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & wrk & " union all " & wrk1 & ") group by pcode,partyy,pno1,pname) WHERE VAL(qty3-qty4)<>0 Order by party,Product"
                End If
            End If

            mcon.Execute("DELETE * FROM TEMP5")
            oConnection = New OleDbConnection
            oConnection.ConnectionString = mcon.ConnectionString
            oConnection.Open()

            oDataSet = New DataSet
            dtNowAdapter = New OleDbDataAdapter()

            dtOrderCmd = New OleDbCommand("select * from temp5", oConnection)
            trn = oConnection.BeginTransaction(IsolationLevel.ReadUncommitted)
            dtOrderCmd.Transaction = trn
            dtNowAdapter.SelectCommand = dtOrderCmd
            cb1 = New OleDbCommandBuilder(dtNowAdapter)
            dtNowAdapter.Fill(oDataSet, "tNew")

            rsFill = Nothing
            rsFill = New ADODB.Recordset
            If Not IsNothing(s3) Then rsFill.Open(s3, mcon, CursorTypeEnum.adOpenStatic)
            If rsFill.State = 1 AndAlso rsFill.EOF = False Then
                Dim nRow As Long = 0
                Do While rsFill.EOF = False
                    Dim dRow As DataRow = oDataSet.Tables(0).NewRow
                    oDataSet.Tables(0).Rows.Add(dRow)
                    dRow("dlong1") = rsFill!PartyCode
                    dRow("dlong2") = rsFill!ProdNum
                    rsFill.MoveNext()
                Loop
                If cb1.QuotePrefix.Length = 0 Then
                    cb1.QuotePrefix = "["
                    cb1.QuoteSuffix = "]"
                End If
                cb1.GetInsertCommand()
                dtNowAdapter.Update(oDataSet, "tNew")
                trn.Commit()
                dtOrderCmd.Dispose()
                trn.Dispose()
            End If
            dtNowAdapter.Dispose()
            oDataSet.Dispose()
            If oConnection.State = ConnectionState.Open Then oConnection.Close()
            If rsFill.State = 1 Then rsFill.Close()
            System.Threading.Thread.Sleep(2000)

            wrk2 = ""
            wrk2 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,party.pcode, party.pname As partyy from (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
            " LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
            " Union All select product.pname,product.pack1,product.pack2,product.pno1 as pno1,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on" & _
            " saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on" & _
            " party.partydistrict=district.districtno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# "

            cbq = "Select distinct pcode,partyy,pno1,pname from (" & wrk2 & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & P_TPROD1 & ")"

            mcon.Execute("DELETE * FROM TEMP333")
            oConnection = New OleDbConnection
            oConnection.ConnectionString = mcon.ConnectionString
            oConnection.Open()

            oDataSet = New DataSet
            dtNowAdapter = New OleDbDataAdapter()

            dtOrderCmd = New OleDbCommand("select * from temp333", oConnection)
            trn = oConnection.BeginTransaction(IsolationLevel.ReadUncommitted)
            dtOrderCmd.Transaction = trn
            dtNowAdapter.SelectCommand = dtOrderCmd
            cb1 = New OleDbCommandBuilder(dtNowAdapter)
            dtNowAdapter.Fill(oDataSet, "tNew")

            rsFill = Nothing
            rsFill = New ADODB.Recordset
            rsFill.Open(cbq, mcon, CursorTypeEnum.adOpenStatic)
            If rsFill.EOF = False Then
                Dim nRow As Long = 0
                Do While rsFill.EOF = False
                    Dim dRow As DataRow = oDataSet.Tables(0).NewRow
                    oDataSet.Tables(0).Rows.Add(dRow)
                    dRow("dlong") = rsFill!PCode
                    dRow("dlong1") = rsFill!PNO1
                    rsFill.MoveNext()
                Loop
                If cb1.QuotePrefix.Length = 0 Then
                    cb1.QuotePrefix = "["
                    cb1.QuoteSuffix = "]"
                End If
                cb1.GetInsertCommand()
                dtNowAdapter.Update(oDataSet, "tNew")
                trn.Commit()
                dtOrderCmd.Dispose()
                trn.Dispose()
            End If
            dtNowAdapter.Dispose()
            oDataSet.Dispose()
            If oConnection.State = ConnectionState.Open Then oConnection.Close()
            If rsFill.State = 1 Then rsFill.Close()
            System.Threading.Thread.Sleep(3000)

            nstlq = ""
            nstlq = "select pname,pack1,pack2, 0 as pp11,0 as pp22,pno1 from (select distinct " & _
                "product.pname,product.pack1,product.pack2," & _
                "product.pno1,iif(temp5.dlong1 is null,0,temp5.dlong1) as tmp5dlong1," & _
                "iif(temp5.dlong2 is null,0,temp5.dlong2) as tmp5dlong2," & _
                "iif(temp333.dlong is null,0,temp333.dlong) as tmp333dlong," & _
                "iif(temp333.dlong1 is null,0,temp333.dlong1) as tmp333dlong1" & _
                " from ( temp5 left join temp333 on (temp5.dlong1=temp333.dlong" & _
                " and temp5.dlong2=temp333.dlong1))" & _
                "left join product on temp5.dlong2=product.pno1 )" & _
                " where ((tmp5dlong1<>tmp333dlong and tmp5dlong2<>tmp333dlong1)" & _
                " or (tmp5dlong1=tmp333dlong and tmp5dlong2<>tmp333dlong1)" & _
                " or (tmp5dlong1<>tmp333dlong and tmp5dlong2=tmp333dlong1)) "
            If r_p.RecordCount > 0 Then

                r_p.MoveFirst()
                wrd = r_p.RecordCount

                Do While r_p.EOF = False

                    pcd = ""

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                    pcd = r_p!pcode

                    rcm.Filter = "PartyCode=" & pcd

                    r_s = Nothing
                    r_s = New ADODB.Recordset
                    stream1 = New ADODB.Stream

                    rcm.Save(stream1)
                    r_s.Open(stream1)

                    stream1.Close()
                    If S_WISE = True Then
                        pq = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                    "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                    " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                    "  and orderin.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    Else
                        pq = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                    "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                    " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                    "  and orderin.Pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    End If
                    vq = ""
                    dt_pk.Clear()
                    dt_pk = Nothing
                    dt_pk = New DataTable

                    Dim pnoList As Object
                    Using da As Object = New OleDb.OleDbDataAdapter(pq, New OleDb.OleDbConnection(constring.ToString))
                        da.Fill(dt_pk)
                    End Using

                    pnoList = String.Join(",", dt_pk.Rows.Cast(Of Object).Select(Function(row) row.item("pno1")).ToArray())
                    vq = pnoList.ToString
                    dt_pk.Dispose()

                    If vq <> "" Then
                        notInPno = " And product.pno1 Not In (" & vq & ") "
                    Else
                        notInPno = ""
                    End If

                    If S_WISE = True Then
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                pq = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                 "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                 " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                 " and orderindetail.batchno in (" & P_TBAT & ")" & _
                                 " and orderin.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                 " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1 " & _
                                 "  from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & notInPno & " and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                rsOrder = Nothing
                                rsOrder = New ADODB.Recordset
                                rsOrder.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                                "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                " and orderindetail.batchno in (" & P_TBAT & ")" & _
                                " and orderin.salespersonno in (" & pcd & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                                rsRate = Nothing
                                rsRate = New ADODB.Recordset
                                rsRate.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                      "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                                      " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ")" & _
                                      " and sale.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                                rsSale = Nothing
                                rsSale = New ADODB.Recordset
                                rsSale.Open(pq, mcon, CursorTypeEnum.adOpenStatic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                pq = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 as pno1 " & _
                                "  from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & notInPno & " and sale.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                rsOrder = Nothing
                                rsOrder = New ADODB.Recordset
                                rsOrder.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                                "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                " and orderin.salespersonno in (" & pcd & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rsRate = Nothing
                                rsRate = New ADODB.Recordset
                                rsRate.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                      "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                                      " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                      " and sale.salespersonno in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rsSale = Nothing
                                rsSale = New ADODB.Recordset
                                rsSale.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                            End If
                        End If
                    Else
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                pq = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                 "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                 " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                 " and orderindetail.batchno in (" & P_TBAT & ")" & _
                                 " and orderin.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                 " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1 " & _
                                 "  from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & notInPno & " and Saledetail.batchno in (" & P_TBAT & ") and sale.Pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                rsOrder = Nothing
                                rsOrder = New ADODB.Recordset
                                rsOrder.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                " and orderindetail.batchno in (" & P_TBAT & ")" & _
                                " and orderin.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                                rsRate = Nothing
                                rsRate = New ADODB.Recordset
                                rsRate.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                      "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                                      " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ")" & _
                                      " and sale.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                                rsSale = Nothing
                                rsSale = New ADODB.Recordset
                                rsSale.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                            End If

                        Else
                            If incldnstl = 1 Then
                                unq = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp11,sum(quantity*rate) as pp22,product.pno1 as pno1 " & _
                                "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                " and orderin.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  " & _
                                " Union All select product.pname,product.pack1,product.pack2, 0 as pp11,0 as pp22,product.pno1 as pno1 " & _
                                "  from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & notInPno & " and sale.Pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  "
                                pq = "select pname,pack1,pack2,pno1, sum(pp11) as pp1,sum(pp22) as pp2 from (" & unq & vbCr & " UNION " & vbCr & nstlq & " and tmp5dlong1=?) group by pname,pack1,pack2,pno1 order by pname "
                                Dim cmdOrd As New ADODB.Command
                                cmdOrd.ActiveConnection = mcon
                                cmdOrd.CommandText = pq
                                cmdOrd.Parameters.Append(cmdOrd.CreateParameter("pcode", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , pcd))
                                rsOrder = Nothing
                                rsOrder = New ADODB.Recordset
                                rsOrder.Open(cmdOrd, , CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee" & _
                                " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                                " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                " and orderin.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                rsRate = Nothing
                                rsRate = New ADODB.Recordset
                                rsRate.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                                pq = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                      "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                                      " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                      " and sale.pcode in (" & pcd & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rsSale = Nothing
                                rsSale = New ADODB.Recordset
                                rsSale.Open(pq, mcon, CursorTypeEnum.adOpenStatic)

                            End If
                        End If

                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                    stpk = r_s.RecordCount
                    stun = rsOrder.RecordCount
                    stcst = rsSale.RecordCount
                    stpck = rsRate.RecordCount

                    If stun > 0 Then
                        If rcd > 2 Then
                            If rcd = rc7 + 1 Then
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
                                rcd = rcd - 1
                            End If
                        End If
                        rc7 = rcd
                        .MSHFlexGrid1.set_TextMatrix(rcd, 0, r_p!pname & "," & r_p!CITY)
                        .MSHFlexGrid1.Row = rcd
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        rcd = rcd + 1

                        rsOrder.MoveFirst()

                        If stcst > 0 Then
                            rsSale.MoveFirst()
                        End If
                        If stpk > 0 Then
                            r_s.MoveFirst()
                        End If
                        Do While rsOrder.EOF = False
                            qtyop = 0
                            valop = 0
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                            If wbtch = 1 Then
                                r_s.Filter = "Product='" & Replace(rsOrder!pname & "", "'", "''") & "' and batchno='" & rsOrder!batchno & "'"
                                stpk = r_s.RecordCount
                            Else
                                r_s.Filter = "Product='" & Replace(rsOrder!pname & "", "'", "''") & "'"
                                stpk = r_s.RecordCount
                            End If
                            rsSale.Filter = FilterGroupEnum.adFilterNone

                            If S_WISE = True Then
                                If wbtch = 1 Then
                                    rsSale.Filter = "pname='" & Replace(rsOrder!pname & "", "'", "''") & "' and pno1=" & rsOrder!pno1 & " and batchno='" & rsOrder!batchno & "'"
                                    stcst = rsSale.RecordCount
                                Else
                                    rsSale.Filter = "pname='" & Replace(rsOrder!pname & "", "'", "''") & "' and pno1=" & rsOrder!pno1
                                    stcst = rsSale.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    rsSale.Filter = "pname='" & Replace(rsOrder!pname & "", "'", "''") & "' and pno1=" & rsOrder!pno1 & " and batchno='" & rsOrder!batchno & "'"
                                    stcst = rsSale.RecordCount
                                Else
                                    rsSale.Filter = "pname='" & Replace(rsOrder!pname & "", "'", "''") & "' and pno1=" & rsOrder!pno1
                                    stcst = rsSale.RecordCount
                                End If
                            End If

                            If stcst > 0 Then
                                If Not IsDBNull(rsSale!pp1) Then
                                    qtyop = rsSale!pp1
                                Else
                                    qtyop = 0
                                End If
                            End If

                            .MSHFlexGrid1.set_TextMatrix(rcd, 0, rsOrder!pname)
                            If wbtch = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(rcd, 1, rsOrder!batchno)
                            End If

                            If wbtch = 1 Then
                                n_c = 2
                            Else
                                n_c = 1
                            End If
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, rsOrder!pack1 & " X " & rsOrder!pack2)
                            n_c = n_c + 1
                            cvq = 0
                            cvv = 0
                            If r_s.EOF = False Then
                                If r_s.RecordCount > 0 Then
                                    cvq = Val(r_s!opngqty.ToString)
                                    cvv = cvv + cvq
                                    gop_tq = gop_tq + cvq
                                    tcl_op_tq = tcl_op_tq + cvq
                                    ttl_order_tq = ttl_order_tq + cvq
                                End If
                            End If
                            If cvq = 0 Then
                                chk1 = True
                            Else
                                chk1 = False
                            End If
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(cvq, "########0.0#"))
                            n_c = n_c + 1

                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(rsOrder!pp1, "########0.0#"))

                            dd_tq = dd_tq + rsOrder!pp1
                            cvv = cvv + Val(rsOrder!pp1)
                            ttl_order_tq = ttl_order_tq + Val(rsOrder!pp1)

                            n_c = n_c + 1
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(qtyop, "########0.0#"))
                            tact_sal_tq = tact_sal_tq + qtyop
                            cvv = cvv - qtyop
                            ttl_order_tq = ttl_order_tq - qtyop
                            n_c = n_c + 1
                            If Val(rsOrder!pp1.ToString) = 0 Then
                                chk2 = True
                            Else
                                chk2 = False
                            End If
                            If qtyop = 0 Then
                                chk3 = True
                            Else
                                chk3 = False
                            End If
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                            If cbox2 = 0 Then
                                p_n = ""
                                p_n = rsOrder!pp1 - qtyop
                                If p_n.ToString.Contains(".") Then
                                    p_n = Format((Val(p_n)), "########0.0#")
                                End If
                                If Val(p_n) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format((Val(p_n)), "########0.0#"))
                                    pnd_q = pnd_q + Val(p_n)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, 0)
                                End If
                            Else
                                p_n = ""
                                p_n = rsOrder!pp1 - qtyop
                                If p_n.ToString.Contains(".") Then
                                    p_n = Format((Val(p_n)), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format((Val(p_n)), "########0.0#"))
                                pnd_q = pnd_q + Val(p_n)
                            End If
                            n_c = n_c + 1
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(cvv, "########0.0#"))
                            If stcst > 0 Then
                                If Not IsDBNull(rsSale!pp2) Then
                                    valop = rsSale!pp2
                                Else
                                    valop = 0
                                End If
                            End If
                            n_c = n_c + 1
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(rsOrder!pp2, "########0.00"))
                            gop_tv = gop_tv + rsOrder!pp2

                            n_c = n_c + 1
                            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(valop, "########0.00"))
                            n_c = n_c + 1

                            gop_ta = gop_ta + valop

                            If cbox2 = 0 Then
                                If rsOrder!pp2 - valop > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(rsOrder!pp2 - valop, "########0.00"))
                                    pnd_a = pnd_a + Format((rsOrder!pp2 - valop), "########0.00")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, "0.00")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(rsOrder!pp2 - valop, "########0.00"))
                                pnd_a = pnd_a + Format((rsOrder!pp2 - valop), "########0.00")
                            End If

                            n_c = n_c + 1
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                            If wbtch = 1 Then
                                pq = "select sum(quantity) as qty from stock where batchno='" & Replace(rsOrder!batchno & "", "'", "''") & "' and  pno1=" & rsOrder!pno1
                                ss1 = Nothing
                                ss1 = New ADODB.Recordset
                                ss1.Open(pq, mcon, CursorTypeEnum.adOpenStatic)
                            Else
                                pq = "select sum(quantity) as qty from stock where pno1=" & rsOrder!pno1
                                ss1 = Nothing
                                ss1 = New ADODB.Recordset
                                ss1.Open(pq, mcon, CursorTypeEnum.adOpenStatic)
                            End If

                            If ss1.State = 1 Then
                                If Not IsDBNull(ss1!qty) Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(Val(ss1!qty.ToString), "########0.0#"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, 0)
                                End If
                                ss1.Close()
                            End If
                            n_c = n_c + 1
                            If wbtch = 1 Then
                                rsRate.Filter = "pno1=" & rsOrder!pno1 & " and batchno='" & Replace(rsOrder!batchno & "", "'", "''") & "'"
                            Else
                                rsRate.Filter = "pno1=" & rsOrder!pno1
                            End If
                            If rsRate.EOF = False Then
                                If Not IsDBNull(rsRate!ratee) Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Val(rsRate!ratee))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rcd, n_c, 0)
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rcd, n_c, 0)
                            End If
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                            If chk1 = True And chk2 = True And chk3 = True Then
                            Else
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                rcd = rcd + 1
                            End If
                            rsOrder.MoveNext()
                            If rsRate.EOF = False Then
                                If stpck > 0 Then
                                    rsRate.MoveNext()
                                End If
                            End If
                            rcm.Filter = FilterGroupEnum.adFilterNone
                        Loop
                        If Not IsNothing(rsOrder) Then
                            If rsOrder.State = 1 Then rsOrder.Close()
                            rsOrder = Nothing
                        End If
                        If Not IsNothing(rsSale) Then
                            If rsSale.State = 1 Then rsSale.Close()
                            rsSale = Nothing
                        End If
                    End If
                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                    rcm.Filter = FilterGroupEnum.adFilterNone
                    r_p.MoveNext()

                    If stun > 1 Then
                        If rcd > rc7 + 2 Then
                            tmn = 0
                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, 0, "Total Pending Order")
                            If wbtch = 1 Then
                                tmn = 3
                            Else
                                tmn = 2
                            End If
                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(gop_tq, "########0.0#"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(dd_tq, "########0.0#"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(tact_sal_tq, "########0.0#"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            If cbox2 = 0 Then
                                If pnd_q > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(pnd_q, "########0.0#"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rcd, tmn, 0)
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(pnd_q, "########0.0#"))
                            End If
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(ttl_order_tq, "########0.0#"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(gop_tv, "########0.00"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(gop_ta, "########0.00"))
                            tmn = tmn + 1

                            .MSHFlexGrid1.Row = rcd
                            .MSHFlexGrid1.Col = tmn
                            .MSHFlexGrid1.Cellfontbold = True
                            If cbox2 = 0 Then
                                If pnd_a > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(pnd_a, "########0.00"))
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rcd, tmn, Format(pnd_a, "########0.00"))
                            End If
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            rcd = rcd + 1

                        End If
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                    ddg_tq = ddg_tq + dd_tq
                    dvg_tq = dvg_tq + tact_sal_tq
                    If cbox2 = 0 Then
                        If pnd_q > 0 Then
                            cbg_tq = cbg_tq + pnd_q
                            cbg_ta = cbg_ta + pnd_a
                        End If
                    Else
                        cbg_tq = cbg_tq + pnd_q
                        cbg_ta = cbg_ta + pnd_a
                    End If
                    ttlg_tq = ttlg_tq + ttl_order_tq

                    ddg_ta = ddg_ta + gop_tv
                    dvg_ta = dvg_ta + gop_ta

                    pnd_a = 0
                    dd_tq = 0
                    tact_sal_tq = 0
                    pnd_q = 0
                    gop_tv = 0
                    gop_ta = 0
                    gop_tq = 0
                    ttl_order_tq = 0
                Loop

                If Not IsNothing(r_p) Then
                    If r_p.State = 1 Then r_p.Close()
                    r_p = Nothing
                End If
            End If

            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            rcd = rcd + 1
            n_c = 0
            .MSHFlexGrid1.set_TextMatrix(rcd, 0, "GTotal Pending Order")
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            If wbtch = 1 Then
                n_c = 3
            Else
                n_c = 2
            End If

            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(tcl_op_tq, "########0.0#"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(ddg_tq, "########0.0#"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(dvg_tq, "########0.0#"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(cbg_tq, "########0.0#"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(ttlg_tq, "########0.0#"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(ddg_ta, "########0.00"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(dvg_ta, "########0.00"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            n_c = n_c + 1
            .MSHFlexGrid1.set_TextMatrix(rcd, n_c, Format(cbg_ta, "########0.00"))
            .MSHFlexGrid1.Row = rcd
            .MSHFlexGrid1.col = n_c
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            JK_CloseProgressbar()
        End With

CancelReport:
        If mcon.State = 1 Then mcon.Close()

        rsOrder = Nothing
        rsSale = Nothing
        r_p = Nothing
        rsRate = Nothing
        ss1 = Nothing
        rcm = Nothing
        GC.Collect()
    End Function

End Class
