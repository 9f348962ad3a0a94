Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Module Sk_ModSelection

    Function Sk_ResetSelectionWindowUnv(ByRef P_Frm As Object, ByRef P_Txt As Object)
        On Error Resume Next
        Dim Ctr As Object
        Dim Dyn_Query As Object
        Dim A As Object
        Dim A1 As Object
        Dim Srch As Object
        Dim SrchText As Object
        Dim Rw As Object
        Dim Rs As Recordset
        Dim Sql As Object
        With P_Frm
            ' The grid column is saved because rebinding and rewriting the headers can move it. It
            ' is restored below so the search column stays selected.
            Ctr = .MSHFlexGrid1.col
            If .MSHFlexGrid1.col = 0 Then
                Srch = "a.Pno1"
            End If
            If .MSHFlexGrid1.col = 1 Then
                Srch = "a.Pname"
            End If
            If .MSHFlexGrid1.col = 2 Then
                Srch = "a.Pno"
            End If
            Dim Dyn_Query1 As String
            Dyn_Query1 = "LTrim(RTrim(Str(a.Pack1)))+' X '+LTrim(RTrim(Str(a.Pack2))) as PACKING"
            Dim Dyn_Query2 As String
            ' The packing expression is repeated without its alias because a column alias cannot
            ' be used in the WHERE clause. Str puts a leading space before positive numbers, so
            ' the trims are needed: Pack1 10 and Pack2 12 give "10 X 12".
            Dyn_Query2 = "LTrim(RTrim(Str(a.Pack1)))+' X '+LTrim(RTrim(Str(a.Pack2)))"
            If .MSHFlexGrid1.col = 3 Then
                Srch = "a.packing"
            End If
            If .MSHFlexGrid1.col = 4 Then
                Srch = "b.pname"
            End If
            If .MSHFlexGrid1.col = 5 Then
                Srch = "a.groupname"
            End If
            If .MSHFlexGrid1.col = 6 Then
                Srch = Dyn_Query2
            End If
            If .MSHFlexGrid1.col = 7 Then
                Srch = "a.saletax"
            End If
            If .MSHFlexGrid1.col = 8 Then
                Srch = "a.noofcase"
            End If
            Rs = New ADODB.Recordset
            A1 = 5
            Dyn_Query = ""
            If LTrim(RTrim(.Text1.Tag)) <> "" Then
                Dyn_Query = A
            End If
            ' Single quotes are doubled so the typed text stays inside the SQL literal, and the
            ' trailing % makes it a prefix match: "Asp" becomes Like 'Asp%'.
            SrchText = Replace(LTrim(RTrim(P_Txt)), "'", "''") & "%"
            Sql = "SELECT a.Pno1,a.pname,a.Pno," & Dyn_Query1 & ",b.pname as companyname,a.groupname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase FROM product as a left join party as b on a.company =b.pcode " & "Where " & Srch & " Like '" & SrchText & "' Order By a.pname"
            Rs.Open(Sql, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
            If LTrim(RTrim(Dyn_Query)) <> "" Then
                Rs.Filter = Dyn_Query
            End If
            A1 = Rs.RecordCount
            ' The grid is rebound only when RecordCount is negative, which ADO reports when the
            ' cursor cannot give a count. A zero or positive count leaves the grid's previous rows
            ' in place.
            If A1 < 0 Then
                If Not Rs.EOF Then
                    .MSHFlexGrid1.Recordset = Rs
                End If
            End If
            Rs.Close()
            .MSHFlexGrid1.TextMatrix(0, 0) = "NO"
            .MSHFlexGrid1.ColWidth(0) = 1000
            .MSHFlexGrid1.ColAlignment(0) = 1 : .MSHFlexGrid1.ColAlignmentFixed(0) = 1
            .MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
            .MSHFlexGrid1.ColWidth(1) = 3000
            .MSHFlexGrid1.ColAlignment(1) = 1 : .MSHFlexGrid1.ColAlignmentFixed(1) = 1
            .MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
            .MSHFlexGrid1.ColWidth(2) = 1000
            .MSHFlexGrid1.ColAlignment(2) = 1 : .MSHFlexGrid1.ColAlignmentFixed(2) = 1
            .MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
            .MSHFlexGrid1.ColWidth(3) = 1000
            .MSHFlexGrid1.ColAlignment(3) = 7 : .MSHFlexGrid1.ColAlignmentFixed(3) = 1
            .MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
            .MSHFlexGrid1.ColWidth(4) = 3000
            .MSHFlexGrid1.ColAlignment(4) = 1 : .MSHFlexGrid1.ColAlignmentFixed(4) = 1
            .MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
            .MSHFlexGrid1.ColWidth(5) = 1500
            .MSHFlexGrid1.ColAlignment(5) = 1 : .MSHFlexGrid1.ColAlignmentFixed(5) = 1
            .MSHFlexGrid1.TextMatrix(0, 6) = "P.TAX"
            .MSHFlexGrid1.ColWidth(6) = 1500
            .MSHFlexGrid1.ColAlignment(6) = 1 : .MSHFlexGrid1.ColAlignmentFixed(6) = 1
            .MSHFlexGrid1.TextMatrix(0, 7) = "S.TAX"
            .MSHFlexGrid1.ColWidth(7) = 1500
            .MSHFlexGrid1.ColAlignment(7) = 1 : .MSHFlexGrid1.ColAlignmentFixed(7) = 1
            .MSHFlexGrid1.TextMatrix(0, 8) = "CASES"
            .MSHFlexGrid1.ColWidth(8) = 1000
            .MSHFlexGrid1.ColAlignment(8) = 1 : .MSHFlexGrid1.ColAlignmentFixed(8) = 1
            .MSHFlexGrid1.col = Ctr
            ' Row 0 holds the headers, so row 1 is the first product.
            .MSHFlexGrid1.Row = 1
            Rw = .MSHFlexGrid1.Row
            .SCHEME.text = ""
            .EXCISE.text = ""
            .DISCOUNT.text = ""
            .PWEXCISE.text = ""
            ' Query columns 6 and 7 are the purchase and sale tax.
            .PTAX.text = (.MSHFlexGrid1.TextMatrix(Rw, 6))
            .STAX.text = (.MSHFlexGrid1.TextMatrix(Rw, 7))
            ' Column 0 holds Pno1, which is passed as the product number for the stock figures.
            Call Sk_ProdStockCurQtyForSelWndUnv(P_Frm, Val(.MSHFlexGrid1.TextMatrix(Rw, 0)), Val(.Pack1.text), Val(.Pack2.text), .Label11, .Label3, CInt(Val(.Label10.text)))
            .MSHFlexGrid1.SetFocus()
            .MSHFlexGrid1.CellBackColor = RGB(0, 255, 0)
        End With
    End Function

End Module
