Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Sub AnalysisProductParty(ByVal myform As Object, ByVal constring As Object, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Object, ByVal cdt2 As Object, ByVal qtype As Object, ByVal p_Prod As Object, ByVal PartyName As Object, ByVal LoginOperator As Object, ByVal RptMenuPath As Object, ByVal RptLegend As Object, ByVal letterformat As Object)

        On Error Resume Next
        Dim Errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection

        cn.Open(constring)

        Dim rs As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        myform.text = "Sales Report, Product Wise Party Report"
        myform.Label3.text = "Sales Report, Product Wise Party Report" + PartyName + " From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        Dim inTrow As Integer
        Dim intCol As Integer
        Dim IntprogessRep As Integer
        Dim int01 As Integer
        Dim prgbartitle As Integer
        Dim qry1 As String
        Dim qrydb As String
        Dim qrytotal As String
        Dim StrMsg As String

        Dim ProgressBar1 As String = "Product Wise Party Sales Report From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")

        Dim RowCount2 As Long
        Dim RowCount3 As Long

        With myform
            inTrow = 2

            If qtype = 1 Then
                qrytotal = "SELECT " & _
                       "'TOTAL : ' AS  [PARTY NAME],'' AS [LAST SRATE]," & _
                       "Sum(saledetail.quantity) AS Qty, " & _
                       "Sum(saledetail.freequantity) AS Free, " & _
                       "Sum(saledetail.repqty) AS Repl, " & _
                       "format(Sum((quantity*rate)),'########0.00') AS Amt," & _
                       "format( sum(saledetail.netamount),'########0.00') as NetAmt," & _
                       "Sum(saledetail.quantity*product.weight) as Weight , " & _
                       " product.pname AS ProductName,3 as type1" & _
                       " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " & _
                       "LEFT JOIN product ON saledetail.pno1 = product.pno1 " & _
                       "WHERE sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" & _
                       "AND party.accounttype=1" & _
                       " GROUP BY " & _
                       " product.pname  "

                qrydb = "select product.pname as [party Name],'' AS [LAST SRATE],'' as Qty,'' as Free,'' as Repl,'' as Amt,'' as NetAmt,'' as Weight,product.pname as ProductName,1 as type1 " & _
                        " from (product right join saledetail on saledetail.pno1=product.pno1) left join sale on sale.invno=saledetail.invno" & _
                        " where product.pno1 in(" & p_Prod & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "

                qry1 = "SELECT party.pname AS [PARTY / PRODUCT]," + _
                        "FORMAT( VAL(LAST( saledetail.rate)),'########0.00') AS [LAST SRATE]," + _
                        " Sum(saledetail.quantity) AS QTY, " + _
                        "Sum(saledetail.freequantity) AS FREE," + _
                        " Sum(saledetail.repqty) AS RPL," + _
                        " format(Sum((quantity*rate)),'########0.00') AS AMT," + _
                        "format( sum(saledetail.netamount),'########0.00') as [NET AMT]," + _
                        "Sum(saledetail.quantity*product.weight) as WEIGHT , " + _
                        " product.pname AS ProductName,2 as type1" + _
                        " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " + _
                        "LEFT JOIN product ON saledetail.pno1 = product.pno1 " & _
                        "WHERE sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" & _
                        "AND party.accounttype=1" & _
                        " GROUP BY " & _
                        "party.pname, product.pname"

                qry1 = qry1 + " union " + qrydb + " UNION " + qrytotal + "ORDER BY  ProductName,type1,[Party / Product] "


            ElseIf qtype = 2 Then

                qrytotal = "SELECT " & _
                       "'TOTAL : ' AS [Party Name],'' AS [LAST SRATE]," & _
                       "Sum(transferoutdetail.quantity) AS Qty, " & _
                       "Sum(transferoutdetail.freequantity) AS FreeQty, " & _
                       "Sum(transferoutdetail.repqty) AS Repl, " & _
                       "format(Sum((quantity*rate)),'#######0.00') AS Amt," & _
                       "format(sum(transferoutdetail.netamount),'########0.00') as NetAmt ," & _
                       "Sum(transferoutdetail.quantity*product.weight) as Weight , " & _
                       "product.pname AS ProductName ,3 as type1" & _
                       " FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode)" & _
                       " LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 " & _
                       "WHERE transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" & _
                       "AND party.accounttype=1" & _
                       " GROUP BY " & _
                       " product.pname "

                qrydb = "select product.pname as [party Name],'' AS [LAST SRATE],'' as Qty,'' as Free,'' as Repl,'' as Amt,'' as NetAmt,'' as Weight, product.pname as ProductName,1 as type1 " & _
                        " from (product right join transferoutdetail on transferoutdetail.pno1=product.pno1) left join transferout on transferout.invno=transferoutdetail.invno" & _
                        " where product.pno1 in(" & p_Prod & ") and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "

                qry1 = "SELECT party.pname AS [Party Name]," + _
                        "FORMAT( VAL(LAST( transferoutdetail.rate)),'########0.00') AS [LAST SRATE]," + _
                        "Sum(transferoutdetail.quantity) AS Qty, " + _
                        "Sum(transferoutdetail.freequantity) AS FreeQty," + _
                        " Sum(transferoutdetail.repqty) AS Repl," + _
                        " format(Sum((quantity*rate)),'#######0.00') AS Amt," + _
                        "format(sum(transferoutdetail.netamount),'########0.00') as NetAmt," + _
                        " Sum(transferoutdetail.quantity*product.weight) as Weight , " + _
                        "product.pname AS ProductName ,2 as type1" + _
                        " FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode)" + _
                        " LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 " + _
                        "WHERE transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" & _
                        "AND party.accounttype=1" + _
                        " GROUP BY " + _
                        "party.pname, product.pname "


                qry1 = qry1 + " union " + qrydb + " UNION " + qrytotal + "ORDER BY  ProductName,type1,[Party Name] "

            ElseIf qtype = 3 Then

                qrytotal = "SELECT " & _
                      "'TOTAL : ' AS [Party Name],'' AS [LAST SRATE]," & _
                      "SUM(Qty) AS Qty," & _
                      "SUM(FreeQty) AS FreeQty," & _
                      "SUM(ReplQty) AS ReplQty,sum(AAmt) as Amt," & _
                      "SUM(NetAmt) AS NetAmt,sum(Weight) as Weight,ProductName,3 as type1" & _
                      " FROM ( " & _
                      "SELECT" & _
                      " LAST( saledetail.rate) AS RATE1," & _
                      " Sum(saledetail.quantity) AS Qty," & _
                      " Sum(saledetail.freequantity) AS FreeQty," & _
                      " Sum(saledetail.repqty) AS ReplQty," & _
                      " Sum((quantity*rate)) AS AAmt," & _
                      " Sum(saledetail.netamount) AS NetAmt,Sum(saledetail.quantity*product.weight) as Weight ," & _
                      " party.pname AS PartyName," & _
                      " product.pname AS ProductName" & _
                      " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " & _
                      "LEFT JOIN product ON saledetail.pno1 = product.pno1 WHERE sale.invdate between #" & p_Dt1 & "#" & _
                      " and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" & _
                      "AND party.accounttype=1 GROUP BY party.pname, product.pname " & _
                      "UNION " & _
                      "SELECT LAST( transferoutdetail.rate) AS RATE1,Sum(transferoutdetail.quantity) AS Qty," & _
                      " Sum(transferoutdetail.freequantity) AS FreeQty," & _
                      " Sum(transferoutdetail.repqty) " & _
                      "AS ReplQty," & _
                      " Sum((quantity*rate)) AS AAmt," & _
                      " Sum(transferoutdetail.netamount) AS NetAmt,Sum(transferoutdetail.quantity*product.weight) as Weight ," & _
                      " party.pname AS PartyName, " & _
                      "product.pname AS ProductName " & _
                      "FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno)" & _
                      " LEFT JOIN party ON transferout.pcode = party.pcode) " & _
                      "LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 " & _
                      "WHERE transferout.invdate between #" & p_Dt1 & "#" & _
                      " and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" & _
                      "AND party.accounttype=1" + _
                      " GROUP BY " + _
                      "party.pname, product.pname)" + _
                      " GROUP BY ProductName"

                qrydb = "select product.pname as [party Name],'' AS [LAST SRATE],'' as Qty,'' as Free,'' as Repl,'' as Amt,'' as NetAmt,'' as Weight " + _
                        ",product.pname as ProductName,1 as type1 " & _
                         " from product where product.pno1 in(" & p_Prod & ")"

                qry1 = "SELECT partyname as [PARTY / PRODUCT]," + _
                       "FORMAT(VAL(LAST(RATE1)),'########0.00') AS [LAST SRATE]," + _
                       "SUM(Qty) AS [QTY]," + _
                       "SUM(FreeQty) AS [FREE QTY]," + _
                       "SUM(ReplQty) AS [RPL QTY],FORMAT(Sum(AAmt),'########0.00') as AMT," + _
                       "FORMAT(SUM(NetAmt),'########0.00') AS [NET AMT],sum(Weight) as WEIGHT,ProductName,2 as type1" + _
                       " FROM ( " + _
                       "SELECT" & _
                       " LAST( saledetail.rate) AS RATE1," & _
                       " Sum(saledetail.quantity) AS Qty," & _
                       " Sum(saledetail.freequantity) AS FreeQty," & _
                       " Sum(saledetail.repqty) AS ReplQty," & _
                       " Sum((quantity*rate)) AS AAmt," & _
                       " Sum(saledetail.netamount) AS NetAmt,Sum(saledetail.quantity*product.weight) as Weight ," & _
                       " party.pname AS PartyName," & _
                       " product.pname AS ProductName" & _
                       " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " & _
                       "LEFT JOIN product ON saledetail.pno1 = product.pno1 WHERE sale.invdate between #" & p_Dt1 & "#" & _
                       " and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" & _
                       "AND party.accounttype=1 GROUP BY party.pname, product.pname " & _
                       "UNION " & _
                       "SELECT LAST( transferoutdetail.rate) AS RATE1, Sum(transferoutdetail.quantity) AS Qty," & _
                       " Sum(transferoutdetail.freequantity) AS FreeQty," & _
                       " Sum(transferoutdetail.repqty) " & _
                       "AS ReplQty," & _
                       " Sum((quantity*rate)) AS AAmt," & _
                       " Sum(transferoutdetail.netamount) AS NetAmt,Sum(transferoutdetail.quantity*product.weight) as Weight ," & _
                       " party.pname AS PartyName, " & _
                       "product.pname AS ProductName " & _
                       "FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno)" & _
                       " LEFT JOIN party ON transferout.pcode = party.pcode) " & _
                       "LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 WHERE transferout.invdate between #" & p_Dt1 & "#" & _
                       " and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" & _
                       "AND party.accounttype=1" + _
                       " GROUP BY" + _
                       " party.pname, product.pname)" + _
                       " GROUP BY ProductName,PartyName"

                qry1 = qry1 + " union " + qrydb + " UNION " + qrytotal + " ORDER BY  ProductName,type1,[Party / Product] "

            End If
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(qry1, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs.RecordCount > 0 Then

                .MSHFlexGrid1.rows = 2

                .MSHFlexGrid1.set_Cols(rs.Fields.Count)

                For int01 = 0 To rs.Fields.Count - 1
                    .MSHFlexGrid1.set_TextMatrix(0, int01, rs.Fields(int01).Name)
                Next int01

                inTrow = 1

                Do While Not rs.EOF
                    For intCol = 0 To rs.Fields.Count - 1
                        If Not IsDBNull(rs.Fields(intCol).Value) Then
                            .MSHFlexGrid1.set_TextMatrix(inTrow, intCol, rs.Fields(intCol).Value)
                        End If
                    Next intCol
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    inTrow = inTrow + 1
                    rs.MoveNext()
                Loop

            End If
            .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols - 2)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 1300)
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColWidth(3, 1100)
            .MSHFlexGrid1.set_ColWidth(4, 1000)
            .MSHFlexGrid1.set_ColWidth(5, 1500)

            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_ColWidth(6, 1500)

            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColWidth(7, 1000)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)


            RowCount2 = rs.RecordCount

            For inTrow = 1 To (.MSHFlexGrid1.rows - 1)
                If letterformat = 0 Then
                    IntprogessRep = IntprogessRep + 1
                    IntprogessRep = inTrow
                    RowCount3 = IntprogessRep
                    ProgressBar1 = "Sales Report, Product Party Wise From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")
                    If Val(RowCount3) = 1 Then
                        prgbartitle = pmsSetProcess("Please Wait !!! Preparing Report.....", ProgressBar1)
                    Else
                        If pmsProcessStatus(prgbartitle, "") = True Then
                            pmsCloseProcess(prgbartitle)
                            rs.Close()
                            cn.Close()
                            Exit Sub
                        End If
                    End If
                    StrMsg = "Gathering Information....."
                End If

                If .MSHFlexGrid1.get_TextMatrix(inTrow, 1) = "" Then
                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 0
                    .MSHFlexGrid1.Cellfontbold = True
                End If

                If .MSHFlexGrid1.gET_TextMatrix(inTrow, 0) = "TOTAL : " Then
                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 0
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 1
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 2
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 3
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 4
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 6
                    .MSHFlexGrid1.Cellfontbold = True

                    .MSHFlexGrid1.Row = inTrow
                    .MSHFlexGrid1.col = 7
                    .MSHFlexGrid1.Cellfontbold = True

                End If
            Next inTrow

            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If

            .MSHFlexGrid1.addItem("", 1)
            If qtype = 1 Then
                qrydb = "SELECT " & _
                        "Sum(saledetail.quantity) AS Qty, " & _
                        "Sum(saledetail.freequantity) AS Free, " & _
                        "Sum(saledetail.repqty) AS Repl, " & _
                        "format(Sum((quantity*rate)),'########0.00') AS Amt,sum(saledetail.netamount) as ntamt," & _
                        "Sum(saledetail.quantity*product.weight) as Weight  " & _
                        " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " & _
                        "LEFT JOIN product ON saledetail.pno1 = product.pno1 WHERE sale.invdate between #" & p_Dt1 & "# " & _
                        "and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" + _
                        "AND party.accounttype=1  "
            ElseIf qtype = 2 Then
                qrydb = "SELECT " & _
                        "Sum(transferoutdetail.quantity) AS Qty, " & _
                        "Sum(transferoutdetail.freequantity) AS Free, " & _
                        "Sum(transferoutdetail.repqty) AS Repl, " & _
                        "format(Sum((quantity*rate)),'#######0.00') AS Amt,sum(transferoutdetail.netamount) as ntamt,Sum(transferoutdetail.quantity*product.weight) as Weight " & _
                        " FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno) LEFT JOIN party ON transferout.pcode = party.pcode)" & _
                        " LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 WHERE transferout.invdate between #" & p_Dt1 & "#" & _
                        " and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" + _
                        "AND party.accounttype=1"
            ElseIf qtype = 3 Then
                qrydb = "SELECT " & _
                        "SUM(Qty) AS Qty," & _
                        "SUM(FreeQty) AS Free," & _
                        "SUM(ReplQty) AS Repl," & _
                        "SUM(NetAmt) AS Amt,sum(netamts) as ntamt,sum(Weight) as Weight" & _
                        " FROM ( " & _
                        "SELECT" & _
                        " Sum(saledetail.quantity) AS Qty," & _
                        " Sum(saledetail.freequantity) AS FreeQty," & _
                        " Sum(saledetail.repqty) AS ReplQty," & _
                        " Sum((quantity*rate)) AS NetAmt,sum(saledetail.netamount) as netamts,Sum(saledetail.quantity*product.weight) as Weight " & _
                        " , party.pname AS PartyName, " & _
                        "product.pname AS ProductName " & _
                        " FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN party ON sale.pcode = party.pcode) " & _
                        "LEFT JOIN product ON saledetail.pno1 = product.pno1 WHERE sale.invdate between #" & p_Dt1 & "#" & _
                        " and #" & p_Dt2 & "# and saledetail.pno1 in (" & p_Prod & ")" + _
                        "AND party.accounttype=1 GROUP BY party.pname, " & _
                        "product.pname " & _
                        "UNION " & _
                        "SELECT" & _
                        " Sum(transferoutdetail.quantity) AS Qty," & _
                        " Sum(transferoutdetail.freequantity) AS FreeQty," & _
                        " Sum(transferoutdetail.repqty) " & _
                        "AS ReplQty," & _
                        " Sum((quantity*rate)) AS NetAmt,sum(transferoutdetail.netamount) as netamts,Sum(transferoutdetail.quantity*product.weight) as Weight  , party.pname AS PartyName, " & _
                        "product.pname AS ProductName " & _
                        " FROM ((transferout LEFT JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno)" & _
                        " LEFT JOIN party ON transferout.pcode = party.pcode) " & _
                        "LEFT JOIN product ON transferoutdetail.pno1 = product.pno1 WHERE transferout.invdate between #" & p_Dt1 & "#" & _
                        " and #" & p_Dt2 & "# and transferoutdetail.pno1 in (" & p_Prod & ")" + _
                        "AND party.accounttype=1" + _
                        " GROUP BY party.pname, product.pname) "

            End If
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(qrydb, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs.RecordCount > 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                inTrow = inTrow + 1
                .MSHFlexGrid1.set_TextMatrix(inTrow, 0, "G TOTAL : ")
                .MSHFlexGrid1.set_TextMatrix(inTrow, 2, rs.Fields("QTY").Value)
                .MSHFlexGrid1.set_TextMatrix(inTrow, 3, rs.Fields("FREE").Value)
                .MSHFlexGrid1.set_TextMatrix(inTrow, 4, rs.Fields("REPL").Value)
                .MSHFlexGrid1.set_TextMatrix(inTrow, 5, rs.Fields("AMT").Value)
                .MSHFlexGrid1.set_TextMatrix(inTrow, 6, rs.Fields("ntamt").Value)
                .MSHFlexGrid1.set_TextMatrix(inTrow, 7, rs.Fields("Weight").Value)
                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = inTrow
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            End If
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            inTrow = inTrow + 1
            .MSHFlexGrid1.fixedrows = 1

            pmsCloseProcess(prgbartitle)
            WriteUserlog(myform.Text, Mid(myform.label3.Text, 1, 200), constring, LoginOperator)


            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If

        End With
        cn.Close()
        rs = Nothing

        GC.Collect()
    End Sub

End Class
