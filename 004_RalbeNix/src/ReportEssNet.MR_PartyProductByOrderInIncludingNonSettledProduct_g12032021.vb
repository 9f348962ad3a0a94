Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Threading

Partial Public Class ReportEssNet


#Region "Party/Product Order In Report 12032021"

    ''' <summary>
    ''' Builds the order report into myform.MSHFlexGrid1. There is one block per party, or per
    ''' salesperson when S_WISE is True, and then a grand total row. Each block lists products with
    ''' opening, ordered, issued, pending and closing quantities, the order, issue and pending
    ''' amounts, current stock and an order rate. P_TPROD1 and p_tprod2 go straight into SQL IN
    ''' (...) lists for party codes and product numbers, and P_TBAT does the same for batch numbers,
    ''' so each must be a non-empty comma-separated list. p_Dt1 and p_Dt2 are placed inside Jet
    ''' #...# literals as given, so their text form must be a date Jet can read. wbtch = 1 adds a
    ''' batch column and splits every figure by batch. cbox2 = 0 shows negative pending values as
    ''' zero. RS6, RS7 and RS8 are opened only when incldnstl = 1. A non-zero letterformat fills the
    ''' grid on a hidden form. No return value is assigned.
    ''' </summary>
    Function MR_PartyProductByOrderInIncludingNonSettledProduct_g12032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal t1 As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any statement that raises an error is skipped and the next one runs. A failed query
        ' therefore leaves its recordset closed or empty, and later reads of it are skipped in
        ' turn rather than stopping the report.
        On Error Resume Next
        Dim tpndgamt_tot, gtot_rp6, gtot_rp3, gtot_rp2, gtot_rp1, grou_tot2, tparty_qty, grou_tot3, grou_tot4, tparty_ppamt, tparty_amt, grntpndgamt_tot, tparty_ppqty, opngqty_tot, gtot_rp5, gtot_rp4 As Double
        Dim k1, bb, cc, t3, t4, xx2, xx3, sql2, sql2a, sql3, sql1a
        Dim errlog As New clsPmsErrorLog

        Dim con1 As New ADODB.Connection
        con1.Open(constring)

        Dim m_dblamt, rows5, rows2, m_dblAmt2, rows4, rows3, m_dblAmt1, closqty As Double
        Dim sql1, k As String
        Dim i, lngCol, W1, lngColT, lngColamt As Integer
        Dim nrow As Long
        Dim prevprodclqty As Boolean = False
        Dim cumpprevprodclqty As Boolean = False
        Dim clqtyconsiderflg As Boolean = False
        Dim kk2, bb2, prodgrp, excpno As String
        Dim RS5 As New ADODB.Recordset
        Dim StremP4 As New ADODB.Stream
        Dim StremP5 As New ADODB.Stream
        Dim StremP6 As New ADODB.Stream
        Dim tempDat3 As New DataTable
        Dim RS6, RS8, RSS1, RS7, RS9, RSP4, rsp6 As New ADODB.Recordset
        Dim tempstk As String = ""
        Dim FromRelease As Boolean = False
        Dim tmpDate As New DataTable
        Dim rsDist As New ADODB.Recordset
        Dim RS5sel As String = ""
        Dim cnORD5 As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection
        Dim TABORD5sday As New DataTable
        Dim adpORD5sdate As System.Data.OleDb.OleDbDataAdapter
        Dim m_dsORD5 As New DataSet
        Dim MCMD As New System.Data.OleDb.OleDbCommandBuilder


        sql1 = "select * from company"
        RS5 = Nothing
        RS5 = New ADODB.Recordset
        ' Cursor type 3 is a static cursor. It is needed because RecordCount, MoveFirst, Filter
        ' and Save are all used on these recordsets, and a forward-only cursor reports RecordCount
        ' as -1.
        RS5.Open(sql1, con1, 3, -1)
        Dim firstdate2 As Date
        firstdate2 = RS5("yearfrom").Value
        If RS5.State = 1 Then RS5.Close()

        ' Jet reads #...# date literals month first, so every date spliced into SQL uses MM/dd/yy.
        ' The dd/MM/yy strings are only for display.
        Dim d1 As String = VB.Format(firstdate2, "MM/dd/yy")


        ' The opening window runs from the year start in company.yearfrom to the day before cdt1,
        ' so activity on cdt1 counts in the period and not in the opening. Example: yearfrom
        ' 01/04/20 and cdt1 10/04/20 give an opening window from 04/01/20 to 04/09/20. When the
        ' year start is on or after cdt1, the window ends on cdt1 itself.
        If firstdate2 < cdt1 Then
            kk2 = VB.Format(cdt1.AddDays(-1), "MM/dd/yy")
            bb2 = VB.Format(cdt1, "dd/MM/yy")
        Else
            kk2 = VB.Format(cdt1, "MM/dd/yy")
            bb2 = VB.Format(cdt1, "dd/MM/yy")
        End If

        Dim DRT5 As DataRow
        myform.text = " Party / Product Order In Report"
        myform.Label3.Font = New Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Order In Party / Product Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        ' Layout: column 0 is the party or product name, column 1 is the batch only when wbtch =
        ' 1, and the eleven figure columns follow. That gives 13 columns with batch and 12
        ' without.
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_Cols(13)
        Else
            myform.MSHFlexGrid1.set_Cols(12)
        End If
        ' Row 0 is the header and row 1 stays blank as a spacer. From here on the grid always
        ' holds one row past the write position i, because Rows is grown before i is moved on.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1

        ' W1 walks the columns left to right. It starts at the first figure column, just after the
        ' name and optional batch column.
        If wbtch = 1 Then
            W1 = 2
        Else
            W1 = 1
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
        If wbtch = 1 Then
            sql1 = "select batchprintname from parameter"
            RS9 = Nothing
            RS9 = New ADODB.Recordset
            RS9.Open(sql1, con1, 3, -1)
            If Not IsDBNull(RS9("batchprintname").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, RS9("batchprintname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
            End If

            If Not IsNothing(RS9) Then
                If RS9.State = 1 Then RS9.Close()
                RS9 = Nothing
            End If
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "PACK")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "OP QTY")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "ORDER QTY")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "ISSUE QTY")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "PENDING QTY")
        W1 = W1 + 1
        lngColT = W1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "CL QTY")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "ORDER AMT")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "ISSUE AMT")
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "PENDING AMT")
        W1 = W1 + 1

        myform.MSHFlexGrid1.Col = W1
        myform.MSHFlexGrid1.Row = 0
        lngColamt = W1
        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "CURRENT STOCK")
        W1 = W1 + 1

        myform.MSHFlexGrid1.Col = W1
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_ColWidth(W1, 1300)
        ' Alignment 7 is right-centre and 1 is left-centre. Figure columns are right aligned and
        ' text columns left aligned.
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, W1, "ORDER RATE")

        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)


        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_ColWidth(1, 900)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            W1 = W1 + 1
        End If

        ' W1 is reset to the PACK column so the widths below line up with the headers set above.
        If wbtch = 1 Then
            W1 = 2
        Else
            W1 = 1
        End If

        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 1)
        W1 = W1 + 1


        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1


        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1


        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1


        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1


        myform.MSHFlexGrid1.set_ColWidth(W1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1

        myform.MSHFlexGrid1.set_ColWidth(W1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1

        myform.MSHFlexGrid1.set_ColWidth(W1, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1

        myform.MSHFlexGrid1.set_ColWidth(W1, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1

        myform.MSHFlexGrid1.set_ColWidth(W1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)
        W1 = W1 + 1

        myform.MSHFlexGrid1.set_ColWidth(W1, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(W1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(W1, 7)


        ' Each later JK_ReSetProgressbar call that returns True makes the function return at once.
        ' The grid then keeps whatever rows were written, with no grand total row.
        JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")

        i = 1
        ' The first data row is row 2, leaving row 1 blank under the header.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        i = i + 1

        ' The list of parties to print, sorted by name. In salesperson mode the codes come from t1
        ' instead of P_TPROD1.
        If S_WISE = True Then
            sql1 = "SELECT party.pname,party.pcode,party.city " & _
                    "FROM party WHERE party.pcode IN (" & t1 & ")" & _
                    " ORDER BY party.pname "
        Else
            sql1 = "SELECT party.pname,party.pcode,party.city " & _
                   "FROM party WHERE party.pcode IN (" & P_TPROD1 & ")" & _
                   " ORDER BY party.pname "
        End If

        RSS1 = Nothing
        RSS1 = New ADODB.Recordset
        RSS1.Open(sql1, con1, 3, -1)

        ' Opening quantity per party or salesperson, per product and, with batches, per batch. It
        ' is the quantity ordered minus the quantity sold in the opening window, and both include
        ' free goods. Example: 50 ordered and 30 sold gives 20. The figure is negative when sales
        ' exceed orders. In salesperson mode orders and sales are tied to party through
        ' salespersonno, otherwise through pcode.
        If S_WISE = True Then
            If wbtch = 1 Then
                k1 = ""
                k1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno" & _
                        " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                        " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                        " and orderindetail.batchno in (" & P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "


                bb = ""
                bb = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                                                              " and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"


                cc = ""
                ' The UNION ALL keeps an order row and a sale row with identical columns as two
                ' rows, so both are summed. A plain UNION would drop one of them.
                cc = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k1 & " union all " & bb & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                RSP4 = Nothing
                RSP4 = New ADODB.Recordset
                RSP4.Open(cc, con1, 3, -1)
            Else
                k1 = ""
                k1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno" & _
                       " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                       " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                       " GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "


                bb = ""
                bb = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                                                              " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"


                cc = ""
                cc = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k1 & " union all " & bb & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                RSP4 = Nothing
                RSP4 = New ADODB.Recordset
                RSP4.Open(cc, con1, 3, -1)
            End If
        Else
            If wbtch = 1 Then
                k1 = ""
                k1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno" & _
                        " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                        " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                        " and orderindetail.batchno in (" & P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "

                bb = ""
                bb = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ")" & _
                                                              " and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"

                cc = ""
                cc = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k1 & " union all " & bb & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                RSP4 = Nothing
                RSP4 = New ADODB.Recordset
                RSP4.Open(cc, con1, 3, -1)
            Else
                k1 = ""
                k1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno" & _
                       " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                       " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                       " GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "


                bb = ""
                bb = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & d1 & "# and # " & kk2 & " # and product.pno1 in (" & p_tprod2 & ") " & _
                                                              " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"


                cc = ""
                cc = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k1 & " union all " & bb & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                RSP4 = Nothing
                RSP4 = New ADODB.Recordset
                RSP4.Open(cc, con1, 3, -1)
            End If
        End If

        ' Distinct party and product pairs that had an order or a sale between p_Dt1 and p_Dt2,
        ' limited to the selected parties and products. They are stored in TEMP5 as dlong1 = party
        ' and dlong2 = product for the LEFT JOIN in sql2.
        If S_WISE = True Then
            t3 = "Select pcode,pno1 from (Select  Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy" & _
                        " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                        " WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "
            t4 = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "

            sql1 = "Select DISTINCT pcode,pno1 from (" & t3 & " union all " & t4 & ")" & _
                    " where pno1 in (" & p_tprod2 & ")" & _
                    " and pcode in (" & t1 & ") "
        Else
            t3 = "Select pcode,pno1 from (Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy" & _
                        " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                        " WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "
            t4 = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "

            sql1 = "Select DISTINCT pcode,pno1 from (" & t3 & " union all " & t4 & ")" & _
                    " where pno1 in (" & p_tprod2 & ")" & _
                    " and pcode in (" & P_TPROD1 & ") "
        End If

        ' TEMP5 is emptied first so the join only sees the pairs from this run.
        con1.Execute("DELETE * FROM TEMP5")

        ' TEMP5 is written through ADO.NET with the same connection string. Filling the adapter
        ' from the now empty table gives a DataTable with the dlong1 and dlong2 columns and lets
        ' the command builder derive an INSERT.
        cnORD5 = New System.Data.OleDb.OleDbConnection
        cnORD5.ConnectionString = con1.ConnectionString
        cnORD5.Open()
        m_dsORD5 = New System.Data.DataSet
        adpORD5sdate = New System.Data.OleDb.OleDbDataAdapter
        adpORD5sdate.SelectCommand = New System.Data.OleDb.OleDbCommand("select * from temp5", cnORD5)
        MCMD = New System.Data.OleDb.OleDbCommandBuilder(adpORD5sdate)
        adpORD5sdate.Fill(m_dsORD5, "tNew")

        rsDist = Nothing
        rsDist = New ADODB.Recordset
        rsDist.Open(sql1, con1, 3, -1)

        If Not rsDist.EOF Then
            Dim nrow2 As Long = 0
            While Not rsDist.EOF
                ' Rows are added before their fields are set. They still count as Added, so Update
                ' inserts them with the values assigned afterwards.
                DRT5 = m_dsORD5.Tables(0).NewRow
                m_dsORD5.Tables(0).Rows.Add(DRT5)
                DRT5("dlong1") = rsDist("PCODE").Value
                DRT5("dlong2") = rsDist("PNO1").Value
                rsDist.MoveNext()
            End While
            ' Brackets make the generated INSERT quote column names, so names that are Jet
            ' reserved words do not break it.
            If MCMD.QuotePrefix.Length = 0 Then
                MCMD.QuotePrefix = "["
                MCMD.QuoteSuffix = "]"
            End If
            ' The INSERT command is built now, before Update needs it.
            MCMD.GetInsertCommand()
            adpORD5sdate.Update(m_dsORD5, "tNew")

        End If
        adpORD5sdate.Dispose()
        m_dsORD5.Dispose()

        If cnORD5.State = ConnectionState.Open Then
            cnORD5.Close()
        End If
        ' Two-second pause between the inserts on the OleDb connection and the ADODB queries on
        ' con1 that join TEMP5.
        Thread.Sleep(2000)

        ' One pass per party or salesperson. Per-party totals build up inside the pass and are
        ' added to the grand totals and reset at its end.
        If RSS1.RecordCount > 0 Then
            RSS1.MoveFirst()
            nrow = RSS1.RecordCount
            While Not RSS1.EOF
                k = ""
                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then
                    If con1.State = ADODB.ObjectStateEnum.adStateOpen Then con1.Close()
                    Exit Function
                End If
                k = RSS1("pcode").Value

                ' The filter compares PartyCode without quotes, so k must be a numeric code. The
                ' same k is later placed in IN (...) lists.
                RSP4.Filter = "PartyCode=" & k

                rsp6 = Nothing
                rsp6 = New ADODB.Recordset
                StremP4 = New ADODB.Stream
                ' Save writes only the rows that pass the current filter. rsp6 therefore becomes a
                ' separate copy holding this party's opening rows, and filtering it per product
                ' does not disturb RSP4.
                RSP4.Save(StremP4, ADODB.PersistFormatEnum.adPersistADTG)
                rsp6.Open(StremP4)
                StremP4.Close()

                ' Products this party or salesperson ordered in the period. Their numbers build
                ' the exclusion list below.
                If S_WISE = True Then
                    ' Quantities include free goods but amounts do not. Example: quantity 10, free
                    ' 2 and rate 5 give pp1 = 12 and pp2 = 50.
                    sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                      "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                      " and orderin.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1 " & _
                      " order by product.pname "
                Else
                    sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                     "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                     " and orderin.Pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1 " & _
                     " order by product.pname "
                End If

                prodgrp = ""
                tempDat3.Clear()
                tempDat3 = Nothing
                tempDat3 = New DataTable
                Using ad15 As New System.Data.OleDb.OleDbDataAdapter(sql1, New System.Data.OleDb.OleDbConnection(constring.ToString)) 'Connection String is passed here
                    ad15.Fill(tempDat3)
                End Using
                ' Comma-joined product numbers, for example "11,12". The expression depends on
                ' late binding of row.item.
                prodgrp = String.Join(",", tempDat3.Rows.Cast(Of Object).Select(Function(row) row.item("pno1")).ToArray())
                prodgrp = prodgrp.ToString
                tempDat3.Dispose()

                ' Products already ordered are excluded from the sales half of RS6, so a product
                ' both ordered and sold appears once, through its order row. With no orders the
                ' list is empty and every sold product is kept.
                If (prodgrp <> "") Then
                    excpno = " And product.pno1 Not In (" & prodgrp & ") "
                Else
                    excpno = ""
                End If

                ' Order and sale detail from the year start to p_Dt2. Every column carries dtype
                ' and type so the two halves can be joined with UNION ALL. Sale rows have zero
                ' release quantity and amount.
                If S_WISE = True Then
                    If wbtch = 1 Then
                        xx2 = "Select '0' AS dtype,'1' as type, Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno" & _
                    " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                    " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                    "GROUP BY Product.pno1,Product.pname,product.pack1,product.pack2,OrderIn.sno, OrderIn.Date,orderindetail.batchno,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "

                        xx3 = "select '0' AS dtype,'2' as type,product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,saledetail.batchno," & _
                                              "sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno" & _
                                              " where sale.invDate BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                                              " group by sale.invno,sale.csno,sale.invdate,saledetail.batchno," & _
                                              "product.pname,product.pack1,product.pack2,product.pno1,party.pname,party.pcode, " & _
                                              "party.city,district.districtname,sale.REMARKS"


                    Else
                        xx2 = "Select '0' AS dtype,'1' as type, Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno" & _
                        " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                        " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                        "GROUP BY Product.pno1,Product.pname,product.pack1,product.pack2,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "

                        xx3 = "select '0' AS dtype,'2' as type,product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy," & _
                                             "sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno" & _
                                             " where sale.invDate BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                                             " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,product.pack1,product.pack2,party.pcode, party.city,district.districtname,sale.REMARKS"

                    End If
                Else
                    If wbtch = 1 Then
                        xx2 = "Select '0' AS dtype,'1' as type, Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno" & _
                    " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                    " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                    "GROUP BY Product.pno1,Product.pname,product.pack1,product.pack2,OrderIn.sno, OrderIn.Date,orderindetail.batchno,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "

                        xx3 = "select '0' AS dtype,'2' as type,product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,saledetail.batchno," & _
                              "sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno" & _
                              " where sale.invDate BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                              " group by sale.invno,sale.csno,sale.invdate,saledetail.batchno," & _
                              "product.pname,product.pack1,product.pack2,product.pno1,party.pname,party.pcode, " & _
                              "party.city,district.districtname,sale.REMARKS"
                    Else
                        xx2 = "Select '0' AS dtype,'1' as type, Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno" & _
                              " FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1" & _
                              " WHERE OrderIn.Date BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                              "GROUP BY Product.pno1,Product.pname,product.pack1,product.pack2,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "

                        xx3 = "select '0' AS dtype,'2' as type,product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy," & _
                                             "sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno" & _
                                             " where sale.invDate BETWEEN # " & d1 & "# and # " & p_Dt2 & " # " & _
                                             " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pack1,product.pack2,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"


                    End If
                End If

                If wbtch = 1 Then
                    ' The LEFT JOIN to TEMP5 marks each detail row with its party and product pair
                    ' when that pair was active in the period. Otherwise dlong11 and dlong22 come
                    ' out as 0 through the iif.
                    sql2 = "Select dtype,type,pno1,pname,pack1,pack2,invno,invdate,batchno,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty3,sum(relqty) as relqty3,sum(amt) as amt3,sum(relamt) as relamt3,iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 " & _
                            "from (" & xx2 & " union all " & xx3 & ") AS MRV " & _
                            "LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) " & _
                            "group by type,dtype,pno1,pname,pack1,pack2,invno,invdate,narration," & _
                            "pcode,partyy, city,districtname ,csno,temp5.dlong1,temp5.dlong2 order by partyy,dtype," & _
                            "pname,invdate,type,csno"


                    ' Rows matching a TEMP5 pair fail all three tests, so sql2a keeps only
                    ' products whose activity falls outside the period pairs. It is not filtered
                    ' by the current party.
                    sql2a = "Select distinct pno1,batchno,pname,pack1,pack2 from (" & sql2 & ")" & _
                             " where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "

                    sql3 = "select pname,pack1,pack2,batchno, 0 as pp1,0 as pp2,product.pno1 from (" & sql2a & ")"


                Else
                    sql2 = "Select dtype,type,pno1,pname,pack1,pack2,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty3,sum(relqty) as relqty3,sum(amt) as amt3,sum(relamt) as relamt3,iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 " & _
                            "from (" & xx2 & " union all " & xx3 & ") AS MRV " & _
                            "LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) " & _
                           "group by type,dtype,pno1,pname,pack1,pack2,invno,invdate,narration," & _
                           "pcode,partyy, city,districtname ,csno,temp5.dlong1,temp5.dlong2 order by partyy,dtype," & _
                           "pname,invdate,type,csno"


                    sql2a = "Select distinct pno1,pname,pack1,pack2 from (" & sql2 & ")" & _
                             " where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "
                    ' Those products are turned into rows with zero quantity and zero amount, in
                    ' the same column order as the RS6 queries.
                    sql3 = "select pname,pack1,pack2, 0 as pp1,0 as pp2,pno1 from (" & sql2a & ")"
                End If

                ' RS6 is the product list to print, with ordered quantity pp1 and order value pp2.
                ' Products only sold carry zeros. RS7 holds last(rate) per product, and RS8 holds
                ' the quantity and value sold, both in the period.
                If S_WISE = True Then
                    If wbtch = 1 Then
                        If incldnstl = 1 Then
                            'batch wise filteration added
                            sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                                  "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                                  "and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                  " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                                  "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                                  excpno & " and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"

                            RS6 = Nothing
                            RS6 = New ADODB.Recordset
                            RS6.Open(sql1, con1, 3, -1)
                            sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee   " & _
                                 "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & k & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                            RS8 = Nothing
                            RS8 = New ADODB.Recordset
                            RS8.Open(sql1, con1, 3, -1)
                        End If
                    Else
                        If incldnstl = 1 Then
                            sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                                        "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                        " and orderin.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                        " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                                        "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                                        excpno & " and sale.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                            RS6 = Nothing
                            RS6 = New ADODB.Recordset
                            RS6.Open(sql1, con1, 3, -1)
                            sql1 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee   " & _
                                "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & k & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & k & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                            RS8 = Nothing
                            RS8 = New ADODB.Recordset
                            RS8.Open(sql1, con1, 3, -1)
                        End If
                    End If

                Else
                    If wbtch = 1 Then
                        If incldnstl = 1 Then
                            sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                                 "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                 " and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                                 " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                                 "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                                 excpno & " and Saledetail.batchno in (" & P_TBAT & ") and sale.Pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"


                            RS6 = Nothing
                            RS6 = New ADODB.Recordset
                            RS6.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                            RS8 = Nothing
                            RS8 = New ADODB.Recordset
                            RS8.Open(sql1, con1, 3, -1)
                        End If

                    Else
                        If incldnstl = 1 Then
                            ' DSR Challan Report
                            sql1a = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                                            "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                            " and orderin.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                            " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                                            "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & _
                                            excpno & " and sale.Pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1 "
                            ' UNION, not UNION ALL, so a zero row from sql3 that equals an
                            ' existing row is dropped.
                            sql1 = sql1a & vbCr & " UNION " & vbCr & sql3
                            RS6 = Nothing
                            RS6 = New ADODB.Recordset
                            RS6.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                            RS7 = Nothing
                            RS7 = New ADODB.Recordset
                            RS7.Open(sql1, con1, 3, -1)

                            sql1 = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & k & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                            RS8 = Nothing
                            RS8 = New ADODB.Recordset
                            RS8.Open(sql1, con1, 3, -1)


                        End If

                    End If
                End If
                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function

                ' The static cursors make these counts reliable. rows5 and rows2 are counted again
                ' below once the per-product filters are applied.
                rows2 = rsp6.RecordCount
                rows4 = RS6.RecordCount
                rows5 = RS8.RecordCount
                rows3 = RS7.RecordCount
                ' A party heading is written only when it has at least one product row. Parties
                ' without one take no grid rows.
                If rows4 > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 0, RSS1("pname").Value & "," & RSS1("CITY").Value)
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                    RS6.MoveFirst()
                    If rows5 > 0 Then
                        RS8.MoveFirst()
                    End If
                    If rows2 > 0 Then
                        rsp6.MoveFirst()
                    End If
                    While Not RS6.EOF
                        ' m_dblamt holds the issued quantity for this product and m_dblAmt2 the
                        ' issued value. Both start at zero so a product with no sales shows zeros.
                        m_dblamt = 0
                        m_dblAmt2 = 0
                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function
                        '********* OPNG QTY ***************
                        If wbtch = 1 Then
                            ' Opening rows are matched by product name and, with batches, by
                            ' batch, not by product number. Apostrophes are doubled for the filter
                            ' literal, so O'Neil becomes 'O''Neil'.
                            rsp6.Filter = "Product=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "' and batchno=" & "'" & VB.Replace(RS6("batchno").Value & "", "'", "''") & "'"
                            rows2 = rsp6.RecordCount
                        Else
                            rsp6.Filter = "Product=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "'"
                            rows2 = rsp6.RecordCount
                        End If
                        '*********************************

                        RS8.Filter = ADODB.FilterGroupEnum.adFilterNone
                        If S_WISE = True Then
                            If wbtch = 1 Then
                                RS8.Filter = "pname=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "' and batchno=" & "'" & VB.Replace(RS6("batchno").Value & "", "'", "''") & "'"
                                rows5 = RS8.RecordCount
                            Else
                                RS8.Filter = "pname=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "'"
                                rows5 = RS8.RecordCount
                            End If

                        Else
                            If wbtch = 1 Then
                                RS8.Filter = "pname=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "' and batchno=" & "'" & VB.Replace(RS6("batchno").Value & "", "'", "''") & "'"
                                rows5 = RS8.RecordCount
                            Else
                                RS8.Filter = "pname=" & "'" & VB.Replace(RS6("pname").Value & "", "'", "''") & "'"
                                rows5 = RS8.RecordCount
                            End If
                        End If
                        If rows5 > 0 Then
                            If Not IsDBNull(RS8("pp1").Value) Then
                                m_dblamt = RS8("pp1").Value
                            Else
                                m_dblamt = 0
                            End If

                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(i, 0, RS6("pname").Value)

                        If wbtch = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, 1, RS6("batchno").Value)
                        End If
                        If wbtch = 1 Then
                            W1 = 2
                        Else
                            W1 = 1
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, RS6("pack1").Value & " X " & RS6("pack2").Value)
                        W1 = W1 + 1
                        m_dblAmt1 = 0
                        closqty = 0

                        ' With no opening row for the product, the opening quantity stays 0.
                        If Not rsp6.EOF Then

                            If rsp6.RecordCount > 0 Then
                                m_dblAmt1 = Val(rsp6("opngqty").Value.ToString())
                                ' Closing quantity = opening + ordered - issued. Example: opening
                                ' 20, ordered 100 and issued 70 give 50. opngqty_tot builds the
                                ' same figure per party for the CL QTY subtotal.
                                closqty = closqty + m_dblAmt1
                                tparty_ppqty = tparty_ppqty + m_dblAmt1
                                gtot_rp5 = gtot_rp5 + m_dblAmt1
                                opngqty_tot = opngqty_tot + m_dblAmt1
                            End If
                        End If


                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(m_dblAmt1, "########0.0#"))

                        ' The three flags record an opening, ordered and issued quantity of zero.
                        ' When all three are set, i is not advanced and the next product reuses
                        ' this grid row.
                        If m_dblAmt1 = 0 Then
                            prevprodclqty = True
                        Else
                            prevprodclqty = False
                        End If
                        W1 = W1 + 1

                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(RS6("pp1").Value, "########0.0#"))

                        tparty_qty = tparty_qty + RS6("pp1").Value
                        closqty = closqty + Val(RS6("pp1").Value)
                        opngqty_tot = opngqty_tot + Val(RS6("pp1").Value)
                        W1 = W1 + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(m_dblamt, "########0.0#"))
                        grou_tot3 = grou_tot3 + m_dblamt
                        closqty = closqty - m_dblamt
                        opngqty_tot = opngqty_tot - m_dblamt


                        W1 = W1 + 1


                        If Val(RS6("pp1").Value.ToString()) = 0 Then
                            cumpprevprodclqty = True
                        Else
                            cumpprevprodclqty = False
                        End If


                        If m_dblamt = 0 Then
                            clqtyconsiderflg = True
                        Else
                            clqtyconsiderflg = False
                        End If

                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function

                        ' Pending quantity = ordered - issued. With cbox2 = 0 a negative value
                        ' shows as 0 and is left out of the subtotal. Example: ordered 10 and
                        ' issued 12 give -2, which shows as 0 and adds nothing. Otherwise -2 is
                        ' shown and added.
                        If cbox2 = 0 Then
                            tempstk = ""
                            ' The difference passes through a string and is formatted only when it
                            ' has a decimal part. Val reads it back as a number.
                            tempstk = (RS6("pp1").Value - m_dblamt)
                            If tempstk.ToString.Contains(".") Then
                                tempstk = VB.Format(Val(tempstk), "########0.0#")
                            End If
                            If Val(tempstk) > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(Val(tempstk), "########0.0#"))
                                grou_tot4 = grou_tot4 + Val(tempstk)
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, 0)
                            End If
                        Else
                            tempstk = ""
                            tempstk = (RS6("pp1").Value - m_dblamt)
                            If tempstk.ToString.Contains(".") Then
                                tempstk = VB.Format(Val(tempstk), "########0.0#")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(Val(tempstk), "########0.0#"))
                            grou_tot4 = grou_tot4 + Val(tempstk)
                        End If
                        W1 = W1 + 1


                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(closqty, "########0.0#"))

                        If rows5 > 0 Then
                            If Not IsDBNull(RS8("pp2").Value) Then
                                m_dblAmt2 = RS8("pp2").Value
                            Else
                                m_dblAmt2 = 0
                            End If

                        End If

                        W1 = W1 + 1
                        ' The order amount comes from RS6. The issue amount is the sales value
                        ' from RS8, and pending amount = order amount - issue amount.
                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(RS6("pp2").Value, "########0.00"))

                        tparty_ppamt = tparty_ppamt + RS6("pp2").Value

                        W1 = W1 + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(m_dblAmt2, "########0.00"))

                        W1 = W1 + 1
                        tparty_amt = tparty_amt + m_dblAmt2

                        If cbox2 = 0 Then
                            If (RS6("pp2").Value - m_dblAmt2) > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(RS6("pp2").Value - m_dblAmt2, "########0.00"))
                                ' Each row's pending amount is rounded to two decimals before it
                                ' is added, so the subtotal matches the printed cells.
                                grou_tot2 = grou_tot2 + VB.Format(RS6("pp2").Value - m_dblAmt2, "########0.00")
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, "0.00")
                            End If
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(RS6("pp2").Value - m_dblAmt2, "########0.00"))
                            grou_tot2 = grou_tot2 + VB.Format(RS6("pp2").Value - m_dblAmt2, "########0.00")
                        End If
                        W1 = W1 + 1


                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function

                        ' Current stock is the sum of stock.quantity for the product, and for its
                        ' batch with batches, whatever the report dates. A NULL sum shows as 0.
                        If wbtch = 1 Then
                            sql1 = "select sum(quantity) as qty from stock where batchno='" & VB.Replace(RS6("batchno").Value & "", "'", "''") & "'" & " and  pno1=" & RS6("pno1").Value
                            RS9 = Nothing
                            RS9 = New ADODB.Recordset
                            RS9.Open(sql1, con1, 3, -1)
                        Else
                            sql1 = "select sum(quantity) as qty from stock where pno1=" & RS6("pno1").Value
                            RS9 = Nothing
                            RS9 = New ADODB.Recordset
                            RS9.Open(sql1, con1, 3, -1)
                        End If
                        If RS9.State = ADODB.ObjectStateEnum.adStateOpen Then
                            If Not IsDBNull(RS9("qty").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(Val(RS9("qty").Value.ToString), "########0.0#"))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, 0)
                            End If
                            RS9.Close()
                        End If
                        W1 = W1 + 1

                        ' RS7 is filtered to the current product, and to its batch with batches,
                        ' so the rate shown is that product's own order rate.
                        If wbtch = 1 Then
                            RS7.Filter = "pno1=" & RS6("pno1").Value & " and batchno='" & VB.Replace(RS6("batchno").Value & "", "'", "''") & "'"
                        Else
                            RS7.Filter = "pno1=" & RS6("pno1").Value
                        End If
                        If Not RS7.EOF Then
                            If Not IsDBNull(RS7("ratee").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, Val(RS7("ratee").Value))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(i, W1, 0)
                            End If
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(i, W1, 0)
                        End If

                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function
                        If prevprodclqty = True And cumpprevprodclqty = True And clqtyconsiderflg = True Then
                            For lngCol = 0 To W1
                                myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, "")
                            Next
                        Else
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            i = i + 1
                        End If
                        RS6.MoveNext()
                        If Not RS7.EOF Then
                            If rows3 > 0 Then
                                RS7.MoveNext()
                            End If

                        End If
                        ' RSP4 is cleared here and again before the next party's filter is
                        ' applied.
                        RSP4.Filter = ADODB.FilterGroupEnum.adFilterNone

                    End While
                    If Not IsNothing(RS6) Then
                        If RS6.State = ADODB.ObjectStateEnum.adStateOpen Then RS6.Close()
                        RS6 = Nothing
                    End If
                    If Not IsNothing(RS8) Then
                        If RS8.State = ADODB.ObjectStateEnum.adStateOpen Then RS8.Close()
                        RS8 = Nothing
                    End If
                End If

                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function
                RSP4.Filter = ADODB.FilterGroupEnum.adFilterNone

                RSS1.MoveNext()
                ' A subtotal row is written only when the party has more than one product row. Its
                ' totals still go into the grand totals below.
                If rows4 > 1 Then
                    lngCol = 0
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 0, "Total Pending Order")
                    ' Subtotals start at the OP QTY column, which is 3 with a batch column and 2
                    ' without. They run in header order: opening, ordered, issued, pending and
                    ' closing quantity, then order, issue and pending amount.
                    If wbtch = 1 Then
                        lngCol = 3
                    Else
                        lngCol = 2
                    End If
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(tparty_ppqty, "########0.0#"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(tparty_qty, "########0.0#"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(grou_tot3, "########0.0#"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If cbox2 = 0 Then
                        If grou_tot4 > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(grou_tot4, "########0.0#"))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, 0)
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(grou_tot4, "########0.0#"))
                    End If
                    lngCol = lngCol + 1

                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(opngqty_tot, "########0.0#"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(tparty_ppamt, "########0.00"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(tparty_amt, "########0.00"))
                    lngCol = lngCol + 1
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.Col = lngCol
                    myform.MSHFlexGrid1.Cellfontbold = True
                    ' With cbox2 = 0, a pending amount subtotal of zero or less leaves the cell
                    ' blank rather than showing 0.00.
                    If cbox2 = 0 Then
                        If grou_tot2 > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(grou_tot2, "########0.00"))
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, lngCol, VB.Format(grou_tot2, "########0.00"))
                    End If

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                End If
                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function
                gtot_rp1 = gtot_rp1 + tparty_qty
                gtot_rp2 = gtot_rp2 + grou_tot3
                ' With cbox2 = 0, the party's pending quantity and pending amount go into the
                ' grand totals only when its pending quantity subtotal is positive. The amount
                ' follows the quantity test even when the amount itself is positive.
                If cbox2 = 0 Then
                    If grou_tot4 > 0 Then
                        gtot_rp3 = gtot_rp3 + grou_tot4
                        grntpndgamt_tot = grntpndgamt_tot + grou_tot2
                    End If
                Else
                    gtot_rp3 = gtot_rp3 + grou_tot4
                    grntpndgamt_tot = grntpndgamt_tot + grou_tot2
                End If
                gtot_rp6 = gtot_rp6 + tparty_ppamt
                gtot_rp4 = gtot_rp4 + opngqty_tot
                tpndgamt_tot = tpndgamt_tot + tparty_amt
                ' Per-party totals are reset so the next party starts from zero. The grand opening
                ' total gtot_rp5 is added row by row and is not touched here.
                grou_tot2 = 0
                tparty_qty = 0
                grou_tot3 = 0
                grou_tot4 = 0
                tparty_ppamt = 0
                tparty_amt = 0
                tparty_ppqty = 0
                opngqty_tot = 0
            End While
            If Not IsNothing(RSS1) Then
                If RSS1.State = ADODB.ObjectStateEnum.adStateOpen Then RSS1.Close()
                RSS1 = Nothing
            End If
        End If

        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "") = True Then con1.Close() : Exit Function
        ' One blank row separates the last party from the grand total row.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        i = i + 1
        W1 = 0
        myform.MSHFlexGrid1.set_TextMatrix(i, 0, "GTotal Pending Order")
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        If wbtch = 1 Then
            ' The grand totals use the same column order as the party subtotals, starting at OP
            ' QTY.
            W1 = 3
        Else
            W1 = 2
        End If

        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp5, "########0.0#"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp1, "########0.0#"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp2, "########0.0#"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp3, "########0.0#"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp4, "########0.0#"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(gtot_rp6, "########0.00"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(tpndgamt_tot, "########0.00"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        W1 = W1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(i, W1, VB.Format(grntpndgamt_tot, "########0.00"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = W1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        JK_CloseProgressbar()

        ' Only the local reference is cleared, because myform is passed ByVal. The form and its
        ' grid stay as the caller holds them.
        myform = Nothing
        If con1.State = ADODB.ObjectStateEnum.adStateOpen Then con1.Close()
        RS6 = Nothing
        RS8 = Nothing
        RSS1 = Nothing
        RS7 = Nothing
        RS9 = Nothing
        RSP4 = Nothing

        ' Forces a collection so the ADODB objects whose references were dropped above are
        ' released now rather than at some later collection.
        System.GC.Collect()

    End Function

#End Region
End Class
