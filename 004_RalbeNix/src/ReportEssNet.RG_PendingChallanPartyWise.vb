Imports ADODB
Imports RalbeNix.SK_ModGlobal

Partial Public Class ReportEssNet

    Public Function RG_PendingChallanPartyWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tprod As String, ByVal P_TPROD1 As String, ByVal qtype As Integer, ByVal p_tprod2 As String, ByVal godown1 As Integer, ByVal q1 As String, ByVal h_cdt1 As Date, _
                                                 ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim ObjPmsErrorLog As New clsPmsErrorLog

        Dim clscon As New ADODB.Connection
        clscon.Open(constring)

        Dim q As String
        Dim q1pp As String
        Dim sql As String
        Dim sql1 As String
        Dim strbatchno As String
        Dim D_multidiscount As String
        Dim l_totamount As Double
        Dim L_SubTotalDiscDisc1amt As Double
        Dim L_SubTotalamtmultidisc As Double
        Dim L_SubTotalDisc1amt As Double
        Dim L_SubTotalDisctotamt As Double
        Dim L_SubTotalTaxamt As Double
        Dim l_subnetamount As Double
        Dim L_PartyTotamt As Double
        Dim L_PartyDiscamt As Double
        Dim L_PartyTaxamt As Double
        Dim L_PartyNetamt As Double
        Dim L_PartyDisc1amt As Double
        Dim L_PartyDisc2amt As Double
        Dim l_ontaxamount As Double
        Dim l_tottaxamt As Double
        Dim v_frtotalamt As Double
        Dim v_frtotnetdiscamt As Double
        Dim v_frtottaxamt As Double
        Dim v_frsubtamount As Double
        Dim l_grandtotamt As Double
        Dim l_GrandTotdisc2amt As Double
        Dim l_Grandtotdisctotamt As Double
        Dim l_Grandtottaxamt As Double
        Dim l_Grandtottotamt As Double
        Dim l_GrandTotDiscDisc1amt As Double
        Dim L_GrandTotamtmultidisc As Double
        Dim l_disc1amt As Double
        Dim l_disc2amt As Double
        Dim i As Integer
        Dim j As Integer
        Dim Fmax1 As Integer
        Dim fmax As Integer
        Dim varCountNo As Integer
        Dim varCntForPartyRecs As Integer
        Dim v_fld(50) As Object
        Dim rs As New ADODB.Recordset
        Dim rstemp As New ADODB.Recordset
        Dim rsParam As New ADODB.Recordset

        q = "SELECT * From Parameter"
        rsParam = Nothing
        rsParam = New ADODB.Recordset
        rsParam.Open(q, clscon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Fmax1 = rsParam.RecordCount
        D_multidiscount = rsParam.Fields("multidiscount").Value

        l_totamount = 0
        L_SubTotalDiscDisc1amt = 0
        L_SubTotalamtmultidisc = 0
        L_SubTotalDisc1amt = 0
        L_SubTotalDisctotamt = 0
        L_SubTotalTaxamt = 0
        l_subnetamount = 0
        fmax = 0

        v_fld(1) = "INV NO"
        v_fld(2) = "INV DATE"
        v_fld(3) = "PRODUCT / PARTY"
        v_fld(4) = BatchName(constring)
        j = 4
        j = j + 1
        If godown1 = 1 Then
            v_fld(j) = "GODOWN"
            j = j + 1
        Else
            j = j + 1
        End If
        v_fld(j) = "QTY"
        j = j + 1

        v_fld(j) = "FREE"
        j = j + 1

        v_fld(j) = "RPL"
        j = j + 1

        v_fld(j) = "NET RATE"
        j = j + 1

        v_fld(j) = "DISC %"
        j = j + 1

        v_fld(j) = "TOTAL AMT"
        j = j + 1

        v_fld(j) = "SCHEME"
        j = j + 1

        v_fld(j) = "ACTUAL RATE"
        j = j + 1

        v_fld(j) = "DISC1 %"
        j = j + 1

        v_fld(j) = "DISC1 AMT"
        j = j + 1

        v_fld(j) = "DISC2 %"
        j = j + 1

        v_fld(j) = "DISC2 AMT"
        j = j + 1

        v_fld(j) = "DISC AMT"
        j = j + 1

        v_fld(j) = "ON AMT TAX"
        j = j + 1

        v_fld(j) = "TAX AMT"
        j = j + 1

        v_fld(j) = "NET AMT"
        j = j + 1

        v_fld(j) = "NET DISC %"
        j = j + 1

        v_fld(j) = "EXP DATE"
        j = j + 1

        v_fld(j) = "MRP"
        j = j + 1

        v_fld(j) = "P CODE"
        j = j + 1

        v_fld(j) = "MFG DATE"
        j = j + 1

        v_fld(j) = "COMPANY NAME"
        j = j + 1

        v_fld(j) = "REMARKS"

        If qtype = 2 Then
            j = j + 1
            v_fld(j) = "CONV INVNO"
            j = j + 1
            v_fld(j) = "CONV TOUT NO"
        End If


        With myform
            v_frtotalamt = 0
            v_frtotnetdiscamt = 0
            v_frtottaxamt = 0
            v_frsubtamount = 0
            l_tottaxamt = 0
            l_grandtotamt = 0
            l_GrandTotdisc2amt = 0
            l_Grandtotdisctotamt = 0
            l_Grandtottaxamt = 0
            l_Grandtottotamt = 0

            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            myform.Text = "Sale Report Bill Copy, Challan Bill Copy[Party Wise]"

            If h_cdt1 = cdt1 Then
                myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
                myform.Label3.Text = "Product Party Wise, Challan Bill Copy Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
                myform.Label3.Text = "Product Party Wise, Challan Bill Copy Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If

            i = 0

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(j)
            .MSHFlexGrid1.Fixedrows = 1
            For i = 1 To j
                .MSHFlexGrid1.set_TextMatrix(0, i - 1, v_fld(i))
            Next

            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColWidth(2, 3000)
            .MSHFlexGrid1.set_ColWidth(3, 1400)
            If godown1 = 1 Then
                .MSHFlexGrid1.set_ColWidth(4, 1200)
            Else
                .MSHFlexGrid1.set_ColWidth(4, 1)
            End If
            .MSHFlexGrid1.set_ColWidth(5, 1000)
            .MSHFlexGrid1.set_ColWidth(6, 1000)
            .MSHFlexGrid1.set_ColWidth(7, 1000)
            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColWidth(10, 1500)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1500)
            .MSHFlexGrid1.set_ColWidth(13, 1300)
            .MSHFlexGrid1.set_ColWidth(14, 1300)
            .MSHFlexGrid1.set_ColWidth(15, 1300)
            .MSHFlexGrid1.set_ColWidth(16, 1300)
            .MSHFlexGrid1.set_ColWidth(17, 1300)
            .MSHFlexGrid1.set_ColWidth(18, 1300)
            .MSHFlexGrid1.set_ColWidth(19, 1300)
            .MSHFlexGrid1.set_ColWidth(20, 1300)
            .MSHFlexGrid1.set_ColWidth(21, 1300)
            .MSHFlexGrid1.set_ColWidth(22, 1000)
            .MSHFlexGrid1.set_ColWidth(23, 1000)
            .MSHFlexGrid1.set_ColWidth(24, 1200)
            .MSHFlexGrid1.set_ColWidth(25, 1200)
            .MSHFlexGrid1.set_ColWidth(26, 1200)
            .MSHFlexGrid1.set_ColWidth(27, 2500)
            If qtype = 2 Then
                .MSHFlexGrid1.set_ColWidth(28, 1500)
                .MSHFlexGrid1.set_ColWidth(29, 1500)
            End If

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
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
            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(18, 7)
            .MSHFlexGrid1.set_ColAlignment(19, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(19, 7)
            .MSHFlexGrid1.set_ColAlignment(20, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(20, 7)
            .MSHFlexGrid1.set_ColAlignment(21, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(21, 7)
            .MSHFlexGrid1.set_ColAlignment(22, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(22, 7)
            .MSHFlexGrid1.set_ColAlignment(23, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(23, 7)
            .MSHFlexGrid1.set_ColAlignment(24, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(24, 1)
            .MSHFlexGrid1.set_ColAlignment(25, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(25, 1)
            .MSHFlexGrid1.set_ColAlignment(26, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(26, 1)
            .MSHFlexGrid1.set_ColAlignment(27, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(27, 1)

            If Not (D_multidiscount = -1) Then
                .MSHFlexGrid1.set_ColWidth(13, 0)
                .MSHFlexGrid1.set_ColWidth(14, 0)
                .MSHFlexGrid1.set_ColWidth(15, 0)
                .MSHFlexGrid1.set_ColWidth(16, 0)
            End If
        End With

        i = 1
        varCntForPartyRecs = 0

        Dim l_pcode As String
        Dim J_PcodeFMCG As String

        sql = "sELECT PARTY.*,district.districtname FROM (PARTY left join district on district.districtno=party.partydistrict)" & _
              " WHERE PARTY.PCODE IN (" & p_tprod & ")" & _
              "order by party.pname"

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sql, clscon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.RecordCount = 0 Then
            rs.Close()
            rsParam.Close()
            clscon.Close()
            Exit Function
        End If

        Dim varRecCntForAutoInc As Long
        Dim varRptTitle As String
        Dim varPartySrNo1 As Long
        Dim varProcess As Integer

        varRecCntForAutoInc = rs.RecordCount
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        i = i + 1
        Do While Not rs.EOF
            varCountNo = rs.AbsolutePosition

            varPartySrNo1 = varCountNo 'counts no. of party (all party)

            varRptTitle = "Product Party Wise, Challan Bill Copy Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If (Val(varPartySrNo1) = 1) Then
                varProcess = pmsSetProcess("Please Wait !!! Preparing Report.....", varRptTitle)
            Else
                If pmsProcessStatus(varProcess, "") = True Then
                    rs.Close()
                    rsParam.Close()
                    clscon.Close()
                    Exit Function
                End If
            End If

            q1pp = "Gathering Information....."
            l_pcode = rs.Fields("pcode").Value

            If qtype = 1 Then
                J_PcodeFMCG = " and pack.convert=0 and pack.convert_tout=0 "
            ElseIf qtype = 2 Then
                J_PcodeFMCG = " "
            End If

            q = "select  pack.Con_inv,pack.Con_InvTout, packdetail.NetRate,pack.REMARKS,pack.invno AS inv,'PACK-'+ pack.invno AS INVNO,pack.invdate,packdetail.pno1,packdetail.batchno,packdetail.godownname,packdetail.scheme,packdetail.orgrate,packdetail.rate,packdetail.quantity,packdetail.freequantity,packdetail.repqty,packdetail.discountper,packdetail.discount," & _
                "packdetail.mrp,packdetail.taxper,packdetail.tax,product.pname as pname,PRODUCT.PNO, party.pname as company,stock.expdate as expdt, stock.mfgdate as mfgdt, packdetail.amount as amount, packdetail.batchtoprint ,product.salerate " & _
                "from ((((pack left join packdetail on pack.invno=packdetail.invno)left join product on product.pno1=packdetail.pno1)left join party on party.pcode=product.company)left join stock on (stock.pno1=packdetail.pno1 and packdetail.batchno=stock.batchno)) " & _
                "where pack.pcode = " & l_pcode & " and pack.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
                " and product.company in (" & p_tprod2 & ") " & J_PcodeFMCG

            sql1 = " order by pack.invdate,pack.AutoInc, product.pname"
            rstemp = Nothing
            rstemp = New ADODB.Recordset
            rstemp.Open(q & sql1, clscon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rstemp.RecordCount > 0 Then
                rstemp.MoveFirst()
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs.Fields("pname").Value)

                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Dim varDistName As String
                varDistName = String.Empty
                If IsDBNull(rs.Fields("districtname").Value) = True Then
                    varDistName = ""
                Else
                    varDistName = rs.Fields("districtname").Value
                End If
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, varDistName)

                If Not IsDBNull(rs.Fields("prefby").Value) AndAlso rs.Fields("prefby").Value <> "" Then
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 1
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 1, "Ref By:" & rs.Fields("prefby").Value)
                End If

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
                strbatchno = ""
                Do While Not rstemp.EOF
                    Dim l_tsinvno As String
                    Dim strbatchno1 As String
                    l_tsinvno = rstemp.Fields("invno").Value

                    If l_tsinvno <> strbatchno1 Then
                        If fmax > 1 Then
                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 2
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL")

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 10
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(l_totamount, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 14
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(L_SubTotalDiscDisc1amt, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 16
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(L_SubTotalamtmultidisc, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 17
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(L_SubTotalDisc1amt, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 18
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 18, Format(L_SubTotalDisctotamt, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 19
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 19, Format(L_SubTotalTaxamt, "########0.00"))

                            myform.mshflexgrid1.row = i
                            myform.mshflexgrid1.col = 20
                            myform.mshflexgrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 20, Format(l_subnetamount, "########0.00"))

                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            i = i + 1
                        End If

                        l_totamount = 0
                        L_SubTotalDiscDisc1amt = 0
                        L_SubTotalamtmultidisc = 0
                        L_SubTotalDisc1amt = 0
                        L_SubTotalDisctotamt = 0
                        L_SubTotalTaxamt = 0
                        l_subnetamount = 0
                        fmax = 0

                        myform.MSHFlexGrid1.set_TextMatrix(i, 0, rstemp.Fields("invno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(i, 1, Format(rstemp.Fields("invdate").Value, "dd/MM/yy"))
                    End If

                    strbatchno1 = rstemp.Fields("invno").Value
                    varCntForPartyRecs = varCntForPartyRecs + 1

                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, rstemp.Fields("pname").Value)

                    myform.MSHFlexGrid1.set_TextMatrix(i, 3, rstemp.Fields("batchno").Value)

                    If godown1 = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 4, rstemp.Fields("godownname").Value.ToString)
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 5, rstemp.Fields("quantity").Value)

                    If Int(rstemp.Fields("freequantity").Value) <> rstemp.Fields("freequantity").Value Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(rstemp.Fields("freequantity").Value, "########0.0"))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, 6, rstemp.Fields("freequantity").Value)
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, rstemp.Fields("repqty").Value)
                    If rstemp.Fields("orgrate").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 8, DecimalUpto24Num(rstemp.Fields("orgrate").Value))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, 8, DecimalUpto24Num(rstemp.Fields("rate").Value))
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(rstemp.Fields("discountper").Value, "########0.00"))

                    myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value, "########0.00"))

                    v_frtotalamt = v_frtotalamt + (rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value)
                    L_PartyTotamt = L_PartyTotamt + (rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value)
                    l_totamount = l_totamount + (rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value)

                    myform.MSHFlexGrid1.set_TextMatrix(i, 11, rstemp.Fields("scheme").Value)

                    myform.MSHFlexGrid1.set_TextMatrix(i, 12, DecimalUpto24Num(rstemp.Fields("rate").Value))

                    Dim l_multidiscdisc1, l_multidiscdisc1amt As Double
                    Dim l_multidiscdisc2, l_multidiscdisc2amt As Double

                    l_multidiscdisc1 = 0.0#
                    l_multidiscdisc2 = 0.0#
                    l_disc1amt = 0.0#
                    l_disc2amt = 0.0#
                    Dim varBatch1 As String
                    Dim varInStrVal As String
                    Dim varLen As String

                    If D_multidiscount = -1 Then
                        If Len(LTrim(RTrim(rstemp.Fields("batchtoprint").Value))) > 0 Then
                            varBatch1 = rstemp.Fields("batchtoprint").Value
                            varInStrVal = InStr(varBatch1, "+")
                            If varInStrVal > 0 Then
                                varLen = Len(LTrim(RTrim(varBatch1)))
                                l_multidiscdisc1 = Val(Mid(varBatch1, 1, varInStrVal - 1))
                                l_multidiscdisc2 = Val(Mid(varBatch1, varInStrVal + 1, varLen))
                                l_multidiscdisc1amt = (rstemp.Fields("amount").Value * l_multidiscdisc1) / 100
                                l_multidiscdisc2amt = ((rstemp.Fields("amount").Value - l_multidiscdisc1amt) * l_multidiscdisc2) / 100
                                l_disc1amt = l_disc1amt + Format(l_multidiscdisc1amt, "########0.00##")
                                l_disc2amt = l_disc2amt + Format(l_multidiscdisc2amt, "########0.00##")
                            End If

                            myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(l_multidiscdisc1, "#######0.00"))

                            myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(l_disc1amt, "########0.00"))

                            L_PartyDisc1amt = L_PartyDisc1amt + l_disc1amt
                            L_SubTotalDiscDisc1amt = L_SubTotalDiscDisc1amt + l_disc1amt

                            myform.MSHFlexGrid1.set_TextMatrix(i, 15, Format(l_multidiscdisc2, "######0.00"))

                            myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(l_disc2amt, "########0.00"))

                            L_PartyDisc2amt = L_PartyDisc2amt + l_disc2amt
                            L_SubTotalamtmultidisc = L_SubTotalamtmultidisc + l_disc2amt

                        Else

                        End If
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(rstemp.Fields("discount").Value, "########0.00"))
                    v_frtotnetdiscamt = v_frtotnetdiscamt + rstemp.Fields("discount").Value
                    L_PartyDiscamt = L_PartyDiscamt + rstemp.Fields("discount").Value
                    L_SubTotalDisc1amt = L_SubTotalDisc1amt + rstemp.Fields("discount").Value

                    Dim l_ontaxdiscamt As Double
                    l_ontaxdiscamt = 0.0#

                    l_ontaxdiscamt = ReturnTaxCalAmt(rstemp.Fields("rate").Value, rstemp.Fields("mrp").Value, rstemp.Fields("quantity").Value, rstemp.Fields("freequantity").Value, rstemp.Fields("discountper").Value, CStr(rstemp.Fields("taxper").Value), 0, 0, 0, constring, rstemp.Fields("orgrate").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(i, 18, Format(l_ontaxdiscamt, "########0.00"))

                    l_tottaxamt = l_tottaxamt + l_ontaxdiscamt
                    l_ontaxamount = l_ontaxamount + l_ontaxdiscamt
                    L_SubTotalDisctotamt = L_SubTotalDisctotamt + l_ontaxdiscamt

                    myform.MSHFlexGrid1.set_TextMatrix(i, 19, Format(rstemp.Fields("tax").Value, "########0.00"))
                    v_frtottaxamt = v_frtottaxamt + rstemp.Fields("tax").Value
                    L_PartyTaxamt = L_PartyTaxamt + rstemp.Fields("tax").Value
                    L_SubTotalTaxamt = L_SubTotalTaxamt + rstemp.Fields("tax").Value

                    myform.MSHFlexGrid1.set_TextMatrix(i, 20, Format((rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value) - rstemp.Fields("discount").Value + rstemp.Fields("tax").Value, "########0.00"))

                    v_frsubtamount = v_frsubtamount + ((rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value) - rstemp.Fields("discount").Value + rstemp.Fields("tax").Value)
                    L_PartyNetamt = L_PartyNetamt + ((rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value) - rstemp.Fields("discount").Value + rstemp.Fields("tax").Value)
                    l_subnetamount = l_subnetamount + ((rstemp.Fields("rate").Value * rstemp.Fields("quantity").Value) - rstemp.Fields("discount").Value + rstemp.Fields("tax").Value)

                    Dim P_getrate As Double
                    P_getrate = 0.0#

                    P_getrate = 100 - (rstemp.Fields("netrate").Value / rstemp.Fields("rate").Value) * 100

                    myform.MSHFlexGrid1.set_TextMatrix(i, 21, Format(P_getrate, "########0.00"))

                    If Not IsDBNull(rstemp.Fields("expdt").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 22, Format(rstemp.Fields("expdt").Value, "MMM.yy"))
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 23, Format(rstemp.Fields("mrp").Value, "########0.00"))

                    myform.MSHFlexGrid1.set_TextMatrix(i, 24, rstemp.Fields("pno").Value)

                    If Not IsDBNull(rstemp.Fields("mfgdt").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 25, Format(rstemp.Fields("mfgdt").Value, "MMM.yy"))
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(i, 26, rstemp.Fields("comPANY").Value)

                    myform.MSHFlexGrid1.set_TextMatrix(i, 27, rstemp.Fields("REMARKS").Value)

                    If qtype = 2 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 28, rstemp.Fields("Con_inv").Value.ToString)

                        myform.MSHFlexGrid1.set_TextMatrix(i, 29, rstemp.Fields("Con_InvTout").Value.ToString)
                    End If

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                    fmax = fmax + 1

                    rstemp.MoveNext()
                Loop

                If fmax > 1 Then

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 2
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL")

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 10
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(l_totamount, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 14
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(L_SubTotalDiscDisc1amt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 16
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(L_SubTotalamtmultidisc, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 17
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(L_SubTotalDisc1amt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 18
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 18, Format(L_SubTotalDisctotamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 19
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 19, Format(L_SubTotalTaxamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 20
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 20, Format(l_subnetamount, "########0.00"))

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1

                End If

                l_totamount = 0
                L_SubTotalDiscDisc1amt = 0
                L_SubTotalamtmultidisc = 0
                L_SubTotalDisc1amt = 0
                L_SubTotalDisctotamt = 0
                L_SubTotalTaxamt = 0
                l_subnetamount = 0
                fmax = 0

                If varCntForPartyRecs > 1 Then

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 2
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, "PARTY TOTAL")

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 10
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(L_PartyTotamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 14
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(L_PartyDisc1amt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 16
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(L_PartyDisc2amt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 17
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(L_PartyDiscamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 18
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 18, Format(l_tottaxamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 19
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 19, Format(L_PartyTaxamt, "########0.00"))

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 20
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 20, Format(L_PartyNetamt, "########0.00"))

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1

                End If

                L_PartyTotamt = 0
                L_PartyDiscamt = 0
                L_PartyTaxamt = 0
                L_PartyNetamt = 0
                varCntForPartyRecs = 0
                l_tottaxamt = 0
            End If


            If Not IsNothing(rstemp) Then
                If (rstemp.State = 1) Then
                    rstemp.Close()
                End If
                rstemp = Nothing
            End If

            l_grandtotamt = l_grandtotamt + v_frtotalamt
            l_GrandTotdisc2amt = l_GrandTotdisc2amt + v_frtotnetdiscamt
            l_GrandTotDiscDisc1amt = l_GrandTotDiscDisc1amt + L_PartyDisc1amt
            L_GrandTotamtmultidisc = L_GrandTotamtmultidisc + L_PartyDisc2amt
            l_Grandtotdisctotamt = l_Grandtotdisctotamt + l_ontaxamount
            l_Grandtottaxamt = l_Grandtottaxamt + v_frtottaxamt
            l_Grandtottotamt = l_Grandtottotamt + v_frsubtamount

            L_PartyDisc1amt = 0
            L_PartyDisc2amt = 0
            v_frtotalamt = 0
            v_frtotnetdiscamt = 0
            l_ontaxamount = 0
            v_frtottaxamt = 0
            v_frsubtamount = 0

            rs.MoveNext()
        Loop

        If Not IsNothing(rs) Then
            If (rs.State = 1) Then
                rs.Close()
            End If
            rs = Nothing
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        i = i + 1
        If (l_grandtotamt > 0 Or l_GrandTotdisc2amt > 0 Or l_Grandtotdisctotamt > 0 Or l_Grandtottaxamt > 0 Or l_Grandtottotamt > 0) Then

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 2
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 2, "GRAND TOTAL")

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 10
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(l_grandtotamt, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 17
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 14, Format(l_GrandTotDiscDisc1amt, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 14
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 16, Format(L_GrandTotamtmultidisc, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 16
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 17, Format(l_GrandTotdisc2amt, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 18
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 18, Format(l_Grandtotdisctotamt, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 19
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 19, Format(l_Grandtottaxamt, "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 20
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 20, Format(l_Grandtottotamt, "########0.00"))

            SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        End If

        If Not IsNothing(rsParam) Then
            If (rsParam.State = 1) Then
                rsParam.Close()
            End If
            rsParam = Nothing
        End If

        myform = Nothing

        pmsCloseProcess(varProcess)     '  Call function for Globay variable unload
        clscon.Close()
        rs = Nothing
        rstemp = Nothing
        rsParam = Nothing

        Call System.GC.Collect()

    End Function

End Class
