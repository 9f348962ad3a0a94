Partial Public Class ReportEssNet

    Public Sub SaleReportDistrictProductCompanyArea(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As DateTime, ByVal cdt2 As DateTime, ByVal C_Group As Boolean, ByVal qtype As Integer, ByVal P_Comp As String, ByVal p_Area As String, ByVal p_AreaName As String, ByVal p_CompName As String, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String, ByVal letterformat As Integer)

        Dim F_Grid As Object
        On Error Resume Next
        Dim errh As New clsPmsErrorLog
        Dim cnx As New ADODB.Connection

        cnx.Open(constring)
        Dim av As String

        Dim sb As String
        Dim rc As Integer
        Dim lop As String = ""
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        Dim gm As String
        Dim io, jk As String
        Dim sll As String
        Dim lastarea As String
        Dim rowno As Integer
        Dim initval As Integer
        Dim areacnt As Integer
        Dim rcnt As Integer
        Dim tpq, tpf, tpr As Double
        Dim tnq, tnf, tnr As Double
        Dim ts As Double
        Dim tsd As Double
        Dim gs As Double
        Dim gsd As Double
        Dim rh As Integer
        Dim tcx As Double
        Dim tcf As Double
        Dim tcr As Double
        Dim tns As Double
        Dim tnsd As Double
        Dim tnet As Double
        Dim tcnet As Double
        Dim tnetall As Double
        Dim rst As ADODB.Recordset

        F_Grid = myform
        Dim MsHFlexGridTitle(8) As String
        MsHFlexGridTitle(1) = "PNO"
        MsHFlexGridTitle(2) = "AREA / PRODUCT"
        MsHFlexGridTitle(3) = "QTY"
        MsHFlexGridTitle(4) = "FREE"
        MsHFlexGridTitle(5) = "RPL"
        MsHFlexGridTitle(6) = "AMT"
        MsHFlexGridTitle(7) = "DISC"
        MsHFlexGridTitle(8) = "NET AMT"

        F_Grid.MSHFlexGrid1.Rows = 3
        F_Grid.MSHFlexGrid1.Cols = 8
        F_Grid.MSHFlexGrid1.Fixedrows = 1
        For rowno = 1 To 8
            F_Grid.MSHFlexGrid1.TextMatrix(0, rowno - 1) = MsHFlexGridTitle(rowno)
        Next rowno

        F_Grid.MSHFlexGrid1.ColWidth(0) = 800
        F_Grid.MSHFlexGrid1.ColWidth(1) = 3000
        F_Grid.MSHFlexGrid1.ColWidth(2) = 1000


        F_Grid.MSHFlexGrid1.ColWidth(3) = 800
        F_Grid.MSHFlexGrid1.ColWidth(4) = 1000
        F_Grid.MSHFlexGrid1.ColWidth(5) = 1500
        F_Grid.MSHFlexGrid1.ColWidth(6) = 1200
        F_Grid.MSHFlexGrid1.ColWidth(7) = 1500


        F_Grid.MSHFlexGrid1.ColAlignment(0) = 1
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(0) = 1

        F_Grid.MSHFlexGrid1.ColAlignment(1) = 1
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(1) = 1

        F_Grid.MSHFlexGrid1.ColAlignment(2) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(2) = 7

        F_Grid.MSHFlexGrid1.ColAlignment(3) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(3) = 7

        F_Grid.MSHFlexGrid1.ColAlignment(4) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(4) = 7

        F_Grid.MSHFlexGrid1.ColAlignment(5) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(5) = 7

        F_Grid.MSHFlexGrid1.ColAlignment(6) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(6) = 7

        F_Grid.MSHFlexGrid1.ColAlignment(7) = 7
        F_Grid.MSHFlexGrid1.ColAlignmentfixed(7) = 7

        F_Grid.Text = "Sale Report Area, Company Wise Summary"
        F_Grid.Label3.Font = New Font(F_Grid.Label3.Font.name.ToString, F_Grid.Label3.Font.size, FontStyle.Bold)

        If p_AreaName <> "" And p_CompName <> "" Then
            F_Grid.Label3.Text = "Sale Report Area, Company Summary [ " & p_AreaName & " , " & p_CompName & " ] From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            rowno = 1
        Else
            F_Grid.Label3.Text = "Sale Report Area, Company Summary " & " From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            rowno = 2
        End If

        av = "Sale Report Area Company Summary  From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If qtype = 1 Then
            sb = "SELECT Sum(saledetail.quantity) AS ss, Sum(saledetail.freequantity) AS ssfree, Sum(saledetail.repqty) AS ssrepl, Sum(quantity*rate) AS sss, " & _
            "Sum(saledetail.discount) AS sssdis, area.areaname AS areaname,product.Pno1 as Pno1,product.pname AS ProductName, party_1.pname as Company1 FROM (((((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
            "where area.areano IN(" & p_Area & ") and product.company IN (" & P_Comp & ") and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# " & _
            "GROUP BY area.areaname,product.Pno1,product.pname,party_1.pname ORDER BY area.areaname,party_1.pname,product.pname"

        End If

        If qtype = 2 Then
            sb = "SELECT Sum(transferoutdetail.quantity) AS ss, Sum(transferoutdetail.freequantity) AS ssfree, Sum(transferoutdetail.repqty) AS ssrepl, Sum(quantity*rate) AS sss, " & _
            "Sum(transferoutdetail.discount) AS sssdis, area.areaname AS areaname,product.Pno1 as Pno1,product.pname AS ProductName, party_1.pname as Company1 FROM (((((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
            "where area.areano IN(" & p_Area & ") and product.company IN (" & P_Comp & ") and transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# " & _
            "GROUP BY area.areaname,product.Pno1,product.pname,party_1.pname ORDER BY area.areaname,party_1.pname,product.pname"
        End If

        If qtype = 3 Then
            sb = "SELECT Sum(ss) AS ss,sum(ssfree) as ssfree,sum(ssrepl) as ssrepl,sum(sss) as sss,sum(sssdis) as sssdis,areaname,Pno1,ProductName,Company1 from ( " & _
            "SELECT Sum(saledetail.quantity) AS ss, Sum(saledetail.freequantity) AS ssfree, Sum(saledetail.repqty) AS ssrepl, Sum(quantity*rate) AS sss, " & _
            "Sum(saledetail.discount) AS sssdis,area.areaname AS areaname,product.Pno1 as Pno1,product.pname AS ProductName, party_1.pname as Company1 FROM (((((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
            "where area.areano IN(" & p_Area & ") and product.company IN (" & P_Comp & ") and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# " & _
            "GROUP BY area.areaname,party.pname,product.Pno1,product.pname,party_1.pname " & _
            "UNION ALL SELECT Sum(transferoutdetail.quantity) AS ss, Sum(transferoutdetail.freequantity) AS ssfree, Sum(transferoutdetail.repqty) AS ssrepl, Sum(quantity*rate) AS sss, " & _
            "Sum(transferoutdetail.discount) AS sssdis,area.areaname AS areaname,product.Pno1 as Pno1,product.pname AS ProductName, party_1.pname as Company1 FROM (((((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano)LEFT JOIN product ON transferoutdetail.pno1 = product.pno1) LEFT JOIN party AS party_1 ON product.company = party_1.pcode " & _
            "where area.areano IN(" & p_Area & ") and product.company IN (" & P_Comp & ") and transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# " & _
            "GROUP BY area.areaname,party.pname,product.Pno1,product.pname,party_1.pname " & _
            ") group by areaname,Pno1,ProductName,Company1 order by areaname,Company1,ProductName"
        End If

        rst = Nothing
        rst = New ADODB.Recordset
        rst.Open(sb, cnx, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rst.RecordCount > 0 Then rst.MoveFirst()
        Do While Not rst.EOF
            Dim rcount As Integer
            rcount = rst.AbsolutePosition
            rc = rcount

            av = "Sale Report Area Company Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(rc) = 1 Then
                initval = pmsSetProcess("Please Wait !!! Preparing Report.....", av)
            Else
                If pmsProcessStatus(initval, "") Then
                If rst.State = 1 Then rst.Close()
                pmsCloseProcess(initval)
                cnx.Close()
                Exit Sub
                End If
            End If

            gm = "Gathering Information....."

            io = rst.Fields("areaname").Value
            jk = rst.Fields("Company1").Value

            If LTrim(RTrim(io)) <> LTrim(RTrim(lastarea)) Then
                If C_Group = True Then
                    If rcnt > 1 Then
                        Dim ctot() As Object = {"C.Total : " & rcnt, tcx, tcf, tcr, Format(gs, "########0.00"), Format(gsd, "########0.00"), Format(tcnet, "######0.00")}
                        For c As Integer = 1 To 7
                            F_Grid.MSHFlexGrid1.Row = rowno
                            F_Grid.MSHFlexGrid1.Col = c
                            F_Grid.MSHFlexGrid1.CellFontBold = True
                            F_Grid.MSHFlexGrid1.TextMatrix(rowno, c) = ctot(c - 1)
                        Next c
                        rowno = rowno + 1
                        F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
                    End If
                    rcnt = 0
                    sll = ""
                End If
                If areacnt > 1 Then

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 1
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = "A.Total : " & areacnt
                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 2
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = tpq

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 3
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = tpf

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 4

                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = tpr

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 5
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(ts, "########0.00")

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 6
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(tsd, "########0.00")

                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 7
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(tnet, "########0.00")
                    rowno = rowno + 2
                    F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 2
                End If

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 1
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = rst.Fields("areaname").Value
                rowno = rowno + 1
                F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
                areacnt = 0
                tpq = 0
                tpf = 0
                tpr = 0

                ts = 0
                tsd = 0
                tnet = 0
            End If

            If C_Group = True Then
                If LTrim(RTrim(jk)) <> LTrim(RTrim(sll)) Then
                    If rcnt > 1 Then

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 1
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = "C.Total : " & rcnt

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 2
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = tcx

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 3
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = tcf

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 4
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = tcr

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 5
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(gs, "########0.00")

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 6
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(gsd, "########0.00")

                        F_Grid.MSHFlexGrid1.Row = rowno
                        F_Grid.MSHFlexGrid1.Col = 7
                        F_Grid.MSHFlexGrid1.CellFontBold = True
                        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(tcnet, "######0.00")
                        rowno = rowno + 1
                        F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1

                    End If


                    F_Grid.MSHFlexGrid1.Row = rowno
                    F_Grid.MSHFlexGrid1.Col = 1
                    F_Grid.MSHFlexGrid1.CellFontBold = True
                    F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
                    F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = rst.Fields("Company1").Value

                    rowno = rowno + 1
                    F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
                    rcnt = 0
                    tcx = 0 : tcf = 0 : tcr = 0
                    gs = 0 : gsd = 0
                    tcnet = 0
                End If
            End If


            areacnt = areacnt + 1
            rcnt = rcnt + 1
            rh = rh + 1

            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 0) = rst.Fields("Pno1").Value
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = rst.Fields("ProductName").Value
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = rst.Fields("ss").Value
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = rst.Fields("ssfree").Value
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = rst.Fields("ssrepl").Value
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(rst.Fields("sss").Value, "########0.00")
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(rst.Fields("sssdis").Value, "########0.00")
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(Val(rst.Fields("sss").Value) - Val(rst.Fields("sssdis").Value), "########0.00")

            tcx = tcx + Val(rst.Fields("ss").Value)
            tpq = tpq + Val(rst.Fields("ss").Value)
            tnq = tnq + Val(rst.Fields("ss").Value)
            tcf = tcf + Val(rst.Fields("ssfree").Value)
            tpf = tpf + Val(rst.Fields("ssfree").Value)
            tnf = tnf + Val(rst.Fields("ssfree").Value)
            tcr = tcr + Val(rst.Fields("ssrepl").Value)
            tpr = tpr + Val(rst.Fields("ssrepl").Value)
            tnr = tnr + Val(rst.Fields("ssrepl").Value)
            gs = gs + Val(rst.Fields("sss").Value)
            ts = ts + Val(rst.Fields("sss").Value)
            tns = tns + Val(rst.Fields("sss").Value)
            gsd = gsd + Val(rst.Fields("sssdis").Value)
            tsd = tsd + Val(rst.Fields("sssdis").Value)
            tnsd = tnsd + Val(rst.Fields("sssdis").Value)
            tcnet = tcnet + (Val(rst.Fields("sss").Value) - Val(rst.Fields("sssdis").Value))
            tnet = tnet + Val(Val(rst.Fields("sss").Value) - Val(rst.Fields("sssdis").Value))
            tnetall = tnetall + (Val(rst.Fields("sss").Value) - Val(rst.Fields("sssdis").Value))

            lastarea = rst.Fields("areaname").Value
            sll = rst.Fields("Company1").Value

            F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
            rowno = rowno + 1

            rst.MoveNext()
        Loop

        If C_Group = True Then
            If rcnt > 1 Then

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 1
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = "C.Total : " & rcnt

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 2
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = tcx

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 3
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = tcf

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 4
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = tcr

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 5
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(gs, "########0.00")

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 6
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(gsd, "########0.00")

                F_Grid.MSHFlexGrid1.Row = rowno
                F_Grid.MSHFlexGrid1.Col = 7
                F_Grid.MSHFlexGrid1.CellFontBold = True
                F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(tcnet, "########0.00")
                rowno = rowno + 1
                F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1


            End If
        End If ' if cropgroup=true then

        If areacnt > 1 Then
            F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
            rowno = rowno + 1

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 1
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = "A.Total : " & areacnt

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 2
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = tpq

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 3
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = tpf

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 4
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = tpr

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 5
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(ts, "########0.00")

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 6
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(tsd, "########0.00")

            F_Grid.MSHFlexGrid1.Row = rowno
            F_Grid.MSHFlexGrid1.Col = 7
            F_Grid.MSHFlexGrid1.CellFontBold = True
            F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(tnet, "########0.00")
            rowno = rowno + 1
            F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1

        End If

        If Not IsNothing(rst) Then
            If rst.State = 1 Then
                rst.Close()
            End If
            rst = Nothing
        End If


        F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1
        rowno = rowno + 1
        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 1
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 1) = "G Total : " & rh
        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 2
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 2) = tnq

        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 3
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 3) = tnf

        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 4
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 4) = tnr

        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 5
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(tns, "########0.00")

        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 6
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(tnsd, "########0.00")

        F_Grid.MSHFlexGrid1.Row = rowno
        F_Grid.MSHFlexGrid1.Col = 7
        F_Grid.MSHFlexGrid1.CellFontBold = True
        F_Grid.MSHFlexGrid1.CellBackColor = Color.Yellow
        F_Grid.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(tnetall, "########0.00")

        F_Grid.MSHFlexGrid1.Rows = F_Grid.MSHFlexGrid1.Rows + 1

        WriteUserlog(F_Grid.Text, Mid(F_Grid.Label3.Text, 1, 200), constring, LoginOperator)
        pmsCloseProcess(initval)
        F_Grid = Nothing

        cnx.Close()
        rst = Nothing
        Call GC.Collect()
    End Sub

End Class
