Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    Public Sub StockStatusEvaluationWithOutBatchCompany(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_Company As String, ByVal C_Name As String, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As Object, ByVal letterformat As Integer)

        Dim i As Integer
        Dim j1 As Integer
        Dim cntrec As Integer = 0
        Dim sqlstring As String
        Dim comp As Double
        Dim legend As String

        Dim tq As Double = 0

        Dim total_t1 As Double = 0
        Dim total_t4 As Double = 0
        Dim total_t6 As Double = 0
        Dim total_t7 As Double = 0

        Dim g_total_t1 As Double = 0
        Dim g_total_t2 As Double = 0
        Dim g_total_t3 As Double = 0
        Dim g_total_t4 As Double = 0
        Dim g_total_t6 As Double = 0
        Dim g_total_t7 As Double = 0

        Dim a1 As Double = 0
        Dim tc As Double = 0

        Dim compcode As String
        Dim lastcompcode As String
        Dim a As Double
        Dim arv As Integer
        Dim succ As Integer
        Dim gtotqty As Double = 0
        Dim casval As String
        Dim glTotalCount As Long
        Dim ssUserLogText As String

        On Error Resume Next
        Dim MyErrorObj As New clsPmsErrorLog
        Dim sqlconstring As New ADODB.Connection
        sqlconstring.Open(constring)
        Dim rs As New Recordset

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.Text = "|| Stock Evaluation, Company Without Batch ||"
        If C_Name <> "" Then
            myform.Label3.Text = "Company Without Batch Wise, Stock Evaluation  : " & C_Name & " As On " & VB.Format(Now.Date, "dd/MM/yy")
            legend = "Company Without Batch Wise, Stock Evaluation  : " & C_Name & " As On " & VB.Format(Now.Date, "dd/MM/yy")
        Else
            myform.Label3.Text = "Company Without Batch Wise, Stock Evaluation On " & VB.Format(Now.Date, "dd/MM/yy")
            legend = "Company Without Batch Wise, Stock Evaluation On " & VB.Format(Now.Date, "dd/MM/yy")
        End If

        With myform.MSHFlexGrid1
            Dim mshhead(18) As String
            mshhead(1) = "NO"
            mshhead(2) = "COMPANY / PRODUCT"
            mshhead(3) = "GROUP NAME"
            mshhead(4) = "QTY"
            mshhead(5) = "PUR RATE"
            mshhead(6) = "PUR EVAL"
            mshhead(7) = "SALE RATE"
            mshhead(8) = "SALE EVAL"
            mshhead(9) = "MRP"
            mshhead(10) = "MRP EVAL"
            mshhead(11) = "NET RATE"
            mshhead(12) = "NET EVAL"
            mshhead(13) = "TRADE RATE"
            mshhead(14) = "TRADE EVAL"
            mshhead(15) = "INST RATE"
            mshhead(16) = "INST EVAL"
            mshhead(17) = "CASES"

            .Rows = 3
            .set_Cols(17)
            .FixedROWS = 1


            .set_ColWidth(0, 1000)
            .set_ColWidth(1, 3000)
            .set_ColWidth(2, 2000)
            .set_ColWidth(3, 1200)
            .set_ColWidth(4, 1200)
            .set_ColWidth(5, 1500)
            .set_ColWidth(6, 1200)
            .set_ColWidth(7, 1500)
            .set_ColWidth(8, 1200)
            .set_ColWidth(9, 1500)
            .set_ColWidth(10, 1500)
            .set_ColWidth(11, 1500)
            .set_ColWidth(12, 1500)
            .set_ColWidth(13, 1500)
            .set_ColWidth(14, 1500)
            .set_ColWidth(15, 1500)
            .set_ColWidth(16, 1000)


            For i = 0 To 16
                .set_TextMatrix(0, i, mshhead(i + 1))
            Next

            .set_ColAlignment(0, 1)
            .set_ColAlignmentfixed(0, 1)

            .set_ColAlignment(1, 1)
            .set_ColAlignmentfixed(1, 1)

            .set_ColAlignment(2, 1)
            .set_ColAlignmentfixed(2, 1)

            .set_ColAlignment(3, 7)
            .set_ColAlignmentfixed(3, 7)

            .set_ColAlignment(4, 7)
            .set_ColAlignmentfixed(4, 7)

            .set_ColAlignment(5, 7)
            .set_ColAlignmentfixed(5, 7)

            .set_ColAlignment(6, 7)
            .set_ColAlignmentfixed(6, 7)

            .set_ColAlignment(7, 7)
            .set_ColAlignmentfixed(7, 7)

            .set_ColAlignment(8, 7)
            .set_ColAlignmentfixed(8, 7)

            .set_ColAlignment(9, 7)
            .set_ColAlignmentfixed(9, 7)

            .set_ColAlignment(10, 7)
            .set_ColAlignmentfixed(10, 7)

            .set_ColAlignment(11, 7)
            .set_ColAlignmentfixed(11, 7)

            .set_ColAlignment(12, 7)
            .set_ColAlignmentfixed(12, 7)

            .set_ColAlignment(13, 7)
            .set_ColAlignmentfixed(13, 7)

            .set_ColAlignment(14, 7)
            .set_ColAlignmentfixed(14, 7)

            .set_ColAlignment(15, 7)
            .set_ColAlignmentfixed(15, 7)

            .set_ColAlignment(16, 7)
            .set_ColAlignmentfixed(16, 7)

        End With


        arv = 2

        sqlstring = "SELECT " & _
                    "iif(Sum(stock.quantity) is null,0,Sum(stock.quantity)) AS q1, " & _
                    "iif(Sum(stock.quantity*stock.mrp)is null,0,Sum(stock.quantity*stock.mrp)) AS t1, " & _
                    "iif(Sum(stock.quantity*stock.purchaserate)is null,0,Sum(stock.quantity*stock.purchaserate)) AS t2, " & _
                    "iif(Sum(stock.quantity*stock.salerate)is null,0,Sum(stock.quantity*stock.salerate)) AS t3, " & _
                    "iif(Sum(stock.quantity*stock.netrate)is null,0,Sum(stock.quantity* iif(stock.netrate is null,0,val(stock.netrate)))) AS t4, " & _
                    "iif(Sum(stock.quantity*stock.instrate)is null,0,Sum(stock.quantity*stock.instrate)) AS t5, " & _
                    "iif(Sum(stock.quantity*stock.traderate)is null,0,Sum(stock.quantity*stock.traderate)) AS t6, " & _
                    "iif(Sum(stock.quantity*stock.msrrate)is null,0,Sum(stock.quantity*stock.msrrate)) AS t7, " & _
                    "iif(Max(stock.mrp)is null,0,Max(stock.mrp)) AS p2, " & _
                    "iif(Max(stock.purchaserate) is null,0,Max(stock.purchaserate)) AS p3, " & _
                    "iif(Max(stock.salerate)is null,0,Max(stock.salerate)) AS p4, " & _
                    "iif(Max(stock.msrrate)is null,0,Max(stock.msrrate)) AS p5, " & _
                    "iif(Max(stock.instrate)is null,0,Max(stock.instrate)) AS p6, " & _
                    "iif(Max(stock.netrate)is null,0,Max(stock.netrate)) AS p7, " & _
                    "iif(Max(stock.traderate)is null,0,Max(stock.traderate)) AS p8, " & _
                    "product.pno1, product.pname, product.groupname, " & _
                    "party.pname as CompanyName,product.noofcase as noofcase " & _
                    "FROM (stock INNER JOIN product ON stock.pno1 = product.pno1) " & _
                    "INNER JOIN party ON product.company = party.pcode " & _
                    "WHERE product.company in (" & p_Company & ") GROUP BY product.pno1, product.pname, product.groupname,party.pname,product.noofcase order by party.pname,product.pname"

        'Changed the product and party join on pcode instead of pname

        rs = Nothing
        rs = New Recordset
        rs.Open(sqlstring, sqlconstring, CursorTypeEnum.adOpenStatic)
        If rs.State <> ObjectStateEnum.adStateOpen Then
            sqlconstring.Close()
            Exit Sub
        End If


        If rs.RecordCount > 0 Then
            rs.MoveFirst()
        End If

        Do While Not rs.EOF
            If rs.Fields("q1").Value <> 0 Then
                compcode = rs.Fields("CompanyName").Value

                If LTrim(RTrim(compcode)) <> LTrim(RTrim(lastcompcode)) Then

                    If letterformat = 0 Then
                    glTotalCount = cntrec + 1
                    legend = "Stock Evaluation, Company Without Batch From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
                    If Val(glTotalCount) = 1 Then
                        succ = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", legend)
                    ElseIf SK_ModGlobal.pmsProcessStatus(succ, "") Then
                        rs.Close()
                        sqlconstring.Close()
                        Exit Sub
                    End If
                        ssUserLogText = "Gathering Information....."
                    End If

                    If j1 > 1 Then
                        With myform.MSHFlexGrid1
                            .Row = arv
                            .Col = 2
                            .CellFontBold = True

                            .Row = arv
                            .Col = 3
                            .CellFontBold = True

                            .Row = arv
                            .Col = 5
                            .CellFontBold = True


                            .Row = arv
                            .Col = 7
                            .CellFontBold = True


                            .Row = arv
                            .Col = 9
                            .CellFontBold = True


                            .Row = arv
                            .Col = 11
                            .CellFontBold = True


                            .Row = arv
                            .Col = 13
                            .CellFontBold = True


                            .Row = arv
                            .Col = 15
                            .CellFontBold = True

                            .set_TextMatrix(arv, 2, "TOTAL : " & j1)
                            .set_TextMatrix(arv, 3, tq)
                            .set_TextMatrix(arv, 5, VB.Format(tc, "########0.00"))
                            .set_TextMatrix(arv, 7, VB.Format(a1, "########0.00"))
                            .set_TextMatrix(arv, 9, VB.Format(total_t1, "########0.00"))
                            .set_TextMatrix(arv, 11, VB.Format(total_t4, "########0.00"))
                            .set_TextMatrix(arv, 13, VB.Format(total_t6, "########0.00"))
                            .set_TextMatrix(arv, 15, VB.Format(total_t7, "########0.00"))
                            arv = arv + 1
                            .Rows = .Rows + 1
                        End With
                    End If

                    With myform.MSHFlexGrid1
                        .Row = arv
                        .Col = 1
                        .CellFontBold = True
                        .CellBackColor = Color.Yellow
                        .set_TextMatrix(arv, 1, rs.Fields("CompanyName").Value)
                        arv = arv + 1

                        .Rows = .Rows + 1
                    End With

                    j1 = 0
                    tq = 0
                    tc = 0
                    a1 = 0
                    total_t1 = 0
                    total_t4 = 0
                    total_t6 = 0
                    total_t7 = 0
                End If

                With myform.MSHFlexGrid1
                    .set_TextMatrix(arv, 0, rs.Fields("pno1").Value)
                    .set_TextMatrix(arv, 1, rs.Fields("pname").Value)
                    .set_TextMatrix(arv, 2, rs.Fields("groupname").Value)
                End With
                myform.MSHFlexGrid1.set_ColAlignment(3, 7)


                If rs.Fields("q1").Value <> Int(rs.Fields("q1").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(arv, 3, VB.Format(rs.Fields("q1").Value, "########0.0##"))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(arv, 3, rs.Fields("q1").Value)
                End If

                tq = tq + Val(rs.Fields("q1").Value)
                gtotqty = gtotqty + Val(rs.Fields("q1").Value)

                myform.MSHFlexGrid1.set_TextMatrix(arv, 4, VB.Format(rs.Fields("p3").Value, "########0.0##"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 5, VB.Format(rs.Fields("t2").Value, "########0.00"))
                tc = tc + rs.Fields("t2").Value
                g_total_t2 = g_total_t2 + rs.Fields("t2").Value

                myform.MSHFlexGrid1.set_TextMatrix(arv, 6, VB.Format(rs.Fields("p4").Value, "########0.0##"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 7, VB.Format(rs.Fields("t3").Value, "########0.00"))
                a1 = a1 + rs.Fields("t3").Value
                g_total_t3 = g_total_t3 + rs.Fields("t3").Value

                myform.MSHFlexGrid1.set_TextMatrix(arv, 8, VB.Format(rs.Fields("p2").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 9, VB.Format(rs.Fields("t1").Value, "########0.00"))
                total_t1 = total_t1 + rs.Fields("t1").Value
                g_total_t1 = g_total_t1 + rs.Fields("t1").Value

                myform.MSHFlexGrid1.set_TextMatrix(arv, 10, VB.Format(rs.Fields("p7").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 11, VB.Format(rs.Fields("t4").Value, "########0.00"))
                total_t4 = total_t4 + Val(VB.Format(rs.Fields("t4").Value, "########0.00"))
                g_total_t4 = g_total_t4 + Val(VB.Format(rs.Fields("t4").Value, "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(arv, 12, VB.Format(rs.Fields("p8").Value, "########0.0##"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 13, VB.Format(rs.Fields("t6").Value, "########0.00"))
                total_t6 = total_t6 + rs.Fields("t6").Value
                g_total_t6 = g_total_t6 + rs.Fields("t6").Value


                myform.MSHFlexGrid1.set_TextMatrix(arv, 14, VB.Format(rs.Fields("p6").Value, "########0.0##"))
                myform.MSHFlexGrid1.set_TextMatrix(arv, 15, VB.Format(rs.Fields("t5").Value, "########0.00"))
                total_t7 = total_t7 + rs.Fields("t5").Value
                g_total_t7 = g_total_t7 + rs.Fields("t5").Value

                a = 0
                comp = 0
                a = rs.Fields("noofcase").Value
                comp = rs.Fields("q1").Value
                casval = ""
                casval = CaseConv(a, comp, 0)
                myform.MSHFlexGrid1.set_TextMatrix(arv, 16, casval)

                lastcompcode = rs.Fields("CompanyName").Value
                j1 = j1 + 1
                cntrec = cntrec + 1

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                arv = arv + 1
            End If


            rs.MoveNext()
        Loop

        If Not IsNothing(rs) Then
            If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If

        If j1 > 1 Then
            With myform.MSHFlexGrid1
                .Row = arv
                .Col = 2
                .CellFontBold = True

                .Row = arv
                .Col = 3
                .CellFontBold = True

                .Row = arv
                .Col = 5
                .CellFontBold = True


                .Row = arv
                .Col = 7
                .CellFontBold = True


                .Row = arv
                .Col = 9
                .CellFontBold = True


                .Row = arv
                .Col = 11
                .CellFontBold = True


                .Row = arv
                .Col = 13
                .CellFontBold = True


                .Row = arv
                .Col = 15
                .CellFontBold = True


                .set_TextMatrix(arv, 2, "TOTAL : " & j1)
                .set_TextMatrix(arv, 3, tq)
                .set_TextMatrix(arv, 5, VB.Format(tc, "########0.00"))
                .set_TextMatrix(arv, 7, VB.Format(a1, "########0.00"))
                .set_TextMatrix(arv, 9, VB.Format(total_t1, "########0.00"))
                .set_TextMatrix(arv, 11, VB.Format(total_t4, "########0.00"))
                .set_TextMatrix(arv, 13, VB.Format(total_t6, "########0.00"))
                .set_TextMatrix(arv, 15, VB.Format(total_t7, "########0.00"))
                arv = arv + 1
                .Rows = .Rows + 1
            End With
        End If



        'g_total
        arv = arv + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        With myform.MSHFlexGrid1
            .Row = arv
            .Col = 1
            .CellFontBold = True
            .CellBackColor = Color.Yellow
            .set_TextMatrix(arv, 1, "G TOTAL : " & cntrec)

            .Row = arv
            .Col = 3
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 3, gtotqty)

            .Row = arv
            .Col = 5
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 5, VB.Format(g_total_t2, "########0.00"))

            .Row = arv
            .Col = 7
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 7, VB.Format(g_total_t3, "########0.00"))

            .Row = arv
            .Col = 9
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 9, VB.Format(g_total_t1, "########0.00"))

            .Row = arv
            .Col = 11
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 11, VB.Format(g_total_t4, "########0.00"))

            .Row = arv
            .Col = 13
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 13, VB.Format(g_total_t6, "########0.00"))

            .Row = arv
            .Col = 15
            .CellFontBold = True
            .CellBackColor = Color.Yellow

            .set_TextMatrix(arv, 15, VB.Format(g_total_t7, "########0.00"))

            .Rows = .Rows + 1
            arv = arv + 1

        End With

        SK_ModGlobal.pmsCloseProcess(succ)
        SK_ModGlobal.WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing

        sqlconstring.Close()
        rs = Nothing

        GC.Collect()

    End Sub

End Class
