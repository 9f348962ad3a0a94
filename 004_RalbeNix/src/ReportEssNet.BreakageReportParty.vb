Partial Public Class ReportEssNet
    Public Sub BreakageReportParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal dorlelioUseFastMode As Boolean = False)
        On Error Resume Next
        Dim dorlelioErrorLog As New clsDorlelioErrorLog

        Dim CN1 As New ADODB.Connection
        CN1.Open(constring)

        Dim cdate1 As String
        Dim cdate2 As String

        Dim sellhide As Double
        Dim sell As Double
        Dim tp As Double
        Dim qnt1 As Double
        Dim qnt3 As Double
        Dim qnt7 As Double
        Dim qnt9 As Double
        Dim qnt11 As Double
        Dim qnt13 As Double
        Dim qnt15 As Double
        Dim g_qnt1 As Double
        Dim g_qnt3 As Double
        Dim g_qnt7 As Double
        Dim g_qnt9 As Double
        Dim g_qnt11 As Double
        Dim g_qnt13 As Double
        Dim g_qnt15 As Double
        Dim amt1 As Double
        Dim amt3 As Double
        Dim amt7 As Double

        Dim add_del1 As Double
        Dim mystatuscount As Double
        Dim pgtdetailstatusqty As Double
        Dim pgtdetailstatusamt As Double

        ' party subtotals
        Dim total_tot_del11 As Double
        Dim total_tot_del_amt As Double
        Dim TotalDelExp As Double
        Dim total_ret_amt_b As Double
        Dim TotalExp As Double
        Dim total_del_amt As Double
        Dim TotalDel As Double
        Dim total_del_amt1 As Double

        ' grand totals
        Dim grand1 As Double
        Dim grand2 As Double
        Dim grand3 As Double
        Dim grand4 As Double
        Dim grand5 As Double
        Dim grand6 As Double
        Dim grand7 As Double
        Dim grand8 As Double

        Dim cn As String
        Dim temp As String
        Dim temp5 As String
        Dim temp13 As String
        Dim temp20 As String
        Dim party As String
        Dim PartyName As String
        Dim ex As Integer
        Dim i As Integer
        Dim ProgHwnd As Integer
        Dim rowpos As Integer
        Dim QueryTime As Double
        Dim i_rowCtr As String
        Dim recordcount As Long
        Dim rowCtr As Long
        Dim BillSerieSize As String
        Dim rstart As Date
        Dim rend As Date
        Dim rcdt1 As Date
        Dim pro As Long
        Dim pcd As Long
        Dim period As Object

        Dim rsbill As New ADODB.Recordset
        Dim rstmp As New ADODB.Recordset
        Dim rscreditnote As New ADODB.Recordset
        Dim rsreplacein As New ADODB.Recordset
        Dim rssalesreturn As New ADODB.Recordset
        Dim rstoutreturn As New ADODB.Recordset
        Dim rstexpire As New ADODB.Recordset
        Dim rstoutexpire As New ADODB.Recordset
        Dim rstfree As New ADODB.Recordset
        Dim rsreplaceinfree As New ADODB.Recordset
        Dim rsreplaceinexpire As New ADODB.Recordset
        Dim listofpartiesdetailstatustotal As System.Collections.Generic.Dictionary(Of String, Object()) = Nothing

        cdate1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        cdate2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        cn = "SELECT * From Parameter"
        rsbill = Nothing
        rsbill = New ADODB.Recordset
        rsbill.Open(cn, CN1, 3, -1)
        BillSerieSize = rsbill.Fields("BillSeriesSize").Value

        sellhide = 0
        sell = 0
        tp = 0
        qnt3 = 0
        qnt7 = 0
        qnt9 = 0
        qnt11 = 0
        qnt13 = 0
        qnt15 = 0
        g_qnt1 = 0
        g_qnt3 = 0
        g_qnt7 = 0
        g_qnt9 = 0
        g_qnt11 = 0
        g_qnt13 = 0
        g_qnt15 = 0
        amt1 = 0
        amt3 = 0
        amt7 = 0
        rstart = cdt1
        rend = cdt2
        period = rend - rstart
        rcdt1 = Format(CDate(cdt1.AddDays(-15)), "dd/MM/yy")

        qnt1 = 0

        Dim mArr(50) As String
        Dim mindex As Integer = 1

        mArr(mindex) = "NO"
        mindex = mindex + 1
        mArr(mindex) = "PARTY / PRODUCT"
        mindex = mindex + 1
        mArr(mindex) = "PACKING"
        mindex = mindex + 1
        mArr(mindex) = "BREA QTY"
        mindex = mindex + 1
        mArr(mindex) = "BREA AMT"
        mindex = mindex + 1
        mArr(mindex) = "EXP QTY"
        mindex = mindex + 1
        mArr(mindex) = "EXP AMT"
        mindex = mindex + 1
        mArr(mindex) = "S RET QTY"
        mindex = mindex + 1
        mArr(mindex) = "S RET AMT"
        mindex = mindex + 1
        mArr(mindex) = "TOTAL QTY"
        mindex = mindex + 1
        mArr(mindex) = "TOTAL AMT"

        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 2 ' with only one row the second row fails
        myform.MSHFlexGrid1.set_Cols(mindex)
        myform.MSHFlexGrid1.fixedRows = 1

        For ex = 1 To mindex
            myform.MSHFlexGrid1.set_TextMatrix(0, ex - 1, mArr(ex))
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 900)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1000)
        myform.MSHFlexGrid1.set_ColWidth(8, 1300)
        myform.MSHFlexGrid1.set_ColWidth(9, 1200)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)

        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.Text = "Breakage / Expired / Sales Return"
        If cdt1 = h_cdt1 Then
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
            myform.Label3.Text = "Breakage-Expired / Sales Return Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, System.Drawing.FontStyle.Bold)

            myform.Label3.Text = "Breakage-Expired / Sales Return Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        grand1 = 0
        grand2 = 0
        grand3 = 0
        grand4 = 0
        grand5 = 0
        grand6 = 0
        grand7 = 0
        grand8 = 0

        ex = 1

        ' list of products returned by the selected parties
        If qtype = 1 Then
            temp = "select product.*,party.pname as party,party.pcode from (((product left join salesreturndetail on salesreturndetail.pno1=product.pno1)left join sale on sale.invno=salesreturndetail.creditno) left join party on party.pcode=sale.pcode)" & _
                "where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + p_tprod + ")"

            temp5 = "select product.*,party.pname as party,party.pcode from (((product left join creditdetail on creditdetail.pno1=product.pno1)left join credit on credit.creditno=creditdetail.creditno)left join party on party.pcode=credit.pcode)" & _
            "where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.pcode in (" + p_tprod + ")"

            temp13 = "select product.*, party.pname,party.pcode from (((product left join toutreturndetail on toutreturndetail.pno1=product.pno1)" & _
                "left join transferout on transferout.invno=toutreturndetail.creditno)left join party on party.pcode=transferout.pcode)" & _
                " where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + p_tprod + ")"

            temp20 = "select product.*,party.pname,party.pcode from (((product left join replaceindetail on replaceindetail.pno1=product.pno1)left join replacein on replacein.creditno=replaceindetail.creditno)left join party on party.pcode=replacein.pcode)" & _
                "where replacein.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and replacein.pcode in (" + p_tprod + ")"

            cn = temp & " UNION " & temp5 & " UNION " & temp13 & " UNION " & temp20 & " order by party,pname "

        ElseIf qtype = 2 Then
            temp = "select product.*,party.pname as party,party.pcode from (((product left join salesreturndetail on salesreturndetail.pno1=product.pno1)left join sale on sale.invno=salesreturndetail.creditno) left join party on party.pcode=sale.pcode)" & _
                "where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + p_tprod + ")"

            temp5 = "select product.*,party.pname as party,party.pcode from (((product left join creditdetail on creditdetail.pno1=product.pno1)left join credit on credit.creditno=creditdetail.creditno)left join party on party.pcode=credit.pcode)" & _
            "where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.pcode in (" + p_tprod + ")"

            cn = temp & " UNION " & temp5 & " order by party,pname "

        ElseIf qtype = 3 Then
            temp5 = "select product.*,party.pname as party,party.pcode from (((product left join creditdetail on creditdetail.pno1=product.pno1)left join credit on credit.creditno=creditdetail.creditno)left join party on party.pcode=credit.pcode)" & _
            "where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.pcode in (" + p_tprod + ")"

            temp13 = "select product.*, party.pname,party.pcode from (((product left join toutreturndetail on toutreturndetail.pno1=product.pno1)" & _
                "left join transferout on transferout.invno=toutreturndetail.creditno)left join party on party.pcode=transferout.pcode)" & _
                " where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + p_tprod + ")"

            cn = temp5 & " UNION " & temp13 & " order by party,pname "

        End If

        rstmp = Nothing
        rstmp = New ADODB.Recordset
        rstmp.Open(cn, CN1, 3, -1)
        If rstmp.RecordCount > 0 Then
            rstmp.MoveFirst()
        End If

        ' fast mode loads all status totals at once instead of querying per product
        If dorlelioUseFastMode Then
            listofpartiesdetailstatustotal = New System.Collections.Generic.Dictionary(Of String, Object())
            cn = "select credit.pcode as pcode, creditdetail.pno1 as pno1, creditdetail.status as status, sum(creditdetail.quantity + creditdetail.quantityfree) as m4ss1, sum(creditdetail.amount) as m4ss2 from  (creditdetail left join credit on credit.creditno=creditdetail.creditno) where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.Pcode in (" + p_tprod + ") and creditdetail.status in ('B','E','F') group by credit.pcode, creditdetail.pno1, creditdetail.status"
            PmsLoadBreakagePartyStatusTotals(CN1, cn, listofpartiesdetailstatustotal)
            cn = "select replacein.pcode as pcode, replaceindetail.pno1 as pno1, replaceindetail.status as status, sum(replaceindetail.quantity + replaceindetail.quantityfree) as m4ss1, sum(replaceindetail.amount) as m4ss2 from  (replaceindetail left join replacein on replaceindetail.creditno=replacein.creditno) where replacein.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and replacein.pcode in (" + p_tprod + ") and replaceindetail.status in ('B','E','F') group by replacein.pcode, replaceindetail.pno1, replaceindetail.status"
            PmsLoadBreakagePartyStatusTotals(CN1, cn, listofpartiesdetailstatustotal)

            If qtype = 2 Then
                cn = "select sale.pcode as pcode, salesreturndetail.pno1 as pno1, salesreturndetail.status as status, sum(salesreturndetail.quantity + salesreturndetail.quantityfree) as m4ss1, sum(salesreturndetail.amount) as m4ss2 from  (salesreturndetail left join sale on salesreturndetail.creditno=sale.invno) where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + p_tprod + ") and salesreturndetail.status in ('B','E','F') group by sale.pcode, salesreturndetail.pno1, salesreturndetail.status"
                PmsLoadBreakagePartyStatusTotals(CN1, cn, listofpartiesdetailstatustotal)

                cn = "select transferout.pcode as pcode, toutreturndetail.pno1 as pno1, toutreturndetail.status as status, sum(toutreturndetail.quantity + toutreturndetail.quantityfree) as m4ss1, sum(toutreturndetail.amount) as m4ss2 from  (toutreturndetail left join transferout on toutreturndetail.creditno=transferout.invno) where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + p_tprod + ") and toutreturndetail.status = 'B' group by transferout.pcode, toutreturndetail.pno1, toutreturndetail.status"
                PmsLoadBreakagePartyStatusTotals(CN1, cn, listofpartiesdetailstatustotal)
            End If

            If qtype = 3 Then
                cn = "select transferout.pcode as pcode, toutreturndetail.pno1 as pno1, toutreturndetail.status as status, sum(toutreturndetail.quantity + toutreturndetail.quantityfree) as m4ss1, sum(toutreturndetail.amount) as m4ss2 from  (toutreturndetail left join transferout on toutreturndetail.creditno=transferout.invno) where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + p_tprod + ") and toutreturndetail.status in ('E','F') group by transferout.pcode, toutreturndetail.pno1, toutreturndetail.status"
                PmsLoadBreakagePartyStatusTotals(CN1, cn, listofpartiesdetailstatustotal)
            End If

        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ex = ex + 1

        QueryTime = 0
        recordcount = rstmp.RecordCount
        While Not rstmp.EOF
            If letterformat = 0 Then
                rowpos = rowpos + 1
                rowpos = rstmp.AbsolutePosition
                rowCtr = rowpos
                i_rowCtr = "Breakage/Expired Sales Return From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(rowCtr) = 1 Then
                    ProgHwnd = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", i_rowCtr)
                ElseIf SK_ModGlobal.pmsProcessStatus(ProgHwnd, i_rowCtr) Then
                    Exit Sub
                End If
            End If

            qnt1 = 0
            add_del1 = 0
            mystatuscount = 0
            pgtdetailstatusqty = 0
            pgtdetailstatusamt = 0
            PartyName = CStr(rstmp.Fields("party").Value)
            If PartyName <> party Then

                ' subtotal of the previous party
                If i > 1 Then
                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 1
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 1, "TOTAL : ")
                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 3, total_tot_del11)

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 4
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 4, Format((total_tot_del_amt), "#######0.00"))

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 5
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 5, TotalDelExp)

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 6, Format((total_ret_amt_b), "#######0.00"))

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 7, TotalExp)

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 8
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 8, Format((total_del_amt), "#######0.00"))

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 9
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 9, TotalDel)

                    myform.MSHFlexGrid1.row = ex
                    myform.MSHFlexGrid1.col = 10
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ex, 10, Format((total_del_amt1), "#######0.00"))

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    ex = ex + 1
                End If
                i = 0
                total_tot_del11 = 0
                total_tot_del_amt = 0
                TotalDelExp = 0
                total_ret_amt_b = 0
                TotalExp = 0
                total_del_amt = 0
                TotalDel = 0
                total_del_amt1 = 0

                ' heading row of the new party
                myform.MSHFlexGrid1.Row = ex
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(ex, 1, rstmp.Fields("party").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ex = ex + 1
            End If

            party = CStr(rstmp.Fields("party").Value)
            pro = CLng(rstmp.Fields("pno1").Value)
            pcd = CLng(rstmp.Fields("pcode").Value)

            '----------------------------- Breakage ---------------------------------
            If dorlelioUseFastMode Then
                PmsGetBreakagePartyStatusTotal(pcd, pro, "B", listofpartiesdetailstatustotal, pgtdetailstatusqty, pgtdetailstatusamt)
                If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                    grand1 = grand1 + pgtdetailstatusqty
                    grand2 = grand2 + pgtdetailstatusamt
                    qnt1 = qnt1 + pgtdetailstatusqty
                    add_del1 = add_del1 + pgtdetailstatusamt
                    mystatuscount = 1
                End If
            Else
                cn = "select sum(creditdetail.quantity + creditdetail.quantityfree) as m4ss1,sum(creditdetail.amount) as m4ss2 from  (creditdetail left join credit on credit.creditno=creditdetail.creditno) where  credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.Pcode in (" + LTrim(Str(pcd)) + ") and creditdetail.pno1 = " + LTrim(Str(pro)) + " and creditdetail.status = 'B'"

                rscreditnote = Nothing
                rscreditnote = New ADODB.Recordset
                rscreditnote.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rscreditnote.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rscreditnote.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rscreditnote.Fields("m4ss2").Value
                    grand1 = grand1 + rscreditnote.Fields("m4ss1").Value
                    grand2 = grand2 + rscreditnote.Fields("m4ss2").Value
                    qnt1 = qnt1 + rscreditnote.Fields("m4ss1").Value
                    add_del1 = add_del1 + rscreditnote.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rscreditnote) Then
                    If rscreditnote.State = 1 Then rscreditnote.Close()
                    rscreditnote = Nothing
                End If

                cn = "select sum(replaceindetail.quantity+replaceindetail.quantityfree) as m4ss1,sum(replaceindetail.amount) as m4ss2 from  (replaceindetail left join replacein on replaceindetail.creditno=replacein.creditno) where replacein.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and replacein.pcode in (" + LTrim(Str(pcd)) + ") and replaceindetail.pno1 = " + LTrim(Str(pro)) + " and replaceindetail.status = 'B'"

                rsreplacein = Nothing
                rsreplacein = New ADODB.Recordset
                rsreplacein.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rsreplacein.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rsreplacein.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rsreplacein.Fields("m4ss2").Value
                    grand1 = grand1 + rsreplacein.Fields("m4ss1").Value
                    grand2 = grand2 + rsreplacein.Fields("m4ss2").Value
                    qnt1 = qnt1 + rsreplacein.Fields("m4ss1").Value
                    add_del1 = add_del1 + rsreplacein.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rsreplacein) Then
                    If rsreplacein.State = 1 Then rsreplacein.Close()
                    rsreplacein = Nothing
                End If

                If qtype = 2 Then
                    cn = "select sum(salesreturndetail.quantity+salesreturndetail.quantityfree) as m4ss1,sum(salesreturndetail.amount) as m4ss2 from  (salesreturndetail left join sale on salesreturndetail.creditno=sale.invno)  where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + LTrim(Str(pcd)) + ") and salesreturndetail.pno1=" + LTrim(Str(pro)) + " and salesreturndetail.status = 'B'"

                    rssalesreturn = Nothing
                    rssalesreturn = New ADODB.Recordset
                    rssalesreturn.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rssalesreturn.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rssalesreturn.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rssalesreturn.Fields("m4ss2").Value
                        grand1 = grand1 + rssalesreturn.Fields("m4ss1").Value
                        grand2 = grand2 + rssalesreturn.Fields("m4ss2").Value
                        qnt1 = qnt1 + rssalesreturn.Fields("m4ss1").Value
                        add_del1 = add_del1 + rssalesreturn.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rssalesreturn) Then
                        If rssalesreturn.State = 1 Then rssalesreturn.Close()
                        rssalesreturn = Nothing
                    End If
                End If

                If qtype = 2 Then
                    cn = "select sum(toutreturndetail.quantity+toutreturndetail.quantityfree) as m4ss1,sum(toutreturndetail.amount) as m4ss2 from  (toutreturndetail left join transferout on toutreturndetail.creditno=transferout.invno) where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + LTrim(Str(pcd)) + ") and toutreturndetail.pno1 = " + LTrim(Str(pro)) + " and toutreturndetail.status = 'B'"

                    rstoutreturn = Nothing
                    rstoutreturn = New ADODB.Recordset
                    rstoutreturn.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rstoutreturn.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rstoutreturn.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rstoutreturn.Fields("m4ss2").Value
                        grand1 = grand1 + rstoutreturn.Fields("m4ss1").Value
                        grand2 = grand2 + rstoutreturn.Fields("m4ss2").Value
                        qnt1 = qnt1 + rstoutreturn.Fields("m4ss1").Value
                        add_del1 = add_del1 + rstoutreturn.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rstoutreturn) Then
                        If rstoutreturn.State = 1 Then rstoutreturn.Close()
                        rstoutreturn = Nothing
                    End If
                End If
            End If

            If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(ex, 3, pgtdetailstatusqty)
                myform.MSHFlexGrid1.set_TextMatrix(ex, 4, Format((pgtdetailstatusamt), "######0.00"))
                total_tot_del11 = total_tot_del11 + pgtdetailstatusqty
                total_tot_del_amt = total_tot_del_amt + pgtdetailstatusamt
            Else
                myform.MSHFlexGrid1.set_TextMatrix(ex, 3, "0")
                myform.MSHFlexGrid1.set_TextMatrix(ex, 4, "0.00")
            End If

            '--------------------------------- Expired -------------------------------
            pgtdetailstatusqty = 0
            pgtdetailstatusamt = 0
            If dorlelioUseFastMode Then
                PmsGetBreakagePartyStatusTotal(pcd, pro, "E", listofpartiesdetailstatustotal, pgtdetailstatusqty, pgtdetailstatusamt)
                If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                    grand3 = grand3 + pgtdetailstatusqty
                    grand4 = grand4 + pgtdetailstatusamt
                    qnt1 = qnt1 + pgtdetailstatusqty
                    add_del1 = add_del1 + pgtdetailstatusamt
                    mystatuscount = 1
                End If
            Else
                cn = "select sum(creditdetail.quantity+creditdetail.quantityfree) as m4ss1,sum(creditdetail.amount) as m4ss2 from  (creditdetail left join credit on creditdetail.creditno=credit.creditno) where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.pcode in (" + LTrim(Str(pcd)) + ") and creditdetail.pno1 = " + LTrim(Str(pro)) + " and creditdetail.status = 'E'"

                rstexpire = Nothing
                rstexpire = New ADODB.Recordset
                rstexpire.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rstexpire.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rstexpire.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rstexpire.Fields("m4ss2").Value
                    grand3 = grand3 + rstexpire.Fields("m4ss1").Value
                    grand4 = grand4 + rstexpire.Fields("m4ss2").Value
                    qnt1 = qnt1 + rstexpire.Fields("m4ss1").Value
                    add_del1 = add_del1 + rstexpire.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rstexpire) Then
                    If rstexpire.State = 1 Then rstexpire.Close()
                    rstexpire = Nothing
                End If

                cn = "select sum(replaceindetail.quantity+replaceindetail.quantityfree) as m4ss1,sum(replaceindetail.amount) as m4ss2 from  (replaceindetail left join replacein on replacein.creditno=replaceindetail.creditno)  where replacein.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and replacein.pcode in (" + LTrim(Str(pcd)) + ") and replaceindetail.pno1 = " + LTrim(Str(pro)) + " and replaceindetail.status = 'E'"

                rsreplaceinexpire = Nothing
                rsreplaceinexpire = New ADODB.Recordset
                rsreplaceinexpire.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rsreplaceinexpire.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rsreplaceinexpire.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rsreplaceinexpire.Fields("m4ss2").Value
                    grand3 = grand3 + rsreplaceinexpire.Fields("m4ss1").Value
                    grand4 = grand4 + rsreplaceinexpire.Fields("m4ss2").Value
                    qnt1 = qnt1 + rsreplaceinexpire.Fields("m4ss1").Value
                    add_del1 = add_del1 + rsreplaceinexpire.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rsreplaceinexpire) Then
                    If rsreplaceinexpire.State = 1 Then rsreplaceinexpire.Close()
                    rsreplaceinexpire = Nothing
                End If

                If qtype = 2 Then
                    cn = "select sum(salesreturndetail.quantity+salesreturndetail.quantityfree) as m4ss1,sum(salesreturndetail.amount) as m4ss2 from  (salesreturndetail left join sale on sale.invno=salesreturndetail.creditno) where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + LTrim(Str(pcd)) + ") and salesreturndetail.pno1 = " + LTrim(Str(pro)) + " and salesreturndetail.status = 'E'"

                    rstexpire = Nothing
                    rstexpire = New ADODB.Recordset
                    rstexpire.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rstexpire.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rstexpire.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rstexpire.Fields("m4ss2").Value
                        grand3 = grand3 + rstexpire.Fields("m4ss1").Value
                        grand4 = grand4 + rstexpire.Fields("m4ss2").Value
                        qnt1 = qnt1 + rstexpire.Fields("m4ss1").Value
                        add_del1 = add_del1 + rstexpire.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rstexpire) Then
                        If rstexpire.State = 1 Then rstexpire.Close()
                        rstexpire = Nothing
                    End If
                End If

                If qtype = 3 Then
                    cn = "select sum(toutreturndetail.quantity+toutreturndetail.quantityfree) as m4ss1,sum(toutreturndetail.amount) as m4ss2 from  (toutreturndetail left join transferout on transferout.invno=toutreturndetail.creditno) where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + LTrim(Str(pcd)) + ") and toutreturndetail.pno1 = " + LTrim(Str(pro)) + " and toutreturndetail.status = 'E'"

                    rstoutexpire = Nothing
                    rstoutexpire = New ADODB.Recordset
                    rstoutexpire.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rstoutexpire.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rstoutexpire.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rstoutexpire.Fields("m4ss2").Value
                        grand3 = grand3 + rstoutexpire.Fields("m4ss1").Value
                        grand4 = grand4 + rstoutexpire.Fields("m4ss2").Value
                        qnt1 = qnt1 + rstoutexpire.Fields("m4ss1").Value
                        add_del1 = add_del1 + rstoutexpire.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rstoutexpire) Then
                        If rstoutexpire.State = 1 Then rstoutexpire.Close()
                        rstoutexpire = Nothing
                    End If
                End If
            End If

            If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(ex, 5, pgtdetailstatusqty)
                myform.MSHFlexGrid1.set_TextMatrix(ex, 6, Format((pgtdetailstatusamt), "######0.00"))
                TotalDelExp = TotalDelExp + pgtdetailstatusqty
                total_ret_amt_b = total_ret_amt_b + pgtdetailstatusamt
            Else
                myform.MSHFlexGrid1.set_TextMatrix(ex, 5, "0")
                myform.MSHFlexGrid1.set_TextMatrix(ex, 6, "0.00")
            End If

            '--------------------------------- Sales return -------------------------------
            pgtdetailstatusqty = 0
            pgtdetailstatusamt = 0
            If dorlelioUseFastMode Then
                PmsGetBreakagePartyStatusTotal(pcd, pro, "F", listofpartiesdetailstatustotal, pgtdetailstatusqty, pgtdetailstatusamt)
                If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                    grand5 = grand5 + pgtdetailstatusqty
                    grand6 = grand6 + pgtdetailstatusamt
                    qnt1 = qnt1 + pgtdetailstatusqty
                    add_del1 = add_del1 + pgtdetailstatusamt
                    mystatuscount = 1
                End If
            Else
                cn = "select sum(creditdetail.quantity+creditdetail.quantityfree) as m4ss1,sum(creditdetail.amount) as m4ss2 from  (creditdetail left join credit on credit.creditno=creditdetail.creditno) where credit.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and credit.pcode in (" + LTrim(Str(pcd)) + ") and creditdetail.pno1 = " + LTrim(Str(pro)) + " and creditdetail.status = 'F'"

                rstfree = Nothing
                rstfree = New ADODB.Recordset
                rstfree.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rstfree.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rstfree.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rstfree.Fields("m4ss2").Value
                    grand5 = grand5 + rstfree.Fields("m4ss1").Value
                    grand6 = grand6 + rstfree.Fields("m4ss2").Value
                    qnt1 = qnt1 + rstfree.Fields("m4ss1").Value
                    add_del1 = add_del1 + rstfree.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rstfree) Then
                    If rstfree.State = 1 Then rstfree.Close()
                    rstfree = Nothing
                End If

                cn = "select sum(replaceindetail.quantity+replaceindetail.quantityfree) as m4ss1,sum(replaceindetail.amount) as m4ss2 from  (replaceindetail left join replacein on replaceindetail.creditno=replacein.creditno) where  replacein.creditdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and replacein.pcode in (" + LTrim(Str(pcd)) + ") and replaceindetail.pno1 = " + LTrim(Str(pro)) + " and replaceindetail.status = 'F'"

                rsreplaceinfree = Nothing
                rsreplaceinfree = New ADODB.Recordset
                rsreplaceinfree.Open(cn, CN1, 3, -1)

                If Not IsDBNull(rsreplaceinfree.Fields("m4ss1").Value) Then
                    pgtdetailstatusqty = pgtdetailstatusqty + rsreplaceinfree.Fields("m4ss1").Value
                    pgtdetailstatusamt = pgtdetailstatusamt + rsreplaceinfree.Fields("m4ss2").Value
                    grand5 = grand5 + rsreplaceinfree.Fields("m4ss1").Value
                    grand6 = grand6 + rsreplaceinfree.Fields("m4ss2").Value
                    qnt1 = qnt1 + rsreplaceinfree.Fields("m4ss1").Value
                    add_del1 = add_del1 + rsreplaceinfree.Fields("m4ss2").Value
                    mystatuscount = 1
                End If
                If Not IsNothing(rsreplaceinfree) Then
                    If rsreplaceinfree.State = 1 Then rsreplaceinfree.Close()
                    rsreplaceinfree = Nothing
                End If

                If qtype = 2 Then
                    cn = "select sum(salesreturndetail.quantity+salesreturndetail.quantityfree) as m4ss1,sum(salesreturndetail.amount) as m4ss2 from  (salesreturndetail left join sale on sale.invno=salesreturndetail.creditno) where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and sale.pcode in (" + LTrim(Str(pcd)) + ") and salesreturndetail.pno1 = " + LTrim(Str(pro)) + " and salesreturndetail.status = 'F'"

                    rstfree = Nothing
                    rstfree = New ADODB.Recordset
                    rstfree.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rstfree.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rstfree.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rstfree.Fields("m4ss2").Value
                        grand5 = grand5 + rstfree.Fields("m4ss1").Value
                        grand6 = grand6 + rstfree.Fields("m4ss2").Value
                        qnt1 = qnt1 + rstfree.Fields("m4ss1").Value
                        add_del1 = add_del1 + rstfree.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rstfree) Then
                        If rstfree.State = 1 Then rstfree.Close()
                        rstfree = Nothing
                    End If
                End If

                If qtype = 3 Then
                    cn = "select sum(toutreturndetail.quantity + toutreturndetail.quantityfree) as m4ss1,sum(toutreturndetail.amount) as m4ss2 from  (toutreturndetail left join transferout on toutreturndetail.creditno=transferout.invno) where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and transferout.pcode in (" + LTrim(Str(pcd)) + ") and toutreturndetail.pno1 = " + LTrim(Str(pro)) + " and toutreturndetail.status = 'F'"

                    rstfree = Nothing
                    rstfree = New ADODB.Recordset
                    rstfree.Open(cn, CN1, 3, -1)

                    If Not IsDBNull(rstfree.Fields("m4ss1").Value) Then
                        pgtdetailstatusqty = pgtdetailstatusqty + rstfree.Fields("m4ss1").Value
                        pgtdetailstatusamt = pgtdetailstatusamt + rstfree.Fields("m4ss2").Value
                        grand5 = grand5 + rstfree.Fields("m4ss1").Value
                        grand6 = grand6 + rstfree.Fields("m4ss2").Value
                        qnt1 = qnt1 + rstfree.Fields("m4ss1").Value
                        add_del1 = add_del1 + rstfree.Fields("m4ss2").Value
                        mystatuscount = 1
                    End If
                    If Not IsNothing(rstfree) Then
                        If rstfree.State = 1 Then rstfree.Close()
                        rstfree = Nothing
                    End If
                End If
            End If

            If pgtdetailstatusqty > 0 Or pgtdetailstatusamt > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(ex, 7, pgtdetailstatusqty)
                myform.MSHFlexGrid1.set_TextMatrix(ex, 8, Format((pgtdetailstatusamt), "######0.00"))
                TotalExp = TotalExp + pgtdetailstatusqty
                total_del_amt = total_del_amt + pgtdetailstatusamt
            Else
                myform.MSHFlexGrid1.set_TextMatrix(ex, 7, "0")
                myform.MSHFlexGrid1.set_TextMatrix(ex, 8, "0.00")
            End If

            ' the product row is kept only when it has any movement
            If mystatuscount = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(ex, 0, Str(rstmp.Fields("pno1").Value))
                myform.MSHFlexGrid1.set_TextMatrix(ex, 1, rstmp.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(ex, 2, LTrim(RTrim(Str(rstmp.Fields("pack1").Value))) & " X " & LTrim(RTrim(Str(rstmp.Fields("pack2").Value))))

                myform.MSHFlexGrid1.set_TextMatrix(ex, 9, qnt1)
                TotalDel = TotalDel + qnt1

                myform.MSHFlexGrid1.set_TextMatrix(ex, 10, Format((add_del1), "#######0.00"))
                total_del_amt1 = total_del_amt1 + add_del1
                grand7 = grand7 + qnt1
                grand8 = grand8 + add_del1
                qnt1 = 0
                add_del1 = 0

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ex = ex + 1
                i = i + 1
            End If

            rstmp.MoveNext()

        End While

        ' subtotal of the last party
        If i > 1 Then
            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 1, "TOTAL : ")
            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 3, total_tot_del11)

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 4, Format((total_tot_del_amt), "#######0.00"))

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 5, TotalDelExp)

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 6, Format((total_ret_amt_b), "#######0.00"))

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 7, TotalExp)

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 8, Format((total_del_amt), "#######0.00"))

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 9, TotalDel)

            myform.MSHFlexGrid1.row = ex
            myform.MSHFlexGrid1.col = 10
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(ex, 10, Format((total_del_amt1), "#######0.00"))

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ex = ex + 1
        End If

        ex = ex + 1

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        ' grand total row
        ex = myform.MSHFlexGrid1.Rows - 1
        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 1, "GRAND TOTAL : ")

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 3, grand1)

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 4, Format((grand2), "#######0.00"))

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 5, grand3)

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 6
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 6, Format((grand4), "#######0.00"))

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 7, grand5)

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 8, Format((grand6), "#######0.00"))

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 9
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 9, grand7)

        myform.MSHFlexGrid1.Row = ex
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(ex, 10, Format((grand8), "#######0.00"))

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ex = ex + 1

        If Not IsNothing(rstmp) Then
            If rstmp.State = 1 Then rstmp.Close()
            rstmp = Nothing
        End If

        SK_ModGlobal.pmsCloseProcess(ProgHwnd)
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        CN1.Close()

        rsbill = Nothing
        rstmp = Nothing
        rscreditnote = Nothing
        rsreplacein = Nothing
        rssalesreturn = Nothing
        rstoutreturn = Nothing
        rstexpire = Nothing
        rstfree = Nothing
        rsreplaceinfree = Nothing
        rsreplaceinexpire = Nothing
        rstoutexpire = Nothing

        GC.Collect()

    End Sub

End Class
