Partial Public Class ReportEssNet

    Function SK_StockReportDetailSql_100909(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Rtype As Integer, _
    ByVal P_SRS As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 _
     As Object, ByVal w_tax As Integer, ByVal P_Rt10 As Object, _
     ByVal P_Rt2 As Integer, ByVal P_Rt3 As Integer, ByVal P_IFRC As Object, _
      ByVal P_Head As String, ByVal P_Lbl As Object, ByVal UseNetRate As Boolean, _
      ByVal wF_OPAMT As Object, ByVal constr As String) As Object
        On Error Resume Next

        Dim objErrorLog As New clsPmsErrorLog
        Dim w_c4 As New ADODB.Connection
        w_c4.Open(constr)

        Dim S1, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16, S17, S18, S19, S20, _
            S21, S22, S23, S24, S25, S26, S27, S28, S29, S30, S31, S32, S33, S34, S35, S36, S37, S38, _
            S39, S40, S41, S42, S43, S44, S45 As String
        Dim StrSql As String
        Dim StrSOpen As String
        Dim Cnt_S1 As Integer
        Dim iCol As Integer
        Dim w_c41 As Boolean = False
        Dim w_c42 As Double = 0
        Dim grid_flex1 As New ADODB.Recordset
        Dim v As New ADODB.Recordset
        Dim cn4 As New System.Data.OleDb.OleDbConnection
        Dim dtTemp4 As New DataTable
        Dim da4 As System.Data.OleDb.OleDbDataAdapter
        Dim dsNew4 As New DataSet
        Dim cmd4NewBld1 As New OleDb.OleDbCommandBuilder

        If P_Rt3 = 3 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 1
            P_Tgt.Cols = 8
            If P_Rt2 = 1 Then
                P_Tgt.set_TextMatrix(0, 0, "COMPANY NAME")
            Else
                P_Tgt.set_TextMatrix(0, 0, "GROUP NAME")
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
                P_Tgt.set_TextMatrix(0, 0, "COMPANY NAME")
            Else
                P_Tgt.set_TextMatrix(0, 0, "GROUP NAME")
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
                P_Tgt.set_TextMatrix(0, 0, "COMPANY / PRODUCT NAME")
            Else
                P_Tgt.set_TextMatrix(0, 0, "GROUP / PRODUCT NAME")
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head & " (Company/Batch Wise Summary)"
            Else
                P_Lbl.text = P_Head & " (Group/Batch Wise Summary)"
            End If
        End If
        P_Tgt.set_ColWidth(0, 3000)
        P_Tgt.set_ColAlignment(0, 1)
        P_Tgt.set_ColAlignmentFixed(0, 1)
        P_Tgt.set_TextMatrix(0, 1, "BATCH NO")
        P_Tgt.set_ColWidth(1, 2000)
        P_Tgt.set_ColAlignment(1, 1)
        P_Tgt.set_ColAlignmentFixed(1, 1)
        P_Tgt.set_TextMatrix(0, 2, "EXP DATE")
        P_Tgt.set_ColWidth(2, 1100)
        P_Tgt.set_ColAlignment(2, 1)
        P_Tgt.set_ColAlignmentFixed(2, 1)
        P_Tgt.set_TextMatrix(0, 3, "RATE")
        P_Tgt.set_ColWidth(3, 1200)
        P_Tgt.set_ColAlignment(3, 7)
        P_Tgt.set_ColAlignmentFixed(3, 1)
        P_Tgt.set_TextMatrix(0, 4, "OP QTY")
        P_Tgt.set_ColWidth(4, 1200)
        P_Tgt.set_ColAlignment(4, 7)
        P_Tgt.set_ColAlignmentFixed(4, 1)
        P_Tgt.set_TextMatrix(0, 5, "OP FREE")
        P_Tgt.set_ColWidth(5, 1200)
        P_Tgt.set_ColAlignment(5, 7)
        P_Tgt.set_ColAlignmentFixed(5, 1)
        P_Tgt.set_TextMatrix(0, 6, "OP AMT")
        P_Tgt.set_ColWidth(6, 1500)
        P_Tgt.set_ColAlignment(6, 7)
        P_Tgt.set_ColAlignmentFixed(6, 1)
        If wF_OPAMT = 1 Then
            P_Tgt.set_TextMatrix(0, 7, "OP FREE AMT")
            P_Tgt.set_ColWidth(7, 1500)
            P_Tgt.set_ColAlignment(7, 7)
            P_Tgt.set_ColAlignmentFixed(7, 1)
        Else
            P_Tgt.set_TextMatrix(0, 7, "OP FREE AMT")
            P_Tgt.set_ColWidth(7, 0)
            P_Tgt.set_ColAlignment(7, 7)
            P_Tgt.set_ColAlignmentFixed(7, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CHALLAN")
        P_Tgt.set_ColData(iCol, 1)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PURCHASE")
        P_Tgt.set_ColData(iCol, 2)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TR IN")
        P_Tgt.set_ColData(iCol, 3)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CREDIT")
        P_Tgt.set_ColData(iCol, 4)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "RPL IN")
        P_Tgt.set_ColData(iCol, 5)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SHORTAGE")
        P_Tgt.set_ColData(iCol, 6)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "BRK/EXP")
        P_Tgt.set_ColData(iCol, 7)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "HOLD")
        P_Tgt.set_ColData(iCol, 8)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SALE RET")
        P_Tgt.set_ColData(iCol, 9)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PACK RET")
        P_Tgt.set_ColData(iCol, 10)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TOUT RET")
        P_Tgt.set_ColData(iCol, 11)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PACKING")
        P_Tgt.set_ColData(iCol, 12)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SALE")
        P_Tgt.set_ColData(iCol, 13)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TR OUT")
        P_Tgt.set_ColData(iCol, 14)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SAMPLE")
        P_Tgt.set_ColData(iCol, 15)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "DEBIT")
        P_Tgt.set_ColData(iCol, 16)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "RPL OUT")
        P_Tgt.set_ColData(iCol, 17)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SURPLUS")
        P_Tgt.set_ColData(iCol, 18)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "RELEASE")
        P_Tgt.set_ColData(iCol, 19)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PUR RET")
        P_Tgt.set_ColData(iCol, 20)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TIN RET")
        P_Tgt.set_ColData(iCol, 21)
        P_Tgt.set_ColWidth(iCol, 1250)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If Val(P_IFRC) > 0 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "FREE")
            P_Tgt.set_ColWidth(iCol, 1250)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        If w_tax = 1 Then
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 1500)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        Else
            iCol = P_Tgt.Cols
            P_Tgt.Cols = iCol + 1
            P_Tgt.set_TextMatrix(0, iCol, "TAX")
            P_Tgt.set_ColWidth(iCol, 0)
            P_Tgt.set_ColAlignment(iCol, 7)
            P_Tgt.set_ColAlignmentFixed(iCol, 1)
        End If

        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CL QTY")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CL FREE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CL AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TAXPLAN")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TAX")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CL + TAX")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "NEAR EXPIRY(Q)")
        P_Tgt.set_ColWidth(iCol, 1800)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SLOW MOVING(Q)")
        P_Tgt.set_ColWidth(iCol, 1800)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "MRP")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "MRP VALUE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PUR RATE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PUR VALUE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SALE RATE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "SALE VALUE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "NET RATE")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "NET AMT")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CASES")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "NOD")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 7)
        P_Tgt.set_ColAlignmentFixed(iCol, 7)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "LAST SUPPLIER NAME")
        P_Tgt.set_ColWidth(iCol, 2500)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "TIN NO")
        P_Tgt.set_ColWidth(iCol, 1200)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "LAST INV NO")
        P_Tgt.set_ColWidth(iCol, 1500)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "LAST INV DATE")
        P_Tgt.set_ColWidth(iCol, 2300)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "PACKING")
        P_Tgt.set_ColWidth(iCol, 1000)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "CODE")
        P_Tgt.set_ColWidth(iCol, 1000)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        iCol = P_Tgt.Cols
        P_Tgt.Cols = iCol + 1
        P_Tgt.set_TextMatrix(0, iCol, "HSN NO")
        P_Tgt.set_ColWidth(iCol, 1200)
        P_Tgt.set_ColAlignment(iCol, 1)
        P_Tgt.set_ColAlignmentFixed(iCol, 1)
        P_Tgt.FixedCols = 2

        Dim ExcRate As String = ""
        Dim ExcRate1 As String = ""

        ExcRate = "saledetail.Amount - saledetail.discount"
        ExcRate1 = "transferoutdetail.Amount - transferoutdetail.discount"
        If UseNetRate = True Then
            ExcRate = "saledetail.quantity* saledetail.netrate"
            ExcRate1 = "transferoutdetail.quantity* transferoutdetail.netrate"
        End If

        S1 = "SELECT SUM(0) AS TAX,'0' As Type2,'0' As Type1,'N' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "'' As Batchno," & _
             "'' As Expdate, " & _
             "'0' As Qty , " & _
             "'0' As Free, " & _
             "'0' As Amount," & _
             "'0' As Rate," & _
             "Product.Mrp As Mrp,'0' as opamt " & _
             "FROM Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company " & _
             "where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  " & _
             " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"

        S3 = "SELECT SUM(0) AS TAX,'1' As Type2,'0' As Type1,'A' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Prodstockopening.Batchno As Batchno," & _
             "Prodstockopening.Expdate As Expdate, " & _
             "Sum(prodstockopening.quantity) As Qty , " & _
             "Sum(prodstockopening.quantityfree) As Free, " & _
             "Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate," & _
             "prodstockopening.Mrp As Mrp,sum(prodstockopening.quantityfree*prodstockopening.purchaserate) as opamt " & _
             " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON " & _
             "product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company " & _
             "WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Prodstockopening.Batchno," & _
             "Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"

        S4 = "SELECT SUM(0) AS TAX,'2' As Type2,'0' As Type1,'A' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName, " & _
             "Purchasedetail.Batchno As Batchno," & _
             "Purchasedetail.Expdate As Expdate," & _
             "Sum(Purchasedetail.Qtybilled) As Qty, " & _
             "Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, " & _
             "Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt " & _
             "- Purchasedetail.discountamount),'########0.00')) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate," & _
             "Purchasedetail.Mrp As Mrp ,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt" & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) " & _
             "INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Purchase.Sdate < #" & P_Dt1 & "#  " & _
             "Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Purchasedetail.Batchno," & _
             "Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        S5 = "SELECT SUM(0) AS TAX,'3' As Type2,'0' As Type1,'A' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Transferindetail.Batchno As Batchno," & _
             "Transferindetail.Expdate As Expdate, " & _
             "Sum(Transferindetail.Qtybilled) As Qty," & _
             " Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, " & _
             "Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt " & _
             "- Transferindetail.discountamount) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Transferindetail.Pno1 " & _
             "And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate," & _
             "Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) " & _
             "INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Transferin.Sdate < #" & P_Dt1 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Transferindetail.Batchno," & _
             "Transferindetail.Expdate,Transferindetail.Mrp," & _
             "Product.Groupname,Transferindetail.Pno1"

        S6 = "SELECT SUM(0) AS TAX,'4' As Type2,'0' As Type1,'B' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Saledetail.Batchno As Batchno," & _
             "Saledetail.Expdate As Expdate, " & _
             "Sum(saledetail.quantity) As Qty , " & _
             "Sum(saledetail.freequantity + saledetail.RepQty) As Free, " & _
             "Sum(" & ExcRate & ") As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Saledetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate," & _
             "Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN saledetail ON product.pno1 = saledetail.pno1) " & _
             "INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Sale.Invdate < #" & P_Dt1 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Saledetail.Batchno," & _
             "Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        S7 = "SELECT SUM(0) AS TAX, '5' As Type2,'0' As Type1,'B' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Transferoutdetail.Batchno As Batchno," & _
             "Transferoutdetail.Expdate As Expdate," & _
             "Sum(Transferoutdetail.quantity) As Qty," & _
             "Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free," & _
             "Sum(" & ExcRate1 & ") As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate," & _
             "Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) " & _
             "INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Transferout.Invdate < #" & P_Dt1 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Transferoutdetail.Batchno," & _
             "Transferoutdetail.Expdate,Transferoutdetail.Mrp," & _
             "Product.Groupname,Transferoutdetail.Pno1"

        S8 = "SELECT SUM(0) AS TAX,'6' As Type2,'0' As Type1,'B' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Packdetail.Batchno As Batchno," & _
             "Packdetail.Expdate As Expdate, " & _
             "Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, " & _
             "Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, " & _
             "Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Packdetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate," & _
             "Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) " & _
             "INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Pack.Invdate < #" & P_Dt1 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Packdetail.Batchno," & _
             "Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        S9 = "SELECT SUM(0) AS TAX,'7' As Type2,'0' As Type1,'B' As Type," & _
        "product.pno1 As Pno1," & _
        "product.pno As Pno," & _
        "product.pname As Product," & _
        "Product.noofcase As Ncases," & _
        "Product.Pack1 As Pack1," & _
        "Product.Pack2 As Pack2," & _
        "Product.Purchasetax As PurTax," & _
        "Party.Pname As Company," & _
        "Product.GroupName As GroupName," & _
        "Sampledetail.Batchno As Batchno," & _
        "Sampledetail.Expdate As Expdate, " & _
        "Sum(Sampledetail.quantity) As Qty , " & _
        "Sum(Sampledetail.freequantity) As Free, " & _
        "Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount," & _
        "(Select " & P_SRS & _
        " From Stock Where Stock.Pno1 = Sampledetail.Pno1 " & _
        "And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate," & _
        "Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & _
        " FROM ((Party " & _
        "INNER JOIN product On Party.Pcode = Product.Company) " & _
        "INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) " & _
        "INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
        "and Sample.Invdate < #" & P_Dt1 & "#" & _
        " Group By product.pname,Product.pno,Product.noofcase," & _
        "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
        "Party.Pname,product.pno1,Sampledetail.Batchno," & _
        "Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        S10 = "SELECT SUM(0) AS TAX,'8' As Type2,'0' As Type1,'A' As Type," & _
           "product.pno1 As Pno1," & _
           "product.pno As Pno," & _
           "product.pname As Product," & _
           "Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1," & _
           "Product.Pack2 As Pack2," & _
           "Product.Purchasetax As PurTax," & _
           "Party.Pname As Company," & _
           "Product.GroupName As GroupName," & _
           "Challandetail.Batchno As Batchno," & _
           "Challandetail.Expdate As Expdate, " & _
           "Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty," & _
           " Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, " & _
           "Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
           "(Select " & P_SRS & _
           " From Stock Where Stock.Pno1 = Challandetail.Pno1 " & _
           "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate," & _
           "Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt " & _
           " FROM ((Party " & _
           "INNER JOIN product On Party.Pcode = Product.Company) " & _
           "INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) " & _
           "INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
           "and Challan.Sdate < #" & P_Dt1 & "#" & _
           " Group By product.pname,Product.pno,Product.noofcase," & _
           "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
           "Party.Pname,product.pno1,Challandetail.Batchno," & _
           "Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        S11 = "SELECT SUM(0) AS TAX,'9' As Type2,'0' As Type1,'A' As Type," & _
          "product.pno1 As Pno1," & _
          "product.pno As Pno," & _
          "product.pname As Product," & _
          "Product.noofcase As Ncases," & _
          "Product.Pack1 As Pack1," & _
          "Product.Pack2 As Pack2," & _
          "Product.Purchasetax As PurTax," & _
          "Party.Pname As Company," & _
          "Product.GroupName As GroupName," & _
          "Creditdetail.Batchno As Batchno," & _
          "Creditdetail.Expdate As Expdate, " & _
          "Sum(creditdetail.quantity) As Qty," & _
          " Sum(creditdetail.quantityfree) As Free, " & _
          "Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
          "(Select " & P_SRS & _
          " From Stock Where Stock.Pno1 = Creditdetail.Pno1 " & _
          "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate," & _
          "Creditdetail.Mrp As Mrp , sum(creditdetail.quantityfree*creditdetail.rate1) as opamt" & _
          " FROM ((Party " & _
          "INNER JOIN product On Party.Pcode = Product.Company) " & _
          "INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) " & _
          "INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
          "and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "#" & _
          " Group By product.pname,Product.pno,Product.noofcase," & _
          "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
          "Party.Pname,product.pno1,Creditdetail.Batchno," & _
          "Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

        S12 = "SELECT SUM(0) AS TAX,'10' As Type2,'0' As Type1,'A' As Type," & _
        "product.pno1 As Pno1," & _
        "product.pno As Pno," & _
        "product.pname As Product," & _
        "Product.noofcase As Ncases," & _
        "Product.Pack1 As Pack1," & _
        "Product.Pack2 As Pack2," & _
        "Product.Purchasetax As PurTax," & _
        "Party.Pname As Company," & _
        "Product.GroupName As GroupName," & _
        "Replaceindetail.Batchno As Batchno," & _
        "Replaceindetail.Expdate As Expdate," & _
        "Sum(Replaceindetail.quantity) As Qty," & _
        "Sum(Replaceindetail.quantityfree) As Free," & _
        "Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount," & _
        "(Select " & P_SRS & _
        " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 " & _
        "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate," & _
        "Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt" & _
        " FROM ((Party " & _
        "INNER JOIN product On Party.Pcode = Product.Company) " & _
        "INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) " & _
        "INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
        "Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
        "and Replaceindetail.Status = 'F' And " & _
        "Replacein.Creditdate < #" & P_Dt1 & "# " & _
        " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
        "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno," & _
        "Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        S13 = "SELECT SUM(0) AS TAX,'11' As Type2,'0' As Type1,'B' As Type," & _
        "product.pno1 As Pno1," & _
        "product.pno As Pno," & _
        "product.pname As Product," & _
        "Product.noofcase As Ncases," & _
        "Product.Pack1 As Pack1," & _
        "Product.Pack2 As Pack2," & _
        "Product.Purchasetax As PurTax," & _
        "Party.Pname As Company," & _
        "Product.GroupName As GroupName," & _
        "Replaceoutdetail.Batchno As Batchno," & _
        "Replaceoutdetail.Expdate As Expdate, " & _
        "Sum(Replaceoutdetail.quantity) As Qty," & _
        " Sum(Replaceoutdetail.freequantity) As Free," & _
        " Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
        "(Select " & P_SRS & _
        " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 " & _
        "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate," & _
        "Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt " & _
        " FROM ((Party " & _
        "INNER JOIN product On Party.Pcode = Product.Company) " & _
        "INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) " & _
        "INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
        "and Replaceout.Invdate < #" & P_Dt1 & "#" & _
        " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
        "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno," & _
        "Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        S14 = "SELECT SUM(0) AS TAX,'12' As Type2,'0' As Type1,'B' As Type," & _
         "product.pno1 As Pno1," & _
         "product.pno As Pno," & _
         "product.pname As Product," & _
         "Product.noofcase As Ncases," & _
         "Product.Pack1 As Pack1," & _
         "Product.Pack2 As Pack2," & _
         "Product.Purchasetax As PurTax," & _
         "Party.Pname As Company," & _
         "Product.GroupName As GroupName," & _
         "Shortagedetail.Batchno As Batchno," & _
         "Shortagedetail.Expdate As Expdate, " & _
         "Sum(Shortagedetail.quantity) As Qty, " & _
         "Sum(Shortagedetail.freequantity) As Free, " & _
         "Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
         "(Select " & P_SRS & _
         " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 " & _
         "And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate," & _
         "Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & _
         " FROM ((Party " & _
         "INNER JOIN product On Party.Pcode = Product.Company) " & _
         "INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) " & _
         "INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
         "and Shortage.Invdate < #" & P_Dt1 & "#" & _
         " and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0) " & _
         " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
         "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno," & _
         "Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        S15 = "SELECT SUM(0) AS TAX,'13' As Type2,'0' As Type1,'A' As Type," & _
    "product.pno1 As Pno1," & _
    "product.pno As Pno," & _
    "product.pname As Product," & _
    "Product.noofcase As Ncases," & _
    "Product.Pack1 As Pack1," & _
    "Product.Pack2 As Pack2," & _
    "Product.Purchasetax As PurTax," & _
    "Party.Pname As Company," & _
    "Product.GroupName As GroupName," & _
    "Surplusdetail.Batchno As Batchno," & _
    "Surplusdetail.Expdate As Expdate, " & _
    "Sum(Surplusdetail.quantity) As Qty, " & _
    "Sum(Surplusdetail.freequantity) As Free, " & _
    "Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
      "(Select " & P_SRS & _
    " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 " & _
    "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate," & _
    "Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & _
    " FROM ((Party " & _
    "INNER JOIN product On Party.Pcode = Product.Company) " & _
    "INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) " & _
    "INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
    "and Surplus.Invdate < #" & P_Dt1 & "#" & _
    " and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0) " & _
    " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
    "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno," & _
    "Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        S16 = "SELECT SUM(0) AS TAX,'14' As Type2,'0' As Type1,'B' As Type," & _
    "product.pno1 As Pno1," & _
    "product.pno As Pno," & _
    "product.pname As Product," & _
    "Product.noofcase As Ncases," & _
    "Product.Pack1 As Pack1," & _
    "Product.Pack2 As Pack2," & _
    "Product.Purchasetax As PurTax," & _
    "Party.Pname As Company," & _
    "Product.GroupName As GroupName," & _
    "Breakagedetail.Batchno As Batchno," & _
    "Breakagedetail.Expdate As Expdate, " & _
    "Sum(Breakagedetail.quantity) As Qty, " & _
    "Sum(Breakagedetail.freequantity) As Free, " & _
    "Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
      "(Select " & P_SRS & _
    " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 " & _
    "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate," & _
    "Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & _
    " FROM ((Party " & _
    "INNER JOIN product On Party.Pcode = Product.Company) " & _
    "INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) " & _
    "INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
    "and Breakage.Invdate < #" & P_Dt1 & "#" & _
    " and (breakagedetail.quantity>0 or breakagedetail.freequantity>0)" & _
    " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
    "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno," & _
    "Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        S17 = "SELECT SUM(0) AS TAX,'15' As Type2,'0' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName," & _
            "Holddetail.Batchno As Batchno," & _
            "Holddetail.Expdate As Expdate, " & _
            "Sum(Holddetail.quantity) As Qty, " & _
            "Sum(Holddetail.freequantity) As Free, " & _
            "Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
              "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Holddetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate," & _
            "Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) " & _
            "INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Hold.Invdate < #" & P_Dt1 & "#" & _
            " and (Holddetail.quantity>0 or Holddetail.freequantity>0) " & _
            " Group By product.pname,product.pno,Product.noofcase,Product.Pack1," & _
            "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno," & _
            "Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        S18 = "SELECT SUM(0) AS TAX,'16' As Type2,'0' As Type1,'A' As Type," & _
         "product.pno1 As Pno1," & _
         "product.pno As Pno," & _
         "product.pname As Product," & _
         "Product.noofcase As Ncases," & _
         "Product.Pack1 As Pack1," & _
         "Product.Pack2 As Pack2," & _
         "Product.Purchasetax As PurTax," & _
         "Party.Pname As Company," & _
         "Product.GroupName As GroupName," & _
         "Releasedetail.Batchno As Batchno," & _
         "Releasedetail.Expdate As Expdate, " & _
         "Sum(Releasedetail.quantity) As Qty, " & _
         "Sum(Releasedetail.freequantity) As Free, " & _
         "Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
         "(Select " & P_SRS & _
         " From Stock Where Stock.Pno1 = Releasedetail.Pno1 " & _
         "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate," & _
         "Releasedetail.Mrp As Mrp,sum(releasedetail.freequantity*releasedetail.rate) as opamt " & _
         " FROM ((Party " & _
         "INNER JOIN product On Party.Pcode = Product.Company) " & _
         "INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) " & _
         "INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
         "and Release.Invdate < #" & P_Dt1 & "#" & _
         " and (Releasedetail.quantity>0 or Releasedetail.freequantity>0) " & _
         " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
         "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno," & _
         "Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        S19 = "SELECT SUM(0) AS TAX,'17' As Type2,'0' As Type1,'B' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName," & _
             "Debitdetail.Batchno As Batchno," & _
             "Debitdetail.Expdate As Expdate, " & _
             "Sum(Debitdetail.quantity) As Qty, " & _
             "Sum(Debitdetail.quantityfree) As Free, " & _
             "Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Debitdetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate," & _
             "Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) " & _
             "INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1," & _
             "Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno," & _
             "Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        S20 = "SELECT SUM(0) AS TAX,'18' As Type2,'0' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName," & _
            "Salesreturndetail.Batchno As Batchno," & _
            "Salesreturndetail.Expdate As Expdate, " & _
            "Sum(Salesreturndetail.quantity) As Qty , " & _
            "Sum(Salesreturndetail.quantityfree) As Free, " & _
            "Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate," & _
            "Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) " & _
            "INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Salesreturndetail.Status = 'F' And " & _
            "Sale.Invdate < #" & P_Dt1 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Salesreturndetail.Batchno," & _
            "Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        S21 = "SELECT SUM(0) AS TAX,'19' As Type2,'0' As Type1,'A' As Type," & _
        "product.pno1 As Pno1," & _
        "product.pno As Pno," & _
        "product.pname As Product," & _
        "Product.noofcase As Ncases," & _
        "Product.Pack1 As Pack1," & _
        "Product.Pack2 As Pack2," & _
        "Product.Purchasetax As PurTax," & _
        "Party.Pname As Company," & _
        "Product.GroupName As GroupName," & _
        "Packreturndetail.Batchno As Batchno," & _
        "Packreturndetail.Expdate As Expdate, " & _
        "Sum(Packreturndetail.quantity) As Qty, " & _
        "Sum(Packreturndetail.quantityfree) As Free, " & _
        "Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
        "(Select " & P_SRS & _
        " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 " & _
        "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate," & _
        "Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & _
        " FROM ((Party " & _
        "INNER JOIN product On Party.Pcode = Product.Company) " & _
        "INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) " & _
        "INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
        "and Packreturndetail.Status = 'F' And " & _
        "Pack.Invdate < #" & P_Dt1 & "#" & _
        " Group By product.pname,Product.pno,Product.noofcase," & _
        "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
        "Party.Pname,product.pno1,Packreturndetail.Batchno," & _
        "Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        S22 = "SELECT SUM(0) AS TAX,'20' As Type2,'0' As Type1,'B' As Type," & _
               "product.pno1 As Pno1," & _
               "product.pno As Pno," & _
               "product.pname As Product," & _
               "Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1," & _
               "Product.Pack2 As Pack2," & _
               "Product.Purchasetax As PurTax," & _
               "Party.Pname As Company," & _
               "Product.GroupName As GroupName," & _
               "TinReturnDetail.Batchno As Batchno," & _
               "TinReturnDetail.Expdate As Expdate, " & _
               "Sum(TinReturnDetail.quantity) As Qty, " & _
               "Sum(TinReturnDetail.quantityfree) As Free, " & _
               "Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
               "(Select " & P_SRS & _
               " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 " & _
               "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate," & _
               "TinReturnDetail.Mrp As Mrp,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & _
               " FROM ((Party " & _
               "INNER JOIN product On Party.Pcode = Product.Company) " & _
               "INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) " & _
               "INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
               "and Tinreturndetail.Status = 'F' And " & _
               "Transferin.Sdate < #" & P_Dt1 & "#" & _
               " Group By product.pname,Product.pno,Product.noofcase," & _
               "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
               "Party.Pname,product.pno1,TinReturnDetail.Batchno," & _
               "TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        S23 = "SELECT SUM(0) AS TAX,'21' As Type2,'0' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName," & _
            "toutreturndetail.Batchno As Batchno," & _
            "toutreturndetail.Expdate As Expdate, " & _
            "Sum(toutreturndetail.quantity) As Qty, " & _
            "Sum(toutreturndetail.quantityfree) As Free, " & _
            "Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate," & _
            "toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) " & _
            "INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and toutreturndetail.Status = 'F' And " & _
            "Transferout.Invdate < #" & P_Dt1 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,toutreturndetail.Batchno," & _
            "toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        S24 = "SELECT SUM(0) AS TAX,'22' As Type2,'0' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName," & _
            "PurReturnDetail.Batchno As Batchno," & _
            "PurReturnDetail.Expdate As Expdate, " & _
            "Sum(PurReturnDetail.quantity) As Qty, " & _
            "Sum(PurReturnDetail.quantityfree) As Free, " & _
            "Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate," & _
            "PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) " & _
            "INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Purreturndetail.Status = 'F' And " & _
            "Purchase.Sdate < #" & P_Dt1 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,PurReturnDetail.Batchno," & _
            "PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        S25 = "SELECT SUM(purchasedetail.TAX) AS TAX,'23' As Type2,'2' As Type1,'A' As Type," & _
           "product.pno1 As Pno1," & _
           "product.pno As Pno," & _
           "product.pname As Product," & _
           "Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1," & _
           "Product.Pack2 As Pack2," & _
           "Product.Purchasetax As PurTax," & _
           "Party.Pname As Company," & _
           "Product.GroupName As GroupName, " & _
           "Purchasedetail.Batchno As Batchno," & _
           "Purchasedetail.Expdate As Expdate," & _
           "Sum(Purchasedetail.Qtybilled) As Qty, " & _
           "Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, " & _
           "Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt " & _
           "- Purchasedetail.discountamount),'########0.00')) As Amount," & _
           "(Select " & P_SRS & _
           " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 " & _
           "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate," & _
           "Purchasedetail.Mrp As Mrp,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt " & _
           " FROM ((Party " & _
           "INNER JOIN product On Party.Pcode = Product.Company) " & _
           "INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) " & _
           "INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
           "and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
           " Group By product.pname,Product.pno,Product.noofcase," & _
           "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
           "Party.Pname,product.pno1,Purchasedetail.Batchno," & _
           "Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        S26 = "SELECT SUM(transferindetail.TAX) AS TAX,'24' As Type2,'3' As Type1,'A' As Type," & _
              "product.pno1 As Pno1," & _
              "product.pno As Pno," & _
              "product.pname As Product," & _
              "Product.noofcase As Ncases," & _
              "Product.Pack1 As Pack1," & _
              "Product.Pack2 As Pack2," & _
              "Product.Purchasetax As PurTax," & _
              "Party.Pname As Company," & _
              "Product.GroupName As GroupName, " & _
              "Transferindetail.Batchno As Batchno," & _
              "Transferindetail.Expdate As Expdate," & _
              "Sum(Transferindetail.Qtybilled) As Qty, " & _
              "Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, " & _
              "Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt " & _
              "- Transferindetail.discountamount),'########0.00')) As Amount," & _
              "(Select " & P_SRS & _
              " From Stock Where Stock.Pno1 = Transferindetail.Pno1 " & _
              "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate," & _
              "Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt " & _
              " FROM ((Party " & _
              "INNER JOIN product On Party.Pcode = Product.Company) " & _
              "INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1)" & _
              "INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
              "and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
              " Group By product.pname,Product.pno,Product.noofcase," & _
              "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
              "Party.Pname,product.pno1,Transferindetail.Batchno," & _
              "Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        S27 = "SELECT SUM(saledetail.tax) AS TAX,'25' As Type2,'13' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Saledetail.Batchno As Batchno," & _
            "Saledetail.Expdate As Expdate," & _
            "Sum(saledetail.quantity) As Qty, " & _
            "Sum(saledetail.freequantity + saledetail.RepQty) As Free, " & _
            "Sum(" & ExcRate & ") As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Saledetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate," & _
            "Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN saledetail ON product.pno1 = saledetail.pno1) " & _
            "INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Saledetail.Batchno," & _
            "Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        S28 = "SELECT SUM(TRANSFEROUTDETAIL.tax) AS TAX,'26' As Type2,'14' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Transferoutdetail.Batchno As Batchno," & _
            "Transferoutdetail.Expdate As Expdate," & _
            "Sum(Transferoutdetail.quantity) As Qty, " & _
            "Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, " & _
            "Sum(" & ExcRate1 & ") As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate," & _
            "Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) " & _
            "INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Transferoutdetail.Batchno," & _
            "Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

        S29 = "SELECT SUM(0) AS TAX,'27' As Type2,'12' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Packdetail.Batchno As Batchno," & _
            "Packdetail.Expdate As Expdate," & _
            "Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, " & _
            "Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, " & _
            "Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Packdetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate," & _
            "Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) " & _
            "INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Packdetail.Batchno," & _
            "Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        S30 = "SELECT SUM(0) AS TAX,'28' As Type2,'15' As Type1,'B' As Type," & _
      "product.pno1 As Pno1," & _
      "product.pno As Pno," & _
      "product.pname As Product," & _
      "Product.noofcase As Ncases," & _
      "Product.Pack1 As Pack1," & _
      "Product.Pack2 As Pack2," & _
      "Product.Purchasetax As PurTax," & _
      "Party.Pname As Company," & _
      "Product.GroupName As GroupName, " & _
      "Sampledetail.Batchno As Batchno," & _
      "Sampledetail.Expdate As Expdate," & _
      "Sum(Sampledetail.quantity) As Qty, " & _
      "Sum(Sampledetail.freequantity) As Free, " & _
      "Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount," & _
      "(Select " & P_SRS & _
      " From Stock Where Stock.Pno1 = Sampledetail.Pno1 " & _
      "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate," & _
      "Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & _
      " FROM ((Party " & _
      "INNER JOIN product On Party.Pcode = Product.Company) " & _
      "INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) " & _
      "INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
      "and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
      " Group By product.pname,Product.pno,Product.noofcase," & _
      "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
      "Party.Pname,product.pno1,Sampledetail.Batchno," & _
      "Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        S31 = "SELECT SUM(0) AS TAX,'29' As Type2,'1' As Type1,'A' As Type," & _
       "product.pno1 As Pno1," & _
       "product.pno As Pno," & _
       "product.pname As Product," & _
       "Product.noofcase As Ncases," & _
       "Product.Pack1 As Pack1," & _
       "Product.Pack2 As Pack2," & _
       "Product.Purchasetax As PurTax," & _
       "Party.Pname As Company," & _
       "Product.GroupName As GroupName, " & _
       "Challandetail.Batchno As Batchno," & _
       "Challandetail.Expdate As Expdate," & _
       "Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty," & _
       " Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, " & _
       "Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
       "(Select " & P_SRS & _
       " From Stock Where Stock.Pno1 = Challandetail.Pno1 " & _
       "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate," & _
       "Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt  " & _
       " FROM ((Party " & _
       "INNER JOIN product On Party.Pcode = Product.Company) " & _
       "INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) " & _
       "INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
       "and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
       " Group By product.pname,Product.pno,Product.noofcase," & _
       "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
       "Party.Pname,product.pno1,Challandetail.Batchno," & _
       "Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        S32 = "SELECT SUM(Creditdetail.taxamount) AS TAX,'30' As Type2,'4' As Type1,'A' As Type," & _
         "product.pno1 As Pno1," & _
         "product.pno As Pno," & _
         "product.pname As Product," & _
         "Product.noofcase As Ncases," & _
         "Product.Pack1 As Pack1," & _
         "Product.Pack2 As Pack2," & _
         "Product.Purchasetax As PurTax," & _
         "Party.Pname As Company," & _
         "Product.GroupName As GroupName, " & _
         "Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate," & _
         "Sum(creditdetail.quantity) As Qty," & _
         " Sum(creditdetail.quantityfree) As Free, " & _
         "Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
         "(Select " & P_SRS & _
         " From Stock Where Stock.Pno1 = Creditdetail.Pno1 " & _
         "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate," & _
         "Creditdetail.Mrp As Mrp,sum(creditdetail.quantityfree*creditdetail.rate1) as opamt " & _
         " FROM ((Party " & _
         "INNER JOIN product On Party.Pcode = Product.Company) " & _
         "INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) " & _
         "INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
         "and Creditdetail.Status = 'F' And " & _
         "Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
         " Group By product.pname,Product.pno,Product.noofcase," & _
         "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
         "Party.Pname,product.pno1,Creditdetail.Batchno," & _
         "Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

        S33 = "SELECT SUM(0) AS TAX,'31' As Type2,'5' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Replaceindetail.Batchno As Batchno," & _
            "Replaceindetail.Expdate As Expdate," & _
            "Sum(Replaceindetail.quantity) As Qty, " & _
            "Sum(Replaceindetail.quantityfree) As Free, " & _
            "Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate," & _
            "Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) " & _
            "INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Replaceindetail.Status = 'F' And " & _
            "Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Replaceindetail.Batchno," & _
            "Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        S34 = "SELECT SUM(0) AS TAX,'32' As Type2,'17' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Replaceoutdetail.Batchno As Batchno," & _
            "Replaceoutdetail.Expdate As Expdate," & _
            "Sum(Replaceoutdetail.quantity) As Qty, " & _
            "Sum(Replaceoutdetail.freequantity) As Free, " & _
            "Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate," & _
            "Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) " & _
            "INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Replaceoutdetail.Batchno," & _
            "Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        S35 = "SELECT SUM(0) AS TAX,'33' As Type2,'6' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Shortagedetail.Batchno As Batchno," & _
            "Shortagedetail.Expdate As Expdate," & _
            "Sum(Shortagedetail.quantity) As Qty, " & _
            "Sum(Shortagedetail.freequantity) As Free, " & _
            "Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate," & _
            "Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) " & _
            "INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Shortagedetail.Batchno," & _
            "Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        S36 = "SELECT sum(0) AS TAX,'34' As Type2,'18' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Surplusdetail.Batchno As Batchno," & _
            "Surplusdetail.Expdate As Expdate," & _
            "Sum(Surplusdetail.quantity) As Qty, " & _
            "Sum(Surplusdetail.freequantity) As Free, " & _
            "Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate," & _
            "Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) " & _
            "INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Surplusdetail.Batchno," & _
            "Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        S37 = "SELECT SUM(0) AS TAX,'35' As Type2,'7' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Breakagedetail.Batchno As Batchno," & _
            "Breakagedetail.Expdate As Expdate," & _
            "Sum(Breakagedetail.quantity) As Qty, " & _
            "Sum(Breakagedetail.freequantity) As Free, " & _
            "Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate," & _
            "Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) " & _
            "INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Breakagedetail.Batchno," & _
            "Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        S38 = "SELECT SUM(0) AS TAX,'36' As Type2,'8' As Type1,'B' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Holddetail.Batchno As Batchno," & _
            "Holddetail.Expdate As Expdate," & _
            "Sum(Holddetail.quantity) As Qty, " & _
            "Sum(Holddetail.freequantity) As Free, " & _
            "Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Holddetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate," & _
            "Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) " & _
            "INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Holddetail.Batchno," & _
            "Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        S39 = "SELECT SUM(0) AS TAX,'37' As Type2,'19' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName, " & _
            "Releasedetail.Batchno As Batchno," & _
            "Releasedetail.Expdate As Expdate," & _
            "Sum(Releasedetail.quantity) As Qty, " & _
            "Sum(Releasedetail.freequantity) As Free, " & _
            "Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Releasedetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate," & _
            "Releasedetail.Mrp As Mrp ,sum(releasedetail.freequantity*releasedetail.rate) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company) " & _
            "INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) " & _
            "INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Releasedetail.Batchno," & _
            "Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        S40 = "SELECT sum(debitdetail.taxamount) AS TAX,'38' As Type2,'16' As Type1,'B' As Type," & _
             "product.pno1 As Pno1," & _
             "product.pno As Pno," & _
             "product.pname As Product," & _
             "Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1," & _
             "Product.Pack2 As Pack2," & _
             "Product.Purchasetax As PurTax," & _
             "Party.Pname As Company," & _
             "Product.GroupName As GroupName, " & _
             "Debitdetail.Batchno As Batchno," & _
             "Debitdetail.Expdate As Expdate," & _
             "Sum(Debitdetail.quantity) As Qty, " & _
             "Sum(Debitdetail.quantityfree) As Free, " & _
             "Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
             "(Select " & P_SRS & _
             " From Stock Where Stock.Pno1 = Debitdetail.Pno1 " & _
             "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate," & _
             "Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & _
             " FROM ((Party " & _
             "INNER JOIN product On Party.Pcode = Product.Company) " & _
             "INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) " & _
             "INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
             "and Debitdetail.Status = 'F' And " & _
             "Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
             " Group By product.pname,Product.pno,Product.noofcase," & _
             "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
             "Party.Pname,product.pno1,Debitdetail.Batchno," & _
             "Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        S41 = "SELECT sum(salesreturndetail.taxamount) AS TAX,'39' As Type2,'9' As Type1,'A' As Type," & _
            "product.pno1 As Pno1," & _
            "product.pno As Pno," & _
            "product.pname As Product," & _
            "Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1," & _
            "Product.Pack2 As Pack2," & _
            "Product.Purchasetax As PurTax," & _
            "Party.Pname As Company," & _
            "Product.GroupName As GroupName," & _
            "Salesreturndetail.Batchno As Batchno," & _
            "Salesreturndetail.Expdate As Expdate, " & _
            "Sum(Salesreturndetail.quantity) As Qty , " & _
            "Sum(Salesreturndetail.quantityfree) As Free, " & _
            "Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
            "(Select " & P_SRS & _
            " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 " & _
            "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate," & _
            "Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt" & _
            " FROM ((Party " & _
            "INNER JOIN product On Party.Pcode = Product.Company)  " & _
            " INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) " & _
            "INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
            "and Salesreturndetail.Status = 'F' And " & _
            "Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
            " Group By product.pname,Product.pno,Product.noofcase," & _
            "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
            "Party.Pname,product.pno1,Salesreturndetail.Batchno," & _
            "Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        S42 = "SELECT sum(PackReturnDetail.taxamount) AS TAX,'40' As Type2,'10' As Type1,'A' As Type," & _
        "product.pno1 As Pno1," & _
        "product.pno As Pno," & _
        "product.pname As Product," & _
        "Product.noofcase As Ncases," & _
        "Product.Pack1 As Pack1," & _
        "Product.Pack2 As Pack2," & _
        "Product.Purchasetax As PurTax," & _
        "Party.Pname As Company," & _
        "Product.GroupName As GroupName," & _
        "Packreturndetail.Batchno As Batchno," & _
        "Packreturndetail.Expdate As Expdate, " & _
        "Sum(Packreturndetail.quantity) As Qty, " & _
        "Sum(Packreturndetail.quantityfree) As Free, " & _
        "Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
        "(Select " & P_SRS & _
        " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 " & _
        "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate," & _
        "Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & _
        " FROM ((Party " & _
        "INNER JOIN product On Party.Pcode = Product.Company) " & _
        "INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) " & _
        "INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
        "and Packreturndetail.Status = 'F' And " & _
        "Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
        " Group By product.pname,Product.pno,Product.noofcase," & _
        "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
        "Party.Pname,product.pno1,Packreturndetail.Batchno," & _
        "Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        S43 = "SELECT sum(TinReturnDetail.taxamount) AS TAX,'41' As Type2,'21' As Type1,'B' As Type," & _
               "product.pno1 As Pno1," & _
               "product.pno As Pno," & _
               "product.pname As Product," & _
               "Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1," & _
               "Product.Pack2 As Pack2," & _
               "Product.Purchasetax As PurTax," & _
               "Party.Pname As Company," & _
               "Product.GroupName As GroupName," & _
               "TinReturnDetail.Batchno As Batchno," & _
               "TinReturnDetail.Expdate As Expdate, " & _
               "Sum(TinReturnDetail.quantity) As Qty, " & _
               "Sum(TinReturnDetail.quantityfree) As Free, " & _
               "Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
               "(Select " & P_SRS & _
               " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 " & _
               "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate," & _
               "TinReturnDetail.Mrp As Mrp ,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & _
               " FROM ((Party " & _
               "INNER JOIN product On Party.Pcode = Product.Company) " & _
               "INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) " & _
               "INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
               "and Tinreturndetail.Status = 'F' And " & _
               "Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
               " Group By product.pname,Product.pno,Product.noofcase," & _
               "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
               "Party.Pname,product.pno1,TinReturnDetail.Batchno," & _
               "TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        S44 = "SELECT sum(toutreturndetail.taxamount) AS TAX,'42' As Type2,'11' As Type1,'A' As Type," & _
           "product.pno1 As Pno1," & _
           "product.pno As Pno," & _
           "product.pname As Product," & _
           "Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1," & _
           "Product.Pack2 As Pack2," & _
           "Product.Purchasetax As PurTax," & _
           "Party.Pname As Company," & _
           "Product.GroupName As GroupName," & _
           "toutreturndetail.Batchno As Batchno," & _
           "toutreturndetail.Expdate As Expdate, " & _
           "Sum(toutreturndetail.quantity) As Qty, " & _
           "Sum(toutreturndetail.quantityfree) As Free, " & _
           "Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
           "(Select " & P_SRS & _
           " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 " & _
           "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate," & _
           "toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt" & _
           " FROM ((Party " & _
           "INNER JOIN product On Party.Pcode = Product.Company) " & _
           "INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) " & _
           "INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
           " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
           "and toutreturndetail.Status = 'F' And " & _
           "Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
           " Group By product.pname,Product.pno,Product.noofcase," & _
           "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
           "Party.Pname,product.pno1,toutreturndetail.Batchno," & _
           "toutreturndetail.Expdate," & _
           "toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        S45 = "SELECT sum(PurReturnDetail.taxamount) AS TAX,'43' As Type2,'20' As Type1,'B' As Type," & _
           "product.pno1 As Pno1," & _
           "product.pno As Pno," & _
           "product.pname As Product," & _
           "Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1," & _
           "Product.Pack2 As Pack2," & _
           "Product.Purchasetax As PurTax," & _
           "Party.Pname As Company," & _
           "Product.GroupName As GroupName," & _
           "PurReturnDetail.Batchno As Batchno," & _
           "PurReturnDetail.Expdate As Expdate, " & _
           "Sum(PurReturnDetail.quantity) As Qty, " & _
           "Sum(PurReturnDetail.quantityfree) As Free, " & _
           "Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
           "(Select " & P_SRS & _
           " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 " & _
           "And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate," & _
           "PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt" & _
           " FROM ((Party " & _
           "INNER JOIN product On Party.Pcode = Product.Company) " & _
           "INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) " & _
           "INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
           " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & _
           "and Purreturndetail.Status = 'F' And " & _
           "Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "#" & _
           " Group By product.pname,Product.pno,Product.noofcase," & _
           "Product.Pack1,Product.Pack2,Product.Purchasetax," & _
           "Party.Pname,product.pno1,PurReturnDetail.Batchno," & _
           "PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        Cnt_S1 = 0

        If (P_Rtype = 1) Then

            StrSql = S4 & " UNION " & _
                     S6 & " UNION " & _
                     S8 & " UNION " & _
                     S9 & "  UNION " & _
                     S10 & "  UNION " & _
                     S11 & "  UNION " & _
                     S12 & "  UNION " & _
                     S13 & "  UNION " & _
                     S14 & "  UNION " & _
                     S15 & "  UNION " & _
                     S16 & "  UNION " & _
                     S17 & "  UNION " & _
                     S18 & "  UNION " & _
                     S19 & " UNION " & _
                     S20 & " UNION " & _
                     S21 & " UNION " & _
                     S24 & ""

            StrSOpen = S25 & " UNION " & _
                     S25 & " UNION " & _
                     S27 & " UNION " & _
                     S29 & " UNION " & _
                     S30 & "  UNION " & _
                     S31 & "  UNION " & _
                     S32 & "  UNION " & _
                     S33 & "  UNION " & _
                     S34 & "  UNION " & _
                     S35 & "  UNION " & _
                     S36 & "  UNION " & _
                     S37 & "  UNION " & _
                     S38 & "  UNION " & _
                     S39 & "  UNION " & _
                     S40 & " UNION " & _
                     S41 & " UNION " & _
                     S42 & " UNION " & _
                     S45 & ""
            Cnt_S1 = 1
        Else
            If (P_Rtype = 2) Then
                StrSql = S5 & " UNION " & _
                         S7 & " UNION " & _
                         S8 & " UNION " & _
                         S9 & "  UNION " & _
                         S10 & "  UNION " & _
                         S11 & "  UNION " & _
                         S12 & "  UNION " & _
                         S13 & "  UNION " & _
                         S14 & "  UNION " & _
                         S15 & "  UNION " & _
                         S16 & "  UNION " & _
                         S17 & "  UNION " & _
                         S18 & "  UNION " & _
                         S19 & " UNION " & _
                         S21 & " UNION " & _
                         S22 & " UNION " & _
                         S23 & ""
                StrSOpen = S26 & " UNION " & _
                             S28 & " UNION " & _
                             S29 & " UNION " & _
                             S30 & "  UNION " & _
                             S31 & "  UNION " & _
                             S32 & "  UNION " & _
                             S33 & "  UNION " & _
                             S34 & "  UNION " & _
                             S35 & "  UNION " & _
                             S36 & "  UNION " & _
                             S37 & "  UNION " & _
                             S38 & "  UNION " & _
                             S39 & "  UNION " & _
                             S40 & " UNION " & _
                             S42 & " UNION " & _
                             S43 & " UNION " & _
                             S44 & ""
                Cnt_S1 = 1
            Else
                If (P_Rtype = 3) Then
                    StrSql = S4 & " UNION " & _
                               S5 & " UNION " & _
                               S6 & " UNION " & _
                               S7 & " UNION " & _
                               S8 & " UNION " & _
                               S9 & "  UNION " & _
                               S10 & "  UNION " & _
                               S11 & "  UNION " & _
                               S12 & "  UNION " & _
                               S13 & "  UNION " & _
                               S14 & "  UNION " & _
                               S15 & "  UNION " & _
                               S16 & "  UNION " & _
                               S17 & "  UNION " & _
                               S18 & "  UNION " & _
                               S19 & " UNION " & _
                               S20 & " UNION " & _
                               S21 & " UNION " & _
                               S22 & " UNION " & _
                               S23 & " UNION " & _
                               S24 & ""
                    StrSOpen = S25 & " UNION " & _
                               S26 & " UNION " & _
                               S27 & " UNION " & _
                               S28 & " UNION " & _
                               S29 & " UNION " & _
                               S30 & "  UNION " & _
                               S31 & "  UNION " & _
                               S32 & "  UNION " & _
                               S33 & "  UNION " & _
                               S34 & "  UNION " & _
                               S35 & "  UNION " & _
                               S36 & "  UNION " & _
                               S37 & "  UNION " & _
                               S38 & "  UNION " & _
                               S39 & "  UNION " & _
                               S40 & " UNION " & _
                               S41 & " UNION " & _
                               S42 & " UNION " & _
                               S43 & " UNION " & _
                               S44 & " UNION " & _
                               S45 & ""
                    Cnt_S1 = 1
                End If
            End If
        End If
        If Cnt_S1 = 1 Then
            w_c4.Execute("DELETE * FROM TEMP4")

            Dim dtr4 As DataRow
            Dim cmd4 As System.Data.OleDb.OleDbCommand
            Dim trans4 As System.Data.OleDb.OleDbTransaction

            cn4 = New System.Data.OleDb.OleDbConnection
            cn4.ConnectionString = w_c4.ConnectionString
            cn4.Open()

            dsNew4 = New DataSet
            da4 = New System.Data.OleDb.OleDbDataAdapter()
            cmd4 = New System.Data.OleDb.OleDbCommand("select * from temp4", cn4)

            trans4 = cn4.BeginTransaction(IsolationLevel.ReadUncommitted)
            cmd4.Transaction = trans4
            da4.SelectCommand = cmd4
            cmd4NewBld1 = New OleDb.OleDbCommandBuilder(da4)

            da4.Fill(dsNew4, "tNew")

            v = Nothing
            v = New ADODB.Recordset
            v.Open(StrSql, w_c4, ADODB.CursorTypeEnum.adOpenStatic)

            If Not v.EOF Then
                w_c41 = True
                w_c42 = v.RecordCount
                Do While Not v.EOF
                    dtr4 = dsNew4.Tables(0).NewRow
                    dsNew4.Tables(0).Rows.Add(dtr4)

                    dtr4.Item("double1") = Val(v.Fields("Type2").Value.ToString)
                    dtr4.Item("double2") = Val(v.Fields("Type1").Value.ToString)
                    dtr4.Item("string1") = v.Fields("Type").Value.ToString
                    dtr4.Item("double3") = Val(v.Fields("pno1").Value.ToString)
                    dtr4.Item("string2") = v.Fields("pno").Value.ToString
                    dtr4.Item("string3") = v.Fields("Product").Value.ToString
                    dtr4.Item("double4") = Val(v.Fields("Ncases").Value.ToString)
                    dtr4.Item("double5") = Val(v.Fields("Pack1").Value.ToString)
                    dtr4.Item("double6") = Val(v.Fields("Pack2").Value.ToString)
                    dtr4.Item("string4") = v.Fields("PurTax").Value.ToString
                    dtr4.Item("string5") = v.Fields("Company").Value.ToString
                    dtr4.Item("string6") = v.Fields("GroupName").Value.ToString
                    dtr4.Item("string7") = v.Fields("BatchNo").Value.ToString
                    dtr4.Item("string8") = v.Fields("Expdate").Value.ToString
                    dtr4.Item("double9") = Val(v.Fields("Qty").Value.ToString)
                    dtr4.Item("double10") = Val(v.Fields("Free").Value.ToString)
                    dtr4.Item("double11") = Val(v.Fields("Amount").Value.ToString)
                    dtr4.Item("string9") = v.Fields("Rate").Value.ToString
                    dtr4.Item("double12") = Val(v.Fields("Mrp").Value.ToString)
                    dtr4.Item("double13") = Val(v.Fields("TAX").Value.ToString)
                    dtr4.Item("double14") = Val(v.Fields("opamt").Value.ToString)
                    v.MoveNext()
                Loop
                If cmd4NewBld1.QuotePrefix.Length = 0 Then
                    cmd4NewBld1.QuotePrefix = "["
                    cmd4NewBld1.QuoteSuffix = "]"
                End If

                cmd4NewBld1.GetInsertCommand()
                da4.Update(dsNew4, "tNew")
                trans4.Commit()
                cmd4.Dispose()
                trans4.Dispose()
            End If

            da4.Dispose()
            dsNew4.Dispose()
            If cn4.State = ConnectionState.Open Then
                cn4.Close()
            End If

            If w_c41 = True Then
                Dim w_cPrev As Double = -1
                Do
                    System.Threading.Thread.Sleep(2000)
                    StrSql = ""
                    StrSql = "Select * from temp4"
                    If v.State = 1 Then v.Close()
                    v = Nothing
                    v = New ADODB.Recordset
                    v.Open(StrSql, w_c4, ADODB.CursorTypeEnum.adOpenStatic)
                    If (w_c42 = v.RecordCount) Then
                        If v.State = 1 Then v.Close()
                        Exit Do
                    End If
                    If (v.RecordCount = w_cPrev) Then
                        If v.State = 1 Then v.Close()
                        Exit Do
                    End If
                    w_cPrev = v.RecordCount
                Loop

                StrSql = ""
                StrSql = "select double13 as TAX, double1 as Type2," & _
                                        "double2 as Type1," & _
                                        "string1 as Type," & _
                                        "double3 as pno1," & _
                                        "string2 as pno," & _
                                        "string3 as Product," & _
                                        "double4 as Ncases," & _
                                        "double5 as  Pack1," & _
                                        "double6 as Pack2," & _
                                        "string4 as PurTax," & _
                                        "string5 as Company," & _
                                        "string6 as GroupName , " & _
                                        "string7 as BatchNo," & _
                                        "string8 as Expdate," & _
                                        "double9 as Qty," & _
                                        "double10 as Free," & _
                                        "double11 as Amount," & _
                                        "string9 as Rate," & _
                                        "double12 as Mrp," & _
                                        "double14 as opamt" & _
                                        " from temp4"

            Else : StrSql = ""
            End If
        End If
        If Not IsNothing(grid_flex1) Then
            If (grid_flex1.State = 1) Then grid_flex1.Close()
            grid_flex1 = Nothing
        End If
        If Not IsNothing(v) Then
            If (v.State = 1) Then v.Close()
            v = Nothing
        End If
        If (P_Rt10 = 1) Then
            If StrSql <> "" Then
                SK_StockReportDetailSql_100909 = S1 & " UNION " & _
                            S3 & " UNION " & _
                            StrSql & " UNION " & _
                            StrSOpen & ""
            Else
                SK_StockReportDetailSql_100909 = S1 & " UNION " & _
                        S3 & " UNION " & _
                        StrSOpen & ""
            End If
        Else
            If StrSql <> "" Then
                SK_StockReportDetailSql_100909 = S3 & " UNION " & _
                            StrSql & " UNION " & _
                            StrSOpen & ""
            Else
                SK_StockReportDetailSql_100909 = S3 & " UNION " & _
                        StrSOpen & ""
            End If
        End If

        If (w_c4.State = 1) Then w_c4.Close()

        grid_flex1 = Nothing
        v = Nothing
    End Function

End Class
