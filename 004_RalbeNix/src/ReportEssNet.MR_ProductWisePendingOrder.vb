Imports ADODB

Partial Public Class ReportEssNet

    Public Function MR_ProductWisePendingOrder(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim s As New clsPmsErrorLog
        Dim dbget1 As New ADODB.Connection
        dbget1.Open(constring)
        Dim VQuery As String
        Dim Vaa, Vbb As Integer
        Dim v1, v2 As Double
        Dim totalrows, totalrows30 As Double

        Dim Recd1, Recd11, Recd2, Recd3 As New ADODB.Recordset
        Dim vCR, vCT, vT, vTT, vC, vCI As Double
        Dim vtc, vtc1 As Object
        Dim vP101, vP102, vP103, vP104, vP105, vP106 As Double

        Dim adtt As System.Data.DataTable
        Dim vcnt As Double

        myform.text = "Pending Order Party / Product Summary Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)

        myform.Label3.text = " Pending Order Party / Product Summary Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_Cols(12)
        Else
            myform.MSHFlexGrid1.set_Cols(11)
        End If

        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")
        If wbtch = 1 Then
            Vbb = 2
        Else
            Vbb = 1
        End If

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")

        If wbtch = 1 Then

            VQuery = "select batchprintname from parameter"
            Recd3 = Nothing
            Recd3 = New ADODB.Recordset
            Recd3.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
            If IsDBNull(Recd3.Fields("batchprintname").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, Recd3.Fields("batchprintname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
            End If

            If IsNothing(Recd3) = False Then
                If Recd3.State = 1 Then Recd3.Close()
                Recd3 = Nothing
            End If

        End If

        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "PACK")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ORDER QTY")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ISSUE QTY")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "PENDING QTY")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ORDER AMT")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ISSUE AMT")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "PENDING AMT")
        Vbb = Vbb + 1

        myform.MSHFlexGrid1.Col = Vbb
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "CURRENT STOCK")

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.Col = Vbb
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ORDER STOCK")

        Vbb = Vbb + 1

        myform.MSHFlexGrid1.Col = Vbb
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, Vbb, "ORDER RATE")

        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_ColWidth(1, 900)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            Vbb = Vbb + 1
        End If

        If wbtch = 1 Then
            Vbb = 2
        Else
            Vbb = 1
        End If
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 1)

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_ColWidth(Vbb, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(Vbb, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(Vbb, 7)

        JK_ShowProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", myform, 0, 0, "")

        Vaa = 1
        adtt = New System.Data.DataTable
        If wbtch = 1 Then
            VQuery = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, " & _
            "sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname,product.pno1,orderindetail.batchno"
            Recd1 = Nothing
            Recd1 = New ADODB.Recordset
            Recd1.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)

            VQuery = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname,product.pno1,orderindetail.batchno"
            Recd11 = Nothing
            Recd11 = New ADODB.Recordset
            Recd11.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
        Else
            VQuery = "select product.pname,product.pack1,product.pack2, " & _
            "sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname,product.pno1"
            Recd1 = Nothing
            Recd1 = New ADODB.Recordset
            Recd1.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)

            VQuery = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname,product.pno1"
            Recd11 = Nothing
            Recd11 = New ADODB.Recordset
            Recd11.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
        End If

        If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

        totalrows = Recd1.RecordCount
        totalrows30 = Recd11.RecordCount
        If totalrows > 0 Then
            Recd1.MoveFirst()
            If vcnt > 0 Then Recd2.MoveFirst()
            Do While Not Recd1.EOF
                v1 = 0
                v2 = 0
                If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

                vtc1 = 0
                If wbtch = 1 Then
                    VQuery = "select distinct orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & Recd1.Fields("pno1").Value & ") and orderindetail.batchno in ('" & Replace(Recd1.Fields("batchno").Value & "", "'", "''") & "') "

                    adtt = New System.Data.DataTable
                    Using adp As New System.Data.OleDb.OleDbDataAdapter(VQuery, New System.Data.OleDb.OleDbConnection(constring.ToString()))
                        adp.Fill(adtt)
                    End Using

                    vtc1 = String.Join(",", (From row In adtt.Rows Select row("pcode")).ToArray())
                    vtc1 = vtc1.ToString
                    adtt.Dispose()

                    VQuery = "select product.pname,product.pack1,product.pack2,saledetail.batchno, " & _
                             "sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and sale.pcode in (" & vtc1 & ") and product.pno1 in (" & Recd1.Fields("pno1").Value & ") and saledetail.batchno in ('" & Replace(Recd1.Fields("batchno").Value & "", "'", "''") & "') group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"

                    If Not IsNothing(Recd2) AndAlso Recd2.State = 1 Then Recd2.Close()
                    Recd2 = Nothing
                    Recd2 = New ADODB.Recordset
                    Recd2.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
                    vcnt = Recd2.RecordCount
                Else
                    VQuery = "select distinct orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & Recd1.Fields("pno1").Value & ") "
                    adtt = New System.Data.DataTable
                    Using adp As New System.Data.OleDb.OleDbDataAdapter(VQuery, New System.Data.OleDb.OleDbConnection(constring.ToString()))
                        adp.Fill(adtt)
                    End Using

                    vtc1 = String.Join(",", (From row In adtt.Rows Select row("pcode")).ToArray())
                    vtc1 = vtc1.ToString
                    adtt.Dispose()

                    VQuery = "select product.pname,product.pack1,product.pack2, " & _
                             "sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and sale.pcode in (" & vtc1 & ") and product.pno1 in (" & Recd1.Fields("pno1").Value & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                    If Not IsNothing(Recd2) AndAlso Recd2.State = 1 Then Recd2.Close()
                    Recd2 = Nothing
                    Recd2 = New ADODB.Recordset
                    Recd2.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
                    vcnt = Recd2.RecordCount
                End If

                If vcnt > 0 Then
                    If Not IsDBNull(Recd2.Fields("pp1").Value) Then
                        v1 = Recd2.Fields("pp1").Value
                    Else
                        v1 = 0
                    End If
                End If

                If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

                If Val(Recd1.Fields("pp1").Value - v1) > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, 0, Recd1.Fields("pname").Value)
                    If wbtch = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, 1, Recd1.Fields("batchno").Value)
                    End If
                    If wbtch = 1 Then
                        Vbb = 2
                    Else
                        Vbb = 1
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Recd1.Fields("pack1").Value & " X " & Recd1.Fields("pack2").Value)
                    Vbb = Vbb + 1
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Recd1.Fields("pp1").Value)

                    Vbb = Vbb + 1
                    vC = vC + Recd1.Fields("pp1").Value
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, v1)
                    vCI = vCI + v1
                    Vbb = Vbb + 1

                    vtc = ""
                    vtc = Recd1.Fields("pp1").Value - v1
                    If vtc.ToString.Contains(".") Then
                        vtc = Format(Val(vtc), "########0.0#")
                    End If
                    If Val(vtc) > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vtc)

                        vCT = vCT + Val(vtc)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, 0)
                    End If

                    If vcnt > 0 Then
                        If Not IsDBNull(Recd2.Fields("pp2").Value) Then
                            v2 = Recd2.Fields("pp2").Value
                        Else
                            v2 = 0
                        End If
                    End If
                    Vbb = Vbb + 1
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(Recd1.Fields("pp2").Value, "########0.00"))
                    vT = vT + Recd1.Fields("pp2").Value
                    Vbb = Vbb + 1
                    myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(v2, "########0.00"))
                    Vbb = Vbb + 1
                    vCR = vCR + v2

                    If Recd1.Fields("pp2").Value - v2 > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(Recd1.Fields("pp2").Value - v2, "########0.00"))

                        vTT = vTT + Format(Recd1.Fields("pp2").Value - v2, "########0.00")
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, "0.00")
                    End If
                    Vbb = Vbb + 1

                    If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

                    If wbtch = 1 Then
                        VQuery = "select sum(quantity) as qty from stock where batchno='" & Replace(Recd1.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & Recd1.Fields("pno1").Value
                        Recd3 = Nothing
                        Recd3 = New ADODB.Recordset
                        Recd3.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
                    Else
                        VQuery = "select sum(quantity) as qty from stock where pno1=" & Recd1.Fields("pno1").Value
                        Recd3 = Nothing
                        Recd3 = New ADODB.Recordset
                        Recd3.Open(VQuery, dbget1, CursorTypeEnum.adOpenStatic)
                    End If

                    If Recd3.State = 1 Then
                        If IsDBNull(Recd3.Fields("qty").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Val(Recd3.Fields("qty").Value))
                            Vbb = Vbb + 1
                            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Val(Recd3.Fields("qty").Value) - Val(myform.MSHFlexGrid1.get_TextMatrix(Vaa, Vbb - 5)))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, 0)
                            Vbb = Vbb + 1
                            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, 0)
                        End If
                        Recd3.Close()
                    End If

                    If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function


                    Vbb = Vbb + 1
                    If IsDBNull(Recd11.Fields("ratee").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Val(Recd11.Fields("ratee").Value))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, 0)
                    End If

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    Vaa = Vaa + 1
                End If
                Recd1.MoveNext()
                If totalrows30 > 0 Then
                    Recd11.MoveNext()
                End If

            Loop
            If IsNothing(Recd1) = False Then
                If Recd1.State = 1 Then Recd1.Close()
                Recd1 = Nothing
            End If
            If IsNothing(Recd2) = False Then
                If Recd2.State = 1 Then Recd2.Close()
                Recd2 = Nothing
            End If
        End If

        If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

        If totalrows > 1 Then


            myform.MSHFlexGrid1.Row = Vaa
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, 0, "Total Pending Order (AMT)")

            If wbtch = 1 Then
                Vbb = 3
            Else
                Vbb = 2
            End If

            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vC)

            Vbb = Vbb + 1
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vCI)

            Vbb = Vbb + 1
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vCT)

            Vbb = Vbb + 1
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vT, "########0.00"))

            Vbb = Vbb + 1
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vCR, "########0.00"))

            Vbb = Vbb + 1
            myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vTT, "########0.00"))

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            Vaa = Vaa + 1

        End If

        If JK_ReSetProgressbar("Pending Order Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then CloseRecordsetsAndConnection(dbget1, Recd1, Recd11, Recd2) : Exit Function

        vP105 = vP105 + vTT
        vP102 = vP102 + vC
        vP106 = vP106 + vCI
        vP104 = vP104 + vCT
        vP101 = vP101 + vT
        vP103 = vP103 + vCR

        vTT = 0
        vC = 0
        vCI = 0
        vCT = 0
        vT = 0
        vCR = 0
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        Vaa = Vaa + 1

        myform.MSHFlexGrid1.set_TextMatrix(Vaa, 0, "Total Pending Order (AMT)")


        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        If wbtch = 1 Then
            Vbb = 3
        Else
            Vbb = 2
        End If
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vP102)

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vP106)

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, vP104)

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vP101, "########0.00"))

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vP103, "########0.00"))

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        Vbb = Vbb + 1
        myform.MSHFlexGrid1.set_TextMatrix(Vaa, Vbb, Format(vP105, "########0.00"))

        myform.MSHFlexGrid1.Row = Vaa
        myform.MSHFlexGrid1.col = Vbb
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        JK_CloseProgressbar()
        myform = Nothing
        dbget1.Close()

        Recd1 = Nothing
        Recd2 = Nothing
        Recd11 = Nothing
        Recd3 = Nothing
        GC.Collect()


    End Function

End Class
