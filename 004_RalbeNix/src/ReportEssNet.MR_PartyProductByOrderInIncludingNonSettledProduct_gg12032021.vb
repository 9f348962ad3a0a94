Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Public Class ReportEssNet

    Public Function MR_PartyProductByOrderInIncludingNonSettledProduct_gg12032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal salesmancodes As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal incldnstl As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k, o, s, ordtemp, saletemp, strord, strsale, str2, str3, str4, str1, Prdt_Value1, strwhere As Object
        Dim E1 As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        Dim qtyo As Double
        Dim Pktrate As Double
        Dim ordcount As Double
        Dim ratecount As Double
        Dim OP_AMT As Double
        Dim orderamount As Double
        Dim ordp As Double
        Dim Cls_Qty As Double
        Dim party_OpQty, party_OrderQty, party_IssueQty, Total_pd, party_ClQty, AmtTotal1, AmtTotal2, totalpending As Double
        Dim grandopening_Qty, grandorder_Qty, grandissue_Qty, grandpending_Qty, grandcl_Qty, grandorder_Amount, grandissue_Amount, granpftotalpending As Double
        Dim strsql As String
        Dim Party_Values As String
        Dim rowindex, colindex As Integer
        Dim k1 As Integer
        Dim CLQ As Integer
        Dim i As Integer
        Dim v1, v2, v3 As Boolean
        v1 = False
        v2 = False
        v3 = False
        Dim yearfrom As Date
        Dim yearwise As String
        Dim sdate As String
        Dim tarikh As String
        Dim Prdt_Value2 As String
        Dim Prdt_Value3 As String
        Dim rsmain As ADODB.Recordset
        rsmain = New ADODB.Recordset
        Dim stream As ADODB.Stream
        stream = New ADODB.Stream
        Dim streampende As ADODB.Stream
        streampende = New ADODB.Stream
        Dim streamtempnet As ADODB.Stream
        streamtempnet = New ADODB.Stream
        Dim mydata As New DataTable
        Dim mypackupdatebatch1 As ADODB.Recordset
        mypackupdatebatch1 = New ADODB.Recordset
        Dim mypackupdatebatch3 As ADODB.Recordset
        mypackupdatebatch3 = New ADODB.Recordset
        Dim rsn As ADODB.Recordset
        rsn = New ADODB.Recordset
        Dim mypackupdatebatch2 As ADODB.Recordset
        mypackupdatebatch2 = New ADODB.Recordset
        Dim mypackupdatebatch4 As ADODB.Recordset
        mypackupdatebatch4 = New ADODB.Recordset
        Dim rsst As ADODB.Recordset
        rsst = New ADODB.Recordset
        Dim mytemp1 As ADODB.Recordset
        mytemp1 = New ADODB.Recordset
        Dim qtp As String = ""
        Dim clsdt As Boolean = False
        Dim dtable As New DataTable
        Dim rssal As New ADODB.Recordset
        Dim rsadd10970 As String = ""
        Dim myole As New OleDb.OleDbConnection
        Dim dtt As New DataTable
        Dim dtaCL As OleDbDataAdapter
        Dim dstCL As New DataSet
        Dim dcbCL As New OleDb.OleDbCommandBuilder
        Dim rsdtr1 As DataRow
        Dim joined As Object

        strsql = "select * from company"
        rsmain = Nothing
        rsmain = New ADODB.Recordset
        rsmain.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
        yearfrom = rsmain.Fields("yearfrom").Value
        If rsmain.State = ADODB.ObjectStateEnum.adStateOpen = True Then rsmain.Close()
        yearwise = Format(yearfrom, "MM/dd/yy")
        If yearfrom < cdt1 Then
            sdate = Format(cdt1.AddDays(-1), "MM/dd/yy")
            tarikh = Format(cdt1, "dd/MM/yy")
        Else
            sdate = Format(cdt1, "MM/dd/yy")
            tarikh = Format(cdt1, "dd/MM/yy")
        End If

        With myform
            .text = " Party / Product Order In Report"
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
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
                k1 = 2
            Else
                k1 = 1
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            If wbtch = 1 Then
                strsql = "select batchprintname from parameter"
                mypackupdatebatch4 = Nothing
                mypackupdatebatch4 = New ADODB.Recordset
                mypackupdatebatch4.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(mypackupdatebatch4.Fields("batchprintname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, mypackupdatebatch4.Fields("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(mypackupdatebatch4) Then
                    If mypackupdatebatch4.State = ADODB.ObjectStateEnum.adStateOpen = True Then mypackupdatebatch4.Close()
                    mypackupdatebatch4 = Nothing
                End If
            End If
            .MSHFlexGrid1.set_TextMatrix(0, k1, "PACK")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "OP QTY")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "ORDER QTY")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "ISSUE QTY")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "PENDING QTY")
            k1 = k1 + 1

            CLQ = k1

            .MSHFlexGrid1.set_TextMatrix(0, k1, "CL QTY")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "ORDER AMT")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "ISSUE AMT")
            k1 = k1 + 1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "PENDING AMT")
            k1 = k1 + 1

            .MSHFlexGrid1.Col = k1
            .MSHFlexGrid1.Row = 0
            i = k1
            .MSHFlexGrid1.set_TextMatrix(0, k1, "CURRENT STOCK")
            k1 = k1 + 1
            .MSHFlexGrid1.Col = k1
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_ColWidth(k1, 1300)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            .MSHFlexGrid1.set_TextMatrix(0, k1, "ORDER RATE")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                k1 = k1 + 1
            End If

            If wbtch = 1 Then
                k1 = 2
            Else
                k1 = 1
            End If
            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 1)
            k1 = k1 + 1

            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1200)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1500)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1300)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1300)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1500)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)
            k1 = k1 + 1
            .MSHFlexGrid1.set_ColWidth(k1, 1700)
            .MSHFlexGrid1.set_ColAlignment(k1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(k1, 7)

            'progressbar function 
            JK_Modprogress.JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")
            'progressbar function 
            rowindex = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            rowindex = rowindex + 1

            If S_WISE Then
                strsql = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & salesmancodes & ") ORDER BY party.pname "
            Else
                strsql = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If
            rsn = Nothing
            rsn = New ADODB.Recordset
            rsn.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

            If S_WISE Then
                If wbtch = 1 Then
                    k = ""
                    k = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "
                    o = ""
                    o = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"
                    s = ""
                    s = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k & " union all " & o & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rsst = Nothing
                    rsst = New ADODB.Recordset
                    rsst.Open(s, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    k = ""
                    k = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "
                    o = ""
                    o = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
                    s = ""
                    s = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k & " union all " & o & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rsst = Nothing
                    rsst = New ADODB.Recordset
                    rsst.Open(s, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
            Else
                If wbtch = 1 Then
                    k = ""
                    k = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy,orderindetail.batchno, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname,orderindetail.batchno, party.city,district.districtname "
                    o = ""
                    o = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,saledetail.batchno,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,saledetail.batchno,party.pcode, party.city,district.districtname"
                    s = ""
                    s = "Select PartyCode,Party,batchno,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,batchno,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k & " union all " & o & ") group by pcode,partyy,batchno,pno1,pname) Order by party,Product,batchno"
                    rsst = Nothing
                    rsst = New ADODB.Recordset
                    rsst.Open(s, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    k = ""
                    k = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ")  " & _
                        "GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "
                    o = ""
                    o = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno  where sale.invDate BETWEEN # " & yearwise & "# and # " & sdate & " # and product.pno1 in (" & p_tprod2 & ")  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
                    s = ""
                    s = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & k & " union all " & o & ") group by pcode,partyy,pno1,pname) Order by party,Product"
                    rsst = Nothing
                    rsst = New ADODB.Recordset
                    rsst.Open(s, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
            End If

            If S_WISE Then
                ordtemp = "Select pcode,pno1 from (Select  Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "
                saletemp = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "
                strsql = "Select DISTINCT pcode,pno1 from (" & ordtemp & " union all " & saletemp & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & salesmancodes & ") "
            Else
                ordtemp = "Select pcode,pno1 from (Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "
                saletemp = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#)  "
                strsql = "Select DISTINCT pcode,pno1 from (" & ordtemp & " union all " & saletemp & ") where pno1 in (" & p_tprod2 & ") and pcode in (" & P_TPROD1 & ") "
            End If

            Cn.Execute("DELETE * FROM TEMP5")

            myole = New OleDb.OleDbConnection
            myole.ConnectionString = Cn.ConnectionString
            myole.Open()
            dstCL = New DataSet
            dtaCL = New OleDb.OleDbDataAdapter
            dtaCL.SelectCommand = New OleDb.OleDbCommand("select * from temp5", myole)
            dcbCL = New OleDb.OleDbCommandBuilder(dtaCL)
            dtaCL.Fill(dstCL, "tNew")

            rssal = Nothing
            rssal = New ADODB.Recordset()
            rssal.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
            If rssal.EOF = False Then
                Dim cback As Long = 0
                While Not (rssal.EOF)
                    rsdtr1 = dstCL.Tables(0).NewRow()
                    dstCL.Tables(0).Rows.Add(rsdtr1)
                    rsdtr1("dlong1") = rssal.Fields("PCODE").Value
                    rsdtr1("dlong2") = rssal.Fields("PNO1").Value
                    rssal.MoveNext()
                End While
                If dcbCL.QuotePrefix.Length = 0 Then
                    dcbCL.QuotePrefix = "["
                    dcbCL.QuoteSuffix = "]"
                End If
                dcbCL.GetInsertCommand()
                dtaCL.Update(dstCL, "tNew")
            End If

            dtaCL.Dispose()
            dstCL.Dispose()

            If myole.State = ConnectionState.Open Then myole.Close()
            System.Threading.Thread.Sleep(2000)
            If rsn.RecordCount > 0 Then
                rsn.MoveFirst()
                Dim tcnt As Long = rsn.RecordCount
                While Not (rsn.EOF)
                    Party_Values = ""
                    'progressbar function 
                    If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                    'progressbar function 
                    Party_Values = rsn.Fields("pcode").Value

                    rsst.Filter = "PartyCode=" & Party_Values
                    mytemp1 = Nothing
                    mytemp1 = New ADODB.Recordset
                    stream = New ADODB.Stream
                    rsst.Save(stream, ADODB.PersistFormatEnum.adPersistADTG)
                    mytemp1.Open(stream)
                    stream.Close()
                    If S_WISE Then
                        strsql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                            "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                            "# and product.pno1 in (" & p_tprod2 & ")  and orderin.salespersonno in (" & Party_Values & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    Else
                        strsql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 " & _
                            "  from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                           "# and product.pno1 in (" & p_tprod2 & ")  and orderin.Pcode in (" & Party_Values & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname "
                    End If

                    Prdt_Value2 = ""
                    dtable.Clear()
                    dtable = Nothing
                    dtable = New DataTable()
                    Using dataAdapter As New OleDb.OleDbDataAdapter(strsql, New OleDb.OleDbConnection(constring.ToString()))
                        dataAdapter.Fill(dtable)
                    End Using
                    joined = String.Join(",", dtable.Rows.Cast(Of [Object])().[Select](Function(row) row("pno1")).ToArray())
                    Prdt_Value2 = joined.ToString

                    dtable.Dispose()

                    If Prdt_Value2 <> "" Then
                        Prdt_Value3 = " And product.pno1 Not In (" & Prdt_Value2 & ") "
                    Else
                        Prdt_Value3 = ""
                    End If
                    If S_WISE Then
                        If wbtch = 1 Then
                            strord = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & p_Dt2 & " # "
                            strsale = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,saledetail.batchno,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & yearwise & "# and # " & p_Dt2 & " #  "
                        Else
                            strord = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.salespersonno = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & p_Dt2 & " # "
                            strsale = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.salespersonno=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & yearwise & "# and # " & p_Dt2 & " #  "
                        End If
                    Else
                        If wbtch = 1 Then
                            strord = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderindetail.batchno,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & p_Dt2 & " # "
                            strsale = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,saledetail.batchno,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & yearwise & "# and # " & p_Dt2 & " #  "
                        Else
                            strord = "Select Product.pno1,Product.pname,product.pack1,product.pack2,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & yearwise & "# and # " & p_Dt2 & " # "
                            strsale = "select product.pno1,product.pname,product.pack1,product.pack2,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & yearwise & "# and # " & p_Dt2 & " #  "
                        End If
                    End If
                    If wbtch = 1 Then
                        str2 = "Select pno1,pname,pack1,pack2,invno,invdate,batchno,narration,pcode,partyy,iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 from (" & strord & " union all " & strsale & ") AS MRV LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) group by pno1,pname,pack1,pack2,invno,invdate,narration,pcode,partyy,temp5.dlong1,temp5.dlong2 order by partyy,pname,invdate"
                        str3 = "Select distinct pno1,batchno,pname,pack1,pack2 from (" & str2 & ") where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "
                        str4 = "select pname,pack1,pack2,batchno, 0 as pp1,0 as pp2,pno1 from (" & str3 & ")"
                    Else
                        str2 = "Select pno1,pname,pack1,pack2,invno,invdate,narration,pcode,partyy,iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 from (" & strord & " union all " & strsale & ") AS MRV LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) group by pno1,pname,pack1,pack2,invno,invdate,narration,pcode,partyy,temp5.dlong1,temp5.dlong2 order by partyy,pname,invdate"
                        str3 = "Select distinct pno1,pname,pack1,pack2 from (" & str2 & ") where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) "
                        str4 = "select pname,pack1,pack2, 0 as pp1,0 as pp2,pno1 from (" & str3 & ")"
                        str1 = "select distinct pno1 from (select product.pname,product.pack1,product.pack2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                       "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & Party_Values & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                       " Union All select product.pname,product.pack1,product.pack2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                       "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & Prdt_Value3 & " and sale.Pcode in (" & Party_Values & ")) "
                        strsql = str1

                        Prdt_Value1 = ""
                        joined = ""
                        dtable.Clear()
                        dtable = Nothing
                        dtable = New DataTable()
                        Using dataAdapter As New OleDb.OleDbDataAdapter(strsql, New OleDb.OleDbConnection(constring.ToString()))
                            dataAdapter.Fill(dtable)
                        End Using
                        joined = String.Join(",", dtable.Rows.Cast(Of [Object])().[Select](Function(row) row("pno1")).ToArray())
                        Prdt_Value1 = joined.ToString

                        dtable.Dispose()
                        strwhere = ""
                        If Prdt_Value1 <> "" Then
                            strwhere = " where pno1 not in (" & Prdt_Value1 & ")"
                            str4 = str4 & strwhere
                        End If
                    End If

                    If S_WISE Then
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                strsql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                               "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & Prdt_Value3 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                mypackupdatebatch1 = Nothing
                                mypackupdatebatch1 = New ADODB.Recordset
                                mypackupdatebatch1.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                 " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left " & _
                                "join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & Party_Values & ") " & _
                                " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                                mypackupdatebatch2 = Nothing
                                mypackupdatebatch2 = New ADODB.Recordset
                                mypackupdatebatch2.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                       "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & Party_Values & ") " & _
                       "group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                                mypackupdatebatch3 = Nothing
                                mypackupdatebatch3 = New ADODB.Recordset
                                mypackupdatebatch3.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                strsql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                               "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & Prdt_Value3 & " and sale.salespersonno in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                mypackupdatebatch1 = Nothing
                                mypackupdatebatch1 = New ADODB.Recordset
                                mypackupdatebatch1.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left " & _
                                "join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & Party_Values & ") " & _
                                " group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                                mypackupdatebatch2 = Nothing
                                mypackupdatebatch2 = New ADODB.Recordset
                                mypackupdatebatch2.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2 order by product.pname"
                                mypackupdatebatch3 = Nothing
                                mypackupdatebatch3 = New ADODB.Recordset
                                mypackupdatebatch3.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        End If
                    Else
                        If wbtch = 1 Then
                            If incldnstl = 1 Then
                                strsql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                               "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2,saledetail.batchno, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & Prdt_Value3 & " and Saledetail.batchno in (" & P_TBAT & ") and sale.Pcode in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1  order by product.pname"
                                mypackupdatebatch1 = Nothing
                                mypackupdatebatch1 = New ADODB.Recordset
                                mypackupdatebatch1.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee" & _
                               " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left " & _
                               "join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                                mypackupdatebatch2 = Nothing
                                mypackupdatebatch2 = New ADODB.Recordset
                                mypackupdatebatch2.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                      "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and Saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & Party_Values & ") " & _
                      "group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"
                                mypackupdatebatch3 = Nothing
                                mypackupdatebatch3 = New ADODB.Recordset
                                mypackupdatebatch3.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        Else
                            If incldnstl = 1 Then
                                str1 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" & _
                               "left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname " & _
                               " Union All select product.pname,product.pack1,product.pack2, 0 as pp1,0 as pp2,product.pno1 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") " & Prdt_Value3 & " and sale.Pcode in (" & Party_Values & ") group by product.pname,product.pack1,product.pack2,product.pno1 "
                                strsql = str1 & Chr(13) & " UNION " & Chr(13) & str4
                                mypackupdatebatch1 = Nothing
                                mypackupdatebatch1 = New ADODB.Recordset
                                mypackupdatebatch1.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left " & _
                               "join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & Party_Values & ") " & _
                               "group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                                mypackupdatebatch2 = Nothing
                                mypackupdatebatch2 = New ADODB.Recordset
                                mypackupdatebatch2.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)

                                strsql = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)" & _
                               "left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & Party_Values & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                                mypackupdatebatch3 = Nothing
                                mypackupdatebatch3 = New ADODB.Recordset
                                mypackupdatebatch3.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            End If
                        End If

                    End If
                    'progressbar function 
                    If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                    'progressbar function 

                    qtyo = mytemp1.RecordCount
                    ordcount = mypackupdatebatch1.RecordCount
                    Pktrate = mypackupdatebatch3.RecordCount
                    ratecount = mypackupdatebatch2.RecordCount

                    If ordcount > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(rowindex, 0, rsn.Fields("pname").Value & "," & rsn.Fields("CITY").Value)
                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        rowindex = rowindex + 1
                        mypackupdatebatch1.MoveFirst()
                        If Pktrate > 0 Then
                            mypackupdatebatch3.MoveFirst()
                        End If

                        If qtyo > 0 Then
                            mytemp1.MoveFirst()
                        End If

                        While Not (mypackupdatebatch1.EOF)
                            OP_AMT = 0
                            orderamount = 0

                            If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function

                            If wbtch = 1 Then
                                mytemp1.Filter = "Product='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "' and batchno='" & Replace(mypackupdatebatch1.Fields("batchno").Value & "", "'", "''") & "'"
                                qtyo = mytemp1.RecordCount
                            Else
                                mytemp1.Filter = "Product='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "'"
                                qtyo = mytemp1.RecordCount
                            End If
                            mypackupdatebatch3.Filter = ADODB.FilterGroupEnum.adFilterNone
                            If S_WISE Then
                                If wbtch = 1 Then
                                    mypackupdatebatch3.Filter = "pname='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "' and batchno='" & Replace(mypackupdatebatch1.Fields("batchno").Value & "", "'", "''") & "'"
                                    Pktrate = mypackupdatebatch3.RecordCount
                                Else
                                    mypackupdatebatch3.Filter = "pname='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "'"
                                    Pktrate = mypackupdatebatch3.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    mypackupdatebatch3.Filter = "pname='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "' and batchno='" & Replace(mypackupdatebatch1.Fields("batchno").Value & "", "'", "''") & "'"
                                    Pktrate = mypackupdatebatch3.RecordCount
                                Else
                                    mypackupdatebatch3.Filter = "pname='" & Replace(mypackupdatebatch1.Fields("pname").Value & "", "'", "''") & "'"
                                    Pktrate = mypackupdatebatch3.RecordCount
                                End If
                            End If

                            If Pktrate > 0 Then
                                If Not IsDBNull(mypackupdatebatch3.Fields("pp1").Value) Then
                                    OP_AMT = mypackupdatebatch3.Fields("pp1").Value
                                Else
                                    OP_AMT = 0
                                End If
                            End If

                            .MSHFlexGrid1.set_TextMatrix(rowindex, 0, mypackupdatebatch1.Fields("pname").Value)
                            If wbtch = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(rowindex, 1, mypackupdatebatch1.Fields("batchno").Value)
                            End If
                            If wbtch = 1 Then
                                k1 = 2
                            Else
                                k1 = 1
                            End If
                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, mypackupdatebatch1.Fields("pack1").Value & " X " & mypackupdatebatch1.Fields("pack2").Value)
                            k1 = k1 + 1
                            ordp = 0
                            Cls_Qty = 0
                            If Not mytemp1.EOF Then
                                If mytemp1.RecordCount > 0 Then
                                    ordp = Val(mytemp1.Fields("opngqty").Value.ToString)
                                    Cls_Qty += ordp
                                    party_OpQty += ordp
                                    grandopening_Qty += ordp
                                    party_ClQty += ordp
                                End If
                            End If
                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(ordp, "########0.0#"))

                            If ordp = 0 Then
                                v1 = True
                            Else
                                v1 = False
                            End If

                            k1 = k1 + 1
                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(mypackupdatebatch1.Fields("pp1").Value, "########0.0#"))
                            party_OrderQty += mypackupdatebatch1.Fields("pp1").Value
                            Cls_Qty += Val(mypackupdatebatch1.Fields("pp1").Value)
                            party_ClQty += Val(mypackupdatebatch1.Fields("pp1").Value)
                            k1 = k1 + 1

                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(OP_AMT, "########0.0#"))
                            party_IssueQty += OP_AMT
                            Cls_Qty -= OP_AMT
                            party_ClQty -= OP_AMT
                            k1 = k1 + 1

                            If Val(mypackupdatebatch1.Fields("pp1").Value.ToString) = 0 Then
                                v2 = True
                            Else
                                v2 = False
                            End If

                            If OP_AMT = 0 Then
                                v3 = True
                            Else
                                v3 = False
                            End If

                            'progressbar function 
                            If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                            'progressbar function 

                            If cbox2 = 0 Then
                                qtp = ""
                                qtp = mypackupdatebatch1.Fields("pp1").Value - OP_AMT
                                If qtp.ToString.Contains(".") Then
                                    qtp = Format(Val(qtp), "########0.0#")
                                End If
                                If Val(qtp) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(Val(qtp), "########0.0#"))
                                    Total_pd += Val(qtp)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, 0)
                                End If
                            Else
                                qtp = ""
                                qtp = mypackupdatebatch1.Fields("pp1").Value - OP_AMT
                                If qtp.ToString.Contains(".") Then
                                    qtp = Format(Val(qtp), "########0.0#")
                                End If
                                .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(Val(qtp), "########0.0#"))
                                Total_pd += Val(qtp)
                            End If
                            k1 = k1 + 1

                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(Cls_Qty, "########0.0#"))
                            If Pktrate > 0 Then
                                If Not IsDBNull(mypackupdatebatch3.Fields("pp2").Value) Then
                                    orderamount = mypackupdatebatch3.Fields("pp2").Value
                                Else
                                    orderamount = 0
                                End If
                            End If
                            k1 = k1 + 1
                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(mypackupdatebatch1.Fields("pp2").Value, "########0.00"))
                            AmtTotal1 = AmtTotal1 + mypackupdatebatch1.Fields("pp2").Value
                            k1 = k1 + 1
                            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(orderamount, "########0.00"))
                            k1 = k1 + 1

                            AmtTotal2 += orderamount

                            If cbox2 = 0 Then
                                If (mypackupdatebatch1.Fields("pp2").Value - orderamount) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(mypackupdatebatch1.Fields("pp2").Value - orderamount, "########0.00"))
                                    totalpending += Format((mypackupdatebatch1.Fields("pp2").Value - orderamount), "########0.00")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, "0.00")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(mypackupdatebatch1.Fields("pp2").Value - orderamount, "########0.00"))
                                totalpending += Format((mypackupdatebatch1.Fields("pp2").Value - orderamount), "########0.00")
                            End If
                            k1 = k1 + 1

                            'progressbar function 
                            If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                            'progressbar function 

                            If wbtch = 1 Then
                                strsql = "select sum(quantity) as qty from stock where batchno='" & Replace(mypackupdatebatch1.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & mypackupdatebatch1.Fields("pno1").Value
                                mypackupdatebatch4 = Nothing
                                mypackupdatebatch4 = New ADODB.Recordset
                                mypackupdatebatch4.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            Else
                                strsql = "select sum(quantity) as qty from stock where pno1=" & mypackupdatebatch1.Fields("pno1").Value
                                mypackupdatebatch4 = Nothing
                                mypackupdatebatch4 = New ADODB.Recordset
                                mypackupdatebatch4.Open(strsql, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                            End If

                            If mypackupdatebatch4.State = ADODB.ObjectStateEnum.adStateOpen = True Then
                                If Not IsDBNull(mypackupdatebatch4.Fields("qty").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(Val((mypackupdatebatch4.Fields("qty").Value).ToString), "########0.0#"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, 0)
                                End If
                                mypackupdatebatch4.Close()
                            End If

                            k1 = k1 + 1
                            If wbtch = 1 Then
                                mypackupdatebatch2.Filter = "pno1=" & mypackupdatebatch1.Fields("pno1").Value & " and batchno='" & Replace(mypackupdatebatch1.Fields("batchno").Value & "", "'", "''") & "'"
                            Else
                                mypackupdatebatch2.Filter = "pno1=" & mypackupdatebatch1.Fields("pno1").Value
                            End If
                            If Not mypackupdatebatch2.EOF Then
                                If Not IsDBNull(mypackupdatebatch2.Fields("ratee").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Val(mypackupdatebatch2.Fields("ratee").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, k1, 0)
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rowindex, k1, 0)
                            End If
                            'progressbar function 
                            If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                            'progressbar function 

                            If v1 And v2 And v3 Then
                                For colindex = 0 To k1
                                    .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, "")
                                Next
                            Else
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                rowindex = rowindex + 1
                            End If

                            mypackupdatebatch1.MoveNext()
                            If Not mypackupdatebatch2.EOF Then
                                If ratecount > 0 Then mypackupdatebatch2.MoveNext()
                            End If
                            rsst.Filter = ADODB.FilterGroupEnum.adFilterNone
                        End While

                        If Not IsNothing(mypackupdatebatch1) Then
                            If mypackupdatebatch1.State = ADODB.ObjectStateEnum.adStateOpen = True Then mypackupdatebatch1.Close()
                            mypackupdatebatch1 = Nothing
                        End If

                        If Not IsNothing(mypackupdatebatch3) Then
                            If mypackupdatebatch3.State = ADODB.ObjectStateEnum.adStateOpen = True Then mypackupdatebatch3.Close()
                            mypackupdatebatch3 = Nothing
                        End If
                    End If

                    'progressbar function 
                    If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                    'progressbar function 
                    rsst.Filter = ADODB.FilterGroupEnum.adFilterNone
                    If mypackupdatebatch2.State = ADODB.ObjectStateEnum.adStateOpen = True Then mypackupdatebatch2.Close()
                    If mytemp1.State = ADODB.ObjectStateEnum.adStateOpen = True Then mytemp1.Close()
                    rsn.MoveNext()
                    If ordcount > 1 Then
                        colindex = 0

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, 0, "Total Pending Order")

                        If wbtch = 1 Then
                            colindex = 3
                        Else
                            colindex = 2
                        End If

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(party_OpQty, "########0.0#"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(party_OrderQty, "########0.0#"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(party_IssueQty, "########0.0#"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If Total_pd > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(Total_pd, "########0.0#"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, 0)
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(Total_pd, "########0.0#"))
                        End If
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(party_ClQty, "########0.0#"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(AmtTotal1, "########0.00"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(AmtTotal2, "########0.00"))
                        colindex = colindex + 1

                        .MSHFlexGrid1.Row = rowindex
                        .MSHFlexGrid1.Col = colindex
                        .MSHFlexGrid1.Cellfontbold = True
                        If cbox2 = 0 Then
                            If totalpending > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(totalpending, "########0.00"))
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(rowindex, colindex, Format(totalpending, "########0.00"))
                        End If
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        rowindex = rowindex + 1
                    End If

                    'progressbar function 
                    If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
                    'progressbar function 
                    grandorder_Qty += party_OrderQty
                    grandcl_Qty += party_ClQty
                    grandissue_Qty += party_IssueQty
                    If cbox2 = 0 Then
                        If Total_pd > 0 Then
                            grandpending_Qty += Total_pd
                            granpftotalpending += totalpending
                        End If
                    Else
                        grandpending_Qty += Total_pd
                        granpftotalpending += totalpending
                    End If
                    grandorder_Amount += AmtTotal1
                    grandissue_Amount += AmtTotal2
                    totalpending = 0
                    party_OrderQty = 0
                    party_IssueQty = 0
                    Total_pd = 0
                    AmtTotal1 = 0
                    AmtTotal2 = 0
                    party_OpQty = 0
                    party_ClQty = 0
                End While

                If Not IsNothing(rsn) Then
                    If rsn.State = ADODB.ObjectStateEnum.adStateOpen = True Then rsn.Close()
                    rsn = Nothing
                End If
            End If

            'progressbar function 
            If JK_Modprogress.JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then Cn.Close() : Exit Function
            'progressbar function 

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            rowindex = rowindex + 1
            k1 = 0

            .MSHFlexGrid1.set_TextMatrix(rowindex, 0, "GTotal Pending Order")

            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            If wbtch = 1 Then
                k1 = 3
            Else
                k1 = 2
            End If

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandopening_Qty, "########0.0#"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandorder_Qty, "########0.0#"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandissue_Qty, "########0.0#"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandpending_Qty, "########0.0#"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandcl_Qty, "########0.0#"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandorder_Amount, "########0.00"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(grandissue_Amount, "########0.00"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            k1 = k1 + 1

            .MSHFlexGrid1.set_TextMatrix(rowindex, k1, Format(granpftotalpending, "########0.00"))
            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.col = k1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            'progressbar function 
            JK_Modprogress.JK_CloseProgressbar()
            'progressbar function 
        End With
        If Cn.State = ADODB.ObjectStateEnum.adStateOpen = True Then Cn.Close()

        mypackupdatebatch1 = Nothing
        mypackupdatebatch3 = Nothing
        rsn = Nothing
        mypackupdatebatch2 = Nothing
        mypackupdatebatch4 = Nothing
        rsst = Nothing

        System.GC.Collect()
    End Function

End Class
