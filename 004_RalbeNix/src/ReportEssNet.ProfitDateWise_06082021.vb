Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Public Class ReportEssNet
    Function ProfitDateWise_06082021(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As String, ByVal m_check As String, ByVal IN_CDT As String, ByVal W_CTAX As String, ByVal H_CDT1 As String, ByVal S_RET As String, ByVal CDIS As String, ByVal EXCOL As String, ByVal Stp As String, ByVal P_SRS As String, ByVal LoginOperator As String)
        On Error Resume Next
        Dim PErrLog As New clsPmsErrorLog
        Dim PCn As New ADODB.Connection()
        PCn.Open(constring)
        Dim s_rs As New ADODB.Recordset
        Dim p_rs As New ADODB.Recordset
        Dim tp_rs As New ADODB.Recordset
        Dim pnt_rs As New ADODB.Recordset
        Dim dfdate As Date      '----VARIABLE DECLARATION
        Dim dtdate As Date
        Dim pfdate As Date = CDate(Mid(P_Dt1, 4, 2) & "/" & Mid(P_Dt1, 1, 2) & "/" & Mid(P_Dt1, 9, 2))
        Dim ptdate As Date = CDate(Mid(P_Dt2, 4, 2) & "/" & Mid(P_Dt2, 1, 2) & "/" & Mid(P_Dt2, 9, 2))
        Dim sname As String
        Dim adate As String
        Dim bdate As String
        Dim edate As String
        Dim idate As String
        Dim pname As String
        Dim rdate As String
        Dim ramt As String
        Dim pdate As String
        Dim scdis As String
        Dim startpoint As Integer
        Dim k As Integer
        Dim kk As Integer
        Dim tgross As Double
        Dim tsale As Double
        Dim lcost As Double
        Dim mgross As Double
        Dim tot6 As Double
        Dim tcost As Double
        Dim tnetmarginper As Double
        Dim tot1 As Double
        Dim tot2 As Double
        Dim tot3 As Double
        Dim tot4 As Double
        Dim tot5 As Double
        Dim tmarginper As Double
        Dim tmarginamt As Double
        Dim tottax As Double
        Dim tnetmargin As Double
        Dim tnetmarginsum As Double
        Dim qamt As Double
        Dim famt As Double
        Dim netrate As Double
        Dim hamt As Double
        Dim iamt As Double
        Dim jamt As Double
        Dim ncol As Double
        Dim ck As Double
        Dim tcdis As Double
        Dim tcdis1 As Double
        Dim sreturn As Double
        Dim pmargin As Double
        Dim pnetsale As Double
        Dim pnetper As Double
        Dim pnetamt As Double
        Dim Grid_Tit(10) As String
        pdate = ""
        Grid_Tit(1) = "DATE"
        Grid_Tit(2) = "GROSS VALUE"
        Grid_Tit(3) = "SALE VALUE"
        Grid_Tit(4) = "COST VALUE"
        Grid_Tit(5) = "MARGIN VALUE"
        Grid_Tit(6) = "MARGIN %"
        Grid_Tit(7) = "TAX VALUE"
        Grid_Tit(8) = "NET SALE VALUE"
        Grid_Tit(9) = "NET MARGIN %"
        Grid_Tit(10) = "MARGIN AMT"

        With myform
            myform.Show()
            .Text = "Date Wise Profit Analysis"
            If H_CDT1 = cdt1 Then
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.Text = "Profit Date Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.Text = "Profit Date Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(10)
            .MSHFlexGrid1.Fixedrows = 1

            For k = 1 To 10
                .MSHFlexGrid1.set_TextMatrix(0, k - 1, Grid_Tit(k))
            Next

            .MSHFlexGrid1.set_ColWidth(0, 1200)
            .MSHFlexGrid1.set_ColWidth(1, 1600)
            .MSHFlexGrid1.set_ColWidth(2, 1600)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1600)
            .MSHFlexGrid1.set_ColWidth(5, 1250)
            .MSHFlexGrid1.set_ColWidth(6, 1600)
            .MSHFlexGrid1.set_ColWidth(7, 1750)
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            .MSHFlexGrid1.set_ColWidth(9, 1600)
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)

            End If

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 5)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

            dfdate = cdt1
            dtdate = cdt2
            startpoint = 1

            tot1 = 0
            tot2 = 0
            tot3 = 0
            tmarginper = 0
            tot4 = 0
            tot5 = 0
            tmarginamt = 0
            tottax = 0
            tnetmargin = 0
            kk = 0

            JK_ShowProgressbar("Profit Date Wise Report ", "Preparing...", myform, 0, 0, "")
            If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then JK_CloseProgressbar() : PCn.Close() : Exit Function

            If Val(qtype) = 2 Then
                sname = "select 'SALE' AS TP, invdate,sum(sale.gross)as M11,sum(sale.prodwisetax) as M6 from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate ORDER BY invdate"
                adate = "SELECT 'SALE' AS TP, SALE.INVDATE, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # GROUP BY sale.invdate ORDER BY SALE.INVDATE "
            ElseIf Val(qtype) = 3 Then
                sname = "select 'TOUT' AS TP, invdate,sum(transferout.gross)as M11,sum(transferout.prodwisetax)as M6 from transferout WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate ORDER BY invdate"
                adate = "select 'TOUT' AS TP, transferout.INVDATE,sum((quantity*rate)-discount) as m11 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # GROUP BY transferout.INVDATE ORDER BY transferout.INVDATE"
            Else
                sname = "select 'SALE' AS TP, invdate,sum(sale.gross)as M11,sum(sale.prodwisetax)as M6 from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate"
                bdate = "select 'TOUT' AS TP, invdate,sum(transferout.gross)as M11,sum(transferout.prodwisetax)as M6 from transferout WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate"
                sname = sname & " UNION " & bdate & " ORDER BY invdate"

                adate = "SELECT 'SALE' AS TP, SALE.INVDATE, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # GROUP BY sale.invdate "
                edate = "select 'TOUT' AS TP, transferout.INVDATE,sum((quantity*rate)-discount) as m11 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # GROUP BY transferout.INVDATE "

                adate = adate & " UNION " & edate & " ORDER BY INVDATE "
            End If

            p_rs = Nothing
            p_rs = New ADODB.Recordset
            p_rs.Open(sname, PCn, 3)
            If p_rs.RecordCount > 0 Then
                p_rs.MoveFirst()
                tp_rs = Nothing
                tp_rs = New ADODB.Recordset
                tp_rs.Open(adate, PCn, 3)
                If tp_rs.RecordCount > 0 Then
                    tp_rs.MoveFirst()
                End If

                Do While Not p_rs.EOF

                    If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then JK_CloseProgressbar() : PCn.Close() : Exit Function
                    pname = Format(p_rs.Fields("invdate").Value, "MM/dd/yy")
                    If qtype = 1 And pname <> pdate Then
                        tgross = 0
                        tsale = 0
                        lcost = 0
                        mgross = 0
                        tot6 = 0
                        tcost = 0
                        tnetmarginper = 0
                    ElseIf qtype = 2 Or qtype = 3 Then
                        tgross = 0
                        tsale = 0
                        lcost = 0
                        mgross = 0
                        tot6 = 0
                        tcost = 0
                        tnetmarginper = 0
                    End If
                    tgross = tgross + p_rs.Fields("m11").Value
                    mgross = mgross + p_rs.Fields("m6").Value
                    tsale = tsale + tp_rs.Fields("M11").Value
                    idate = Format(p_rs.Fields("invdate").Value, "dd/MM/yy")

                    If qtype = 1 And pname = pdate Then
                        startpoint = startpoint - 1
                    ElseIf pname <> pdate Then
                        kk = kk + 1
                        If Val(qtype) = 2 Then
                            sname = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, (Select " & P_SRS & " From Stock Where Stock.Pno1 = saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(saledetail.Batchno))) as netrate , saledetail.recpos FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) where sale.invdate = # " & pname & " # ORDER BY sale.invdate"
                        ElseIf Val(qtype) = 3 Then
                            sname = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, (Select " & P_SRS & " From Stock Where Stock.Pno1 = transferoutDETAIL.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(transferoutDETAIL.Batchno))) as netrate , transferoutdetail.recpos FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno) where  transferout.invdate = # " & pname & " # ORDER BY transferout.invdate"
                        Else
                            sname = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, (Select " & P_SRS & " From Stock Where Stock.Pno1 = saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(saledetail.Batchno))) as netrate , saledetail.recpos FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) where sale.invdate = # " & pname & " # "
                            bdate = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, (Select " & P_SRS & " From Stock Where Stock.Pno1 = transferoutDETAIL.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(transferoutDETAIL.Batchno))) as netrate , transferoutdetail.recpos FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno) where  transferout.invdate = # " & pname & " #"
                            sname = sname & " UNION " & bdate & " ORDER BY invno"
                        End If
                        If pnt_rs.State = 1 Then pnt_rs.Close()
                        pnt_rs.Open(sname, PCn, 3)
                        If pnt_rs.RecordCount > 0 Then
                            pnt_rs.MoveFirst()
                            Do While Not pnt_rs.EOF

                                If Not IsDBNull(pnt_rs.Fields("quantity").Value) Then
                                    qamt = pnt_rs.Fields("quantity").Value
                                Else
                                    qamt = 0
                                End If

                                If Not IsDBNull(pnt_rs.Fields("freequantity").Value) Then
                                    famt = pnt_rs.Fields("freequantity").Value
                                Else
                                    famt = 0
                                End If

                                If Not IsDBNull(pnt_rs.Fields("netrate").Value) Then
                                    netrate = Val(Format(Val(pnt_rs.Fields("netrate").Value), "#######0.00#"))
                                Else
                                    netrate = 0
                                End If

                                lcost = lcost + (qamt + famt) * netrate

                                pnt_rs.MoveNext()
                            Loop

                        End If
                        pnt_rs.Close()

                    Else
                        GoTo xx

                    End If

                    If qtype = 1 And pname = pdate Then
                        tot1 = tot1 + p_rs.Fields("m11").Value
                        tot2 = tot2 + tp_rs.Fields("M11").Value
                        tot5 = tot5 + p_rs.Fields("m6").Value

                        ck = tsale - lcost
                        tmarginper = tmarginper - pmargin
                        tmarginamt = tmarginamt - pnetsale

                        tmarginper = tmarginper + ck
                        tmarginamt = tmarginamt + tsale + mgross

                        pnetsale = 0
                        pmargin = 0

                    Else
                        tot1 = tot1 + tgross
                        tot2 = tot2 + tsale
                        tot5 = tot5 + mgross
                        tot3 = tot3 + lcost
                        ck = tsale - lcost
                        tmarginper = tmarginper + ck
                        tmarginamt = tmarginamt + tsale + mgross

                        pmargin = ck
                        pnetsale = tsale + mgross
                        tot4 = tot4 + tcost
                    End If


                    .MSHFlexGrid1.set_TextMatrix(startpoint, 0, idate)
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 1, Format(tgross, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 2, Format(tsale, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 3, Format(lcost, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 4, Format(ck, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 6, Format(mgross, "########0.00"))
                    tcost = 0
                    If lcost > 0 Then
                        tcost = (ck / lcost) * 100
                    End If
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 5, Format(tcost, "########0.00"))


                    tot6 = tsale + mgross
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 7, Format(tot6, "########0.00"))
                    tnetmarginper = 0
                    If lcost > 0 Then
                        tnetmarginper = ((tot6 - lcost) / lcost) * 100
                    End If
                    .MSHFlexGrid1.set_TextMatrix(startpoint, 8, Format(tnetmarginper, "########0.00"))

                    If qtype = 1 And pname = pdate Then
                        tnetmarginsum = tnetmarginsum - pnetper
                        tnetmargin = tnetmargin - pnetamt
                        tnetmarginsum = tnetmarginsum + tnetmarginper
                        tnetmargin = tnetmargin + Format(tot6 - lcost, "########0.00")
                        pnetamt = 0
                        pnetper = 0
                    Else
                        pnetper = tnetmarginper
                        pnetamt = Format(tot6 - lcost, "########0.00")
                        tnetmarginsum = tnetmarginsum + tnetmarginper
                        tnetmargin = tnetmargin + Format(tot6 - lcost, "########0.00")

                    End If

                    .MSHFlexGrid1.set_TextMatrix(startpoint, 9, Format(tot6 - lcost, "########0.00"))
                    If EXCOL = 0 Then
                        If CDIS = 1 Then
                            If s_rs.State = 1 Then s_rs.Close()
                            s_rs.Open("select sum(cashdiscount) as cdis from sale where sale.invdate = # " & pname & " #", PCn, 3)
                            tcdis = 0
                            tcdis = Val(.MSHFlexGrid1.get_TextMatrix(startpoint, 9))
                            tcdis = tcdis - s_rs.Fields("cdis").Value
                            tcdis1 = tcdis1 + s_rs.Fields("cdis").Value
                            .MSHFlexGrid1.set_TextMatrix(startpoint, 9, Format(Val(tcdis), "########0.00"))
                        End If
                    End If
                    pdate = Format(p_rs.Fields("invdate").Value, "MM/dd/yy")
                    .MSHFlexGrid1.Rows = startpoint + 3
                    startpoint = startpoint + 1
xx:
                    p_rs.MoveNext()
                    tp_rs.MoveNext()
                Loop
                If Not IsNothing(p_rs) Then
                    If p_rs.State = 1 Then
                        p_rs.Close()
                        p_rs = Nothing
                    End If
                End If

                If Not IsNothing(tp_rs) Then
                    If tp_rs.State = 1 Then
                        tp_rs.Close()
                        tp_rs = Nothing
                    End If
                End If

                startpoint = startpoint + 1
                .MSHFlexGrid1.Row = startpoint
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(startpoint, 0, "TOTAL")
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 1 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 1, Format(tot1, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 2 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 2, Format(tot2, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 3 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 3, Format(tot3, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 4 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 4, Format(tmarginper, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 5 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 5, Format(IIf(tot3 > 0, tmarginper / tot3 * 100, 0), "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 6 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 6, Format(tot5, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 7 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 7, Format(tmarginamt, "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 8 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 8, Format(IIf(tot3 > 0, tnetmargin / tot3 * 100, 0), "########0.00"))
                .MSHFlexGrid1.Row = startpoint : .MSHFlexGrid1.Col = 9 : .MSHFlexGrid1.CellBackColor = Color.Yellow : .MSHFlexGrid1.set_TextMatrix(startpoint, 9, Format(tnetmargin - tcdis1, "########0.00"))

                If m_check = 0 Then
                    .MSHFlexGrid1.set_ColWidth(4, 0)
                    .MSHFlexGrid1.set_ColWidth(5, 0)
                End If
                If IN_CDT Then
                    .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols + 4)
                    .MSHFlexGrid1.set_TextMatrix(0, 10, "CR GROSS")
                    .MSHFlexGrid1.set_TextMatrix(0, 11, "CR COST")
                    .MSHFlexGrid1.set_TextMatrix(0, 12, "CR MARGIN")
                    .MSHFlexGrid1.set_TextMatrix(0, 13, "S-C MARGIN")
                    .MSHFlexGrid1.set_ColWidth(10, 1500)
                    .MSHFlexGrid1.set_ColWidth(11, 1500)
                    .MSHFlexGrid1.set_ColWidth(12, 1500)
                    .MSHFlexGrid1.set_ColWidth(13, 1500)
                    .MSHFlexGrid1.set_ColAlignment(10, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
                    .MSHFlexGrid1.set_ColAlignment(11, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
                    .MSHFlexGrid1.set_ColAlignment(12, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
                    .MSHFlexGrid1.set_ColAlignment(13, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
                End If

                For k = 1 To .MSHFlexGrid1.Rows - 3
                    rdate = .MSHFlexGrid1.get_TextMatrix(k, 0)

                    If IN_CDT Then
                        If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then JK_CloseProgressbar() : PCn.Close() : Exit Function
                        If pnt_rs.State = 1 Then pnt_rs.Close()
                        sname = "SELECT SUM(CREDIT.GROSS) AS AMT,SUM(CREDIT.AMOUNT) AS AMT1 FROM CREDIT WHERE FORMAT(CREDITDATE,'dd/MM/yy') ='" & rdate & "' "
                        pnt_rs.Open(sname, PCn, 3)
                        If Not IsDBNull(pnt_rs.Fields("AMT").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(k, 10, Format(pnt_rs.Fields("AMT").Value, "#######0.00"))
                            hamt = hamt + pnt_rs.Fields("AMT").Value
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, 10, "0.00")
                        End If

                        If pnt_rs.State = 1 Then pnt_rs.Close()
                        If W_CTAX Then
                            sname = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*(Select " & P_SRS & " From Stock Where Stock.Pno1 = creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(creditdetail.Batchno))))+creditdetail.taxamount-creditdetail.discount)  AS AMT FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1) WHERE FORMAT(CREDITDATE,'dd/MM/yy') ='" & rdate & "' AND STATUS<>'P'"
                        Else
                            sname = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*(Select " & P_SRS & " From Stock Where Stock.Pno1 = creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(creditdetail.Batchno))))-creditdetail.discount) AS AMT FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1) WHERE FORMAT(CREDITDATE,'dd/MM/yy') ='" & rdate & "' AND STATUS<>'P'"
                        End If

                        pnt_rs.Open(sname, PCn, 3)
                        If Not IsDBNull(pnt_rs.Fields("AMT").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(k, 11, Format(pnt_rs.Fields("AMT").Value, "#######0.00"))
                            iamt = iamt + pnt_rs.Fields("AMT").Value
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, 11, "0.00")

                        End If
                        .MSHFlexGrid1.set_TextMatrix(k, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 11)) - Val(.MSHFlexGrid1.get_TextMatrix(k, 10)), "########0.00"))
                        jamt = 0
                        If .MSHFlexGrid1.get_TextMatrix(k, 12) < 0 Then
                            jamt = Val(.MSHFlexGrid1.get_TextMatrix(k, 12))
                            jamt = -jamt
                        Else
                            jamt = Val(.MSHFlexGrid1.get_TextMatrix(k, 12))
                        End If
                        If W_CTAX Then
                            .MSHFlexGrid1.set_TextMatrix(k, 13, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 9)) - Val(jamt), "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, 13, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 4)) - Val(jamt), "########0.00"))
                        End If
                    End If

                    ramt = 0
                    If IN_CDT Then
                        ncol = 14
                    Else
                        ncol = 10
                    End If
                    If S_RET = 1 Then
                        If k = 1 Then
                            .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols + 2)
                        End If
                        .MSHFlexGrid1.set_TextMatrix(0, ncol, "F5 GROSS")
                        .MSHFlexGrid1.set_TextMatrix(0, ncol + 1, "S-F5 MARGIN")
                        .MSHFlexGrid1.set_ColWidth(ncol, 1500)
                        .MSHFlexGrid1.set_ColWidth(ncol + 1, 1500)
                        .MSHFlexGrid1.set_ColAlignment(ncol, 7)
                        .MSHFlexGrid1.set_ColAlignmentFixed(ncol, 7)
                        .MSHFlexGrid1.set_ColAlignment(ncol + 1, 7)
                        .MSHFlexGrid1.set_ColAlignmentFixed(ncol + 1, 7)
                        If Stp = 0 Then
                            sname = "SELECT SUM(SALE.cgross) AS AMT FROM SALE WHERE FORMAT(invdate,'dd/MM/yy')='" & rdate & "' "
                        Else
                            sname = "SELECT sum(salesreturndetail.quantity * (Select " & P_SRS & " From Stock Where Stock.Pno1 = salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(salesreturndetail.Batchno)))) as AMT FROM (SALE LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno) LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1) WHERE FORMAT(invdate,'dd/MM/yy') ='" & rdate & "'"
                        End If
                        If s_rs.State = 1 Then s_rs.Close()
                        s_rs.Open(sname, PCn, 3)
                        If Not IsDBNull(s_rs.Fields("AMT").Value) Then
                            ramt = s_rs.Fields("AMT").Value
                        End If
                        .MSHFlexGrid1.set_TextMatrix(k, ncol, Format(Val(ramt), "########0.00"))
                        sreturn = sreturn + ramt
                        If W_CTAX Then
                            .MSHFlexGrid1.set_TextMatrix(k, ncol + 1, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 9)) - Val(ramt), "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, ncol + 1, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 4)) - Val(ramt), "########0.00"))
                        End If
                        ncol = ncol + 2
                    End If
                    If CDIS = 1 And Not EXCOL = 0 Then
                        If s_rs.State = 1 Then s_rs.Close()
                        s_rs.Open("select sum(cashdiscount) as cdis from sale WHERE FORMAT(INVDATE,'dd/MM/yy') ='" & rdate & "'", PCn, 3)
                        tcdis = 0
                        tcdis = Val(.MSHFlexGrid1.get_TextMatrix(k, ncol - 1))
                        If Not IsDBNull(s_rs.Fields("cdis").Value) Then
                            tcdis = tcdis - s_rs.Fields("cdis").Value
                        End If
                        If Not IsDBNull(s_rs.Fields("cdis").Value) Then
                            scdis = scdis + s_rs.Fields("cdis").Value
                        End If
                        .MSHFlexGrid1.set_TextMatrix(k, ncol - 1, Format(Val(tcdis), "########0.00"))
                    End If

                Next
                If Not EXCOL = 0 Then
                    If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then JK_CloseProgressbar() : PCn.Close() : Exit Function

                    k = k + 1
                    If IN_CDT Then
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 10 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 11 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 12 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 13 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(k, 10, Format(Val(hamt), "#######0.00"))
                        .MSHFlexGrid1.set_TextMatrix(k, 11, Format(Val(iamt), "#######0.00"))
                        .MSHFlexGrid1.set_TextMatrix(k, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 11)) - Val(.MSHFlexGrid1.get_TextMatrix(k, 10)), "########0.00"))
                        jamt = 0
                        If .MSHFlexGrid1.get_TextMatrix(k, 12) < 0 Then
                            jamt = Val(.MSHFlexGrid1.get_TextMatrix(k, 12))
                            jamt = -jamt
                        Else
                            jamt = Val(.MSHFlexGrid1.get_TextMatrix(k, 12))
                        End If
                        If W_CTAX Then
                            .MSHFlexGrid1.set_TextMatrix(k, 13, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 9)) - Val(jamt), "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, 13, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 4)) - Val(jamt), "########0.00"))
                        End If
                        .MSHFlexGrid1.set_TextMatrix(k, 13, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 13)) - CDbl(scdis), "########0.00"))

                        If S_RET = 1 And IN_CDT Then
                            .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 14 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 15 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(k, 14, Format(sreturn, "#######0.00"))
                            If W_CTAX Then
                                .MSHFlexGrid1.set_TextMatrix(k, 15, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 9)) - (sreturn + CDbl(scdis)), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(k, 15, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 4)) - (sreturn + CDbl(scdis)), "########0.00"))
                            End If
                        End If

                    Else
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 10 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.Row = k : .MSHFlexGrid1.Col = 11 : .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(k, 10, Format(sreturn, "#######0.00"))
                        If W_CTAX Then
                            .MSHFlexGrid1.set_TextMatrix(k, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 9)) - (sreturn + CDbl(scdis)), "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(k, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(k, 4)) - (sreturn + CDbl(scdis)), "########0.00"))
                        End If
                    End If

                End If


                .mshflexgrid1.rows = .mshflexgrid1.rows + 1
                k = k + 1
            End If
            JK_CloseProgressbar()
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        PCn.Close()

    End Function

End Class
