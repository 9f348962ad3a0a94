Option Strict Off
Option Explicit On
Imports RalbeNix.clsMain
Imports System.IO
Imports System.Data.OleDb
Partial Public Class ReportEssNet


    Public Function MR_PartyProductByOrderInIncludingNonSettledProduct_WorkingCopyOnlyTransacted06032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal rsp As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        'orignal modified 14022021
        Dim dbAmtSum, dbPrAmtSum, dbCPiSum, dbTotSum, dbQtyTot, dbcpamt, dblq, dblPsum, dbCPSum, dbpramt, dbramt, dbCPiAmt, dapqty, dacpqty, dbQPTot, dbBalSum As Double
        Dim bsqty2st, bsvalstr, bsvl2stn As Object
        Dim errlog As New clsPmsErrorLog
        Dim cb As New ADODB.Connection
        cb.Open(constring)
        Dim dblrs, dbtrsal, dbbatq, pamt, dbtrstv, dbtrshy, dhbval, dabval As Double
        Dim cn, pqty As String
        Dim e, tcol, tcol2 As Integer
        Dim pbatq As Long
        Dim dt As Date
        Dim dfrmm, dtom, dbtdt, rspp2, grdrcrd2 As String
        Dim rs As New ADODB.Recordset
        Dim strmn As New ADODB.Stream
        Dim strmn2 As New ADODB.Stream
        Dim strmn3 As New ADODB.Stream
        Dim dt1 As New DataTable
        Dim rsbatch As New ADODB.Recordset
        Dim rspvlstr As New ADODB.Recordset
        Dim rsvl As New ADODB.Recordset
        Dim rssalerate As New ADODB.Recordset
        Dim rsprtyd As New ADODB.Recordset
        Dim rspvn2st As New ADODB.Recordset
        Dim rspvl As New ADODB.Recordset
        'end

        Dim dra As String = ""

        cn = "select * from company"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
        dt = rs.Fields("yearfrom").Value
        If rs.State = 1 Then rs.Close()
        dfrmm = Format(dt, "MM\/dd\/yy")
        dtom = Format(cdt1.AddDays(-1), "MM\/dd\/yy")
        dbtdt = Format(cdt1, "dd/MM/yy")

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
                tcol2 = 2
            Else
                tcol2 = 1
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            If wbtch = 1 Then
                cn = "select batchprintname from parameter"
                rsprtyd = Nothing
                rsprtyd = New ADODB.Recordset
                rsprtyd.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                If Not IsDBNull(rsprtyd.Fields("batchprintname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, rsprtyd.Fields("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(rsprtyd) Then
                    If rsprtyd.State = 1 Then rsprtyd.Close()
                    rsprtyd = Nothing
                End If
            End If
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "PACK")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "OP QTY")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "ORDER QTY")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "ISSUE QTY")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "PENDING QTY")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "CL QTY")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "ORDER AMT")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "ISSUE AMT")
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "PENDING AMT")

            tcol2 = tcol2 + 1
            .MSHFlexGrid1.Col = tcol2
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "CURRENT STOCK")

            tcol2 = tcol2 + 1
            .MSHFlexGrid1.Col = tcol2
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_ColWidth(tcol2, 1300)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)

            .MSHFlexGrid1.set_TextMatrix(0, tcol2, "ORDER RATE")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                tcol2 = tcol2 + 1
            End If
            If wbtch = 1 Then
                tcol2 = 2
            Else
                tcol2 = 1
            End If

            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 1)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1200)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1

            .MSHFlexGrid1.set_ColWidth(tcol2, 1500)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1300)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1300)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)
            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1500)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)


            tcol2 = tcol2 + 1
            .MSHFlexGrid1.set_ColWidth(tcol2, 1700)
            .MSHFlexGrid1.set_ColAlignment(tcol2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(tcol2, 7)

            JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")
            e = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            e = e + 1

            If S_WISE Then
                cn = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & rsp & ") ORDER BY party.pname "
            Else
                cn = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If
            rsvl = Nothing
            rsvl = New ADODB.Recordset
            rsvl.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
            If S_WISE Then
                If wbtch = 1 Then
                    bsqty2st = ""
                    bsqty2st = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno " & _
                    "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                    "LEFT JOIN party On OrderIn.salespersonno = party.pcode) " & _
                    "LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                    "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "
                    bsvalstr = ""
                    bsvalstr = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno " & _
                    "from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno " & _
                    " where sale.invDate BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"

                    bsvl2stn = ""
                    bsvl2stn = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & bsqty2st & " union all " & bsvalstr & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rspvn2st = Nothing
                    rspvn2st = New ADODB.Recordset
                    rspvn2st.Open(bsvl2stn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    bsqty2st = ""
                    bsqty2st = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno " & _
                    "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                    "LEFT JOIN party On OrderIn.salespersonno = party.pcode) " & _
                    "LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                    "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "

                    bsvalstr = ""

                    bsvalstr = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno " & _
                    "from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno " & _
                    " where sale.invDate BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"

                    bsvl2stn = ""
                    bsvl2stn = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & bsqty2st & " union all " & bsvalstr & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rspvn2st = Nothing
                    rspvn2st = New ADODB.Recordset
                    rspvn2st.Open(bsvl2stn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
            Else
                If wbtch = 1 Then
                    bsqty2st = ""
                    bsqty2st = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno " & _
                      "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                      "LEFT JOIN party On OrderIn.pcode = party.pcode) " & _
                      "LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                      "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "
                    bsvalstr = ""
                    bsvalstr = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno " & _
                     "from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno " & _
                     " where sale.invDate BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"

                    bsvl2stn = ""
                    bsvl2stn = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & bsqty2st & " union all " & bsvalstr & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rspvn2st = Nothing
                    rspvn2st = New ADODB.Recordset
                    rspvn2st.Open(bsvl2stn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    bsqty2st = ""
                    bsqty2st = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno " & _
                     "FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                     "LEFT JOIN party On OrderIn.pcode = party.pcode) " & _
                     "LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                     "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "

                    bsvalstr = ""

                    bsvalstr = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno " & _
                    "from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno " & _
                    " where sale.invDate BETWEEN # " & dfrmm & "# and # " & dtom & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"

                    bsvl2stn = ""
                    bsvl2stn = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & bsqty2st & " union all " & bsvalstr & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rspvn2st = Nothing
                    rspvn2st = New ADODB.Recordset
                    rspvn2st.Open(bsvl2stn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
            End If

            If rsvl.RecordCount > 0 Then
                rsvl.MoveFirst()
                pbatq = rsvl.RecordCount
                Do While rsvl.EOF = False
                    pqty = ""
                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                        GoTo CancelReport
                    End If

                    pqty = rsvl.Fields("pcode").Value
                    rspvn2st.Filter = "PartyCode=" & pqty
                    rspvl = Nothing
                    rspvl = New ADODB.Recordset
                    ' Save Filter Recordset to a stream
                    strmn = New ADODB.Stream

                    rspvn2st.Save(strmn, ADODB.PersistFormatEnum.adPersistADTG)

                    ' Open a new rs from stream data

                    rspvl.Open(strmn)

                    ' Close the stream

                    strmn.Close()

                    If S_WISE Then
                        cn = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    Else
                        cn = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.Pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    End If
                    rspp2 = ""

                    dt1.Clear()
                    dt1 = Nothing
                    dt1 = New DataTable
                    Dim pnolist As Object
                    Using dap As Object = New OleDb.OleDbDataAdapter(cn, New OleDb.OleDbConnection(constring.ToString))

                        dap.Fill(dt1)

                    End Using
                    pnolist = String.Join(",", (From row In dt1.Rows Select row.item("pno1")).ToArray)
                    rspp2 = pnolist.ToString
                    dt1.Dispose()
                    If rspp2 <> "" Then
                        grdrcrd2 = " And product.pno1 Not In (" & rspp2 & ") "
                    Else
                        grdrcrd2 = ""
                    End If

                    If S_WISE Then
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                cn = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & " Union All " & _
                                "select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1   from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & grdrcrd2 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                rsbatch = Nothing
                                rsbatch = New ADODB.Recordset
                                rsbatch.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic) 'rs for batc

                                cn = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & pqty & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                                rssalerate = Nothing
                                rssalerate = New ADODB.Recordset
                                rssalerate.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)

                                cn = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                                rspvlstr = Nothing
                                rspvlstr = New ADODB.Recordset
                                rspvlstr.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic) 'rstotsal 14022021
                            End If
                        Else
                            If incldnstl = 1 Then
                                cn = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & " Union All " & _
                                "select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 as pno1   from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & grdrcrd2 & " and sale.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                rsbatch = Nothing
                                rsbatch = New ADODB.Recordset
                                rsbatch.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic) 'rs for batc

                                cn = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & pqty & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rssalerate = Nothing
                                rssalerate = New ADODB.Recordset
                                rssalerate.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)

                                cn = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rspvlstr = Nothing
                                rspvlstr = New ADODB.Recordset
                                rspvlstr.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                            End If
                        End If
                    Else
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                cn = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & " Union All " & _
                                "select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 as pno1   from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & grdrcrd2 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.Pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                rsbatch = Nothing
                                rsbatch = New ADODB.Recordset
                                rsbatch.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic) 'rs for batch

                                cn = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                                rssalerate = Nothing
                                rssalerate = New ADODB.Recordset
                                rssalerate.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)

                                cn = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                                rspvlstr = Nothing
                                rspvlstr = New ADODB.Recordset
                                rspvlstr.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                cn = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & " Union All " & _
                                "select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 as pno1   from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & grdrcrd2 & " and sale.Pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                rsbatch = Nothing
                                rsbatch = New ADODB.Recordset
                                rsbatch.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic) 'rs for batch

                                cn = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                rssalerate = Nothing
                                rssalerate = New ADODB.Recordset
                                rssalerate.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)

                                cn = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & pqty & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                rspvlstr = Nothing
                                rspvlstr = New ADODB.Recordset
                                rspvlstr.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)
                            End If
                        End If
                    End If '' ter 14022021

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                        GoTo CancelReport
                    End If
                    dbbatq = rspvl.RecordCount
                    dbtrstv = rsbatch.RecordCount
                    dbtrsal = rspvlstr.RecordCount
                    dbtrshy = rssalerate.RecordCount


                    If dbtrstv > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(e, 0, rsvl.Fields("pname").Value & "," & rsvl.Fields("CITY").Value)
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        e = e + 1
                        rsbatch.MoveFirst()
                        If dbtrsal > 0 Then rspvlstr.MoveFirst()
                        If dbbatq > 0 Then rspvl.MoveFirst()
                        Do While rsbatch.EOF = False
                            dblrs = 0
                            pamt = 0
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                                GoTo CancelReport
                            End If
                            If wbtch = 1 Then
                                rspvl.Filter = "Product='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "' and batchno='" & Replace(Convert.ToString(rsbatch.Fields("batchno").Value), "'", "''") & "'"
                                dbbatq = rspvl.RecordCount
                            Else
                                rspvl.Filter = "Product='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "'"
                                dbbatq = rspvl.RecordCount
                            End If
                            rspvlstr.Filter = ADODB.FilterGroupEnum.adFilterNone
                            If S_WISE Then
                                If wbtch = 1 Then
                                    rspvlstr.Filter = "pname='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "' and pno1=" & rsbatch.Fields("pno1").Value & " and batchno='" & Replace(Convert.ToString(rsbatch.Fields("batchno").Value), "'", "''") & "'"
                                    dbtrsal = rspvlstr.RecordCount
                                Else
                                    rspvlstr.Filter = "pname='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "'" & " and pno1=" & rsbatch.Fields("pno1").Value
                                    dbtrsal = rspvlstr.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    rspvlstr.Filter = "pname='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "' and pno1=" & rsbatch.Fields("pno1").Value & " and batchno='" & Replace(Convert.ToString(rsbatch.Fields("batchno").Value), "'", "''") & "'"
                                    dbtrsal = rspvlstr.RecordCount
                                Else
                                    rspvlstr.Filter = "pname='" & Replace(Convert.ToString(rsbatch.Fields("pname").Value), "'", "''") & "'" & " and pno1=" & rsbatch.Fields("pno1").Value
                                    dbtrsal = rspvlstr.RecordCount
                                End If
                            End If

                            If dbtrsal > 0 Then
                                If Not IsDBNull(rspvlstr.Fields("pp1").Value) Then
                                    dblrs = rspvlstr.Fields("pp1").Value
                                Else
                                    dblrs = 0
                                End If
                            End If
                            .MSHFlexGrid1.set_TextMatrix(e, 0, rsbatch.Fields("pname").Value)
                            If wbtch = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(e, 1, rsbatch.Fields("batchno").Value)
                            End If
                            If wbtch = 1 Then
                                tcol2 = 2
                            Else
                                tcol2 = 1
                            End If
                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, rsbatch.Fields("pack1").Value & " X " & rsbatch.Fields("pack2").Value)
                            tcol2 = tcol2 + 1

                            dhbval = 0
                            dabval = 0
                            If rspvl.EOF = False Then
                                If rspvl.RecordCount > 0 Then
                                    dhbval = Val(rspvl.Fields("opngqty").Value.ToString())
                                    dabval = dabval + dhbval
                                    dapqty = dapqty + dhbval
                                    dbQPTot = dbQPTot + dhbval
                                    dacpqty = dacpqty + dhbval
                                End If
                            End If

                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dhbval, "########0.0#"))


                            tcol2 = tcol2 + 1
                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(rsbatch.Fields("pp1").Value, "########0.0#"))

                            dblq = dblq + rsbatch.Fields("pp1").Value
                            dabval = dabval + Val(rsbatch.Fields("pp1").Value)
                            dacpqty = dacpqty + Val(rsbatch.Fields("pp1").Value)
                            tcol2 = tcol2 + 1
                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dblrs, "########0.0#"))

                            dblPsum = dblPsum + dblrs
                            dabval = dabval - dblrs
                            dacpqty = dacpqty - dblrs
                            tcol2 = tcol2 + 1
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                                GoTo CancelReport
                            End If
                            If cbox2 = 0 Then

                                dra = ""
                                dra = rsbatch.Fields("pp1").Value - dblrs
                                If dra.ToString.Contains(".") Then
                                    dra = Format(Val(dra), "########0.0#")
                                End If

                                If Val(dra) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(Val(dra), "########0.0#"))
                                    dbCPSum = dbCPSum + Val(dra)
                                Else

                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, 0)
                                End If

                            Else

                                dra = ""
                                dra = rsbatch.Fields("pp1").Value - dblrs
                                If dra.ToString.Contains(".") Then
                                    dra = Format(Val(dra), "########0.0#")
                                End If

                                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(Val(dra), "########0.0#"))
                                dbCPSum = dbCPSum + Val(dra)

                            End If
                            tcol2 = tcol2 + 1
                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dabval, "########0.0#"))
                            If dbtrsal > 0 Then
                                If Not IsDBNull(rspvlstr.Fields("pp2").Value) Then
                                    pamt = rspvlstr.Fields("pp2").Value
                                Else
                                    pamt = 0
                                End If
                            End If

                            tcol2 = tcol2 + 1

                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(rsbatch.Fields("pp2").Value, "########0.00"))
                            dbpramt = dbpramt + rsbatch.Fields("pp2").Value
                            tcol2 = tcol2 + 1
                            .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(pamt, "########0.00"))

                            tcol2 = tcol2 + 1

                            dbramt = dbramt + pamt

                            If cbox2 = 0 Then

                                If rsbatch.Fields("pp2").Value - pamt > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(rsbatch.Fields("pp2").Value - pamt, "########0.00"))

                                    dbcpamt = dbcpamt + Format(rsbatch.Fields("pp2").Value - pamt, "########0.00")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, "0.00")


                                End If
                            Else


                                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(rsbatch.Fields("pp2").Value - pamt, "########0.00"))


                                dbcpamt = dbcpamt + Format(rsbatch.Fields("pp2").Value - pamt, "########0.00")
                            End If
                            tcol2 = tcol2 + 1

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                                GoTo CancelReport
                            End If
                            If wbtch = 1 Then
                                cn = "select sum(quantity) as qty from stock where batchno='" & Replace(Convert.ToString(rsbatch.Fields("batchno").Value), "'", "''") & "' and  pno1=" & rsbatch.Fields("pno1").Value
                                rsprtyd = Nothing
                                rsprtyd = New ADODB.Recordset
                                rsprtyd.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)  'qty
                            Else
                                cn = "select sum(quantity) as qty from stock where pno1=" & rsbatch.Fields("pno1").Value
                                rsprtyd = Nothing
                                rsprtyd = New ADODB.Recordset
                                rsprtyd.Open(cn, cb, ADODB.CursorTypeEnum.adOpenDynamic)  'qty
                            End If

                            If rsprtyd.State = 1 Then
                                If Not IsDBNull(rsprtyd.Fields("qty").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(Val(rsprtyd.Fields("qty").Value.ToString), "########0.0#"))
                                Else

                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, 0)
                                End If
                                rsprtyd.Close()
                            End If


                            tcol2 = tcol2 + 1

                            If wbtch = 1 Then
                                rssalerate.Filter = "pno1=" & rsbatch.Fields("pno1").Value & " and batchno='" & Replace(Convert.ToString(rsbatch.Fields("batchno").Value), "'", "''") & "'"
                            Else
                                rssalerate.Filter = "pno1=" & rsbatch.Fields("pno1").Value
                            End If
                            If rssalerate.EOF = False Then
                                If Not IsDBNull(rssalerate.Fields("ratee").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, Val(rssalerate.Fields("ratee").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(e, tcol2, 0)
                                End If

                            Else

                                .MSHFlexGrid1.set_TextMatrix(e, tcol2, 0)
                            End If

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                                GoTo CancelReport
                            End If
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            e = e + 1


                            rsbatch.MoveNext()
                            If rssalerate.EOF = False Then
                                If dbtrshy > 0 Then
                                    rssalerate.MoveNext()
                                End If
                            End If
                            rspvn2st.Filter = ADODB.FilterGroupEnum.adFilterNone
                        Loop
                        If Not IsNothing(rsbatch) Then
                            If rsbatch.State = 1 Then rsbatch.Close()
                            rsbatch = Nothing
                        End If
                        If Not IsNothing(rspvlstr) Then
                            If rspvlstr.State = 1 Then rspvlstr.Close()
                            rspvlstr = Nothing
                        End If
                    End If
                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                        GoTo CancelReport
                    End If
                    If rssalerate.State = 1 Then rssalerate.Close()
                    If rspvl.State = 1 Then rspvl.Close()
                    rspvn2st.Filter = ADODB.FilterGroupEnum.adFilterNone
                    rsvl.MoveNext()
                    If dbtrstv > 1 Then
                        tcol = 0
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(e, 0, "Total Pending Order")
                        If wbtch = 1 Then
                            tcol = 3
                        Else
                            tcol = 2
                        End If
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dapqty, "########0.0#"))
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dblq, "########0.0#"))
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dblPsum, "########0.0#"))
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If dbCPSum > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbCPSum, "########0.0#"))
                            Else

                                .MSHFlexGrid1.set_TextMatrix(e, tcol, 0)
                            End If

                        Else

                            .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbCPSum, "########0.0#"))

                        End If
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dacpqty, "########0.0#"))
                        tcol = tcol + 1

                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbpramt, "########0.00"))
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbramt, "########0.00"))
                        tcol = tcol + 1
                        .MSHFlexGrid1.Row = e
                        .MSHFlexGrid1.Col = tcol
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If dbcpamt > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbcpamt, "########0.00"))
                            End If
                        Else

                            .MSHFlexGrid1.set_TextMatrix(e, tcol, Format(dbcpamt, "########0.00"))
                        End If

                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        e = e + 1
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                        GoTo CancelReport
                    End If

                    dbQtyTot = dbQtyTot + dblq
                    dbTotSum = dbTotSum + dblPsum
                    If cbox2 = 0 Then
                        If dbCPSum > 0 Then
                            dbCPiSum = dbCPiSum + dbCPSum
                            dbCPiAmt = dbCPiAmt + dbcpamt
                        End If
                    Else
                        dbCPiSum = dbCPiSum + dbCPSum
                        dbCPiAmt = dbCPiAmt + dbcpamt
                    End If
                    dbPrAmtSum = dbPrAmtSum + dbpramt
                    dbAmtSum = dbAmtSum + dbramt
                    dbBalSum = dbBalSum + dacpqty
                    dbcpamt = 0
                    dblq = 0
                    dblPsum = 0
                    dbCPSum = 0
                    dbpramt = 0
                    dbramt = 0
                    dapqty = 0
                    dacpqty = 0
                Loop
                If Not IsNothing(rsvl) Then
                    If rsvl.State = 1 Then rsvl.Close()
                    rsvl = Nothing
                End If
            End If
            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", True) Then
                GoTo CancelReport
            Else
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                e = e + 1
                tcol2 = 0
                .MSHFlexGrid1.set_TextMatrix(e, 0, "GTotal Pending Order")
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                If wbtch = 1 Then
                    tcol2 = 3
                Else
                    tcol2 = 2
                End If
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbQPTot, "########0.0#"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbQtyTot, "########0.0#"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbTotSum, "########0.0#"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbCPiSum, "########0.0#"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbBalSum, "########0.0#"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbPrAmtSum, "########0.00"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbAmtSum, "########0.00"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

                tcol2 = tcol2 + 1
                .MSHFlexGrid1.set_TextMatrix(e, tcol2, Format(dbCPiAmt, "########0.00"))
                .MSHFlexGrid1.Row = e
                .MSHFlexGrid1.col = tcol2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True
                JK_CloseProgressbar()
            End If
        End With

CancelReport:
        If cb.State = 1 Then cb.Close()
        rsbatch = Nothing
        rspvlstr = Nothing
        rsvl = Nothing
        rssalerate = Nothing
        rsprtyd = Nothing
        rspvn2st = Nothing

        GC.Collect()
    End Function
End Class
