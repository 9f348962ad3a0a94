Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
	
     ''' <summary>
     ''' Fills myform's grid with per-product sums for states in P_TPROD1 and products in pno1, each
     ''' a comma-separated list, headed by state, area and HQR. P_RTYPE 1 reads sales, 2 reads
     ''' transfers out and 3 reads both; other values build no query. The caption uses cdt1/cdt2 but
     ''' the filter uses p_Dt1/p_Dt2, so the caller must keep them the same range.
     ''' </summary>
     Public Sub SK_StateProductWiseSale(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Integer, ByVal P_TPROD1 As String, ByVal pno1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs. A bad parameter or query
        ' therefore never stops the method; it still shows the form and writes the user log.
        On Error Resume Next
        Dim T As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim SelectiveSql As String
        Dim strSql11 As String, strSql12 As String, strSql21 As String
        Dim PartyCode1 As String
        Dim FullQty As Double, PackingQty As Double, Amt As Double, Replacement As Double
        Dim i As Integer, n As Long, p As Integer
        Dim Proc_ID As Integer, ProcTitle As String
        Dim p_Str1 As String, p_Str2 As String
        Dim State As String, Area As String, HQR As String, Product As String
        Dim CurrState As String, CurrArea As String, CurrHQR As String, CurrProduct As String
        Dim G_Qty1 As Double, G_Free1 As Double, G_Rpl1 As Double, G_Amt1 As Double, G_Netamount As Double
        Dim h_qty As Double, h_free As Double, h_rpl As Double, h_amt As Double, H_netamt As Double
        Dim A_Qty1 As Double, A_Free1 As Double, A_Rpl1 As Double, A_Amt1 As Double, A_Netamt As Double
        Dim Sh_Qty1 As Double, Sh_Free1 As Double, Sh_Rpl1 As Double, Sh_Amt1 As Double, Sh_Netam As Double
        Dim P_Netamount As Double
        Dim i1 As Integer, j1 As Integer, k1 As Integer, L As Integer, m1 As Integer
        Dim rs As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Product HQtr Wise Sale Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        myform.Text = "Sale Report Product, HQtr / Product Wise "

        ' myform is late-bound, so it must expose Label3, MSHFlexGrid1, Text and Show at run time.
        With myform
            PartyCode1 = P_TPROD1
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(6)
            '29.8.2011
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT / STATE / HQtr")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            .MSHFlexGrid1.set_ColWidth(1, 1000)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)


            .MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 3, "RPL")
            .MSHFlexGrid1.set_ColWidth(3, 1000)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)


            ' p is still 0 here, so the grid ends with 1 row (header only). p then becomes 1.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Rows = p + 1

            p = .MSHFlexGrid1.Rows

            Dim mTit As String
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open("Select * From Parameter", cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' Only letterformat 0 shows the process window; otherwise Proc_ID stays 0 for
            ' pmsCloseProcess.
            If letterformat = 0 Then
                i = rs.AbsolutePosition

                n = i
                mTit = "Sale Report Product, HQtr/Product Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
                ' The window opens only when the first Parameter record is at position 1.
                ' Otherwise, if pmsProcessStatus returns True, the method exits before building
                ' the grid.
                If Val(n) = 1 Then
                    Proc_ID = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", mTit)
                Else
                    If SK_ModGlobal.pmsProcessStatus(Proc_ID, "") Then
                        rs.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
                ProcTitle = "Gathering Information....."
            End If

            ' This branch has no "?" markers and takes no parameters. As the first SELECT of every
            ' UNION, its aliases name the result columns read below.
            strSql11 = "SELECT state.statename As State, area.areaname As Area, district.districtname As HQR, product.pname As Product, Sum(saledetail.quantity) AS Qty, Sum(saledetail.freequantity) AS Free, Sum(saledetail.repqty) AS Rpl, Sum(saledetail.Quantity*Saledetail.rate) AS Amt,sum(saledetail.netamount) as NetAmount " & _
                        " FROM (((((sale  LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano) LEFT JOIN state ON area.stateno = state.stateno) INNER JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1" & _
                        " Where Sale.pcode = (0) and product.pno1=0 GROUP BY state.statename, area.areaname, district.districtname, product.pname"

            ' Placeholders run in this order: two dates, then one per state item, then one per
            ' product item. SK_AppendRangeParams appends in the same order, so reordering either
            ' side binds values to the wrong marker.
            strSql12 = "SELECT state.statename As State, area.areaname As Area, district.districtname As HQR, product.pname As Product, Sum(saledetail.quantity) AS Qty, Sum(saledetail.freequantity) AS Free, Sum(saledetail.repqty) AS Rpl, Sum(saledetail.Quantity*Saledetail.rate) AS Amt,sum(saledetail.netamount) as NetAmount " & _
                        " FROM (((((sale  LEFT JOIN party ON sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano) LEFT JOIN state ON area.stateno = state.stateno) INNER JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1" & _
                        " Where Sale.Invdate Between ? And ? And State.Stateno In (" & SK_ParamMarks(PartyCode1) & ") and product.pno1 in (" & SK_ParamMarks(pno1) & ") GROUP BY state.statename, area.areaname, district.districtname, product.pname"

            strSql21 = "SELECT state.statename As State, area.areaname As Area, district.districtname As HQR, product.pname As Product, Sum(Transferoutdetail.quantity) AS Qty, Sum(Transferoutdetail.freequantity) AS Free, Sum(Transferoutdetail.repqty) AS Rpl, Sum(Transferoutdetail.Quantity*Transferoutdetail.rate) AS Amt,sum(Transferoutdetail.netamount) as NetAmount " & _
                        " FROM (((((Transferout  LEFT JOIN party ON Transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano) LEFT JOIN state ON area.stateno = state.stateno) INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1" & _
                        " Where Transferout.Invdate Between ? And ? And State.Stateno In (" & SK_ParamMarks(PartyCode1) & ") and product.pno1 in (" & SK_ParamMarks(pno1) & ") GROUP BY state.statename, area.areaname, district.districtname, product.pname"
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            If P_RTYPE = 1 Then
                SelectiveSql = strSql11 & " UNION " & strSql12 & ""
                SK_AppendRangeParams(cmd, p_Dt1, p_Dt2, PartyCode1, pno1)
            ElseIf P_RTYPE = 2 Then
                SelectiveSql = strSql11 & " UNION " & strSql21 & ""
                SK_AppendRangeParams(cmd, p_Dt1, p_Dt2, PartyCode1, pno1)
            ElseIf P_RTYPE = 3 Then
                SelectiveSql = strSql11 & " UNION ALL " & strSql12 & " UNION ALL " & strSql21 & ""
                SK_AppendRangeParams(cmd, p_Dt1, p_Dt2, PartyCode1, pno1)
                ' The second call is needed because strSql12 and strSql21 each carry their own set
                ' of "?" markers. Parameters bind by position, so the sale set must be appended
                ' before the transfer set.
                SK_AppendRangeParams(cmd, p_Dt1, p_Dt2, PartyCode1, pno1)
            End If
            ' The break logic below compares each record only with the previous one. Without this
            ' sort, a state, area or HQR would get a second heading and split totals.
            cmd.CommandText = SelectiveSql & " Order By State,Area,HQR,Product"

            rs.Close()
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic)

            If rs.EOF = False Then
                Do While Not rs.EOF
                    ' Null names become fixed labels, so NULL groups compare as plain strings.
                    ' This mapping must match the one for CurrState below, or every record would
                    ' start a new state.
                    If IsDBNull(rs.Fields("State").Value) = False Then
                        State = rs.Fields("State").Value
                    Else
                        State = "BLANK STATE"
                    End If

                    If State <> CurrState Then
                        ' A subtotal is written only when its group has more than one member. An
                        ' HQR with a single product record gets no "HQtr Total" line, because it
                        ' would repeat that product line.
                        If i1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.Row = p
                            ' Row and Col must be set first, because cellfontbold applies only to
                            ' the current cell.
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "HQtr Total : ")
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(A_Qty1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(A_Free1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(A_Rpl1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(A_Amt1), "########0.00"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(A_Netamt), "########0.00"))
                        End If

                        If m1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "AREA TOTAL")
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(h_qty), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(h_free), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(h_rpl), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(h_amt), "########0.00"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(H_netamt), "########0.00"))
                        End If

                        If j1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "STATE TOTAL : ")
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(Sh_Qty1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(Sh_Free1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(Sh_Rpl1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(Sh_Amt1), "########0.00"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(Sh_Netam), "########0.00"))
                        End If
                        ' After a state total, p becomes the row count and one empty row is left
                        ' before the heading. Otherwise p is the last written row, so the next
                        ' line leaves the count unchanged. For the first state, p is 1, which
                        ' leaves row 1 empty under the header.
                        If j1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                        End If
                        .MSHFlexGrid1.Rows = p + 1
                        p = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = p + 1
                        .MSHFlexGrid1.set_TextMatrix(p, 0, "STATE : " & State)
                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        ' i1, m1 and j1 count product records per HQR, HQRs per area and areas per
                        ' state; k1 counts states. Zeroing them here stops the area and HQR
                        ' branches below from printing the same totals again.
                        i1 = 0 : L = 0 : m1 = 0 : j1 = 0 : k1 = k1 + 1
                        ' Clearing CurrArea forces an area heading for the new state's first area,
                        ' even when its name matches the last area of the previous state.
                        Area = "" : CurrArea = "" : HQR = "" : CurrHQR = "" : p_Str1 = "" : p_Str2 = ""
                        A_Qty1 = 0 : A_Free1 = 0 : A_Rpl1 = 0 : A_Amt1 = 0 : h_qty = 0 : h_free = 0 : h_rpl = 0 : h_amt = 0 : Sh_Qty1 = 0 : Sh_Free1 = 0 : Sh_Rpl1 = 0 : Sh_Amt1 = 0 : A_Netamt = 0 : H_netamt = 0 : Sh_Netam = 0
                    End If

                    ' CurrState is set after the break check so the next record is compared
                    ' against this one.
                    If IsDBNull(rs.Fields("State").Value) = False Then
                        CurrState = rs.Fields("State").Value
                    Else
                        CurrState = "BLANK STATE"
                    End If

                    If IsDBNull(rs.Fields("area").Value) = False Then
                        Area = rs.Fields("area").Value
                    Else
                        Area = "BLANK AREA"
                    End If

                    If Area <> CurrArea Then
                        If i1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "HQtr Total : ")
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(A_Qty1), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(A_Free1), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(A_Rpl1), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(A_Amt1), "########0.00"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(A_Netamt), "########0.00"))
                        End If

                        If m1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "AREA TOTAL : ")
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(h_qty), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(h_free), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(h_rpl), "########0.0###"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(h_amt), "########0.00"))
                            .MSHFlexGrid1.row = p
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(H_netamt), "########0.00"))
                        End If
                        p = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = p + 1
                        .MSHFlexGrid1.set_TextMatrix(p, 0, "AREA : " & Area)
                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        i1 = 0 : L = 0 : m1 = 0 : j1 = j1 + 1
                        ' Clearing CurrHQR forces an HQR heading for the new area's first HQR,
                        ' even when its name matches the previous one.
                        HQR = "" : CurrHQR = "" : p_Str1 = "" : p_Str2 = ""
                        A_Qty1 = 0 : A_Free1 = 0 : A_Rpl1 = 0 : A_Amt1 = 0 : h_qty = 0 : h_free = 0 : h_rpl = 0 : h_amt = 0 : A_Netamt = 0 : H_netamt = 0
                    End If
                    If IsDBNull(rs.Fields("area").Value) = False Then
                        CurrArea = rs.Fields("area").Value
                    Else
                        CurrArea = "BLANK AREA"
                    End If
                    If IsDBNull(rs.Fields("hqr").Value) = False Then
                        HQR = rs.Fields("hqr").Value
                    Else
                        HQR = "BLANK HQR"
                    End If
                    If HQR <> CurrHQR Then
                        If i1 > 1 Then
                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 0, "HQtr Total : ")
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(A_Qty1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(A_Free1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(A_Rpl1), "########0.0###"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(A_Amt1), "########0.00"))
                            .MSHFlexGrid1.Row = p
                            .MSHFlexGrid1.Col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(A_Netamt), "########0.00"))
                        End If
                        p = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = p + 1
                        .MSHFlexGrid1.set_TextMatrix(p, 0, "HQtr : " & HQR)
                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        i1 = 0 : L = 0 : m1 = m1 + 1
                        p_Str1 = "" : p_Str2 = ""
                        A_Qty1 = 0 : A_Free1 = 0 : A_Rpl1 = 0 : A_Amt1 = 0 : A_Netamt = 0
                    End If

                    If IsDBNull(rs.Fields("hqr").Value) = False Then
                        CurrHQR = rs.Fields("hqr").Value
                    Else
                        CurrHQR = "BLANK HQR"
                    End If

                    Product = rs.Fields("product").Value
                    ' p moves to a new row when the product name differs from the previous record
                    ' or a new group has started. Consecutive records with the same name within a
                    ' group add into the same grid row.
                    If Product <> CurrProduct Or i1 = 0 Then
                        p = .MSHFlexGrid1.Rows
                    End If

                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.set_TextMatrix(p, 0, rs.Fields("product").Value)

                    i1 = i1 + 1

                    CurrProduct = rs.Fields("product").Value
                    ' SUM over only NULL values yields NULL, so each missing figure counts as 0.
                    If Not IsDBNull(rs.Fields("qty").Value) Then FullQty = rs.Fields("qty").Value Else FullQty = 0
                    If Not IsDBNull(rs.Fields("free").Value) Then PackingQty = rs.Fields("free").Value Else PackingQty = 0
                    If Not IsDBNull(rs.Fields("rpl").Value) Then Replacement = rs.Fields("rpl").Value Else Replacement = 0
                    If Not IsDBNull(rs.Fields("amt").Value) Then Amt = rs.Fields("amt").Value Else Amt = 0
                    If Not IsDBNull(rs.Fields("NetAmount").Value) Then P_Netamount = rs.Fields("NetAmount").Value Else P_Netamount = 0

                    ' The read-add-write keeps earlier values in the row when p did not advance.
                    ' Example: 10 already shown plus 2.5 gives 12.5.
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Val(.MSHFlexGrid1.get_TextMatrix(p, 1)) + Val(FullQty))              '94web
                    ' The format has no grouping separator, so Val can read the cell back on the
                    ' next add. Example: 12.5 shows as "12.5" and 10 as "10.0".
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(.MSHFlexGrid1.get_TextMatrix(p, 1)), "########0.0###"))   '104web

                    ' A_ sums per HQR, h_ per area, Sh_ per state and G_ for the whole run. The
                    ' first three are reset at their own breaks; G_ never is.
                    A_Qty1 = Val(A_Qty1) + Val(FullQty)   'HQtr Total
                    h_qty = Val(h_qty) + Val(FullQty)   'Area Total
                    Sh_Qty1 = Val(Sh_Qty1) + Val(FullQty)  'State Total
                    G_Qty1 = Val(G_Qty1) + Val(FullQty)    ' Ttl Grand

                    .MSHFlexGrid1.set_TextMatrix(p, 2, Val(.MSHFlexGrid1.get_TextMatrix(p, 2)) + Val(PackingQty))           '94web
                    .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(.MSHFlexGrid1.get_TextMatrix(p, 2)), "########0.0###"))   '104web

                    A_Free1 = Val(A_Free1) + Val(PackingQty)   'HQtr Total
                    h_free = Val(h_free) + Val(PackingQty)   'Area Total
                    Sh_Free1 = Val(Sh_Free1) + Val(PackingQty)  'State Total
                    G_Free1 = Val(G_Free1) + Val(PackingQty)    ' Ttl Grand

                    .MSHFlexGrid1.set_TextMatrix(p, 3, Val(.MSHFlexGrid1.get_TextMatrix(p, 3)) + Val(Replacement))         '94web
                    .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(.MSHFlexGrid1.get_TextMatrix(p, 3)), "########0.0###"))       '104web
                    A_Rpl1 = Val(A_Rpl1) + Val(Replacement)   'HQtr Total
                    h_rpl = Val(h_rpl) + Val(Replacement)   'Area Total
                    Sh_Rpl1 = Val(Sh_Rpl1) + Val(Replacement)  'State Total
                    G_Rpl1 = Val(G_Rpl1) + Val(Replacement)    ' Ttl Grand

                    .MSHFlexGrid1.set_TextMatrix(p, 4, Val(.MSHFlexGrid1.get_TextMatrix(p, 4)) + Val(Amt))                   '94web
                    ' Two decimals always show. Example: 1234.5 becomes "1234.50".
                    .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(.MSHFlexGrid1.get_TextMatrix(p, 4)), "########0.00"))     '104web
                    A_Amt1 = Val(A_Amt1) + Val(Amt)   'HQtr Total
                    h_amt = Val(h_amt) + Val(Amt)   'Area Total
                    Sh_Amt1 = Val(Sh_Amt1) + Val(Amt)  'State Total
                    G_Amt1 = Val(G_Amt1) + Val(Amt)    ' Ttl Grand


                    .MSHFlexGrid1.set_TextMatrix(p, 5, Val(.MSHFlexGrid1.get_TextMatrix(p, 5)) + Val(P_Netamount))                   '94web
                    .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(.MSHFlexGrid1.get_TextMatrix(p, 5)), "########0.00"))     '104web
                    A_Netamt = Val(A_Netamt) + Val(P_Netamount)   'HQtr Total
                    H_netamt = Val(H_netamt) + Val(P_Netamount)   'Area Total
                    Sh_Netam = Val(Sh_Netam) + Val(P_Netamount)  'State Total
                    G_Netamount = Val(G_Netamount) + Val(P_Netamount)    ' Ttl Grand

                    L = L + 1
                    rs.MoveNext()
                Loop

                If i1 > 1 Then
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 0, "HQtr Total : ")
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(A_Qty1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(A_Free1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(A_Rpl1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(A_Amt1), "########0.00"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(A_Netamt), "########0.00"))
                End If

                If m1 > 1 Then
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 0, "AREA TOTAL : ")
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(h_qty), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(h_free), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(h_rpl), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(h_amt), "########0.00"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(H_netamt), "########0.00"))
                End If

                If j1 > 1 Then
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.set_TextMatrix(p, 0, "STATE TOTAL")
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(Sh_Qty1), "########0.0###"))
                    .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(Sh_Free1), "########0.0###"))
                    .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(Sh_Rpl1), "########0.0###"))
                    .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(Sh_Amt1), "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(Sh_Netam), "########0.00"))
                End If

                ' The grand total appears only when more than one state was listed, with one empty
                ' row before it.
                If k1 > 1 Then
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.set_TextMatrix(p, 0, "GRAND TOTAL")
                    ' Each Row/Col pair selects the cell that CellBackColor applies to. Across the
                    ' six steps, columns 0 to 5 all end up yellow.
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 1, Format(Val(G_Qty1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 2, Format(Val(G_Free1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 3, Format(Val(G_Rpl1), "########0.0###"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(G_Amt1), "########0.00"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(G_Netamount), "########0.00"))
                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                End If
            End If

            If Not IsNothing(rs) Then
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            ' The added row keeps at least one non-fixed row when the query returned nothing, so
            ' FixedRows = 1 is valid.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0
            .Show()
            SK_ModGlobal.pmsCloseProcess(Proc_ID)
            ' Only the first 200 characters of the caption go to the log.
            SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        cn.Close()
        rs = Nothing

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Returns one "?" per comma-separated item. Example: "1,2,5" gives "?,?,?". It splits the same
    ''' way as SK_AppendListParams, so the marker count equals the number of parameters appended for
    ''' that list.
    ''' </summary>
    Private Function SK_ParamMarks(ByVal list As String) As String
        Return String.Join(",", System.Linq.Enumerable.Repeat("?", list.Split(","c).Length))
    End Function

    ''' <summary>
    ''' Appends two dates and then the state and product lists. Each call matches one strSql12 or
    ''' strSql21 fragment.
    ''' </summary>
    Private Sub SK_AppendRangeParams(ByVal cmd As ADODB.Command, ByVal dt1 As String, ByVal dt2 As String, ByVal states As String, ByVal products As String)
        ' Invariant culture reads slash dates month first, whatever the machine's regional
        ' settings are.
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(dt1, System.Globalization.CultureInfo.InvariantCulture)))
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(dt2, System.Globalization.CultureInfo.InvariantCulture)))
        SK_AppendListParams(cmd, states)
        SK_AppendListParams(cmd, products)
    End Sub

    ''' <summary>
    ''' Adds one input parameter per comma-separated item. Surrounding spaces are trimmed first.
    ''' </summary>
    Private Sub SK_AppendListParams(ByVal cmd As ADODB.Command, ByVal list As String)
        For Each item As String In list.Split(","c)
            Dim v As String = item.Trim()
            ' An item wrapped in single quotes is read as a text literal: the quotes are removed
            ' and each doubled quote becomes one. Example: 'AB''C' becomes AB'C.
            If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
                v = v.Substring(1, v.Length - 2).Replace("''", "'")
                ' Size is at least 1, so '' gives an empty text value of size 1.
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(v.Length, 1), v))
            Else
                ' Any other item must convert to a number. Example: " 12 " becomes 12.0, while a
                ' non-numeric item raises an error here.
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , CDbl(v)))
            End If
        Next
    End Sub
End Class
