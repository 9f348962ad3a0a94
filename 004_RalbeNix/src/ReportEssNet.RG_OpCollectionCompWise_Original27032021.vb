Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

    Sub RG_OpCollectionCompWise_Original27032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal P_RTYPE As String, ByVal WArea1 As Object, ByVal D_pwd As Object)
        On Error Resume Next
        Dim s As New clsPmsErrorLog
        Dim dbcurr As New ADODB.Connection
        Dim ia_total As Double
        dbcurr.Open(constring)
        If myform = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Company Wise Collection Report Analysis ||"
        If cdt1 = Nothing Then
            myform.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim rs4 As ADODB.Recordset
        Dim rs_store As ADODB.Recordset
        Dim Query As String
        Dim cname As String
        Dim dsno As String
        Dim datafile As String
        Dim dname As String
        Dim dcode As Integer
        Dim RCnt As Integer
        Dim Cols As Integer
        Dim tcnt As Integer
        Dim tno As Integer
        Dim P_SBG As String
        Dim str As String
        Dim wd_cmp As String
        Dim NewRec As Integer
        Dim CntRecord As Long
        rs4 = New ADODB.Recordset
        With myform
            Query = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
            rs4 = Nothing
            rs4 = New ADODB.Recordset
            rs4.Open(Query, dbcurr, CursorTypeEnum.adOpenStatic)
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.Cols = 5
            .MSHFlexGrid1.TextMatrix(0, 0) = "INV NO"
            .MSHFlexGrid1.ColWidth(0) = 1800
            .MSHFlexGrid1.ColAlignment(0) = 1
            .MSHFlexGrid1.ColAlignmentFixed(0) = 1
            .MSHFlexGrid1.TextMatrix(0, 1) = "INV DATE"
            .MSHFlexGrid1.ColWidth(1) = 1100
            .MSHFlexGrid1.ColAlignment(1) = 1
            .MSHFlexGrid1.ColAlignmentFixed(1) = 1

            .MSHFlexGrid1.TextMatrix(0, 2) = "GROSS"
            .MSHFlexGrid1.ColWidth(2) = 1600
            .MSHFlexGrid1.ColAlignment(2) = 7
            .MSHFlexGrid1.ColAlignmentFixed(2) = 7
            .MSHFlexGrid1.TextMatrix(0, 3) = "PAID"
            .MSHFlexGrid1.ColWidth(3) = 1600
            .MSHFlexGrid1.ColAlignment(3) = 7
            .MSHFlexGrid1.ColAlignmentFixed(3) = 7
            .MSHFlexGrid1.TextMatrix(0, 4) = "NET AMT"
            .MSHFlexGrid1.ColWidth(4) = 1600
            .MSHFlexGrid1.ColAlignment(4) = 7
            .MSHFlexGrid1.ColAlignmentFixed(4) = 7
            If rs4.RecordCount > 0 Then rs4.MoveFirst()
            Do While Not rs4.EOF
                tcnt = .MSHFlexGrid1.Cols

                .MSHFlexGrid1.Cols = tcnt + 2

                .MSHFlexGrid1.TextMatrix(0, tcnt) = rs4.Fields("PNAME").Value & "(N)"
                .MSHFlexGrid1.TextMatrix(0, tcnt + 1) = "PAID"
                .MSHFlexGrid1.ColWidth(tcnt) = 1500
                .MSHFlexGrid1.ColAlignment(tcnt) = 7
                .MSHFlexGrid1.ColAlignmentFixed(tcnt) = 7
                .MSHFlexGrid1.ColWidth(tcnt + 1) = 1600
                .MSHFlexGrid1.ColAlignment(tcnt + 1) = 7
                .MSHFlexGrid1.ColAlignmentFixed(tcnt + 1) = 7
                rs4.MoveNext()
            Loop
            tcnt = .MSHFlexGrid1.Cols
            .MSHFlexGrid1.Cols = tcnt + 1
            .MSHFlexGrid1.TextMatrix(0, tcnt) = "M BOOK NO"
            .MSHFlexGrid1.ColWidth(tcnt) = 1500
            .MSHFlexGrid1.ColAlignment(tcnt) = 1
            .MSHFlexGrid1.ColAlignmentfixed(tcnt) = 1
            ia_total = P_TPROD1
            rs_store = Nothing
            rs_store = New ADODB.Recordset
            rs_store.Open("Select * From Parameter", dbcurr, CursorTypeEnum.adOpenStatic)
            If rs_store.Fields("SaleReportWord").Value <> "" Then
                dsno = "'" & rs_store.Fields("SaleReportWord").Value & "-'"
            Else
                dsno = "''"
            End If
            If rs_store.Fields("ToutReportWord").Value <> "" Then
                P_SBG = "'" & rs_store.Fields("ToutReportWord").Value & "-'"
            Else
                P_SBG = "''"
            End If
            If Not IsNothing(rs_store) Then
                If rs_store.State = 1 Then rs_store.Close()
                rs_store = Nothing
            End If
            Query = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno" _
            & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
            Query = Query + " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"
            Query = Query + " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('Opening')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno"
            rs = Nothing
            rs = New ADODB.Recordset

            rs.Open(Query & " ORDER BY linv,adjustvalue.tono", dbcurr, CursorTypeEnum.adOpenStatic)
            rs.MoveFirst()
            Do While Not rs.EOF
                NewRec = rs.AbsolutePosition
                CntRecord = NewRec
                str = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(CntRecord) = 1 Then
                    tno = pmsSetProcess("Please Wait !!! Preparing Report.....", str)
                Else
                    If pmsProcessStatus(tno, "") Then
                        If rs.State = 1 Then rs.Close()
                        If rs4.State = 1 Then rs4.Close()
                        dbcurr.Close()
                        Exit Sub
                    End If
                End If
                Dim pstatus As String = "Gathering Information....."
                RCnt = RCnt + 1
                datafile = ""
                Dim dbdata As New ADODB.Connection
                Dim gorosscomp As String
                Dim wgross As Double
                Select Case UCase(rs.Fields("totype").Value)
                    Case "OPENING"
                        rs_store = New ADODB.Recordset
                        rs_store.Open("select * from companylist", dbcurr, CursorTypeEnum.adOpenStatic)
                        If rs_store.RecordCount > 0 Then dcode = 1
                        If dcode = 1 Then
                            rs_store.MoveFirst()
                            Do While Not rs_store.EOF
                                dname = rs_store.Fields("datafile").Value
                                datafile = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & WArea1 & dname & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd
                                dbdata = Nothing
                                dbdata = New ADODB.Connection
                                dbdata.Open(datafile)
                                cname = ""
                                wgross = 0
                                wgross = InStr(rs.Fields("tono").Value, "-")
                                cname = Mid(rs.Fields("tono").Value, wgross + 1)
                                Query = "select  sale.invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company where sale.invno='" & Replace(cname, "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,party.pname order by SALE.invno,invdate,party.pname"
                                rs1 = Nothing
                                rs1 = New ADODB.Recordset
                                rs1.Open(Query, dbdata, CursorTypeEnum.adOpenStatic)
                                If rs1.RecordCount > 0 Then
                                    rs1.MoveFirst()
                                    RCnt = .MSHFlexGrid1.Rows
                                    .MSHFlexGrid1.Rows = RCnt + 1
                                    .MSHFlexGrid1.TextMatrix(RCnt, 0) = "O-DIST-" & rs1.Fields("Invno").Value
                                    .MSHFlexGrid1.TextMatrix(RCnt, 1) = Format(rs1.Fields("Invdate").Value, "dd/MM/yy")
                                    .MSHFlexGrid1.TextMatrix(RCnt, 2) = Format(rs1.Fields("Gross").Value, "########0.00")
                                    .MSHFlexGrid1.TextMatrix(RCnt, 3) = Format(rs.Fields("AMT").Value, "########0.00")
                                    .MSHFlexGrid1.TextMatrix(RCnt, 4) = Format(rs1.Fields("net").Value, "########0.00")
                                    Dim Adjustamount As Double
                                    Do While Not rs1.EOF
                                        rs4.MoveFirst()
                                        Cols = 5
                                        Do While Not rs4.EOF
                                            If rs4.Fields("PNAME").Value = rs1.Fields("pname").Value Then
                                                .MSHFlexGrid1.TextMatrix(RCnt, Cols) = Format(rs1.Fields("amount").Value, "######0.00")
                                                Adjustamount = 0
                                                gorosscomp = .MSHFlexGrid1.TextMatrix(RCnt, 2)
                                                If Val(gorosscomp) > 0 Then
                                                    wd_cmp = .MSHFlexGrid1.TextMatrix(RCnt, 3)
                                                    wgross = Val(.MSHFlexGrid1.TextMatrix(RCnt, 2))
                                                    Adjustamount = ((Val(wd_cmp)) / (wgross) * Val(rs1.Fields("net").Value))

                                                End If


                                                .MSHFlexGrid1.TextMatrix(RCnt, Cols + 1) = Format(Val(Adjustamount), "######0.00")
                                            Else
                                                gorosscomp = .MSHFlexGrid1.TextMatrix(RCnt, Cols)
                                                If Val(gorosscomp) = 0 Then
                                                    .MSHFlexGrid1.TextMatrix(RCnt, Cols) = "0.00"
                                                    .MSHFlexGrid1.TextMatrix(RCnt, Cols + 1) = "0.00"
                                                End If

                                            End If
                                            Cols = Cols + 2
                                            rs4.MoveNext()


                                        Loop
                                        rs1.MoveNext()
                                    Loop
                                    .MSHFlexGrid1.TextMatrix(RCnt, Cols) = rs.Fields("Mrecno").Value
                                End If
                                If Not IsNothing(rs1) Then
                                    If rs1.State = 1 Then rs1.Close()
                                    rs1 = Nothing
                                End If
                                rs_store.MoveNext()
                            Loop
                        End If
                        If Not IsNothing(rs_store) Then
                            If rs_store.State = 1 Then rs_store.Close()
                            rs_store = Nothing
                        End If

                    Case Else
                        Select Case UCase(rs.Fields("totype").Value)
                            Case "DISTRIBUTION"
                                Query = "select " & dsno & " + sale.invno As Invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount" _
                                & ",Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname" _
                                & " from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1)" _
                                & " left join party on party.pcode=product.company" _
                                & " where sale.invno='" & Replace(rs.Fields("tono").Value & "", "'", "''") & "'" _
                                & " and PARTY.PCODE IN(" & P_TPROD1 & ")" _
                                & " group by sale.invno,sale.invdate,party.pname" _
                                & " order by SALE.invno,invdate,party.pname"
                            Case Else
                                Query = "select " & P_SBG & " + TRANSFEROUT.invno As Invno,TRANSFEROUT.invdate,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount" _
                                & ",Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net,party.pname" _
                                & " from ((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1)" _
                                & " left join party on party.pcode=product.company" _
                                & " where TRANSFEROUT.invno='" & Replace(rs.Fields("tono").Value & "", "'", "''") & "'" _
                                & " and PARTY.PCODE IN(" & P_TPROD1 & ")" _
                                & " group by TRANSFEROUT.invno,TRANSFEROUT.invdate,party.pname" _
                                & " order by invdate,invdate,TRANSFEROUT.invno,party.pname"
                        End Select
                        rs1 = Nothing
                        rs1 = New ADODB.Recordset
                        rs1.Open(Query, dbcurr, CursorTypeEnum.adOpenStatic)
                        If rs1.RecordCount > 0 Then
                            rs1.MoveFirst()
                            RCnt = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = RCnt + 1
                            .MSHFlexGrid1.TextMatrix(RCnt, 0) = rs1.Fields("Invno").Value
                            .MSHFlexGrid1.TextMatrix(RCnt, 1) = Format(rs1.Fields("Invdate").Value, "dd/MM/yy")
                            .MSHFlexGrid1.TextMatrix(RCnt, 2) = Format(rs1.Fields("Gross").Value, "########0.00")
                            .MSHFlexGrid1.TextMatrix(RCnt, 3) = Format(rs.Fields("AMT").Value, "########0.00")
                            .MSHFlexGrid1.TextMatrix(RCnt, 4) = Format(rs1.Fields("net").Value, "########0.00")
                            Dim Adjustamount As Double
                            Do While Not rs1.EOF
                                rs4.MoveFirst()
                                Cols = 5
                                Do While Not rs4.EOF
                                    If rs4.Fields("PNAME").Value = rs1.Fields("pname").Value Then
                                        .MSHFlexGrid1.TextMatrix(RCnt, Cols) = Format(rs1.Fields("amount").Value, "######0.00")
                                        Adjustamount = 0
                                        gorosscomp = .MSHFlexGrid1.TextMatrix(RCnt, 2)
                                        If Val(gorosscomp) > 0 Then
                                            wd_cmp = .MSHFlexGrid1.TextMatrix(RCnt, 3)
                                            wgross = Val(.MSHFlexGrid1.TextMatrix(RCnt, 2))
                                            Adjustamount = ((Val(wd_cmp)) / (wgross) * Val(rs1.Fields("net").Value))
                                        End If
                                        .MSHFlexGrid1.TextMatrix(RCnt, Cols + 1) = Format(Val(Adjustamount), "######0.00")
                                    Else
                                        gorosscomp = .MSHFlexGrid1.TextMatrix(RCnt, Cols)
                                        If Val(gorosscomp) = 0 Then
                                            .MSHFlexGrid1.TextMatrix(RCnt, Cols) = "0.00"
                                            .MSHFlexGrid1.TextMatrix(RCnt, Cols + 1) = "0.00"
                                        End If
                                    End If
                                    Cols = Cols + 2
                                    rs4.MoveNext()
                                Loop
                                rs1.MoveNext()
                            Loop
                            .MSHFlexGrid1.TextMatrix(RCnt, Cols) = IIf(IsDBNull(rs.Fields("Mrecno").Value), "", rs.Fields("Mrecno").Value)
                        End If
                        If Not IsNothing(rs1) Then
                            If rs1.State = 1 Then rs1.Close()
                            rs1 = Nothing
                        End If
                End Select
                rs.MoveNext()
            Loop
            If Val(NewRec) > 1 Then
                Dim j, i As Integer
                RCnt = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = RCnt + 1
                RCnt = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = RCnt + 1
                .MSHFlexGrid1.Row = RCnt
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.TextMatrix(RCnt, 0) = "GRAND TOTAL : "
                Dim total As Double
                For i = 2 To .MSHFlexGrid1.Cols - 2
                    total = 0
                    For j = 1 To .MSHFlexGrid1.Rows - 1

                        If .MSHFlexGrid1.TextMatrix(j, i) <> "" Then total = total + Val(.MSHFlexGrid1.TextMatrix(j, i))
                    Next j
                    .MSHFlexGrid1.Row = RCnt
                    .MSHFlexGrid1.Col = i
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(RCnt, i) = Format(total, "########0.00")
                Next i
            End If
            If Not IsNothing(rs) Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 1
        End With
        Call pmsCloseProcess(tno)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, Module1.LoginOperator)
        myform = Nothing
        dbcurr.Close()
        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs4 = Nothing
        GC.Collect()
    End Sub

End Class
