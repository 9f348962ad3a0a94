Imports System.Data.OleDb
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub RG_OrderInBillCopyPrdWise_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tp As String, ByVal PCC As String, ByVal p_tprod As String, ByVal loginoperator As String)
        On Error Resume Next
        Dim cn As ADODB.Connection
        Dim oleview As ADODB.Recordset
        Dim oleview1 As ADODB.Recordset
        Dim rsTemp As ADODB.Recordset

        Dim rowno, cnt, clr, bcnt, i, j As Integer
        Dim SQL, msg, CAPTION, str As String
        Dim sno, sno1, prev_sno As Double
        Dim TOTALQTY, TOTALREL_QTY, TOTAL_VTU, TOTALDISC, DISPVAL_VTU, TOT_DISPVAL_VTU As Double
        Dim TOT_GRAND_AMT, TOT_GRAND_DISC, TOT_GRAND_TAX, TOT_GRAND_NETAMT, TOT_GRAND_ORDQTY, TOT_GRAND_RELQTY, TOT_GRAND_PENDQTY, TOT_GRAND_NET_ORD_AMT, _
        TOT_GRAND_NET_ISSUE_AMT, TOT_GRAND_NET_PEND_AMT As Double
        Dim GRAND_VTU, TOTAL_VAT, GRAND_AMT, GRAND_DISC, GRAND_TAX, GRAND_NETAMT, GRAND_AMT1, GRAND_PEND_AMT As Double
        Dim no_of_copies, J1 As Integer
        Dim GRAND_TOT_BCNT As Double
        Dim party, party1, unit_nm, pname, pname1 As String
        Dim krec As Long
        Dim rndto As Integer
        Dim hideRedraw As Object

        Dim J2 As Boolean
        cn = New ADODB.Connection
        cn.Open(constring)
        If p_tp = 1 Then
            SQL = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, OrderIndetail.batchno, OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate FROM (((OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN product ON OrderIndetail.pno1 = product.pno1) LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# and quantity>ReleaseQty ORDER BY party.pname,OrderIn.sno,product.pname"
        Else
            SQL = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, OrderIndetail.batchno, OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate FROM (((OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN product ON OrderIndetail.pno1 = product.pno1) LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno  WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# ORDER BY party.pname,OrderIn.sno,product.pname"

        End If

        If p_tprod = "" Then
            MsgBox("No Record !!!", MsgBoxStyle.OkOnly)
            cn.Close()
            Exit Sub
        End If

        With myform
            .MSHFlexGrid1.Cols = 20
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.fixedrows = 1
            .MSHFlexGrid1.TextMatrix(0, 0) = "SNO"
            .MSHFlexGrid1.TextMatrix(0, 1) = "DATE"
            .MSHFlexGrid1.TextMatrix(0, 2) = "PRODUCT"
            .MSHFlexGrid1.TextMatrix(0, 3) = "BATCH NO"
            .MSHFlexGrid1.TextMatrix(0, 4) = "AMT"
            .MSHFlexGrid1.TextMatrix(0, 5) = "DISC"
            .MSHFlexGrid1.TextMatrix(0, 6) = "TAX AMT"
            .MSHFlexGrid1.TextMatrix(0, 7) = "NET AMT"
            .MSHFlexGrid1.TextMatrix(0, 8) = "ORDER QTY"
            .MSHFlexGrid1.TextMatrix(0, 9) = "ISSUE QTY"
            .MSHFlexGrid1.TextMatrix(0, 10) = "PENDING QTY"
            .MSHFlexGrid1.TextMatrix(0, 11) = "NET ORD_AMT"
            .MSHFlexGrid1.TextMatrix(0, 12) = "NET ISSUE AMT"
            .MSHFlexGrid1.TextMatrix(0, 13) = "NET PEND_AMT"
            .MSHFlexGrid1.TextMatrix(0, 14) = "PARTY NAME"
            .MSHFlexGrid1.TextMatrix(0, 15) = "LR NO"
            .MSHFlexGrid1.TextMatrix(0, 16) = "LR DATE"
            .MSHFlexGrid1.TextMatrix(0, 17) = "REMARKS"
            .MSHFlexGrid1.TextMatrix(0, 18) = "CURRENT STOCK"
            .MSHFlexGrid1.TextMatrix(0, 19) = "ORDER RATE"
            .MSHFlexGrid1.ColWidth(0) = 1000
            .MSHFlexGrid1.ColWidth(1) = 1100
            .MSHFlexGrid1.ColWidth(2) = 2800
            .MSHFlexGrid1.ColWidth(3) = 1300
            .MSHFlexGrid1.ColWidth(4) = 1300
            .MSHFlexGrid1.ColWidth(5) = 1200
            .MSHFlexGrid1.ColWidth(6) = 1200
            .MSHFlexGrid1.ColWidth(7) = 1200
            .MSHFlexGrid1.ColWidth(8) = 1200
            .MSHFlexGrid1.ColWidth(9) = 1300
            .MSHFlexGrid1.ColWidth(10) = 1500
            .MSHFlexGrid1.ColWidth(11) = 1600
            .MSHFlexGrid1.ColWidth(12) = 1700
            .MSHFlexGrid1.ColWidth(13) = 1700
            .MSHFlexGrid1.ColWidth(14) = 2400
            .MSHFlexGrid1.ColWidth(15) = 1300
            .MSHFlexGrid1.ColWidth(16) = 1300
            .MSHFlexGrid1.ColWidth(17) = 2500
            .MSHFlexGrid1.ColWidth(18) = 1700
            .MSHFlexGrid1.ColWidth(19) = 1300
            .MSHFlexGrid1.ColAlignment(1) = 1
            .MSHFlexGrid1.ColAlignmentFixed(1) = 1
            .MSHFlexGrid1.ColAlignment(2) = 1
            .MSHFlexGrid1.ColAlignmentFixed(2) = 1
            .MSHFlexGrid1.ColAlignment(3) = 1
            .MSHFlexGrid1.ColAlignmentFixed(3) = 1
            .MSHFlexGrid1.ColAlignment(4) = 7
            .MSHFlexGrid1.ColAlignmentFixed(4) = 7
            .MSHFlexGrid1.ColAlignment(5) = 7
            .MSHFlexGrid1.ColAlignmentFixed(5) = 7
            .MSHFlexGrid1.ColAlignment(6) = 7
            .MSHFlexGrid1.ColAlignmentFixed(6) = 7
            .MSHFlexGrid1.ColAlignment(7) = 7
            .MSHFlexGrid1.ColAlignmentFixed(7) = 7
            .MSHFlexGrid1.ColAlignment(8) = 7
            .MSHFlexGrid1.ColAlignmentFixed(8) = 7
            .MSHFlexGrid1.ColAlignment(9) = 7
            .MSHFlexGrid1.ColAlignmentFixed(9) = 7
            .MSHFlexGrid1.ColAlignment(10) = 7
            .MSHFlexGrid1.ColAlignmentFixed(10) = 7
            .MSHFlexGrid1.ColAlignment(11) = 7
            .MSHFlexGrid1.ColAlignmentFixed(11) = 7
            .MSHFlexGrid1.ColAlignment(12) = 7
            .MSHFlexGrid1.ColAlignmentFixed(12) = 7
            .MSHFlexGrid1.ColAlignment(13) = 7
            .MSHFlexGrid1.ColAlignmentFixed(13) = 7
            .MSHFlexGrid1.ColAlignment(14) = 1
            .MSHFlexGrid1.ColAlignmentFixed(14) = 1
            .MSHFlexGrid1.ColAlignment(15) = 1
            .MSHFlexGrid1.ColAlignmentFixed(15) = 1
            .MSHFlexGrid1.ColAlignment(16) = 1
            .MSHFlexGrid1.ColAlignmentFixed(16) = 1
            .MSHFlexGrid1.ColAlignment(17) = 1
            .MSHFlexGrid1.ColAlignmentFixed(17) = 1
            .MSHFlexGrid1.ColAlignment(18) = 7
            .MSHFlexGrid1.ColAlignmentFixed(18) = 7
            .MSHFlexGrid1.ColAlignment(19) = 7
            .MSHFlexGrid1.ColAlignmentFixed(19) = 7
            .Show()
            If p_tp = 1 Then
                .Text = "Sale Report All, Order IN Report"
                .Label3.Font = New Font(.Label3.Font.name.ToString(), .Label3.Font.size, FontStyle.Bold)
                .Label3.Text = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Text = "Sale Report All, Order IN Report"
                .Label3.Font = New Font(.Label3.Font.name.ToString(), .Label3.Font.size, FontStyle.Bold)
                .Label3.Text = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
        End With
        rowno = 2
        bcnt = 0
        GRAND_TOT_BCNT = 0
        GRAND_AMT = 0
        GRAND_DISC = 0
        GRAND_TAX = 0
        GRAND_NETAMT = 0
        TOTALQTY = 0
        TOTALREL_QTY = 0
        TOT_DISPVAL_VTU = 0
        GRAND_AMT1 = 0
        GRAND_PEND_AMT = 0

        oleview = Nothing
        oleview = New ADODB.Recordset
        oleview.Open(SQL, cn, 3)
        If hideRedraw Then
            myform.MSHFlexGrid1.Redraw = False
        End If
        party1 = "" : party = ""
        Do While Not oleview.EOF
            cnt = oleview.AbsolutePosition()
            krec = cnt
            msg = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(krec) = 1 Then
                clr = pmsSetProcess("Please Wait !!! Preparing Report.....", msg)
            Else
                If pmsProcessStatus(clr, "") = True Then
                    oleview.Close()
                    cn.Close()
                    Exit Sub
                End If
            End If


            str = "Gathering Information....."

            pname = oleview.Fields("pname").Value
            sno = oleview.Fields("sno").Value
            party1 = oleview.Fields("partynm").Value
            If UCase(party1) <> UCase(party) Then
                If bcnt > 1 Then
                    With myform

                        .MSHFlexGrid1.col = 2
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 2) = "Total : " & bcnt
                        .MSHFlexGrid1.Col = 4
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 4) = Format(Val(GRAND_AMT), "########0.00")
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 5) = Format(Val(GRAND_DISC), "########0.00")
                        .MSHFlexGrid1.Col = 6
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 6) = Format(Val(GRAND_TAX), "########0.00")
                        .MSHFlexGrid1.Col = 7
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 7) = Format(Val(GRAND_NETAMT), "########0.00")
                        .MSHFlexGrid1.Col = 8
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 8) = [TOTALQTY]
                        .MSHFlexGrid1.Col = 9
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 9) = Val(TOTALREL_QTY)
                        .MSHFlexGrid1.Col = 10
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 10) = Val(TOT_DISPVAL_VTU)
                        .MSHFlexGrid1.Col = 11
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 11) = Format(Val(GRAND_NETAMT), "########0.00")
                        .MSHFlexGrid1.Col = 12
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 12) = Format(Val(GRAND_AMT1), "########0.00")
                        .MSHFlexGrid1.Col = 13
                        .MSHFlexGrid1.Row = rowno
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.TextMatrix(rowno, 13) = Format(Val(GRAND_PEND_AMT), "########0.00")
                        rowno = rowno + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End With
                End If

                bcnt = 0
                GRAND_AMT = 0
                GRAND_DISC = 0
                GRAND_TAX = 0
                GRAND_NETAMT = 0
                TOTALQTY = 0
                TOTALREL_QTY = 0
                TOT_DISPVAL_VTU = 0
                GRAND_AMT1 = 0
                GRAND_PEND_AMT = 0

                With myform
                    .MSHFlexGrid1.Row = rowno
                    .MSHFlexGrid1.col = 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowno, 2) = oleview.Fields("partynm").Value
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                End With
                rowno = rowno + 1
            End If
            party = oleview.Fields("partynm").Value
            sno1 = oleview.Fields("sno").Value
            If sno1 <> prev_sno Then
                unit_nm = ""
            End If
            prev_sno = oleview.Fields("sno").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 0) = "ORD-" & oleview.Fields("sno").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 1) = Format(oleview.Fields("date").Value, "dd/MM/yy")
            If pname <> unit_nm Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 2) = oleview.Fields("pname").Value
            End If


            bcnt = bcnt + 1
            GRAND_TOT_BCNT = GRAND_TOT_BCNT + 1
            GRAND_AMT = GRAND_AMT + oleview.Fields("amount").Value
            GRAND_VTU = GRAND_VTU + oleview.Fields("amount").Value
            GRAND_DISC = GRAND_DISC + oleview.Fields("discount").Value
            TOTALDISC = TOTALDISC + oleview.Fields("discount").Value
            If Not IsDBNull(oleview.Fields("tax").Value) Then
                GRAND_TAX = GRAND_TAX + Val(oleview.Fields("tax").Value)
            End If
            If Not IsDBNull(oleview.Fields("tax").Value) Then
                TOT_GRAND_TAX = TOT_GRAND_TAX + Val(oleview.Fields("tax").Value)
            End If



            GRAND_NETAMT = GRAND_NETAMT + oleview.Fields("NetAmount").Value
            TOT_GRAND_NETAMT = TOT_GRAND_NETAMT + oleview.Fields("NetAmount").Value
            TOTALQTY = TOTALQTY + oleview.Fields("quantity").Value
            TOT_GRAND_ORDQTY = TOT_GRAND_ORDQTY + oleview.Fields("quantity").Value
            TOTALREL_QTY = TOTALREL_QTY + oleview.Fields("ReleaseQty").Value
            TOT_GRAND_RELQTY = TOT_GRAND_RELQTY + oleview.Fields("ReleaseQty").Value

            sno = oleview.Fields("sno").Value
            unit_nm = oleview.Fields("pname").Value
            If Not IsDBNull(oleview.Fields("batchno").Value) Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 3) = oleview.Fields("batchno").Value
            End If
            myform.MSHFlexGrid1.TextMatrix(rowno, 4) = Format(Val(oleview.Fields("amount").Value), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(rowno, 5) = Format(Val(oleview.Fields("discount").Value), "########0.00")
            If Not IsDBNull(oleview.Fields("tax").Value) Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 6) = Format(Val(oleview.Fields("tax").Value), "########0.00")
            End If
            myform.MSHFlexGrid1.TextMatrix(rowno, 7) = Format(Val(oleview.Fields("NetAmount").Value), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(rowno, 8) = oleview.Fields("quantity").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 9) = oleview.Fields("ReleaseQty").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 10) = oleview.Fields("quantity").Value - oleview.Fields("ReleaseQty").Value
            TOT_DISPVAL_VTU = TOT_DISPVAL_VTU + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 10))
            TOT_GRAND_PENDQTY = TOT_GRAND_PENDQTY + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 10))
            myform.MSHFlexGrid1.TextMatrix(rowno, 11) = Format(oleview.Fields("NetAmount").Value, "########0.00")

            If oleview.Fields("ReleaseQty").Value <> 0 Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 12) = oleview.Fields("ReleaseQty").Value * oleview.Fields("rate").Value + Val(oleview.Fields("tax").Value)
            Else
                myform.MSHFlexGrid1.TextMatrix(rowno, 12) = "0.00"
            End If

            myform.MSHFlexGrid1.TextMatrix(rowno, 12) = Format(Val(myform.MSHFlexGrid1.TextMatrix(rowno, 12)) - Val(oleview.Fields("discount").Value), "########0.00")
            GRAND_AMT1 = GRAND_AMT1 + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 12))
            TOT_GRAND_NET_ISSUE_AMT = TOT_GRAND_NET_ISSUE_AMT + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 12))
            myform.MSHFlexGrid1.TextMatrix(rowno, 13) = Format(Val(oleview.Fields("NetAmount").Value - Val(myform.MSHFlexGrid1.TextMatrix(rowno, 12))), "########0.00")
            GRAND_PEND_AMT = GRAND_PEND_AMT + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 13))
            TOT_GRAND_NET_PEND_AMT = TOT_GRAND_NET_PEND_AMT + Val(myform.MSHFlexGrid1.TextMatrix(rowno, 13))

            myform.MSHFlexGrid1.TextMatrix(rowno, 14) = oleview.Fields("partynm").Value
            myform.MSHFlexGrid1.TextMatrix(rowno, 15) = oleview.Fields("lrno").Value.ToString
            myform.MSHFlexGrid1.TextMatrix(rowno, 16) = oleview.Fields("lrdate").Value.ToString
            myform.MSHFlexGrid1.TextMatrix(rowno, 17) = oleview.Fields("remarks").Value.ToString
            If oleview.Fields("batchno").Value.ToString <> "" Then
                SQL = "select sum(quantity) as qty1 from stock where pno1=" & oleview.Fields("pno1").Value & "  and batchno= '" & Replace(oleview.Fields("batchno").Value.ToString, "'", "''") & "'"
            Else
                SQL = "select sum(quantity) as qty1 from stock where pno1=" & oleview.Fields("pno1").Value
            End If
            CloseRecordset(oleview1)
            oleview1 = Nothing
            oleview1 = New ADODB.Recordset
            oleview1.Open(SQL, cn, 3)
            myform.MSHFlexGrid1.TextMatrix(rowno, 18) = oleview1.Fields("qty1").Value
            If Not IsDBNull(oleview.Fields("rate").Value) Then
                myform.MSHFlexGrid1.TextMatrix(rowno, 19) = oleview.Fields("rate").Value
            Else
                myform.MSHFlexGrid1.TextMatrix(rowno, 19) = 0
            End If
            rowno = rowno + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            oleview.MoveNext()
        Loop
        If bcnt > 1 Then
            With myform

                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 2) = "Total : " & bcnt
                .MSHFlexGrid1.Col = 4
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 4) = Format(Val(GRAND_AMT), "########0.00")
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 5) = Format(Val(GRAND_DISC), "########0.00")
                .MSHFlexGrid1.Col = 6
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 6) = Format(Val(GRAND_TAX), "########0.00")
                .MSHFlexGrid1.Col = 7
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 7) = Format(Val(GRAND_NETAMT), "########0.00")
                .MSHFlexGrid1.Col = 8
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 8) = Val(TOTALQTY)
                .MSHFlexGrid1.Col = 9
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 9) = Val(TOTALREL_QTY)
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 10) = Val(TOT_DISPVAL_VTU)
                .MSHFlexGrid1.Col = 11
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 11) = Format(Val(GRAND_NETAMT), "########0.00")
                .MSHFlexGrid1.Col = 12
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 12) = Format(Val(GRAND_AMT1), "########0.00")
                .MSHFlexGrid1.Col = 13
                .MSHFlexGrid1.Row = rowno
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.TextMatrix(rowno, 13) = Format(Val(GRAND_PEND_AMT), "########0.00")
                rowno = rowno + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            End With
        End If
        If Not IsNothing(oleview) Then
            If oleview.State = ADODB.ObjectStateEnum.adStateOpen Then
                oleview.Close()
            End If
            oleview = Nothing
        End If

        If Not IsNothing(oleview1) Then
            If oleview1.State = ADODB.ObjectStateEnum.adStateOpen Then
                oleview1.Close()
            End If
            oleview1 = Nothing
        End If

        rowno = rowno + 1
        With myform
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 2) = "GRAND TOTAL : " & GRAND_TOT_BCNT

            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 4) = Format(Val(GRAND_VTU), "########0.00")
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 5) = Format(Val(TOTALDISC), "########0.00")
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 6) = Format(Val(TOT_GRAND_TAX), "########0.00")
            .MSHFlexGrid1.Col = 7
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 7) = Format(Val(TOT_GRAND_NETAMT), "########0.00")
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 8) = Val(TOT_GRAND_ORDQTY)
            .MSHFlexGrid1.Col = 9
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 9) = Val(TOT_GRAND_RELQTY)
            .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 10) = Val(TOT_GRAND_PENDQTY)
            .MSHFlexGrid1.Col = 11
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 11) = Format(Val(TOT_GRAND_NETAMT), "########0.00")
            .MSHFlexGrid1.Col = 12
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(rowno, 12) = Format(Val(TOT_GRAND_NET_ISSUE_AMT), "########0.00")
            .MSHFlexGrid1.Col = 13
            .MSHFlexGrid1.Row = rowno
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.TextMatrix(rowno, 13) = Format(Val(TOT_GRAND_NET_PEND_AMT), "########0.00")
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
        End With
        pmsCloseProcess(clr)
        cn.Close()
        oleview = Nothing
        oleview1 = Nothing
        GC.Collect()

    End Sub
End Class
