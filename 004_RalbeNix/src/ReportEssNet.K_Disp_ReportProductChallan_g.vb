Partial Public Class ReportEssNet
    Public Sub K_Disp_ReportProductChallan_g(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim Dt1, DT2, Strsql As String
        Dim rowcountaccl As Integer
        Dim h As String
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim F As Object
        F = myform
        Dt1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        DT2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        If letterformat = 0 Then
            F.Show()
        Else
            F.Hide()
        End If
        Dim Rs As New ADODB.Recordset
        F.Label3.Text = "Product Wise Purchase Challan / Pending Report From " & Dt1 & " To " & DT2
        F.MSHFlexGrid1.Rows = 1
        F.MSHFlexGrid1.Cols = 6
        F.MSHFlexGrid1.TextMatrix(0, 0) = "PRODUCT"
        F.MSHFlexGrid1.ColWidth(0) = 3000
        F.MSHFlexGrid1.ColAlignment(0) = 1
        F.MSHFlexGrid1.ColAlignmentFixed(0) = 1

        F.MSHFlexGrid1.TextMatrix(0, 1) = "QTY"
        F.MSHFlexGrid1.ColWidth(1) = 1500
        F.MSHFlexGrid1.ColAlignment(1) = 7
        F.MSHFlexGrid1.ColAlignmentFixed(1) = 7

        F.MSHFlexGrid1.TextMatrix(0, 2) = "FREE/RPL"
        F.MSHFlexGrid1.ColWidth(2) = 1500
        F.MSHFlexGrid1.ColAlignment(2) = 7
        F.MSHFlexGrid1.ColAlignmentFixed(2) = 7

        F.MSHFlexGrid1.TextMatrix(0, 3) = "AMT"
        F.MSHFlexGrid1.ColWidth(3) = 1500
        F.MSHFlexGrid1.ColAlignment(3) = 7
        F.MSHFlexGrid1.ColAlignmentFixed(3) = 7

        F.MSHFlexGrid1.TextMatrix(0, 4) = "DISC"
        F.MSHFlexGrid1.ColWidth(4) = 1500
        F.MSHFlexGrid1.ColAlignment(4) = 7
        F.MSHFlexGrid1.ColAlignmentFixed(4) = 7

        F.MSHFlexGrid1.TextMatrix(0, 5) = "NET AMT"
        F.MSHFlexGrid1.ColWidth(5) = 1500
        F.MSHFlexGrid1.ColAlignment(5) = 7
        F.MSHFlexGrid1.ColAlignmentFixed(5) = 7

        Dim Pty As String
        Dim iQty As Double
        Dim FValue As Double
        Dim PTotal As Double
        Dim DiscValue As Double
        Dim NetValue As Double
        Dim PRowTotal As Long
        Dim PGrp As Long
        Dim GTotal As Long
        Dim PGTotal As Double
        Dim PGQty As Double
        Dim PGAmt As Double
        Dim PGDisc As Double
        Dim PGNet As Double
        Dim pname As String
        Dim pbar As Integer
        If qtype = 1 Then
            Strsql = "SELECT party.pname AS party, product.pname AS product, SUM(challandetail.qtybilled) AS qty, SUM(challandetail.qtyfree) AS free, SUM(challandetail.qtyrepl) AS rpl, SUM(challandetail.total) AS amt, SUM(challandetail.discountamount) AS dis, (amt-dis) AS net FROM (((challan LEFT JOIN party ON party.pcode=challan.pcode) LEFT JOIN challandetail ON challandetail.sno=challan.sno) LEFT JOIN product ON product.pno1=challandetail.pno1)where party.pcode in (" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and challan.convert=0 GROUP BY party.pname, product.pname ORDER BY party.pname, product.pname"
        Else
            Strsql = "SELECT party.pname AS party, product.pname AS product, SUM(challandetail.qtybilled) AS qty, SUM(challandetail.qtyfree) AS free, SUM(challandetail.qtyrepl) AS rpl, SUM(challandetail.total) AS amt, SUM(challandetail.discountamount) AS dis, (amt-dis) AS net FROM (((challan LEFT JOIN party ON party.pcode=challan.pcode) LEFT JOIN challandetail ON challandetail.sno=challan.sno) LEFT JOIN product ON product.pno1=challandetail.pno1)where party.pcode in (" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY party.pname, product.pname ORDER BY party.pname, product.pname"
        End If
        rowcountaccl = 0
        Rs.Open(Strsql, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If Rs.RecordCount > 0 Then
            F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 2
            rowcountaccl = rowcountaccl + 2
            F.MSHFlexGrid1.FixedRows = 1
            F.MSHFlexGrid1.FixedCols = 0
            Rs.MoveFirst()
            Dim fromtitle As String
            Dim tototalrow As Long
            Dim totalrows As Long

            totalrows = Rs.RecordCount
            Dim k As Integer
            While Rs.EOF = False
                k = CInt(Rs.AbsolutePosition)
                tototalrow = k
                fromtitle = "Purchase Report Product " & cdt1 & " To " & cdt2
                '****For Progress Bar****
                If Val(tototalrow) = 1 Then
                    pbar = pmsSetProcess("Please Wait !!! Preparing Report.....", fromtitle)
                Else
                    If pmsProcessStatus(pbar, "") = True Then
                        Rs.Close()
                        If cn.State = 1 Then cn.Close()
                        Exit Sub
                    End If
                End If

                '****For Progress Bar****
                h = "Gathering Information....."
                pname = Rs.Fields.Item("party").Value
                If pname <> Pty Then
                    If PRowTotal > 1 Then
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 0) = "Total: " & Val(PRowTotal)
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 1) = Val(PTotal)
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = Val(iQty)
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 3) = Format(FValue, "######0.00")
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 4) = Format(DiscValue, "######0.00")
                        F.MSHFlexGrid1.TextMatrix(rowcountaccl, 5) = Format(NetValue, "######0.00")
                        F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                        rowcountaccl = rowcountaccl + 1
                    End If
                    PGrp = PGrp + 1
                    GTotal = GTotal + PRowTotal
                    PGTotal = PGTotal + PTotal
                    PGQty = PGQty + iQty
                    PGAmt = PGAmt + FValue
                    PGDisc = PGDisc + DiscValue
                    PGNet = PGNet + NetValue
                    PRowTotal = 0
                    PTotal = 0
                    iQty = 0
                    FValue = 0
                    DiscValue = 0
                    NetValue = 0
                    F.MSHFlexGrid1.Row = rowcountaccl
                    F.MSHFlexGrid1.Col = 0
                    F.MSHFlexGrid1.CellBackColor = Color.Yellow
                    F.MSHFlexGrid1.CellFontBold = True
                    F.MSHFlexGrid1.TextMatrix(rowcountaccl, 0) = Rs.Fields.Item("party").Value
                    F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                    rowcountaccl = rowcountaccl + 1
                End If
                Pty = Rs.Fields.Item("party").Value
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 0) = Rs.Fields.Item("product").Value
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 1) = Rs.Fields.Item("qty").Value
                PTotal = PTotal + Rs.Fields.Item("qty").Value
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = Rs.Fields.Item("free").Value & "+" & Rs.Fields.Item("rpl").Value
                If F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = "0+0" Then
                    F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = 0
                End If
                iQty = iQty + Val(Rs.Fields.Item("free").Value & "") + Val(Rs.Fields.Item("rpl").Value & "")

                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 3) = Format(Rs.Fields.Item("amt").Value, "######0.00")
                FValue = FValue + Rs.Fields.Item("amt").Value

                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 4) = Format(Rs.Fields.Item("dis").Value, "#######0.00")
                DiscValue = DiscValue + Rs.Fields.Item("dis").Value

                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 5) = Format(Rs.Fields.Item("net").Value, "########0.00")
                NetValue = NetValue + Rs.Fields.Item("net").Value
                PRowTotal = PRowTotal + 1
                F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                rowcountaccl = rowcountaccl + 1
                Rs.MoveNext()
            End While
            If PRowTotal > 1 Then
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 0) = "Total: " & Val(PRowTotal)
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 1) = Val(PTotal)
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = Val(iQty)
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 3) = Format(FValue, "######0.00")
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 4) = Format(DiscValue, "######0.00")
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 5) = Format(NetValue, "######0.00")
                F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                rowcountaccl = rowcountaccl + 1
            End If
            GTotal = GTotal + PRowTotal
            PGrp = PGrp + 1
            PGTotal = PGTotal + PTotal
            PGQty = PGQty + iQty
            PGAmt = PGAmt + FValue
            PGDisc = PGDisc + DiscValue
            PGNet = PGNet + NetValue
            If PGrp > 2 Then
                F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                rowcountaccl = rowcountaccl + 1
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 0
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 0) = "G Total: " & Val(GTotal)
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 1
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 1) = Val(PGTotal)
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 2
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 2) = Val(PGQty)
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 3
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 3) = Format(PGAmt, "######0.00")
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 4
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 4) = Format(PGDisc, "######0.00")
                F.MSHFlexGrid1.Row = rowcountaccl
                F.MSHFlexGrid1.Col = 5
                F.MSHFlexGrid1.CellBackColor = Color.Yellow
                F.MSHFlexGrid1.CellFontBold = True
                F.MSHFlexGrid1.TextMatrix(rowcountaccl, 5) = Format(PGNet, "######0.00")
                F.MSHFlexGrid1.Rows = F.MSHFlexGrid1.Rows + 1
                rowcountaccl = rowcountaccl + 1
            End If
        End If
        pmsCloseProcess(pbar)
        If cn.State = 1 Then cn.Close()
        F = Nothing
        cn.Close()

    End Sub
End Class
