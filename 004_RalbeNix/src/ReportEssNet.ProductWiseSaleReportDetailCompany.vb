Imports ADODB

Partial Public Class ReportEssNet

    Public Sub ProductWiseSaleReportDetailCompany(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, _
                                                  ByVal P_RTYPE As Integer, ByVal P_TCOMP As String, ByVal P_THQR As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", _
                                                  Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim oErrorLog As New clsPmsErrorLog
        Dim MyCon As New ADODB.Connection
        MyCon.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        myform.mshflexgrid1.fixedrows = 1
        myform.mshflexgrid1.set_cols(0)
        Dim qry As String, Ssql As String, oldd As String, xparty As String, oldcompany As String, newdistrict As String
        Dim x As Integer, y As Integer, J As Integer, ph As Integer, dm As Integer, SC As Integer, totbill As Integer, ntot As Integer
        Dim GT As Double, dqty As Double, dfreeqty As Double, drate As Double, yamt As Double, ddiscval As Double, atot As Double
        Dim dtotfreeqty As Double, dtoqty As Double, dtotrate As Double, dtotdisc As Double, dtottax As Double, dtotamt As Double
        Dim totfreeqty As Double, TF As Double, tt As Double, ts As Double, tbr As Double, ddisc As Double
        Dim rs As New ADODB.Recordset
        Dim N As Long, Co2 As String, Co As String

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        Dim Col() As Object = New Object(14) {}
        Col(1) = "INV NO"
        Col(2) = "INV DATE"
        Col(3) = "COMPANY / HQtr / PARTY"
        Col(4) = "ADDRESS"
        Col(5) = "CITY"
        Col(6) = "PRODUCT NAME"
        Col(7) = "BATCH NAME"
        Col(8) = "QTY"
        Col(9) = "FREE"
        Col(10) = "RATE"
        Col(11) = "AMT"
        Col(12) = "DISC"
        Col(13) = "TAX"
        Col(14) = "AMT"
        myform.Text = " Sale Report, HQtr Company Wise Detail  " 'company Wise
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString(), myform.Label3.Font.Size, System.Drawing.FontStyle.Bold)
        myform.Label3.Text = "Sale Report, HQtr Company Wise Detail " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        x = 0
        y = 0
        ph = 0
        dqty = 0
        dfreeqty = 0
        drate = 0
        yamt = 0
        ddiscval = 0
        atot = 0

        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(14)
        myform.MSHFlexGrid1.Fixedrows = 1
        For ph = 1 To 14
            myform.MSHFlexGrid1.set_TextMatrix(0, ph - 1, Col(ph))
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 2200)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 2500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 2500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1300)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1000)
        myform.MSHFlexGrid1.set_ColWidth(9, 1200)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1200)
        myform.MSHFlexGrid1.set_ColWidth(12, 1200)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        ph = 1

        ' sale and transferout
        If P_RTYPE = 3 Then
            qry = "SELECT DISTRICT.districtname,p_arty1.pname as company,AutoInc, sale.[type] AS [TYPE],sale.invno AS INVNO,sale.invdate AS INVDATE,party.pname AS PARTY,party.city AS CITY,party.address1 AS ADDRESS1,PRODUCT.PNAME AS PNAME  ,saledetail.batchno AS batchno,saledetail.quantity AS quantity,saledetail.freequantity AS freequantity,saledetail.rate AS RATE,saledetail.discount AS DISCOUNT,saledetail.tax AS TAX FROM (((((sale LEFT JOIN party ON party.pcode=sale.pcode)LEFT JOIN saledetail ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT JOIN district ON district.districtno=party.partydistrict)LEFT JOIN party as p_arty1 on p_arty1.pcode=product.company)WHERE PRODUCT.COMPANY IN(" & P_TCOMP & ") AND district.districtno IN(" & P_THQR & ")AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            Ssql = "SELECT DISTRICT.districtname,p_arty1.pname as company,AutoInc, transferout.[type] AS [TYPE],transferout.invno AS INVNO,transferout.invdate AS INVDATE,party.pname AS PARTY,party.city AS CITY,party.address1 AS ADDRESS1,PRODUCT.PNAME AS PNAME  ,transferoutdetail.batchno AS batchno,transferoutdetail.quantity AS quantity,transferoutdetail.freequantity AS freequantity,transferoutdetail.rate AS RATE,transferoutdetail.discount AS DISCOUNT,transferoutdetail.tax AS TAX FROM (((((transferout LEFT JOIN party ON party.pcode=transferout.pcode)LEFT JOIN transferoutdetail ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)LEFT JOIN district ON district.districtno=party.partydistrict)LEFT JOIN party as p_arty1 on p_arty1.pcode=product.company)WHERE PRODUCT.COMPANY IN(" & P_TCOMP & ") AND district.districtno IN(" & P_THQR & ")AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#"
            Ssql = qry & " UNION " & Ssql & " ORDER BY company,district.districtname,invdate,invno"
        ElseIf P_RTYPE = 1 Then
            Ssql = "SELECT DISTRICT.districtname,p_arty1.pname as company,AutoInc, sale.[type] AS [TYPE],sale.invno AS INVNO,sale.invdate AS INVDATE,party.pname AS PARTY,party.city AS CITY,party.address1 AS ADDRESS1,PRODUCT.PNAME AS PNAME  ,saledetail.batchno AS batchno,saledetail.quantity AS quantity,saledetail.freequantity AS freequantity,saledetail.rate AS RATE,saledetail.discount AS DISCOUNT,saledetail.tax AS TAX FROM (((((sale LEFT JOIN party ON party.pcode=sale.pcode)LEFT JOIN saledetail ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT JOIN district ON district.districtno=party.partydistrict)LEFT JOIN party as p_arty1 on p_arty1.pcode=product.company)WHERE PRODUCT.COMPANY IN(" & P_TCOMP & ") AND district.districtno IN(" & P_THQR & ")AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY p_arty1.pname,district.districtname, SALE.INVDATE,SALE.invno,PARTY.pname,product.PNAME"
        ElseIf P_RTYPE = 2 Then
            Ssql = "SELECT DISTRICT.districtname,p_arty1.pname as company,AutoInc, transferout.[type] AS [TYPE],transferout.invno AS INVNO,transferout.invdate AS INVDATE,party.pname AS PARTY,party.city AS CITY,party.address1 AS ADDRESS1,PRODUCT.PNAME AS PNAME  ,transferoutdetail.batchno AS batchno,transferoutdetail.quantity AS quantity,transferoutdetail.freequantity AS freequantity,transferoutdetail.rate AS RATE,transferoutdetail.discount AS DISCOUNT,transferoutdetail.tax AS TAX FROM (((((transferout LEFT JOIN party ON party.pcode=transferout.pcode)LEFT JOIN transferoutdetail ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)LEFT JOIN district ON district.districtno=party.partydistrict)LEFT JOIN party as p_arty1 on p_arty1.pcode=product.company)WHERE PRODUCT.COMPANY IN(" & P_TCOMP & ") AND district.districtno IN(" & P_THQR & ")AND transferout.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#"
            Ssql = (Ssql & "ORDER BY p_arty1.pname,district.districtname, transferout.INVDATE,transferout.invno,PARTY.pname,product.PNAME")
        End If

        rs = Nothing
        rs = New ADODB.Recordset
        Err.Clear()
        rs.Open(Ssql, MyCon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            MyCon.Close()
            Exit Sub
        End If
        rs.MoveFirst()

        dm = 0
        myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
        ph = ph + 1
        myform.mshflexgrid1.set_TextMatrix(ph, 2, rs.Fields("company").Value)
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 2
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
        ph = ph + 1
        myform.mshflexgrid1.set_TextMatrix(ph, 2, rs.Fields("districtname").Value)
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 2
        myform.mshflexgrid1.CellFontBold = True
        myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
        ph = ph + 1
        oldd = rs.Fields("districtname").Value
        oldcompany = rs.Fields("company").Value

        Do While rs.EOF = False
            SC = CInt(rs.AbsolutePosition)
            N = SC
            Co2 = "Sale Report, HQtr Company Wise Detail " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(N) = 1 Then
                J = pmsSetProcess("Please Wait !!! Preparing Report.....", Co2)
            Else
                If pmsProcessStatus(J, "") Then
                    SK_ModGlobal.pmsCloseProcess(J)
                    rs.Close()
                    MyCon.Close()
                    Exit Sub
                End If
            End If
            Co = "Gathering Information....."
            xparty = rs.Fields("company").Value

            If xparty <> oldcompany Then
                If ntot > 1 Then
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 0, "D TOTAL-" & Val(ntot))
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 7
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 7, dtoqty)
                    If Int(dtotfreeqty) <> dtotfreeqty Then
                        dtotfreeqty = Format(dtotfreeqty, "########0.0")
                    End If
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 8
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 8, dtotfreeqty)

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 10
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(dtotrate, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 11
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(dtotdisc, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 12
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(dtottax, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 13
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(dtotamt, "########0.00"))

                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    ph = ph + 1
                End If
                ntot = 0
                dtoqty = 0
                dtotfreeqty = 0
                dtotrate = 0
                dtotdisc = 0
                dtottax = 0
                dtotamt = 0
                If dm > 1 Then
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 0, "C TOTAL-" & Val(dm))
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 7
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 7, dqty)
                    If Int(dfreeqty) <> dfreeqty Then
                        dfreeqty = Format(dfreeqty, "########0.0")
                    End If
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 8
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 8, dfreeqty)

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 10
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(drate, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 11
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(ddisc, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 12
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(yamt, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 13
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(atot, "########0.00"))

                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    ph = ph + 1
                End If

                GT = GT + dqty
                totfreeqty = totfreeqty + dfreeqty
                TF = TF + drate
                tt = tt + ddisc
                ts = ts + yamt
                tbr = tbr + atot
                totbill = totbill + dm

                dm = 0
                dqty = 0
                dfreeqty = 0
                drate = 0
                ddisc = 0
                yamt = 0
                atot = 0

                newdistrict = ""
                oldd = ""

                ' heading line for each new company
                myform.mshflexgrid1.set_TextMatrix(ph, 2, rs.Fields("company").Value)
                myform.mshflexgrid1.Row = ph
                myform.mshflexgrid1.col = 2
                myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                ph = ph + 1
            End If
            oldcompany = rs.Fields("company").Value
            newdistrict = rs.Fields("districtname").Value
            If newdistrict <> oldd Then
                If ntot > 1 Then
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 0, "D TOTAL-" & Val(ntot))
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 7
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 7, dtoqty)
                    If Int(dtotfreeqty) <> dtotfreeqty Then
                        dtotfreeqty = Format(dtotfreeqty, "########0.0")
                    End If
                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 8
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 8, dtotfreeqty)

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 10
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(dtotrate, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 11
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(dtotdisc, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 12
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(dtottax, "########0.00"))

                    myform.mshflexgrid1.row = ph
                    myform.mshflexgrid1.col = 13
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(dtotamt, "########0.00"))

                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    ph = ph + 1
                End If
                ntot = 0
                dtoqty = 0
                dtotfreeqty = 0
                dtotrate = 0
                dtotdisc = 0
                dtottax = 0
                dtotamt = 0

                myform.mshflexgrid1.set_TextMatrix(ph, 2, rs.Fields("districtname").Value)
                myform.mshflexgrid1.Row = ph
                myform.mshflexgrid1.col = 2
                myform.mshflexgrid1.CellFontBold = True
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                ph = ph + 1
            End If
            oldd = rs.Fields("districtname").Value

            If rs.Fields("type").Value = "SALE" Then
                myform.mshflexgrid1.set_TextMatrix(ph, 0, "SALE-" & LTrim(RTrim(rs.Fields("invno").Value)))
            ElseIf rs.Fields("type").Value = "TOUT" Then
                myform.mshflexgrid1.set_TextMatrix(ph, 0, "TOUT-" & LTrim(RTrim(rs.Fields("invno").Value)))
            End If
            myform.mshflexgrid1.set_TextMatrix(ph, 1, Format(rs.Fields("invdate").Value, "dd/MM/yy"))
            myform.mshflexgrid1.set_TextMatrix(ph, 2, rs.Fields("PARTY").Value)
            myform.mshflexgrid1.set_TextMatrix(ph, 3, rs.Fields("address1").Value.ToString())

            myform.mshflexgrid1.set_TextMatrix(ph, 4, rs.Fields("city").Value)
            myform.mshflexgrid1.set_TextMatrix(ph, 5, rs.Fields("pname").Value)
            myform.mshflexgrid1.set_TextMatrix(ph, 6, rs.Fields("batchno").Value)

            myform.mshflexgrid1.set_TextMatrix(ph, 7, rs.Fields("quantity").Value)
            myform.mshflexgrid1.set_TextMatrix(ph, 8, Format(rs.Fields("freequantity").Value, "########0.0"))

            myform.mshflexgrid1.set_TextMatrix(ph, 9, DecimalUpto24Num(rs.Fields("rate").Value))
            myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(rs.Fields("quantity").Value * rs.Fields("rate").Value, "########0.00"))
            myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(rs.Fields("discount").Value, "########0.00"))

            myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(rs.Fields("tax").Value, "########0.00"))
            myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(rs.Fields("quantity").Value * rs.Fields("rate").Value + rs.Fields("tax").Value - rs.Fields("discount").Value, "########0.00"))

            dqty = dqty + rs.Fields("quantity").Value
            dtoqty = dtoqty + rs.Fields("quantity").Value
            dfreeqty = dfreeqty + rs.Fields("freequantity").Value
            dtotfreeqty = dtotfreeqty + rs.Fields("freequantity").Value
            drate = drate + rs.Fields("quantity").Value * rs.Fields("rate").Value
            dtotrate = dtotrate + rs.Fields("quantity").Value * rs.Fields("rate").Value
            yamt = yamt + rs.Fields("tax").Value
            dtottax = dtottax + rs.Fields("tax").Value
            ddisc = ddisc + rs.Fields("discount").Value
            dtotdisc = dtotdisc + rs.Fields("discount").Value
            atot = atot + rs.Fields("quantity").Value * rs.Fields("rate").Value + rs.Fields("tax").Value - rs.Fields("discount").Value
            dtotamt = dtotamt + rs.Fields("quantity").Value * rs.Fields("rate").Value + rs.Fields("tax").Value - rs.Fields("discount").Value
            dm = dm + 1
            ntot = ntot + 1
            myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
            ph = ph + 1

            rs.MoveNext()

        Loop

        If ntot > 1 Then
            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 0, "D TOTAL-" & Val(ntot))
            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 7, dtoqty)
            If Int(dtotfreeqty) <> dtotfreeqty Then
                dtotfreeqty = Format(dtotfreeqty, "########0.0")
            End If
            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 8, dtotfreeqty)

            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 10
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 10, Format(dtotrate, "########0.00"))

            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 11
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 11, Format(dtotdisc, "########0.00"))

            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 12
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 12, Format(dtottax, "########0.00"))

            myform.MSHFlexGrid1.Row = ph
            myform.MSHFlexGrid1.col = 13
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(ph, 13, Format(dtotamt, "########0.00"))

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ph = ph + 1
        End If
        If dm > 1 Then
            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 0
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 0, "C TOTAL-" & Val(dm))
            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 7
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 7, dqty)
            If Int(dfreeqty) <> dfreeqty Then
                dfreeqty = Format(dfreeqty, "########0.0")
            End If
            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 8
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 8, dfreeqty)

            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 10
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(drate, "########0.00"))

            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 11
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(ddisc, "########0.00"))

            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 12
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(yamt, "########0.00"))

            myform.mshflexgrid1.row = ph
            myform.mshflexgrid1.col = 13
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(atot, "########0.00"))

            ph = ph + 1
        End If
        totbill = totbill + dm
        GT = GT + dqty
        totfreeqty = totfreeqty + dfreeqty
        TF = TF + drate
        tt = tt + ddisc
        ts = ts + yamt
        tbr = tbr + atot
        ph = ph + 1

        myform.mshflexgrid1.set_TextMatrix(ph, 0, "G TOTAL : " & Val(totbill))
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 0
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(ph, 7, GT)
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 7
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        If Int(totfreeqty) <> totfreeqty Then
            totfreeqty = Format(totfreeqty, "########0.00")
        End If
        myform.mshflexgrid1.set_TextMatrix(ph, 8, totfreeqty)
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 8
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(ph, 10, Format(TF, "########0.00"))
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 10
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(ph, 11, Format(tt, "########0.00"))
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 11
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(ph, 12, Format(ts, "########0.00"))
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 12
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(ph, 13, Format(tbr, "########0.00"))
        myform.mshflexgrid1.Row = ph
        myform.mshflexgrid1.col = 13
        myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
        SK_ModGlobal.pmsCloseProcess(J)
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        MyCon.Close()
        rs = Nothing
        GC.Collect()

    End Sub

End Class
