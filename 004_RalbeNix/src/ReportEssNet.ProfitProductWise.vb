Imports System.Drawing

Partial Public Class ReportEssNet

    Public Function ProfitProductWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal m_check As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal SMWD As Integer = 0)
        On Error Resume Next
        Dim companyname As String
        Dim ss As String
        Dim mlength As Double

        Dim pb As New clsPmsErrorLog
        Dim pcon As New ADODB.Connection
        pcon.Open((constring))

        Dim spname As String
        Dim oldspname As String
        Dim saletax As Double
        Dim sap As Object
        Dim bc As String

        Dim sum1 As Double
        Dim sum2 As Double
        Dim sum3 As Double
        Dim sum4 As Double
        Dim sum5 As Double
        Dim sum6 As Double
        Dim sum7 As Double
        Dim sum8 As Double
        Dim sum9 As Double
        Dim sum10 As Double
        Dim sum11 As Double
        Dim sumb10 As Double
        Dim sum12 As Double
        Dim sum13 As Double
        Dim sum14 As Double
        Dim sum15 As Double
        Dim sumvalwomargin As Double
        Dim sum16 As Double
        Dim sum17 As Double
        Dim sum18 As Double
        Dim sumftax As Double
        Dim sumstax As Double
        Dim sumvalwtmargin As Double
        Dim sum19 As Double
        Dim sum20 As Double
        Dim sqlstring As String
        Dim sqlstring2 As String
        Dim vt_tax_aft_disc As String
        Dim involdate As Date
        Dim invno As String
        Dim oldinvno As String
        Dim i As Integer
        Dim icount As Integer
        Dim tpcount As Integer
        Dim opcount As Integer
        Dim ws As Integer
        Dim vcount As Integer
        Dim oldpsr As Object
        Dim recsal As New ADODB.Recordset
        Dim rec1 As New ADODB.Recordset
        Dim rec2 As New ADODB.Recordset
        Dim rec3 As New ADODB.Recordset
        Dim rectemp As New ADODB.Recordset
        Dim rec4 As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim total1 As Double
        Dim total2 As Double
        Dim total3 As Double
        Dim total4 As Double
        Dim whlsfree As Double
        Dim total5 As Double
        Dim itemname As String
        Dim pr_price As Double
        Dim item_qty As Double
        Dim item_fqty As Double
        Dim pnocnt As Integer
        Dim total6 As Double
        Dim total7 As Double
        Dim total8 As Object
        Dim rcost As Double
        Dim slsvalue As Double
        Dim margin As Double
        Dim slsvaluewt As Double
        Dim mpvalue As Double
        Dim msvalue As Double
        Dim pno1 As String
        Dim companyname1 As String
        Dim oldcompanyname1 As String
        Dim total9 As Object
        Dim qi As Integer
        Dim rc As Integer
        Dim icostvalue As Double
        Dim epratefree As Double
        Dim vp As Object
        Dim totpurqty As Double
        Dim totpurqtyfree As Double
        Dim totmrp As Double
        Dim invvalue As Double
        Dim invdate As Date
        Dim sales_slist As String

        Dim sumslsamt As Double
        Dim sumslsamtA As Double
        Dim sumslsamtB As Double
        Dim sumslsamtC As Double

        Dim sumcostvalue As Double
        Dim sumprofitamt As Double
        Dim sumproftprcnt As Double
        Dim rowcount As Double
        Dim sumnet_slsvalue As Double
        Dim sumnet_saletax As Double
        Dim nslsamtA As Double
        Dim nslsamtB As Double
        Dim nslsamtC As Double
        Dim omarginamt As Double
        Dim mamtwrttax As Double
        Dim difftaxamt As Double

        Dim t_margin As Double
        Dim t_margin1 As Double
        Dim slstax As Double
        Dim slstaxA As Double
        Dim slstaxB As Double
        Dim FTAX As Double
        Dim STAX As Double
        Dim sumt_margin As Double
        Dim t_marginwtax As Object
        Dim sumt_marginwtax As Double

        Dim sumn_margin As Double
        Dim sumn_marginA As Double
        Dim sumn_marginB As Double
        Dim ssr As ADODB.Recordset
        Dim tpl As ADODB.Recordset
        Dim opr As Object
        Dim billseriessize As String

        Dim sumqty As Double
        Dim vtre As Double
        Dim pamt As Double
        Dim pmargin As Double
        Dim ttamt As Double
        Dim npmargin As Double
        Dim wdc As Double
        Dim sumrebate As Double
        Dim totrebate As Double
        Dim fsvm As Object
        Dim fvdiscount As Double
        Dim fvmargin As Double
        Dim sumfsales As Double
        Dim sumtsales As Double
        Dim sumfstax As Double
        Dim sumn_saleval As Double
        Dim sumn_margin_per As Double
        Dim sumn_margin_amt As Double
        Dim summ_marginwtax As Double
        Dim sumn_tax_aft_disc As Double

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "||Profit Analysis Product Wise ||"
        If cdt1 = h_cdt1 Then
            myform.Label3.text = "Product Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.text = "Product Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If


        sqlstring = "select * from parameter"
        rec4 = Nothing
        rec4 = New ADODB.Recordset
        rec4.Open(sqlstring, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        billseriessize = rec4.Fields("billseriessize").Value

        If Not IsNothing(rec4) Then
            If (rec4.State = 1) Then rec4.Close()
            rec4 = Nothing
        End If

        With myform
            Dim colhead(15) As String
            colhead(1) = "PRODUCT / COMPANY"
            colhead(2) = "PACKING"
            colhead(3) = "SALES VALUE"
            colhead(4) = "COST VALUE"
            colhead(5) = "MARGIN VALUE"
            colhead(6) = "MARGIN %"
            colhead(7) = "TAX VALUE"
            colhead(8) = "NET SALE VALUE"
            colhead(9) = "NET MARGIN %"
            colhead(10) = "MARGIN AMT"
            colhead(11) = "QTY"
            colhead(12) = "M AMT(EXCL. TAX)"
            colhead(13) = "DIFF. TAX AMT"
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(13)
            .mshflexgrid1.fixedrows = 1
            For i = 1 To 13
                .MSHFlexGrid1.set_TextMatrix(0, (i - 1), colhead(i))
            Next
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 1000)
            .MSHFlexGrid1.set_ColWidth(2, 1600)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1600)
            .MSHFlexGrid1.set_ColWidth(5, 1300)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_ColWidth(7, 1800)
            .MSHFlexGrid1.set_ColWidth(8, 1700)
            .MSHFlexGrid1.set_ColWidth(9, 1600)
            .MSHFlexGrid1.set_ColWidth(10, 1300)
            .MSHFlexGrid1.set_ColWidth(11, 2100)
            .MSHFlexGrid1.set_ColWidth(12, 1700)

            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)
            End If

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

            If SMWD = 1 Then
                wdc = .MSHFlexGrid1.get_cols()
                wdc = wdc + 1
                .MSHFlexGrid1.set_Cols(wdc + 5)

                .MSHFlexGrid1.set_TextMatrix(0, wdc - 1, "REBATE")
                .MSHFlexGrid1.set_TextMatrix(0, wdc, "NET SALE VALUE(WD)")
                .MSHFlexGrid1.set_TextMatrix(0, wdc + 1, "NET MARGIN %(WD)")
                .MSHFlexGrid1.set_TextMatrix(0, wdc + 2, "MARGIN AMT(WD)")
                .MSHFlexGrid1.set_TextMatrix(0, wdc + 3, "MARGIN WITHOUT TAX")
                .MSHFlexGrid1.set_TextMatrix(0, wdc + 4, "TAX AFTER DISCOUNT")

                .MSHFlexGrid1.set_ColWidth(wdc - 1, 1200)
                .MSHFlexGrid1.set_ColWidth(wdc, 2300)
                .MSHFlexGrid1.set_ColWidth(wdc + 1, 2100)
                .MSHFlexGrid1.set_ColWidth(wdc + 2, 2150)
                .MSHFlexGrid1.set_ColWidth(wdc + 3, 2400)
                .MSHFlexGrid1.set_ColWidth(wdc + 4, 2400)

                .MSHFlexGrid1.set_ColAlignment(wdc - 1, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc - 1, 7)

                .MSHFlexGrid1.set_ColAlignment(wdc, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc, 7)

                .MSHFlexGrid1.set_ColAlignment(wdc + 1, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc + 1, 7)

                .MSHFlexGrid1.set_ColAlignment(wdc + 2, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc + 2, 7)

                .MSHFlexGrid1.set_ColAlignment(wdc + 3, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc + 3, 7)

                .MSHFlexGrid1.set_ColAlignment(wdc + 4, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(wdc + 4, 7)

            End If

            sqlstring = "select stock.* from stock "
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(sqlstring, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            sqlstring = "select taxplan.* from taxplan "
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            rs2.Open(sqlstring, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            involdate = cdt1
            invdate = cdt2
            icount = 1
            sum11 = 0
            sum5 = 0
            sum4 = 0
            sum3 = 0
            sum2 = 0
            sum7 = 0
            sum8 = 0
            sum1 = 0
            sum9 = 0
            sumslsamt = 0
            sumvalwomargin = 0
            sumrebate = 0
            totrebate = 0

            sqlstring = "SELECT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company" & _
                        " FROM product LEFT JOIN party ON party.pcode = product.company" & _
                        " Where party.accounttype = 2 and product.company in (" & p_tprod & _
                        ") ORDER BY company,product.pname"

            rec1 = Nothing
            rec1 = New ADODB.Recordset
            rec1.Open(sqlstring, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            icount = 1
            If rec1.RecordCount > 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                icount = icount + 1
                rec1.MoveFirst()
                Dim i1 As Long = rec1.RecordCount
                Do While Not rec1.EOF
                    If letterformat = 0 Then
                        Dim aa As Integer
                        aa = rec1.AbsolutePosition
                        Dim y As Long
                        y = aa
                        Dim ts As String
                        ts = "Product Wise Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(y) = 1 Then
                            ws = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", ts)
                        ElseIf SK_ModGlobal.pmsProcessStatus(ws, "") Then
                            If rec2.State = 1 Then rec2.Close()
                            If rec1.State = 1 Then rec1.Close()
                            If rs1.State = 1 Then rs1.Close()
                            If rs2.State = 1 Then rs2.Close()
                            pcon.Close()
                            Exit Function
                        End If
                        ss = "Gathering Information....."
                    End If

                    pno1 = rec1.Fields("pno1").Value
                    companyname1 = rec1.Fields("company").Value

                    If companyname1 <> oldcompanyname1 Then
                        If vcount > 1 Then
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 0, "TOTAL : " & CStr(vcount))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 2, Format(sum5, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 3, Format(sum4, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 4, Format(sum3, "########0.00"))
                            If sum3 <> 0 And sum4 <> 0 Then
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(sum3 / sum4 * 100, "########0.00"))
                            ElseIf sum4 = 0 Then
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(100, "########0.00"))
                            ElseIf sum3 = 0 Then
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(0, "########0.00"))
                            Else
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(sum3 / sum4 * 100, "########0.00"))
                            End If
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 6
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 6, Format(sum7, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 7, Format(sum8, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 8, Format(IIf(sum4 <> 0, sum9 / sum4 * 100, 100), "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 9
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 9, Format(sum9, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 10, Format(sumb10, "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 11
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 11, Format(Val(sumslsamt), "########0.00"))
                            .MSHFlexGrid1.row = icount
                            .MSHFlexGrid1.col = 12
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(icount, 12, Format(Val(sumvalwomargin), "########0.00"))
                            If SMWD = 1 AndAlso wdc <> 0 Then
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = wdc - 1
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc - 1, Format(Val(sumrebate), "########0.00"))
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = wdc
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc, Format(Val(sumfsales), "########0.00"))
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = wdc + 1
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 1, Format(IIf(sum4 <> 0, (sumfsales - sum4) / sum4 * 100, 100), "########0.00"))
                                .MSHFlexGrid1.row = icount
                                .MSHFlexGrid1.col = wdc + 2
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 2, Format(Val(sumn_marginA), "########0.00"))
                                .MSHFlexGrid1.col = wdc + 3
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 3, Format(Val(sumfstax), "########0.00"))
                                .MSHFlexGrid1.col = wdc + 4
                                .MSHFlexGrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 4, Format(Val(sumstax), "########0.00"))
                            End If
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            icount = icount + 1
                        End If
                        tpcount = tpcount + vcount
                        total1 = total1 + sum5
                        total2 = total2 + sum4
                        total3 = total3 + sum3
                        total6 = total6 + sum7
                        total7 = total7 + sum8
                        total4 = total4 + sum9
                        total5 = total5 + sumb10
                        total8 = total8 + sumslsamt
                        total9 = total9 + sumvalwomargin
                        If SMWD = 1 Then
                            totrebate = totrebate + sumrebate
                            sumrebate = 0
                            sumn_saleval = sumn_saleval + sumfsales
                            sumn_margin_per = sumn_margin_per + sumtsales
                            sumn_margin_amt = sumn_margin_amt + sumn_marginA
                            summ_marginwtax = summ_marginwtax + sumfstax
                            sumn_tax_aft_disc = sumn_tax_aft_disc + sumstax
                            sumfsales = 0
                            sumtsales = 0
                            sumn_marginA = 0
                            sumfstax = 0
                            sumstax = 0
                        End If
                        sum5 = 0
                        sum4 = 0
                        sum3 = 0
                        sum2 = 0
                        sum7 = 0
                        sum8 = 0
                        sum9 = 0
                        sumb10 = 0
                        sumslsamt = 0
                        sumvalwomargin = 0
                        opcount = opcount + 1
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(icount, 0, rec1.Fields("company").Value)
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        icount = icount + 1
                        vcount = 0
                    End If

                    oldcompanyname1 = rec1.Fields("company").Value
                    mamtwrttax = 0
                    difftaxamt = 0
                    t_marginwtax = ""

                    If qtype = 1 Then
                        sales_slist = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6," & _
                                      "sum(discount) as discunt FROM (saledetail LEFT JOIN sale ON" & _
                                      " sale.invno=saledetail.invno) where SALE.invdate between # " & _
                                      p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & pno1 & ""
                        sqlstring2 = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6,sum(discount)" & _
                                    " as discunt from (transferoutdetail LEFT JOIN transferout" & _
                                    " ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate " & _
                                    "between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & pno1 & ""

                        sales_slist = sales_slist & " UNION ALL " & sqlstring2
                    ElseIf qtype = 2 Then
                        sales_slist = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6,sum(discount)" & _
                        " as discunt FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & pno1 & ""
                    ElseIf qtype = 3 Then
                        sales_slist = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6,sum(discount)" & _
                                    " as discunt from (transferoutdetail LEFT JOIN transferout" & _
                                    " ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate " & _
                                    "between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & pno1 & ""
                    End If

                    If rec2.State = 1 Then rec2.Close()
                    rec2 = Nothing
                    rec2 = New ADODB.Recordset
                    rec2.Open(sales_slist, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    Dim mqty As Double
                    Dim ppqty As Double
                    Dim vtex As Double
                    Dim vtin As Double
                    vtin = 0
                    vtex = 0
                    vtre = 0
                    sumvalwtmargin = 0
                    sumftax = 0
                    If rec2.RecordCount > 0 Then
                        Do While Not rec2.EOF
                            If Not IsDBNull(rec2.Fields("m11").Value) Then
                                vtin = vtin + rec2.Fields("m11").Value
                            End If
                            If Not IsDBNull(rec2.Fields("m6").Value) Then
                                vtex = vtex + rec2.Fields("m6").Value
                            End If
                            If Not IsDBNull(rec2.Fields("discunt").Value) Then
                                vtre = vtre + rec2.Fields("discunt").Value
                            End If
                            rec2.MoveNext()
                        Loop
                        If Not IsNothing(rec3) Then
                            If (rec3.State = 1) Then rec3.Close()
                            rec3 = Nothing
                        End If
                        Dim taxplan_tax As String = String.Empty
                        If vtin > 0 Then
                            If qtype = 2 Then
                                sqlstring = "SELECT SALE.INVDATE, sale.invno, " & _
                                            "saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY," & _
                                            " stock.netrate , saledetail.recpos,saledetail.taxper," & _
                                            "saledetail.mrp,saledetail.rate,saledetail.discountper," & _
                                            "saledetail.discount,saledetail.batchno,saledetail.tax " & _
                                            "FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) " & _
                                            "LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and " & _
                                            "saledetail.batchno=stock.batchno) where sale.invdate between # " & _
                                            p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & _
                                            pno1 & " ORDER BY sale.invdate"
                            ElseIf qtype = 3 Then
                                sqlstring = "SELECT transferout.INVDATE, transferout.invno," & _
                                            " transferoutdetail.pno1, " & _
                                            "transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY," & _
                                            " stock.netrate , transferoutdetail.recpos,transferoutdetail.taxper," & _
                                            "transferoutdetail.mrp,transferoutdetail.rate," & _
                                            "transferoutdetail.discountper,transferoutdetail.discount," & _
                                            "transferoutdetail.batchno,transferoutdetail.tax " & _
                                            "FROM (transferoutdetail LEFT JOIN transferout ON " & _
                                            "transferout.invno=transferoutdetail.invno) LEFT JOIN " & _
                                            "stock ON (stock.PNO1=transferoutDETAIL.PNO1 and " & _
                                            "stock.batchno=transferoutdetail.batchno) where  " & _
                                            "transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and " & _
                                            "transferoutdetail.pno1= " & _
                                            pno1 & " ORDER BY transferout.invdate"
                            Else
                                sqlstring = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1," & _
                                            " saledetail.QUANTITY," & _
                                            " SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos," & _
                                            "saledetail.taxper,saledetail.mrp,saledetail.rate,saledetail.discountper," & _
                                            "saledetail.discount,saledetail.batchno,saledetail.tax " & _
                                            "FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)" & _
                                            " LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and " & _
                                            "saledetail.batchno=stock.batchno) where sale.invdate between # " & _
                                            p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & _
                                            pno1 & ""
                                vt_tax_aft_disc = "SELECT transferout.INVDATE, transferout.invno, " & _
                                                "transferoutdetail.pno1, " & _
                                                "transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY," & _
                                                " stock.netrate , transferoutdetail.recpos,transferoutdetail.taxper," & _
                                                "transferoutdetail.mrp,transferoutdetail.rate," & _
                                                "transferoutdetail.discountper,transferoutdetail.discount," & _
                                                "transferoutdetail.batchno,transferoutdetail.tax " & _
                                                "FROM (transferoutdetail LEFT JOIN transferout ON " & _
                                                "transferout.invno=transferoutdetail.invno) LEFT JOIN " & _
                                                "stock ON (stock.PNO1=transferoutDETAIL.PNO1 and " & _
                                                "stock.batchno=transferoutdetail.batchno) where  " & _
                                                "transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and " & _
                                                "transferoutdetail.pno1= " & _
                                                pno1 & ""
                                sqlstring = sqlstring & " UNION " & vt_tax_aft_disc & " ORDER BY invno"

                            End If

                            rec3 = Nothing
                            rec3 = New ADODB.Recordset
                            rec3.Open(sqlstring, pcon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rec3.RecordCount > 0 Then
                                rec3.MoveFirst()
                                sum10 = 0
                                sumqty = 0
                                Do While Not rec3.EOF
                                    If Not IsDBNull(rec3.Fields("quantity").Value) Then
                                        totmrp = rec3.Fields("quantity").Value
                                    Else
                                        totmrp = 0
                                    End If
                                    If Not IsDBNull(rec3.Fields("freequantity").Value) Then
                                        mqty = rec3.Fields("freequantity").Value
                                    Else
                                        mqty = 0
                                    End If
                                    If Not IsDBNull(rec3.Fields("netrate").Value) Then
                                        ppqty = rec3.Fields("netrate").Value
                                    Else
                                        ppqty = 0
                                    End If
                                    sum10 = sum10 + ((totmrp + mqty) * ppqty)
                                    sumqty = sumqty + totmrp + mqty
                                    If Len(rec3.Fields("taxper").Value) > 0 Then
                                        t_marginwtax = MR_ProfitMarginWTax(rec3.Fields("pno1").Value, rec3.Fields("mrp").Value, rec3.Fields("rate").Value, rec3.Fields("quantity").Value, rec3.Fields("freequantity").Value, rec3.Fields("discountper").Value, rec3.Fields("discount").Value, rec3.Fields("batchno").Value, rec3.Fields("taxper").Value, rec3.Fields("tax").Value, rs1, rs2, constring)
                                        vp = Split(t_marginwtax, "PMS")
                                        mamtwrttax = mamtwrttax + vp(0)
                                        difftaxamt = difftaxamt + vp(1)
                                        taxplan_tax = rec3.Fields("taxper").Value
                                    End If
                                    rec3.MoveNext()
                                Loop
                            End If
                            If Not IsNothing(rec3) Then
                                If (rec3.State = 1) Then rec3.Close()
                                rec3 = Nothing
                            End If
                            .MSHFlexGrid1.set_TextMatrix(icount, 0, rec1.Fields("pname").Value)
                            .MSHFlexGrid1.set_TextMatrix(icount, 1, LTrim(Str((rec1.Fields("pack1").Value))) & "*" & LTrim(Str((rec1.Fields("pack2").Value))))
                            .MSHFlexGrid1.set_TextMatrix(icount, 2, Format(Val(vtin), "########0.00"))
                            sum5 = sum5 + Val(Format(Val(vtin), "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(icount, 3, Format(sum10, "########0.00"))
                            sum4 = sum4 + Val(Format(sum10, "########0.00"))
                            pamt = 0
                            pamt = vtin - sum10
                            .MSHFlexGrid1.set_TextMatrix(icount, 4, Format(pamt, "########0.00"))
                            sum3 = sum3 + pamt
                            pmargin = 0
                            If pamt <> 0 And sum10 <> 0 Then
                                pmargin = (pamt / sum10) * 100
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(pmargin, "########0.00"))
                            ElseIf sum10 = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(100, "########0.00"))
                            ElseIf pamt = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(0, "########0.00"))
                            End If
                            sum2 = sum2 + pmargin
                            .MSHFlexGrid1.set_TextMatrix(icount, 6, Format(vtex, "########0.00"))
                            sum7 = sum7 + vtex
                            ttamt = 0
                            ttamt = vtin + vtex
                            .MSHFlexGrid1.set_TextMatrix(icount, 7, Format(ttamt, "########0.00"))
                            sum8 = sum8 + Val(Format(ttamt, "########0.00"))
                            sum9 = sum9 + Val(Format(ttamt - sum10, "########0.00"))
                            npmargin = 0
                            If sum10 <> 0 Then
                                npmargin = ((ttamt - sum10) / sum10) * 100
                                .MSHFlexGrid1.set_TextMatrix(icount, 8, Format(npmargin, "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(icount, 8, Format(100, "########0.00"))
                            End If
                            sum6 = sum6 + npmargin
                            .MSHFlexGrid1.set_TextMatrix(icount, 9, Format(ttamt - sum10, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(icount, 10, Format(sumqty, "########0.00"))
                            sumb10 = sumb10 + sumqty
                            .MSHFlexGrid1.set_TextMatrix(icount, 11, Format(mamtwrttax, "########0.00"))
                            sumslsamt = sumslsamt + mamtwrttax
                            .MSHFlexGrid1.set_TextMatrix(icount, 12, Format(difftaxamt, "########0.00"))
                            sumvalwomargin = sumvalwomargin + difftaxamt
                            If SMWD = 1 Then
                                sumrebate = sumrebate + vtre
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc - 1, Format(vtre, "########0.00"))
                                fvdiscount = 0
                                fvdiscount = ttamt + vtre
                                sumfsales = sumfsales + fvdiscount
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc, Format(fvdiscount, "########0.00"))
                                fvmargin = 0
                                If sum10 <> 0 Then fvmargin = (fvdiscount - sum10) / sum10 * 100 Else fvmargin = 100
                                sumtsales = sumtsales + fvmargin
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 1, Format(fvmargin, "########0.00"))
                                fsvm = 0
                                fsvm = fvdiscount - sum10
                                sumn_marginA = sumn_marginA + fsvm
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 2, Format(fsvm, "########0.00"))
                                Dim tax_w_disc As String = ProfitMarginWTax(fsvm, taxplan_tax, rs2, constring)
                                Dim vxp() As String = Split(tax_w_disc, "PMS")
                                sumvalwtmargin = 0
                                sumvalwtmargin = Val(vxp(0))
                                sumfstax = sumfstax + sumvalwtmargin
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 3, Format(sumvalwtmargin, "########0.00"))
                                sumftax = Val(vxp(1))
                                sumstax = sumstax + sumftax
                                .MSHFlexGrid1.set_TextMatrix(icount, wdc + 4, Format(sumftax, "########0.00"))
                            End If
                            vtre = 0
                            sum10 = 0
                            vcount = vcount + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            icount = icount + 1
                        End If
                    End If

                    rec1.MoveNext()
                Loop
            End If

            If Not IsNothing(rec1) Then
                If (rec1.State = 1) Then rec1.Close()
                rec1 = Nothing
            End If

            If vcount > 1 Then
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 0, "TOTAL : " & CStr(vcount))

                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 2, Format(sum5, "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 3, Format(sum4, "########0.00"))

                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 4, Format(sum3, "########0.00"))

                If sum3 <> 0 And sum4 <> 0 Then
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(sum3 / sum4 * 100, "########0.00"))
                ElseIf sum4 = 0 Then
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(100, "########0.00"))
                ElseIf sum3 = 0 Then
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(0, "########0.00"))
                Else
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(sum3 / sum4 * 100, "########0.00"))
                End If
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 6, Format(sum7, "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 7, Format(sum8, "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 8, Format(IIf(sum4 <> 0, sum9 / sum4 * 100, 100), "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 9, Format(sum9, "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 10, Format(sumb10, "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 11
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 11, Format(Val(sumslsamt), "########0.00"))
                .MSHFlexGrid1.row = icount
                .MSHFlexGrid1.col = 12
                .MSHFlexGrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 12, Format(Val(sumvalwomargin), "########0.00"))

                If SMWD = 1 Then
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = wdc - 1
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc - 1, Format(sumrebate, "########0.00"))
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = wdc
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc, Format(Val(sumfsales), "########0.00"))
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = wdc + 1
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 1, Format(IIf(sum4 <> 0, (sumfsales - sum4) / sum4 * 100, 100), "########0.00"))
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = wdc + 2
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 2, Format(Val(sumn_marginA), "########0.00"))
                    .MSHFlexGrid1.col = wdc + 3
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 3, Format(Val(sumfstax), "########0.00"))
                    .MSHFlexGrid1.col = wdc + 4
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 4, Format(Val(sumstax), "########0.00"))
                End If
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                icount = icount + 1
            End If

            tpcount = tpcount + vcount
            total1 = total1 + sum5
            total2 = total2 + sum4
            total3 = total3 + sum3
            total6 = total6 + sum7
            total7 = total7 + sum8
            total4 = total4 + sum9
            total5 = total5 + sumb10
            total8 = total8 + sumslsamt
            total9 = total9 + sumvalwomargin
            If SMWD = 1 Then
                totrebate = totrebate + sumrebate
                sumn_saleval = sumn_saleval + sumfsales
                sumn_margin_per = sumn_margin_per + sumtsales
                sumn_margin_amt = sumn_margin_amt + sumn_marginA
                summ_marginwtax = summ_marginwtax + sumfstax
                sumn_tax_aft_disc = sumn_tax_aft_disc + sumstax
            End If

            If opcount > 1 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                icount = icount + 1
                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 0, "GRAND TOTAL : " & CStr(tpcount))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 2, Format(total1, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 3, Format(total2, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 4, Format(total3, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(IIf(total2 <> 0, (total3 / total2) * 100, 100), "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 6, Format(total6, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 7, Format(total7, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 8, Format(IIf(total2 <> 0, (total4 / total2) * 100, 100), "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 9, Format(total4, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 10, Format(total5, "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 11
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 11, Format(Val(total8), "########0.00"))

                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.col = 12
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(icount, 12, Format(Val(total9), "########0.00"))

                If SMWD = 1 Then
                    .MSHFlexGrid1.row = icount
                    .MSHFlexGrid1.col = wdc - 1
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc - 1, Format(totrebate, "########0.00"))
                    .MSHFlexGrid1.CellBackColor = Color.Yellow

                    .MSHFlexGrid1.Row = icount
                    .MSHFlexGrid1.col = wdc
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc, Format(Val(sumn_saleval), "########0.00"))

                    .MSHFlexGrid1.Row = icount
                    .MSHFlexGrid1.col = wdc + 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 1, Format(IIf(total2 <> 0, ((sumn_saleval - total2) / total2) * 100, 100), "########0.00"))

                    .MSHFlexGrid1.Row = icount
                    .MSHFlexGrid1.col = wdc + 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 2, Format(Val(sumn_margin_amt), "########0.00"))

                    .MSHFlexGrid1.col = wdc + 3
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 3, Format(Val(summ_marginwtax), "########0.00"))

                    .MSHFlexGrid1.col = wdc + 4
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, wdc + 4, Format(Val(sumn_tax_aft_disc), "########0.00"))

                End If
            End If

            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)
            End If

            SK_ModGlobal.pmsCloseProcess(ws)
            SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        pcon.Close()
        recsal = Nothing
        rec1 = Nothing
        rec2 = Nothing
        rec3 = Nothing
        rectemp = Nothing
        rec4 = Nothing
        GC.Collect()

    End Function

End Class
