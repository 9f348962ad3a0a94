Imports System.Drawing

Partial Public Class ReportEssNet
    Public Sub ProductWiseSaleReportDetailCompanyAArea(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, _
                       ByVal C_Group As Boolean, ByVal qtype As Integer, ByVal P_Comp As String, ByVal p_Area As String, ByVal p_AreaName As String, ByVal p_CompName As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim g As New clsPmsErrorLog
        Dim k As String
        Dim q As String
        Dim s As String
        Dim AreaA As String
        Dim ll As String
        Dim CompanyA As String
        Dim msgg As String
        Dim Cnt1 As Integer
        Dim proc As Integer
        Dim SR As Integer
        Dim TCnt2 As Integer
        Dim TCnt3 As Integer
        Dim TCnt1 As Integer
        Dim Cnt2 As Integer
        Dim LCnt As Integer
        Dim SCNT1 As Double
        Dim SCNT2 As Double
        Dim SCNT3 As Double
        Dim SCNT4 As Double
        Dim SCNT5 As Double
        Dim SCNT6 As Double
        Dim TSCNT1 As Double
        Dim TSCNT2 As Double
        Dim TSCNT3 As Double
        Dim TSCNT4 As Double
        Dim TSCNT5 As Double
        Dim TSCNT6 As Double
        Dim GSCNT1 As Double
        Dim GSCNT2 As Double
        Dim GSCNT3 As Double
        Dim GSCNT4 As Double
        Dim GSCNT5 As Double
        Dim GSCNT6 As Double
        Dim pms_cnt As New ADODB.Connection
        pms_cnt.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim pms_rs As New ADODB.Recordset
        Dim pmsr As New ADODB.Recordset

        If letterformat = 0 Then myform.Show() Else myform.Hide()

        If pmsr.State = 1 Then pmsr.Close()
        pmsr.Open("select * from parameter", pms_cnt, ADODB.CursorTypeEnum.adOpenStatic)
        Dim Cpn(14) As String
        With myform
        SR = 0
        Cpn(1) = "INV NO"
        SR = SR + 1
        Cpn(2) = "INV DATE"
        SR = SR + 1
        Cpn(3) = "PARTY"
        SR = SR + 1
        Cpn(4) = "ADDRESS"
        SR = SR + 1
        Cpn(5) = "CITY"
        SR = SR + 1
        Cpn(6) = "PRODUCT NAME"
        SR = SR + 1
        Cpn(7) = BatchName(constring)
        SR = SR + 1
        Cpn(8) = "QTY"
        SR = SR + 1
        Cpn(9) = "FREE"
        SR = SR + 1
        Cpn(10) = "RATE"
        SR = SR + 1
        Cpn(11) = "AMT"
        SR = SR + 1
        Cpn(12) = "DISC"
        SR = SR + 1
        Cpn(13) = "TAX"
        SR = SR + 1
        Cpn(14) = "AMT"
        SR = SR + 1
        myform.MSHFlexGrid1.Cols = SR
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1

        For Cnt1 = 1 To SR
            myform.MSHFlexGrid1.TextMatrix(0, Cnt1 - 1) = Cpn(Cnt1)
        Next

        myform.MSHFlexGrid1.ColWidth(0) = 1800
        myform.MSHFlexGrid1.ColWidth(1) = 1100
        myform.MSHFlexGrid1.ColWidth(2) = 2800
        myform.MSHFlexGrid1.ColWidth(3) = 2800
        myform.MSHFlexGrid1.ColWidth(4) = 1500
        myform.MSHFlexGrid1.ColWidth(5) = 2800
        myform.MSHFlexGrid1.ColWidth(6) = 1400
        myform.MSHFlexGrid1.ColWidth(7) = 800
        myform.MSHFlexGrid1.ColWidth(8) = 800
        myform.MSHFlexGrid1.ColWidth(9) = 1000
        myform.MSHFlexGrid1.ColWidth(10) = 1500
        myform.MSHFlexGrid1.ColWidth(11) = 1200
        myform.MSHFlexGrid1.ColWidth(12) = 1200
        myform.MSHFlexGrid1.ColWidth(13) = 1500

        myform.MSHFlexGrid1.ColAlignment(0) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(0) = 1
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(1) = 1
        myform.MSHFlexGrid1.ColAlignment(2) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(2) = 1
        myform.MSHFlexGrid1.ColAlignment(3) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(3) = 1
        myform.MSHFlexGrid1.ColAlignment(4) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(4) = 1
        myform.MSHFlexGrid1.ColAlignment(5) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(5) = 1
        myform.MSHFlexGrid1.ColAlignment(6) = 1
        myform.MSHFlexGrid1.ColAlignmentfixed(6) = 1
        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(7) = 7
        myform.MSHFlexGrid1.ColAlignment(8) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(8) = 7
        myform.MSHFlexGrid1.ColAlignment(9) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(9) = 7
        myform.MSHFlexGrid1.ColAlignment(10) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(10) = 7
        myform.MSHFlexGrid1.ColAlignment(11) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(11) = 7
        myform.MSHFlexGrid1.ColAlignment(12) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(12) = 7
        myform.MSHFlexGrid1.ColAlignment(13) = 7
        myform.MSHFlexGrid1.ColAlignmentfixed(13) = 7


        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Sale Report Area Company Wise Detail "
        If p_AreaName <> "" And p_CompName <> "" Then
            myform.Label3.Text = "Sale Report Area, Company Wise Detail, [ " & p_AreaName & " , " & p_CompName & " ]  From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Cnt1 = 1
        Else
            myform.Label3.Text = "Sale Report Area, Company Wise Detail,  From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Cnt1 = 2
        End If
        k = "Sale Report Area, Company Wise Detail,  From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        Cnt1 = 2
        If qtype = 1 Then
            q = "SELECT sale.type as type,sale.invno as invno,sale.invdate as invdate,party.pcode as pcode,party.pname as PartyName,party.address1 as address1,party.city as city, saledetail.quantity as quantity,saledetail.freequantity as freequantity,saledetail.rate as rate,product.pname as ProductName,saledetail.batchno as batchno, area.areaname as areaname,party_1.pname as CompanyName,saledetail.discount as discount,saledetail.tax as tax FROM (((((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and area.areano in (" & p_Area & ") and product.company in (" & P_Comp & ") ORDER BY area.areaname,party_1.pname,sale.invdate"
        ElseIf qtype = 2 Then
            q = "SELECT transferout.type as type,transferout.invno as invno,transferout.invdate as invdate,party.pcode as pcode,party.pname as PartyName,party.address1 as address1,party.city as city, transferoutdetail.quantity as quantity,transferoutdetail.freequantity as freequantity,transferoutdetail.rate as rate,product.pname as ProductName,transferoutdetail.batchno as batchno, area.areaname as areaname,party_1.pname as CompanyName,transferoutdetail.discount as discount,transferoutdetail.tax as tax FROM (((((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and area.areano in (" & p_Area & ") and product.company in (" & P_Comp & ") ORDER BY area.areaname,party_1.pname,transferout.invdate"
        ElseIf qtype = 3 Then
            q = "SELECT type,invno,invdate,pcode,PartyName,address1,city,quantity,freequantity,rate,ProductName,batchno,areaname,CompanyName,discount,tax " & _
            "FROM ( SELECT sale.type as type,sale.invno as invno,sale.invdate as invdate,party.pcode as pcode,party.pname as PartyName,party.address1 as address1,party.city as city, saledetail.quantity as quantity,saledetail.freequantity as freequantity,saledetail.rate as rate,product.pname as ProductName,saledetail.batchno as batchno, area.areaname as areaname,party_1.pname as CompanyName,saledetail.discount as discount,saledetail.tax as tax FROM (((((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
"where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and area.areano in (" & p_Area & ") and product.company in (" & P_Comp & ") " & _
"UNION " & _
"SELECT transferout.type as type,transferout.invno as invno,transferout.invdate as invdate,party.pcode as pcode,party.pname as PartyName,party.address1 as address1,party.city as city, transferoutdetail.quantity as quantity,transferoutdetail.freequantity as freequantity,transferoutdetail.rate as rate,product.pname as ProductName,transferoutdetail.batchno as batchno, area.areaname as areaname,party_1.pname as CompanyName,transferoutdetail.discount as discount,transferoutdetail.tax as tax " & _
"FROM (((((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
"where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and area.areano in (" & p_Area & ") and product.company in (" & P_Comp & ")) ORDER BY areaname, CompanyName, invdate"
        End If

        pms_rs = Nothing
        pms_rs = New ADODB.Recordset
        Err.Clear()
        pms_rs.Open(q, pms_cnt, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            pms_cnt.Close()
            Exit Sub
        End If
        If pms_rs.RecordCount > 0 Then pms_rs.MoveFirst() Else Exit Sub
        Do While Not pms_rs.EOF
            LCnt = pms_rs.AbsolutePosition
            Cnt2 = LCnt
            k = "Sale Report Area Company Wise Detail - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(Cnt2) = 1 Then
                proc = pmsSetProcess("Please Wait !!! Preparing Report.....", k)
            Else
                If pmsProcessStatus(proc, "") = True Then Exit Sub
            End If
            msgg = "Gathering Information....."
            AreaA = pms_rs.Fields("areaname").Value
            CompanyA = pms_rs.Fields("CompanyName").Value
            If LTrim(RTrim(AreaA)) <> LTrim(RTrim(ll)) Then
                If C_Group = True Then
                    If LTrim(RTrim(CompanyA)) <> LTrim(RTrim(s)) Then
                        If TCnt3 > 1 Then
                            'Company Wise
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "C.Total : " & CStr(TCnt3)
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = SCNT1

                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = SCNT2
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(SCNT3, "########0.00")
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(SCNT4, "########0.00")
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(SCNT5, "########0.00")
                            myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(SCNT6, "########0.00")
                            Cnt1 = Cnt1 + 1
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        End If
                            TCnt3 = 0
                            SCNT1 = 0
                            SCNT2 = 0
                            SCNT3 = 0
                            SCNT4 = 0
                            SCNT5 = 0
                            SCNT6 = 0

                    End If
                End If
                If TCnt2 > 1 Then
                    'Area Total

                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "A.Total : " & CStr(TCnt2)
                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 7
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = TSCNT1
                    myform.MSHFlexGrid1.Row = Cnt1

                    myform.MSHFlexGrid1.Col = 8
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = TSCNT2
                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 10
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(TSCNT3, "########0.00")
                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 11
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(TSCNT4, "########0.00")
                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 12
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(TSCNT5, "########0.00")
                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 13
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(TSCNT6, "########0.00")
                    Cnt1 = Cnt1 + 1     'Advance
                    'Add One Row

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                End If

                TCnt2 = 0
                TSCNT1 = 0
                TSCNT2 = 0
                TSCNT3 = 0
                TSCNT4 = 0
                TSCNT5 = 0
                TSCNT6 = 0

                myform.MSHFlexGrid1.Row = Cnt1
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = pms_rs.Fields("areaname").Value
                Cnt1 = Cnt1 + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            End If

            If C_Group = True Then

                If LTrim(RTrim(CompanyA)) <> LTrim(RTrim(s)) Then
                    If TCnt3 > 1 Then
                        'Company Wise
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "C.Total : " & CStr(TCnt3)
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = SCNT1
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = SCNT2
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(SCNT3, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(SCNT4, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(SCNT5, "########0.00")
                        myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(SCNT6, "########0.00")
                        Cnt1 = Cnt1 + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    End If

                    TCnt3 = 0
                    SCNT1 = 0
                    SCNT2 = 0
                    SCNT3 = 0
                    SCNT4 = 0
                    SCNT5 = 0
                    SCNT6 = 0

                    myform.MSHFlexGrid1.Row = Cnt1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = pms_rs.Fields("CompanyName").Value
                    Cnt1 = Cnt1 + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                End If

            End If

            If pms_rs.Fields("Type").Value = "SALE" Then
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = pmsr.Fields("salereportword").Value & "-" & pms_rs.Fields("invno").Value
            Else
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = pmsr.Fields("toutreportword").Value & "-" & pms_rs.Fields("invno").Value

            End If
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 1) = Format(pms_rs.Fields("invdate").Value, "dd/MM/yy")
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 2) = pms_rs.Fields("PartyName").Value
            If Not IsDBNull(pms_rs.Fields("address1").Value) Then
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 3) = pms_rs.Fields("address1").Value
            End If
            If Not IsDBNull(pms_rs.Fields("City").Value) Then
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 4) = pms_rs.Fields("City").Value
            End If

            myform.MSHFlexGrid1.TextMatrix(Cnt1, 5) = pms_rs.Fields("ProductName").Value
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 6) = pms_rs.Fields("batchno").Value
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = pms_rs.Fields("quantity").Value
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = pms_rs.Fields("freequantity").Value
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 9) = Format(pms_rs.Fields("rate").Value, "########0.00")
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(Val(pms_rs.Fields("quantity").Value) * Val(pms_rs.Fields("rate").Value), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(pms_rs.Fields("discount").Value, "########0.00")
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(pms_rs.Fields("tax").Value, "########0.00")
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(pms_rs.Fields("quantity").Value * pms_rs.Fields("rate").Value + pms_rs.Fields("tax").Value - pms_rs.Fields("discount").Value, "########0.00")

            TCnt2 = TCnt2 + 1
            TCnt3 = TCnt3 + 1
            TCnt1 = TCnt1 + 1

            SCNT1 = SCNT1 + Val(pms_rs.Fields("quantity").Value)
            TSCNT1 = TSCNT1 + Val(pms_rs.Fields("quantity").Value)
            GSCNT1 = GSCNT1 + Val(pms_rs.Fields("quantity").Value)

            SCNT2 = SCNT2 + Val(pms_rs.Fields("freequantity").Value)
            TSCNT2 = TSCNT2 + Val(pms_rs.Fields("freequantity").Value)
            GSCNT2 = GSCNT2 + Val(pms_rs.Fields("freequantity").Value)

            SCNT3 = SCNT3 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 10))
            TSCNT3 = TSCNT3 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 10))
            GSCNT3 = GSCNT3 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 10))
            SCNT4 = SCNT4 + Val(pms_rs.Fields("discount").Value)
            TSCNT4 = TSCNT4 + Val(pms_rs.Fields("discount").Value)
            GSCNT4 = GSCNT4 + Val(pms_rs.Fields("discount").Value)

            SCNT5 = SCNT5 + Val(pms_rs.Fields("tax").Value)
            TSCNT5 = TSCNT5 + Val(pms_rs.Fields("tax").Value)
            GSCNT5 = GSCNT5 + Val(pms_rs.Fields("tax").Value)

            SCNT6 = SCNT6 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 13))
            TSCNT6 = TSCNT6 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 13))
            GSCNT6 = GSCNT6 + Val(myform.MSHFlexGrid1.TextMatrix(Cnt1, 13))
            ll = pms_rs.Fields("areaname").Value
            s = pms_rs.Fields("CompanyName").Value
            Cnt1 = Cnt1 + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            pms_rs.MoveNext()
        Loop
        If C_Group = True Then
            If TCnt3 > 1 Then
                'Company Wise
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "C.Total : " & CStr(TCnt3)
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = SCNT1

                myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = SCNT2
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(SCNT3, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(SCNT4, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(SCNT5, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(SCNT6, "########0.00")
                Cnt1 = Cnt1 + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            End If
        End If
        If TCnt2 > 1 Then
            Cnt1 = Cnt1 + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True


            myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "A.Total : " & CStr(TCnt2)
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = TSCNT1
            myform.MSHFlexGrid1.Row = Cnt1

            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = TSCNT2
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = Format(TSCNT3, "########0.00")
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 11
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(TSCNT4, "########0.00")
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 12
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(TSCNT5, "########0.00")
            myform.MSHFlexGrid1.Row = Cnt1
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(TSCNT6, "########0.00")

            Cnt1 = Cnt1 + 1     'Advance
            'Add One Row

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        Cnt1 = Cnt1 + 1
        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 0) = "G. Total :" & CStr(TCnt1)
        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 7) = GSCNT1
        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 8) = GSCNT2
        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 10) = GSCNT3

        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 11
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 11) = Format(GSCNT4, "########0.00")

        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 12) = Format(GSCNT5, "########0.00")

        myform.MSHFlexGrid1.Row = Cnt1
        myform.MSHFlexGrid1.Col = 13
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(Cnt1, 13) = Format(GSCNT6, "########0.00")
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        pmsCloseProcess(proc)
        If Not IsNothing(pms_rs) Then
            If pms_rs.State = 1 Then pms_rs.Close() : pms_rs = Nothing
        End If
        End With

    End Sub

End Class
