Imports System.Data.Odbc
Partial Public Class ReportEssNet
    Public Sub StockStatusEvaluationsub(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal USEMULTIUNITVARIETY As Boolean, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal P_Comp As String = "", Optional ByVal P_Group As String = "")
        On Error Resume Next
        Dim g As New clsPmsErrorLog
        Dim mycn As New ADODB.Connection
        mycn.Open(constring)
        Dim result As Integer
        Dim gtotalpack As Integer
        Dim gtotalgroup As Integer
        Dim totalcomp As Integer
        Dim totpurchaserate As Double
        Dim totsalerate As Double
        Dim totmrp As Double
        Dim totnetrate As Double
        Dim tottraderate As Double
        Dim totinstrate As Double
        Dim comppname As String
        Dim gtotalquantity As Double
        Dim eval As Double
        Dim totevals(20) As Double
        Dim col(24) As String
        Dim rcdstk As New ADODB.Recordset
        Dim prupprate As Double
        Dim mrpprate As Double
        Dim trapprate As Double
        Dim instrate As Double
        Dim tupprate As Double
        Dim tsupprate As Double
        Dim totupprate As Double
        Dim totsupprate As Double
        Dim maxgrd As Integer
        Dim tempgrd As Integer

        Dim tempstate1 As String
        Dim isql As String
        Dim tempstate2 As String
        Dim tempstate2ut As String
        Dim jsql As String
        Dim tempgstate As String
        Dim rcdtotevals As Double
        maxgrd = 500
        tempgrd = 500
        Dim GStotNumbers As Integer = 0
        Dim lngOrderBy As String = String.Empty

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.tostring(), myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "||Stock Evaluation Report For All Batchwise||"
        If P_Comp.Length > 0 Then
            myform.Label3.Text = "All Batchwise,Composition wise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")
            tempstate2ut = "All Batchwise,Composition wise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")

            If P_Group.Length > 0 Then
                myform.Label3.Text = "All Batch, Composition wise, Groupwise, Stock Evaluation As On : " & Format(Date.Today, "dd/MM/yy")
                tempstate2ut = "All Batch, Composition wise, Groupwise, Stock Evaluation As On : " & Format(Date.Today, "dd/MM/yy")
            End If
        ElseIf P_Group.Length > 0 Then
            myform.Label3.Text = "All Batchwise,Groupwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")
            tempstate2ut = "All Batchwise,Groupwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")

        Else
            myform.Label3.Text = "All Batchwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")
            tempstate2ut = "All Batchwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")

        End If
        eval = 0
        rcdtotevals = 0
        tupprate = 0

        With myform

            tempstate1 = NK_CHECK_LEVEL_DIALOG(constring)

            col(1) = "NO"
            col(2) = "PRODUCT NAME"
            col(3) = "PACKING"
            col(4) = "GROUP NAME"

            col(5) = BatchName(constring)
            col(6) = "EXP DATE"
            col(7) = "QTY"
            col(8) = "Case"
            col(9) = "Qty In Case"

            col(10) = "PUR RATE"
            col(11) = "PUR EVAL"

            col(12) = "SALE RATE"
            col(13) = "SALE EVAL"
            col(14) = "MRP"
            col(15) = "MRP EVAL"
            col(16) = "NET RATE"
            col(17) = "NET EVAL"
            col(18) = "TRADE RATE"

            col(19) = "TRADE EVAL"
            col(20) = "INST RATE"
            col(21) = "INST EVAL"
            col(22) = "PUR TAX"
            col(23) = "SALE TAX"
            col(24) = "COMPOSITION"

            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 2000)

            .MSHFlexGrid1.set_ColWidth(3, 2000)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColWidth(5, 1100)
            .MSHFlexGrid1.set_ColWidth(6, 1200)

            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColWidth(8, 1700)
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColWidth(10, 1500)

            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1500)

            .MSHFlexGrid1.set_ColWidth(13, 1200)

            .MSHFlexGrid1.set_ColWidth(14, 1500)
            .MSHFlexGrid1.set_ColWidth(15, 1500)
            .MSHFlexGrid1.set_ColWidth(16, 1500)
            .MSHFlexGrid1.set_ColWidth(17, 1500)
            .MSHFlexGrid1.set_ColWidth(18, 1500)
            .MSHFlexGrid1.set_ColWidth(19, 1500)
            .MSHFlexGrid1.set_ColWidth(20, 1500)
            .MSHFlexGrid1.set_ColWidth(21, 1500)
            .MSHFlexGrid1.set_ColWidth(22, 1500)
            .MSHFlexGrid1.set_ColWidth(23, 1500)

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(24)
            .MSHFlexGrid1.Fixedrows = 1
            For i As Integer = 0 To 23
                .MSHFlexGrid1.set_TextMatrix(0, i, col(i + 1))
            Next i

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)


            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 1)

            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(12, 7)

            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(13, 7)

            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
            .MSHFlexGrid1.set_ColAlignment(19, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(19, 7)
            .MSHFlexGrid1.set_ColAlignment(20, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(20, 7)

            .MSHFlexGrid1.set_ColAlignment(21, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(21, 1)
            .MSHFlexGrid1.set_ColAlignment(22, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(22, 1)
            .MSHFlexGrid1.set_ColAlignment(23, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(23, 1)
            result = 1

            isql = String.Empty

            jsql = String.Empty
            If tempstate1 <> "" Then '' LEVEL - 4 MASTER EXISTS SELECT
                isql = "SELECT product.groupname, product.pname, product.pack1,product.noofcase, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM (((product  LEFT JOIN stock ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO "
                If qtype = 7 Then
                    tempstate2 = isql & " WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & tempstate1 & ") UNION ALL " & isql & "WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & tempstate1 & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 6 Then 'ALL Stock
                    tempstate2 = isql & " WHERE STOCK.PNO1 IN(" & tempstate1 & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 5 Then 'Zero and Plus
                    tempstate2 = isql & " WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & tempstate1 & ")  order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 4 Then 'Plus  
                    tempstate2 = isql & " WHERE stock.quantity>0 AND STOCK.PNO1 IN(" & tempstate1 & ")  order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 3 Then 'Minus and Zero
                    tempstate2 = isql & " WHERE stock.quantity<=0 AND STOCK.PNO1 IN(" & tempstate1 & ") order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 2 Then 'Minus
                    tempstate2 = isql & " WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & tempstate1 & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 1 Then
                    tempstate2 = isql & " WHERE stock.quantity=0 AND STOCK.PNO1 IN(" & tempstate1 & ")  order by PRODLEVEL4.SNAME,product.pname "
                End If

            Else '' LEVEL - 4 MASTER NOT EXISTS SELECT
                jsql = "SELECT product.groupname, product.pname, product.pack1,product.noofcase, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp,stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode"
                If qtype = 7 Then
                    tempstate2 = jsql & " WHERE stock.quantity>=0  order by product.pname UNION ALL " & jsql & " WHERE stock.quantity<0  order by product.pname"
                ElseIf qtype = 6 Then
                    tempstate2 = jsql & " order by product.pname"
                ElseIf qtype = 5 Then
                    tempstate2 = jsql & " WHERE stock.quantity>=0  order by product.pname"
                ElseIf qtype = 4 Then
                    tempstate2 = jsql & " WHERE stock.quantity>0  order by product.pname"
                ElseIf qtype = 3 Then
                    tempstate2 = jsql & " WHERE stock.quantity<=0  order by product.pname"
                ElseIf qtype = 2 Then
                    tempstate2 = jsql & " WHERE stock.quantity<0  order by product.pname"
                ElseIf qtype = 1 Then
                    tempstate2 = jsql & " WHERE stock.quantity=0  order by product.pname"
                End If
            End If

            'code for loading composition as dictionary
            '================================================
            Dim Dict As Dictionary(Of String, String) = New Dictionary(Of String, String)
            If (P_Comp.Trim.Length > 0) Then
                tempstate2 = "Select * from (" & tempstate2 & ") as a Where a.pno1 in (Select distinct pno from prodcompdetail WHERE compno in (" & P_Comp & ") and pno <> 0 and pno is not null)"
                Dim x As String = ""
                Dim RCD_Prodcomp As ADODB.Recordset = Nothing
                x = "Select pno,compname,Compno from prodcompdetail WHERE compno in (" & P_Comp & ") and pno <> 0 and pno is not null order by pno,compname"
                RCD_Prodcomp = New ADODB.Recordset
                RCD_Prodcomp.Open(x, mycn, 3, -1)
                If RCD_Prodcomp.RecordCount > 0 Then
                    RCD_Prodcomp.MoveFirst()
                    Do While RCD_Prodcomp.EOF = False
                        Dim ProdID As String = If(RCD_Prodcomp.Fields("pno").Value Is Nothing, "", RCD_Prodcomp.Fields("pno").Value.ToString)
                        If ProdID.Length > 0 Then
                            If (Dict.ContainsKey(ProdID)) Then
                                Dict(ProdID) = Dict(ProdID) & "," & RCD_Prodcomp.Fields("compname").Value
                            Else
                                Dict.Add(ProdID, RCD_Prodcomp.Fields("compname").Value)
                            End If
                        End If
                        RCD_Prodcomp.MoveNext()
                    Loop
                End If
            End If
            'code for filteration of groups
            '===============================
            If (P_Group.Trim.Length > 0) Then
                tempstate2 = "Select * from (" & tempstate2 & ") as a Where a.groupname in (" & P_Group & ")"
            End If

            If tempstate1 <> "" Then
                lngOrderBy = " order by a.SNAME, a.groupname, a.pname, IIf(IsNull(a.expdate),#12/31/9999#,a.expdate), a.batchno"
            Else
                lngOrderBy = " order by a.groupname, a.pname, IIf(IsNull(a.expdate),#12/31/9999#,a.expdate), a.batchno"
            End If
            tempstate2 = "Select * from (" & tempstate2 & ") as a" & lngOrderBy

            Dim myStartofgroup As String
            Dim myCompanyName As String

            rcdstk = Nothing
            rcdstk = New ADODB.Recordset
            rcdstk.Open(tempstate2, mycn, 3, -1)
            ' resize the flexgrid.
            If rcdstk.RecordCount > 0 Then
                myform.MSHFlexGrid1.Rows = rcdstk.RecordCount + maxgrd
            End If

            JK_ShowProgressbar("All Batchwise, Stock Evaluation ", "Preparing...", myform, rcdstk.RecordCount, 0, "")

            Dim rcompname As String
            rcompname = String.Empty


            ''====================================
            If rcdstk.RecordCount > 0 Then
                rcdstk.MoveFirst()
            End If

            Do While rcdstk.EOF = False
                Dim CompanyCode As String
                rcompname = String.Empty

                If P_Comp.Length > 0 Then
                    If Dict.Count > 0 Then
                        If (rcdstk.Fields("pno1").Value).ToString.Length > 0 Then
                            If Dict.ContainsKey(rcdstk.Fields("pno1").Value.ToString) Then
                                rcompname = Dict(rcdstk.Fields("pno1").Value.ToString)
                            End If
                            If rcompname.Length = 0 Then
                                GoTo nextrecordmain
                            End If
                        End If
                    End If
                End If


                If tempstate1 <> "" Then
                    myStartofgroup = rcdstk.Fields("Sname").Value
                    If myStartofgroup <> tempgstate Then  ''change of group
                        ' The previous product's TOTAL row is written before its level closes, so it
                        ' stays in that level; gtotalpack is then cleared so it is not written again.
                        If gtotalpack > 1 Then
                            SK_StockEvaluationProductTotal(.MSHFlexGrid1, result, gtotalpack, 6, totpurchaserate, 10, totsupprate, totupprate, totmrp, totnetrate, tottraderate, totinstrate)
                            result = result + 1
                            If result >= .MSHFlexGrid1.Rows Then
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                            End If
                        End If
                        gtotalpack = 0
                        If gtotalgroup > 0 Then
                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 1
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 1, "L TOTAL : ")

                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 6
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 6, Format(totevals(6), "#######0.0"))


                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 8
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 8, Format(totevals(8), "########0.00"))


                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 10
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 10, Format(totevals(10), "########0.00"))

                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 12
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 12, Format(totevals(12), "########0.00"))


                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 14
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 14, Format(totevals(14), "########0.00"))

                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 16
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 16, Format(totevals(16), "########0.00"))

                            .mshflexgrid1.row = result
                            .mshflexgrid1.col = 18
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(result, 18, Format(totevals(18), "########0.00"))

                            result = result + 1
                            If result >= .MSHFlexGrid1.Rows Then
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                            End If
                        End If
                        totevals(6) = 0
                        totevals(8) = 0
                        totevals(10) = 0
                        totevals(12) = 0
                        totevals(14) = 0
                        totevals(16) = 0
                        totevals(18) = 0

                        .MSHFlexGrid1.Row = result
                        .MSHFlexGrid1.Col = 1

                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(result, 1, myStartofgroup)
                        result = result + 1
                        If result >= .MSHFlexGrid1.Rows Then
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                        End If

                    End If
                    tempgstate = rcdstk.Fields("Sname").Value
                End If


                myCompanyName = rcdstk.Fields("pname").Value
                If LTrim(RTrim(myCompanyName)) <> LTrim(RTrim(comppname)) Then

                    If gtotalpack > 1 Then
                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 3
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 3, "TOTAL : " & CStr(gtotalpack))

                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 6
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 6, Format(totpurchaserate, "#######0.0"))

                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 10
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 10, Format(totsupprate, "########0.00"))


                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 12
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 12, Format(totupprate, "########0.00"))

                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 14
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 14, Format(totmrp, "########0.00"))


                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 16
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 16, Format(totnetrate, "########0.00"))

                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 18
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 18, Format(tottraderate, "########0.00"))

                        .mshflexgrid1.row = result
                        .mshflexgrid1.col = 20
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(result, 20, Format(totinstrate, "########0.00"))

                        result = result + 1
                        If result >= .MSHFlexGrid1.Rows Then
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                        End If


                    End If

                    .MSHFlexGrid1.set_TextMatrix(result, 0, rcdstk.Fields("pno1").Value)
                    .MSHFlexGrid1.set_TextMatrix(result, 1, rcdstk.Fields("pname").Value)
                    .MSHFlexGrid1.set_TextMatrix(result, 2, rcdstk.Fields("pack1").Value & " X " & rcdstk.Fields("pack2").Value)
                    .MSHFlexGrid1.set_TextMatrix(result, 3, rcdstk.Fields("groupname").Value)

                    gtotalpack = 0
                    totpurchaserate = 0
                    totsupprate = 0
                    totupprate = 0
                    totmrp = 0
                    totnetrate = 0
                    tottraderate = 0
                    totinstrate = 0
                    totalcomp = totalcomp + 1
                End If


                .MSHFlexGrid1.set_TextMatrix(result, 4, rcdstk.Fields("batchno").Value)


                If Not IsDBNull(rcdstk.Fields("expdate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(result, 5, Format(rcdstk.Fields("expdate").Value, "dd/MM/yy"))
                End If

                If Not IsDBNull(rcdstk.Fields("quantity").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(result, 6, Format(rcdstk.Fields("quantity").Value, "########0.0##"))
                End If


                If Not IsDBNull(rcdstk.Fields("noofcase").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(result, 7, rcdstk.Fields("noofcase").Value)
                End If

                If rcdstk.Fields("noofcase").Value > 0 Then
                    eval = 0
                    eval = (rcdstk.Fields("quantity").Value) / rcdstk.Fields("noofcase").Value
                    rcdtotevals = rcdtotevals + eval
                    .MSHFlexGrid1.set_TextMatrix(result, 8, Format(eval, "########."))
                Else
                    .MSHFlexGrid1.set_TextMatrix(result, 8, 0)
                End If


                If Not IsDBNull(rcdstk.Fields("purchaserate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(result, 9, DecimalUpto24Num(rcdstk.Fields("purchaserate").Value))
                End If

                If Not IsDBNull(rcdstk.Fields("purchaserate").Value) And Not IsDBNull(rcdstk.Fields("quantity").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(result, 10, Format(rcdstk.Fields("purchaserate").Value * rcdstk.Fields("quantity").Value, "########0.00"))
                End If


                .MSHFlexGrid1.set_TextMatrix(result, 11, DecimalUpto24Num(rcdstk.Fields("salerate").Value))
                .MSHFlexGrid1.set_TextMatrix(result, 12, Format((rcdstk.Fields("salerate").Value) * (rcdstk.Fields("quantity").Value), "########0.00"))


                .MSHFlexGrid1.set_TextMatrix(result, 13, Format(rcdstk.Fields("mrp").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(result, 14, Format((rcdstk.Fields("mrp").Value) * (rcdstk.Fields("quantity").Value), "########0.00"))


                .MSHFlexGrid1.set_TextMatrix(result, 15, Format(Val(rcdstk.Fields("netrate").Value), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(result, 16, Format(Val(rcdstk.Fields("netrate").Value) * (rcdstk.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(result, 17, DecimalUpto24Num(rcdstk.Fields("traderate").Value))
                .MSHFlexGrid1.set_TextMatrix(result, 18, Format((rcdstk.Fields("traderate").Value) * (rcdstk.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(result, 19, DecimalUpto24Num(rcdstk.Fields("instrate").Value))
                .MSHFlexGrid1.set_TextMatrix(result, 20, Format((rcdstk.Fields("instrate").Value) * (rcdstk.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(result, 21, rcdstk.Fields("purchasetax").Value)
                .MSHFlexGrid1.set_TextMatrix(result, 22, rcdstk.Fields("saletax").Value)

                If rcompname.Length > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(result, 23, rcompname)
                End If

                CompanyCode = rcdstk.Fields("CompanyName").Value
                comppname = rcdstk.Fields("pname").Value
                gtotalpack = gtotalpack + 1
                gtotalquantity = gtotalquantity + Val((rcdstk.Fields("quantity").Value))
                totpurchaserate = totpurchaserate + Val((rcdstk.Fields("quantity").Value))
                totevals(6) = totevals(6) + Val(rcdstk.Fields("quantity").Value)
                If Not IsDBNull(rcdstk.Fields("purchaserate").Value) And Not IsDBNull(rcdstk.Fields("quantity").Value) Then
                    prupprate = prupprate + Val((rcdstk.Fields("purchaserate").Value) * (rcdstk.Fields("quantity").Value))

                End If
                If Not IsDBNull(rcdstk.Fields("purchaserate").Value) And Not IsDBNull(rcdstk.Fields("quantity").Value) Then
                    totsupprate = totsupprate + Val(rcdstk.Fields("purchaserate").Value * rcdstk.Fields("quantity").Value)
                End If
                If Not IsDBNull(rcdstk.Fields("purchaserate").Value) And Not IsDBNull(rcdstk.Fields("quantity").Value) Then
                    totevals(8) = totevals(8) + Val((rcdstk.Fields("purchaserate").Value) * (rcdstk.Fields("quantity").Value))
                End If
                tupprate = tupprate + Val((rcdstk.Fields("purchaserate").Value) * (rcdstk.Fields("quantity").Value))

                totsalerate = totsalerate + Val((rcdstk.Fields("salerate").Value) * (rcdstk.Fields("quantity").Value))
                totupprate = totupprate + Val((rcdstk.Fields("salerate").Value) * (rcdstk.Fields("quantity").Value))
                totevals(10) = totevals(10) + Val((rcdstk.Fields("salerate").Value) * (rcdstk.Fields("quantity").Value))
                mrpprate = mrpprate + Val((rcdstk.Fields("mrp").Value) * (rcdstk.Fields("quantity").Value))
                totmrp = totmrp + Val((rcdstk.Fields("mrp").Value) * (rcdstk.Fields("quantity").Value))
                totevals(12) = totevals(12) + Val((rcdstk.Fields("mrp").Value) * (rcdstk.Fields("quantity").Value))
                tsupprate = tsupprate + Val(Format((Val(rcdstk.Fields("netrate").Value) * (rcdstk.Fields("quantity").Value)), "########0.00"))
                totnetrate = totnetrate + Val(Format((Val(rcdstk.Fields("netrate").Value) * (rcdstk.Fields("quantity").Value)), "########0.00"))
                totevals(14) = totevals(14) + Val(Format((Val(rcdstk.Fields("netrate").Value) * (rcdstk.Fields("quantity").Value)), "########0.00"))
                trapprate = trapprate + Val(rcdstk.Fields("traderate").Value * rcdstk.Fields("quantity").Value)
                tottraderate = tottraderate + Val(rcdstk.Fields("traderate").Value * rcdstk.Fields("quantity").Value)
                totevals(16) = totevals(16) + Val(rcdstk.Fields("traderate").Value * rcdstk.Fields("quantity").Value)
                instrate = instrate + Val(rcdstk.Fields("instrate").Value * rcdstk.Fields("quantity").Value)
                totinstrate = totinstrate + Val(rcdstk.Fields("instrate").Value * rcdstk.Fields("quantity").Value)
                totevals(18) = totevals(18) + Val(rcdstk.Fields("instrate").Value * rcdstk.Fields("quantity").Value)

                gtotalgroup = gtotalgroup + 1
                GStotNumbers = GStotNumbers + 1

                result = result + 1
                If GStotNumbers Mod tempgrd = 0 Then
                    If JK_ReSetProgressbar("All Batchwise, Stock Evaluation ", "Preparing...", rcdstk.RecordCount, GStotNumbers, CStr(GStotNumbers) & " Of " & CStr(rcdstk.RecordCount) & " Rows", -1) = True Then
                        rcdstk.Close()
                        mycn.Close()
                        Exit Sub
                    End If
                End If

                If result >= .MSHFlexGrid1.Rows Then
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                End If

nextrecordmain:

                rcdstk.MoveNext()
            Loop

            If gtotalpack > 1 Then
                .mshflexgrid1.row = result
                .mshflexgrid1.col = 3
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 3, "TOTAL : " & CStr(gtotalpack))

                .mshflexgrid1.row = result
                .mshflexgrid1.col = 6
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 6, Format(totpurchaserate, "#######0.0"))


                .mshflexgrid1.row = result
                .mshflexgrid1.col = 10
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 10, Format(totsupprate, "########0.00"))

                .mshflexgrid1.row = result
                .mshflexgrid1.col = 12
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 12, Format(totupprate, "########0.00"))


                .mshflexgrid1.row = result
                .mshflexgrid1.col = 14
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 14, Format(totmrp, "########0.00"))


                .mshflexgrid1.row = result
                .mshflexgrid1.col = 16
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 16, Format(totnetrate, "########0.00"))


                .mshflexgrid1.row = result
                .mshflexgrid1.col = 18
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 18, Format(tottraderate, "########0.00"))

                .mshflexgrid1.row = result
                .mshflexgrid1.col = 20
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(result, 20, Format(totinstrate, "########0.00"))

                result = result + 1
                If result >= .MSHFlexGrid1.Rows Then
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                End If

            End If

            If tempstate1 <> "" Then
                If gtotalgroup > 0 Then
                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 1
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 1, "L TOTAL : ")

                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 6
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 6, Format(totevals(6), "#######0.0"))


                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 8
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 8, Format(totevals(8), "########0.00"))

                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 10
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 10, Format(totevals(10), "########0.00"))

                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 12
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 12, Format(totevals(12), "########0.00"))


                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 14
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 14, Format(totevals(14), "########0.00"))


                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 16
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 16, Format(totevals(16), "########0.00"))


                    .mshflexgrid1.row = result
                    .mshflexgrid1.col = 18
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(result, 18, Format(totevals(18), "########0.00"))

                    result = result + 1
                    If result >= .MSHFlexGrid1.Rows Then
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
                    End If

                End If
                totevals(6) = 0
                totevals(8) = 0
                totevals(10) = 0
                totevals(12) = 0
                totevals(14) = 0
                totevals(16) = 0
                totevals(18) = 0
            End If


            If Not IsNothing(rcdstk) Then
                If rcdstk.State = ADODB.ObjectStateEnum.adStateOpen Then rcdstk.Close()
                rcdstk = Nothing
            End If

            result = result + 1

            If result >= .MSHFlexGrid1.Rows Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + maxgrd
            End If

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow


            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 12
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 14
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow


            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 16
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 18
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.Row = result
            .MSHFlexGrid1.Col = 20
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.set_TextMatrix(result, 1, "G TOTAL : " & CStr(totalcomp))


            .MSHFlexGrid1.set_TextMatrix(result, 6, Format(gtotalquantity, "#######0.0"))


            .MSHFlexGrid1.set_TextMatrix(result, 8, Format(rcdtotevals, "########0.00"))

            .MSHFlexGrid1.set_TextMatrix(result, 10, Format(tupprate, "########0.00"))

            .MSHFlexGrid1.set_TextMatrix(result, 12, Format(totsalerate, "########0.00"))

            .MSHFlexGrid1.set_TextMatrix(result, 14, Format(mrpprate, "########0.00"))


            .MSHFlexGrid1.set_TextMatrix(result, 16, Format(tsupprate, "########0.00"))

            .MSHFlexGrid1.set_TextMatrix(result, 18, Format(trapprate, "########0.00"))


            .MSHFlexGrid1.set_TextMatrix(result, 20, Format(instrate, "########0.00"))


            result = result + 1

            .MSHFlexGrid1.Rows = result + 1
            JK_CloseProgressbar()

            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

        End With

        mycn.Close()
        rcdstk = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' A product's bold TOTAL row of the stock evaluation reports (.320, .321, .323, .326), written in
    ''' row r before its level closes: "TOTAL : " and the batch count in column 3, the quantity to one
    ''' decimal in column qtyCol, and the values to two decimals in every second column from firstCol.
    ''' </summary>
    Private Sub SK_StockEvaluationProductTotal(ByVal grid As Object, ByVal r As Integer, ByVal count As Integer, ByVal qtyCol As Integer, ByVal qty As Double, ByVal firstCol As Integer, ByVal ParamArray values() As Double)
        grid.row = r
        grid.col = 3
        grid.cellfontbold = True
        grid.set_TextMatrix(r, 3, "TOTAL : " & count)
        grid.row = r
        grid.col = qtyCol
        grid.cellfontbold = True
        grid.set_TextMatrix(r, qtyCol, Format(qty, "#######0.0"))
        For k As Integer = 0 To values.Length - 1
            grid.row = r
            grid.col = firstCol + 2 * k
            grid.cellfontbold = True
            grid.set_TextMatrix(r, firstCol + 2 * k, Format(values(k), "########0.00"))
        Next
    End Sub
End Class
