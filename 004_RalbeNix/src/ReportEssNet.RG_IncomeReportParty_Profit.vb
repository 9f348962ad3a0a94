Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub RG_IncomeReportParty_Profit(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As String, ByVal LoginOperator As String)
        On Error Resume Next
        ' Income Wise Profit Summery
        Dim i As Object
        Dim errlog As New clsPmsErrorLog
        Dim mcn As New ADODB.Connection
        mcn.Open(constring)

        Dim s, aa, BB, cb, hh, dd, JJ, nn, GG, mm, LL, KK As String
        Dim et, xy, op, uu, OO, xx, yy, ww, ff, vv, qq, ss, tt, rr, CostVal, GrossVal, SaleVal As Double
        Dim prg, RowCnt, attVt, TotCnt, cnt As Integer, col As Long
        Dim ColAry(20) As String

        Dim Rs01 As New ADODB.Recordset
        Dim Rs02 As New ADODB.Recordset
        Dim Rs03 As New ADODB.Recordset
        Dim Rs04 As New ADODB.Recordset
        Dim Rs05 As New ADODB.Recordset
        Dim Rsp As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Text = "|| Income Wise Profit Report ||"
        myform.Label3.Text = "Collection [Income] Wise Profit Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")

        myform.Show()
        With myform

            Rsp = Nothing
            Rsp = New ADODB.Recordset
            Rsp.Open("select * from parameter", mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            dd = "SALE"
            JJ = "TOUT"

            If (Rsp.Fields("ToutReportWord").Value).ToString <> "" Or IsDBNull(Rsp.Fields("ToutReportWord").Value) = False Then
                JJ = Rsp.Fields("ToutReportWord").Value
            End If

            If (Rsp.Fields("SaleReportWord").Value).ToString <> "" Or IsDBNull(Rsp.Fields("SaleReportWord").Value) = False Then
                dd = Rsp.Fields("SaleReportWord").Value
            End If

            If IsNothing(Rsp) = False Then
                If Rsp.State = ObjectStateEnum.adStateOpen Then
                    Rsp.Close()
                End If

                Rsp = Nothing
            End If

            attVt = 0

            ColAry(attVt) = "DATE"
            attVt = attVt + 1
            ColAry(attVt) = "MNO / PARTY"
            attVt = attVt + 1
            ColAry(attVt) = "AMT"
            attVt = attVt + 1
            ColAry(attVt) = "MOP"
            attVt = attVt + 1
            ColAry(attVt) = "DD/CH NO"
            attVt = attVt + 1
            ColAry(attVt) = "DD/CH DATE"
            attVt = attVt + 1
            ColAry(attVt) = "INV NO"
            attVt = attVt + 1
            ColAry(attVt) = "INV DATE"
            attVt = attVt + 1
            ColAry(attVt) = "GROSS AMT"
            attVt = attVt + 1
            ColAry(attVt) = "SALE VALUE"
            attVt = attVt + 1
            ColAry(attVt) = "COST VALUE"
            attVt = attVt + 1
            ColAry(attVt) = "PROFIT AMT"
            attVt = attVt + 1
            ColAry(attVt) = "PROFIT %"

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(attVt + 1)

            .mshflexgrid1.fixedrows = 1

            For i = 0 To attVt
                .MSHFlexGrid1.set_TextMatrix(0, i, ColAry(i))
            Next i
            .MSHFlexGrid1.set_ColWidth(0, 1100)
            .MSHFlexGrid1.set_ColWidth(1, 2500)
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColWidth(3, 1000) 'MOP
            .MSHFlexGrid1.set_ColWidth(4, 1500) 'DDNO
            .MSHFlexGrid1.set_ColWidth(5, 1300)
            .MSHFlexGrid1.set_ColWidth(6, 1500) 'INV NO
            .MSHFlexGrid1.set_ColWidth(7, 1100) 'INV DATE
            .MSHFlexGrid1.set_ColWidth(8, 1500) 'GROSS AMT
            .MSHFlexGrid1.set_ColWidth(9, 1500) 'SALE VALUE
            .MSHFlexGrid1.set_ColWidth(10, 1500) 'COST VALUE
            .MSHFlexGrid1.set_ColWidth(11, 1500) 'PROFIT AMT

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 1)

            .MSHFlexGrid1.set_ColAlignment(6, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 1)

            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 1)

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

            attVt = 2

            Rs04 = Nothing
            Rs04 = New ADODB.Recordset
            Rs04.Open("SELECT moneydetail.pcode FROM [money] LEFT JOIN moneydetail ON money.mno = moneydetail.mno WHERE PAID>0 AND pcode in (" & P_TCOM & ")", mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            GG = ""

            While Not Rs04.EOF

                If GG = "" Then
                    GG = Rs04.Fields("pcode").Value
                Else
                    GG = GG & "," & Rs04.Fields("pcode").Value
                End If

                Rs04.MoveNext()
            End While

            If GG = "" Then
                MsgBox("No Record Found !!!!!!")
                mcn.Close()
                Exit Sub
            End If

            nn = "SELECT  party.pname, party.pcode FROM party WHERE PARTY.PCODE IN (" & P_TCOM & ") ORDER BY PARTY.PNAME"
            Rs04.Close()

            Rs04 = Nothing
            Rs04 = New ADODB.Recordset
            Rs04.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If Rs04.RecordCount > 0 Then

                While Not Rs04.EOF

                    cnt = Rs04.AbsolutePosition
                    col = cnt

                    cb = "Collection Wise Profit Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
                    If Val(col) = 1 Then
                        prg = pmsSetProcess("Please Wait !!! Preparing Report.....", cb)
                    Else
                        If pmsProcessStatus(prg, "") Then
                            mcn.Close()
                            Exit Sub
                        End If
                    End If
                    hh = "Gathering Information....."

                    BB = Rs04.Fields("pcode").Value

                    nn = "select moneydetail.*,[money].MNO AS MNO,[money].mdate AS MDATE,[money].mop AS MOP,[money].mopno AS MOPNO,[money].narration AS narration,[money].mopdate AS MOPDATE,[money].MRecno from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.[mno] where  (moneydetail.mdate between # " & P_Dt1 & "# and # " & P_Dt2 & "# and moneydetail.pcode =" & LTrim(RTrim(Str(BB))) & ") and moneydetail.paid >0 order by moneydetail.mdate,val(moneydetail.mno)"
                    Rs05 = Nothing
                    Rs05 = New ADODB.Recordset
                    Rs05.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    If Rs05.RecordCount > 0 Then
                        Rs05.MoveFirst()
                        If RowCnt > 1 Then
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 1
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 1, "TOTAL : " & RowCnt)
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 2
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 2, VB.Format(OO, "########0.00"))
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 8
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 8, VB.Format(xx, "########0.00"))
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 9
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 9, VB.Format(yy, "########0.00"))
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 10
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 10, VB.Format(ww, "########0.00"))
                            .mshflexgrid1.row = attVt : .mshflexgrid1.col = 11
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(attVt, 11, VB.Format(ff, "########0.00"))

                            If yy = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(attVt, 12, "0.00")
                            Else
                                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 12
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(attVt, 12, VB.Format(ff * 100 / yy, "#####0.00"))
                            End If

                            attVt = attVt + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                        End If
                        RowCnt = 0
                        OO = 0
                        xx = 0
                        yy = 0
                        ww = 0
                        ff = 0
                        .MSHFlexGrid1.Row = attVt
                        .MSHFlexGrid1.Col = 1

                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(attVt, 1, Rs04.Fields("PNAME").Value)
                        attVt = attVt + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        While Not Rs05.EOF
                            RowCnt = RowCnt + 1
                            TotCnt = TotCnt + 1
                            .MSHFlexGrid1.set_TextMatrix(attVt, 0, VB.Format(Rs05.Fields("mdate").Value, "dd/MM/yy"))
                            KK = Rs05.Fields("mno").Value
                            .MSHFlexGrid1.set_TextMatrix(attVt, 1, "MRT-" & LTrim(RTrim(Rs05.Fields("mno").Value)))
                            .MSHFlexGrid1.set_TextMatrix(attVt, 2, VB.Format(Rs05.Fields("cramount").Value, "########0.00"))
                            If Rs05.Fields("mop").Value = "C" Then
                                .MSHFlexGrid1.set_TextMatrix(attVt, 3, "Cash")
                            ElseIf Rs05.Fields("mop").Value = "D" Then
                                .MSHFlexGrid1.set_TextMatrix(attVt, 3, "Draft")
                                .MSHFlexGrid1.set_TextMatrix(attVt, 4, Rs05.Fields("mopno").Value)
                                .MSHFlexGrid1.set_TextMatrix(attVt, 5, VB.Format(Rs05.Fields("mopdate").Value, "dd/MM/yy"))
                            ElseIf Rs05.Fields("mop").Value = "H" Then
                                .MSHFlexGrid1.set_TextMatrix(attVt, 3, "Chq")
                                .MSHFlexGrid1.set_TextMatrix(attVt, 4, Rs05.Fields("mopno").Value)
                                .MSHFlexGrid1.set_TextMatrix(attVt, 5, VB.Format(Rs05.Fields("mopdate").Value, "dd/MM/yy"))
                            End If

                            If Rs05.Fields("paid").Value > 0 Then
                                OO = OO + Rs05.Fields("cramount").Value
                                rr = rr + Rs05.Fields("cramount").Value

                                LL = ""
                                mm = ""
                                aa = ""
                                s = ""
                                CostVal = 0
                                SaleVal = 0
                                nn = "select adjustvalue.* from adjustvalue where ((tono ='" & Replace(LTrim(RTrim(KK)), "'", "''") & "' and type=11) or (fromno ='" & Replace(LTrim(RTrim(KK)), "'", "''") & "' and type=15)) order by orderby"
                                Rs01 = Nothing
                                Rs01 = New ADODB.Recordset
                                Rs01.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                                If Rs01.RecordCount > 0 Then
                                    Rs01.MoveFirst()
                                End If

                                While Not Rs01.EOF

                                    If Rs01.Fields("type").Value = 11 Then

                                        If Len(LTrim(RTrim(LL))) > 0 Then
                                            LL = LL & ","
                                        End If
                                        If Len(LTrim(RTrim(aa))) > 0 Then
                                            aa = aa & ","
                                        End If
                                        If Len(LTrim(RTrim(s))) > 0 Then
                                            s = s & ","
                                        End If

                                        et = 0
                                        uu = 0
                                        xy = 0
                                        If Rs01.Fields("totype").Value.ToString = "Opening" Then

                                            et = 0
                                            uu = 0
                                            xy = 0
                                            LL = LL & ("O" & (LTrim(RTrim(Rs01.Fields("fromno").Value))))
                                            op = CDbl(Rs01.Fields("fromno").Value)
                                            nn = "select openingbalance.* from openingbalance where no1='" & LTrim(RTrim(op)) & "' and type='Distribution'"
                                            Rs02 = Nothing
                                            Rs02 = New ADODB.Recordset
                                            Rs02.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                            If Rs02.RecordCount > 0 Then
                                                Rs02.MoveFirst()
                                            End If
                                            If Rs02.RecordCount > 0 Then
                                                aa = aa & (VB.Format(Rs02.Fields("invdate").Value, "dd/MM/yy"))
                                                s = s & (VB.Format(Rs02.Fields("gross").Value, "########0.00"))

                                                GrossVal = 0
                                                GrossVal = Rs02.Fields("gross").Value

                                                xx = xx + Rs02.Fields("gross").Value
                                                vv = vv + Rs02.Fields("gross").Value

                                                While Not Rs02.EOF

                                                    uu = uu + Rs02.Fields("amount").Value

                                                    xy = xy + (Rs02.Fields("quantity").Value * (IIf(IsDBNull(Rs02.Fields("netrate").Value) = True, 0, Rs02.Fields("netrate").Value)))

                                                    Rs02.MoveNext()
                                                End While

                                                If GrossVal <> Rs01.Fields("amount").Value Then
                                                    et = uu / Rs01.Fields("amount").Value
                                                    uu = uu / et
                                                    xy = xy / et
                                                End If
                                                SaleVal = SaleVal + uu
                                                CostVal = CostVal + xy
                                            End If
                                            If IsNothing(Rs02) = False Then
                                                If Rs02.State = ObjectStateEnum.adStateOpen Then
                                                    Rs02.Close()
                                                End If
                                                Rs02 = Nothing
                                            End If

                                        ElseIf Rs01.Fields("totype").Value.ToString = "Distribution" Then
                                            et = 0
                                            uu = 0
                                            xy = 0
                                            LL = LL & (LTrim(RTrim(Rs01.Fields("fromno").Value)))
                                            nn = "SELECT SALE.* FROM SALE WHERE INVNO ='" & Replace(Rs01.Fields("fromno").Value.ToString, "'", "''") & "'"
                                            Rs03 = Nothing
                                            Rs03 = New ADODB.Recordset
                                            Rs03.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                            If Rs03.RecordCount > 0 Then
                                                aa = aa & (VB.Format(Rs03.Fields("invdate").Value, "dd/MM/yy"))
                                                s = s & (VB.Format(Rs03.Fields("gross").Value, "########0.00"))

                                                GrossVal = 0
                                                GrossVal = Rs03.Fields("gross").Value

                                                xx = xx + Rs03.Fields("gross").Value
                                                vv = vv + Rs03.Fields("gross").Value

                                                While Not Rs03.EOF

                                                    uu = uu + Rs03.Fields("amount").Value

                                                    xy = xy + (Rs03.Fields("quantity").Value * (IIf(IsDBNull(Rs03.Fields("netrate").Value) = True, 0, Rs03.Fields("netrate").Value)))

                                                    Rs03.MoveNext()
                                                End While
                                                If GrossVal <> Rs01.Fields("amount").Value Then
                                                    et = uu / Rs01.Fields("amount").Value
                                                    uu = uu / et
                                                    xy = xy / et
                                                End If
                                                SaleVal = SaleVal + uu
                                                CostVal = CostVal + xy
                                            End If
                                            If IsNothing(Rs03) = False Then
                                                If Rs03.State = ObjectStateEnum.adStateOpen Then
                                                    Rs03.Close()
                                                End If
                                                Rs03 = Nothing
                                            End If

                                        Else
                                            LL = LL & (LTrim(RTrim(Rs01.Fields("fromno").Value)))
                                        End If
                                        If Len(LTrim(RTrim(mm))) > 0 Then
                                            mm = mm & ","
                                        End If
                                        mm = mm & (VB.Format(Rs01.Fields("amount").Value, "########0.00"))
                                    ElseIf Rs01.Fields("type").Value = 15 Then
                                        et = 0
                                        uu = 0
                                        xy = 0
                                        If Len(LTrim(RTrim(LL))) > 0 Then
                                            LL = LL & ","
                                        End If
                                        If Len(LTrim(RTrim(aa))) > 0 Then
                                            aa = aa & ","
                                        End If
                                        If Len(LTrim(RTrim(s))) > 0 Then
                                            s = s & ","
                                        End If
                                        et = 0
                                        uu = 0
                                        xy = 0
                                        If Rs01.Fields("totype").Value = "Opening" Then
                                            LL = LL & ("O" & (LTrim(RTrim(Rs01.Fields("tono").Value))))
                                            op = CDbl(Rs01.Fields("tono").Value)
                                            nn = "select openingbalance.* from openingbalance where no1='" & LTrim(RTrim(op)) & "' and type='Distribution'"
                                            Rs02 = Nothing
                                            Rs02 = New ADODB.Recordset
                                            Rs02.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                            If Rs02.RecordCount > 0 Then
                                                aa = aa & (VB.Format(Rs02.Fields("invdate").Value, "dd/MM/yy"))
                                                s = s & (VB.Format(Rs02.Fields("gross").Value, "########0.00"))

                                                GrossVal = 0
                                                GrossVal = Rs02.Fields("gross").Value

                                                xx = xx + Rs02.Fields("gross").Value
                                                vv = vv + Rs02.Fields("gross").Value

                                                While Not Rs02.EOF

                                                    uu = uu + Rs02.Fields("amount").Value

                                                    xy = xy + (Rs02.Fields("quantity").Value * (IIf(IsDBNull(Rs02.Fields("netrate").Value) = True, 0, Rs02.Fields("netrate").Value)))

                                                    Rs02.MoveNext()
                                                End While

                                                If GrossVal <> Rs01.Fields("amount").Value Then
                                                    et = uu / Rs01.Fields("amount").Value
                                                    uu = uu / et
                                                    xy = xy / et
                                                End If
                                                SaleVal = SaleVal + uu
                                                CostVal = CostVal + xy
                                            End If
                                            If IsNothing(Rs02) = False Then
                                                If Rs02.State = ObjectStateEnum.adStateOpen Then
                                                    Rs02.Close()
                                                End If
                                                Rs02 = Nothing
                                            End If

                                        ElseIf Rs01.Fields("totype").Value = "TransferOut" Then
                                            et = 0
                                            uu = 0
                                            xy = 0

                                            LL = (LL & JJ & "-") + Rs01.Fields("tono").Value
                                            nn = "SELECT transferout.invno, transferout.invdate, transferout.gross, transferoutdetail.netamount as amount,  stock.netrate, transferoutdetail.quantity FROM (transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN stock ON (transferoutdetail.batchno = stock.batchno) AND (transferoutdetail.pno1 = stock.pno1) WHERE transferout.INVNO ='" & Replace(Rs01.Fields("tono").Value.ToString, "'", "''") & "' "
                                            Rs03 = Nothing
                                            Rs03 = New ADODB.Recordset
                                            Rs03.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                            If Rs03.RecordCount > 0 Then
                                                aa = aa & (VB.Format(Rs03.Fields("invdate").Value, "dd/MM/yy"))
                                                s = s & (VB.Format(Rs03.Fields("gross").Value, "########0.00"))

                                                GrossVal = 0
                                                GrossVal = Rs03.Fields("gross").Value

                                                xx = xx + Rs03.Fields("gross").Value
                                                vv = vv + Rs03.Fields("gross").Value

                                                While Not Rs03.EOF

                                                    uu = uu + Rs03.Fields("amount").Value

                                                    xy = xy + (Rs03.Fields("quantity").Value * (IIf(IsDBNull(Rs03.Fields("netrate").Value) = True, 0, Rs03.Fields("netrate").Value)))

                                                    Rs03.MoveNext()
                                                End While

                                                If GrossVal <> Rs01.Fields("amount").Value Then
                                                    et = uu / Rs01.Fields("amount").Value
                                                    uu = uu / et
                                                    xy = xy / et
                                                End If
                                                SaleVal = SaleVal + uu
                                                CostVal = CostVal + xy
                                            End If
                                            If IsNothing(Rs03) = False Then
                                                If Rs03.State = ObjectStateEnum.adStateOpen Then
                                                    Rs03.Close()
                                                End If
                                                Rs03 = Nothing
                                            End If

                                        ElseIf Rs01.Fields("totype").Value = "Distribution" Then
                                            et = 0
                                            uu = 0
                                            xy = 0
                                            LL = (LL & dd & "-") + Rs01.Fields("tono").Value
                                            nn = "SELECT sale.invno, sale.invdate, sale.gross, saledetail.netamount as amount, stock.netrate, saledetail.quantity FROM (sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN stock ON (saledetail.batchno = stock.batchno) AND (saledetail.pno1 = stock.pno1) WHERE sale.INVNO ='" & Replace(Rs01.Fields("tono").Value.ToString, "'", "''") & "' "
                                            Rs03 = Nothing
                                            Rs03 = New ADODB.Recordset
                                            Rs03.Open(nn, mcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                            If Rs03.RecordCount > 0 Then
                                                aa = aa & (VB.Format(Rs03.Fields("invdate").Value, "dd/MM/yy"))
                                                s = s & (VB.Format(Rs03.Fields("gross").Value, "########0.00"))

                                                xx = xx + Rs03.Fields("gross").Value
                                                vv = vv + Rs03.Fields("gross").Value

                                                GrossVal = 0
                                                GrossVal = Rs03.Fields("gross").Value

                                                While Not Rs03.EOF

                                                    uu = uu + Rs03.Fields("amount").Value

                                                    xy = xy + (Rs03.Fields("quantity").Value * (IIf(IsDBNull(Rs03.Fields("netrate").Value) = True, 0, Rs03.Fields("netrate").Value)))

                                                    Rs03.MoveNext()
                                                End While
                                                If GrossVal <> Rs01.Fields("amount").Value Then
                                                    et = uu / Rs01.Fields("amount").Value
                                                    uu = uu / et
                                                    xy = xy / et
                                                End If
                                                SaleVal = SaleVal + uu
                                                CostVal = CostVal + xy
                                            End If
                                            If IsNothing(Rs03) = False Then
                                                If Rs03.State = ObjectStateEnum.adStateOpen Then
                                                    Rs03.Close()
                                                End If
                                                Rs03 = Nothing
                                            End If
                                        Else
                                            LL = LL & (LTrim(RTrim(Rs01.Fields("tono").Value)))
                                        End If
                                        If Len(LTrim(RTrim(mm))) > 0 Then
                                            mm = mm & ","
                                        End If
                                        mm = mm & (VB.Format(Rs01.Fields("amount").Value, "########0.00"))
                                    End If

                                    Rs01.MoveNext()
                                End While
                                If IsNothing(Rs01) = False Then
                                    If Rs01.State = ObjectStateEnum.adStateOpen Then
                                        Rs01.Close()
                                    End If
                                    Rs01 = Nothing
                                End If

                                .MSHFlexGrid1.set_TextMatrix(attVt, 6, LL)
                                .MSHFlexGrid1.set_TextMatrix(attVt, 7, aa)
                                .MSHFlexGrid1.set_TextMatrix(attVt, 8, s)
                                .MSHFlexGrid1.set_TextMatrix(attVt, 9, VB.Format(Fix(Val(SaleVal)), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(attVt, 10, VB.Format(Val(CostVal), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(attVt, 11, VB.Format(Val(.MSHFlexGrid1.get_TextMatrix(attVt, 9) - .MSHFlexGrid1.get_TextMatrix(attVt, 10)), "########0.00"))
                                If Val(.MSHFlexGrid1.get_TextMatrix(attVt, 11)) = 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(attVt, 12, 0)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(attVt, 12, VB.Format(Val(.MSHFlexGrid1.get_TextMatrix(attVt, 11)) * 100 / Val(.MSHFlexGrid1.get_TextMatrix(attVt, 9)), "####0.00"))
                                End If
                                yy = yy + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 9))
                                ww = ww + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 10))
                                ff = ff + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 11))
                                qq = qq + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 9))
                                ss = ss + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 10))
                                tt = tt + Val(.MSHFlexGrid1.get_TextMatrix(attVt, 11))
                            End If

                            attVt = attVt + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                            Rs05.MoveNext()
                        End While
                    End If

                    If IsNothing(Rs05) = False Then
                        If Rs05.State = ObjectStateEnum.adStateOpen Then
                            Rs05.Close()
                        End If
                        Rs05 = Nothing
                    End If

                    Rs04.MoveNext()
                End While

            End If

            If IsNothing(Rs04) = False Then
                If Rs04.State = ObjectStateEnum.adStateOpen Then
                    Rs04.Close()
                End If
                Rs04 = Nothing
            End If

            If RowCnt > 1 Then
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 1
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 1, "TOTAL : " & RowCnt)
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 2
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 2, VB.Format(OO, "########0.00"))
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 8
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 8, VB.Format(xx, "########0.00"))
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 9
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 9, VB.Format(yy, "########0.00"))
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 10
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 10, VB.Format(ww, "########0.00"))
                .mshflexgrid1.row = attVt : .mshflexgrid1.col = 11
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(attVt, 11, VB.Format(ff, "########0.00"))

                If yy = 0 Then
                    .MSHFlexGrid1.set_TextMatrix(attVt, 12, "0.00")
                Else
                    .mshflexgrid1.row = attVt : .mshflexgrid1.col = 12
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(attVt, 12, VB.Format(ff * 100 / yy, "#####0.00"))
                End If
            End If

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
            attVt = attVt + 2
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 1, "GRAND TOTAL : " & TotCnt)

            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 2, VB.Format(rr, "########0.00"))
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 8, VB.Format(vv, "########0.00"))
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 9
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 9, VB.Format(qq, "########0.00"))
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 10, VB.Format(ss, "########0.00"))
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 11
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(attVt, 11, VB.Format(tt, "########0.00"))
            .MSHFlexGrid1.Row = attVt : .MSHFlexGrid1.Col = 12
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            If tt = 0 Then
                .MSHFlexGrid1.set_TextMatrix(attVt, 12, "0.00")
            Else
                .MSHFlexGrid1.set_TextMatrix(attVt, 12, VB.Format(tt * 100 / qq, "#####0.00"))
            End If
            .mshflexgrid1.rows = .mshflexgrid1.rows + 1

            attVt = attVt + 1

            SK_ModGlobal.pmsCloseProcess(prg)

            SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

        End With
        mcn.Close()
        mcn = Nothing
        Rs04 = Nothing
        Rsp = Nothing
        Rs02 = Nothing
        Rs03 = Nothing
        Rs01 = Nothing
        Rs05 = Nothing
        GC.Collect()

    End Sub

End Class
