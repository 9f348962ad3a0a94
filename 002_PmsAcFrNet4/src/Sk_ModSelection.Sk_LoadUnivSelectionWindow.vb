Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic


Partial Module Sk_ModSelection
    Function Sk_ProdStockCurQty(ByRef P_No As Object) As Object
        On Error Resume Next
        Dim RSO As New ADODB.Recordset
        Dim S As Object
        ' Quotes in the product number are doubled so it stays one SQL string literal. Cursor type
        ' 3 is a static ADO cursor.
        RSO.Open("Select Sum(Quantity) As Qty From Stock Where Val(Pno1) = '" & Replace(P_No & "", "'", "''") & "'", G_Con, 3)
        ' A zero or negative total shows as "0.00". A total of 12.5 gives "CURR QTY: 12.50".
        If RSO.Fields("Qty").Value > 0 Then
            S = VB6.Format(RSO.Fields("Qty").Value, "########0.00")
        Else
            S = "0.00"
        End If
        RSO.Close()
        Sk_ProdStockCurQty = "CURR QTY: " & S
    End Function

    Function Sk_LoadUnivSelectionWindow(ByRef P_Frm As Object, ByRef P_Sql As Object, ByRef P_Con As ADODB.Connection, Optional ByRef P_Colheading As String = "", Optional ByRef P_ColWidth As String = "", Optional ByRef P_ColAlignment As String = "", Optional ByRef recSet As ADODB.Recordset = Nothing)
        On Error Resume Next
        Dim GArrColsAlign As Object
        Dim GArrColsNames As Object
        Dim GArrColsWidth As Object
        Dim I As Object
        Dim NoOfCols As Object
        Dim RSO As ADODB.Recordset
        P_Frm.Hide()
        P_Frm.Timer1.Enabled = False
        P_Frm.Text1.Text = ""
        P_Frm.Text2.Text = ""
        P_Frm.MSHFlexGrid1.Tag = P_Sql
        If LTrim(RTrim(P_Colheading)) <> "" Then
            GArrColsNames = Split(P_Colheading, ",")
            ' "Code,Name,Rate" gives 3 columns. With no headings the grid gets 7.
            NoOfCols = UBound(GArrColsNames) + 1
            P_Frm.MSHFlexGrid1.Rows = 2
            P_Frm.MSHFlexGrid1.set_Cols(NoOfCols)
            P_Frm.MSHFlexGrid1.FixedRows = 1
        Else
            P_Frm.MSHFlexGrid1.Rows = 2
            P_Frm.MSHFlexGrid1.set_Cols(7)
            P_Frm.MSHFlexGrid1.FixedRows = 1
        End If
        If LTrim(RTrim(P_ColWidth)) <> "" Then
            GArrColsWidth = Split(P_ColWidth, ",")
        End If
        If LTrim(RTrim(P_ColAlignment)) <> "" Then
            GArrColsAlign = Split(P_ColAlignment, ",")
        End If
        If recSet Is Nothing Then
            RSO = New ADODB.Recordset
            RSO.Open(P_Sql, P_Con, 2)
        Else
            RSO = recSet
        End If
        If Not RSO.EOF Then
            P_Frm.MSHFlexGrid1.Recordset = RSO
        End If
        RSO = Nothing
        ' Columns beyond the width and alignment lists keep width 1200.
        For I = 0 To P_Frm.MSHFlexGrid1.get_Cols - 1
            P_Frm.MSHFlexGrid1.set_ColWidth(I, 1200)
            P_Frm.MSHFlexGrid1.set_ColAlignmentFixed(I, 1)
        Next I
        ' When a list is empty its array stays unset. The LBound error is skipped under On Error
        ' Resume Next, so that loop does nothing.
        For I = LBound(GArrColsNames) To UBound(GArrColsNames)
            P_Frm.MSHFlexGrid1.set_TextMatrix(0, I, GArrColsNames(I))
        Next I
        For I = LBound(GArrColsWidth) To UBound(GArrColsWidth)
            P_Frm.MSHFlexGrid1.set_ColWidth(I, GArrColsWidth(I))
        Next I
        For I = LBound(GArrColsAlign) To UBound(GArrColsAlign)
            P_Frm.MSHFlexGrid1.set_ColAlignment(I, GArrColsAlign(I))
        Next I
    End Function
End Module
