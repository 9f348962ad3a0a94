Partial Public Class ReportEssNet

    Public Sub K_Disp_ReportSale29Pack(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal sql1 As String, ByVal Sql2 As String, ByVal pending As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        'dispalying Sale report For pmspack
        On Error Resume Next
        Dim ii As Object
        Dim cnn As New clsPmsErrorLog
        Dim Scon As New ADODB.Connection
        Scon.Open(constring)
        Dim Ctr As Long, SiNo As Integer, TOT_ROW As Integer, TotCtr As Integer, TCtr As Long
        Dim SRNO As String, TRnsCode As String, TRNSNAME As String, TRnsCity As String
        Dim TAmount As Double, NAmount As Double, TDispox As Double, TDispcr As Double, TDisc As Double, TDiscp As Double, TTax As Double, TTaxp As Double, TTall As Double, TTallp As Double, TFrei As Double, TFreip As Double, TGross As Double, TotCnt As Double
        Dim TDpJ As String, TBaIl As String, TCINo As String, TCQty, SUBAMT As Double, SUBdISK As Double

        Dim Subdpj As String, Subbail As String, SUBTSRNO As Double, SUBTNAME As String
        Dim subTTAX As Double, subTTall As Double, subTFREI As Double, SubtGROSS As Double
        Dim subsubsaleman As String, subsaleman As String
        Dim RsReport As New ADODB.Recordset

        If letterformat = 0 Then myform.Show() Else myform.Hide()
        Dim N_ROW As Integer, N_COL As Integer, k As Integer, Col1() As String, V_str As String

        Dim strsql As String

        If S_WISE = True Then
            strsql = "select pack.*, party.pname,party.city,party.address1,sman.pname as saleman" & _
                    " from (pack LEFT JOIN party ON party.pcode=pack.pcode)left join party as sman on sman.pcode=pack.salespersonno where pack.SALESPERSONNO IN (" & s_MAN & ") AND PACK.pcode in(" & sql1 & ") " & Sql2
            strsql = strsql & " and invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & " order by sman.pname,invdate"
            V_str = strsql
        Else
            strsql = "select pack.*, party.pname,party.city,party.address1 from pack LEFT JOIN party ON party.pcode=pack.pcode where PACK.pcode in(" & sql1 & ") " & Sql2
            strsql = strsql & " and invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & " order by invdate"
            V_str = strsql
        End If
        'the below code is for showing grid format
        If pending = 0 Then
            ReDim Col1(13)
        Else
            ReDim Col1(11)
        End If
        Col1(0) = "CH NO"
        Col1(1) = "CH DATE"
        Col1(2) = "PARTY / SALESMAN"
        Col1(3) = "CITY"
        Col1(4) = "AMT"
        Col1(5) = "DISC"
        Col1(6) = "TAX"
        Col1(7) = "CASH DISC"
        Col1(8) = "OTHER DISC"
        Col1(9) = "GROSS"
        Col1(10) = "REMARKS"
        If pending = 0 Then
            Col1(11) = "CONV INV NO"
        End If
        Col1(12) = "CONV TOUT NO"

        If V_str <> "" Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            If h_cdt1 = cdt1 Then
                myform.Text = "Sale Report, Pack Challan Sale, Sale Bill Wise [Pending/All]"
                myform.Label3.Text = "Sale Bill Wise [Pending/All], Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                myform.Text = "Sale Report, Pack Challan Sale, Sale Bill Wise [Pending/All]"
                myform.Label3.Text = "Bill Wise Sale Challan / Pending Report From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            RsReport = Nothing
            RsReport = New ADODB.Recordset
            RsReport.Open(V_str, Scon, 3, -1)

            If RsReport.RecordCount = 0 Then
                RsReport.Close()
                Scon.Close()
                Exit Sub
            End If
            RsReport.MoveFirst()
            With myform
                If RsReport.RecordCount > 0 Then
                    RsReport.MoveLast()
                    TOT_ROW = RsReport.RecordCount
                    N_COL = RsReport.Fields.Count
                    .MSHFlexGrid1.Rows = TOT_ROW + 1
                    .MSHFlexGrid1.set_Cols(UBound(Col1))
                    .MSHFlexGrid1.FixedRows = 1
                    For ii = 0 To UBound(Col1) - 1
                        .MSHFlexGrid1.Row = 0
                        .MSHFlexGrid1.Col = ii
                        .MSHFlexGrid1.Text = Col1(ii)
                    Next ii

                    .MSHFlexGrid1.set_ColWidth(0, 1000)
                    .MSHFlexGrid1.set_ColWidth(1, 1100)
                    .MSHFlexGrid1.set_ColWidth(2, 2500)
                    .MSHFlexGrid1.set_ColWidth(3, 1300)
                    .MSHFlexGrid1.set_ColWidth(4, 1500)
                    .MSHFlexGrid1.set_ColWidth(5, 1200)
                    .MSHFlexGrid1.set_ColWidth(6, 1200)
                    .MSHFlexGrid1.set_ColWidth(7, 1200)
                    .MSHFlexGrid1.set_ColWidth(8, 1300)
                    .MSHFlexGrid1.set_ColWidth(9, 1500)
                    .MSHFlexGrid1.set_ColWidth(10, 2300)
                    If pending = 0 Then
                        .MSHFlexGrid1.set_ColWidth(11, 1700)
                        .MSHFlexGrid1.set_ColWidth(12, 1700)
                    End If
                    .MSHFlexGrid1.set_ColAlignment(0, 1)
                    .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

                    .MSHFlexGrid1.set_ColAlignment(1, 1)
                    .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

                    .MSHFlexGrid1.set_ColAlignment(2, 1)
                    .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

                    .MSHFlexGrid1.set_ColAlignment(3, 1)
                    .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

                    .MSHFlexGrid1.set_ColAlignment(4, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

                    .MSHFlexGrid1.set_ColAlignment(5, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

                    .MSHFlexGrid1.set_ColAlignment(6, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

                    .MSHFlexGrid1.set_ColAlignment(7, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

                    .MSHFlexGrid1.set_ColAlignment(8, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

                    .MSHFlexGrid1.set_ColAlignment(9, 7)
                    .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

                    .MSHFlexGrid1.set_ColAlignment(10, 1)
                    .MSHFlexGrid1.set_ColAlignmentfixed(10, 1)

                    If pending = 0 Then
                        .MSHFlexGrid1.set_ColAlignment(11, 1)
                        .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

                        .MSHFlexGrid1.set_ColAlignment(12, 1)
                        .MSHFlexGrid1.set_ColAlignmentfixed(12, 1)
                    End If
                    RsReport.MoveFirst()
                    k = 0
                    Ctr = RsReport.RecordCount
                    If S_WISE = True Then
                        k = k + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End If
                    While Not RsReport.EOF
                        If S_WISE = True Then
                            Subdpj = RsReport.Fields("saleman").Value
                            If Subdpj <> subsaleman Then
                                If SUBTSRNO > 1 Then
                                    k = k + 1
                                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 4
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 4, Format(SUBAMT, "#######0.00"))
                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 5
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 5, Format(SUBdISK, "#######0.00"))
                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 6 'set the cell focus to the required position
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 6, Format(subTTAX, "#######0.00"))
                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 7 'set the cell focus to the required position
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 7, Format(subTTall, "#######0.00"))

                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 8 'set the cell focus to the required position
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 8, Format(subTFREI, "#######0.00"))
                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 9 'set the cell focus to the required position
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 9, Format(SubtGROSS, "#######0.00"))

                                    .mshflexgrid1.row = k
                                    .mshflexgrid1.col = 2 'set the cell focus to the required position
                                    .mshflexgrid1.cellfontbold = True
                                    .MSHFlexGrid1.set_TextMatrix(k, 2, "S Total : " & Val(SUBTSRNO))
                                End If
                                SUBTSRNO = 0
                                SUBAMT = 0
                                SUBdISK = 0
                                subTTAX = 0
                                subTTall = 0
                                subTFREI = 0
                                SubtGROSS = 0
                                k = k + 1
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                .MSHFlexGrid1.Row = k
                                .MSHFlexGrid1.Col = 2
                                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                                .MSHFlexGrid1.set_TextMatrix(k, 2, RsReport.Fields("saleman").Value)
                            End If
                            subsaleman = RsReport.Fields("saleman").Value
                        End If

                        If letterformat = 0 Then
                            SiNo = RsReport.AbsolutePosition
                            TCtr = SiNo
                            RptLegend = "Party SalesMan Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                            If Val(TCtr) = 1 Then
                                TotCtr = pmsSetProcess("Please Wait !!! Preparing Report.....", RptLegend)
                            Else
                                If pmsProcessStatus(TotCtr, "") = True Then
                                    RsReport.Close()
                                    Scon.Close()
                                    Exit Sub
                                End If
                            End If
                            TRNSNAME = "Gathering Information....."
                        End If
                        k = k + 1
                        .MSHFlexGrid1.set_TextMatrix(k, 0, "SCHA-" & LTrim(Str(RsReport.Fields("invno").Value)))
                        .MSHFlexGrid1.set_TextMatrix(k, 1, Format(RsReport.Fields("invdate").Value, "dd/MM/yy"))
                        .MSHFlexGrid1.set_TextMatrix(k, 2, RsReport.Fields("pname").Value)
                        .MSHFlexGrid1.set_TextMatrix(k, 3, RsReport.Fields("city").Value)
                        .MSHFlexGrid1.set_TextMatrix(k, 4, Format(RsReport.Fields("total").Value, "#######0.00"))
                        TAmount = TAmount + RsReport.Fields("total").Value
                        SUBAMT = SUBAMT + RsReport.Fields("total").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 5, Format(RsReport.Fields("prodwisediscount").Value, "#######0.00"))
                        TDisc = TDisc + RsReport.Fields("prodwisediscount").Value
                        SUBdISK = SUBdISK + RsReport.Fields("prodwisediscount").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 6, Format(RsReport.Fields("prodwisetax").Value, "#######0.00"))
                        TTax = TTax + RsReport.Fields("prodwisetax").Value
                        subTTAX = subTTAX + RsReport.Fields("prodwisetax").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 7, Format(RsReport.Fields("cashdiscount").Value, "#######0.00"))
                        TTall = TTall + RsReport.Fields("cashdiscount").Value
                        subTTall = subTTall + RsReport.Fields("cashdiscount").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 8, Format(RsReport.Fields("frieght").Value, "#######0.00"))
                        subTFREI = subTFREI + RsReport.Fields("frieght").Value
                        TFrei = TFrei + RsReport.Fields("frieght").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 9, Format(RsReport.Fields("gross").Value, "#######0.00"))
                        TGross = TGross + RsReport.Fields("gross").Value
                        SubtGROSS = SubtGROSS + RsReport.Fields("gross").Value
                        .MSHFlexGrid1.set_TextMatrix(k, 10, RsReport.Fields("remarks").Value)
                        If pending = 0 Then
                            .MSHFlexGrid1.set_TextMatrix(k, 11, RsReport.Fields("con_Inv").Value.ToString)
                            .MSHFlexGrid1.set_TextMatrix(k, 12, RsReport.Fields("con_InvTout").Value.ToString)
                        End If
                        SUBTSRNO = SUBTSRNO + 1
                        TotCnt = TotCnt + 1
                        RsReport.MoveNext()
                    End While
                    If S_WISE = True Then
                        If SUBTSRNO > 1 Then
                            k = k + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 4, Format(SUBAMT, "#######0.00"))
                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 5, Format(SUBdISK, "#######0.00"))
                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 6 'set the cell focus to the required position
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 6, Format(subTTAX, "#######0.00"))
                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 7 'set the cell focus to the required position
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 7, Format(subTTall, "#######0.00"))

                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 8 'set the cell focus to the required position
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 8, Format(subTFREI, "#######0.00"))
                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 9 'set the cell focus to the required position
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 9, Format(SubtGROSS, "#######0.00"))

                            .MSHFlexGrid1.row = k
                            .MSHFlexGrid1.col = 2 'set the cell focus to the required position
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(k, 2, "S Total : " & Val(SUBTSRNO))
                        End If

                    End If

                    k = k + 2
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 4, Format(TAmount, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 5, Format(TDisc, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 6, Format(TTax, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 7
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 7, Format(TTall, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 8
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 8, Format(TFrei, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 9
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 9, Format(TGross, "#######0.00"))

                    .MSHFlexGrid1.Row = k
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(k, 2, "GRAND TOTAL : " & LTrim(Str(TotCnt)))
                    .mshflexgrid1.rows = .mshflexgrid1.rows + 1
                    k = k + 1

                    myform.MSHFlexGrid1.Row = 1
                    myform.MSHFlexGrid1.Col = 1
                Else
                    With myform
                        N_COL = UBound(Col1)
                        .MSHFlexGrid1.Rows = TOT_ROW + 1
                        .MSHFlexGrid1.set_Cols(UBound(Col1))
                        .MSHFlexGrid1.FixedRows = 1
                        For ii = 0 To UBound(Col1) - 1
                            .MSHFlexGrid1.Row = 0
                            .MSHFlexGrid1.Col = ii
                            .MSHFlexGrid1.Text = Col1(ii)
                            .MSHFlexGrid1.set_ColWidth(ii, 2000)
                        Next
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.FixedRows = 1
                        If letterformat = 0 Then myform.Show() Else myform.Hide()
                        myform.MSHFlexGrid1.Row = 1
                        myform.MSHFlexGrid1.Col = 1
                    End With
                End If
            End With
            If Not IsNothing(RsReport) Then
                If RsReport.State = ADODB.ObjectStateEnum.adStateOpen Then RsReport.Close()
                RsReport = Nothing
            End If
            pmsCloseProcess(TotCtr)
            Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        End If
        Scon.Close()
        RsReport = Nothing
        GC.Collect()
    End Sub
End Class
