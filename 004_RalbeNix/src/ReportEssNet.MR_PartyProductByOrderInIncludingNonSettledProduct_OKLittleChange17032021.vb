Imports System.Data.OleDb
Imports ADODB

Partial Public Class ReportEssNet

    Public Function MR_PartyProductByOrderInIncludingNonSettledProduct_OKLittleChange17032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal spcodes As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim ssno1
        Dim gtot_cl_issueamt, gtot_cl_orderamt, gtot_cl_pendingqty, gtot_cl_issueqty, gtot_cl_orderqty, mtot_cl_orderamt, ctot1, mtot_cl_pendingqty, mtot_cl_orderqty, camt6, camt22, gtot_cl_pendingamt, ctot_op_orderqty, mtot_op_orderqty, gtot_op_orderqty, gtot_cl_qty As Double

        On Error Resume Next
        Dim ocmd, mysale, ssno, sql11, sql12, pendingsql, APpstr1
        Dim errlog As New clsPmsErrorLog
        Dim myconnection As New ADODB.Connection
        myconnection.Open(constring)

        Dim camt3, mcnt2, mstcnt, camt2, mcnt1, mcnt3, cl_qty, camt4 As Double
        Dim wsql, dparty, sql1 As String
        Dim mycnt, yy, xx As Integer
        Dim mcount As Long
        Dim factyrfrm As Date
        Dim factyearfrom, factyearfromdt1, factyearfromdt2 As String
        Dim rstOrderIn As New ADODB.Recordset
        Dim xyz As New ADODB.Stream
        Dim xyz2 As New ADODB.Stream
        Dim xyz3 As New ADODB.Stream
        Dim dp As New DataTable
        Dim rstpartyproductPending, rstOrderIn123, rstParty, rstOrdervsSale, rststock, rststocksale, rstsale123 As New ADODB.Recordset
        Dim pendqty As String = ""
        Dim flag As Boolean = False
        Dim flag4 As Boolean = False
        Dim flag5 As Boolean = False
        Dim dtemp As New DataTable
        Dim rstsale2 As New ADODB.Recordset
        Dim strtemp As String = ""
        Dim cConn As New OleDb.OleDbConnection
        Dim dtemp2 As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Dim custCB As New OleDb.OleDbCommandBuilder

        wsql = "select * from company"
        rstOrderIn = Nothing
        rstOrderIn = New ADODB.Recordset
        rstOrderIn.Open(wsql, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
        factyrfrm = rstOrderIn("yearfrom").Value
        If rstOrderIn.State = 1 Then rstOrderIn.Close()
        factyearfrom = Format(factyrfrm, "MM\/dd\/yy")
        factyearfromdt1 = Format(cdt1.AddDays(-1), "MM\/dd\/yy")
        factyearfromdt2 = Format(cdt1, "dd/MM/yy")

        Dim mrow As DataRow
        Dim cmd3 As OleDb.OleDbCommand
        Dim trans As OleDb.OleDbTransaction

        With myform
            .text = " Party / Product Order In Report"

            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString(), .Label3.Font.size, FontStyle.Bold)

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
                xx = 2
            Else
                xx = 1
            End If

            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")

            If wbtch = 1 Then
                wsql = "select batchprintname from parameter"
                rststock = Nothing
                rststock = New ADODB.Recordset
                rststock.Open(wsql, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(rststock("batchprintname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, rststock("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(rststock) Then
                    If rststock.State = 1 Then rststock.Close()
                    rststock = Nothing
                End If
            End If

            .MSHFlexGrid1.set_TextMatrix(0, xx, "PACK")
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(0, xx, "OP QTY")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "ORDER QTY")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "ISSUE QTY")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "PENDING QTY")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "CL QTY")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "ORDER AMT")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "ISSUE AMT")
            xx = xx + 1
            .MSHFlexGrid1.set_TextMatrix(0, xx, "PENDING AMT")
            xx = xx + 1

            .MSHFlexGrid1.Col = xx
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, xx, "CURRENT STOCK")
            xx = xx + 1

            .MSHFlexGrid1.Col = xx
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_ColWidth(xx, 1300)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_TextMatrix(0, xx, "ORDER RATE")

            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
                xx = xx + 1
            End If

            If wbtch = 1 Then
                xx = 2
            Else
                xx = 1
            End If

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1200)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1500)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1300)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1300)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1500)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            xx = xx + 1

            .MSHFlexGrid1.set_ColWidth(xx, 1700)
            .MSHFlexGrid1.set_ColAlignment(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentfixed(xx, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")
            mycnt = 1
            '------------------------------PARTY PRODUCT ORDER -----------------------
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            mycnt = mycnt + 1

            If S_WISE = True Then
                dparty = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & spcodes & ") ORDER BY party.pname "
            Else
                dparty = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If
            rstParty = Nothing
            rstParty = New ADODB.Recordset
            rstParty.Open(dparty, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
            If S_WISE = True Then
                If wbtch = 1 Then
                    ocmd = ""
                    ocmd = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate," & _
                          "party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5," & _
                          "0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode)" & _
                          " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                          " WHERE OrderIn.Date BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                          "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "
                    mysale = ""
                    mysale = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5," & _
                     "sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                     " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno " & _
                     " where sale.invDate BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"

                    ssno = ""
                    ssno = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & ocmd & " union all " & mysale & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rststocksale = Nothing
                    rststocksale = New ADODB.Recordset
                    rststocksale.Open(ssno, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    ocmd = ""

                    ocmd = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate," & _
                          "party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5," & _
                          "0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode)" & _
                          " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                          " WHERE OrderIn.Date BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                          "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "

                    mysale = ""
                    mysale = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5," & _
                     "sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                     " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno " & _
                     " where sale.invDate BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
                    ssno = ""
                    ssno = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & ocmd & " union all " & mysale & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rststocksale = Nothing
                    rststocksale = New ADODB.Recordset
                    rststocksale.Open(ssno, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                End If

            Else
                If wbtch = 1 Then
                    ocmd = ""
                    ocmd = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate," & _
                          "party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5," & _
                          "0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode)" & _
                          " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                          " WHERE OrderIn.Date BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                          "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "

                    mysale = ""
                    mysale = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5," & _
                     "sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                     " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno " & _
                     " where sale.invDate BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"
                    ssno = ""
                    ssno = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & ocmd & " union all " & mysale & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rststocksale = Nothing
                    rststocksale = New ADODB.Recordset
                    rststocksale.Open(ssno, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    ocmd = ""

                    ocmd = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate," & _
                          "party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5," & _
                          "0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode)" & _
                          " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                          " WHERE OrderIn.Date BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                          "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "

                    mysale = ""
                    mysale = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5," & _
                     "sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                     " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno " & _
                     " where sale.invDate BETWEEN # " & factyearfrom & "# and # " & factyearfromdt1 & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
                    ssno = ""
                    ssno = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & ocmd & " union all " & mysale & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rststocksale = Nothing
                    rststocksale = New ADODB.Recordset
                    rststocksale.Open(ssno, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                    ssno1 = ""
                    ssno1 = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & ocmd & " union all " & mysale & ") group by pcode,partyy,pno1,pname) WHERE VAL(qty3-qty4)<>0 Order by party,Product"

                End If

            End If

            myconnection.Execute("DELETE * FROM TEMP5")
            cConn = New OleDb.OleDbConnection()
            cConn.ConnectionString = myconnection.ConnectionString
            cConn.Open()

            ds = New DataSet
            da = New OleDb.OleDbDataAdapter
            cmd3 = New OleDb.OleDbCommand("select * from temp5", cConn)

            trans = cConn.BeginTransaction(IsolationLevel.ReadUncommitted)

            cmd3.Transaction = trans
            da.SelectCommand = cmd3

            custCB = New OleDb.OleDbCommandBuilder(da)

            da.Fill(ds, "tNew")
            rstsale2 = Nothing
            rstsale2 = New ADODB.Recordset
            If Not IsNothing(ssno1) Then rstsale2.Open(ssno1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

            If rstsale2.State = 1 AndAlso Not rstsale2.EOF Then
                Dim cl As Long
                cl = 0
                Do While Not rstsale2.EOF
                    mrow = ds.Tables(0).NewRow
                    ds.Tables(0).Rows.Add(mrow)

                    mrow("dlong1") = rstsale2("PartyCode").Value
                    mrow("dlong2") = rstsale2("ProdNum").Value
                    rstsale2.MoveNext()
                Loop
                If custCB.QuotePrefix.Length = 0 Then
                    custCB.QuotePrefix = "["
                    custCB.QuoteSuffix = "]"
                End If

                ' Retrieve the insert command.
                custCB.GetInsertCommand()
                ' Update the database. Pass the dataset and the name of 
                '  the related table.
                da.Update(ds, "tNew")
                '  Commit the transaction.
                trans.Commit()
                '  Clean up the OleDbCommand object.
                cmd3.Dispose()
                trans.Dispose()
            End If
            da.Dispose()
            ds.Dispose()

            If cConn.State = ConnectionState.Open Then
                cConn.Close()
            End If

            If rstsale2.State = 1 Then
                rstsale2.Close()
            End If

            System.Threading.Thread.Sleep(2000)

            sql11 = ""
            sql11 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,party.pcode, party.pname As partyy from (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                   " LEFT JOIN party On OrderIn.pcode = party.pcode)" & _
                   " LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
                   " Union All select product.pname,product.pack1,product.pack2,product.pno1 as pno1,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                   " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            sql12 = "Select distinct pcode,partyy,pno1,pname from (" & sql11 & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & P_TPROD1 & ")"

            myconnection.Execute("DELETE * FROM TEMP333")
            cConn = New OleDb.OleDbConnection()
            cConn.ConnectionString = myconnection.ConnectionString
            cConn.Open()

            ds = New DataSet
            da = New OleDb.OleDbDataAdapter
            cmd3 = New OleDb.OleDbCommand("select * from temp333", cConn)

            trans = cConn.BeginTransaction(IsolationLevel.ReadUncommitted)

            cmd3.Transaction = trans
            da.SelectCommand = cmd3
            custCB = New OleDb.OleDbCommandBuilder(da)

            da.Fill(ds, "tNew")
            rstsale2 = Nothing
            rstsale2 = New ADODB.Recordset
            rstsale2.Open(sql12, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

            If Not rstsale2.EOF Then
                Dim cl As Long
                cl = 0
                Do While Not rstsale2.EOF
                    mrow = ds.Tables(0).NewRow
                    ds.Tables(0).Rows.Add(mrow)

                    mrow("dlong") = rstsale2("PCode").Value
                    mrow("dlong1") = rstsale2("PNO1").Value
                    rstsale2.MoveNext()
                Loop
                If custCB.QuotePrefix.Length = 0 Then
                    custCB.QuotePrefix = "["
                    custCB.QuoteSuffix = "]"
                End If

                ' Retrieve the insert command.
                custCB.GetInsertCommand()
                ' Update the database. Pass the dataset and the name of 
                '  the related table.
                da.Update(ds, "tNew")
                '  Commit the transaction.
                trans.Commit()
                '  Clean up the OleDbCommand object.
                cmd3.Dispose()
                trans.Dispose()
            End If
            da.Dispose()
            ds.Dispose()

            If cConn.State = ConnectionState.Open Then
                cConn.Close()
            End If

            If rstsale2.State = 1 Then
                rstsale2.Close()
            End If

            System.Threading.Thread.Sleep(3000)

            pendingsql = ""
            pendingsql = "select pname,pack1,pack2, 0 as pp11,0 as pp22,pno1 from (select distinct product.pname,product.pack1,product.pack2,product.pno1,iif(temp5.dlong1 is null,0,temp5.dlong1) as tmp5dlong1,iif(temp5.dlong2 is null,0,temp5.dlong2) as tmp5dlong2,iif(temp333.dlong is null,0,temp333.dlong) as tmp333dlong,iif(temp333.dlong1 is null,0,temp333.dlong1) as tmp333dlong1 from ( temp5 left join temp333 on (temp5.dlong1=temp333.dlong and temp5.dlong2=temp333.dlong1))left join product on temp5.dlong2=product.pno1 ) where ((tmp5dlong1<>tmp333dlong and tmp5dlong2<>tmp333dlong1) or (tmp5dlong1=tmp333dlong and tmp5dlong2<>tmp333dlong1) or (tmp5dlong1<>tmp333dlong and tmp5dlong2=tmp333dlong1)) "

            If rstParty.RecordCount > 0 Then
                rstParty.MoveFirst()
                mcount = rstParty.RecordCount
                Dim spname As String
                Do While Not rstParty.EOF

                    spname = ""

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CancelReport
                    End If

                    spname = rstParty("pcode").Value

                    rststocksale.Filter = "PartyCode=" & spname
                    rstsale123 = Nothing
                    rstsale123 = New ADODB.Recordset
                    xyz = New ADODB.Stream
                    rststocksale.Save(xyz)
                    rstsale123.Open(xyz)
                    xyz.Close()

                    If S_WISE = True Then
                        sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.salespersonno in (" & spname & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    Else
                        sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.Pcode in (" & spname & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    End If

                    Dim dstring11 As String = ""

                    dp.Clear()
                    dp = Nothing
                    dp = New DataTable
                    Dim dstr
                    Using p As Object = New OleDbDataAdapter(sql1, New OleDbConnection(constring.ToString))
                        p.Fill(dp)
                    End Using

                    dstr = String.Join(",", dp.Rows.Cast(Of Object).[Select](Function(row) row.item("pno1")).ToArray())

                    dstring11 = dstr.ToString

                    dp.Dispose()
                    Dim smysts5 As String
                    If dstring11 <> "" Then
                        smysts5 = " And product.pno1 Not In (" & dstring11 & ") "
                    Else
                        smysts5 = ""
                    End If

                    If S_WISE = True Then
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   " & _
                                       "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno " & _
                                       "where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & spname & ") " & _
                                      "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                        " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1   " & _
                                        "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno " & _
                                       "where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & smysts5 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & spname & ") " & _
                                       "group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"

                                rstpartyproductPending = Nothing
                                rstpartyproductPending = New ADODB.Recordset
                                rstpartyproductPending.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                                sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee   " & _
                                     "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno " & _
                                    "where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & spname & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"

                                rstOrdervsSale = Nothing
                                rstOrdervsSale = New ADODB.Recordset
                                rstOrdervsSale.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & spname & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                                rstOrderIn123 = Nothing
                                rstOrderIn123 = New ADODB.Recordset
                                rstOrderIn123.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & spname & ") " & _
                                      "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                        " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 as pno1   " & _
                                        "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno " & _
                                       "where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & smysts5 & " and sale.salespersonno in (" & spname & ") " & _
                                       "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                                rstpartyproductPending = Nothing
                                rstpartyproductPending = New ADODB.Recordset
                                rstpartyproductPending.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee   " & _
                                       "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno " & _
                                       "where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & spname & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                                rstOrdervsSale = Nothing
                                rstOrdervsSale = New ADODB.Recordset
                                rstOrdervsSale.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & spname & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                                rstOrderIn123 = Nothing
                                rstOrderIn123 = New ADODB.Recordset
                                rstOrderIn123.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        End If
                    Else
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & spname & ") " & _
                                      "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                        " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1   " & _
                                        "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno " & _
                                       "where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & smysts5 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.Pcode in (" & spname & ") " & _
                                       "group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"

                                rstpartyproductPending = Nothing
                                rstpartyproductPending = New ADODB.Recordset
                                rstpartyproductPending.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                                    "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno " & _
                                   "where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & spname & ") " & _
                                   "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"

                                rstOrdervsSale = Nothing
                                rstOrdervsSale = New ADODB.Recordset
                                rstOrdervsSale.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & spname & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                                rstOrderIn123 = Nothing
                                rstOrderIn123 = New ADODB.Recordset
                                rstOrderIn123.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                APpstr1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp11,sum(quantity*rate) as pp22,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & spname & ") " & _
                                          "group by product.pname,product.pack1,product.pack2,product.pno1  " & _
                                            " Union All select product.pname,product.pack1,product.pack2, 0 as pp11,0 as pp22,product.pno1 as pno1   " & _
                                            "from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno " & _
                                           "where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & smysts5 & " and sale.Pcode in (" & spname & ") " & _
                                           "group by product.pname,product.pack1,product.pack2,product.pno1  "
                                sql1 = "select pname,pack1,pack2,pno1, sum(pp11) as pp1,sum(pp22) as pp2 from (" & APpstr1 & Chr(13) & " UNION " & Chr(13) & pendingsql & " and tmp5dlong1=?) group by pname,pack1,pack2,pno1 order by pname "
                                Dim cmdPend As New ADODB.Command
                                cmdPend.ActiveConnection = myconnection
                                cmdPend.CommandText = sql1
                                cmdPend.Parameters.Append(cmdPend.CreateParameter("pcode", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , spname))
                                rstpartyproductPending = Nothing
                                rstpartyproductPending = New ADODB.Recordset
                                rstpartyproductPending.Open(cmdPend, , ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                                       "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno " & _
                                       "where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & spname & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                                rstOrdervsSale = Nothing
                                rstOrdervsSale = New ADODB.Recordset
                                rstOrdervsSale.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)

                                sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & spname & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                                rstOrderIn123 = Nothing
                                rstOrderIn123 = New ADODB.Recordset
                                rstOrderIn123.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        End If
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CancelReport
                    End If

                    mstcnt = rstsale123.RecordCount
                    mcnt1 = rstpartyproductPending.RecordCount
                    mcnt2 = rstOrderIn123.RecordCount
                    mcnt3 = rstOrdervsSale.RecordCount
                    If mcnt1 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(mycnt, 0, rstParty("pname").Value & "," & rstParty("CITY").Value)
                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        mycnt = mycnt + 1

                        rstpartyproductPending.MoveFirst()
                        If mcnt2 > 0 Then
                            rstOrderIn123.MoveFirst()
                        End If

                        If mstcnt > 0 Then
                            rstsale123.MoveFirst()
                        End If

                        Do While Not rstpartyproductPending.EOF
                            camt3 = 0
                            camt2 = 0

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                                GoTo CancelReport
                            End If

                            If wbtch = 1 Then
                                rstsale123.Filter = "Product='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "' and batchno='" & rstpartyproductPending("batchno").Value & "'"
                                mstcnt = rstsale123.RecordCount
                            Else
                                rstsale123.Filter = "Product='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "'"
                                mstcnt = rstsale123.RecordCount
                            End If

                            rstOrderIn123.Filter = ADODB.FilterGroupEnum.adFilterNone

                            If S_WISE = True Then
                                If wbtch = 1 Then
                                    rstOrderIn123.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "' and batchno='" & rstpartyproductPending("batchno").Value & "'"
                                    mcnt2 = rstOrderIn123.RecordCount
                                Else
                                    rstOrderIn123.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "'"
                                    mcnt2 = rstOrderIn123.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    rstOrderIn123.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "' and batchno='" & rstpartyproductPending("batchno").Value & "'"
                                    mcnt2 = rstOrderIn123.RecordCount
                                Else
                                    rstOrderIn123.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "'"
                                    mcnt2 = rstOrderIn123.RecordCount
                                End If
                            End If

                            If mcnt2 > 0 Then
                                If Not IsDBNull(rstOrderIn123("pp1").Value) Then
                                    camt3 = rstOrderIn123("pp1").Value
                                Else
                                    camt3 = 0
                                End If

                            End If

                            .MSHFlexGrid1.set_TextMatrix(mycnt, 0, rstpartyproductPending("pname").Value)

                            If wbtch = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(mycnt, 1, rstpartyproductPending("batchno").Value)
                            End If

                            If wbtch = 1 Then
                                xx = 2
                            Else
                                xx = 1
                            End If

                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, rstpartyproductPending("pack1").Value & " X " & rstpartyproductPending("pack2").Value)
                            xx = xx + 1
                            cl_qty = 0
                            camt4 = 0
                            If Not rstsale123.EOF Then
                                If rstsale123.RecordCount > 0 Then
                                    cl_qty = Val(rstsale123("opngqty").Value.ToString)
                                    camt4 = camt4 + cl_qty
                                    ctot_op_orderqty = ctot_op_orderqty + cl_qty
                                    gtot_op_orderqty = gtot_op_orderqty + cl_qty
                                    mtot_op_orderqty = mtot_op_orderqty + cl_qty
                                End If
                            End If

                            If cl_qty = 0 Then
                                flag = True
                            Else
                                flag = False
                            End If

                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(cl_qty, "########0.0#"))
                            xx = xx + 1
                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(rstpartyproductPending("pp1").Value, "########0.0#"))

                            ctot1 = ctot1 + rstpartyproductPending("pp1").Value
                            camt4 = camt4 + Val(rstpartyproductPending("pp1").Value)
                            mtot_op_orderqty = mtot_op_orderqty + Val(rstpartyproductPending("pp1").Value)
                            xx = xx + 1

                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(camt3, "########0.0#"))

                            mtot_cl_pendingqty = mtot_cl_pendingqty + camt3
                            camt4 = camt4 - camt3
                            mtot_op_orderqty = mtot_op_orderqty - camt3
                            xx = xx + 1

                            If Val(rstpartyproductPending("pp1").Value.ToString) = 0 Then
                                flag4 = True
                            Else
                                flag4 = False
                            End If

                            If camt3 = 0 Then
                                flag5 = True
                            Else
                                flag5 = False
                            End If

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                                GoTo CancelReport
                            End If

                            If cbox2 = 0 Then
                                pendqty = ""
                                pendqty = rstpartyproductPending("pp1").Value - camt3
                                If pendqty.ToString.Contains(".") Then
                                    pendqty = Format(Val(pendqty), "########0.0#")
                                End If
                                If Val(pendqty) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(Val(pendqty), "########0.0#"))
                                    mtot_cl_orderqty = mtot_cl_orderqty + Val(pendqty)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, 0)
                                End If
                            Else
                                pendqty = ""
                                pendqty = rstpartyproductPending("pp1").Value - camt3
                                If pendqty.ToString.Contains(".") Then
                                    pendqty = Format(Val(pendqty), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(Val(pendqty), "########0.0#"))
                                mtot_cl_orderqty = mtot_cl_orderqty + Val(pendqty)
                            End If

                            xx = xx + 1
                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(camt4, "########0.0#"))

                            If mcnt2 > 0 Then
                                If Not IsDBNull(rstOrderIn123("pp2").Value) Then
                                    camt2 = rstOrderIn123("pp2").Value
                                Else
                                    camt2 = 0
                                End If
                            End If
                            xx = xx + 1
                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(rstpartyproductPending("pp2").Value, "########0.00"))

                            camt6 = camt6 + rstpartyproductPending("pp2").Value
                            xx = xx + 1
                            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(camt2, "########0.00"))
                            xx = xx + 1

                            camt22 = camt22 + camt2

                            If cbox2 = 0 Then
                                If rstpartyproductPending("pp2").Value - camt2 > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(rstpartyproductPending("pp2").Value - camt2, "########0.00"))
                                    mtot_cl_orderamt = mtot_cl_orderamt + Format((rstpartyproductPending("pp2").Value - camt2), "########0.00")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, "0.00")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(rstpartyproductPending("pp2").Value - camt2, "########0.00"))
                                mtot_cl_orderamt = mtot_cl_orderamt + Format((rstpartyproductPending("pp2").Value - camt2), "########0.00")
                            End If

                            xx = xx + 1

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                                GoTo CancelReport
                            End If

                            If wbtch = 1 Then
                                sql1 = "select sum(quantity) as qty from stock where batchno='" & rstpartyproductPending("batchno").Value & "' and  pno1=" & rstpartyproductPending("pno1").Value
                                rststock = Nothing
                                rststock = New ADODB.Recordset
                                rststock.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            Else
                                sql1 = "select sum(quantity) as qty from stock where pno1=" & rstpartyproductPending("pno1").Value
                                rststock = Nothing
                                rststock = New ADODB.Recordset
                                rststock.Open(sql1, myconnection, ADODB.CursorTypeEnum.adOpenStatic)
                            End If

                            If rststock.State = 1 Then
                                If Not IsDBNull(rststock("qty").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(Val(rststock("qty").Value.ToString), "########0.0#"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, 0)
                                End If
                                rststock.Close()
                            End If
                            xx = xx + 1

                            If wbtch = 1 Then
                                rstOrdervsSale.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "' and batchno='" & rstpartyproductPending("batchno").Value & "'"
                            Else
                                rstOrdervsSale.Filter = "pname='" & Replace(rstpartyproductPending("pname").Value.ToString, "'", "''") & "'"
                            End If
                            If Not rstOrdervsSale.EOF Then
                                If Not IsDBNull(rstOrdervsSale("ratee").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Val(rstOrdervsSale("ratee").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(mycnt, xx, 0)
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(mycnt, xx, 0)
                            End If

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                                GoTo CancelReport
                            End If

                            If flag And flag4 And flag5 Then

                            Else
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                mycnt = mycnt + 1
                            End If

                            rstpartyproductPending.MoveNext()

                            If Not rstOrdervsSale.EOF Then
                                If mcnt3 > 0 Then
                                    rstOrdervsSale.MoveNext()
                                End If
                            End If
                            rststocksale.Filter = ADODB.FilterGroupEnum.adFilterNone

                        Loop

                        If IsNothing(rstpartyproductPending) = False Then
                            If rstpartyproductPending.State = 1 Then rstpartyproductPending.Close()
                            rstpartyproductPending = Nothing
                        End If

                        If IsNothing(rstOrderIn123) = False Then
                            If rstOrderIn123.State = 1 Then rstOrderIn123.Close()
                            rstOrderIn123 = Nothing
                        End If

                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CancelReport
                    End If

                    rststocksale.Filter = ADODB.FilterGroupEnum.adFilterNone
                    rstParty.MoveNext()
                    If mcnt1 > 1 Then
                        yy = 0
                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, 0, "Total Pending Order")

                        If wbtch = 1 Then
                            yy = 3
                        Else
                            yy = 2
                        End If
                        '------------------------
                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(ctot_op_orderqty, "########0.0#"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(ctot1, "########0.0#"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_cl_pendingqty, "########0.0#"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If mtot_cl_orderqty > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_cl_orderqty, "########0.0#"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(mycnt, yy, 0)
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_cl_orderqty, "########0.0#"))
                        End If
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_op_orderqty, "########0.0#"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(camt6, "########0.00"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(camt22, "########0.00"))
                        yy = yy + 1

                        .MSHFlexGrid1.Row = mycnt
                        .MSHFlexGrid1.Col = yy
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If mtot_cl_orderamt > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_cl_orderamt, "########0.00"))
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(mycnt, yy, Format(mtot_cl_orderamt, "########0.00"))
                        End If

                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        mycnt = mycnt + 1
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CancelReport
                    End If

                    gtot_cl_orderqty = gtot_cl_orderqty + ctot1
                    gtot_cl_issueqty = gtot_cl_issueqty + mtot_cl_pendingqty

                    If cbox2 = 0 Then

                        If mtot_cl_orderqty > 0 Then
                            gtot_cl_pendingqty = gtot_cl_pendingqty + mtot_cl_orderqty
                            gtot_cl_pendingamt = gtot_cl_pendingamt + mtot_cl_orderamt
                        End If

                    Else

                        gtot_cl_pendingqty = gtot_cl_pendingqty + mtot_cl_orderqty
                        gtot_cl_pendingamt = gtot_cl_pendingamt + mtot_cl_orderamt

                    End If

                    gtot_cl_orderamt = gtot_cl_orderamt + camt6
                    gtot_cl_issueamt = gtot_cl_issueamt + camt22
                    gtot_cl_qty = gtot_cl_qty + mtot_op_orderqty

                    mtot_cl_orderamt = 0
                    ctot1 = 0
                    mtot_cl_pendingqty = 0
                    mtot_cl_orderqty = 0
                    camt6 = 0
                    camt22 = 0
                    ctot_op_orderqty = 0
                    mtot_op_orderqty = 0
                Loop
                If Not IsNothing(rstParty) Then
                    If rstParty.State = 1 Then rstParty.Close()
                    rstParty = Nothing
                End If

            End If

            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then
                GoTo CancelReport
            End If
            '-------------------------GRAND TOTAL OF PENDING ORDER
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            mycnt = mycnt + 1
            xx = 0
            .MSHFlexGrid1.set_TextMatrix(mycnt, 0, "GTotal Pending Order")
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            If wbtch = 1 Then
                xx = 3
            Else
                xx = 2
            End If

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_op_orderqty, "########0.0#"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_orderqty, "########0.0#"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_issueqty, "########0.0#"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_pendingqty, "########0.0#"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_qty, "########0.0#"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_orderamt, "########0.00"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_issueamt, "########0.00"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            xx = xx + 1

            .MSHFlexGrid1.set_TextMatrix(mycnt, xx, Format(gtot_cl_pendingamt, "########0.00"))
            .MSHFlexGrid1.Row = mycnt
            .MSHFlexGrid1.col = xx
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            JK_CloseProgressbar()

        End With
CancelReport:
        If myconnection.State = 1 Then myconnection.Close()
        rstpartyproductPending = Nothing
        rstOrderIn123 = Nothing
        rstParty = Nothing
        rstOrdervsSale = Nothing
        rststock = Nothing
        rststocksale = Nothing
        GC.Collect()
    End Function

End Class
