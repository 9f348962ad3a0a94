#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Linq
Imports System.Data.SqlClient

#End Region

Partial Public Class ReportEssNet
    Public Sub K_Disp_ReportProductPACK(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal sql1 As String, ByVal Sql2 As String, ByVal pending As Integer, ByVal s_MAN As String, ByVal S_WISE As Boolean, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim Log As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim p_Top As Long, Str_Sql As String, p_Pno2 As String, p_SlabDate As String
        Dim RepHead As String, GRECNONEW As Single, GRECNO As Single, TOTALWORD As String
        Dim pmscount As Long, RecX As Long, srNo As Integer, lRow As Integer, lCol As Integer
        Dim i_cnt As Integer, l_Cols As Integer
        Dim gr_rec As Integer, rowcnt As Integer
        Dim recCount As Integer
        Dim gtot_Qty As Double, gtot_Free As Double, gtot_Amt As Double, gtot_disc As Double, gtot_netamt As Double
        Dim t_Qty As Double, t_Free As Double, t_Amt As Double, t_disc As Double, t_netamt As Double
        cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim p_Rs As New ADODB.Recordset
        Dim Sql As String
        Dim RepHead1 As String, msg As String
        Dim phone As String, mobile As String, email As String, CSTNO As String
        Dim TINNO As String, DLNO As String, Pname As String
        Dim TOTAL As String, SLAB1 As String
        Dim ProcessTitle As Integer, ProcMsg As String, OAddress As String, h_Pname As String
        Dim pCount As Integer
        h_Pname = ""

        If sql1 = "" Then
            MsgBox("No Record")
            cn.Close()
            Exit Sub
        End If

        If h_cdt1 = cdt1 Then
            myform.Text = "Sale Report, Pack Challan Sale Challan, Product Wise"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Sale Challan Party Wise, Product Report From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        Else
            myform.Text = "Sale Report, Pack Challan Sale Challan, Product Wise"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Sale Challan Party Wise, Product Report From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        End If
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.set_Cols(6)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "DISC")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")


        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        If S_WISE = True Then
            Sql = "SELECT PARTY.PNAME AS PARTY, " & _
                       "PRODUCT.PNAME AS PNAME, " & _
                       "PACKDETAIL.pno1, " & _
                       "sum(quantity) AS qty, " & _
                       "sum(freequantity) AS free, " & _
                       "sum(packdetail.amount) AS total, " & _
                       "sum(repqty) AS rpl, " & _
                       "sum(discount) AS dis, " & _
                       "SUM(packdetail.amount-discount) AS netamt " & _
                       "FROM (((pack LEFT JOIN packdetail ON pack.invno=packdetail.invno) LEFT JOIN party ON pack.SALESPERSONNO=party.pcode) LEFT JOIN product ON packdetail.pno1=product.pno1) " & _
                       "WHERE PACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PACK.SALESPERSONNO IN (" & s_MAN & ") AND PACK.PCODE IN(" & sql1 & ")" & Sql2 & " GROUP BY PACKDETAIL.pno1, product.pname, party.pname " & _
                       "ORDER BY PARTY.PNAME, PRODUCT.PNAME"
        Else
            Sql = "SELECT PARTY.PNAME AS PARTY, " & _
                       "PRODUCT.PNAME AS PNAME, " & _
                       "PACKDETAIL.pno1, " & _
                       "sum(quantity) AS qty, " & _
                       "sum(freequantity) AS free, " & _
                       "sum(packdetail.amount) AS total, " & _
                       "sum(repqty) AS rpl, " & _
                       "sum(discount) AS dis, " & _
                       "SUM(packdetail.amount-discount) AS netamt " & _
                       "FROM (((pack LEFT JOIN packdetail ON pack.invno=packdetail.invno) LEFT JOIN party ON pack.pcode=party.pcode) LEFT JOIN product ON packdetail.pno1=product.pno1) " & _
                       "WHERE PACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PACK.PCODE IN(" & sql1 & ")" & Sql2 & " GROUP BY PACKDETAIL.pno1, product.pname, party.pname " & _
                       "ORDER BY PARTY.PNAME, PRODUCT.PNAME"
        End If

        p_Rs = Nothing
        p_Rs = New ADODB.Recordset
        Err.Clear()
        p_Rs.Open(Sql, cn, 3)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            cn.Close()
            Exit Sub
        End If
        lRow = 2

        Dim rCount As Long
        Dim Rslab As Integer, l_Order As Integer, l_Qty As Integer
        Dim l_AbsolutePosition As Integer, l_GTotal As Integer, S1 As String, Pacode As String, PHSlab As String
        Dim p_Pname As String
        Dim l_Tot_Qty As Double, l_Trd_Sch As Double, l_Spc_Rate As Double
        Dim l_Gsc_Amount As Double, l_Net_Amount As Double
        Dim SIgnature As String, l_Slab As String
        Dim RGS As String, Sgn As String
        Dim ssql As String

        Dim Party As String

        Dim invno As String
        Dim pnotext As String

        Dim t_PCODE As String
        Dim SalesMan As String
        Dim h_SalesMan As String
        Dim h_PHONENO As String
        Dim Ucount As Integer
        If p_Rs.RecordCount > 0 Then
            p_Rs.MoveFirst()
            rCount = p_Rs.RecordCount
            Do Until p_Rs.EOF
                l_AbsolutePosition = p_Rs.AbsolutePosition
                RecX = l_AbsolutePosition
                ProcMsg = "Sale Challan Party Wise, Product Report From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
                If Val(RecX) = 1 Then
                    ProcessTitle = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", ProcMsg)
                Else
                    If SK_ModGlobal.pmsProcessStatus(ProcessTitle, "") Then
                        p_Rs.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
                ProcMsg = "Gathering Information....."

                Party = Convert.ToString(p_Rs.Fields("PARTY").Value)
                If Party <> h_Pname Then
                    If pCount > 0 Then
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 0
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 0, "TOTAL : " & Val(pCount))
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 1
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 1, Format$(t_Qty, "######0.0"))
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 2
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 2, Format$(t_Free, "######0.0"))
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 3
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 3, Format$(t_Amt, "######0.00"))
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 4
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 4, Format$(t_disc, "######0.00"))
                        myform.mshflexgrid1.row = lRow
                        myform.mshflexgrid1.col = 5
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lRow, 5, Format$(t_netamt, "#######0.00"))

                        lRow = lRow + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    End If
                    gr_rec = gr_rec + pCount
                    gtot_Qty = gtot_Qty + t_Qty
                    gtot_Free = gtot_Free + t_Free
                    gtot_Amt = gtot_Amt + t_Amt
                    gtot_disc = gtot_disc + t_disc
                    gtot_netamt = gtot_netamt + t_netamt

                    pCount = 0
                    t_Qty = 0
                    t_Free = 0
                    t_Amt = 0
                    t_disc = 0
                    t_netamt = 0

                    myform.MSHFlexGrid1.Row = lRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(lRow, 0, Party)
                    lRow = lRow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                h_Pname = Party

                myform.MSHFlexGrid1.set_TextMatrix(lRow, 0, p_Rs.Fields("PNAME").Value)
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 1, Format(p_Rs.Fields("QTY").Value, "#####0.0"))
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 2, Format(p_Rs.Fields("FREE").Value, "#####0.0"))
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 3, Format(p_Rs.Fields("TOTAL").Value, "#####0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 4, Format(p_Rs.Fields("DIS").Value, "######0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 5, Format(p_Rs.Fields("NETAMT").Value, "######0.00"))
                lRow = lRow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                t_Qty = t_Qty + p_Rs.Fields("QTY").Value
                t_Free = t_Free + p_Rs.Fields("FREE").Value
                t_Amt = t_Amt + p_Rs.Fields("TOTAL").Value
                t_disc = t_disc + p_Rs.Fields("DIS").Value
                t_netamt = t_netamt + p_Rs.Fields("NETAMT").Value

                pCount = pCount + 1
                p_Rs.MoveNext()
            Loop
            If pCount > 0 Then
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 0, "TOTAL : " & Val(pCount))
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 1
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 1, Format$(t_Qty, "######0.0"))
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 2
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 2, Format$(t_Free, "######0.0"))
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 3
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 3, Format$(t_Amt, "######0.00"))
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 4
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 4, Format$(t_disc, "######0.00"))
                myform.mshflexgrid1.row = lRow
                myform.mshflexgrid1.col = 5
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 5, Format$(t_netamt, "#######0.00"))

                lRow = lRow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            End If
            gr_rec = gr_rec + pCount
            gtot_Qty = gtot_Qty + t_Qty
            gtot_Free = gtot_Free + t_Free
            gtot_Amt = gtot_Amt + t_Amt
            gtot_disc = gtot_disc + t_disc
            gtot_netamt = gtot_netamt + t_netamt

            pCount = 0
            t_Qty = 0
            t_Free = 0
            t_Amt = 0
            t_disc = 0
            t_netamt = 0
            If gr_rec > 1 Then


                lRow = lRow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 0
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 0, "GRAND TOTAL : " & Val(gr_rec))


                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 1
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 1, Format$(gtot_Qty, "######0.0"))

                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 2
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 2, Format$(gtot_Free, "######0.0"))


                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 3
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 3, Format$(gtot_Amt, "######0.00"))

                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 4
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 4, Format$(gtot_disc, "######0.00"))

                myform.MSHFlexGrid1.Row = lRow
                myform.MSHFlexGrid1.Col = 5
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lRow, 5, Format$(gtot_netamt, "#######0.00"))
                lRow = lRow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            End If
        End If
        SK_ModGlobal.pmsCloseProcess(ProcessTitle)
        SK_ModGlobal.WriteUserlog(myform.Text, Mid$(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If Not IsNothing(p_Rs) Then
            If p_Rs.State = 1 Then
                p_Rs.Close()
            End If
            p_Rs = Nothing
        End If
        myform = Nothing
        cn.Close()
        p_Rs = Nothing
        GC.Collect()

    End Sub


End Class
