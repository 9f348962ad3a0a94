Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Drawing
Partial Public Class ReportEssNet
    Public Sub MR_PartyWiseOrderSale_WORKINGONLYTRANSACTED04032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal NeVal As Integer)
        On Error Resume Next
        Dim mhide As Object, s As Object, s1 As Object, o As Object, sm As Object, sm1 As Object, r As Object, s2 As Object, mktt As Object, mmgrade As Object, newpcode As Object, k As Object, newpcodee As Object, mval As Object
        Dim MsgErr As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim newalias As String, strsql As String, newaliase As String
        Dim j As Integer, MSNo As Integer, ArrProdType As Integer
        Dim TovaluedamtT As Double, m3 As Double, m5 As Double, m6 As Double, m7 As Double, m4 As Double, TotReleaseQty As Double, Totissueamt As Double, Totamount As Double, TotAvgSale As Double, TotStk As Double, mIssueTotal As Double, mOpngTotal As Double, m8 As Double
        Dim MCSNO As Long
        Dim mj, mk As Integer
        Dim pcodenonstock As Boolean = False
        Dim rs2 As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim findrecord As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim IsWsExist As Boolean = False
        Dim Setupfound As Boolean = False
        Dim Ptyspecfound As Boolean = False
        Dim MYDATE1 As Date
        Dim RefMyDate1, RefMyDate2, transpername1 As String
        Dim rscompany1 As ADODB.Recordset = New ADODB.Recordset
        Dim mobject As Object
        strsql = "select * from company"
        rscompany1 = Nothing
        rscompany1 = New ADODB.Recordset
        rscompany1.Open(strsql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        MYDATE1 = rscompany1.Fields("yearfrom").Value
        If (rscompany1.State = 1) Then
            rscompany1.Close()
        End If
        RefMyDate1 = Format(MYDATE1, "MM/dd/yy")
        RefMyDate2 = Format(cdt1.AddDays(-1), "MM/dd/yy")
        transpername1 = Format(cdt1, "dd/MM/yy")
        strsql = ""
        mj = 0
        mk = 0
        m8 = 0

        mobject = myform

        mobject.Text = "Party Wise Order And Sale Report"
        mobject.Label3.Font = New Font(mobject.Label3.Font.name.ToString, mobject.Label3.Font.size, FontStyle.Bold)
        mobject.Label3.Text = "Party Wise Order And Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If mhide = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        mobject.MSHFlexGrid1.set_Cols(8)
        mobject.MSHFlexGrid1.Rows = 3
        mobject.MSHFlexGrid1.fixedRows = 1
        mobject.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / ORD NO")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr / ORD DATE")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY / PRODUCT")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 3, "OPNG / ORDER QTY")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")

        mobject.MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
        mobject.MSHFlexGrid1.set_TextMatrix(0, 7, "REMARKS")


        mobject.MSHFlexGrid1.set_ColWidth(0, 3500)
        mobject.MSHFlexGrid1.set_ColAlignment(0, 1)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        mobject.MSHFlexGrid1.set_ColWidth(1, 2000)
        mobject.MSHFlexGrid1.set_ColAlignment(1, 1)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        mobject.MSHFlexGrid1.set_ColWidth(2, 5)
        mobject.MSHFlexGrid1.set_ColAlignment(2, 1)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)


        mobject.MSHFlexGrid1.set_ColWidth(3, 2100)
        mobject.MSHFlexGrid1.set_ColAlignment(3, 7)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)

        mobject.MSHFlexGrid1.set_ColWidth(4, 1200)
        mobject.MSHFlexGrid1.set_ColAlignment(4, 7)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

        mobject.MSHFlexGrid1.set_ColWidth(5, 1500)
        mobject.MSHFlexGrid1.set_ColAlignment(5, 7)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

        mobject.MSHFlexGrid1.set_ColWidth(6, 1400)
        mobject.MSHFlexGrid1.set_ColAlignment(6, 7)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        mobject.MSHFlexGrid1.set_ColWidth(7, 2000)
        mobject.MSHFlexGrid1.set_ColAlignment(7, 1)
        mobject.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)

        JK_ShowProgressbar("Party Wise Order And Sale Report ", "Preparing...", myform, 0, 0, "")
        s = ""

        j = 2
        MSNo = 0
        Totissueamt = 0
        TovaluedamtT = 0
        m3 = 0
        m4 = 0
        m5 = 0
        m7 = 0
        m6 = 0
        TotReleaseQty = 0
        mIssueTotal = 0
        mOpngTotal = 0
        s1 = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,orderin.Narration,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty, Sum(OrderIndetail.ReleaseQty) As relqty, Sum(OrderIndetail.amount) As amt, Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) As RelAmt, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname "
        rs3 = Nothing
        rs3 = New ADODB.Recordset()
        rs3.Open(s1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


        findrecord = Nothing
        findrecord = New ADODB.Recordset
        findrecord.Open(s1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        o = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,sale.remarks as narration,party.pcode, party.pname As partyy,sum(saledetail.quantity+saledetail.freequantity) as qty,0 as relqty,0 as amt,0 as relamt, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "#  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname,sale.REMARKS"


        strsql = "Select type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno,sum(qty) as qty2,sum(relqty) as relqty2,sum(amt) as amt2,sum(relamt) as relamt2 from (" & s1 & " union all " & o & ") where pno1 in (" & Rsource1 & ") and pcode in (" & P_TPROD1 & ") group by type,pno1,pname,invno,invdate,narration,pcode,partyy, city,districtname ,csno order by partyy,pname,invdate,type,csno"


        rs2 = Nothing
        rs2 = New ADODB.Recordset
        rs2.Open(strsql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


        sm = ""

        sm = "Select '1' as type, Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date as invdate,party.pcode, party.pname As partyy, Sum(OrderIndetail.quantity+OrderIndetail.free) As qty5,0 as qty6, party.city,district.districtname,OrderIn.sno as csno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date >= # " & RefMyDate1 & "# and OrderIn.Date <= # " & RefMyDate2 & " # GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,party.pcode, party.pname, party.city,district.districtname "

        sm1 = ""
        sm1 = "select '2' as type,product.pno1,product.pname,'SALE-' & sale.invno as sno,sale.invdate,party.pcode, party.pname As partyy,0 as qty5,sum(saledetail.quantity+saledetail.freequantity) as qty6, party.city,district.districtname ,sale.csno from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where sale.invDate >= # " & RefMyDate1 & "# and sale.invDate <= # " & RefMyDate2 & " #  group by sale.invno,sale.csno,sale.invdate,product.pname,product.pno1,party.pname,party.pcode, party.city,district.districtname"

        r = ""
        r = "Select PartyCode,Party,ProdNum,Product,(qty3-qty4) as opngqty from(Select pcode as PartyCode,partyy as Party,pno1 as ProdNum,pname as Product,sum(qty5) as qty3,sum(qty6) as qty4 from (" & sm & " union all " & sm1 & ") group by pcode,partyy,pno1,pname) Order by party,Product"

        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(r, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        If (JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1)) Then
            GoTo ending1
        End If

        s2 = "Select Product.pno1,Product.pname,'S-ORD-' & OrderIn.sno as invno, OrderIn.Date,orderin.Narration,party.pcode, party.pname As partyy, party.city,district.districtname,last(OrderIndetail.rate) As ratee,OrderIn.sno FROM (((OrderIn LEFT JOIN OrderIndetail On OrderIn.sno = OrderIndetail.sno) LEFT JOIN party On OrderIn.pcode = party.pcode) LEFT JOIN district On party.partydistrict = district.districtno)left join product On orderindetail.pno1=product.pno1 WHERE OrderIn.Date BETWEEN #" & p_Dt1 & "# And #" & p_Dt2 & "# And party.pcode In (" & P_TPROD1 & ")  And orderindetail.pno1 In(" & Rsource1 & ")GROUP BY Product.pno1,Product.pname,OrderIn.sno, OrderIn.Date,orderin.Narration,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname,Product.pname, OrderIn.Date, OrderIn.sno"

        rs4 = Nothing
        rs4 = New ADODB.Recordset()
        rs4.Open(s2, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ArrProdType = rs4.RecordCount

        mktt = 0

        If rs2.State = 1 Then
            If rs2.RecordCount > 0 Then
                Do While Not rs2.EOF

                    If (JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1)) Then
                        GoTo ending1
                    End If

                    newalias = rs2.Fields("partyy").Value

                    mmgrade = rs2.Fields("pcode").Value & "|" & rs2.Fields("pname").Value

                    If mmgrade <> newpcode Then

                        If (k > 2) Or (mj = 2) Or (mk = 2) Then
                            pcodenonstock = True
                            GoTo cont
                        End If

                    End If
cont01:
                    If newalias <> newaliase Then
                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 0
                        mobject.MSHFlexGrid1.CellFontBold = True
                        mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
                        mobject.MSHFlexGrid1.set_TextMatrix(j, 0, rs2.Fields("partyy").Value)

                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 1
                        mobject.MSHFlexGrid1.CellFontBold = True
                        mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
                        mobject.MSHFlexGrid1.set_TextMatrix(j, 1, IIf(IsDBNull(rs2.Fields("districtname").Value), "", rs2.Fields("districtname").Value))

                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 2
                        mobject.MSHFlexGrid1.CellFontBold = True
                        mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
                        mobject.MSHFlexGrid1.set_TextMatrix(j, 2, rs2.Fields("city").Value)


                        j = mobject.MSHFlexGrid1.Rows
                        mobject.MSHFlexGrid1.Rows = mobject.MSHFlexGrid1.Rows + 1
                        k = 0
                        mj = 0
                        mk = 0
                        mIssueTotal = 0
                        mOpngTotal = 0
                        Totamount = Totamount + MSNo
                        MSNo = 0
                        Totissueamt = 0
                        TotStk = 0
                        TotAvgSale = 0
                        TovaluedamtT = 0
                        MCSNO = 0
                        m5 = 0
                        m7 = 0
                        m8 = 0
                    End If
                    newaliase = rs2.Fields("partyy").Value

                    newpcodee = rs2.Fields("pcode").Value
cont:
                    If mmgrade <> newpcode Then

                        If (k > 2) Or (mj = 2) Or (mk = 2) Then
                            mobject.MSHFlexGrid1.Row = j
                            mobject.MSHFlexGrid1.Col = 0
                            mobject.MSHFlexGrid1.CellFontBold = True
                            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
                            mobject.MSHFlexGrid1.set_TextMatrix(j, 0, "Total")

                            mobject.MSHFlexGrid1.Row = j
                            mobject.MSHFlexGrid1.Col = 3
                            mobject.MSHFlexGrid1.CellFontBold = True
                            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

                            If Totissueamt.ToString.Contains(".") Then
                                Totissueamt = Format(Val(Totissueamt), "########0.0#")
                            End If

                            mobject.MSHFlexGrid1.set_TextMatrix(j, 3, Totissueamt)

                            mobject.MSHFlexGrid1.Row = j
                            mobject.MSHFlexGrid1.Col = 4
                            mobject.MSHFlexGrid1.CellFontBold = True
                            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

                            If TovaluedamtT.ToString.Contains(".") Then
                                TovaluedamtT = Format(Val(TovaluedamtT), "########0.0#")
                            End If

                            mobject.MSHFlexGrid1.set_TextMatrix(j, 4, TovaluedamtT)

                            mobject.MSHFlexGrid1.Row = j
                            mobject.MSHFlexGrid1.Col = 5
                            mobject.MSHFlexGrid1.CellFontBold = True
                            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

                            If m8.ToString.Contains(".") Then
                                m8 = Format(Val(m8), "########0.0#")
                            End If

                            mobject.MSHFlexGrid1.set_TextMatrix(j, 5, m8)
                            m8 = 0

                            j = mobject.MSHFlexGrid1.Rows
                            mobject.MSHFlexGrid1.Rows = mobject.MSHFlexGrid1.Rows + 1
                        End If

                        If pcodenonstock Then
                            mIssueTotal = 0
                            mOpngTotal = 0
                            k = 0
                            mj = 0
                            mk = 0
                            TovaluedamtT = 0
                            m8 = 0
                            Totissueamt = 0
                            Totissueamt = Totissueamt + mktt
                            pcodenonstock = False
                            GoTo cont01
                        End If

                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 0
                        mobject.MSHFlexGrid1.CellFontBold = True
                        mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
                        mobject.MSHFlexGrid1.set_TextMatrix(j, 0, rs2.Fields("pname").Value)

                        mktt = 0

                        rs1.Filter = "PartyCode=" & rs2.Fields("pcode").Value & " and ProdNum=" & rs2.Fields("pno1").Value

                        If Not rs1.EOF Then
                            If rs1.RecordCount > 0 Then
                                mktt = Val(rs1.Fields("opngqty").Value.ToString)
                            End If
                        End If
                        rs1.Filter = FilterGroupEnum.adFilterNone

                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 1
                        mobject.MSHFlexGrid1.CellFontBold = True

                        mobject.MSHFlexGrid1.set_TextMatrix(j, 1, transpername1)

                        mobject.MSHFlexGrid1.Row = j
                        mobject.MSHFlexGrid1.Col = 3
                        mobject.MSHFlexGrid1.CellFontBold = True

                        mobject.MSHFlexGrid1.set_TextMatrix(j, 3, mktt)

                        j = mobject.MSHFlexGrid1.Rows
                        mobject.MSHFlexGrid1.Rows = mobject.MSHFlexGrid1.Rows + 1

                        mIssueTotal = 0
                        mOpngTotal = 0
                        k = 0
                        mj = 0
                        mk = 0
                        TovaluedamtT = 0
                        m8 = 0
                        Totissueamt = 0
                        Totissueamt = Totissueamt + mktt

                    End If

                    newpcode = rs2.Fields("pcode").Value & "|" & rs2.Fields("pname").Value

                    mobject.MSHFlexGrid1.set_TextMatrix(j, 0, " " & rs2.Fields("invno").Value)

                    mobject.MSHFlexGrid1.set_TextMatrix(j, 1, Format(rs2.Fields("invdate").Value, "dd/MM/yy"))

                    mobject.MSHFlexGrid1.set_TextMatrix(j, 2, rs2.Fields("pname").Value)


                    mval = ""

                    mval = rs2.Fields("qty2").Value

                    If mval.ToString.Contains(".") Then
                        mval = Format(Val(mval), "########0.0#")
                    End If

                    If rs2.Fields("type").Value = 1 Then
                        rs4.Filter = "partyy='" & Replace(rs2.Fields("partyy").Value & "", "'", "''") & "' and pno1=" & rs2.Fields("pno1").Value & " and invno='" & rs2.Fields("invno").Value & "'"


                        If rs4.State = 1 Then
                            If rs4.RecordCount > 0 Then
                                If Not IsDBNull(rs4.Fields("ratee").Value) Then
                                    mobject.MSHFlexGrid1.set_TextMatrix(j, 6, Format(Val(rs4.Fields("ratee").Value), "########0.00"))
                                Else
                                    mobject.MSHFlexGrid1.set_TextMatrix(j, 6, 0)


                                End If
                            End If

                        End If

                        rs4.Filter = FilterGroupEnum.adFilterNone


                        mobject.MSHFlexGrid1.set_TextMatrix(j, 3, Val(mval))

                        Totissueamt = Totissueamt + Val(mval)
                        mIssueTotal = mIssueTotal + Val(mval)
                        mIssueTotal = mIssueTotal + mktt
                        mktt = 0

                        If mIssueTotal.ToString.Contains(".") Then
                            mIssueTotal = Format(Val(mIssueTotal), "########0.0#")
                        End If

                        If NeVal = 1 Then
                            mobject.MSHFlexGrid1.set_TextMatrix(j, 5, mIssueTotal)
                            m8 = mIssueTotal
                        Else
                            If mIssueTotal > 0 Then
                                mobject.MSHFlexGrid1.set_TextMatrix(j, 5, mIssueTotal)
                                m8 = mIssueTotal

                            End If
                        End If

                        mj = mj + 1
                    Else

                        mobject.MSHFlexGrid1.set_TextMatrix(j, 4, Val(mval))
                        TovaluedamtT = TovaluedamtT + Val(mval)
                        mIssueTotal = mIssueTotal - Val(mval)

                        If Val(mktt) <> 0 Then

                            If mIssueTotal > 0 Then
                                mIssueTotal = mktt - mIssueTotal
                            Else
                                mIssueTotal = mktt + mIssueTotal
                            End If

                        End If

                        mktt = 0

                        If mIssueTotal.ToString.Contains(".") Then
                            mIssueTotal = Format(Val(mIssueTotal), "########0.0#")
                        End If

                        If NeVal = 1 Then
                            mobject.MSHFlexGrid1.set_TextMatrix(j, 5, mIssueTotal)
                            m8 = mIssueTotal
                        Else
                            If mIssueTotal > 0 Then
                                mobject.MSHFlexGrid1.set_TextMatrix(j, 5, mIssueTotal)
                                m8 = mIssueTotal

                            End If
                        End If
                        mk = mk + 1
                    End If


                    mobject.MSHFlexGrid1.set_TextMatrix(j, 7, rs2.Fields("narration").Value.ToString)

                    If (JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1)) Then
                        GoTo ending1
                    End If
                    k = k + 1

                    j = mobject.MSHFlexGrid1.Rows
                    mobject.MSHFlexGrid1.Rows = mobject.MSHFlexGrid1.Rows + 1

                    rs2.MoveNext()

                Loop
            Else
                JK_CloseProgressbar()
                MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
                cn.Close()
                Exit Sub
            End If
        Else

            JK_CloseProgressbar()
            MsgBox("NO Transaction Exist For The Current Selection!!, Exiting...")
            cn.Close()
            Exit Sub
        End If


        If (k > 2) Or (mj = 2) Or (mk = 2) Then
            mobject.MSHFlexGrid1.Row = j
            mobject.MSHFlexGrid1.Col = 0
            mobject.MSHFlexGrid1.CellFontBold = True
            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow
            mobject.MSHFlexGrid1.set_TextMatrix(j, 0, "Total")

            mobject.MSHFlexGrid1.Row = j
            mobject.MSHFlexGrid1.Col = 3
            mobject.MSHFlexGrid1.CellFontBold = True
            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

            If Totissueamt.ToString.Contains(".") Then
                Totissueamt = Format(Val(Totissueamt), "########0.0#")
            End If

            mobject.MSHFlexGrid1.set_TextMatrix(j, 3, Totissueamt)


            mobject.MSHFlexGrid1.Row = j
            mobject.MSHFlexGrid1.Col = 4
            mobject.MSHFlexGrid1.CellFontBold = True
            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

            If TovaluedamtT.ToString.Contains(".") Then
                TovaluedamtT = Format(Val(TovaluedamtT), "########0.0#")
            End If

            mobject.MSHFlexGrid1.set_TextMatrix(j, 4, TovaluedamtT)

            mobject.MSHFlexGrid1.Row = j
            mobject.MSHFlexGrid1.Col = 5
            mobject.MSHFlexGrid1.CellFontBold = True
            mobject.MSHFlexGrid1.CellBackColor = Color.Yellow

            If m8.ToString.Contains(".") Then
                m8 = Format(Val(m8), "########0.0#")
            End If

            mobject.MSHFlexGrid1.set_TextMatrix(j, 5, m8)

            j = mobject.MSHFlexGrid1.Rows
            mobject.MSHFlexGrid1.Rows = mobject.MSHFlexGrid1.Rows + 1

        End If

        myform.MSHFlexGrid1.set_ColPosition(2, mobject.MSHFlexGrid1.get_Cols - 1)
        myform.MSHFlexGrid1.set_Cols(mobject.MSHFlexGrid1.get_Cols - 1)
        If (JK_ReSetProgressbar("Party Wise Order And Sale Report", "Preparing...", 0, 0, "", -1)) Then
            GoTo ending1
        End If
        JK_CloseProgressbar()

        WriteUserlog(mobject.Text, Mid(mobject.Label3.Text, 1, 200), constring, Module1.LoginOperator)
        mobject = Nothing
        cn.Close()
        rs3 = Nothing
        rs2 = Nothing
        rs1 = Nothing
        rs4 = Nothing
        GC.Collect()
        Exit Sub
ending1:
        cn.Close()
    End Sub


End Class
