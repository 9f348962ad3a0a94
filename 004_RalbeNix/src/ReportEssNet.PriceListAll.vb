Imports System.Drawing

Partial Public Class ReportEssNet

    Sub PriceListAll(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal rrr As String, ByVal stype As Integer, ByVal P_TPROD2 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        Dim flagshow As Object
        Dim sby, pdate, tdate As String
        Dim Vopen, vcurr, Osorgqty, Oschqty, minqty, totdisc1amt, totdisc2amt As Double
        Dim cnt, flagorder As Integer
        On Error Resume Next
        Dim myer As New clsPmsErrorLog
        Dim conmain As New ADODB.Connection
        conmain.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        myform.MSHFLexgrid1.rows = 0
        myform.MSHFLexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.Text = ""

        Dim QRY, grpname, batchno, Sm_pno1, Sm_batch, scheme, Inv_no, inv_Sno, filt, key As String
        Dim sLength, Vtot, VTOT1, discredd, Ft, OCschval, OCschFVval, divno, pluspos, disc1, disc1amt, stockqty, disc2 As Double
        Dim i, cnt2, m As Integer
        Dim batchtoprint As String
        Dim rs As New ADODB.Recordset
        Dim rspurdtl As New ADODB.Recordset
        Dim rstrnfdtl As New ADODB.Recordset
        Dim rsproope As New ADODB.Recordset
        Dim rsopening As New ADODB.Recordset
        Dim rsstock As New ADODB.Recordset
        Dim rs_Pdate, rs_Tdate As New ADODB.Recordset

        If flagshow = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        If stype = 1 Then
            myform.Text = "Price List, Company Wise"
            myform.Label3.Text = "Price List(Latest), All Company Report"
        ElseIf stype = 2 Then
            myform.Text = "Price List, Group Wise Report"
            myform.Label3.Text = "Price List(Latest), All Group Wise Report"
        Else
            myform.Text = "Latest Price List, All Report"
            myform.Label3.Text = "Price List(Latest), All Product Report"
        End If
        With myform
            Dim strname() As Object
            ReDim strname(26)
            cnt2 = 1
            strname(cnt2) = "NO"
            cnt2 += 1
            strname(cnt2) = "PRODUCT / COMPANY / GROUP"
            cnt2 += 1
            strname(cnt2) = "PACKING"
            cnt2 += 1
            strname(cnt2) = "CASE/BOX"
            cnt2 += 1
            strname(cnt2) = "PACK"
            cnt2 += 1
            strname(cnt2) = "GROUP"
            cnt2 += 1
            strname(cnt2) = "COMPANY"
            cnt2 += 1
            strname(cnt2) = "PUR TAX"
            cnt2 += 1
            strname(cnt2) = "SALES TAX"
            cnt2 += 1
            strname(cnt2) = "MRP"
            cnt2 += 1
            strname(cnt2) = "MSR RATE"
            cnt2 += 1
            strname(cnt2) = "PUR RATE"
            cnt2 += 1
            strname(cnt2) = "SALES RATE"
            cnt2 += 1
            strname(cnt2) = "S VAT"
            cnt2 += 1
            strname(cnt2) = "SALE NET"
            cnt2 += 1
            strname(cnt2) = "TRADE RATE"
            cnt2 += 1
            strname(cnt2) = "INST RATE"
            cnt2 += 1
            strname(cnt2) = "NET RATE"
            cnt2 += 1
            strname(cnt2) = "SCHEME"

            cnt2 = cnt2 + 1
            strname(cnt2) = "DISC1 %"
            cnt2 = cnt2 + 1
            strname(cnt2) = "DISC2 %"
            cnt2 = cnt2 + 1
            strname(cnt2) = "OP QTY"
            cnt2 = cnt2 + 1
            strname(cnt2) = "OP AMT"
            cnt2 = cnt2 + 1
            strname(cnt2) = "CURR QTY"
            cnt2 = cnt2 + 1
            strname(cnt2) = "CURR AMT"

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(cnt2)

            .MSHFlexgrid1.FixedRows = 1
            For i = 1 To cnt2
                .MSHFlexgrid1.Col = i - 1
                .MSHFlexgrid1.Row = 0
                .MSHFlexgrid1.Text = strname(i)
            Next
            .MSHFlexgrid1.set_ColWidth(0, 1000)
            .MSHFlexgrid1.set_ColAlignment(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .mshflexgrid1.set_colalignmentfixed(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(1, 3200)
            .MSHFlexGrid1.set_ColAlignment(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColAlignment(2, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(3, 1200)
            .MSHFlexGrid1.set_ColAlignment(3, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(3, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColAlignment(4, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColAlignment(7, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColAlignment(8, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColAlignment(9, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)

            .MSHFlexGrid1.set_ColWidth(10, 1200)
            .MSHFlexGrid1.set_ColAlignment(10, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(10, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColAlignment(11, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(11, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(12, 1200)
            .mshflexgrid1.set_colalignmentfixed(12, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignment(12, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(13, 1200)
            .MSHFlexGrid1.set_ColAlignment(13, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(13, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(14, 1200)
            .MSHFlexGrid1.set_ColAlignment(14, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(14, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(15, 1200)
            .MSHFlexGrid1.set_ColAlignment(15, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(15, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(16, 1200)
            .MSHFlexGrid1.set_ColAlignment(16, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(11, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(16, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(17, 1200)
            .MSHFlexGrid1.set_ColAlignment(17, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(17, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(18, 1200)
            .MSHFlexGrid1.set_ColAlignment(18, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(18, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(19, 1200)
            .MSHFlexGrid1.set_ColAlignment(19, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(19, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(20, 1200)
            .MSHFlexGrid1.set_ColAlignment(20, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(20, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(21, 1200)
            .MSHFlexGrid1.set_ColAlignment(21, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(21, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(22, 1200)
            .MSHFlexGrid1.set_ColAlignment(22, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(22, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(23, 1200)
            .MSHFlexGrid1.set_ColAlignment(23, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(23, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_ColWidth(24, 1500)
            .MSHFlexGrid1.set_ColAlignment(24, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .mshflexgrid1.set_colalignmentfixed(24, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            If stype = 1 Then
                QRY = "select distinct stock.*,product.pname,product.pack1,product.pack2,product.noofcase,Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.groupname,party.pname as [Comp],Unit.Unitname as UnitName from ((stock inner join product on stock.pno1 = product.pno1)left Join Party on Product.comPAny=Party.pcode)left Join Unit on product.unit = unit.unitno where party.pname in(" & P_TPROD1 & ") AND PRODUCT.PNO1 IN(" & P_TPROD2 & ") order by PARTY.PNAME,product.pname, entdate "
            ElseIf stype = 2 Then
                QRY = "select distinct stock.*,product.pname,product.pack1,product.pack2,product.noofcase,Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.groupname,party.pname as [Comp],Unit.Unitname as UnitName from ((stock inner join product on stock.pno1 = product.pno1)left Join Party on Product.company=Party.pcode)left Join Unit on product.unit = unit.unitno where product.groupname in(" & P_TPROD1 & ") AND PRODUCT.PNO1 IN(" & P_TPROD2 & ") order by PRODUCT.GROUPNAME,product.pname, entdate "
            Else
                QRY = "select distinct [stock].*,product.pname,product.pack1,product.pack2,product.[noofcase],Product.PurchaseTax AS PurTax,Product.SaleTax AS SaleTax,product.[groupname],party.pname as [Comp],[Unit].[Unitname] as [UnitName] from (([stock] inner join product on [stock].pno1 = product.pno1)left Join Party on Product.company=Party.pcode)left Join [Unit] on product.[unit] = [unit].unitno order by product.pname, [entdate] "
            End If

            rs = Nothing
            rs = New ADODB.Recordset
            Err.Clear()
            rs.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                conmain.Close()
                Exit Sub
            End If

            Vtot = 0
            VTOT1 = 0
            i = 1
            If rs.RecordCount > 0 Then rs.MoveFirst()
            Do While Not rs.EOF
                Dim rnd As Integer
                Dim Maxnumber As Integer
                rnd = rs.AbsolutePosition
                m = rnd
                Maxnumber = rnd
                key = " Price List Latest From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(Maxnumber) = 1 Then flagorder = pmsSetprocess("Please Wait !!! Preparing Report.....", key) Else If pmsProcessstatus(flagorder, "") = True Then conmain.Close() : Exit Sub
                filt = "Gathering Information....."

                If stype = 1 Then
                    grpname = rs.Fields("comp").Value
                    If grpname <> sby Then
                        If cnt > 1 Then
                            .MSHFlexGrid1.set_TextMatrix(i, 1, "TOTAL : " & Val(cnt))
                            .mshflexgrid1.row = i
                            .mshflexgrid1.col = 1
                            .mshflexgrid1.cellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 22, Format(Vtot, "########0.00"))
                            .mshflexgrid1.row = i
                            .mshflexgrid1.col = 22
                            .mshflexgrid1.cellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 24, Format(VTOT1, "########0.00"))
                            .mshflexgrid1.row = i
                            .mshflexgrid1.col = 24
                            .mshflexgrid1.cellFontBold = True
                            .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                            i = i + 1
                        End If
                        .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                        i = i + 1
                        Vopen = Vopen + Vtot
                        vcurr = vcurr + VTOT1
                        Vtot = 0
                        VTOT1 = 0
                        cnt = 0
                        .MSHFlexGrid1.Row = i
                        .MSHFlexgrid1.Col = 1
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("comp").Value)
                        .MSHFlexgrid1.Rows = .MSHFlexgrid1.Rows + 1
                        i = i + 1
                    End If
                    sby = CStr(rs.Fields("COMP").Value)
                Else
                    If stype = 2 Then
                        grpname = rs.Fields("GROUPNAME").Value
                        If grpname <> sby Then
                            If cnt > 1 Then
                                .MSHFlexGrid1.set_TextMatrix(i, 1, "TOTAL : " & Val(cnt))
                                .mshflexgrid1.row = i
                                .mshflexgrid1.col = 1
                                .mshflexgrid1.cellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 22, Format(Vtot, "########0.00"))
                                .mshflexgrid1.row = i
                                .mshflexgrid1.col = 22
                                .mshflexgrid1.cellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 24, Format(VTOT1, "########0.00"))
                                .mshflexgrid1.row = i
                                .mshflexgrid1.col = 24
                                .mshflexgrid1.cellFontBold = True
                                .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                                i = i + 1
                            End If
                            .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                            i = i + 1
                            Vopen = Vopen + Vtot
                            vcurr = vcurr + VTOT1
                            Vtot = 0
                            VTOT1 = 0
                            cnt = 0
                            .MSHFlexGrid1.Row = i
                            .MSHFlexgrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellFontUnderline = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("groupname").Value)
                            .MSHFlexgrid1.Rows = .MSHFlexgrid1.Rows + 1
                            i = i + 1
                        End If
                        sby = CStr(rs.Fields("groupname").Value)
                    End If
                End If
                .MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("pno1").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("pname").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 2, LTrim(RTrim(Str(rs.Fields("pack1").Value))) & " * " & LTrim(RTrim(Str(rs.Fields("pack2").Value))))
                .MSHFlexGrid1.set_TextMatrix(i, 3, LTrim(RTrim(Str(rs.Fields("noofcase").Value))))
                .MSHFlexGrid1.set_TextMatrix(i, 4, rs.Fields("unitname").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 5, rs.Fields("groupname").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 6, rs.Fields("comp").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 7, rs.Fields("PurTax").Value)
                .MSHFlexGrid1.set_TextMatrix(i, 8, rs.Fields("saletax").Value)
                batchno = CStr(rs.Fields("pno1").Value)
                rs.MoveNext()
                If rs.EOF = False Then
                    Do While batchno = rs.Fields("pno1").Value
                        rs.MoveNext()
                        If rs.EOF = True Then Exit Do
                    Loop
                End If
                rs.MovePrevious()
                .MSHFlexGrid1.set_TextMatrix(i, 9, Format(rs.Fields("mrp").Value, "#######0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 10, DecimalUpto24Num(CDbl(rs.Fields("msrrate").Value)))
                .MSHFlexGrid1.set_TextMatrix(i, 11, DecimalUpto24Num(CDbl(IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0))))
                .MSHFlexGrid1.set_TextMatrix(i, 12, DecimalUpto24Num(CDbl(IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0))))
                sLength = 0
                sLength = TaxCal(rs.Fields("salerate").Value, rs.Fields("mrp").Value, 1, 1, 0, rs.Fields("saletax").Value, 0, 0, 0, 0, constring, 0)
                .MSHFlexGrid1.set_TextMatrix(i, 13, Format(sLength, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 14, Format(IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0) + sLength, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 15, DecimalUpto24Num(CDbl(rs.Fields("traderate").Value)))
                .MSHFlexGrid1.set_TextMatrix(i, 16, DecimalUpto24Num(CDbl(rs.Fields("instrate").Value)))
                .MSHFlexGrid1.set_TextMatrix(i, 17, DecimalUpto24Num(CDbl(rs.Fields("netrate").Value)))
                Sm_pno1 = rs.Fields("pno1").Value
                Sm_batch = rs.Fields("batchno").Value
                scheme = ""
                discredd = 0
                Ft = 0
                batchtoprint = ""
                pdate = ""
                tdate = ""

                QRY = "select prodstockopening.* from prodstockopening where (pno1=" & LTrim(RTrim(Str(Sm_pno1))) & " and batchno='" & LTrim(RTrim(Replace(Sm_batch, "'", "''"))) & "')"
                If rsproope.State = 1 Then rsproope.Close()
                rsproope = Nothing
                rsproope = New ADODB.Recordset
                rsproope.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                QRY = "select purchasedetail.* from purchasedetail where (pno1=" & LTrim(RTrim(Str(Sm_pno1))) & " and batchno='" & LTrim(RTrim(Replace(Sm_batch, "'", "''"))) & "') order by val(sno)"
                If rspurdtl.State = 1 Then rspurdtl.Close()
                rspurdtl = Nothing
                rspurdtl = New ADODB.Recordset
                rspurdtl.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                QRY = "select transferindetail.* from transferindetail where (pno1=" & LTrim(RTrim(Str(Sm_pno1))) & " and batchno='" & LTrim(RTrim(Replace(Sm_batch, "'", "''"))) & "') order by val(sno)"
                If rstrnfdtl.State = 1 Then rstrnfdtl.Close()
                rstrnfdtl = Nothing
                rstrnfdtl = New ADODB.Recordset
                rstrnfdtl.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rspurdtl.RecordCount > 0 Then
                    rspurdtl.MoveLast()
                    Inv_no = CStr(rspurdtl.Fields("sno").Value)
                    QRY = "select purchase.sdate as pdate from purchase where sno ='" & LTrim(Replace(Inv_no, "'", "''")) & "'"
                    rs_Pdate = Nothing
                    rs_Pdate = New ADODB.Recordset
                    rs_Pdate.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    If rs_Pdate.RecordCount > 0 Then rs_Pdate.MoveFirst()
                    If Not IsDBNull(rs_Pdate.Fields("pdate").Value) Then
                        pdate = CStr(rs_Pdate.Fields("pdate").Value)
                    End If
                Else
                    discredd = 1
                End If
                If Not IsNothing(rs_Pdate) Then
                    If rs_Pdate.State = 1 Then rs_Pdate.Close()
                    rs_Pdate = Nothing
                End If
                If rstrnfdtl.RecordCount > 0 Then
                    rstrnfdtl.MoveLast()
                    inv_Sno = CStr(rstrnfdtl.Fields("sno").Value)
                    QRY = "select transferin.sdate as tdate from transferin where sno ='" & LTrim(Replace(inv_Sno, "'", "''")) & "'"
                    rs_Tdate = Nothing
                    rs_Tdate = New ADODB.Recordset
                    rs_Tdate.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    If rs_Tdate.RecordCount > 0 Then rs_Tdate.MoveFirst()
                    If Not IsDBNull(rs_Tdate.Fields("tDate").Value) Then
                        tdate = CStr(rs_Tdate.Fields("tDate").Value)
                    End If
                Else
                    Ft = 1
                End If
                If Not IsNothing(rs_Tdate) Then
                    If rs_Tdate.State = 1 Then rs_Tdate.Close()
                    rs_Tdate = Nothing
                End If
                If tdate = "" OrElse (pdate <> "" AndAlso Not (CDate(pdate) < CDate(tdate))) Then
                    If rspurdtl.RecordCount > 0 Then rspurdtl.MoveLast()
                    If Not IsDBNull(rspurdtl.Fields("batchtoprint").Value) Then
                        batchtoprint = CStr(rspurdtl.Fields("batchtoprint").Value)
                        If Len(IIf(Not IsDBNull(rspurdtl.Fields("scheme").Value), rspurdtl.Fields("scheme").Value, "")) > 0 Then
                            scheme = CStr(IIf(Not IsDBNull(rspurdtl.Fields("scheme").Value), rspurdtl.Fields("scheme").Value, 0))
                        Else
                            If rspurdtl.Fields("qtyfree").Value > 0 Then
                                Osorgqty = CDbl(Int(rspurdtl.Fields("qtybilled").Value))
                                Oschqty = CDbl(Int(rspurdtl.Fields("qtyfree").Value))
                                If Osorgqty < Oschqty Then
                                    minqty = Osorgqty
                                Else
                                    minqty = Oschqty
                                End If
                                If Osorgqty Mod Oschqty = 0 Then
                                    Osorgqty = Osorgqty / Oschqty
                                    Oschqty = 1
                                End If
                                OCschval = Osorgqty
                                OCschFVval = Oschqty
                                divno = 2
                                Do While divno <= minqty
                                    If OCschval Mod divno = 0 And OCschFVval Mod divno = 0 Then
                                        OCschval = OCschval / divno
                                        OCschFVval = OCschFVval / divno
                                    Else
                                        divno = divno + 1
                                    End If
                                Loop
                                scheme = Str(LTrim(RTrim(CStr(OCschval)))) & "+" & Str(LTrim(RTrim(CStr(OCschFVval))))
                            End If
                        End If
                    End If
                Else
                    If rstrnfdtl.RecordCount > 0 Then rstrnfdtl.MoveLast()
                    If Not IsDBNull(rstrnfdtl.Fields("batchtoprint").Value) Then
                        batchtoprint = CStr(rstrnfdtl.Fields("batchtoprint").Value)
                        If Len(IIf(Not IsDBNull(rstrnfdtl.Fields("scheme").Value), rstrnfdtl.Fields("scheme").Value, "")) > 0 Then
                            scheme = CStr(IIf(Not IsDBNull(rstrnfdtl.Fields("scheme").Value), rstrnfdtl.Fields("scheme").Value, 0))
                        Else
                            If rstrnfdtl.Fields("qtyfree").Value > 0 Then
                                Osorgqty = CDbl(Int(rstrnfdtl.Fields("qtybilled").Value))
                                Oschqty = CDbl(Int(rstrnfdtl.Fields("qtyfree").Value))
                                If Osorgqty < Oschqty Then
                                    minqty = Osorgqty
                                Else
                                    minqty = Oschqty
                                End If
                                If Osorgqty Mod Oschqty = 0 Then
                                    Osorgqty = Osorgqty / Oschqty
                                    Oschqty = 1
                                End If
                                OCschval = Osorgqty
                                OCschFVval = Oschqty
                                divno = 2
                                Do While divno <= minqty
                                    If OCschval Mod divno = 0 And OCschFVval Mod divno = 0 Then
                                        OCschval = OCschval / divno
                                        OCschFVval = OCschFVval / divno
                                    Else
                                        divno = divno + 1
                                    End If
                                Loop
                                scheme = Str(LTrim(RTrim(CStr(OCschval)))) & "+" & Str(LTrim(RTrim(CStr(OCschFVval))))
                            End If
                        End If
                    End If
                End If
                If discredd = 1 And Ft = 1 Then
                    If Not IsDBNull(rsproope.Fields("scheme").Value) Then
                        If rsproope.RecordCount > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(i, 18, rsproope.Fields("scheme").Value)
                        End If
                    End If
                    cnt2 = cnt2 + 1
                Else
                    .MSHFlexGrid1.set_TextMatrix(i, 18, scheme)
                    cnt2 = cnt2 + 1
                End If
                .MSHFlexGrid1.set_TextMatrix(i, 19, Format(rs.Fields("discount").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 20, Format(0, "########0.00"))
                If Not IsDBNull(batchtoprint) Then
                    pluspos = InStr(batchtoprint, "+")
                    If pluspos > 0 Then
                        disc1 = CDbl(Mid(batchtoprint, 1, pluspos - 1))
                        disc2 = CDbl(Mid(batchtoprint, pluspos + 1))
                        disc1amt = 0
                        .MSHFlexGrid1.set_TextMatrix(i, 19, Format(Val(disc1), "########0.00##"))
                        totdisc1amt = totdisc1amt + disc1amt
                        Dim disc2amt As Double
                        disc2amt = 0
                        .MSHFlexGrid1.set_TextMatrix(i, 20, Format(Val(disc2), "########0.00"))
                        totdisc2amt = totdisc2amt + disc2amt
                    End If
                End If

                stockqty = 0
                QRY = "select sum(quantity+quantityfree) as pp from prodstockopening where (pno1=" & LTrim(RTrim(Str(Sm_pno1))) & " and batchno='" & LTrim(RTrim(Replace(Sm_batch, "'", "''"))) & "')"
                rsopening = Nothing
                rsopening = New ADODB.Recordset
                rsopening.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rsopening.Fields("pp").Value) Then
                    stockqty = CDbl(rsopening.Fields("pp").Value)
                End If
                .MSHFlexGrid1.set_TextMatrix(i, 21, Format(stockqty, "########0.00"))
                If rrr = "PURCHASE RATE" Then
                    .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00"))
                    Vtot = Vtot + Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00")
                Else
                    If rrr = "SALE RATE" Then
                        .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0), "########0.00"))
                        Vtot = Vtot + Format(stockqty * IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0), "########0.00")
                    Else
                        If rrr = "TRADE RATE" Then
                            .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * rs.Fields("traderate").Value, "########0.00"))
                            Vtot = Vtot + Format(stockqty * rs.Fields("traderate").Value, "########0.00")
                        Else
                            If rrr = "INST RATE" Then
                                .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * rs.Fields("instrate").Value, "########0.00"))
                                Vtot = Vtot + Format(stockqty * rs.Fields("instrate").Value, "########0.00")
                            Else
                                If rrr = "NET RATE" Then
                                    .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * rs.Fields("netrate").Value, "########0.00"))
                                    Vtot = Vtot + Format(stockqty * rs.Fields("netrate").Value, "########0.00")
                                Else
                                    If rrr = "MRP RATE" Then
                                        .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * rs.Fields("mrp").Value, "########0.00"))
                                        Vtot = Vtot + Format(stockqty * rs.Fields("mrp").Value, "########0.00")
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(i, 22, Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00"))
                                        Vtot = Vtot + Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If Not IsNothing(rsopening) Then
                    If rsopening.State = 1 Then rsopening.Close()
                    rsopening = Nothing
                End If

                stockqty = 0
                QRY = "select sum(quantity) as pp from stock where (pno1=" & LTrim(RTrim(Str(Sm_pno1))) & " and batchno='" & LTrim(RTrim(Replace(Sm_batch, "'", "''"))) & "')"
                rsstock = Nothing
                rsstock = New ADODB.Recordset
                rsstock.Open(QRY, conmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rsstock.Fields("pp").Value) Then
                    stockqty = CDbl(rsstock.Fields("pp").Value)
                End If
                .MSHFlexGrid1.set_TextMatrix(i, 23, Format(stockqty, "########0.00"))
                If rrr = "PURCHASE RATE" Then
                    .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00"))
                    VTOT1 = VTOT1 + Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00")
                Else
                    If rrr = "SALE RATE" Then
                        .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0), "########0.00"))
                        VTOT1 = VTOT1 + Format(stockqty * IIf(Not IsDBNull(rs.Fields("salerate").Value), rs.Fields("salerate").Value, 0), "########0.00")
                    Else
                        If rrr = "TRADE RATE" Then
                            .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * rs.Fields("traderate").Value, "########0.00"))
                            VTOT1 = VTOT1 + Format(stockqty * rs.Fields("traderate").Value, "########0.00")
                        Else
                            If rrr = "INST RATE" Then
                                .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * rs.Fields("instrate").Value, "########0.00"))
                                VTOT1 = VTOT1 + Format(stockqty * rs.Fields("instrate").Value, "########0.00")
                            Else
                                If rrr = "NET RATE" Then
                                    .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * rs.Fields("netrate").Value, "########0.00"))
                                    VTOT1 = VTOT1 + Format(stockqty * rs.Fields("netrate").Value, "########0.00")
                                Else
                                    If rrr = "MRP RATE" Then
                                        .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * rs.Fields("mrp").Value, "########0.00"))
                                        VTOT1 = VTOT1 + Format(stockqty * rs.Fields("mrp").Value, "########0.00")
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(i, 24, Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00"))
                                        VTOT1 = VTOT1 + Format(stockqty * IIf(Not IsDBNull(rs.Fields("purchaserate").Value), rs.Fields("purchaserate").Value, 0), "########0.00")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If Not IsNothing(rsstock) Then
                    If rsstock.State = 1 Then rsstock.Close()
                    rsstock = Nothing
                End If
                cnt = cnt + 1
                .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                i = i + 1
                rs.MoveNext()
            Loop
            If Not IsNothing(rsproope) Then
                If rsproope.State = 1 Then rsproope.Close()
                rsproope = Nothing
            End If
            If Not IsNothing(rstrnfdtl) Then
                If rstrnfdtl.State = 1 Then rstrnfdtl.Close()
                rstrnfdtl = Nothing
            End If
            If Not IsNothing(rspurdtl) Then
                If rspurdtl.State = 1 Then rspurdtl.Close()
                rspurdtl = Nothing
            End If
            If Not IsNothing(rs) Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If
            If cnt > 1 Then
                .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                i = i + 1
                .MSHFlexGrid1.set_TextMatrix(i, 1, "TOTAL : " & Val(cnt))
                .mshflexgrid1.row = i
                .mshflexgrid1.col = 1
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 22, Format(Vtot, "########0.00"))
                .mshflexgrid1.row = i
                .mshflexgrid1.col = 22
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 24, Format(VTOT1, "########0.00"))
                .mshflexgrid1.row = i
                .mshflexgrid1.col = 24
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexgrid1.Rows = .MSHFlexgrid1.Rows + 1
                i = i + 1
            End If
            If stype <> 0 Then
                Vopen = Vopen + Vtot
                vcurr = vcurr + VTOT1
                Vtot = 0
                VTOT1 = 0
                cnt = 0
                .MSHFlexGrid1.Rows = .MSHFlexgrid1.Rows + 1
                i = i + 1
                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.Col = 1
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 1, "GRAND TOTAL : ")
                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.Col = 22
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 22, Format(Vopen, "########0.00"))
                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.Col = 24
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 24, Format(vcurr, "########0.00"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                i = i + 1
            End If
            pmsCloseProcess(flagorder)
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With

        conmain.Close()

        rs = Nothing
        rspurdtl = Nothing
        rstrnfdtl = Nothing
        rsproope = Nothing
        rsopening = Nothing
        rsstock = Nothing
        rs_Pdate = Nothing
        rs_Tdate = Nothing
        GC.Collect()

        Exit Sub
    End Sub

End Class
