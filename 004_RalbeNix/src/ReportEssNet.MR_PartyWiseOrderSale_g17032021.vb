Imports ADODB
Imports System.IO.TextReader
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Public Sub MR_PartyWiseOrderSale_g17032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        On Error Resume Next
        Dim formstate, strchk, sqlstring6, sel2, sel1, sel3, sql3, sql6, sqlstring4, sqlstring8, sqlstring5, newopngqty, newStr2, prodchk, itemcount, pcodechk, str1 As Object
        Dim cmy As New clsPmsErrorLog
        Dim dbconn As New ADODB.Connection
        dbconn.Open(constring)
        Dim newStr, sqlstring, partychk As String
        Dim rowcount, PrTotal, TRowCount As Integer
        Dim newissueqty, newrelqty, newamt, newrelamt, TNewissueqty, TNewrelqty, TNewamt, newordqty, TNewopngqty, TNewordqty, TNewrelamt, newbalqty, TNewbalqty, newpendqty As Double
        Dim Trecordcount As Long
        Dim ordercount, ordercount2 As Integer
        Dim Prnt As Boolean = False
        Dim rs1 As ADODB.Recordset = New ADODB.Recordset
        Dim rsOpng As ADODB.Recordset = New ADODB.Recordset
        Dim rs2 As ADODB.Recordset = New ADODB.Recordset
        Dim rs4 As ADODB.Recordset = New ADODB.Recordset
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim StrYearStart As Boolean = False
        Dim StrYearEnd As Boolean = False
        Dim StrDtEnd As Boolean = False
        Dim YearFrom As Date
        Dim YearFrom1 As String
        Dim YearEndDt As String
        Dim YearEndDt2 As String
        Dim rs11 As New ADODB.Recordset
        sqlstring = "select * from company"
        rs11 = Nothing
        rs11 = New ADODB.Recordset
        rs11.Open(sqlstring, dbconn, 3)
        YearFrom = rs11.Fields("yearfrom").Value
        If rs11.State = 1 Then rs11.Close()
        YearFrom1 = VB.Format(YearFrom, "MM/dd/yy")
        If YearFrom > cdt1 Then
            YearEndDt = VB.Format(cdt1, "MM/dd/yy")
            YearEndDt2 = VB.Format(cdt1, "dd/MM/yy")
        Else
            YearEndDt = VB.Format(cdt1.AddDays(-1), "MM/dd/yy")
            YearEndDt2 = VB.Format(cdt1, "dd/MM/yy")
        End If
        sqlstring = ""
        ordercount = 0
        ordercount2 = 0
        newpendqty = 0
        myform.Text = "Party Wise Order And Sale Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Party Wise Order And Sale Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")

        If formstate = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.set_Cols(8)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / ORD NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr / ORD DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY / PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "OPNG / ORDER QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "REMARKS")
        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(2, 5)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColWidth(3, 2100)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColWidth(6, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColWidth(7, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)

        Dim rs5 As New ADODB.Recordset
        Dim dbtemptable1 As New DataTable
        Dim sqlstring6temp As String = ""
        Dim dbconnec2 As New OleDbConnection
        Dim dbtemptable As New DataTable
        Dim DDA67 As OleDbDataAdapter
        Dim DDSS67 As New DataSet
        Dim dbcommand67 As New OleDbCommandBuilder
        JK_Modprogress.JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")
        strchk = ""
        rowcount = 2
        PrTotal = 0
        newordqty = 0
        newissueqty = 0
        newrelqty = 0
        TNewrelqty = 0
        newamt = 0
        TNewissueqty = 0
        newrelamt = 0
        TNewamt = 0
        newbalqty = 0
        TNewbalqty = 0
        sqlstring6 = "Select pcode,pno1 from (Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy  FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#) "
        sel2 = "Select pcode,pno1 from (select product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  ) "
        sqlstring = "Select distinct pcode,pno1 from (" & sqlstring6 & " union all " & sel2 & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ") "
        dbconn.Execute("DELETE * FROM TEMP5")
        dbconnec2 = New OleDbConnection
        dbconnec2.ConnectionString = dbconn.ConnectionString
        dbconnec2.Open()
        DDSS67 = New DataSet
        DDA67 = New OleDbDataAdapter
        DDA67.SelectCommand = New OleDbCommand("select * from temp5", dbconnec2)
        dbcommand67 = New OleDbCommandBuilder(DDA67)
        DDA67.Fill(DDSS67, "tNew")
        Dim dRow67 As System.Data.DataRow
        rs5 = Nothing
        rs5 = New ADODB.Recordset
        rs5.Open(sqlstring, dbconn, 3)
        If rs5.EOF = False Then
            Dim dltcounter1 As Long = 0
            Do While rs5.EOF = False
                dRow67 = DDSS67.Tables(0).NewRow()
                DDSS67.Tables(0).Rows.Add(dRow67)
                dRow67("dlong1") = rs5.Fields("PCODE").Value
                dRow67("dlong2") = rs5.Fields("PNO1").Value
                rs5.MoveNext()
            Loop
            If dbcommand67.QuotePrefix.Length = 0 Then
                dbcommand67.QuotePrefix = "["
                dbcommand67.QuoteSuffix = "]"
            End If
            dbcommand67.GetInsertCommand()
            DDA67.Update(DDSS67, "tNew")
        End If
        DDA67.Dispose()
        DDSS67.Dispose()
        If dbconnec2.State = ConnectionState.Open Then dbconnec2.Close()
        System.Threading.Thread.Sleep(2000)
        sel1 = "Select '0' AS dtype,'1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN # " & YearFrom1 & "# and # " & p_Dt2 & " # GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "
        sel3 = "select '0' AS dtype,'2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN # " & YearFrom1 & "# and # " & p_Dt2 & " #  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"
        sql3 = "Select dtype,type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty3,sum(relqty) as relqty3,sum(amt) as amt3,sum(relamt) as relamt3,iif(temp5.dlong1 is null,0,temp5.dlong1) as dlong11,iif(temp5.dlong2 is null,0,temp5.dlong2) as dlong22 from (" & sel1 & " union all " & sel3 & ") AS MRV LEFT JOIN temp5 on (MRV.PCODE=temp5.dlong1 and MRV.pno1=temp5.dlong2) group by type,dtype,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,temp5.dlong1,temp5.dlong2 order by partyy,dtype,pname,invdate,type,csno"

        sql6 = "Select dtype,type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,qty3,relqty3,amt3,relamt3 from (" & sql3 & ") where ((pcode<>dlong11 and pno1<>dlong22) or (pcode=dlong11 and pno1<>dlong22) or (pcode<>dlong11 and pno1=dlong22)) order by partyy,dtype,pname,invdate,type,csno"

        sqlstring6 = "Select '1' AS dtype,'1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "
        sel2 = "select '1' AS dtype,'2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"

        sqlstring4 = "Select dtype,type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty3,sum(relqty) as relqty3,sum(amt) as amt3,sum(relamt) as relamt3 from (" & sqlstring6 & " union all " & sel2 & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ") group by type,dtype,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno order by partyy,dtype,pname,invdate,type,csno"


        sqlstring = "Select dtype,type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty3) as qty2,sum(relqty3) as relqty2,sum(amt3) as amt2,sum(relamt3) as relamt2 from (" & sql6 & " union all " & sqlstring4 & ")  group by type,dtype,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno order by partyy,pname,invdate,type,csno"
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(sqlstring, dbconn, 3)
        sql6 = ""
        sql6 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date >= # " & YearFrom1 & "# and OrderIn.Date <= # " & YearEndDt & " # GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "
        sqlstring4 = ""
        sqlstring4 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate >= # " & YearFrom1 & "# and sale.invDate <= # " & YearEndDt & " #  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"
        sqlstring8 = ""
        sqlstring8 = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & sql6 & " union all " & sqlstring4 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

        rsOpng = Nothing
        rsOpng = New ADODB.Recordset
        rsOpng.Open(sqlstring8, dbconn, 3)
        If JK_Modprogress.JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then dbconn.Close() : Exit Sub

        sqlstring5 = "Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, party.city,district.districtname,last(OrderIndetail.rate) As ratee,OrderIn.sno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ")GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname,Product.pname, OrderIn.Date, OrderIn.sno"

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sqlstring5, dbconn, 3)
        TRowCount = rs.RecordCount
        newopngqty = 0
        If rs1.State = 1 Then
            If rs1.RecordCount > 0 Then
                Do While rs1.EOF = False
                    If JK_Modprogress.JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then dbconn.Close() : Exit Sub
                    If Val((rs1.Fields("dtype").Value).ToString) = 0 Then
                        newopngqty = 0
                        rsOpng.Filter = "PartyCode=" & rs1.Fields("pcode").Value & " and ProdNum=" & rs1.Fields("pno1").Value
                        If rsOpng.EOF = False Then
                            If rsOpng.RecordCount > 0 Then newopngqty = Val((rsOpng.Fields("opngqty").Value).ToString)
                        End If
                        rsOpng.Filter = ADODB.FilterGroupEnum.adFilterNone
                        If newopngqty = 0 Then GoTo nextrec
                    End If
                    newStr = rs1.Fields("partyy").Value
                    newStr2 = rs1.Fields("pcode").Value & "|" & rs1.Fields("pname").Value
                    If newStr2 <> prodchk Then
                        If itemcount > 2 Or ordercount = 2 Or ordercount2 = 2 Then
                            Prnt = True : GoTo mgra
                        End If
                    End If
nextloop:
                    If newStr <> partychk Then
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, rs1.Fields("partyy").Value)
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, IIf(IsDBNull(rs1.Fields("districtname").Value), "", rs1.Fields("districtname").Value))
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 2
                        myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, rs1.Fields("city").Value)
                        rowcount = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        itemcount = 0
                        ordercount = 0 : ordercount2 = 0
                        newbalqty = 0 : TNewbalqty = 0
                        TNewopngqty = TNewopngqty + PrTotal
                        PrTotal = 0 : newordqty = 0
                        TNewrelamt = 0 : TNewordqty = 0
                        newissueqty = 0 : Trecordcount = 0
                        newamt = 0 : TNewissueqty = 0
                        newpendqty = 0
                    End If
                    partychk = rs1.Fields("partyy").Value : pcodechk = rs1.Fields("pcode").Value
mgra:
                    If newStr2 <> prodchk Then
                        If itemcount > 2 Or ordercount = 2 Or ordercount2 = 2 Then
                            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "Total")
                            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 3
                            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            If newordqty.ToString.Contains(".") Then newordqty = Format(Val(newordqty), "########0.0#")
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, newordqty)
                            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 4
                            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            If newissueqty.ToString.Contains(".") Then newissueqty = Format(Val(newissueqty), "########0.0#")
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, newissueqty)
                            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 5
                            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            If newpendqty.ToString.Contains(".") Then newpendqty = Format(Val(newpendqty), "########0.0#")
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newpendqty)
                            newpendqty = 0
                            rowcount = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        End If
                        If Prnt = True Then
                            newbalqty = 0 : TNewbalqty = 0
                            itemcount = 0 : ordercount = 0
                            ordercount2 = 0 : newissueqty = 0
                            newpendqty = 0 : newordqty = 0
                            newordqty = newordqty + newopngqty
                            Prnt = False : GoTo nextloop
                        End If
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, rs1.Fields("pname").Value)
                        newopngqty = 0
                        rsOpng.Filter = "PartyCode=" & rs1.Fields("pcode").Value & " and ProdNum=" & rs1.Fields("pno1").Value
                        If rsOpng.EOF = False Then
                            If rsOpng.RecordCount > 0 Then newopngqty = Val((rsOpng.Fields("opngqty").Value).ToString)
                        End If
                        rsOpng.Filter = ADODB.FilterGroupEnum.adFilterNone
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, YearEndDt2)
                        myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, newopngqty)
                        rowcount = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        newbalqty = 0 : TNewbalqty = 0
                        itemcount = 0 : ordercount = 0
                        ordercount2 = 0 : newissueqty = 0
                        newpendqty = 0 : newordqty = 0
                        newordqty = newordqty + newopngqty
                    End If
                    prodchk = rs1.Fields("pcode").Value & "|" & rs1.Fields("pname").Value

                    If Val((rs1.Fields("dtype").Value).ToString) = 0 Then GoTo nextrec

                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, " " & rs1.Fields("invno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, VB.Format(rs1.Fields("invdate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, rs1.Fields("pname").Value)
                    str1 = ""
                    str1 = rs1.Fields("qty2").Value
                    If str1.ToString.Contains(".") Then str1 = Format(Val(str1), "########0.0#")

                    If rs1.Fields("type").Value = 1 Then
                        rs.Filter = "partyy='" & Replace(rs1.Fields("partyy").Value.ToString, "'", "''") & "' and pno1=" & rs1.Fields("pno1").Value & " and invno='" & rs1.Fields("invno").Value & "'"
                        If rs.State = 1 Then
                            If rs.RecordCount > 0 Then
                                If IsDBNull(rs.Fields("ratee").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(Val(rs.Fields("ratee").Value), "########0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, 0)
                                End If
                            End If
                        End If
                        rs.Filter = ADODB.FilterGroupEnum.adFilterNone
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, Val(str1))
                        newordqty = newordqty + Val(str1)
                        newbalqty = newbalqty + Val(str1)
                        newbalqty = newbalqty + newopngqty
                        newopngqty = 0
                        If newbalqty.ToString.Contains(".") Then newbalqty = Format(Val(newbalqty), "########0.0#")
                        If NeVal = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newbalqty)
                            newpendqty = newbalqty
                        Else
                            If newbalqty > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newbalqty)
                                newpendqty = newbalqty
                            End If
                        End If
                        ordercount = ordercount + 1
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, Val(str1))
                        newissueqty = newissueqty + Val(str1)
                        newbalqty = newbalqty - Val(str1)
                        If Val(newopngqty) <> 0 Then
                            If newbalqty > 0 Then
                                newbalqty = newopngqty - newbalqty
                            Else
                                newbalqty = newopngqty + newbalqty
                            End If
                        End If
                        newopngqty = 0
                        If newbalqty.ToString.Contains(".") Then newbalqty = Format(Val(newbalqty), "########0.0#")
                        If NeVal = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newbalqty)
                            newpendqty = newbalqty
                        Else
                            If newbalqty > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newbalqty)
                                newpendqty = newbalqty
                            End If
                        End If
                        ordercount2 = ordercount2 + 1
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, (rs1.Fields("narration").Value).ToString)
                    If JK_Modprogress.JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then dbconn.Close() : Exit Sub
                    itemcount = itemcount + 1
                    rowcount = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
nextrec:
                    rs1.MoveNext()
                Loop
            Else
                JK_Modprogress.JK_CloseProgressbar()
                MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
                dbconn.Close()
                Exit Sub
            End If
        Else
            JK_Modprogress.JK_CloseProgressbar()
            MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
            dbconn.Close()
            Exit Sub
        End If
        If itemcount > 2 Or ordercount = 2 Or ordercount2 = 2 Then
            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, "Total")
            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            If newordqty.ToString.Contains(".") Then newordqty = Format(Val(newordqty), "########0.0#")
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, newordqty)
            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            If newissueqty.ToString.Contains(".") Then newissueqty = Format(Val(newissueqty), "########0.0#")
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, newissueqty)
            myform.MSHFlexGrid1.Row = rowcount : myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            If newpendqty.ToString.Contains(".") Then newpendqty = Format(Val(newpendqty), "########0.0#")
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, newpendqty)
            rowcount = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If
        myform.MSHFlexGrid1.set_ColPosition(2, myform.MSHFlexGrid1.get_Cols - 1)
        myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 1)
        If JK_Modprogress.JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1) = True Then dbconn.Close() : Exit Sub
        JK_Modprogress.JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        dbconn.Close()
        rs4 = Nothing
        rs1 = Nothing
        rsOpng = Nothing
        rs = Nothing
        GC.Collect()
    End Sub
End Class
