Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class ReportEssNet


    Public Function ProfitGroupWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal m_check As Object, ByVal IN_CDT As Boolean, ByVal W_CTAX As Boolean, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim log As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim invamt, saleamt, discount, purctax, purcvat, mrp, amt, netamt, purcrate, pursgst, purccgst, pursgstamt, purccgstamt, purcintgst, purcintgstamt, t_sat As Double
        Dim m1, m2, m3, m4, m5, m6, m11 As Double
        Dim t_pq, t_pfq, pNetRate As Double
        Dim Dt1, Dt2 As Date
        Dim str1 As String
        Dim sr As Long
        Dim PMS_MSGS As String
        Dim strstr As String
        Dim strstr2 As String
        Dim strstr3 As String
        Dim strstr4 As String
        Dim prod As String
        Dim lno As String
        Dim DtStr1 As String = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        Dim DtStr2 As String = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        Dim t_group As String
        Dim vz As Integer
        Dim i As Integer
        Dim tot_m1 As Double
        Dim tot_m2 As Double
        Dim tot_m3 As Double
        Dim tot_m4 As Double
        Dim tot_m5 As Double
        Dim tot_saleamt As Double
        Dim tot_purcamt As Double
        Dim tot_net As Double
        Dim tot_m6 As Double
        Dim tot_m7 As Double
        Dim tot_m8 As Double
        Dim tot_m9 As Double
        Dim tot_m10 As Double
        Dim tot_m11 As Double
        Dim t_total_1 As Double
        Dim pinvounot As String
        Dim notin As String
        Dim pcreditamt As Double
        Dim pcreditsavleuieamt As Double
        Dim tot_m12, tot_m61, tot_m13 As Double
        Dim tot_m111, tot_tax, tot_net1 As Double
        Dim sl_pno As Integer
        Dim tpno As Long
        Dim DtStr11 As String
        Dim DtStr22 As String
        Dim VALUE_CAP(10) As String
        Dim rectcount As Long
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim sm As Double
        Dim hr, sc, ms As Integer
        Dim qr As String
        Dim billsize As String
        Dim p1 As String
        Dim p2 As String
        Dim pr As String
        Dim FLAGW As Integer
        Dim t_freeq As Double
        Dim t_acqrate As Double
        Dim t_date As String
        Dim t_rrate As Double
        Dim TRRATE As String
        Dim t_batchno As String
        Dim t_pno As Integer
        Dim t_company As Integer
        Dim t_product As Integer
        Dim MyProcessCount As Integer

        str1 = "select * from parameter"
        rs5 = Nothing
        rs5 = New ADODB.Recordset
        rs5.Open(str1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        billsize = rs5.Fields("billseriessize").Value

        If Not IsNothing(rs5) Then
            If rs5.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs5.Close()
            End If
            rs5 = Nothing
        End If



        With myform

            VALUE_CAP(1) = "GROUP NAME"
            VALUE_CAP(2) = "SALES VALUE"
            VALUE_CAP(3) = "COST VALUE"
            VALUE_CAP(4) = "MARGIN VALUE"
            VALUE_CAP(5) = "MARGIN %"
            VALUE_CAP(6) = "TAX VALUE"
            VALUE_CAP(7) = "NET SALE VALUE"
            VALUE_CAP(8) = "NET MARGIN %"
            VALUE_CAP(9) = "MARGIN AMT"
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If



            .Text = "|| Profit Analysis Group Wise Report ||"

            If h_cdt1 = cdt1 Then
                .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString(), .Label3.Font.size, System.Drawing.FontStyle.Bold)
                .Label3.Text = "Group Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString(), .Label3.Font.size, System.Drawing.FontStyle.Bold)
                .Label3.Text = "Group Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(9)

            .mshflexgrid1.fixedrows = 1
            For i = 1 To 9
                .MSHFlexGrid1.set_TextMatrix(0, i - 1, VALUE_CAP(i))
            Next i

            .MSHFlexGrid1.set_ColWidth(0, 2000)
            .MSHFlexGrid1.set_ColWidth(1, 1500)
            .MSHFlexGrid1.set_ColWidth(2, 1800)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1300)
            .MSHFlexGrid1.set_ColWidth(5, 1300)
            .MSHFlexGrid1.set_ColWidth(6, 1800)
            .MSHFlexGrid1.set_ColWidth(7, 1600)
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(3, 0)
                .MSHFlexGrid1.set_ColWidth(4, 0)
            End If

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
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

            Dt1 = cdt1
            Dt2 = cdt2

            i = 1

            tot_net = 0
            tot_m1 = 0
            tot_m2 = 0
            tot_m3 = 0
            tot_m4 = 0
            tot_m5 = 0
            tot_saleamt = 0
            tot_m6 = 0
            tot_m7 = 0

            str1 = "SELECT [group].groupname,[group].gno from [group] where [group].gno in (" & p_tprod & ") order by groupname"

            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(str1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            i = 1

            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                rectcount = rs.RecordCount
                Do While Not rs.EOF
                    If letterformat = 0 Then

                        t_product = rs.AbsolutePosition
                        tpno = t_product
                        t_group = " Group Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                        If Val(tpno) = 1 Then
                            MyProcessCount = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", t_group)
                        Else
                            If (SK_ModGlobal.pmsProcessStatus(MyProcessCount, "")) Then
                                rs.Close()
                                cn.Close()
                                Exit Function
                            End If
                        End If

                        PMS_MSGS = "Gathering Information....."
                    End If


                    prod = Replace(rs.Fields("groupname").Value, "'", "''")


                    If qtype = 1 Then
                        pinvounot = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1) where SALE.invdate between # " & p_Dt1 & "# And # " & p_Dt2 & " # And product.groupname ='" & prod & "'"
                        strstr = "SELECT sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1) WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and product.groupname ='" & prod & "'"
                        pinvounot = pinvounot & " UNION ALL " & strstr
                    ElseIf qtype = 2 Then
                        pinvounot = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.groupname ='" & prod & "' "
                    ElseIf qtype = 3 Then
                        pinvounot = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1) WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and product.groupname ='" & prod & "' "
                    End If


                    rs2 = Nothing
                    rs2 = New ADODB.Recordset
                    rs2.Open(pinvounot, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


                    If rs2.RecordCount > 0 Then
                        rs2.MoveFirst()
                        m11 = 0
                        m6 = 0
                        Do While Not rs2.EOF
                            If Not IsDBNull(rs2.Fields("m11").Value) Then
                                m11 = m11 + rs2.Fields("m11").Value
                            End If
                            If Not IsDBNull(rs2.Fields("m6").Value) Then
                                m6 = m6 + rs2.Fields("m6").Value
                            End If
                            rs2.MoveNext()
                        Loop
                    End If
                    If Not IsNothing(rs2) Then
                        If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rs2.Close()
                            rs2 = Nothing
                        End If
                    End If
                    If m11 > 0 Then
                        m1 = 0
                        If qtype = 2 Then
                            str1 = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 ) where product.groupname ='" & prod & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                        ElseIf qtype = 3 Then
                            str1 = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM (((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )   where product.groupname ='" & prod & "' AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                        Else
                            str1 = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )  where product.groupname ='" & prod & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "


                            strstr2 = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM (((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )   where  product.groupname ='" & prod & "' AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                            str1 = str1 & " UNION ALL " & strstr2

                        End If

                        rs3 = Nothing
                        rs3 = New ADODB.Recordset
                        rs3.Open(str1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                        If rs3.RecordCount > 0 Then
                            rs3.MoveFirst()

                            Do While Not rs3.EOF
                                If Not IsDBNull(rs3.Fields("quantity").Value) Then
                                    t_pq = rs3.Fields("quantity").Value
                                Else
                                    t_pq = 0
                                End If
                                If Not IsDBNull(rs3.Fields("freequantity").Value) Then
                                    t_pfq = rs3.Fields("freequantity").Value
                                Else
                                    t_pfq = 0
                                End If
                                If Not IsDBNull(rs3.Fields("netrate").Value) Then
                                    pNetRate = rs3.Fields("netrate").Value
                                Else
                                    pNetRate = 0
                                End If


                                m1 = m1 + ((t_pq + t_pfq) * pNetRate)

                                rs3.MoveNext()
                            Loop
                        End If

                        If Not IsNothing(rs3) Then
                            If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rs3.Close()
                            End If
                            rs3 = Nothing
                        End If

                        .MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("groupname").Value)
                        .MSHFlexGrid1.set_TextMatrix(i, 1, Format(m11, "########0.00"))
                        tot_m1 = tot_m1 + m11
                        .MSHFlexGrid1.set_TextMatrix(i, 2, Format(m1, "########0.00"))
                        tot_m2 = tot_m2 + m1
                        m2 = 0
                        m2 = m11 - m1
                        .MSHFlexGrid1.set_TextMatrix(i, 3, Format(m2, "########0.00"))
                        tot_m3 = tot_m3 + m2
                        m3 = 0
                        If m1 > 0 Then
                            m3 = (m2 / m1) * 100
                        End If
                        .MSHFlexGrid1.set_TextMatrix(i, 4, Format(m3, "########0.00"))
                        tot_m4 = tot_m4 + m3
                        .MSHFlexGrid1.set_TextMatrix(i, 5, Format(m6, "########0.00"))

                        tot_m5 = tot_m5 + m6
                        m5 = m11 + m6

                        .MSHFlexGrid1.set_TextMatrix(i, 6, Format(m5, "########0.00"))
                        tot_saleamt = tot_saleamt + m11 + m6
                        tot_m7 = tot_m7 + (m5 - m1)
                        m4 = 0
                        If m1 > 0 Then
                            m4 = ((m5 - m1) / m1) * 100
                        End If
                        .MSHFlexGrid1.set_TextMatrix(i, 7, Format(m4, "########0.00"))
                        tot_m8 = tot_m8 + m4
                        .MSHFlexGrid1.set_TextMatrix(i, 8, Format((m5 - m1), "########0.00"))
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                    End If

                    rs.MoveNext()


                Loop


            End If

            If Not IsNothing(rs) Then
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            i = i + 1

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 0
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            .MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : ")

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 1, Format(tot_m1, "########0.00"))

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 2, Format(tot_m2, "########0.00"))

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 3
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 3, Format(tot_m3, "########0.00"))

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            If tot_m2 > 0 Then
                .MSHFlexGrid1.set_TextMatrix(i, 4, Format((tot_m3 / tot_m2) * 100, "########0.00"))
            End If
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 5, Format(tot_m5, "########0.00"))

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 6, Format(tot_saleamt, "########0.00"))

            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 7
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            If tot_m2 > 0 Then
                .MSHFlexGrid1.set_TextMatrix(i, 7, Format((tot_m7 / tot_m2) * 100, "########0.00"))
            End If
            .MSHFlexGrid1.Row = i
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(i, 8, Format(tot_m7, "########0.00"))

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            i = i + 1

            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(3, 0)
                .MSHFlexGrid1.set_ColWidth(4, 0)
            End If

            If IN_CDT = True Then

                .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols + 4)
                .MSHFlexGrid1.set_TextMatrix(0, 9, "CR GROSS")
                .MSHFlexGrid1.set_TextMatrix(0, 10, "CR COST")
                .MSHFlexGrid1.set_TextMatrix(0, 11, "CR MARGIN")
                .MSHFlexGrid1.set_TextMatrix(0, 12, "S-C MARGIN")
                .MSHFlexGrid1.set_ColWidth(9, 1500)
                .MSHFlexGrid1.set_ColWidth(10, 1500)
                .MSHFlexGrid1.set_ColWidth(11, 1500)
                .MSHFlexGrid1.set_ColWidth(12, 1500)

                .MSHFlexGrid1.set_ColAlignment(9, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
                .MSHFlexGrid1.set_ColAlignment(10, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
                .MSHFlexGrid1.set_ColAlignment(11, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
                .MSHFlexGrid1.set_ColAlignment(12, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

                vz = 1

                prod = "SELECT SALE.INVNO as invno FROM (SALE INNER JOIN SALEDETAIL ON SALEDETAIL.INVNO=SALE.INVNO) INNER JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1 WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
                rs2 = Nothing
                rs2 = New ADODB.Recordset
                rs2.Open(prod, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                Do While Not rs2.EOF
                    If notin = "" Then
                        notin = "'SALE-" & rs2.Fields("invno").Value & "'"
                    Else
                        notin = notin & ",'SALE-" & rs2.Fields("invno").Value & "'"
                    End If
                    rs2.MoveNext()
                Loop
                If notin = "" Then
                    notin = "NULL"
                End If

                If Not IsNothing(rs2) Then
                    If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rs2.Close()
                    End If
                    rs2 = Nothing
                End If

                For vz = 1 To .MSHFlexGrid1.Rows - 5

                    prod = Replace(.MSHFlexGrid1.get_TextMatrix(vz, 0), "'", "''")

                    str1 = "SELECT SUM(CREDIT.GROSS) AS AMT,SUM(CREDIT.AMOUNT) AS AMT1 FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) where CREDITDETAIL.RETINVNO IN(" & notin & ") and CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname ='" & prod & "' "

                    rs2 = Nothing
                    rs2 = New ADODB.Recordset
                    rs2.Open(str1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    If Not IsDBNull(rs2.Fields("AMT").Value) Then
                        .MSHFlexGrid1.set_TextMatrix(vz, 9, Format(rs2.Fields("AMT").Value, "#######0.00"))
                        tot_m12 = tot_m12 + rs2.Fields("AMT").Value
                    Else
                        .MSHFlexGrid1.set_TextMatrix(vz, 9, "0.00")
                    End If
                    rs2.Close()

                    If W_CTAX = True Then
                        str1 = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)+creditdetail.taxamount-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1)  WHERE CREDITDETAIL.RETINVNO IN(" & notin & ") and CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname ='" & prod & "' AND creditdetail.STATUS<>'P'"
                    Else
                        str1 = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) WHERE CREDITDETAIL.RETINVNO IN(" & notin & ") and CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname ='" & prod & "' AND creditdetail.STATUS<>'P'"
                    End If

                    rs2 = Nothing
                    rs2 = New ADODB.Recordset
                    rs2.Open(str1, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    If Not IsDBNull(rs2.Fields("AMT").Value) Then
                        .MSHFlexGrid1.set_TextMatrix(vz, 10, Format(rs2.Fields("AMT").Value, "#######0.00"))
                        tot_m13 = tot_m13 + rs2.Fields("AMT").Value
                    Else

                        .MSHFlexGrid1.set_TextMatrix(vz, 10, "0.00")

                    End If
                    rs2.Close()
                    .MSHFlexGrid1.set_TextMatrix(vz, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 9)), "########0.00"))

                    If W_CTAX = True Then
                        .MSHFlexGrid1.set_TextMatrix(vz, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 11)), "########0.00"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(vz, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 11)), "########0.00"))
                    End If

                Next vz

                vz = vz + 1

                .MSHFlexGrid1.Row = vz
                .MSHFlexGrid1.Col = 9
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = vz
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = vz
                .MSHFlexGrid1.Col = 11
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.Row = vz
                .MSHFlexGrid1.Col = 12
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(vz, 9, Format(tot_m12, "#######0.00"))
                .MSHFlexGrid1.set_TextMatrix(vz, 10, Format(tot_m13, "#######0.00"))
                .MSHFlexGrid1.set_TextMatrix(vz, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 9)), "########0.00"))

                If W_CTAX = True Then
                    .MSHFlexGrid1.set_TextMatrix(vz, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 11)), "########0.00"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(vz, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(vz, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(vz, 11)), "########0.00"))
                End If

            End If


            If Not IsNothing(rs2) Then
                If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs2.Close()
                End If
                rs2 = Nothing
            End If

            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows - 1
            vz = vz - 1
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
            pmsCloseProcess(MyProcessCount)

        End With

        cn.Close()

        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        GC.Collect()
    End Function
End Class
