Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb
Imports System.Math
Partial Public Class ReportEssNet


    Public Function pmsStockChangeWithStripAndTAb(ByVal rPno As Integer, ByVal rQty As Double) As String
        On Error Resume Next

        Dim sSql As String = String.Empty
        Dim dsPack As New DataTable
        Dim adp As New OleDbDataAdapter
        Dim OleDbconn As New OleDbConnection(ADOStrcnn)
        Dim packing As Double, qty As Double

        OleDbconn.Open()
        sSql = "Select Pack1,Pack2 from Product Where Pno1=" & rPno & ""
        adp = New OleDbDataAdapter(sSql, OleDbconn)
        adp.Fill(dsPack)
        Dim countRow As Integer
        countRow = dsPack.Rows.Count
        If countRow > 0 Then
            ' Val turns blank or non-numeric text into 0, so packing becomes 0.
            packing = Val(dsPack.Rows(0)("pack1").ToString) * Val(dsPack.Rows(0)("pack2").ToString)
        End If
        OleDbconn.Close()
        ' Example: pack1 10, pack2 1 and rQty 2.5 give packing 10 and qty 25, so the result is
        ' "2-5". With no product row or blank pack fields, packing is taken as 1.
        If packing = 0 Then packing = 1
        qty = rQty * packing
        Dim firstQty As Double, secondQty As Double
        firstQty = Int(qty / packing)
        secondQty = qty Mod packing
        Return firstQty & "-" & secondQty
    End Function

    ''' <summary>
    ''' Returns 1 when any company row has sectorid 5, otherwise 0.
    ''' </summary>
    Public Function pmsCheckPharmaRetail() As Integer
        On Error Resume Next

        Dim sSql As String = String.Empty
        Dim dsChk As New DataTable
        Dim adp As New OleDbDataAdapter
        Dim OleDbconn As New OleDbConnection(ADOStrcnn)

        OleDbconn.Open()
        sSql = "Select sectorid from company where sectorid=5"
        adp = New OleDbDataAdapter(sSql, OleDbconn)
        adp.Fill(dsChk)
        Dim countRow As Integer
        countRow = dsChk.Rows.Count
        OleDbconn.Close()
        If countRow > 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function


End Class
