Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
    Function ProductWiseSaleReportDetail(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim MainClass As New clsPmsErrorLog
        Dim d_Itm As String
        Dim qstr As String
        Dim con As New ADODB.Connection
        con.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        Dim oldClsr, item_discount, item_type, m_str, BatchToPrint, SPos, m_promotionstr As String
        Dim k, j, i, TRow, ns, rv As Integer
        Dim amount_slb, amount_crnt As Double
        Dim net_qty_total, free_qty_total As Double
        Dim net_amount_total As Double
        Dim process_flg As Integer
        Dim rc, rpos As Long
        Dim rs, rs1 As New ADODB.Recordset
        Dim p_Itm() As String
        Dim Grand_Amount_Total As Double


        If p_tprod = "" Then MsgBox("No Data In Selected Period") : con.Close() : Exit Function

        qstr = "SELECT * From Parameter"
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(qstr, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        m_str = CStr(rs1.Fields("BillSeriesSize").Value)

        ReDim p_Itm(0 To 15)
        Dim sprod As String

        sprod = p_tprod

        myform.mshflexgrid1.fixedrows = 1

        k = 1
        p_Itm(k) = "INV NO" : k = k + 1
        p_Itm(2) = "INV DATE" : k = k + 1
        p_Itm(3) = "PRODUCT / PARTY" : k = k + 1
        p_Itm(4) = "BATCH " : k = k + 1
        p_Itm(5) = "QTY" : k = k + 1
        p_Itm(6) = "FREE" : k = k + 1
        p_Itm(7) = "RATE" : k = k + 1
        p_Itm(8) = "AMT" : k = k + 1
        p_Itm(9) = "SCHEME" : k = k + 1
        p_Itm(10) = "DISC %" : k = k + 1
        p_Itm(11) = "TRADE" : k = k + 1
        p_Itm(12) = "MRP" : k = k + 1
        p_Itm(13) = "NET AMT"

        If rs1.Fields("multidiscount").Value = True Then
            k = k + 1
            p_Itm(k) = "T DISC" : k = k + 1
            p_Itm(k) = "C DISC"
        End If

        myform.Text = "|| Sales Report, Product Bill Wise Report ||"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)


        If cdt1 = h_cdt1 Then
            myform.Label3.Text = "Product Bill Wise Sales Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy") & ""
        Else
            myform.Label3.Text = "Product Bill Wise Sales Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy") & ""
        End If


        j = 0 : TRow = 0 : i = 0
        net_qty_total = 0 : free_qty_total = 0 : net_amount_total = 0

        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(k)
        myform.MSHFlexGrid1.Fixedrows = 1

        If letterformat = 0 Then
            myform.Show()
        Else

            myform.Hide()
        End If
        For i = 1 To k
            myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, p_Itm(i))
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1500)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 2500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColWidth(9, 1000)
        myform.MSHFlexGrid1.set_ColWidth(10, 1000)
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

        i = 1

        item_type = CStr(rs1.Fields("Toutreportword").Value)
        ns = 0

        If qtype = 2 Then   'only sale
            qstr = "select " & _
            "saledetail.invno as invno," & _
            "saledetail.pno1," & _
            "saledetail.batchno," & _
            "saledetail.quantity," & _
            "saledetail.freequantity," & _
            "saledetail.rate," & _
            "saledetail.netrate," & _
            "saledetail.netamount," & _
            "saledetail.scheme," & _
            "saledetail.orgrate, saledetail.mrp ," & _
            "saledetail.batchtoprint," & _
            "saledetail.discountper," & _
            "sale.[type]," & _
            "sale.invdate as invdate," & _
            "party.pname as party," & _
            "product.pname as product " & _
            "from (((saledetail " & _
            "left join sale on sale.invno=saledetail.invno)" & _
            "left join product on product.pno1 =saledetail.pno1)" & _
            "left join party on party.pcode=sale.pcode) " & _
            "where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and product.pno1 in (" & sprod & ")" & _
            "order by product.pname,sale.invdate,val(mid(sale.invno," & m_str & "))"


        ElseIf qtype = 3 Then ' only transferout
            qstr = "select " & _
            "transferoutdetail.invno as invno," & _
            "transferoutdetail.pno1," & _
            "transferoutdetail.batchno," & _
            "transferoutdetail.quantity," & _
            "transferoutdetail.freequantity," & _
            "transferoutdetail.rate," & _
            "transferoutdetail.netrate," & _
            "transferoutdetail.netamount," & _
            "transferoutdetail.scheme," & _
            "transferoutdetail.orgrate, transferoutdetail.mrp ," & _
            "transferoutdetail.batchtoprint," & _
            "transferoutdetail.discountper," & _
            "transferout.[type]," & _
            " transferout.invdate as invdate," & _
            "party.pname as party," & _
            "product.pname as product " & _
            " from (((transferoutdetail" & _
            " left join transferout on transferout.invno=transferoutdetail.invno)" & _
            "left join product on product.pno1 =transferoutdetail.pno1)" & _
            "left join party on party.pcode=transferout.pcode)" & _
            "where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and product.pno1 in (" & sprod & ") " & _
            "order by product.pname,transferout.invdate,val(mid(transferout.invno," & m_str & "))"


        ElseIf qtype = 1 Then 'both
            Dim sr1str As String
            Dim sr2str As String

            sr1str = "select " & _
            "transferoutdetail.invno as invno," & _
            "transferoutdetail.pno1," & _
            "transferoutdetail.batchno," & _
            "transferoutdetail.quantity," & _
            "transferoutdetail.freequantity," & _
            "transferoutdetail.rate," & _
            "transferoutdetail.netrate," & _
            "transferoutdetail.netamount," & _
            "transferoutdetail.scheme," & _
            "transferoutdetail.orgrate, transferoutdetail.mrp ," & _
            "transferoutdetail.batchtoprint," & _
            "transferoutdetail.discountper," & _
            "transferout.[type]," & _
            " transferout.invdate as invdate," & _
            "party.pname as party," & _
            "product.pname as product " & _
            "from (((transferoutdetail" & _
            " left join transferout on transferout.invno=transferoutdetail.invno)" & _
            "left join product on product.pno1 =transferoutdetail.pno1)" & _
            "left join party on party.pcode=transferout.pcode)" & _
            "where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and product.pno1 in (" & sprod & ")"


            sr2str = "select " & _
            "saledetail.invno as invno," & _
            "saledetail.pno1," & _
            "saledetail.batchno," & _
            "saledetail.quantity," & _
            "saledetail.freequantity," & _
            "saledetail.rate," & _
            "saledetail.netrate," & _
            "saledetail.netamount," & _
            "saledetail.scheme," & _
            "saledetail.orgrate, saledetail.mrp ," & _
            "saledetail.batchtoprint," & _
            "saledetail.discountper," & _
            "sale.[type]," & _
            "sale.invdate as invdate," & _
            "party.pname as party," & _
            "product.pname as product " & _
            "from (((saledetail " & _
            "left join sale on sale.invno=saledetail.invno)" & _
            "left join product on product.pno1 =saledetail.pno1)" & _
            "left join party on party.pcode=sale.pcode)" & _
            "where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and product.pno1 in (" & sprod & ")"

            qstr = sr1str & " UNION " & sr2str & " Order by product,invdate,invno"

        Else
            MsgBox("Selection Empty !!!")
            rs1.Close()
            con.Close()
            Exit Function
        End If

        rs = Nothing
        rs = New ADODB.Recordset
        Err.Clear()
        rs.Open(qstr, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            rs1.Close()
            con.Close()
            Exit Function
        End If

        If rs.RecordCount > 0 Then rs.MoveFirst()
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        i = i + 1
        k = 0
        rc = rs.RecordCount
        Do While rs.EOF = False

            rv = rs.AbsolutePosition
            rpos = rv
            Dim msg1 As String
            msg1 = "Sales Report, Product Bill Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy") & ""
            If VB.Val(rpos) = 1 Then
                process_flg = pmsSetProcess("Please Wait !!! Preparing Report.....", msg1)
            Else
                If pmsProcessStatus(process_flg, "") = True Then rs.Close() : rs1.Close() : pmsCloseProcess(process_flg) : con.Close() : Exit Function
            End If

            m_promotionstr = "Gathering Information....."

            '-------- to product wise -------
            d_Itm = rs.Fields("product").Value

            If d_Itm <> oldClsr Then

                'Product Wise Total
                If ns > 1 Then

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 2
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : " & VB.Val(ns))
                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 4
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 4, amount_slb)

                    myform.mshflexgrid1.row = i
                    myform.mshflexgrid1.col = 7
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, VB.Format(VB.Val(amount_crnt), "######0.00"))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                End If

                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs.Fields("product").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
                amount_crnt = 0
                ns = 0
                amount_slb = 0

            End If

            '-------- end of product wise -------
            oldClsr = CStr(rs.Fields("product").Value)

            If rs.Fields("type").Value = "SALE" Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, "SALE-" & Trim(CStr(rs.Fields("invno").Value)))
            ElseIf rs.Fields("type").Value = "TOUT" Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOUT-" & Trim(CStr(rs.Fields("invno").Value)))
            End If

            myform.MSHFlexGrid1.set_TextMatrix(i, 1, VB.Format(rs.Fields("invdate").Value, "dd/MM/yy"))
            myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs.Fields("party").Value)
            ns = ns + 1
            myform.MSHFlexGrid1.set_TextMatrix(i, 3, rs.Fields("batchno").Value)

            If Int(rs.Fields("quantity").Value) <> rs.Fields("quantity").Value Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, VB.Format(rs.Fields("quantity").Value, "######0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, rs.Fields("quantity").Value)
            End If
            amount_slb = amount_slb + rs.Fields("quantity").Value

            If Int(rs.Fields("freequantity").Value) <> rs.Fields("freequantity").Value Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 5, VB.Format(rs.Fields("freequantity").Value, "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 5, rs.Fields("freequantity").Value)
            End If

            myform.MSHFlexGrid1.set_TextMatrix(i, 6, DecimalUpto24Num(VB.Format(rs.Fields("rate").Value, "########0.00")))
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, VB.Format(rs.Fields("quantity").Value * rs.Fields("rate").Value, "########0.00"))
            amount_crnt = amount_crnt + VB.Val(rs.Fields("quantity").Value * rs.Fields("rate").Value)

            myform.MSHFlexGrid1.set_TextMatrix(i, 8, rs.Fields("scheme").Value)
            myform.MSHFlexGrid1.set_TextMatrix(i, 9, rs.Fields("discountper").Value)
            myform.MSHFlexGrid1.set_TextMatrix(i, 10, DecimalUpto24Num(rs.Fields("orgrate").Value))

            myform.MSHFlexGrid1.set_TextMatrix(i, 11, VB.Format(rs.Fields("mrp").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(i, 12, VB.Format(rs.Fields("netamount").Value, "########0.00"))

            net_qty_total = net_qty_total + rs.Fields("quantity").Value
            free_qty_total = free_qty_total + rs.Fields("freequantity").Value
            net_amount_total = net_amount_total + rs.Fields("quantity").Value * (rs.Fields("rate").Value)

            Grand_Amount_Total = Grand_Amount_Total + VB.Val(rs.Fields("netamount").Value)

            If rs1.Fields("multidiscount").Value = True Then

                BatchToPrint = rs.Fields("batchtoprint").Value
                SPos = InStr(BatchToPrint, "+")
                item_discount = " " : item_type = " "
                If SPos > 0 Then
                    item_discount = Mid(BatchToPrint, 1, SPos - 1)
                    item_type = Mid(BatchToPrint, SPos + 1)
                Else
                    item_discount = BatchToPrint
                End If

                myform.MSHFlexGrid1.set_TextMatrix(i, 13, item_discount)

                myform.MSHFlexGrid1.set_TextMatrix(i, 14, item_type)

            End If

            rs.MoveNext()
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            i = i + 1
            k = k + 1

        Loop
        '-------- to product wise -------
        'Product Wise Total
        If ns > 1 Then

            myform.mshflexgrid1.row = i
            myform.mshflexgrid1.col = 2
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 2, "TOTAL : " & VB.Val(ns))
            myform.mshflexgrid1.row = i
            myform.mshflexgrid1.col = 4
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 4, VB.Format(amount_slb, "#######0.00"))

            myform.mshflexgrid1.row = i
            myform.mshflexgrid1.col = 7
            myform.mshflexgrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, VB.Format(VB.Val(amount_crnt), "######0.00"))
            amount_crnt = 0
            ns = 0
            amount_slb = 0

        End If
        '-------- end of product wise -------


        myform.MSHFlexGrid1.Row = i + 2
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 2, "GRAND TOTAL : " & VB.Val(k))

        myform.MSHFlexGrid1.Row = i + 2
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 4, VB.Format(net_qty_total, "######0.0##"))

        If Int(free_qty_total) <> free_qty_total Then
            free_qty_total = VB.Format(free_qty_total, "########0.00")
        End If
        myform.MSHFlexGrid1.Row = i + 2
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 5, VB.Format(free_qty_total, "#########0.00"))

        myform.MSHFlexGrid1.Row = i + 2
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 7, VB.Format(net_amount_total, "########0.00"))

        myform.MSHFlexGrid1.Row = i + 2
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 12, VB.Format(Grand_Amount_Total, "########0.00"))

        If Not IsNothing(rs) Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
            rs1 = Nothing
        End If

        pmsCloseProcess(process_flg)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        con.Close()
        rs = Nothing
        rs1 = Nothing
        GC.Collect()

        Exit Function

    End Function

End Class
