Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports AxMSHierarchicalFlexGridLib
Imports System.String

Partial Public Class ReportEssNet

    Function SK_StockReportDetailSql_100909_G19032021(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Rtype As Integer, ByVal P_SRS As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 As Object, ByVal w_tax As Integer, ByVal P_Rt10 As Object, ByVal P_Rt2 As Integer, ByVal P_Rt3 As Integer, ByVal P_IFRC As Object, ByVal P_Head As String, ByVal P_Lbl As Object, ByVal UseNetRate As Boolean, ByVal wF_OPAMT As Object, ByVal constr As String) As Object

        On Error Resume Next

        Dim k As New clsPmsErrorLog
        Dim cnnDataBase As New ADODB.Connection
        cnnDataBase.Open(constr)

        Dim SQLSTRING_OP As String
        Dim SQLSTRING_OP1 As String
        Dim SQLSTRING_OP2 As String
        Dim SQLSTRING_OP3 As String
        Dim SQLSTRING_OP3A As String
        Dim SQLSTRING_OP3B As String
        Dim SQLSTRING_OP4 As String
        Dim SQLSTRING_OP4A As String

        Dim SQLSTRING_OUT As String
        Dim SQLSTRING_OUT1 As String
        Dim SQLSTRING_OUT2 As String
        Dim SQLSTRING_OUT3 As String
        Dim SQLSTRING_OUT3A As String
        Dim SQLSTRING_OUT3B As String
        Dim SQLSTRING_OUT4 As String
        Dim SQLSTRING_OUT4A As String

        Dim SQLSTRING_BET As String
        Dim SQLSTRING_BET1 As String
        Dim SQLSTRING_BET2 As String
        Dim SQLSTRING_BET3 As String
        Dim SQLSTRING_BET4 As String
        Dim SQLSTRING_BET5 As String
        Dim SQLSTRING_BET6 As String

        Dim SQLSTRING_23A As String
        Dim SQLSTRING_23B As String
        Dim SQLSTRING_24A As String
        Dim SQLSTRING_24B As String

        Dim SQLSTRING_BET6A As String
        Dim SQLSTRING_BET7 As String
        Dim SQLSTRING_BET8 As String
        Dim SQLSTRING_BET9 As String
        Dim SQLSTRING_BET10 As String
        Dim SQLSTRING_BET11 As String
        Dim SQLSTRING_BET12 As String
        Dim SQLSTRING_BET13 As String
        Dim SQLSTRING_BET14 As String
        Dim SQLSTRING_BET15 As String
        Dim SQLSTRING_BET16 As String
        Dim SQLSTRING_BET17 As String
        Dim SQLSTRING_BET18 As String
        Dim SQLSTRING_BET19 As String
        Dim SQLSTRING_BET20 As String
        Dim SQLSTRING_BET21 As String
        Dim SQLSTRING_BET22 As String

        Dim iCol As Integer

        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset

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

        P_Tgt.set_ColWidth(0, 3500)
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

        Dim wf_salerate As String = ""
        Dim wf_salerateout As String = ""

        wf_salerate = "saledetail.Amount - saledetail.discount"
        wf_salerateout = "transferoutdetail.Amount - transferoutdetail.discount"

        If UseNetRate = True Then
            wf_salerate = "saledetail.quantity* saledetail.netrate"
            wf_salerateout = "transferoutdetail.quantity* transferoutdetail.netrate"
        End If


        SQLSTRING_OP4 = "SELECT SUM(0) AS TAX,'0' As Type2,'0' As Type1,'N' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,'' As Batchno,'' As Expdate, '0' As Qty , '0' As Free, '0' As Amount,'0' As Rate,Product.Mrp As Mrp,'0' as opamt FROM Party INNER JOIN product On Party.Pcode = Product.Company where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) " & "  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"

        SQLSTRING_OP4A = "SELECT SUM(0) AS TAX,'1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp,sum(prodstockopening.quantityfree*prodstockopening.purchaserate) as opamt " & " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and  prodstockopening.quantity>0 Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"

        SQLSTRING_OP = "SELECT SUM(0) AS TAX,'2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp ,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        SQLSTRING_OP1 = "SELECT SUM(0) AS TAX,'3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        SQLSTRING_OP2 = "SELECT SUM(0) AS TAX,'4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & wf_salerate & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        SQLSTRING_OP3 = "SELECT SUM(0) AS TAX, '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(" & wf_salerateout & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

        SQLSTRING_OP3A = "SELECT SUM(0) AS TAX,'6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        SQLSTRING_OP3B = "SELECT SUM(0) AS TAX,'7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        SQLSTRING_OUT = "SELECT SUM(0) AS TAX,'8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        SQLSTRING_OUT1 = "SELECT SUM(0) AS TAX,'9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp , sum(creditdetail.quantityfree*creditdetail.rate1) as opamt" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

        SQLSTRING_OUT2 = "SELECT SUM(0) AS TAX,'10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & "Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        SQLSTRING_OUT3 = "SELECT SUM(0) AS TAX,'11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        SQLSTRING_OUT3A = "SELECT SUM(0) AS TAX,'12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate < #" & P_Dt1 & "# and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        SQLSTRING_OUT3B = "SELECT SUM(0) AS TAX,'13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate < #" & P_Dt1 & "# and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        SQLSTRING_OUT4 = "SELECT SUM(0) AS TAX,'14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate < #" & P_Dt1 & "# and (breakagedetail.quantity>0 or breakagedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        SQLSTRING_OUT4A = "SELECT SUM(0) AS TAX,'15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate < #" & P_Dt1 & "# and (Holddetail.quantity>0 or Holddetail.freequantity>0)  Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        SQLSTRING_BET = "SELECT SUM(0) AS TAX,'16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp,sum(releasedetail.freequantity*releasedetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate < #" & P_Dt1 & "# and (Releasedetail.quantity>0 or Releasedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        SQLSTRING_BET1 = "SELECT SUM(0) AS TAX,'17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        SQLSTRING_BET2 = "SELECT SUM(0) AS TAX,'18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        SQLSTRING_BET3 = "SELECT SUM(0) AS TAX,'19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        SQLSTRING_BET4 = "SELECT SUM(0) AS TAX,'20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        SQLSTRING_BET5 = "SELECT SUM(0) AS TAX,'21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        SQLSTRING_BET6 = "SELECT SUM(0) AS TAX,'22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        SQLSTRING_23A = "SELECT SUM(purchasedetail.TAX) AS TAX,'23' As Type2,'2' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        SQLSTRING_23B = "SELECT SUM(transferindetail.TAX) AS TAX,'24' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt  FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1)" & "INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        SQLSTRING_24A = "SELECT SUM(saledetail.tax) AS TAX,'25' As Type2,'13' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & wf_salerate & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        SQLSTRING_24B = "SELECT SUM(TRANSFEROUTDETAIL.tax) AS TAX,'26' As Type2,'14' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(" & wf_salerateout & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

        SQLSTRING_BET6A = "SELECT SUM(0) AS TAX,'27' As Type2,'12' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        SQLSTRING_BET7 = "SELECT SUM(0) AS TAX,'28' As Type2,'15' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        SQLSTRING_BET8 = "SELECT SUM(0) AS TAX,'29' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt  " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        SQLSTRING_BET9 = "SELECT SUM(0) AS TAX,'30' As Type2,'4' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp,sum(creditdetail.quantityfree*creditdetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

        SQLSTRING_BET10 = "SELECT SUM(0) AS TAX,'31' As Type2,'5' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        SQLSTRING_BET11 = "SELECT SUM(0) AS TAX,'32' As Type2,'17' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        SQLSTRING_BET12 = "SELECT SUM(0) AS TAX,'33' As Type2,'6' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        SQLSTRING_BET13 = "SELECT sum(0) AS TAX,'34' As Type2,'18' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        SQLSTRING_BET14 = "SELECT SUM(0) AS TAX,'35' As Type2,'7' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        SQLSTRING_BET15 = "SELECT SUM(0) AS TAX,'36' As Type2,'8' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        SQLSTRING_BET16 = "SELECT SUM(0) AS TAX,'37' As Type2,'19' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp ,sum(releasedetail.freequantity*releasedetail.rate) as opamt" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        SQLSTRING_BET17 = "SELECT sum(debitdetail.taxamount) AS TAX,'38' As Type2,'16' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        SQLSTRING_BET18 = "SELECT sum(salesreturndetail.taxamount) AS TAX,'39' As Type2,'9' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company)  " & " INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        SQLSTRING_BET19 = "SELECT sum(PackReturnDetail.taxamount) AS TAX,'40' As Type2,'10' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        SQLSTRING_BET20 = "SELECT sum(TinReturnDetail.taxamount) AS TAX,'41' As Type2,'21' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp ,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        SQLSTRING_BET21 = "SELECT sum(toutreturndetail.taxamount) AS TAX,'42' As Type2,'11' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        SQLSTRING_BET22 = "SELECT sum(PurReturnDetail.taxamount) AS TAX,'43' As Type2,'20' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        Dim wF_dt1 As String = ""
        Dim wF_dt2 As String = ""

        Dim wf_dt10 As String = ""

        Dim i As Integer = 0

        If P_Rtype = 1 Then
            wF_dt1 = SQLSTRING_OP + " UNION " + SQLSTRING_OP2 + " UNION " + SQLSTRING_OP3A + " UNION " + SQLSTRING_OP3B + "  UNION " + SQLSTRING_OUT + "  UNION " + SQLSTRING_OUT1 + "  UNION " + SQLSTRING_OUT2 + "  UNION " + SQLSTRING_OUT3 + "  UNION " + SQLSTRING_OUT3A + "  UNION " + SQLSTRING_OUT3B + "  UNION " + SQLSTRING_OUT4 + "  UNION " + SQLSTRING_OUT4A + "  UNION " + SQLSTRING_BET + "  UNION " + SQLSTRING_BET1 + " UNION " + SQLSTRING_BET2 + " UNION " + SQLSTRING_BET3 + " UNION " + SQLSTRING_BET6 + ""

            wf_dt10 = SQLSTRING_23A + " UNION " + SQLSTRING_23A + " UNION " + SQLSTRING_24A + " UNION " + SQLSTRING_BET6A + " UNION " + SQLSTRING_BET7 + "  UNION " + SQLSTRING_BET8 + "  UNION " + SQLSTRING_BET9 + "  UNION " + SQLSTRING_BET10 + "  UNION " + SQLSTRING_BET11 + "  UNION " + SQLSTRING_BET12 + "  UNION " + SQLSTRING_BET13 + "  UNION " + SQLSTRING_BET14 + "  UNION " + SQLSTRING_BET15 + "  UNION " + SQLSTRING_BET16 + "  UNION " + SQLSTRING_BET17 + " UNION " + SQLSTRING_BET18 + " UNION " + SQLSTRING_BET19 + " UNION " + SQLSTRING_BET22 + ""
        ElseIf P_Rtype = 2 Then
            wF_dt1 = SQLSTRING_OP1 + " UNION " + SQLSTRING_OP3 + " UNION " + SQLSTRING_OP3A + " UNION " + SQLSTRING_OP3B + "  UNION " + SQLSTRING_OUT + "  UNION " + SQLSTRING_OUT1 + "  UNION " + SQLSTRING_OUT2 + "  UNION " + SQLSTRING_OUT3 + "  UNION " + SQLSTRING_OUT3A + "  UNION " + SQLSTRING_OUT3B + "  UNION " + SQLSTRING_OUT4 + "  UNION " + SQLSTRING_OUT4A + "  UNION " + SQLSTRING_BET + "  UNION " + SQLSTRING_BET1 + " UNION " + SQLSTRING_BET3 + " UNION " + SQLSTRING_BET4 + " UNION " + SQLSTRING_BET5 + ""

            wf_dt10 = SQLSTRING_23B + " UNION " + SQLSTRING_24B + " UNION " + SQLSTRING_BET6A + " UNION " + SQLSTRING_BET7 + "  UNION " + SQLSTRING_BET8 + "  UNION " + SQLSTRING_BET9 + "  UNION " + SQLSTRING_BET10 + "  UNION " + SQLSTRING_BET11 + "  UNION " + SQLSTRING_BET12 + "  UNION " + SQLSTRING_BET13 + "  UNION " + SQLSTRING_BET14 + "  UNION " + SQLSTRING_BET15 + "  UNION " + SQLSTRING_BET16 + "  UNION " + SQLSTRING_BET17 + " UNION " + SQLSTRING_BET19 + " UNION " + SQLSTRING_BET20 + " UNION " + SQLSTRING_BET21 + ""

        ElseIf P_Rtype = 3 Then
            wF_dt1 = SQLSTRING_OP + " UNION " + SQLSTRING_OP1 + " UNION " + SQLSTRING_OP2 + " UNION " + SQLSTRING_OP3 + " UNION " + SQLSTRING_OP3A + " UNION " + SQLSTRING_OP3B + "  UNION " + SQLSTRING_OUT + "  UNION " + SQLSTRING_OUT1 + "  UNION " + SQLSTRING_OUT2 + "  UNION " + SQLSTRING_OUT3 + "  UNION " + SQLSTRING_OUT3A + "  UNION " + SQLSTRING_OUT3B + "  UNION " + SQLSTRING_OUT4 + "  UNION " + SQLSTRING_OUT4A + "  UNION " + SQLSTRING_BET + "  UNION " + SQLSTRING_BET1 + " UNION " + SQLSTRING_BET2 + " UNION " + SQLSTRING_BET3 + " UNION " + SQLSTRING_BET4 + " UNION " + SQLSTRING_BET5 + " UNION " + SQLSTRING_BET6 + ""
            wf_dt10 = SQLSTRING_23A + " UNION " + SQLSTRING_23B + " UNION " + SQLSTRING_24A + " UNION " + SQLSTRING_24B + " UNION " + SQLSTRING_BET6A + " UNION " + SQLSTRING_BET7 + "  UNION " + SQLSTRING_BET8 + "  UNION " + SQLSTRING_BET9 + "  UNION " + SQLSTRING_BET10 + "  UNION " + SQLSTRING_BET11 + "  UNION " + SQLSTRING_BET12 + "  UNION " + SQLSTRING_BET13 + "  UNION " + SQLSTRING_BET14 + "  UNION " + SQLSTRING_BET15 + "  UNION " + SQLSTRING_BET16 + "  UNION " + SQLSTRING_BET17 + " UNION " + SQLSTRING_BET18 + " UNION " + SQLSTRING_BET19 + " UNION " + SQLSTRING_BET20 + " UNION " + SQLSTRING_BET21 + " UNION " + SQLSTRING_BET22 + ""
            i = 1
        End If


        If i = 1 Then

            cnnDataBase.Execute("DELETE FROM TEMP4")

            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open("select * from temp4", cnnDataBase, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)

            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(wF_dt1, cnnDataBase, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            While Not rs1.EOF
                rs.AddNew()
                rs.Fields("double1").Value = rs1.Fields("Type2").Value
                rs.Fields("double2").Value = rs1.Fields("Type1").Value
                rs.Fields("string1").Value = rs1.Fields("Type").Value
                rs.Fields("double3").Value = rs1.Fields("pno1").Value
                rs.Fields("string2").Value = rs1.Fields("pno").Value
                rs.Fields("string3").Value = rs1.Fields("Product").Value
                rs.Fields("double4").Value = rs1.Fields("Ncases").Value
                rs.Fields("double5").Value = rs1.Fields("Pack1").Value
                rs.Fields("double6").Value = rs1.Fields("Pack2").Value
                rs.Fields("string4").Value = rs1.Fields("PurTax").Value
                rs.Fields("string5").Value = rs1.Fields("Company").Value
                rs.Fields("string6").Value = rs1.Fields("GroupName").Value
                rs.Fields("string7").Value = rs1.Fields("BatchNo").Value
                rs.Fields("string8").Value = rs1.Fields("Expdate").Value
                rs.Fields("double9").Value = rs1.Fields("Qty").Value
                rs.Fields("double10").Value = rs1.Fields("Free").Value
                rs.Fields("double11").Value = rs1.Fields("Amount").Value
                rs.Fields("string9").Value = rs1.Fields("Rate").Value
                rs.Fields("double12").Value = rs1.Fields("Mrp").Value
                rs.Fields("double13").Value = rs1.Fields("TAX").Value
                rs.Fields("double14").Value = rs1.Fields("opamt").Value
                rs.Update()
                rs1.MoveNext()
            End While

            wF_dt1 = ""
            wF_dt1 = "select double13 as TAX, double1 as Type2,double2 as Type1,string1 as Type,double3 as pno1,string2 as pno,string3 as Product,double4 as Ncases,double5 as  Pack1,double6 as Pack2,string4 as PurTax,string5 as Company,string6 as GroupName , string7 as BatchNo,string8 as Expdate,double9 as Qty,double10 as Free,double11 as Amount,string9 as Rate,double12 as Mrp,double14 as opamt from temp4"

        End If

        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If


        If Not IsNothing(rs1) Then
            If rs1.State = 1 Then
                rs1.Close()
            End If
            rs1 = Nothing
        End If

        If P_Rt10 = 1 Then
            wF_dt2 = "" + SQLSTRING_OP4 + " UNION " + SQLSTRING_OP4A + " UNION " + wF_dt1 + " UNION " + wf_dt10 + ""
        Else
            wF_dt2 = "" + SQLSTRING_OP4A + " UNION " + wF_dt1 + " UNION " + wf_dt10 + ""
        End If

        SK_StockReportDetailSql_100909_G19032021 = wF_dt2

        cnnDataBase.Close()

        rs = Nothing
        rs1 = Nothing

        System.GC.Collect()

    End Function



End Class
