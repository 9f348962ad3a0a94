Partial Public Class ReportEssNet
    Public Function SK_StockReportDetailSql_100909_G23032021(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Rtype As Integer, ByVal P_SRS As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 As Object, ByVal w_tax As Integer, _
                                             ByVal P_Rt10 As Object, ByVal P_Rt2 As Integer, ByVal P_Rt3 As Integer, ByVal P_IFRC As Object, ByVal P_Head As String, ByVal P_Lbl As Object, ByVal UseNetRate As Boolean, ByVal wF_OPAMT As Object, ByVal constr As String) As Object

        On Error GoTo ErrHandler

        Dim Myerr As New clsPmsErrorLog, c_Cn1 As New ADODB.Connection
        c_Cn1.Open(constr)
        Dim W_MainSql, W_SqlSerial, W_RetSql, w_PuretSql2, w_OpStockSql, w_PurSql1, w_PurSql2, w_tranInSql1, w_tranInSql2, _
            w_saleSql1, w_saleSql2, w_tranOutSql1, w_tranOutSql2, w_packSql1, w_packSql2, w_sampleSql1, w_sampleSql2, _
            w_challanSql1, w_challanSql2, w_creditSql1, w_creditSql2, w_replacementInSql1, w_replacementInSql2, _
            w_replacementoutSql1, w_replacementoutSql2, w_shortage1, w_shortage2, w_surplus1, w_surplus2, w_break1, w_break2, _
            w_hold1, w_hold2, w_release1, w_release2, w_debit1, w_debit2, w_saleretn1, w_saleretn2, w_packtret1, w_packtret2, _
            w_tinreturn1, w_tinreturn2, w_toutreturn1, w_toutreturn2, w_puretn1, w_puretn2 As String
        Dim W_Opt, W_Sql As Integer, rs As New ADODB.Recordset, rs1 As New ADODB.Recordset

        Dim cn As New OleDb.OleDbConnection
        Dim dt As New DataTable
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Dim cb As New OleDb.OleDbCommandBuilder

        If P_Rt3 = 3 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 1
            P_Tgt.Cols = 8
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head & " (Company Summary)"
            Else
                P_Lbl.text = P_Head & " (Group Summary)"
            End If
        ElseIf P_Rt3 = 2 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 2
            P_Tgt.Cols = 8
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head & " (Company Wise Summary)"
            Else
                P_Lbl.text = P_Head & " (Group Wise Summary)"
            End If
        ElseIf P_Rt3 = 1 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 2
            P_Tgt.Cols = 8
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY / PRODUCT NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP / PRODUCT NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head & " (Company/Batch Wise Summary)"
            Else
                P_Lbl.text = P_Head & " (Group/Batch Wise Summary)"
            End If
        End If
        P_Tgt.ColWidth(0) = 3000 : P_Tgt.ColAlignment(0) = 1 : P_Tgt.ColAlignmentFixed(0) = 1
        P_Tgt.TextMatrix(0, 1) = "BATCH NO"
        P_Tgt.ColWidth(1) = 2000 : P_Tgt.ColAlignment(1) = 1 : P_Tgt.ColAlignmentFixed(1) = 1
        P_Tgt.TextMatrix(0, 2) = "EXP DATE" : P_Tgt.ColWidth(2) = 1100 : P_Tgt.ColAlignment(2) = 1 : P_Tgt.ColAlignmentFixed(2) = 1
        P_Tgt.TextMatrix(0, 3) = "RATE" : P_Tgt.ColWidth(3) = 1200 : P_Tgt.ColAlignment(3) = 7 : P_Tgt.ColAlignmentFixed(3) = 1
        P_Tgt.TextMatrix(0, 4) = "OP QTY" : P_Tgt.ColWidth(4) = 1200 : P_Tgt.ColAlignment(4) = 7 : P_Tgt.ColAlignmentFixed(4) = 1
        P_Tgt.TextMatrix(0, 5) = "OP FREE" : P_Tgt.ColWidth(5) = 1200 : P_Tgt.ColAlignment(5) = 7 : P_Tgt.ColAlignmentFixed(5) = 1
        P_Tgt.TextMatrix(0, 6) = "OP AMT" : P_Tgt.ColWidth(6) = 1500 : P_Tgt.ColAlignment(6) = 7 : P_Tgt.ColAlignmentFixed(6) = 1
        If wF_OPAMT = 1 Then
            P_Tgt.TextMatrix(0, 7) = "OP FREE AMT" : P_Tgt.ColWidth(7) = 1500 : P_Tgt.ColAlignment(7) = 7 : P_Tgt.ColAlignmentFixed(7) = 1
        Else
            P_Tgt.TextMatrix(0, 7) = "OP FREE AMT" : P_Tgt.ColWidth(7) = 0 : P_Tgt.ColAlignment(7) = 7 : P_Tgt.ColAlignmentFixed(7) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CHALLAN" : P_Tgt.ColData(W_Sql) = 1
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PURCHASE" : P_Tgt.ColData(W_Sql) = 2
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TR IN" : P_Tgt.ColData(W_Sql) = 3
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CREDIT" : P_Tgt.ColData(W_Sql) = 4
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "RPL IN" : P_Tgt.ColData(W_Sql) = 5
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SHORTAGE" : P_Tgt.ColData(W_Sql) = 6
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "BRK/EXP" : P_Tgt.ColData(W_Sql) = 7
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "HOLD" : P_Tgt.ColData(W_Sql) = 8
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SALE RET" : P_Tgt.ColData(W_Sql) = 9
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PACK RET" : P_Tgt.ColData(W_Sql) = 10
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TOUT RET" : P_Tgt.ColData(W_Sql) = 11
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If


        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PACKING" : P_Tgt.ColData(W_Sql) = 12
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SALE" : P_Tgt.ColData(W_Sql) = 13
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TR OUT" : P_Tgt.ColData(W_Sql) = 14
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1

        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SAMPLE" : P_Tgt.ColData(W_Sql) = 15
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "DEBIT" : P_Tgt.ColData(W_Sql) = 16
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "RPL OUT" : P_Tgt.ColData(W_Sql) = 17
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SURPLUS" : P_Tgt.ColData(W_Sql) = 18
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "RELEASE" : P_Tgt.ColData(W_Sql) = 19
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PUR RET" : P_Tgt.ColData(W_Sql) = 20
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If

        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TIN RET" : P_Tgt.ColData(W_Sql) = 21
        P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If Val(P_IFRC) > 0 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "FREE" : P_Tgt.ColWidth(W_Sql) = 1250 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        If w_tax = 1 Then
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        Else
            W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 0 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        End If
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CL QTY" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CL FREE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CL AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAXPLAN" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CL + TAX" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "NEAR EXPIRY(Q)" : P_Tgt.ColWidth(W_Sql) = 1800 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SLOW MOVING(Q)" : P_Tgt.ColWidth(W_Sql) = 1800 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "MRP" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "MRP VALUE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PUR RATE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PUR VALUE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SALE RATE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "SALE VALUE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "NET RATE" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "NET AMT" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CASES" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "NOD" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 7 : P_Tgt.ColAlignmentFixed(W_Sql) = 7
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "LAST SUPPLIER NAME" : P_Tgt.ColWidth(W_Sql) = 2500 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "TIN NO" : P_Tgt.ColWidth(W_Sql) = 1200 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "LAST INV NO" : P_Tgt.ColWidth(W_Sql) = 1500 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "LAST INV DATE" : P_Tgt.ColWidth(W_Sql) = 2300 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "PACKING" : P_Tgt.ColWidth(W_Sql) = 1000 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1
        W_Sql = P_Tgt.Cols : P_Tgt.Cols = W_Sql + 1 : P_Tgt.TextMatrix(0, W_Sql) = "CODE" : P_Tgt.ColWidth(W_Sql) = 1000 : P_Tgt.ColAlignment(W_Sql) = 1 : P_Tgt.ColAlignmentFixed(W_Sql) = 1


        P_Tgt.FixedCols = 2

        Dim wsaledetailamt, wtransferoutdetailamt As String
        wsaledetailamt = "" : wtransferoutdetailamt = ""
        wsaledetailamt = "saledetail.Amount - saledetail.discount"
        wtransferoutdetailamt = "transferoutdetail.Amount - transferoutdetail.discount"
        If UseNetRate = True Then
            wsaledetailamt = "saledetail.quantity* saledetail.netrate"
            wtransferoutdetailamt = "transferoutdetail.quantity* transferoutdetail.netrate"
        End If

        w_PuretSql2 = "SELECT SUM(0) AS TAX,'0' As Type2,'0' As Type1,'N' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,'' As Batchno,'' As Expdate, '0' As Qty , '0' As Free, '0' As Amount,'0' As Rate,Product.Mrp As Mrp,'0' as opamt " & _
            "FROM Party INNER JOIN product On Party.Pcode = Product.Company where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  " & _
            " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"
        w_OpStockSql = "SELECT SUM(0) AS TAX,'1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp,sum(prodstockopening.quantityfree*prodstockopening.purchaserate) as opamt " & _
            " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and  prodstockopening.quantity>0 Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"
        w_PurSql2 = "SELECT SUM(0) AS TAX,'2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp ,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"
        w_tranInSql2 = "SELECT SUM(0) AS TAX,'3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"
        w_saleSql2 = "SELECT SUM(0) AS TAX,'4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & wsaledetailamt & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"
        w_tranOutSql2 = "SELECT SUM(0) AS TAX, '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(" & wtransferoutdetailamt & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"
        w_packSql2 = "SELECT SUM(0) AS TAX,'6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"
        w_sampleSql2 = "SELECT SUM(0) AS TAX,'7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"
        w_challanSql2 = "SELECT SUM(0) AS TAX,'8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"
        w_creditSql2 = "SELECT SUM(0) AS TAX,'9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp , sum(creditdetail.quantityfree*creditdetail.rate1) as opamt" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"
        w_replacementInSql2 = "SELECT SUM(0) AS TAX,'10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
            "Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"
        w_replacementoutSql2 = "SELECT SUM(0) AS TAX,'11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"
        w_shortage2 = "SELECT SUM(0) AS TAX,'12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate < #" & P_Dt1 & "# and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"
        w_surplus2 = "SELECT SUM(0) AS TAX,'13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate < #" & P_Dt1 & "# and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"
        w_break2 = "SELECT SUM(0) AS TAX,'14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate < #" & P_Dt1 & "# and (breakagedetail.quantity>0 or breakagedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"
        w_hold2 = "SELECT SUM(0) AS TAX,'15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate < #" & P_Dt1 & "# and (Holddetail.quantity>0 or Holddetail.freequantity>0)  Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"
        w_release2 = "SELECT SUM(0) AS TAX,'16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp,sum(releasedetail.freequantity*releasedetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate < #" & P_Dt1 & "# and (Releasedetail.quantity>0 or Releasedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"
        w_debit2 = "SELECT SUM(0) AS TAX,'17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"
        w_saleretn2 = "SELECT SUM(0) AS TAX,'18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"
        w_packtret2 = "SELECT SUM(0) AS TAX,'19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"
        w_tinreturn2 = "SELECT SUM(0) AS TAX,'20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"
        w_toutreturn2 = "SELECT SUM(0) AS TAX,'21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"
        w_puretn2 = "SELECT SUM(0) AS TAX,'22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        ' By Date
        w_PurSql1 = "SELECT SUM(purchasedetail.TAX) AS TAX,'23' As Type2,'2' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"
        w_tranInSql1 = "SELECT SUM(transferindetail.TAX) AS TAX,'24' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt  " & _
            "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1)" & _
            "INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"
        w_saleSql1 = "SELECT SUM(saledetail.tax) AS TAX,'25' As Type2,'13' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & wsaledetailamt & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"
        w_tranOutSql1 = "SELECT SUM(TRANSFEROUTDETAIL.tax) AS TAX,'26' As Type2,'14' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(" & wtransferoutdetailamt & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt " & _
            "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"
        w_packSql1 = "SELECT SUM(0) AS TAX,'27' As Type2,'12' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"
        w_sampleSql1 = "SELECT SUM(0) AS TAX,'28' As Type2,'15' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"
        w_challanSql1 = "SELECT SUM(0) AS TAX,'29' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt  " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"
        w_creditSql1 = "SELECT SUM(Creditdetail.taxamount) AS TAX,'30' As Type2,'4' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp,sum(creditdetail.quantityfree*creditdetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"
        w_replacementInSql1 = "SELECT SUM(0) AS TAX,'31' As Type2,'5' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt " & _
            "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"
        w_replacementoutSql1 = "SELECT SUM(0) AS TAX,'32' As Type2,'17' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt " & _
            "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"
        w_shortage1 = "SELECT SUM(0) AS TAX,'33' As Type2,'6' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"
        w_surplus1 = "SELECT sum(0) AS TAX,'34' As Type2,'18' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"
        w_break1 = "SELECT SUM(0) AS TAX,'35' As Type2,'7' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"
        w_hold1 = "SELECT SUM(0) AS TAX,'36' As Type2,'8' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"
        w_release1 = "SELECT SUM(0) AS TAX,'37' As Type2,'19' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp ,sum(releasedetail.freequantity*releasedetail.rate) as opamt" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"
        w_debit1 = "SELECT sum(debitdetail.taxamount) AS TAX,'38' As Type2,'16' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"
        w_saleretn1 = "SELECT sum(salesreturndetail.taxamount) AS TAX,'39' As Type2,'9' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt " & _
            "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company)  " & _
            " INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"
        w_packtret1 = "SELECT sum(PackReturnDetail.taxamount) AS TAX,'40' As Type2,'10' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"
        w_tinreturn1 = "SELECT sum(TinReturnDetail.taxamount) AS TAX,'41' As Type2,'21' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp ,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"
        w_toutreturn1 = "SELECT sum(toutreturndetail.taxamount) AS TAX,'42' As Type2,'11' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"
        w_puretn1 = "SELECT sum(PurReturnDetail.taxamount) AS TAX,'43' As Type2,'20' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"


        W_Opt = 0
        If P_Rtype = 1 Then
            W_MainSql = w_PurSql2 & " UNION " & w_saleSql2 & " UNION " & w_packSql2 & " UNION " & w_sampleSql2 & "  UNION " & w_challanSql2 & "  UNION " & w_creditSql2 & "  UNION " & w_replacementInSql2 & "  UNION " & w_replacementoutSql2 & "  UNION " & w_shortage2 & "  UNION " & w_surplus2 & "  UNION " & w_break2 & "  UNION " & w_hold2 & "  UNION " & w_release2 & "  UNION " & w_debit2 & " UNION " & w_saleretn2 & " UNION " & w_packtret2 & " UNION " & w_puretn2
            W_SqlSerial = w_PurSql1 & " UNION " & w_PurSql1 & " UNION " & w_saleSql1 & " UNION " & w_packSql1 & " UNION " & w_sampleSql1 & "  UNION " & w_challanSql1 & "  UNION " & w_creditSql1 & "  UNION " & w_replacementInSql1 & "  UNION " & w_replacementoutSql1 & "  UNION " & w_shortage1 & "  UNION " & w_surplus1 & "  UNION " & w_break1 & "  UNION " & w_hold1 & "  UNION " & w_release1 & "  UNION " & w_debit1 & " UNION " & w_saleretn1 & " UNION " & w_packtret1 & " UNION " & w_puretn1
        ElseIf P_Rtype = 2 Then
            W_MainSql = w_tranInSql2 & " UNION " & w_tranOutSql2 & " UNION " & w_packSql2 & " UNION " & w_sampleSql2 & "  UNION " & w_challanSql2 & "  UNION " & w_creditSql2 & "  UNION " & w_replacementInSql2 & "  UNION " & w_replacementoutSql2 & "  UNION " & w_shortage2 & "  UNION " & w_surplus2 & "  UNION " & w_break2 & "  UNION " & w_hold2 & "  UNION " & w_release2 & "  UNION " & w_debit2 & " UNION " & w_packtret2 & " UNION " & w_tinreturn2 & " UNION " & w_toutreturn2
            W_SqlSerial = w_tranInSql1 & " UNION " & w_tranOutSql1 & " UNION " & w_packSql1 & " UNION " & w_sampleSql1 & "  UNION " & w_challanSql1 & "  UNION " & w_creditSql1 & "  UNION " & w_replacementInSql1 & "  UNION " & w_replacementoutSql1 & "  UNION " & w_shortage1 & "  UNION " & w_surplus1 & "  UNION " & w_break1 & "  UNION " & w_hold1 & "  UNION " & w_release1 & "  UNION " & w_debit1 & " UNION " & w_packtret1 & " UNION " & w_tinreturn1 & " UNION " & w_toutreturn1
        ElseIf P_Rtype = 3 Then
            W_MainSql = w_PurSql2 & " UNION " & w_tranInSql2 & " UNION " & w_saleSql2 & " UNION " & w_tranOutSql2 & " UNION " & w_packSql2 & " UNION " & w_sampleSql2 & "  UNION " & w_challanSql2 & "  UNION " & w_creditSql2 & "  UNION " & w_replacementInSql2 & "  UNION " & w_replacementoutSql2 & "  UNION " & w_shortage2 & "  UNION " & w_surplus2 & "  UNION " & w_break2 & "  UNION " & w_hold2 & "  UNION " & w_release2 & "  UNION " & w_debit2 & " UNION " & w_saleretn2 & " UNION " & w_packtret2 & " UNION " & w_tinreturn2 & " UNION " & w_toutreturn2 & " UNION " & w_puretn2
            W_SqlSerial = w_PurSql1 & " UNION " & w_tranInSql1 & " UNION " & w_saleSql1 & " UNION " & w_tranOutSql1 & " UNION " & w_packSql1 & " UNION " & w_sampleSql1 & "  UNION " & w_challanSql1 & "  UNION " & w_creditSql1 & "  UNION " & w_replacementInSql1 & "  UNION " & w_replacementoutSql1 & "  UNION " & w_shortage1 & "  UNION " & w_surplus1 & "  UNION " & w_break1 & "  UNION " & w_hold1 & "  UNION " & w_release1 & "  UNION " & w_debit1 & " UNION " & w_saleretn1 & " UNION " & w_packtret1 & " UNION " & w_tinreturn1 & " UNION " & w_toutreturn1 & " UNION " & w_puretn1
            W_Opt = 1
        End If
        If W_Opt = 1 Then
            c_Cn1.Execute("DELETE * FROM TEMP4")
            cn = New OleDb.OleDbConnection
            cn.ConnectionString = c_Cn1.ConnectionString
            cn.Open()
            ds = New DataSet
            da = New OleDb.OleDbDataAdapter
            Dim selectCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from temp4", cn)
            Dim myTran As OleDb.OleDbTransaction
            myTran = cn.BeginTransaction(IsolationLevel.ReadUncommitted)
            selectCommand.Transaction = myTran
            da.SelectCommand = selectCommand
            cb = New OleDb.OleDbCommandBuilder(da)
            da.Fill(ds, "tNew")
            rs1 = Nothing : rs1 = New ADODB.Recordset
            rs1.Open(W_MainSql, c_Cn1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Dim newRow As DataRow
            If rs1.EOF = False Then
                Dim frso As Long = 0
                Do Until rs1.EOF = True
                    newRow = ds.Tables(0).NewRow
                    ds.Tables(0).Rows.Add(newRow)
                    newRow.Item("double1") = Val(rs1.Fields("Type2").Value.ToString)
                    newRow.Item("double2") = Val(rs1.Fields("Type1").Value.ToString)
                    newRow.Item("string1") = rs1.Fields("Type").Value.ToString
                    newRow.Item("double3") = Val(rs1.Fields("pno1").Value.ToString)
                    newRow.Item("string2") = rs1.Fields("pno").Value.ToString
                    newRow.Item("string3") = rs1.Fields("Product").Value.ToString
                    newRow.Item("double4") = Val(rs1.Fields("Ncases").Value.ToString)
                    newRow.Item("double5") = Val(rs1.Fields("Pack1").Value.ToString)
                    newRow.Item("double6") = Val(rs1.Fields("Pack2").Value.ToString)
                    newRow.Item("string4") = rs1.Fields("PurTax").Value.ToString
                    newRow.Item("string5") = rs1.Fields("Company").Value.ToString
                    newRow.Item("string6") = rs1.Fields("GroupName").Value.ToString
                    newRow.Item("string7") = rs1.Fields("BatchNo").Value.ToString
                    newRow.Item("string8") = rs1.Fields("Expdate").Value.ToString
                    newRow.Item("double9") = Val(rs1.Fields("Qty").Value.ToString)
                    newRow.Item("double10") = Val(rs1.Fields("Free").Value.ToString)
                    newRow.Item("double11") = Val(rs1.Fields("Amount").Value.ToString)
                    newRow.Item("string9") = rs1.Fields("Rate").Value.ToString
                    newRow.Item("double12") = Val(rs1.Fields("Mrp").Value.ToString)
                    newRow.Item("double13") = Val(rs1.Fields("TAX").Value.ToString)
                    newRow.Item("double14") = Val(rs1.Fields("opamt").Value.ToString)
                    rs1.MoveNext()
                Loop
                If cb.QuotePrefix.Length = 0 Then
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"
                End If
                cb.GetInsertCommand()

                da.Update(ds, "tNew")
                myTran.Commit()
                selectCommand.Dispose()
                myTran.Dispose()
            End If
            da.Dispose()
            ds.Dispose()
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            System.Threading.Thread.Sleep(3000)
            W_MainSql = ""
            W_MainSql = "select double13 as TAX, double1 as Type2,double2 as Type1,string1 as Type,double3 as pno1,string2 as pno,string3 as Product,double4 as Ncases,double5 as  Pack1,double6 as Pack2,string4 as PurTax,string5 as Company,string6 as GroupName , string7 as BatchNo,string8 as Expdate,double9 as Qty,double10 as Free,double11 as Amount,string9 as Rate,double12 as Mrp,double14 as opamt from temp4"
        End If
        If IsNothing(rs) = False Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If
        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If

        If P_Rt10 = 1 Then
            W_RetSql = w_PuretSql2 & " UNION " & w_OpStockSql & " UNION " & W_MainSql & " UNION " & W_SqlSerial
        Else
            W_RetSql = w_OpStockSql & " UNION " & W_MainSql & " UNION " & W_SqlSerial
        End If

        If c_Cn1.State = 1 Then c_Cn1.Close()
        rs = Nothing : rs1 = Nothing
        Return W_RetSql
ErrHandler:
        Dim w_Ex As Exception = Err.GetException()
        On Error Resume Next
        If cn.State = ConnectionState.Open Then cn.Close()
        If c_Cn1.State = 1 Then c_Cn1.Close()
        On Error GoTo 0
        Throw w_Ex
    End Function
End Class
