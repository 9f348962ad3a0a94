Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.IO
Imports System.Threading
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class ReportEssNet

    ''' <summary>
    ''' p_Dt1 and p_Dt2 are pasted as date text into the range queries, while cdt1 sets the opening
    ''' cut-off and both dates set the title. With S_WISE True the codes in pcode select salesmen,
    ''' otherwise the codes in P_TPROD1 select parties. p_tprod2 lists product numbers and P_TBAT
    ''' batch values, each pasted inside IN(...). No Return is reached, so the caller gets Nothing.
    ''' </summary>
    Public Function MR_PartyProductByOrderInIncludingNonSettledProduct_g17032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal pcode As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Failing statements are skipped and execution goes on, so Err is tested only after the
        ' opening-quantity queries and after each code's main queries; elsewhere a failed
        ' assignment leaves the cell or variable as it was.
        On Error Resume Next
        ' Per-code accumulators, zeroed after each code: oldmrv order quantity, oldmrv1 issued
        ' quantity, oldmrv2 order amount, finpendingqty pending quantity, crdr2 pending amount and
        ' pk8 issued amount.
        Dim oldmrv, oldmrv1, oldmrv2, finpendingqty, crdr2, pk8 As Double
        ' oppostk6 sums a code's opening quantity and oppostk5 its closing quantity, both reset
        ' per code, while oppostk7 keeps the opening quantity of all codes for the grand total.
        Dim oppostk5, oppostk6, oppostk7 As Double
        ' Grand totals built from each code's figures: grpcrdr112 order quantity, grpnewdtt4
        ' issued quantity, finpendingqty2 pending quantity, grpclqty closing quantity, grpmrv
        ' order amount, grpmrv1 issued amount and grpcrdr1 pending amount.
        Dim grpcrdr112, grpnewdtt4, finpendingqty2, grpclqty, grpmrv, grpmrv1, grpcrdr1 As Double
        Dim S1, S5, S2, S3, S4, S6, S7 As Object
        Dim filta, filtb, filtc, mrv2, lr, CondB As Object
        Dim pmsErrLog As New clsPmsErrorLog
        Dim adoConnection As New ADODB.Connection
        adoConnection.Open(constring)
        ' A failed open shows the error and ends before the form is touched.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' pk5 and pk6 hold the current product's issued quantity and amount; abc, abc1, abc2 and
        ' abc3 hold record counts of the rate, opening, sale and order recordsets; oppostk is a
        ' product's opening quantity and oppostk2 its closing quantity.
        Dim pk5, abc2, abc1, pk6, abc3, abc, oppostk, oppostk2 As Double
        Dim sqlstr, recpay As String
        ' i is the grid row being written, and j or k is the column; both are recomputed from
        ' wbtch because the batch column shifts every later column by one.
        Dim i, k, j, leftc, ocp As Integer
        Dim lr2 As Long
        Dim bcond1 As Boolean = False
        Dim bcond3 As Boolean = False
        Dim bcond2 As Boolean = False
        Dim cmpyfdt1 As Date
        Dim cmpyfdt, cmpfrdt, olddtt, frd1Rs, frd2 As String
        Dim Mdbrs4 As New ADODB.Recordset
        ' ms41 carries a filtered copy of the opening-quantity recordset into mdbrs266 for each
        ' code.
        Dim ms41 As New ADODB.Stream
        Dim ms42 As New ADODB.Stream
        Dim ms43 As New ADODB.Stream
        Dim DtTempA As New DataTable
        Dim Mdbrs11 As New ADODB.Recordset
        Dim Mdbrs21 As New ADODB.Recordset
        Dim dbRsTempB As New ADODB.Recordset
        Dim Mdbrs12 As New ADODB.Recordset
        Dim Mdbrs22 As New ADODB.Recordset
        Dim dbRsTempA As New ADODB.Recordset
        Dim mdbrs266 As New ADODB.Recordset
        Dim tmpstk As String = ""
        Dim cntN As Boolean = False
        Dim DtTempB As New DataTable
        Dim dbRsTempC As New ADODB.Recordset
        Dim CodesB As String = ""
        ' These OleDb objects write the active code-product pairs into TEMP5 through a DataSet,
        ' beside the ADODB connection that does the reading.
        Dim adoConnection3 As New OleDb.OleDbConnection
        Dim mydatatableTT As New DataTable
        Dim adoDataAdapterTT As OleDb.OleDbDataAdapter
        Dim mydatasetTT As New DataSet
        Dim mycmdbuilder1 As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder

        sqlstr = "select * from company"

        Mdbrs4 = Nothing
        Mdbrs4 = New ADODB.Recordset
        Mdbrs4.Open(sqlstr, adoConnection, 3, -1)
        ' Only the first company row's yearfrom is read; it marks where the opening quantities
        ' start counting.
        cmpyfdt1 = CDate(Mdbrs4.Fields("yearfrom").Value)
        If Mdbrs4.State = 1 Then Mdbrs4.Close()
        ' The escaped slashes keep / as the separator whatever the locale's date separator is,
        ' giving the month-first text that the # date literals take.
        cmpyfdt = VB.Format(cmpyfdt1, "MM\/dd\/yy")
        ' cmpfrdt is the day before the report start, so opening figures cover yearfrom through
        ' the day before cdt1 and do not overlap the report range.
        cmpfrdt = VB.Format(CDate(cdt1).AddDays(-1), "MM\/dd\/yy")
        olddtt = VB.Format(CDate(cdt1), "dd/MM/yy")

        Dim rdr1 As DataRow
        With myform
            .text = " Party / Product Order In Report"
            ' The label font is rebuilt from its own name and size so that only the style becomes
            ' bold.
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
            .Label3.text = " Order In Party / Product Report From : " & VB.Format(CDate(cdt1), "dd/MM/yy") & " To " & VB.Format(CDate(cdt2), "dd/MM/yy")
            ' letterformat 0 shows the form while it fills; any other value keeps it hidden.
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            ' Twelve columns without batches (indices 0 to 11), or thirteen when a batch column
            ' follows the name; the header labels below fill exactly that many.
            If wbtch = 1 Then .MSHFlexGrid1.set_Cols(13) Else .MSHFlexGrid1.set_Cols(12)
            ' Row 0 is the fixed header; with the extra row added before the loop, the first code
            ' is written on row 2, leaving row 1 blank.
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Fixedrows = 1
            ' j is the first column after the name and the optional batch, and each label below
            ' moves it one column right.
            If wbtch = 1 Then
                j = 2
            Else
                j = 1
            End If

            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            If wbtch = 1 Then
                sqlstr = "select batchprintname from parameter"
                Mdbrs22 = Nothing
                Mdbrs22 = New ADODB.Recordset
                Mdbrs22.Open(sqlstr, adoConnection, 3, -1)
                ' The batch header uses the parameter table's batchprintname when it holds a value
                ' and falls back to Batch.
                If Not IsDBNull(Mdbrs22.Fields("batchprintname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, Mdbrs22.Fields("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(Mdbrs22) Then
                    If Mdbrs22.State = 1 Then Mdbrs22.Close()
                    Mdbrs22 = Nothing
                End If
            End If
            .MSHFlexGrid1.set_TextMatrix(0, j, "PACK")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "OP QTY")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "ORDER QTY")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "ISSUE QTY")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "PENDING QTY")
            j = j + 1
            leftc = j
            .MSHFlexGrid1.set_TextMatrix(0, j, "CL QTY")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "ORDER AMT")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "ISSUE AMT")
            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(0, j, "PENDING AMT")
            j = j + 1
            .MSHFlexGrid1.Col = j
            .MSHFlexGrid1.Row = 0
            ocp = j
            .MSHFlexGrid1.set_TextMatrix(0, j, "CURRENT STOCK")
            j = j + 1
            .MSHFlexGrid1.Col = j
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_ColWidth(j, 1300)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            ' ORDER RATE is the last column: 11 without batches or 12 with them.
            .MSHFlexGrid1.set_TextMatrix(0, j, "ORDER RATE")

            ' Column 0 holds code, product and total labels, so it is the widest and left-aligned.
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                j = j + 1
            End If
            ' j restarts at the PACK column to set widths from left to right; PACK is
            ' left-aligned, every later column is right-aligned (7), and the 1700 width set last
            ' replaces the earlier 1300 for ORDER RATE.
            If wbtch = 1 Then j = 2 Else j = 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1200)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1500)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1300)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1300)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1500)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
            j = j + 1
            .MSHFlexGrid1.set_ColWidth(j, 1700)
            .MSHFlexGrid1.set_ColAlignment(j, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(j, 7)

            ' Opens the progress bar that JK_ReSetProgressbar polls throughout; a true result from
            ' any poll jumps to CancelReport.
            JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")
            ' i ends at 2, matching the extra row added here.
            i = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            i = i + 1

            ' Both lists read names and cities from the party table, so in salesman mode the
            ' salesmen are party rows looked up by pcode; the name order set here is the report
            ' order.
            If S_WISE = True Then
                sqlstr = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & pcode & ") ORDER BY party.pname "
            Else
                sqlstr = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If

            ' Err is cleared so that the check after the opening queries reports only failures
            ' from these opens.
            Err.Clear()
            dbRsTempB = Nothing
            dbRsTempB = New ADODB.Recordset
            ' Cursor type 3 is static and lock type -1 unspecified; the static cursor gives the
            ' RecordCount the code loop relies on.
            dbRsTempB.Open(sqlstr, adoConnection, 3, -1)

            If S_WISE = True Then
                If wbtch = 1 Then
                    S1 = ""
                    ' Order lines from yearfrom to the day before cdt1, keyed on
                    ' OrderIn.salespersonno, with ordered plus free quantity in qty5 and 0 in qty6
                    ' so they can be stacked with sales.
                    S1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                        ",party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5" & _
                        ",0 as qty6, party.city,district.districtname" & _
                        ",OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                        "LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict" & _
                        " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                        cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                        P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname" & _
                        ",orderindetail.batchno, party.city,district.districtname "

                    S5 = ""
                    ' Sale lines over the same earlier period, with 0 in qty5 and sold plus free
                    ' quantity in qty6, in the same column order as S1 for the union.
                    S5 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate" & _
                    ",party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6" & _
                    ", party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                    " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join" & _
                    " district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & _
                    cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ")" & _
                    " and Saledetail.batchno in (" & _
                    P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno" & _
                    ",party.pcode, party.city,district.districtname"

                    S2 = ""
                    ' The union is regrouped per code, product and batch, so opngqty is ordered
                    ' minus sold before the range: 50 ordered and 30 sold earlier give an opening
                    ' of 20, and a code with only sales gets a negative opening.
                    S2 = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from" & _
                        "(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & _
                        S1 & " union all " & S5 & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"

                    dbRsTempA = Nothing
                    dbRsTempA = New ADODB.Recordset
                    dbRsTempA.Open(S2, adoConnection, 3, -1)

                Else

                    S1 = ""
                    ' The batchless salesman version drops the batch columns and batch filter and
                    ' groups per code and product only.
                    S1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                        ",party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5" & _
                        ",0 as qty6, party.city,district.districtname" & _
                        ",OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                        "LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict" & _
                        " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                        cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ") " & _
                        " " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname" & _
                        ", party.city,district.districtname "

                    S5 = ""
                    S5 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate" & _
                    ",party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6" & _
                        ", party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                        " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join" & _
                        " district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & _
                        cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ")" & _
                        " " & _
                        " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname" & _
                        ",party.pcode, party.city,district.districtname"

                    S2 = ""
                    ' Without batches the opening key is code and product, which is how mdbrs266
                    ' is later filtered for each product row.
                    S2 = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from" & _
                        "(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & _
                        S1 & " union all " & S5 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

                    dbRsTempA = Nothing
                    dbRsTempA = New ADODB.Recordset
                    dbRsTempA.Open(S2, adoConnection, 3, -1)

                End If
            Else
                If wbtch = 1 Then
                    S1 = ""
                    ' The party versions join on OrderIn.pcode and sale.pcode instead of
                    ' salespersonno and otherwise follow the salesman queries.
                    S1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                        ",party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5" & _
                        ",0 as qty6, party.city,district.districtname" & _
                        ",OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                        "LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict" & _
                        " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                        cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                        P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname" & _
                        ",orderindetail.batchno, party.city,district.districtname "

                    S5 = ""
                    S5 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate" & _
                    ",party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6" & _
                    ", party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                    " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join" & _
                    " district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & _
                    cmpyfdt & "# and # " & cmpfrdt & " # and product.pno1 in (" & p_tprod2 & ")" & _
                    " and Saledetail.batchno in (" & _
                    P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname" & _
                    ",saledetail.batchno,party.pcode, party.city,district.districtname"

                    S2 = ""
                    S2 = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from" & _
                        "(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & _
                        S1 & " union all " & S5 & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"

                    dbRsTempA = Nothing
                    dbRsTempA = New ADODB.Recordset
                    dbRsTempA.Open(S2, adoConnection, 3, -1)

                Else
                    S1 = ""
                    S1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                        ",party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5" & _
                        ",0 as qty6, party.city,district.districtname" & _
                        ",OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
                        "LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict" & _
                        " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                        cmpyfdt & "# and # " & cmpfrdt & " #   " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname" & _
                        ", party.city,district.districtname "

                    S5 = ""
                    S5 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate" & _
                    ",party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6" & _
                    ", party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                    " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join" & _
                    " district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & _
                    cmpyfdt & "# and # " & cmpfrdt & " #  " & _
                    " group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname" & _
                    ",party.pcode, party.city,district.districtname"

                    S2 = ""
                    S2 = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from" & _
                        "(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & _
                        S1 & " union all " & S5 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

                    dbRsTempA = Nothing
                    dbRsTempA = New ADODB.Recordset
                    dbRsTempA.Open(S2, adoConnection, 3, -1)

                End If

            End If
            ' One check covers the code list and opening queries; on failure the progress bar is
            ' closed and the connection and both recordsets go to CloseRecordsetsAndConnection
            ' before leaving.
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                CloseRecordsetsAndConnection(adoConnection, dbRsTempB, dbRsTempA)
                Exit Function
            End If

            If S_WISE = True Then
                ' S3 and S4 list the code-product pairs of orders and sales inside the report
                ' range, keyed on salespersonno in salesman mode.
                S3 = "Select pcode,pno1 from (Select  Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                ",orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict" & _
                " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "

                S4 = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as" & _
    " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join" & _
    " product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join " & _
    "district on party.partydistrict=district.districtno " & _
    "where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "

                ' DISTINCT leaves each active pair once, even when it occurs on several documents
                ' or in both orders and sales, limited to the chosen products and codes.
                sqlstr = "Select DISTINCT pcode,pno1 from (" & S3 & " union all " & S4 & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & pcode & ") "

            Else
                ' Party mode builds the same pair lists keyed on OrderIn.pcode and sale.pcode.
                S3 = "Select pcode,pno1 from (Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate," & _
                "orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) " & _
              "LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict" & _
              " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "

                S4 = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as" & _
    " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join" & _
    " product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join " & _
    "district on party.partydistrict=district.districtno " & _
    "where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "

                sqlstr = "Select DISTINCT pcode,pno1 from (" & S3 & " union all " & S4 & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & P_TPROD1 & ") "

            End If

            ' TEMP5 is emptied first, so it holds only this run's pairs when the later queries
            ' left-join it.
            adoConnection.Execute("DELETE * FROM TEMP5")

            ' A separate OleDb connection, opened with the same connection string, writes TEMP5,
            ' because the rows are added through a DataSet and an OleDbDataAdapter.
            adoConnection3 = New OleDb.OleDbConnection
            adoConnection3.ConnectionString = adoConnection.ConnectionString
            adoConnection3.Open()

            mydatasetTT = New DataSet

            adoDataAdapterTT = New OleDb.OleDbDataAdapter
            ' Filling from the just-emptied TEMP5 loads no rows but gives tNew its columns, so
            ' NewRow has dlong1 and dlong2 to set.
            adoDataAdapterTT.SelectCommand = New OleDb.OleDbCommand("select * from temp5", adoConnection3)
            mycmdbuilder1 = New OleDb.OleDbCommandBuilder(adoDataAdapterTT)
            adoDataAdapterTT.Fill(mydatasetTT, "tNew")

            dbRsTempC = Nothing
            dbRsTempC = New ADODB.Recordset
            dbRsTempC.Open(sqlstr, adoConnection, 3, -1)
            ' With no active pairs nothing is written, TEMP5 stays empty, and every later join to
            ' it yields zeros.
            If Not dbRsTempC.EOF Then
                Dim PK1 As Long = 0

                While Not dbRsTempC.EOF

                    ' The row is added before its values are set; it stays in the Added state, so
                    ' Update still inserts it with the values assigned afterwards.
                    rdr1 = mydatasetTT.Tables(0).NewRow
                    mydatasetTT.Tables(0).Rows.Add(rdr1)
                    ' dlong1 takes the code and dlong2 the product number, the pair that the later
                    ' join tests.
                    rdr1("dlong1") = dbRsTempC.Fields("PCODE").Value
                    rdr1("dlong2") = dbRsTempC.Fields("PNO1").Value
                    dbRsTempC.MoveNext()

                End While

                ' Bracket quoting is set only when the builder has no prefix yet, so the generated
                ' INSERT quotes table and column names.
                If mycmdbuilder1.QuotePrefix.Length = 0 Then
                    mycmdbuilder1.QuotePrefix = "["
                    mycmdbuilder1.QuoteSuffix = "]"
                End If
                ' Asking for the insert command now makes the builder generate it with the bracket
                ' quoting just set.
                mycmdbuilder1.GetInsertCommand()
                ' Update sends one INSERT into TEMP5 for each added row.
                adoDataAdapterTT.Update(mydatasetTT, "tNew")

            End If

            ' The adapter, dataset and OleDb connection are released before the ADODB queries read
            ' TEMP5, and the thread then blocks for two seconds.
            adoDataAdapterTT.Dispose()
            mydatasetTT.Dispose()
            If adoConnection3.State = ConnectionState.Open Then adoConnection3.Close()
            System.Threading.Thread.Sleep(2000)

            ' With no codes the loop is skipped, and only a grand total row of zeros is written.
            If dbRsTempB.RecordCount > 0 Then

                dbRsTempB.MoveFirst()
                lr2 = dbRsTempB.RecordCount
                While Not dbRsTempB.EOF

                    recpay = ""
                    ' The progress bar is polled at the start of each code; a true result jumps to
                    ' CancelReport.
                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then
                        GoTo CancelReport
                    End If
                    recpay = dbRsTempB.Fields("pcode").Value
                    ' The filter value is pasted without quotes, so PartyCode is matched as a
                    ' number.
                    dbRsTempA.Filter = "PartyCode=" & recpay
                    mdbrs266 = Nothing
                    mdbrs266 = New ADODB.Recordset

                    ms41 = New ADODB.Stream
                    ' Saving the filtered recordset in ADTG format and reopening the stream gives
                    ' mdbrs266 only this code's opening rows as a recordset of its own, which can
                    ' then be filtered by product independently of dbRsTempA.
                    dbRsTempA.Save(ms41, ADODB.PersistFormatEnum.adPersistADTG)
                    mdbrs266.Open(ms41)
                    ms41.Close()

                    If S_WISE = True Then
                        ' Lists the products this code ordered in the range; only their pno1
                        ' values are used, to build frd2.
                        sqlstr = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                                "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.salespersonno in (" & recpay & ") group by product.pname,product.pack1,product.pack2,product.pno1 " & _
                                " order by product.pname "
                    Else
                        sqlstr = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                               "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")  and orderin.Pcode in (" & recpay & ") group by product.pname,product.pack1,product.pack2,product.pno1 " & _
                               " order by product.pname "
                    End If

                    frd1Rs = ""
                    DtTempA.Clear()
                    DtTempA = Nothing
                    DtTempA = New DataTable
                    Dim pnolist As Object

                    ' Fill opens and closes the new OleDbConnection itself, and the Using block
                    ' disposes the adapter.
                    Using adp As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(sqlstr, New System.Data.OleDb.OleDbConnection(constring.ToString))
                        adp.Fill(DtTempA)
                    End Using

                    ' Joins every pno1 into text such as 12,15,40; an empty table gives an empty
                    ' string, and then frd2 adds no condition.
                    pnolist = String.Join(",", (From row In DtTempA.Rows Select row.item("pno1")).ToArray)
                    frd1Rs = pnolist.ToString
                    DtTempA.Dispose()
                    ' frd2 keeps products already ordered out of the sales half of the main query,
                    ' so a product comes either with order figures or as a sales-only row with
                    ' zero order quantity.
                    If frd1Rs <> "" Then
                        frd2 = " And product.pno1 Not In (" & frd1Rs & ") "
                    Else
                        frd2 = ""
                    End If

                    If S_WISE = True Then
                        If wbtch = 1 Then
                            ' S6 and S7 run from yearfrom to the end of the range, so they hold
                            ' every order and sale line since the year began, with pack sizes for
                            ' display.
                            S6 = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                            ",orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                            " LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict" & _
                            " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " # "

                            S7 = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate" & _
                        ",saledetail.batchno,sale.remarks as" & _
                            " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                            " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join " & _
                            "district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " #  "
                        Else
                            S6 = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                            ",orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                            " LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict" & _
                            " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " # "

                            S7 = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate" & _
                        ",sale.remarks as" & _
                            " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                            " left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join " & _
                            "district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " #  "
                        End If
                    Else
                        If wbtch = 1 Then
                            S6 = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                            ",orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                            " LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict" & _
                            " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " # "

                            S7 = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate" & _
                        ",saledetail.batchno,sale.remarks as" & _
                            " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                            " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join " & _
                            "district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " #  "
                        Else
                            S6 = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate" & _
                            ",orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno)" & _
                            " LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict" & _
                            " = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " # "

                            S7 = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate" & _
                        ",sale.remarks as" & _
                            " narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno)" & _
                            " left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join " & _
                            "district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & _
                            cmpyfdt & "# and # " & p_Dt2 & " #  "
                        End If
                    End If

                    If wbtch = 1 Then
                        ' filta left-joins those lines to TEMP5 on code and product, and iif turns
                        ' a missing match into 0 in dlong11 and dlong22.
                        filta = "Select pno1,pname,pack1,pack2,invno,invdate,batchno,narration,pcode,partyy" & _
                            ",iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 from (" & S6 & " union all " & S7 & ") AS MRV " & _
                        "LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) " & _
               "group by pno1,pname,pack1,pack2,invno,invdate,narration,pcode,partyy,temp5.dlong1,temp5.dlong2 order by partyy,pname,invdate"

                        ' Together the three OR branches drop a line only when both its code and
                        ' product equal the joined TEMP5 pair, which holds exactly for matched
                        ' lines, so filtb keeps products whose code-product pair had no activity
                        ' in the report range.
                        filtb = "Select distinct pno1,batchno,pname,pack1,pack2 from (" & filta & ") where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "

                        ' filtc shapes those products like the main order query with 0 for pp1 and
                        ' pp2, so they can be unioned with it as zero order rows.
                        filtc = "select pname,pack1,pack2,batchno, 0 as pp1,0 as pp2,pno1 from (" & filtb & ")"

                    Else
                        ' The batchless version qualifies each column with the MRV alias.
                        filta = "Select MRV.pno1,MRV.pname,MRV.pack1,MRV.pack2,MRV.invno,MRV.invdate,MRV.narration,MRV.pcode,MRV.partyy" & _
                            ",iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 from (" & S6 & " union all " & S7 & ") AS MRV " & _
                        "LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) " & _
               "group by MRV.pno1,MRV.pname,MRV.pack1,MRV.pack2,MRV.invno,MRV.invdate,MRV.narration,MRV.pcode,MRV.partyy,temp5.dlong1,temp5.dlong2 order by MRV.partyy,MRV.pname,MRV.invdate"

                        filtb = "Select distinct pno1,pname,pack1,pack2 from (" & filta & ") where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "

                        filtc = "select pname,pack1,pack2, 0 as pp1,0 as pp2,pno1 from (" & filtb & ")"

                        ' mrv2 collects the products this code ordered or bought in the range by
                        ' OrderIn.pcode and sale.pcode, with the sales half still excluding frd2
                        ' products.
                        mrv2 = "select distinct pno1 from (select product.pname,product.pack1,product.pack2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & recpay & ") group by product.pname,product.pack1,product.pack2,product.pno1 " & _
                                    " order by product.pname " & _
                                    " Union All select product.pname,product.pack1,product.pack2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & frd2 & " and sale.Pcode in (" & recpay & ")) "

                        sqlstr = mrv2
                        lr = ""
                        pnolist = ""
                        DtTempA.Clear()
                        DtTempA = Nothing
                        DtTempA = New DataTable
                        Using adp As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(sqlstr, New System.Data.OleDb.OleDbConnection(constring.ToString))
                            adp.Fill(DtTempA)
                        End Using
                        pnolist = String.Join(",", (From row In DtTempA.Rows Select row.item("pno1")).ToArray)
                        lr = pnolist.ToString
                        DtTempA.Dispose()
                        CondB = ""
                        If lr <> "" Then
                            ' Products already active for this code in the range are removed from
                            ' filtc, so the later union does not add a second, zero line for them.
                            CondB = " where pno1 not in (" & lr & ")"
                            filtc = filtc & CondB
                        End If
                    End If

                    ' Clearing Err here lets the check after the main queries report only their
                    ' own failures.
                    Err.Clear()
                    If S_WISE = True Then

                        If wbtch = 1 Then
                            ' The order, rate and sale recordsets are opened only when incldnstl
                            ' is 1.
                            If incldnstl = 1 Then
                                ' Mdbrs11 drives the product rows: ordered plus free quantity in
                                ' pp1 and quantity times rate in pp2 per product and batch,
                                ' followed by products only sold in the range with both set to 0.
                                sqlstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 " & _
                               "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                               P_TBAT & ") and orderin.salespersonno in (" & recpay & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 " & _
                               " order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & frd2 & " and Saledetail.batchno in (" & _
                               P_TBAT & ") and sale.salespersonno in (" & recpay & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 " & _
                               " order by product.pname"

                                Mdbrs11 = Nothing
                                Mdbrs11 = New ADODB.Recordset
                                Mdbrs11.Open(sqlstr, adoConnection, 3, -1)

                                ' Mdbrs12 holds, per product and batch, the rate that Access's
                                ' Last aggregate returns from the order lines; it fills ORDER
                                ' RATE.
                                sqlstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                               "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                               P_TBAT & ") and orderin.salespersonno in (" & recpay & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"

                                Mdbrs12 = Nothing
                                Mdbrs12 = New ADODB.Recordset
                                Mdbrs12.Open(sqlstr, adoConnection, 3, -1)

                                ' Mdbrs21 holds sold plus free quantity in pp1 and the sale amount
                                ' in pp2; it has no pno1 column, so its rows are matched to
                                ' products by name and batch.
                                sqlstr = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1," & _
                               "sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & _
                               P_TBAT & ") and sale.salespersonno in (" & recpay & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno " & _
                               "order by product.pname"

                                Mdbrs21 = Nothing
                                Mdbrs21 = New ADODB.Recordset
                                Mdbrs21.Open(sqlstr, adoConnection, 3, -1)

                            End If

                        Else
                            If incldnstl = 1 Then
                                ' The batchless salesman version runs the same three queries
                                ' grouped by product only.
                                sqlstr = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2" & _
                                    ",product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                                    "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                    " and orderin.salespersonno in (" & recpay & ")" & _
                                    " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                    " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from" & _
                              " (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                              " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & frd2 & _
                              " and sale.salespersonno in (" & recpay & ")" & _
                    " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                                Mdbrs11 = Nothing
                                Mdbrs11 = New ADODB.Recordset
                                Mdbrs11.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                               "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & recpay & ") " & _
                               " group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                                Mdbrs12 = Nothing
                                Mdbrs12 = New ADODB.Recordset
                                Mdbrs12.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1," & _
                               "sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & recpay & ") " & _
                               "group by product.pname,product.pack1,product.pack2 order by product.pname"

                                Mdbrs21 = Nothing
                                Mdbrs21 = New ADODB.Recordset
                                Mdbrs21.Open(sqlstr, adoConnection, 3, -1)

                            End If

                        End If
                    Else
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                ' The party versions of the batch queries filter on OrderIn.pcode
                                ' and sale.pcode.
                                sqlstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1," & _
                               "sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                               " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
                               " and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                               P_TBAT & ") and orderin.pcode in (" & recpay & ")" & _
                               " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1," & _
                               "0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & frd2 & " and Saledetail.batchno in (" & _
                               P_TBAT & ") and sale.Pcode in (" & recpay & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 " & _
                               " order by product.pname"

                                Mdbrs11 = Nothing
                                Mdbrs11 = New ADODB.Recordset
                                Mdbrs11.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee" & _
                               " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn" & _
                               " on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
                               " and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & _
                               P_TBAT & ") and orderin.pcode in (" & recpay & ")" & _
                               " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"

                                Mdbrs12 = Nothing
                                Mdbrs12 = New ADODB.Recordset
                                Mdbrs12.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1," & _
                               "sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & _
                               P_TBAT & ") and sale.pcode in (" & recpay & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno " & _
                               "order by product.pname"

                                Mdbrs21 = Nothing
                                Mdbrs21 = New ADODB.Recordset
                                Mdbrs21.Open(sqlstr, adoConnection, 3, -1)

                            End If

                        Else
                            If incldnstl = 1 Then
                                ' The batchless party order list is built as mrv2 so it can be
                                ' combined with filtc.
                                mrv2 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 " & _
                                    "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                    " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                    " and orderin.pcode in (" & recpay & ")" & _
                                    " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                                    " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from" & _
                                    " (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                                    " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & frd2 & _
                                    " and sale.Pcode in (" & recpay & ")" & _
                                    " group by product.pname,product.pack1,product.pack2,product.pno1 "
                                ' UNION appends filtc's zero rows for products active earlier in
                                ' the year and drops exact duplicate rows; Chr(13) only separates
                                ' the parts.
                                sqlstr = mrv2 & Chr(13) & " UNION " & Chr(13) & filtc

                                Mdbrs11 = Nothing
                                Mdbrs11 = New ADODB.Recordset
                                Mdbrs11.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee " & _
                                    "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                    " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" & _
                                    " and orderin.pcode in (" & recpay & ")" & _
                               " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                                Mdbrs12 = Nothing
                                Mdbrs12 = New ADODB.Recordset
                                Mdbrs12.Open(sqlstr, adoConnection, 3, -1)

                                sqlstr = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1," & _
                               "sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & recpay & ") " & _
                               "group by product.pname,product.pack1,product.pack2 order by product.pname"

                                Mdbrs21 = Nothing
                                Mdbrs21 = New ADODB.Recordset
                                Mdbrs21.Open(sqlstr, adoConnection, 3, -1)

                            End If

                        End If
                    End If
                    ' A failure in opening the main queries closes the progress bar, passes the
                    ' connection and all recordsets to CloseRecordsetsAndConnection and ends.
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description)
                        JK_CloseProgressbar()
                        CloseRecordsetsAndConnection(adoConnection, Mdbrs11, Mdbrs12, Mdbrs21, dbRsTempB, dbRsTempA)
                        Exit Function
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                    ' These counts decide below whether the code gets rows, whether the opening
                    ' and sale recordsets can move, and whether the rate recordset advances.
                    abc1 = mdbrs266.RecordCount
                    abc3 = Mdbrs11.RecordCount
                    abc2 = Mdbrs21.RecordCount
                    abc = Mdbrs12.RecordCount
                    ' A code with no order or sales-only rows gets no lines; otherwise its name
                    ' and city, joined by a comma, fill a yellow bold heading row.
                    If abc3 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(i, 0, dbRsTempB.Fields("pname").Value & "," & dbRsTempB.Fields("CITY").Value)
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                        Mdbrs11.MoveFirst()
                        ' MoveFirst is called only on recordsets that have records.
                        If abc2 > 0 Then Mdbrs21.MoveFirst()
                        If abc1 > 0 Then mdbrs266.MoveFirst()
                        While Not Mdbrs11.EOF
                            ' pk5 and pk6 start at 0, so a product with no matching sale shows
                            ' zero issue figures.
                            pk5 = 0
                            pk6 = 0
                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                            If wbtch = 1 Then
                                ' Opening rows are matched by product name and, with batches, by
                                ' batch; doubling apostrophes keeps a name such as Men's Gel valid
                                ' inside the quoted filter value.
                                mdbrs266.Filter = "Product='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "' and batchno='" & Mdbrs11.Fields("batchno").Value & "'"
                                abc1 = mdbrs266.RecordCount
                            Else
                                mdbrs266.Filter = "Product='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "'"
                                abc1 = mdbrs266.RecordCount
                            End If
                            ' The previous product's filter is cleared before the new one is
                            ' applied.
                            Mdbrs21.Filter = ADODB.FilterGroupEnum.adFilterNone
                            If S_WISE = True Then
                                If wbtch = 1 Then
                                    Mdbrs21.Filter = "pname='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "' and batchno='" & Mdbrs11.Fields("batchno").Value & "'"
                                    abc2 = Mdbrs21.RecordCount
                                Else
                                    Mdbrs21.Filter = "pname='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "'"
                                    abc2 = Mdbrs21.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    Mdbrs21.Filter = "pname='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "' and batchno='" & Mdbrs11.Fields("batchno").Value & "'"
                                    abc2 = Mdbrs21.RecordCount
                                Else
                                    Mdbrs21.Filter = "pname='" & Mdbrs11.Fields("pname").Value.ToString.Replace("'", "''") & "'"
                                    abc2 = Mdbrs21.RecordCount
                                End If
                            End If
                            ' Only a matching sale row supplies the issued quantity, and a null
                            ' pp1 gives 0.
                            If abc2 > 0 Then
                                If Not IsDBNull(Mdbrs21.Fields("pp1").Value) Then
                                    pk5 = Mdbrs21.Fields("pp1").Value
                                Else
                                    pk5 = 0
                                End If
                            End If

                            .MSHFlexGrid1.set_TextMatrix(i, 0, Mdbrs11.Fields("pname").Value)
                            If wbtch = 1 Then .MSHFlexGrid1.set_TextMatrix(i, 1, Mdbrs11.Fields("batchno").Value)

                            If wbtch = 1 Then
                                j = 2
                            Else
                                j = 1
                            End If
                            ' PACK shows pack1 X pack2, e.g. 10 X 12.
                            .MSHFlexGrid1.set_TextMatrix(i, j, Mdbrs11.Fields("pack1").Value & " X " & Mdbrs11.Fields("pack2").Value)
                            j = j + 1
                            oppostk = 0
                            oppostk2 = 0

                            ' When the filtered opening copy is at EOF there is no opening row,
                            ' and the opening stays 0.
                            If Not mdbrs266.EOF Then
                                If mdbrs266.RecordCount > 0 Then
                                    ' The opening quantity goes into the row's closing, the code's
                                    ' opening and closing, and the grand opening totals.
                                    oppostk = Val(mdbrs266.Fields("opngqty").Value.ToString)
                                    oppostk2 = oppostk2 + oppostk
                                    oppostk6 = oppostk6 + oppostk
                                    oppostk7 = oppostk7 + oppostk
                                    oppostk5 = oppostk5 + oppostk
                                End If
                            End If

                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(oppostk, "########0.0#"))

                            ' bcond1, bcond3 and bcond2 record zero opening, order and issue
                            ' quantities; when all three hold, the row is not kept.
                            If oppostk = 0 Then
                                bcond1 = True
                            Else
                                bcond1 = False
                            End If
                            j = j + 1

                            ' ORDER QTY is pp1; it is added to the code's order total and to both
                            ' the row and code closing quantities.
                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Mdbrs11.Fields("pp1").Value, "########0.0#"))

                            oldmrv = oldmrv + Mdbrs11.Fields("pp1").Value
                            oppostk2 = oppostk2 + Val(Mdbrs11.Fields("pp1").Value)
                            oppostk5 = oppostk5 + Val(Mdbrs11.Fields("pp1").Value)
                            j = j + 1

                            ' ISSUE QTY is pk5; it is added to the code's issue total and
                            ' subtracted from both closing quantities.
                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(pk5, "########0.0#"))
                            oldmrv1 = oldmrv1 + pk5
                            oppostk2 = oppostk2 - pk5
                            oppostk5 = oppostk5 - pk5
                            j = j + 1

                            If Val(Mdbrs11.Fields("pp1").Value.ToString) = 0 Then
                                bcond3 = True
                            Else
                                bcond3 = False
                            End If
                            If pk5 = 0 Then
                                bcond2 = True
                            Else
                                bcond2 = False
                            End If

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                            ' Pending quantity is ordered minus issued. With cbox2 = 0 a negative
                            ' result shows 0 and stays out of the code total, so 10 ordered and 12
                            ' issued shows 0; any other cbox2 shows -2 and subtracts 2.
                            If cbox2 = 0 Then
                                tmpstk = ""
                                tmpstk = Mdbrs11.Fields("pp1").Value - pk5
                                ' tmpstk is a String, so a fractional difference is reformatted to
                                ' at most two decimals before it is used.
                                If tmpstk.ToString.Contains(".") Then tmpstk = VB.Format(Val(tmpstk), "########0.0#")
                                If Val(tmpstk) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Val(tmpstk), "########0.0#"))
                                    finpendingqty = finpendingqty + Val(tmpstk)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(i, j, 0)
                                End If
                            Else
                                tmpstk = ""
                                tmpstk = Mdbrs11.Fields("pp1").Value - pk5
                                If tmpstk.ToString.Contains(".") Then tmpstk = VB.Format(Val(tmpstk), "########0.0#")
                                .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Val(tmpstk), "########0.0#"))
                                finpendingqty = finpendingqty + Val(tmpstk)
                            End If

                            j = j + 1

                            ' CL QTY is opening plus ordered minus issued: an opening of 5, 10
                            ' ordered and 12 issued give 3.
                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(oppostk2, "########0.0#"))
                            ' The matched sale row also gives the issued amount, and a null pp2
                            ' gives 0.
                            If abc2 > 0 Then
                                If Not IsDBNull(Mdbrs21.Fields("pp2").Value) Then
                                    pk6 = Mdbrs21.Fields("pp2").Value
                                Else
                                    pk6 = 0
                                End If
                            End If
                            j = j + 1
                            ' ORDER AMT is pp2 from the order query, added to the code's order
                            ' amount.
                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Mdbrs11.Fields("pp2").Value, "########0.00"))

                            oldmrv2 = oldmrv2 + Mdbrs11.Fields("pp2").Value

                            j = j + 1
                            ' ISSUE AMT is pk6, added to the code's issued amount in pk8.
                            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(pk6, "########0.00"))
                            j = j + 1
                            pk8 = pk8 + pk6

                            ' Pending amount follows the same cbox2 rule as pending quantity; the
                            ' formatted two-decimal text is converted back when added, so 100.456
                            ' adds 100.46 to crdr2.
                            If cbox2 = 0 Then
                                If (Mdbrs11.Fields("pp2").Value - pk6) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Mdbrs11.Fields("pp2").Value - pk6, "########0.00"))
                                    crdr2 = crdr2 + VB.Format(Mdbrs11.Fields("pp2").Value - pk6, "########0.00")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(i, j, "0.00")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Mdbrs11.Fields("pp2").Value - pk6, "########0.00"))
                                crdr2 = crdr2 + VB.Format(Mdbrs11.Fields("pp2").Value - pk6, "########0.00")
                            End If
                            j = j + 1

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                            If wbtch = 1 Then
                                ' With batches, current stock is summed from the stock table for
                                ' this batch and product through a parameterised command; each
                                ' parameter's type and size come from Mdbrs11's fields, with
                                ' Math.Max keeping every size at least 1.
                                sqlstr = "select sum(quantity) as qty from stock where batchno=? and  pno1=?"
                                Dim cmdStk As New ADODB.Command
                                cmdStk.ActiveConnection = adoConnection
                                cmdStk.CommandText = sqlstr
                                cmdStk.CommandType = ADODB.CommandTypeEnum.adCmdText
                                cmdStk.Parameters.Append(cmdStk.CreateParameter("batchno", Mdbrs11.Fields("batchno").Type, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Mdbrs11.Fields("batchno").DefinedSize, 1), Mdbrs11.Fields("batchno").Value))
                                cmdStk.Parameters.Append(cmdStk.CreateParameter("pno1", Mdbrs11.Fields("pno1").Type, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Mdbrs11.Fields("pno1").DefinedSize, 1), Mdbrs11.Fields("pno1").Value))
                                Mdbrs22 = Nothing
                                Mdbrs22 = cmdStk.Execute()
                            Else
                                ' Without batches, stock is summed over all batches of the
                                ' product, with pno1 pasted in as a number.
                                sqlstr = "select sum(quantity) as qty from stock where pno1=" & Mdbrs11.Fields("pno1").Value
                                Mdbrs22 = Nothing
                                Mdbrs22 = New ADODB.Recordset
                                Mdbrs22.Open(sqlstr, adoConnection, 3, -1)
                            End If
                            ' The stock cell is written only when the stock recordset opened; a
                            ' null sum, which occurs when there are no stock rows, shows 0.
                            If Mdbrs22.State = 1 Then
                                If Not IsDBNull(Mdbrs22.Fields("qty").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(Val(Mdbrs22.Fields("qty").Value.ToString), "########0.0#"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(i, j, 0)
                                End If
                                Mdbrs22.Close()

                            End If
                            j = j + 1
                            If wbtch = 1 Then
                                ' ORDER RATE comes from the Mdbrs12 row for this product and
                                ' batch; no match or a null rate shows 0.
                                Mdbrs12.Filter = "pno1=" & Mdbrs11.Fields("pno1").Value & " and batchno='" & Mdbrs11.Fields("batchno").Value.ToString.Replace("'", "''") & "'"
                            Else
                                Mdbrs12.Filter = "pno1=" & Mdbrs11.Fields("pno1").Value
                            End If
                            If Not Mdbrs12.EOF Then
                                If Not IsDBNull(Mdbrs12.Fields("ratee").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(i, j, Val(Mdbrs12.Fields("ratee").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(i, j, 0)
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(i, j, 0)
                            End If

                            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                            ' The row pointer moves on only when some quantity is non-zero;
                            ' otherwise the next product overwrites this row.
                            If Not (bcond1 And bcond3 And bcond2) Then
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                i = i + 1
                            End If
                            Mdbrs11.MoveNext()

                            ' Mdbrs12 is filtered again for each product, so this step does not
                            ' decide which rate the next product reads.
                            If Not Mdbrs12.EOF Then
                                If abc > 0 Then
                                    Mdbrs12.MoveNext()
                                End If
                            End If
                            ' Clears dbRsTempA's code filter; the per-product opening lookups use
                            ' the mdbrs266 copy instead.
                            dbRsTempA.Filter = ADODB.FilterGroupEnum.adFilterNone
                        End While
                        ' The order and sale recordsets are closed after each code and reopened
                        ' for the next one.
                        If Not IsNothing(Mdbrs11) Then
                            If Mdbrs11.State = 1 Then Mdbrs11.Close()
                            Mdbrs11 = Nothing
                        End If
                        If Not IsNothing(Mdbrs21) Then
                            If Mdbrs21.State = 1 Then Mdbrs21.Close()
                            Mdbrs21 = Nothing
                        End If

                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                    dbRsTempA.Filter = ADODB.FilterGroupEnum.adFilterNone
                    ' The next code is selected before the subtotal, which uses only the
                    ' accumulators.
                    dbRsTempB.MoveNext()
                    ' A subtotal row is written only when the code had more than one order or
                    ' sales-only row; with one row the product line already shows the figures.
                    If abc3 > 1 Then

                        k = 0
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(i, 0, "Total Pending Order")

                        If wbtch = 1 Then
                            ' k starts at OP QTY, column 2, or 3 with batches, and steps through
                            ' the same quantity and amount columns as the product rows.
                            k = 3
                        Else
                            k = 2
                        End If

                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(oppostk6, "########0.0#"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(oldmrv, "########0.0#"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(oldmrv1, "########0.0#"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        ' With cbox2 = 0 a code's pending quantity of zero or less shows 0.
                        If cbox2 = 0 Then
                            If finpendingqty > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(finpendingqty, "########0.0#"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(i, k, 0)
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(finpendingqty, "########0.0#"))
                        End If

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        ' The closing subtotal is oppostk5, the code's opening plus ordered minus
                        ' issued.
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(oppostk5, "########0.0#"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(oldmrv2, "########0.00"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(pk8, "########0.00"))

                        k = k + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = k
                        .MSHFlexGrid1.Cellfontbold = True
                        ' With cbox2 = 0 a pending amount that is not positive leaves the subtotal
                        ' cell empty.
                        If cbox2 = 0 Then
                            If crdr2 > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(crdr2, "########0.00"))
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(i, k, VB.Format(crdr2, "########0.00"))
                        End If
                        ' The row after the subtotal becomes the next code's heading row.
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                    End If

                    If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

                    ' A code's figures join the grand totals even when no subtotal row was written
                    ' for it.
                    grpcrdr112 = grpcrdr112 + oldmrv
                    grpnewdtt4 = grpnewdtt4 + oldmrv1
                    ' With cbox2 = 0, pending quantity and pending amount join the grand totals
                    ' only for codes whose pending quantity is positive.
                    If cbox2 = 0 Then
                        If finpendingqty > 0 Then
                            finpendingqty2 = finpendingqty2 + finpendingqty
                            grpcrdr1 = grpcrdr1 + crdr2
                        End If
                    Else
                        finpendingqty2 = finpendingqty2 + finpendingqty
                        grpcrdr1 = grpcrdr1 + crdr2
                    End If
                    grpmrv = grpmrv + oldmrv2
                    grpmrv1 = grpmrv1 + pk8
                    grpclqty = grpclqty + oppostk5
                    ' The per-code accumulators are zeroed for the next code; oppostk7 is not,
                    ' because it holds the grand opening.
                    crdr2 = 0
                    oldmrv = 0
                    oldmrv1 = 0
                    finpendingqty = 0
                    oldmrv2 = 0
                    pk8 = 0
                    oppostk6 = 0
                    oppostk5 = 0

                End While
                ' The code list is closed once every code has been written.
                If Not IsNothing(dbRsTempB) Then
                    If dbRsTempB.State = 1 Then dbRsTempB.Close()
                    dbRsTempB = Nothing
                End If
            End If

            If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport

            ' An extra row separates the last code from the grand total.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            i = i + 1

            j = 0
            ' The GTotal row repeats the subtotal column layout, coloured yellow and made bold
            ' cell by cell, because each CellBackColor applies only to the cell picked by Row and
            ' Col.
            .MSHFlexGrid1.set_TextMatrix(i, 0, "GTotal Pending Order")
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            If wbtch = 1 Then
                j = 3
            Else
                j = 2
            End If

            ' The grand opening comes from oppostk7, and the later columns come from the grp
            ' accumulators in subtotal order.
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(oppostk7, "########0.0#"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpcrdr112, "########0.0#"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpnewdtt4, "########0.0#"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            ' finpendingqty2 is written as summed; with cbox2 = 0 it holds only the positive
            ' pending quantities of codes.
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(finpendingqty2, "########0.0#"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpclqty, "########0.0#"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpmrv, "########0.00"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpmrv1, "########0.00"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            j = j + 1
            .MSHFlexGrid1.set_TextMatrix(i, j, VB.Format(grpcrdr1, "########0.00"))
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.col = j
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            ' The progress bar is closed only on the normal path; a cancel jumps past this call.
            JK_CloseProgressbar()
        End With
' Reached by falling through after the grand total or by a cancel from any progress poll; the
' connection is closed if it is still open, and the recordset references are dropped.
CancelReport:
        If adoConnection.State = 1 Then adoConnection.Close()
        Mdbrs11 = Nothing
        Mdbrs21 = Nothing
        dbRsTempB = Nothing
        Mdbrs12 = Nothing
        Mdbrs22 = Nothing
        dbRsTempA = Nothing
        ' A forced collection follows the release of the ADODB objects.
        System.GC.Collect()
    End Function

End Class
