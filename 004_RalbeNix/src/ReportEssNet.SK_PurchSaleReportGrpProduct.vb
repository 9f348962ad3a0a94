Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
    Public Sub SK_PurchSaleReportGrpProduct(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, _
                                          ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_REPORT As Object, ByVal P_TPROD1 As Object, _
                                          ByVal P_RTYPE As String, ByVal L_CAPTION As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal P_PURDATE_MODE As String = "ENTRY")
        On Error Resume Next
        Dim pmsErrLog As New clsPmsErrorLog
        Dim dbConn16 As New ADODB.Connection
        dbConn16.Open(constring)
        Dim str_case As String, versionvalue As String, act_qty As String, rstr As String, grp_name As String, grp_sql As String
        Dim rptgrp2 As String, sum_selfld As String, str_selrfun As String, outlet_type As String, sno_field As String
        Dim loopid As Integer, Cnt As Integer, contrl As Integer, p As Integer
        Dim Sumqty As Double, SNTamount As Double, contrl1 As Double, aa As Double
        Dim tp_pur_qty As Double, tp_pur_free_qty As Double, tp_pur_repl_qty As Double, tp_pur_Amount As Double, tp_pur_Net_Amount As Double
        Dim tpo_pur_qty As Double, tpo_pur_free_qty As Double, tpo_pur_repl_qty As Double, tpo_pur_Amount As Double, tpo_pur_Net_Amount As Double
        Dim P_TIN_qty As Double, P_TIN_free_qty As Double, P_TIN_repl_qty As Double, P_TIN_tot_amt As Double, P_TIN_d_Net_amt As Double
        Dim sqlc As Double, sqlw As Double, pony As Double
        Dim sumNBAmount As Double, sumbrate As Double, sumprdate As Double, sumprid As Double, SumFQty As Double
        Dim sumspday As Double, sumsbrate As Double, sumsfrate As Double, Sumsprdate As Double, tot_netamt As Double
        Dim SumCase As Double, SumBala As Double, X As Double
        Dim loopvar As Long
        Dim rsReport1 As New ADODB.Recordset
        Dim rs_sum As New ADODB.Recordset
        Dim rs_Report As New ADODB.Recordset

        myform.Label3.Font = New Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Text = "|| Analysis Group Wise Sale Purchase ||"
        myform.Label3.Text = "Group Wise Sale Purchase Analysis" & " " & "From : " & Format(cdt1, "dd/MM/yy") _
         & " " & "To" & " " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If UCase(Trim(P_PURDATE_MODE)) = "INVOICE" Then
            sno_field = "IIf(IsDate(Purchase.Invdate), Purchase.Invdate, Purchase.Sdate)"
        Else
            sno_field = "Purchase.Sdate"
        End If

        With myform
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(7)
            .MSHFlexGrid1.set_ColWidth(0, 2500)
            .MSHFlexGrid1.set_ColWidth(1, 1000)
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColWidth(3, 1000)
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "GROUP / PRODUCT")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
            .MSHFlexGrid1.set_TextMatrix(0, 3, "RPL")
            .MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 6, "CASE")

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 7)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

            .MSHFlexGrid1.set_ColAlignment(6, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 1)

            rstr = "Select Distinct Product.Groupname As Grp From Product where Product.Groupname in (" & P_TPROD1 & ") "
            rs_Report = Nothing
            rs_Report = New ADODB.Recordset
            rs_Report.Open(rstr, dbConn16, 3, -1)
            rs_Report.MoveFirst()

            While (rs_Report.EOF <> True)

                If letterformat = 0 Then

                    Cnt = rs_Report.AbsolutePosition

                    loopvar = Cnt
                    versionvalue = "Group Wise Sale Purchase Analysis" & " " & "From : " & Format(cdt1, "dd/MM/yy") _
               & " " & "To" & " " & Format(cdt2, "dd/MM/yy")
                    If Val(loopvar) = 1 Then
                        loopid = pmsSetProcess("Please Wait !!! Preparing Report.....", versionvalue)
                    Else
                        If pmsProcessStatus(loopid, "") = True Then
                            rs_Report.Close()
                            dbConn16.Close()
                            Exit Sub
                        End If
                    End If
                    act_qty = "Gathering Information....."

                End If
                grp_name = rs_Report.Fields("GRP").Value
                grp_sql = Replace(grp_name, "'", "''")
                If P_RTYPE = "Purchase" Then

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open("Select Distinct 'PUR'  AS Type,Product.noofcase,Product.pname As Product , Purchasedetail.Pno1 As Prdno From Product ,Purchasedetail,Purchase Where Purchase.Sno = Purchasedetail.Sno And Purchasedetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And " & sno_field & " between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                ElseIf P_RTYPE = "TransferIn" Then

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open("Select Distinct 'TIN'  AS Type,Product.noofcase, Product.pname As Product , transferIndetail.Pno1 As Prdno From Product ,transferIndetail,transferIn Where transferIn.Sno = transferIndetail.Sno And transferIndetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And transferIn.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                ElseIf P_RTYPE = "PBoth" Then

                    rstr = "Select Distinct 'PUR'  AS Type,Product.noofcase, Product.pname As Product , Purchasedetail.Pno1 As Prdno From Product ,Purchasedetail,Purchase Where Purchase.Sno = Purchasedetail.Sno And Purchasedetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And " & sno_field & " between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

                    sum_selfld = "Select Distinct 'TIN'  AS Type,Product.noofcase, Product.pname As Product , transferIndetail.Pno1 As Prdno From Product ,transferIndetail,transferIn Where transferIn.Sno = transferIndetail.Sno And transferIndetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And transferIn.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

                    str_selrfun = rstr & " UNION " & sum_selfld

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open(str_selrfun, dbConn16, 3, -1)

                ElseIf P_RTYPE = "Sale" Then

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open("Select Distinct 'SALE'  AS Type,Product.noofcase, Product.pname As Product , Saledetail.Pno1 As Prdno From Product ,Saledetail,Sale Where Sale.invno = Saledetail.Invno And Saledetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And Sale.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                ElseIf P_RTYPE = "TransferOut" Then

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open("Select Distinct 'TOUT' AS Type,Product.noofcase, Product.pname As Product , transferOutdetail.Pno1 As Prdno From Product ,transferoutdetail,transferout Where transferout.Invno = transferoutdetail.Invno And transferoutdetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And transferout.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                ElseIf P_RTYPE = "SBoth" Then

                    rstr = "Select Distinct 'SALE'  AS Type,Product.noofcase,Product.pname As Product , Saledetail.Pno1 As Prdno From Product ,Saledetail,Sale Where Sale.invno = Saledetail.Invno And Saledetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And Sale.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

                    sum_selfld = "Select Distinct 'TOUT' AS Type,Product.noofcase, Product.pname As Product , transferOutdetail.Pno1 As Prdno From Product ,transferoutdetail,transferout Where transferout.Invno = transferoutdetail.Invno And transferoutdetail.Pno1 = Product.pno1 And Product.Groupname = '" & grp_sql & "' And transferout.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

                    str_selrfun = rstr & " UNION " & sum_selfld

                    rs_sum = Nothing
                    rs_sum = New ADODB.Recordset
                    rs_sum.Open(str_selrfun, dbConn16, 3, -1)

                End If

                aa = rs_sum.RecordCount

                If aa > 0 Then
                    contrl = Val(contrl) + 1
                    Sumqty = 0
                    SumFQty = 0
                    sumprid = 0
                    SNTamount = 0
                    sumprdate = 0
                    sumbrate = 0
                    contrl1 = 0
                    sumNBAmount = 0
                    p = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = p + 1
                    .MSHFlexGrid1.set_TextMatrix(p, 0, grp_name)

                    .MSHFlexGrid1.Row = p
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    While rs_sum.EOF <> True
                        tp_pur_qty = 0
                        tp_pur_free_qty = 0
                        tp_pur_repl_qty = 0
                        tp_pur_Amount = 0
                        tp_pur_Net_Amount = 0
                        tpo_pur_Net_Amount = 0
                        P_TIN_d_Net_amt = 0
                        tpo_pur_qty = 0
                        tpo_pur_free_qty = 0
                        tpo_pur_repl_qty = 0
                        tpo_pur_Amount = 0
                        P_TIN_qty = 0
                        P_TIN_free_qty = 0
                        P_TIN_repl_qty = 0
                        P_TIN_tot_amt = 0

                        rptgrp2 = rs_sum.Fields("Prdno").Value
                        outlet_type = rs_sum.Fields("Type").Value

                        If P_RTYPE = "Purchase" Then

                            rsReport1 = Nothing
                            rsReport1 = New ADODB.Recordset
                            rsReport1.Open("Select Sum(qtybilled) As Qty , Sum(qtyfree) As Free , Sum(qtyrepl) As Repl ,Sum(qtybilled * purchaserate) AS Amount, Sum(qtybilled * netrate) AS NetAmount From Purchasedetail INNER Join Purchase On Purchasedetail.sno = Purchase.Sno Where Val(Purchasedetail.Pno1) = '" & rptgrp2 & "' And " & sno_field & " between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                            pony = rsReport1.RecordCount
                            If pony > 0 Then

                                If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                    tp_pur_qty = rsReport1.Fields("Qty").Value
                                End If

                                If rsReport1.Fields("Free").Value.ToString <> "" Then
                                    tp_pur_free_qty = rsReport1.Fields("Free").Value
                                End If

                                If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                    tp_pur_repl_qty = rsReport1.Fields("Repl").Value
                                End If

                                If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                    tp_pur_Amount = rsReport1.Fields("Amount").Value
                                End If

                                If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                    tp_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                End If

                            End If
                            If IsNothing(rsReport1) = False Then
                                If rsReport1.State = 1 Then
                                    rsReport1.Close()
                                End If
                                rsReport1 = Nothing
                            End If

                        ElseIf P_RTYPE = "TransferIn" Then

                            rsReport1 = Nothing
                            rsReport1 = New ADODB.Recordset
                            rsReport1.Open("Select Sum(qtybilled) As Qty , Sum(qtyfree) As Free , Sum(qtyrepl) As Repl,Sum(qtybilled * purchaserate) AS Amount, Sum(qtybilled * netrate) AS NetAmount From transferIndetail INNER Join transferIn On transferIndetail.sno = transferIn.Sno Where Val(transferIndetail.Pno1) = '" & rptgrp2 & "' And transferIn.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                            pony = rsReport1.RecordCount
                            If pony > 0 Then

                                If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                    tp_pur_qty = rsReport1.Fields("Qty").Value
                                End If

                                If rsReport1.Fields("Free").Value.ToString <> "" Then
                                    tp_pur_free_qty = rsReport1.Fields("Free").Value
                                End If

                                If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                    tp_pur_repl_qty = rsReport1.Fields("Repl").Value
                                End If

                                If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                    tp_pur_Amount = rsReport1.Fields("Amount").Value
                                End If

                                If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                    tp_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                End If

                            End If
                            If IsNothing(rsReport1) = False Then
                                If rsReport1.State = 1 Then
                                    rsReport1.Close()
                                End If
                                rsReport1 = Nothing
                            End If

                        ElseIf P_RTYPE = "Sale" Then

                            rsReport1 = Nothing
                            rsReport1 = New ADODB.Recordset
                            rsReport1.Open("Select Sum(quantity) As Qty , Sum(freequantity) As Free , Sum(repqty) As Repl , Sum(quantity * rate) AS Amount , Sum(quantity * NetRate) AS NetAmount From Saledetail INNER Join Sale On Saledetail.Invno = Sale.Invno Where Val(Saledetail.Pno1) = '" & rptgrp2 & "' And Sale.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                            pony = rsReport1.RecordCount
                            If pony > 0 Then

                                If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                    tp_pur_qty = rsReport1.Fields("Qty").Value
                                End If

                                If rsReport1.Fields("Free").Value.ToString <> "" Then
                                    tp_pur_free_qty = rsReport1.Fields("Free").Value
                                End If

                                If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                    tp_pur_repl_qty = rsReport1.Fields("Repl").Value
                                End If

                                If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                    tp_pur_Amount = rsReport1.Fields("Amount").Value
                                End If

                                If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                    tp_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                End If

                            End If
                            If IsNothing(rsReport1) = False Then
                                If rsReport1.State = 1 Then
                                    rsReport1.Close()
                                End If
                                rsReport1 = Nothing
                            End If

                        ElseIf P_RTYPE = "TransferOut" Then

                            rsReport1 = Nothing
                            rsReport1 = New ADODB.Recordset
                            rsReport1.Open("Select Sum(quantity) As Qty , Sum(freequantity) As Free , Sum(repqty) As Repl , Sum(quantity * rate) AS Amount , Sum(quantity * NetRate) AS NetAmount From transferoutdetail INNER Join transferout On transferoutdetail.Invno = transferout.Invno Where Val(transferoutdetail.Pno1) = '" & rptgrp2 & "' And transferout.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                            pony = rsReport1.RecordCount
                            If pony > 0 Then

                                If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                    tp_pur_qty = rsReport1.Fields("Qty").Value
                                End If

                                If rsReport1.Fields("Free").Value.ToString <> "" Then
                                    tp_pur_free_qty = rsReport1.Fields("Free").Value
                                End If

                                If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                    tp_pur_repl_qty = rsReport1.Fields("Repl").Value
                                End If

                                If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                    tp_pur_Amount = rsReport1.Fields("Amount").Value
                                End If

                                If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                    tp_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                End If

                            End If
                            If IsNothing(rsReport1) = False Then
                                If rsReport1.State = 1 Then
                                    rsReport1.Close()
                                End If
                                rsReport1 = Nothing
                            End If

                        ElseIf P_RTYPE = "PBoth" Then

                            If outlet_type = "PUR" Then

                                rsReport1 = Nothing
                                rsReport1 = New ADODB.Recordset
                                rsReport1.Open("Select Sum(qtybilled) As Qty , Sum(qtyfree) As Free , Sum(qtyrepl) As Repl , Sum(qtybilled * netrate) AS NetAmount  , Sum(qtybilled * purchaserate) AS Amount From Purchasedetail INNER Join Purchase On Purchasedetail.sno = Purchase.Sno Where Val(Purchasedetail.Pno1) = '" & rptgrp2 & "' And " & sno_field & " between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                                sqlc = rsReport1.RecordCount
                                If sqlc > 0 Then

                                    If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                        tpo_pur_qty = rsReport1.Fields("Qty").Value
                                    End If

                                    If rsReport1.Fields("Free").Value.ToString <> "" Then
                                        tpo_pur_free_qty = rsReport1.Fields("Free").Value
                                    End If

                                    If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                        tpo_pur_repl_qty = rsReport1.Fields("Repl").Value
                                    End If

                                    If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                        tpo_pur_Amount = rsReport1.Fields("Amount").Value
                                    End If

                                    If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                        tpo_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                    End If

                                End If
                                If IsNothing(rsReport1) = False Then
                                    If rsReport1.State = 1 Then
                                        rsReport1.Close()
                                    End If
                                    rsReport1 = Nothing
                                End If
                            End If

                            If outlet_type = "TIN" Then
                                rsReport1 = Nothing
                                rsReport1 = New ADODB.Recordset
                                rsReport1.Open("Select Sum(qtybilled) As Qty , Sum(qtyfree) As Free , Sum(qtyrepl) As Repl, Sum(qtybilled * purchaserate) AS Amount,Sum(qtybilled * netrate) AS NetAmount From transferIndetail INNER Join transferIn On transferIndetail.sno = transferIn.Sno Where Val(transferIndetail.Pno1) = '" & rptgrp2 & "' And transferIn.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                                sqlw = rsReport1.RecordCount
                                If sqlw > 0 Then

                                    If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                        P_TIN_qty = rsReport1.Fields("Qty").Value
                                    End If

                                    If rsReport1.Fields("Free").Value.ToString <> "" Then
                                        P_TIN_free_qty = rsReport1.Fields("Free").Value
                                    End If

                                    If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                        P_TIN_repl_qty = rsReport1.Fields("Repl").Value
                                    End If

                                    If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                        P_TIN_tot_amt = rsReport1.Fields("Amount").Value
                                    End If

                                    If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                        P_TIN_d_Net_amt = rsReport1.Fields("NetAmount").Value
                                    End If

                                End If
                                If IsNothing(rsReport1) = False Then
                                    If rsReport1.State = 1 Then
                                        rsReport1.Close()
                                    End If
                                    rsReport1 = Nothing
                                End If
                            End If
                            If sqlc > 0 Then
                                pony = "5"
                            End If

                            If sqlw > 0 Then
                                pony = "7"
                            End If

                            If pony > 0 Then
                                tp_pur_qty = Val(tpo_pur_qty) + Val(P_TIN_qty)
                                tp_pur_free_qty = Val(tpo_pur_free_qty) + Val(P_TIN_free_qty)
                                tp_pur_repl_qty = Val(tpo_pur_repl_qty) + Val(P_TIN_repl_qty)
                                tp_pur_Amount = Val(tpo_pur_Amount) + Val(P_TIN_tot_amt)
                                tp_pur_Net_Amount = Val(tpo_pur_Net_Amount) + Val(P_TIN_d_Net_amt)
                            End If

                        ElseIf P_RTYPE = "SBoth" Then

                            If outlet_type = "SALE" Then

                                rsReport1 = Nothing
                                rsReport1 = New ADODB.Recordset
                                rsReport1.Open("Select Sum(quantity) As Qty , Sum(freequantity) As Free , Sum(repqty) As Repl , Sum(quantity * rate) AS Amount ,Sum(quantity * NetRate) AS NetAmount  From Saledetail INNER Join Sale On Saledetail.Invno = Sale.Invno Where Val(Saledetail.Pno1) = '" & rptgrp2 & "' And Sale.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                                sqlc = rsReport1.RecordCount
                                If sqlc > 0 Then

                                    If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                        tpo_pur_qty = rsReport1.Fields("Qty").Value
                                    End If

                                    If rsReport1.Fields("Free").Value.ToString <> "" Then
                                        tpo_pur_free_qty = rsReport1.Fields("Free").Value
                                    End If

                                    If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                        tpo_pur_repl_qty = rsReport1.Fields("Repl").Value
                                    End If

                                    If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                        tpo_pur_Amount = rsReport1.Fields("Amount").Value
                                    End If

                                    If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                        tpo_pur_Net_Amount = rsReport1.Fields("NetAmount").Value
                                    End If

                                End If
                                If IsNothing(rsReport1) = False Then
                                    If rsReport1.State = 1 Then
                                        rsReport1.Close()
                                    End If
                                    rsReport1 = Nothing
                                End If
                            End If

                            If outlet_type = "TOUT" Then

                                rsReport1 = Nothing
                                rsReport1 = New ADODB.Recordset
                                rsReport1.Open("Select Sum(quantity) As Qty , Sum(freequantity) As Free , Sum(repqty) As Repl , Sum(quantity * rate) AS Amount,Sum(quantity * NetRate) AS NetAmount From transferoutdetail INNER Join transferout On transferoutdetail.Invno = transferout.Invno Where Val(transferoutdetail.Pno1) = '" & rptgrp2 & "' And transferout.Invdate between #" & p_Dt1 & "# And #" & p_Dt2 & "#", dbConn16, 3, -1)

                                sqlw = rsReport1.RecordCount
                                If sqlw > 0 Then

                                    If rsReport1.Fields("Qty").Value.ToString <> "" Then
                                        P_TIN_qty = rsReport1.Fields("Qty").Value
                                    End If

                                    If rsReport1.Fields("Free").Value.ToString <> "" Then
                                        P_TIN_free_qty = rsReport1.Fields("Free").Value
                                    End If

                                    If rsReport1.Fields("Repl").Value.ToString <> "" Then
                                        P_TIN_repl_qty = rsReport1.Fields("Repl").Value
                                    End If

                                    If rsReport1.Fields("Amount").Value.ToString <> "" Then
                                        P_TIN_tot_amt = rsReport1.Fields("Amount").Value
                                    End If

                                    If rsReport1.Fields("NetAmount").Value.ToString <> "" Then
                                        P_TIN_d_Net_amt = rsReport1.Fields("NetAmount").Value
                                    End If

                                End If
                                If IsNothing(rsReport1) = False Then
                                    If rsReport1.State = 1 Then
                                        rsReport1.Close()
                                    End If
                                    rsReport1 = Nothing
                                End If
                            End If
                            If sqlc > 0 Then
                                pony = "5"
                            End If

                            If sqlw > 0 Then
                                pony = "7"
                            End If

                            If pony > 0 Then
                                tp_pur_qty = Val(tpo_pur_qty) + Val(P_TIN_qty)
                                tp_pur_free_qty = Val(tpo_pur_free_qty) + Val(P_TIN_free_qty)
                                tp_pur_repl_qty = Val(tpo_pur_repl_qty) + Val(P_TIN_repl_qty)
                                tp_pur_Amount = Val(tpo_pur_Amount) + Val(P_TIN_tot_amt)
                                tp_pur_Net_Amount = Val(tpo_pur_Net_Amount) + Val(P_TIN_d_Net_amt)
                            End If

                        End If
                        If pony > 0 Then

                            contrl1 = Val(contrl1) + 1

                            p = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = p + 1
                            .MSHFlexGrid1.set_TextMatrix(p, 0, rs_sum.Fields("Product").Value)

                            .MSHFlexGrid1.set_TextMatrix(p, 1, Val(tp_pur_qty))
                            .MSHFlexGrid1.set_TextMatrix(p, 2, Val(tp_pur_free_qty))
                            .MSHFlexGrid1.set_TextMatrix(p, 3, Val(tp_pur_repl_qty))
                            .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(tp_pur_Amount), "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(tp_pur_Net_Amount), "########0.00"))

                            Sumqty = Val(Sumqty) + Val(tp_pur_qty)
                            SumFQty = Val(SumFQty) + Val(tp_pur_free_qty)
                            sumprid = Val(sumprid) + Val(tp_pur_repl_qty)
                            SNTamount = Val(SNTamount) + Val(tp_pur_Amount)
                            sumspday = Val(sumspday) + Val(tp_pur_qty)
                            sumsbrate = Val(sumsbrate) + Val(tp_pur_free_qty)
                            sumsfrate = Val(sumsfrate) + Val(tp_pur_repl_qty)
                            Sumsprdate = Val(Sumsprdate) + Val(tp_pur_Amount)
                            sumNBAmount = sumNBAmount + tp_pur_Net_Amount
                            tot_netamt = tot_netamt + tp_pur_Net_Amount

                        End If
                        X = 0
                        str_case = ""
                        X = rs_sum.Fields("noofcase").Value
                        .MSHFlexGrid1.set_TextMatrix(p, 6, (CaseConv(X, tp_pur_qty, 0)))
                        str_case = .MSHFlexGrid1.get_TextMatrix(p, 6)
                        If str_case <> "" And str_case <> "0" Then
                            SumCase = SumCase + Val(Left(str_case, InStr(str_case, "-") - 1))
                            SumBala = SumBala + Val(Mid(str_case, InStr(str_case, "-") + 1))
                        End If
                        rs_sum.MoveNext()
                    End While

                    If Val(contrl1) > 1 Then

                        p = .MSHFlexGrid1.Rows

                        .MSHFlexGrid1.Rows = p + 1
                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 0, "TOTAL : " & contrl1)

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 1
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 1, Val(Sumqty))

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 2
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 2, Val(SumFQty))

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 3
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 3, Val(sumprid))

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 4
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(SNTamount), "########0.00"))

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 5
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(sumNBAmount), "########0.00"))

                        .MSHFlexGrid1.Row = p
                        .MSHFlexGrid1.col = 6
                        .MSHFlexGrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(p, 6, SumCase & "-" & SumBala)

                    End If
                    SumCase = 0
                    SumBala = 0

                End If
                If IsNothing(rs_sum) = False Then
                    If rs_sum.State = 1 Then
                        rs_sum.Close()
                    End If
                    rs_sum = Nothing
                End If
                rs_Report.MoveNext()

            End While

            If Val(contrl) > 1 Then
                p = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = p + 1

                p = .MSHFlexGrid1.Rows

                .MSHFlexGrid1.Rows = p + 1
                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(p, 0, "GRAND TOTAL : ")

                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 1
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(p, 1, Val(sumspday))

                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(p, 2, Val(sumsbrate))

                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(p, 3, Val(sumsfrate))

                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(p, 4, Format(Val(Sumsprdate), "########0.00"))

                .MSHFlexGrid1.Row = p
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(p, 5, Format(Val(tot_netamt), "########0.00"))

            End If
            p = .MSHFlexGrid1.Rows

            .MSHFlexGrid1.Rows = p + 1

            If .MSHFlexGrid1.Rows > 1 Then

                .MSHFlexGrid1.FixedRows = 1
            Else
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.FixedRows = 1

            End If

            If IsNothing(rs_Report) = False Then
                If rs_Report.State = 1 Then
                    rs_Report.Close()
                End If
                rs_Report = Nothing
            End If

            pmsCloseProcess(loopid)
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

        End With
        dbConn16.Close()

        rsReport1 = Nothing
        rs_sum = Nothing
        rs_Report = Nothing
        GC.Collect()

    End Sub

End Class
