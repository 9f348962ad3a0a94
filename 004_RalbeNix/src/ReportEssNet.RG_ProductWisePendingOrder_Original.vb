Imports ADODB
Imports System.Drawing.Color
Partial Public Class ReportEssNet
    Public Function RG_ProductWisePendingOrder_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal NeVal As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' WRITTEN IN NEW TECH 
        On Error Resume Next
        Dim mcn As New ADODB.Connection
        mcn.Open(constring)
        Dim mstr As String
        Dim mstr1 As String
        Dim fysdt As Integer
        Dim my As Double
        Dim mssq As Double
        Dim mssq1 As Double
        Dim mo1 As Integer
        Dim mo As Integer
        Dim mro As Long
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim mshop As Integer
        Dim psqty As Double
        Dim mo2 As Integer
        Dim ftpqty As Double
        Dim ftpamt As Double
        Dim iicqty As Double
        Dim iicamt As Double
        Dim mplqty As Double
        Dim mplamt As Double
        Dim tftpqty As Double
        Dim tftpamt As Double
        Dim tiicqty As Double
        Dim tiicamt As Double
        Dim tmplqty As Double
        Dim tmplamt As Double
        Dim gftpqty As Double
        Dim gftpamt As Double
        Dim giicqty As Double
        Dim giicamt As Double
        Dim gmplqty As Double
        Dim gmplamt As Double
        Dim msgstr As String
        Dim xi As Integer
        Dim fcnt As Integer
        Dim ssr1 As Double
        Dim ssr2 As Double
        Dim scnt11 As Double
        Dim i As Long
        myform.Show()
        myform.Text = "Sale Report All, Order IN Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = " Order In Report, Pending Order Party / Product From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_Cols(12)
        Else
            myform.MSHFlexGrid1.set_Cols(11)
        End If
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")
        Dim hco As Integer
        If wbtch = 1 Then
            hco = 2
        Else
            hco = 1
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")
        '=============== BATCHPRINTNAME ====================
        If wbtch = 1 Then
            mstr = "select batchprintname from parameter"
            rs4 = Nothing
            rs4 = New ADODB.Recordset
            rs4.Open(mstr, mcn, 3, -1)
            If Not IsDBNull(rs4.Fields("batchprintname").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, rs4.Fields("batchprintname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
            End If
            If Not IsNothing(rs4) Then
                If rs4.State = 1 Then
                    rs4.Close()
                End If
                rs4 = Nothing
            End If
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "PACK")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ORDER QTY")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ISSUE QTY")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "PENDING QTY")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ORDER AMT")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ISSUE AMT")
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "PENDING AMT")
        hco = hco + 1
        '******************* CURRENT STOCK *****************************************
        myform.MSHFlexGrid1.Col = hco
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "CURRENT STOCK")
        hco = hco + 1
        '************************ ORDER STOCK **************************************
        myform.MSHFlexGrid1.Col = hco
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ORDER STOCK")
        hco = hco + 1
        myform.MSHFlexGrid1.Col = hco
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        myform.MSHFlexGrid1.set_TextMatrix(0, hco, "ORDER RATE")
        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        If wbtch = 1 Then
            'suggestion 27/05/05 batch rate
            myform.MSHFlexGrid1.set_ColWidth(1, 900)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            hco = hco + 1
        End If
        If wbtch = 1 Then
            hco = 2
        Else
            hco = 1
        End If
        myform.MSHFlexGrid1.set_ColWidth(hco, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 1)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        hco = hco + 1
        myform.MSHFlexGrid1.set_ColWidth(hco, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hco, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(hco, 7)
        mo1 = 1
        If wbtch = 1 Then
            '------------------- STOCK OUT PACK 29/06/05
            mstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1" _
            & ",sum(quantity*rate) as pp2,product.pno1 as pno1 " _
            & "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " and orderindetail.batchno in (" & P_TBAT & ")" _
            & " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 " _
            & " order by product.pname,product.pack1,product.pack2,orderindetail.batchno"
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(mstr, mcn, 3, -1)
            mstr1 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee" _
            & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " and orderindetail.batchno in (" & P_TBAT & ")" _
            & " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 " _
            & " order by product.pname,product.pack1,product.pack2,orderindetail.batchno"
            rs3 = Nothing
            rs3 = New ADODB.Recordset
            rs3.Open(mstr1, mcn, 3, -1)
            mstr = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(ReleaseQty) as pp1" _
            & ",sum(ReleaseQty*rate) as pp2 " _
            & "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " and orderindetail.batchno in (" & P_TBAT & ")" _
            & " group by product.pname,product.pack1,product.pack2,orderindetail.batchno" _
            & " order by product.pname,product.pack1,product.pack2,orderindetail.batchno"
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            rs2.Open(mstr, mcn, 3, -1)
        Else
            '------------------- STOCK OUT PACK 29/06/05
            mstr = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1" _
            & ",sum(quantity*rate) as pp2,product.pno1 as pno1 " _
            & "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " group by product.pname,product.pack1,product.pack2,product.pno1 " _
            & " order by product.pname"
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(mstr, mcn, 3, -1)
            '------------------- STOCK OUT PACK 29/06/05
            mstr1 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee" _
            & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " group by product.pname,product.pack1,product.pack2,product.pno1 " _
            & " order by product.pname"
            rs3 = Nothing
            rs3 = New ADODB.Recordset
            rs3.Open(mstr1, mcn, 3, -1)
            mstr = "select product.pname,product.pack1,product.pack2, sum(ReleaseQty) as pp1" _
            & ",sum(ReleaseQty*rate) as pp2 " _
            & "from (orderindetail left join product on product.pno1=OrderIndetail.pno1)" _
            & "left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
            & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ")" _
            & " group by product.pname,product.pack1,product.pack2" _
            & " order by product.pname"
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            rs2.Open(mstr, mcn, 3, -1)
        End If
        Dim mco As Double
        Dim mco1 As Double
        Dim mco2 As Double
        mco = rs1.RecordCount
        mssq = rs2.RecordCount
        mco2 = rs3.RecordCount
        If mco > 0 Then
            rs1.MoveFirst()
            If mssq > 0 Then
                rs2.MoveFirst()
            End If
            While Not rs1.EOF
                If letterformat = 0 Then
                    mshop = rs1.AbsolutePosition
                    mro = mshop
                    msgstr = "Order In Report, Party / Product Pending Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(mro) = 1 Then
                        fysdt = pmsSetProcess("Please Wait !!! Preparing Report.....", msgstr)
                    Else
                        If pmsProcessStatus(fysdt, msgstr) Then
                            CloseRecordsetsAndConnection(mcn, rs1, rs2, rs3)
                            Exit Function
                        End If
                    End If
                End If
                psqty = 0
                ftpamt = 0
                If mssq > 0 Then
                    If Not IsDBNull(rs2.Fields("pp1").Value) Then
                        psqty = CDbl(rs2.Fields("pp1").Value)
                    Else
                        psqty = 0
                    End If
                End If
                myform.MSHFlexGrid1.set_TextMatrix(mo1, 0, rs1.Fields("pname").Value)
                If wbtch = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, 1, rs1.Fields("batchno").Value)
                End If
                If wbtch = 1 Then
                    hco = 2
                Else
                    hco = 1
                End If
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, rs1.Fields("pack1").Value & " X " & rs1.Fields("pack2").Value)
                hco = hco + 1
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, rs1.Fields("pp1").Value)
                tftpqty = tftpqty + rs1.Fields("pp1").Value
                hco = hco + 1
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, psqty)
                tiicqty = tiicqty + psqty
                hco = hco + 1
                If rs1.Fields("pp1").Value - psqty > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, rs1.Fields("pp1").Value - psqty)
                Else
                    If NeVal = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, rs1.Fields("pp1").Value - psqty)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
                    End If
                End If
                tmplqty = tmplqty + (rs1.Fields("pp1").Value - psqty)
                If mssq > 0 Then
                    If Not IsDBNull(rs2.Fields("pp2").Value) Then
                        ftpamt = CDbl(rs2.Fields("pp2").Value)
                    Else
                        ftpamt = 0
                    End If
                End If
                hco = hco + 1
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(rs1.Fields("pp2").Value, "########0.00"))
                tftpamt = tftpamt + rs1.Fields("pp2").Value
                hco = hco + 1
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(ftpamt, "########0.00"))
                tiicamt = tiicamt + ftpamt
                hco = hco + 1
                If rs1.Fields("pp2").Value - ftpamt > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(rs1.Fields("pp2").Value - ftpamt, "########0.00"))
                    tmplamt = tmplamt + Format(rs1.Fields("pp2").Value - ftpamt, "########0.00")
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, "0.00")
                End If
                hco = hco + 1
                If wbtch = 1 Then
                    mstr = "select sum(quantity) as qty from stock where batchno='" & Replace(rs1.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & rs1.Fields("pno1").Value
                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(mstr, mcn, 3, -1)
                Else
                    mstr = "select sum(quantity) as qty from stock where pno1=" & rs1.Fields("pno1").Value
                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(mstr, mcn, 3, -1)
                End If
                If rs4.State = 1 Then
                    If Not IsDBNull(rs4.Fields("qty").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Val(rs4.Fields("qty").Value))
                        hco = hco + 1
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Val(rs4.Fields("qty").Value) - Val(myform.MSHFlexGrid1.get_TextMatrix(mo1, hco - 5)))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
                        hco = hco + 1
                        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
                    End If
                    rs4.Close()
                End If
                hco = hco + 1
                If Not IsDBNull(rs3.Fields("ratee").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Val(rs3.Fields("ratee").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
                End If
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                mo1 = mo1 + 1
                rs1.MoveNext()
                If mssq > 0 Then
                    rs2.MoveNext()
                End If
                If mco2 > 0 Then
                    rs3.MoveNext()
                End If
            End While
            If Not IsNothing(rs1) Then
                If rs1.State = 1 Then
                    rs1.Close()
                End If
                rs1 = Nothing
            End If
            If Not IsNothing(rs2) Then
                If rs2.State = 1 Then
                    rs2.Close()
                End If
                rs2 = Nothing
            End If
        End If
        If mco > 1 Then
            myform.MSHFlexGrid1.Row = mo1
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(mo1, 0, "Total Pending Order (AMT)")
            If wbtch = 1 Then
                hco = 3
            Else
                hco = 2
            End If
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, tftpqty)
            hco = hco + 1
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, tiicqty)
            hco = hco + 1
            If tmplqty > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, tmplqty)
            Else
                If NeVal = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, tmplqty)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
                End If
            End If
            hco = hco + 1
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(tftpamt, "########0.00"))
            hco = hco + 1
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(tiicamt, "########0.00"))
            hco = hco + 1
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(tmplamt, "########0.00"))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mo1 = mo1 + 1
        End If
        gftpqty = gftpqty + tftpqty
        gmplqty = gmplqty + tmplqty
        gftpamt = gftpamt + tftpamt
        giicamt = giicamt + tiicamt
        gmplamt = gmplamt + tmplamt
        giicqty = giicqty + tiicqty
        tftpqty = 0
        tmplqty = 0
        tftpamt = 0
        tiicamt = 0
        tmplamt = 0
        tiicqty = 0
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        mo1 = mo1 + 1
        myform.MSHFlexGrid1.set_TextMatrix(mo1, 0, "Total Pending Order (AMT)")
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        If wbtch = 1 Then
            hco = 3
        Else
            hco = 2
        End If
        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, gftpqty)
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, giicqty)
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        hco = hco + 1
        If gmplqty > 0 Then
            myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, gmplqty)
        Else
            If NeVal = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, gmplqty)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, 0)
            End If
        End If
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(gftpamt, "########0.00"))
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(giicamt, "########0.00"))
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        hco = hco + 1
        myform.MSHFlexGrid1.set_TextMatrix(mo1, hco, Format(gmplamt, "########0.00"))
        myform.MSHFlexGrid1.Row = mo1
        myform.MSHFlexGrid1.col = hco
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        pmsCloseProcess(fysdt)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        mcn.Close()
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        GC.Collect()
    End Function

End Class
