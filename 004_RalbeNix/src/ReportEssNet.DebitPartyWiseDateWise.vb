Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

	Public Function DebitPartyWiseDateWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal pcode As String, ByVal qtype As Integer, ByVal STYPE As Integer, ByVal seriesval As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        Dim totamt() As Object
        Dim accountcode, olddbtno, dbtno, SD, mymultidisc, rsql, dbdt1, dbdt2, BT, qry1, tomtitle, pname, ttpname, pno, Taxtype As String
        Dim reccount, c1, x, i, SerialNoCounter, y, Rx, partyno, Mycnt, Changeallbilltype As Integer
        Dim TotalSurAssess, TaxAsses, PercVal, TotNotDisc22, TotBeforeINCLUDINGTAX, tomgrandadd, tomgrandless, ftaxstep1, Tarrayless, Tarrayadd As Double
        Dim c2, c3, c4, c5, c6, d1, GrandGross, grdisc1amt, grdisc2amt, grtotalamt, grdiscamt As Double
        Dim pdisc1amt, pgrossamt, TOMDISCPER, z1, pdiscamt, pdisc2amt, TempcVATamt, Tempcrate, TotalSur, K1, tomadd As Double
        Dim Finaldbamt, FinalDISAmt, Binquantity, BINDISCOUNTPER, BINRATE1, Binquantityfree, dbdisc, Finalgross, billdisc, dbtdisc As Double
        Dim mdisc, dbgross, mamt, FinalAmount, Disc, TotalTaxAmt, fquantity, fquantityfree, rate1, fdisper, forgmrp, fmrp As Double
        Dim NETAMTONRAATE, NETAMT, TotAfterINCLUDINGTAX, TotPerValue, LessPerOnTaxAmount, LessPerOnRate, LessPerOnamountPer As Double
        Dim TotNotDisc, Totnew1, TotNetDisc3, TotNotDisc111, TotbeforeTax1, taxsur, afterbefor, DiscApplyonTAXAMT, taxonrate, taxonfree, calculateon, lesspercentagePvalue As Double
        Dim batchpartition0, batchpartition1, batchpartition2, stitle As String
        Dim stn, srno As Long
        Dim g, z As Integer
        Dim rsdebit As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rsparty As New ADODB.Recordset
        Dim Hrsparty As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim TaxRateCache As New Dictionary(Of String, ADODB.Recordset)(StringComparer.OrdinalIgnoreCase)
        Dim pform As Object = myform
        Dim n1, n1Copy, TotalDiscSur, DiscApply As Double
        Dim ITYPE As String
        Dim LessPerOnAmt As Double
        Dim pbillgross As Double

        SD = "SELECT * From Parameter"
        rsdebit = Nothing
        rsdebit = New ADODB.Recordset
        rsdebit.Open(SD, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        reccount = rsdebit.RecordCount
        mymultidisc = rsdebit.Fields("multidiscount").Value

        rsql = "select count(*) as qq from  party where accounttype=20"
        rsparty = Nothing
        rsparty = New ADODB.Recordset
        rsparty.Open(rsql, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        c1 = rsparty.Fields("qq").Value
        c1 = c1 * 3
        If mymultidisc = -1.0# Then
            ReDim totamt(c1 + 36)
        Else
            ReDim totamt(c1 + 32)
        End If
        If IsNothing(rsparty) = False Then
            If rsparty.State = 1 Then rsparty.Close()
            rsparty = Nothing
        End If

        rsql = "select party.* from  party where accounttype=20 order by pcode"
        rsparty = Nothing
        rsparty = New ADODB.Recordset
        rsparty.Open(rsql, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rsparty.RecordCount > 0 Then rsparty.MoveFirst()

        x = 1

        totamt(x) = "DBT NO"
        x = x + 1
        totamt(x) = "DBT DATE"
        x = x + 1
        totamt(x) = "PRODUCT"
        x = x + 1
        totamt(x) = BatchName(constring)
        x = x + 1

        If rsdebit.Fields("godown").Value = True Then
            totamt(x) = "GODOWN"
            x = x + 1
        End If

        totamt(x) = "QTY"
        x = x + 1
        totamt(x) = "FREE"
        x = x + 1
        totamt(x) = "TOT QTY"
        x = x + 1
        totamt(x) = "CUR RATE"
        x = x + 1
        totamt(x) = "INV RATE"
        x = x + 1
        totamt(x) = "SCHEME"
        x = x + 1
        totamt(x) = "MRP"
        x = x + 1
        totamt(x) = "NET RATE"
        x = x + 1
        If mymultidisc = -1.0# Then
            totamt(x) = "DISC1 %"
            x = x + 1
            totamt(x) = "DISC1 AMT"
            x = x + 1
            totamt(x) = "DISC2 %"
            x = x + 1
            totamt(x) = "DISC2 AMT"
            x = x + 1
        End If

        totamt(x) = "DISC %"
        x = x + 1
        totamt(x) = "DISC AMT"
        x = x + 1
        totamt(x) = "TOTAL AMT"

        If rsparty.RecordCount > 0 Then
            rsparty.MoveFirst()
            Do While Not rsparty.EOF
                x = x + 1
                totamt(x) = "ON AMT"
                x = x + 1
                totamt(x) = rsparty.Fields("pname").Value
                x = x + 1
                totamt(x) = "ON AMT+" + rsparty.Fields("pname").Value

                rsparty.MoveNext()
            Loop
        End If

        x = x + 1
        totamt(x) = "ON AMT(T)"
        x = x + 1
        totamt(x) = "TOTAL TAX"
        x = x + 1
        totamt(x) = "PCODE"
        x = x + 1
        totamt(x) = "GROSS"
        x = x + 1
        totamt(x) = "TIN VAT"
        x = x + 1
        totamt(x) = "CITY"
        x = x + 1
        totamt(x) = "PNAME"
        x = x + 1
        totamt(x) = "PCODE"
        x = x + 1
        totamt(x) = "COMPANY"

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        tomgrandadd = 0
        tomgrandless = 0
        ftaxstep1 = 0
        Tarrayless = 0
        Tarrayadd = 0
        c2 = 0
        c3 = 0
        c4 = 0
        c5 = 0
        c6 = 0

        Dim ptyname(c1) As Object
        Dim PDISC(c1) As Object
        Dim pcd(c1) As Object
        Dim pNETamt(c1) As Object
        Dim netamt2(c1) As Object
        Dim ST4(c1) As Object
        Dim IC(c1) As Object
        Dim RKS(c1) As Object
        Dim rKS1(c1) As Object
        Dim XI(c1) As Object
        Dim rKS3(c1) As Object
        Dim dbtdate(c1) As Object
        Dim dbtnos(c1) As Object
        Dim totdisc(c1) As Object
        Dim totgross(c1) As Object
        Dim totfree(c1) As Object
        Dim totrate(c1) As Object
        Dim ptot(c1) As Object
        Dim tottax(c1) As Object
        Dim totnet(c1) As Object

        dbdt1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        dbdt2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

        pform.Text = "Purchase, Debit Report Bill Copy Party / Date Wise"
        If cdt1 = h_cdt1 Then
            pform.Label3.Font = New System.Drawing.Font(pform.Label3.Font.name.ToString, pform.Label3.Font.size, FontStyle.Bold)
            pform.Label3.Text = "Debit Report Bill Copy Party / Date Wise Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            pform.Label3.Font = New System.Drawing.Font(pform.Label3.Font.name.ToString, pform.Label3.Font.size, FontStyle.Bold)
            pform.Label3.Text = "Debit Report Bill Copy Party / Date Wise Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        i = 0
        pform.MSHFlexGrid1.Rows = 3

        pform.MSHFlexGrid1.set_Cols(x)
        pform.MSHFlexGrid1.Fixedrows = 1

        For i = 1 To x
            pform.MSHFlexGrid1.set_TextMatrix(0, i - 1, totamt(i))
        Next
        pform.MSHFlexGrid1.set_ColWidth(0, 1000)
        pform.MSHFlexGrid1.set_ColWidth(1, 1100)
        pform.MSHFlexGrid1.set_ColWidth(2, 3000)
        pform.MSHFlexGrid1.set_ColWidth(3, 1200)
        pform.MSHFlexGrid1.set_ColWidth(4, 1000)
        pform.MSHFlexGrid1.set_ColWidth(5, 1200)
        pform.MSHFlexGrid1.set_ColWidth(6, 1000)

        If rsdebit.Fields("godown").Value = True Then
            pform.MSHFlexGrid1.set_ColWidth(4, 1200)
        Else
            pform.MSHFlexGrid1.set_ColWidth(4, 1000)
        End If

        pform.MSHFlexGrid1.set_ColWidth(8, 1200)
        pform.MSHFlexGrid1.set_ColWidth(9, 1200)
        pform.MSHFlexGrid1.set_ColWidth(10, 1500)
        pform.MSHFlexGrid1.set_ColWidth(11, 1500)
        pform.MSHFlexGrid1.set_ColWidth(12, 1500)
        pform.MSHFlexGrid1.set_ColWidth(13, 1500)
        pform.MSHFlexGrid1.set_ColWidth(14, 1500)
        pform.MSHFlexGrid1.set_ColWidth(15, 1500)
        pform.MSHFlexGrid1.set_ColWidth(16, 1500)
        pform.MSHFlexGrid1.set_ColWidth(17, 1500)
        pform.MSHFlexGrid1.set_ColWidth(18, 1500)
        pform.MSHFlexGrid1.set_ColWidth(19, 1500)
        pform.MSHFlexGrid1.set_ColWidth(20, 1500)
        pform.MSHFlexGrid1.set_ColWidth(21, 2000)

        pform.MSHFlexGrid1.set_ColAlignment(0, 1)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        pform.MSHFlexGrid1.set_ColAlignment(1, 1)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        pform.MSHFlexGrid1.set_ColAlignment(2, 1)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        pform.MSHFlexGrid1.set_ColAlignment(3, 1)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        pform.MSHFlexGrid1.set_ColAlignment(4, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        pform.MSHFlexGrid1.set_ColAlignment(5, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        pform.MSHFlexGrid1.set_ColAlignment(6, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        pform.MSHFlexGrid1.set_ColAlignment(7, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        pform.MSHFlexGrid1.set_ColAlignment(8, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        pform.MSHFlexGrid1.set_ColAlignment(9, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        pform.MSHFlexGrid1.set_ColAlignment(10, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        pform.MSHFlexGrid1.set_ColAlignment(11, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        pform.MSHFlexGrid1.set_ColAlignment(12, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        pform.MSHFlexGrid1.set_ColAlignment(13, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        pform.MSHFlexGrid1.set_ColAlignment(14, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        pform.MSHFlexGrid1.set_ColAlignment(15, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        pform.MSHFlexGrid1.set_ColAlignment(16, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
        pform.MSHFlexGrid1.set_ColAlignment(17, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
        pform.MSHFlexGrid1.set_ColAlignment(18, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(18, 7)
        pform.MSHFlexGrid1.set_ColAlignment(19, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(19, 7)
        pform.MSHFlexGrid1.set_ColAlignment(20, 7)
        pform.MSHFlexGrid1.set_ColAlignmentFixed(20, 7)
        pform.MSHFlexGrid1.set_ColAlignment(21, 7)

        For z = 21 To x - 5
            pform.MSHFlexGrid1.set_ColAlignment(z, 7)
            pform.MSHFlexGrid1.set_ColAlignmentFixed(z, 7)
            pform.MSHFlexGrid1.set_ColWidth(z, 1500)
        Next
        pform.MSHFlexGrid1.set_ColAlignment(x - 4, 1)
        pform.MSHFlexGrid1.set_ColAlignmentfixed(x - 4, 1)
        pform.MSHFlexGrid1.set_ColAlignment(x - 3, 1)
        pform.MSHFlexGrid1.set_ColAlignmentfixed(x - 3, 1)
        pform.MSHFlexGrid1.set_ColAlignment(x - 2, 7)
        pform.MSHFlexGrid1.set_ColAlignmentfixed(x - 2, 7)
        pform.MSHFlexGrid1.set_ColWidth(x - 3, 2000)
        pform.MSHFlexGrid1.set_ColAlignment(x - 1, 1)
        pform.MSHFlexGrid1.set_ColAlignmentfixed(x - 1, 1)

        z = 0
        i = 1
        d1 = 0
        TotalDiscSur = 0
        DiscApply = 0
        GrandGross = 0
        grdisc1amt = 0
        grdisc2amt = 0
        grtotalamt = 0
        grdiscamt = 0
        BT = CStr(rsdebit.Fields("BillSeriesSize").Value)
        TOMDISCPER = 0
        If rs2.State = 1 Then
            rs2.Close()
        End If
        If STYPE = 1 Then
            If qtype = 1 Then
                qry1 = "select DEBIT.*,party.pname,party.city,party.bstno from  (DEBIT left join party on party.pcode=debit.pcode) where ((DEBIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & " #)and party.pname in (" & pcode & ") and mid(DEBIT.CREDITNO,1," & LTrim(Str(BT - 1)) & ") in (" & (seriesval) & ")  ) order by PARTY.PNAME,mid(DEBIT.creditno,1," & LTrim(Str(BT - 1)) & "), DEBIT.CREDITDATE,val(mid(DEBIT.CREDITNO," & LTrim(Str(BT)) & "))"
            ElseIf qtype = 2 Then
                qry1 = "select DEBIT.*,party.pname,party.city,party.bstno from  (DEBIT left join party on party.pcode=debit.pcode) where ((DEBIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & " #)and party.pname in (" & pcode & ") and mid(DEBIT.CREDITNO,1," & LTrim(Str(BT - 1)) & ") in (" & (seriesval) & ")  ) order by  DEBIT.CREDITDATE,val(mid(DEBIT.CREDITNO," & LTrim(Str(BT)) & "))"
            End If
        Else
            If qtype = 1 Then
                qry1 = "select DEBIT.*,party.pname,party.city,party.bstno from  (DEBIT left join party on party.pcode=debit.pcode) where (DEBIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & " # and party.pname in (" & pcode & ")) order by PARTY.PNAME,DEBIT.CREDITDATE,DEBIT.creditno"
            ElseIf qtype = 2 Then
                qry1 = "select DEBIT.*,party.pname,party.city,party.bstno from  (DEBIT left join party on party.pcode=debit.pcode) where (DEBIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & " # and party.pname in (" & pcode & ")) order by  DEBIT.CREDITDATE, DEBIT.creditno"
            End If
        End If
        rs2 = Nothing
        rs2 = New ADODB.Recordset
        rs2.Open(qry1, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rs2.RecordCount > 0 Then rs2.MoveFirst()

        n1 = 0
        n1Copy = 0
        olddbtno = ""

        stn = rs2.RecordCount

        pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1
        i = i + 1

        Do While Not rs2.EOF

            SerialNoCounter = SerialNoCounter + 1
            SerialNoCounter = rs2.AbsolutePosition
            srno = SerialNoCounter
            tomtitle = "Debit Report Bill Copy Party / Date Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(srno) = 1 Then
                g = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", tomtitle)
            Else
                If SK_ModGlobal.pmsProcessStatus(g, "") = True Then
                    If IsNothing(rs1) = False AndAlso rs1.State = 1 Then rs1.Close()
                    If IsNothing(rs2) = False AndAlso rs2.State = 1 Then rs2.Close()
                    If IsNothing(rsparty) = False AndAlso rsparty.State = 1 Then rsparty.Close()
                    If IsNothing(rsdebit) = False AndAlso rsdebit.State = 1 Then rsdebit.Close()
                    If IsNothing(Hrsparty) = False AndAlso Hrsparty.State = 1 Then Hrsparty.Close()
                    For Each cachedRs As ADODB.Recordset In TaxRateCache.Values
                        If IsNothing(cachedRs) = False AndAlso cachedRs.State = 1 Then cachedRs.Close()
                    Next
                    conn.Close()
                    Exit Function
                End If
            End If

            stitle = "Gathering Information....."
            pname = rs2.Fields("pname").Value

            If pname <> ttpname Then
                If d1 > 0 Then
                    If d1 > 1 Then

                    If mymultidisc = -1.0# Then
                        y = 19
                    Else
                        y = 15
                    End If
                    If rsdebit.Fields("godown").Value = True Then y = y + 1

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = 2
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : ")
                    If mymultidisc = -1.0# Then
                        pform.MSHFlexGrid1.row = i
                        pform.MSHFlexGrid1.col = y - 6
                        pform.MSHFlexGrid1.cellfontbold = True
                        pform.MSHFlexGrid1.set_TextMatrix(i, y - 6, Format(pdisc1amt, "########0.00"))

                        pform.MSHFlexGrid1.row = i
                        pform.MSHFlexGrid1.col = y - 4
                        pform.MSHFlexGrid1.cellfontbold = True
                        pform.MSHFlexGrid1.set_TextMatrix(i, y - 4, Format(pdisc2amt, "########0.00"))
                    End If

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = y - 2
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, y - 2, Format(pdiscamt, "########0.00"))

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = y - 1
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, y - 1, Format(pgrossamt, "########0.00"))

                    If rsparty.RecordCount > 0 Then rsparty.MoveFirst()
                    z1 = 0
                    Rx = 1
                    Do While Rx < partyno
                        pform.MSHFlexGrid1.row = i
                        pform.MSHFlexGrid1.col = y
                        pform.MSHFlexGrid1.cellfontbold = True
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(pNETamt(Rx), "########0.00"))
                        y = y + 1

                        pform.MSHFlexGrid1.row = i
                        pform.MSHFlexGrid1.col = y
                        pform.MSHFlexGrid1.cellfontbold = True
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(PDISC(Rx), "########0.00"))
                        y = y + 1

                        pform.MSHFlexGrid1.row = i
                        pform.MSHFlexGrid1.col = y
                        pform.MSHFlexGrid1.cellfontbold = True
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(ptot(Rx), "########0.00"))
                        y = y + 1

                        Rx = Rx + 1
                    Loop

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = pform.MSHFlexGrid1.get_Cols - 9
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 9, Format(n1, "########0.00"))
                    y = y + 1

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = pform.MSHFlexGrid1.get_Cols - 8
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 8, Format(n1Copy, "########0.00"))
                    y = y + 2

                    pform.MSHFlexGrid1.row = i
                    pform.MSHFlexGrid1.col = pform.MSHFlexGrid1.get_Cols - 6
                    pform.MSHFlexGrid1.cellfontbold = True
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 6, Format(pbillgross, "########0.00"))
                    y = y + 1

                    pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                    End If

                    TotalDiscSur = Val(TotalDiscSur) + Val(n1)
                    DiscApply = Val(DiscApply) + Val(n1Copy)
                    GrandGross = Val(GrandGross) + Val(pbillgross)
                    grdisc1amt = Val(grdisc1amt) + Val(pdisc1amt)
                    grdisc2amt = Val(grdisc2amt) + Val(pdisc2amt)
                    grtotalamt = Val(grtotalamt) + Val(pgrossamt)
                    grdiscamt = Val(grdiscamt) + Val(pdiscamt)
                    pgrossamt = 0
                    pdiscamt = 0
                    TempcVATamt = 0
                    Tempcrate = 0
                    pdisc1amt = 0
                    pdisc2amt = 0
                    d1 = 0
                    Tarrayadd = 0
                    n1 = 0
                    n1Copy = 0
                    pbillgross = 0
                End If
                pform.MSHFlexGrid1.Row = i
                pform.MSHFlexGrid1.Col = 2
                pform.MSHFlexGrid1.CellBackColor = Color.Yellow
                pform.MSHFlexGrid1.set_TextMatrix(i, 2, rs2.Fields("pname").Value)
                pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1
                i = i + 1
            End If
            ttpname = rs2.Fields("pname").Value

            partyno = 1
            If rsparty.RecordCount > 0 Then
                rsparty.MoveFirst()
                Do While Not rsparty.EOF
                    ptyname(partyno) = rsparty.Fields("pname").Value
                    PDISC(partyno) = 0
                    pNETamt(partyno) = 0
                    ptot(partyno) = 0
                    partyno = partyno + 1
                    rsparty.MoveNext()
                Loop
            End If

            dbtno = rs2.Fields("creditno").Value
            qry1 = "select debitdetail.*,product.pname as productpname,product.pno,party.pname as company from  ((debitdetail  left join product on product.pno1=debitdetail.pno1)left join party on party.pcode=product.company) where debitdetail.creditno ='" & Replace(LTrim(RTrim(dbtno)), "'", "''") & "'"
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(qry1, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs1.RecordCount > 0 Then
                rs1.MoveFirst()
            End If
            olddbtno = dbtno
            Do While Not rs1.EOF

                If dbtno = olddbtno Then
                    olddbtno = ""
                    pform.MSHFlexGrid1.set_TextMatrix(i, 0, rs2.Fields("creditno").Value)
                    pform.MSHFlexGrid1.set_TextMatrix(i, 1, Format(rs2.Fields("creditdate").Value, "dd/MM/yy"))
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 3, rs2.Fields("pname").Value)
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 4, rs2.Fields("city").Value)
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 5, rs2.Fields("bstno").Value)
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 2, rs2.Fields("pcode").Value)
                    pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 1, rs1.Fields("company").Value)
                End If
                d1 = d1 + 1

                y = 2
                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("productpname").Value)
                y = y + 1
                pno = rs1.Fields("pno").Value
                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("batchno").Value)
                y = y + 1
                If rsdebit.Fields("godown").Value = True Then
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("godownname").Value)
                    y = y + 1
                End If

                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("quantity").Value)
                y = y + 1
                If Int(rs1.Fields("quantityfree").Value) <> rs1.Fields("quantityfree").Value Then
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("quantityfree").Value, "########0.0"))
                    y = y + 1
                Else
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("quantityfree").Value)
                    y = y + 1
                End If

                K1 = Val(K1) + rs1.Fields("quantityfree").Value
                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("quantity").Value + rs1.Fields("quantityfree").Value)
                tomadd = Val(tomadd) + rs1.Fields("quantity").Value + rs1.Fields("quantityfree").Value
                y = y + 1

                If rs1.Fields("orgrate").Value > 0 Then
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, DecimalUpto24Num(rs1.Fields("orgrate").Value))
                    y = y + 1
                Else
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, DecimalUpto24Num(rs1.Fields("rate1").Value))
                    y = y + 1
                End If

                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("rate2").Value)
                y = y + 1
                pform.MSHFlexGrid1.set_TextMatrix(i, y, rs1.Fields("scheme").Value)
                y = y + 1
                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("mrp").Value, "########0.00"))
                y = y + 1
                pform.MSHFlexGrid1.set_TextMatrix(i, y, DecimalUpto24Num(rs1.Fields("rate1").Value))
                y = y + 1

                Finaldbamt = 0
                FinalDISAmt = 0
                If mymultidisc = -1.0# Then
                    If Len(LTrim(RTrim(rs1.Fields("batchtoprint").Value))) > 0 Then

                        batchpartition0 = rs1.Fields("batchtoprint").Value

                        batchpartition1 = InStr(batchpartition0, "+")

                        If batchpartition1 > 0 Then
                            batchpartition2 = Len(LTrim(RTrim(batchpartition0)))

                            Binquantity = Val(Mid(batchpartition0, 1, batchpartition1 - 1))
                            BINDISCOUNTPER = Val(Mid(batchpartition0, batchpartition1 + 1, batchpartition2))
                            BINRATE1 = rs1.Fields("amount").Value * Binquantity / 100
                            Binquantityfree = (rs1.Fields("amount").Value - BINRATE1) * BINDISCOUNTPER / 100
                            Finaldbamt = Val(Finaldbamt) + Val(Format(BINRATE1, "########0.00##"))
                            FinalDISAmt = Val(FinalDISAmt) + Val(Format(Binquantityfree, "########0.00##"))
                        End If

                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Binquantity, "#######0.00"))
                        y = y + 1
                        dbdisc = Val(dbdisc) + Val(Binquantity)
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Finaldbamt, "########0.00"))
                        Finalgross = Val(Finalgross) + Val(Finaldbamt)
                        y = y + 1
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(BINDISCOUNTPER, "######0.00"))
                        billdisc = Val(billdisc) + Val(BINDISCOUNTPER)
                        y = y + 1
                        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(FinalDISAmt, "########0.00"))
                        dbtdisc = Val(dbtdisc) + Val(FinalDISAmt)
                        y = y + 1
                    Else
                        y = y + 4
                    End If
                End If
                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("discountper").Value, "########0.00"))
                y = y + 1
                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("discount").Value, "########0.00"))
                mamt = Val(mamt) + Val(mdisc)
                y = y + 1
                tomgrandless = Val(tomgrandless) + rs1.Fields("discount").Value
                pdiscamt = Val(pdiscamt) + rs1.Fields("discount").Value
                pdisc1amt = Val(pdisc1amt) + Val(Finaldbamt)
                pdisc2amt = Val(pdisc2amt) + Val(FinalDISAmt)

                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("rate1").Value * rs1.Fields("quantity").Value, "########0.00"))
                y = y + 1

                tomgrandadd = Val(tomgrandadd) + rs1.Fields("rate1").Value * rs1.Fields("quantity").Value
                pgrossamt = Val(pgrossamt) + rs1.Fields("rate1").Value * rs1.Fields("quantity").Value
                dbgross = Val(dbgross) + rs1.Fields("rate1").Value * rs1.Fields("quantity").Value

                FinalAmount = rs1.Fields("amount").Value
                Disc = rs1.Fields("discount").Value
                TotalTaxAmt = 0

                Taxtype = rs1.Fields("taxtype").Value
                fquantity = rs1.Fields("quantity").Value
                fquantityfree = rs1.Fields("quantityfree").Value
                rate1 = rs1.Fields("rate1").Value
                fdisper = rs1.Fields("discountper").Value

                forgmrp = 0
                forgmrp = rs1.Fields("orgmrp").Value
                If forgmrp <> 0 Then
                    fmrp = forgmrp
                Else
                    fmrp = rs1.Fields("mrp").Value
                End If

                ITYPE = LTrim(RTrim(Taxtype))
                If TaxRateCache.ContainsKey(ITYPE) Then
                    Hrsparty = TaxRateCache(ITYPE).Clone(ADODB.LockTypeEnum.adLockUnspecified)
                Else
                    qry1 = "select taxplan.*,party.pname from  (taxplan left join party on party.pcode=taxplan.account) where taxplan.taxname ='" & Replace(ITYPE, "'", "''") & "' order by taxplan.orderby"
                    Hrsparty = Nothing
                    Hrsparty = New ADODB.Recordset
                    Hrsparty.Open(qry1, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                    TaxRateCache.Add(ITYPE, Hrsparty.Clone(ADODB.LockTypeEnum.adLockUnspecified))
                End If
                If Hrsparty.RecordCount > 0 Then Hrsparty.MoveFirst()
                PercVal = 0
                NETAMTONRAATE = 0
                NETAMT = 0
                TotAfterINCLUDINGTAX = 0
                TotalSur = 0
                TotNotDisc22 = 0
                TotalTaxAmt = 0
                TotNotDisc = 0
                Totnew1 = 0
                TotNetDisc3 = 0
                TotNotDisc111 = 0
                TotbeforeTax1 = 0
                Do While Not Hrsparty.EOF
                    PercVal = 0
                    NETAMTONRAATE = 0
                    NETAMT = 0
                    TotAfterINCLUDINGTAX = 0
                    TotNotDisc22 = 0
                    TotalTaxAmt = 0
                    TotNotDisc = 0
                    Totnew1 = 0
                    TotNetDisc3 = 0
                    TotbeforeTax1 = 0

                    taxsur = Hrsparty.Fields("taxsur").Value
                    afterbefor = Hrsparty.Fields("afterbefore").Value
                    taxonrate = Hrsparty.Fields("taxonrate").Value
                    taxonfree = Hrsparty.Fields("taxonfree").Value
                    calculateon = Hrsparty.Fields("calculateon").Value
                    lesspercentagePvalue = Hrsparty.Fields("LessPerOnAmt").Value

                    '---Calculate Tax
                    If taxonrate = 1 Then
                        If taxonfree = 0 Then
                            TotNotDisc = rate1 * fquantity
                            ftaxstep1 = rate1 * fquantity
                        Else
                            TotNotDisc = rate1 * (fquantity + fquantityfree)
                            ftaxstep1 = rate1 * (fquantity + fquantityfree)
                        End If

                        If DiscApplyonTAXAMT > 0 Then
                            Disc = DiscApplyonTAXAMT
                        Else
                            Disc = Format(ftaxstep1 * fdisper / 100, "#########0.00")
                        End If

                        If LessPerOnTaxAmount > 0 Then
                            Disc = Disc + LessPerOnTaxAmount
                        End If
                    Else
                        If taxonrate = 2 Then
                            If taxonfree = 0 Then
                                TotNotDisc = fmrp * fquantity
                            Else
                                TotNotDisc = fmrp * (fquantity + fquantityfree)
                            End If

                            Disc = 0
                        Else
                            If taxonrate = 3 Then
                                If taxonfree = 0 Then
                                    TotNotDisc = 100 / (100 + Val(Hrsparty.Fields("percent").Value)) * fmrp * fquantity
                                Else
                                    TotNotDisc = 100 / (100 + Val(Hrsparty.Fields("percent").Value)) * fmrp * (fquantity + fquantityfree)
                                End If
                                Disc = 0
                            End If
                        End If
                    End If

                    If calculateon = 2 Then
                        TotNotDisc = TotNotDisc
                    Else
                        If calculateon = 3 And taxsur = 1 Then
                            TotNotDisc = TotNotDisc + TotNotDisc111
                        Else
                            If calculateon = 3 And taxsur = 2 Then
                                TotNotDisc = TotNotDisc111
                            Else
                                TotNotDisc = TotNotDisc + TotalSur
                            End If
                        End If
                    End If

                    If lesspercentagePvalue <> 0 Then
                        TotNotDisc = TotNotDisc - TotNotDisc * lesspercentagePvalue / 100
                    End If
                    If taxonrate = 1 Then
                        If LessPerOnRate <> 0 Then
                            TotNotDisc = TotNotDisc + LessPerOnRate * fquantity
                        End If
                    End If
                    If LessPerOnamountPer > 0 Then
                        Disc = Disc - Disc * LessPerOnamountPer / 100
                    End If

                    LessPerOnAmt = 0
                    TotPerValue = 0
                    TotBeforeINCLUDINGTAX = TotNotDisc
                    TotAfterINCLUDINGTAX = TotBeforeINCLUDINGTAX
                    If Val(Hrsparty.Fields("percent").Value) <> 0 Then
                        If Hrsparty.Fields("taxsur").Value = 2 Then
                            If calculateon = 2 Then
                                TotAfterINCLUDINGTAX = TotNotDisc22
                            Else
                                If calculateon = 3 Then
                                    TotAfterINCLUDINGTAX = TotNotDisc111
                                Else
                                    TotAfterINCLUDINGTAX = TotalTaxAmt
                                End If
                            End If
                        End If
                        If Hrsparty.Fields("afterbefore").Value = 1 Then
                            PercVal = TotAfterINCLUDINGTAX - Disc
                            If Hrsparty.Fields("taxsur").Value = 3 Then
                                LessPerOnAmt = TotalTaxAmt - LessPerOnAmt + (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                                TotalSurAssess = Val(TotalSurAssess) + (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                                TotBeforeINCLUDINGTAX = TotBeforeINCLUDINGTAX - (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                            Else
                                TotalTaxAmt = TotalTaxAmt - LessPerOnAmt + Val(Format((TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100, "######0.00##"))
                                TotalSur = TotalSur + Format((TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100, "######0.00")
                                TotPerValue = Format((TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100, "########0.00##")
                                TotBeforeINCLUDINGTAX = Val(TotBeforeINCLUDINGTAX) + Val(Format((TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100, "#######0.00##"))
                            End If
                        Else
                            PercVal = TotAfterINCLUDINGTAX
                            If Hrsparty.Fields("taxsur").Value = 3 Then
                                LessPerOnAmt = TotalTaxAmt - LessPerOnAmt + (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                                TotalSurAssess = TotalSurAssess + (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                                TotBeforeINCLUDINGTAX = TotBeforeINCLUDINGTAX - (TotAfterINCLUDINGTAX - Disc) * Hrsparty.Fields("percent").Value / 100
                            Else
                                TotalTaxAmt = Format(TotalTaxAmt - LessPerOnAmt + TotAfterINCLUDINGTAX * Hrsparty.Fields("percent").Value / 100, "#######0.00##")
                                TotalSur = Val(TotalSur) + Val(Format(TotAfterINCLUDINGTAX * Hrsparty.Fields("percent").Value / 100, "######0.00"))
                                TotPerValue = Format(TotAfterINCLUDINGTAX * Hrsparty.Fields("percent").Value / 100, "#######0.00##")
                                TotBeforeINCLUDINGTAX = Val(TotBeforeINCLUDINGTAX) + Val(Format(TotAfterINCLUDINGTAX * Hrsparty.Fields("percent").Value / 100, "######0.00##"))
                            End If
                        End If

                        If TotNotDisc22 = 0 Then
                            TotNotDisc22 = TotalSur
                        End If

                        If calculateon <> 3 And taxsur <> 2 Then
                            TotNotDisc111 = TotalSur
                        End If

                        If Hrsparty.Fields("taxsur").Value = 1 Then
                            TotAfterINCLUDINGTAX = TotBeforeINCLUDINGTAX
                        ElseIf Hrsparty.Fields("taxsur").Value = 3 Then
                            TotAfterINCLUDINGTAX = TotBeforeINCLUDINGTAX
                        End If

                        If Hrsparty.Fields("account").Value = accountcode Then
                            TotNetDisc3 = TotNetDisc3 + TotPerValue
                        End If

                        Mycnt = 0
                        partyno = 1
                        If mymultidisc = -1.0# Then
                            y = 19
                        Else
                            y = 15
                        End If
                        If rsdebit.Fields("godown").Value = True Then y = y + 1
                        If rsparty.RecordCount > 0 Then rsparty.MoveFirst()

                        Do While Not rsparty.EOF
                            If Hrsparty.Fields("pname").Value = rsparty.Fields("pname").Value Then

                                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(PercVal, "########0.00"))
                                y = y + 1
                                pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(TotalSur, "########0.00"))
                                y = y + 1
                                If Changeallbilltype = 1 Then
                                    pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("amount").Value + TotalSur, "########0.00"))
                                ElseIf Changeallbilltype = 2 Then
                                    pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(rs1.Fields("amount").Value - rs1.Fields("discount").Value + TotalSur, "########0.00"))
                                Else
                                    pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(PercVal + TotalSur, "########0.00"))
                                End If
                                y = y + 1

                                PDISC(partyno) = Val(PDISC(partyno)) + Val(Format(TotalSur, "########0.00"))
                                pNETamt(partyno) = Val(pNETamt(partyno)) + Val(Format(PercVal, "########0.00"))
                                n1 = Val(n1) + Val(PercVal)
                                n1Copy = Val(n1Copy) + Val(TotalSur)
                                If Changeallbilltype = 1 Then
                                    ptot(partyno) = Val(ptot(partyno)) + Val(Format(rs1.Fields("amount").Value + TotalSur, "########0.00"))
                                ElseIf Changeallbilltype = 2 Then
                                    ptot(partyno) = Val(ptot(partyno)) + Val(Format(rs1.Fields("amount").Value - rs1.Fields("discount").Value + TotalSur, "########0.00"))
                                Else
                                    ptot(partyno) = Val(ptot(partyno)) + Val(Format(PercVal + TotalSur, "########0.00"))
                                End If
                                pcd(partyno) = Val(pcd(partyno)) + Val(Format(TotalSur, "########0.00"))
                                netamt2(partyno) = Val(netamt2(partyno)) + Val(Format(PercVal, "########0.00"))
                                If Changeallbilltype = 1 Then
                                    tottax(partyno) = Val(tottax(partyno)) + Val(Format(rs1.Fields("amount").Value + TotalSur, "########0.00"))
                                ElseIf Changeallbilltype = 2 Then
                                    tottax(partyno) = Val(tottax(partyno)) + Val(Format(rs1.Fields("amount").Value - rs1.Fields("discount").Value + TotalSur, "########0.00"))
                                Else
                                    tottax(partyno) = Val(tottax(partyno)) + Val(Format(PercVal + TotalSur, "########0.00"))
                                End If
                            Else
                                y = y + 3
                            End If
                            partyno = partyno + 1
                            rsparty.MoveNext()
                        Loop
                    End If

                    Hrsparty.MoveNext()
                Loop

                If IsNothing(Hrsparty) = False Then
                    If Hrsparty.State = 1 Then Hrsparty.Close()
                    Hrsparty = Nothing
                End If

                y = y + 2

                If IsDBNull(pno) = False Then
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, pno)
                End If

                rs1.MoveNext()
                pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1
                i = i + 1
            Loop

            If IsNothing(Hrsparty) = False Then
                If Hrsparty.State = 1 Then Hrsparty.Close()
                Hrsparty = Nothing
            End If

            If d1 = 1 Then
                pform.MSHFlexGrid1.set_TextMatrix(i - 1, pform.MSHFlexGrid1.get_Cols - 9, Format(n1, "########0.00"))
                pform.MSHFlexGrid1.set_TextMatrix(i - 1, pform.MSHFlexGrid1.get_Cols - 8, Format(n1Copy, "########0.00"))
                pform.MSHFlexGrid1.set_TextMatrix(i - 1, pform.MSHFlexGrid1.get_Cols - 6, Format(rs2.Fields("gross").Value, "########0.00"))
            End If

            pbillgross = Val(pbillgross) + rs2.Fields("gross").Value
            rs2.MoveNext()
        Loop

        If d1 > 0 Then
            If d1 > 1 Then
                If mymultidisc = -1.0# Then y = 19 Else y = 15
                If rsdebit.Fields("godown").Value = True Then y = y + 1
                pform.MSHFlexGrid1.row = i
                pform.MSHFlexGrid1.col = 2
                pform.MSHFlexGrid1.cellfontbold = True
                pform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : ")
                If mymultidisc = -1.0# Then
                    pform.MSHFlexGrid1.set_TextMatrix(i, y - 6, Format(pdisc1amt, "########0.00"))
                    pform.MSHFlexGrid1.set_TextMatrix(i, y - 4, Format(pdisc2amt, "########0.00"))
                End If
                pform.MSHFlexGrid1.set_TextMatrix(i, y - 2, Format(pdiscamt, "########0.00"))
                pform.MSHFlexGrid1.set_TextMatrix(i, y - 1, Format(pgrossamt, "########0.00"))
                Rx = 1
                Do While Rx < partyno
                    pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(pNETamt(Rx), "########0.00"))
                    pform.MSHFlexGrid1.set_TextMatrix(i, y + 1, Format(PDISC(Rx), "########0.00"))
                    pform.MSHFlexGrid1.set_TextMatrix(i, y + 2, Format(ptot(Rx), "########0.00"))
                    y = y + 3
                    Rx = Rx + 1
                Loop
                pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 9, Format(n1, "########0.00"))
                pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 8, Format(n1Copy, "########0.00"))
                pform.MSHFlexGrid1.set_TextMatrix(i, pform.MSHFlexGrid1.get_Cols - 6, Format(pbillgross, "########0.00"))
                pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1
                i = i + 1
            End If
            TotalDiscSur = Val(TotalDiscSur) + Val(n1)
            DiscApply = Val(DiscApply) + Val(n1Copy)
            GrandGross = Val(GrandGross) + Val(pbillgross)
            grdisc1amt = Val(grdisc1amt) + Val(pdisc1amt)
            grdisc2amt = Val(grdisc2amt) + Val(pdisc2amt)
            grtotalamt = Val(grtotalamt) + Val(pgrossamt)
            grdiscamt = Val(grdiscamt) + Val(pdiscamt)
        End If

        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If
        If IsNothing(rs2) = False Then
            If rs2.State = 1 Then rs2.Close()
            rs2 = Nothing
        End If
        c2 = c2 + tomgrandadd
        c3 = c3 + tomgrandless
        c4 = c4 + TaxAsses
        c5 = c5 + ftaxstep1
        c6 = c6 + Tarrayless
        i = i + 1

        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = 2
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, 2, "GRAND TOTAL : ")

        If rsparty.RecordCount > 0 Then rsparty.MoveFirst()

        z1 = 0
        Rx = 1

        If mymultidisc = -1.0# Then
            y = 19
        Else
            y = 15
        End If
        If rsdebit.Fields("godown").Value = True Then y = y + 1

        If mymultidisc = -1.0# Then
            pform.MSHFlexGrid1.Row = i
            pform.MSHFlexGrid1.Col = y - 6
            pform.MSHFlexGrid1.CellBackColor = Color.Yellow
            pform.MSHFlexGrid1.set_TextMatrix(i, y - 6, Format(Val(grdisc1amt), "########0.00"))
            pform.MSHFlexGrid1.Row = i
            pform.MSHFlexGrid1.Col = y - 4
            pform.MSHFlexGrid1.CellBackColor = Color.Yellow
            pform.MSHFlexGrid1.set_TextMatrix(i, y - 4, Format(Val(grdisc2amt), "########0.00"))
        End If

        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = y - 2
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, y - 2, Format(Val(grdiscamt), "########0.00"))
        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = y - 1
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, y - 1, Format(Val(grtotalamt), "########0.00"))

        Do While Rx < partyno
            pform.MSHFlexGrid1.Row = i
            pform.MSHFlexGrid1.Col = y
            pform.MSHFlexGrid1.CellBackColor = Color.Yellow
            pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Val(netamt2(Rx)), "########0.00"))
            y = y + 1

            pform.MSHFlexGrid1.Row = i
            pform.MSHFlexGrid1.Col = y
            pform.MSHFlexGrid1.CellBackColor = Color.Yellow
            pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Val(pcd(Rx)), "########0.00"))
            y = y + 1

            pform.MSHFlexGrid1.Row = i
            pform.MSHFlexGrid1.Col = y
            pform.MSHFlexGrid1.CellBackColor = Color.Yellow
            pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Val(tottax(Rx)), "########0.00"))
            y = y + 1

            Rx = Rx + 1
        Loop

        If IsNothing(rsdebit) = False Then
            If rsdebit.State = 1 Then rsdebit.Close()
            rsdebit = Nothing
        End If

        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = y
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Val(TotalDiscSur), "########0.00"))
        y = y + 1
        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = y
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(Val(DiscApply), "########0.00"))
        y = y + 2

        pform.MSHFlexGrid1.Row = i
        pform.MSHFlexGrid1.Col = y
        pform.MSHFlexGrid1.CellBackColor = Color.Yellow
        pform.MSHFlexGrid1.set_TextMatrix(i, y, Format(GrandGross, "########0.00"))

        pform.MSHFlexGrid1.Rows = pform.MSHFlexGrid1.Rows + 1

        i = i + 1

        SK_ModGlobal.pmsCloseProcess(g)
        SK_ModGlobal.WriteUserlog(pform.Text, Mid(pform.Label3.Text, 1, 200), constring, LoginOperator)
        pform = Nothing
        If IsNothing(rsparty) = False Then
            If rsparty.State = 1 Then rsparty.Close()
            rsparty = Nothing
        End If
        Dim rsItr As System.Collections.Generic.Dictionary(Of String, ADODB.Recordset).Enumerator = TaxRateCache.GetEnumerator
        Do While rsItr.MoveNext
            Dim kv As KeyValuePair(Of String, ADODB.Recordset) = rsItr.Current
            If IsNothing(kv.Value) = False Then
                If kv.Value.State = 1 Then kv.Value.Close()
            End If
        Loop
        rsItr.Dispose()

        conn.Close()
        rsdebit = Nothing
        rs1 = Nothing
        rsparty = Nothing
        Hrsparty = Nothing
        rs2 = Nothing
        GC.Collect()
    End Function

End Class
