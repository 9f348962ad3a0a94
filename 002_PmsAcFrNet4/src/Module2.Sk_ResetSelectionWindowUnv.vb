Imports ADODB

Partial Module Module2


    Public Function Sk_ResetSelectionWindowUnv(ByRef P_Frm, ByRef P_Txt)
        ' Errors are skipped statement by statement, so the field copy and stock lookup below
        ' still run when the query or grid binding fails.
        On Error Resume Next
        Dim _Str, Sel_Col, Flds, Row_No
        Dim RsTmp As Recordset
        Dim RowCount, FilStr, FldName
        Dim Flds1, Compos, ModiComp
        ' The search column is saved here and restored near the end, so the user's chosen column
        ' stays selected after the grid is rebuilt.
        Sel_Col = P_Frm.MSHFlexGrid1.col

        ' Each grid column index maps to the SQL expression shown in that column, so these must
        ' follow the SELECT column order below.
        If P_Frm.MSHFlexGrid1.col = 0 Then
            FldName = "Product.Pno1"
        End If

        If P_Frm.MSHFlexGrid1.col = 1 Then
            FldName = "Product.Pname"
        End If

        If P_Frm.MSHFlexGrid1.col = 2 Then
            FldName = "Product.Pno"
        End If

        If P_Frm.MSHFlexGrid1.col = 3 Then
            ' This is the same expression as the PACKING column, so the search matches the
            ' displayed text, e.g. pack1 10 and pack2 15 give "10 X 15".
            FldName = "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2)))"
        End If

        If P_Frm.MSHFlexGrid1.col = 4 Then
            FldName = "Party.Pname"
        End If

        If P_Frm.MSHFlexGrid1.col = 5 Then
            FldName = "Product.groupname"
        End If

        If P_Frm.MSHFlexGrid1.col = 6 Then
            FldName = "Product.Purchasetax"
        End If

        If P_Frm.MSHFlexGrid1.col = 7 Then
            FldName = "Product.Saletax"
        End If

        If P_Frm.MSHFlexGrid1.col = 8 Then
            FldName = "[Comp].Compname"
            RsTmp = New Recordset
        End If

        RowCount = 5

        FilStr = ""
        ' This correlated subquery counts each product's compositions. It is embedded twice in the
        ' main query as the COMPOSITION column.
        Flds = "Select Count(ProdCompdetail.Compno) " & _
            "From ProdCompdetail INNER JOIN [Comp] " & _
            "On ProdCompdetail.Compno = [Comp].Compno " & _
            "Where ProdCompdetail.Pno = Product.Pno1"

        ' The tag holds "criteria::mode", and a missing mode counts as 0. A positive mode puts the
        ' criteria into the HAVING clause of the count and keeps only rows with COMPOSITION > 0.
        ' Otherwise the criteria become the recordset filter as they are.
        If LTrim(RTrim(P_Frm.Text1.Tag)) <> "" Then
            Flds1 = Split(P_Frm.Text1.Tag, "::")
            Compos = Flds1(0)
            If UBound(Flds1) > 0 Then
                ModiComp = Flds1(1)
            Else
                ModiComp = 0
            End If

            If Val(ModiComp) > 0 Then
                FilStr = "COMPOSITION > (0)"
                Flds = "Select Count(ProdCompdetail.Compno) " & _
                    "From ProdCompdetail INNER JOIN [Comp] " & _
                    "On ProdCompdetail.Compno = [Comp].Compno " & _
                    "Where ProdCompdetail.Pno = Product.Pno1 " & _
                    "Having " & Compos & ""
            Else
                FilStr = Compos
            End If
        End If

        ' The typed text is trimmed and its single quotes are doubled so it stays inside the
        ' literal. The trailing % turns the search into a prefix match.
        _Str = "SELECT product.Pno1,product.pname,product.Pno" & _
            ",Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING" & _
            ",party.pname,product.groupname,Product.Purchasetax " & _
            "As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2" & _
            ",Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & Flds & ")<>null,(" & Flds & "),0) As COMPOSITION " & _
            "FROM product LEFT JOIN party ON product.company = party.pcode " & _
            "Where " & FldName & " Like '" & Replace(LTrim(RTrim(P_Txt)), "'", "''") & "%' " & _
            "Order By product.pname"

        If RsTmp Is Nothing Then RsTmp = New Recordset
        RsTmp.Open(_Str, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

        If LTrim(RTrim(FilStr)) <> "" Then
            RsTmp.Filter = FilStr
        End If

        RowCount = RsTmp.RecordCount

        ' The grid is rebound only when the count is negative and at least one row exists.
        ' Otherwise it keeps its previous contents.
        If RowCount < 0 Then
            If Not RsTmp.EOF Then P_Frm.MSHFlexGrid1.Recordset = RsTmp
        End If

        RsTmp.Close()


        P_Frm.MSHFlexGrid1.TextMatrix(0, 0) = "NO"
        P_Frm.MSHFlexGrid1.ColWidth(0) = 1000
        P_Frm.MSHFlexGrid1.ColAlignment(0) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(0) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
        P_Frm.MSHFlexGrid1.ColWidth(1) = 3000
        P_Frm.MSHFlexGrid1.ColAlignment(1) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(1) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
        P_Frm.MSHFlexGrid1.ColWidth(2) = 1000
        P_Frm.MSHFlexGrid1.ColAlignment(2) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(2) = 1


        P_Frm.MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
        P_Frm.MSHFlexGrid1.ColWidth(3) = 1000
        P_Frm.MSHFlexGrid1.ColAlignment(3) = 1 + 6
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(3) = 1


        P_Frm.MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
        P_Frm.MSHFlexGrid1.ColWidth(4) = 3000
        P_Frm.MSHFlexGrid1.ColAlignment(4) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(4) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
        P_Frm.MSHFlexGrid1.ColWidth(5) = 1500
        P_Frm.MSHFlexGrid1.ColAlignment(5) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(5) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 6) = "P.TAX"
        P_Frm.MSHFlexGrid1.ColWidth(6) = 1500
        P_Frm.MSHFlexGrid1.ColAlignment(6) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(6) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 7) = "S.TAX"
        P_Frm.MSHFlexGrid1.ColWidth(7) = 1500
        P_Frm.MSHFlexGrid1.ColAlignment(7) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(7) = 1

        ' Columns 8 to 12 have width 1, which hides them. They can still be read through
        ' TextMatrix for the field copy below.
        P_Frm.MSHFlexGrid1.TextMatrix(0, 8) = "PK1"
        P_Frm.MSHFlexGrid1.ColWidth(8) = 1
        P_Frm.MSHFlexGrid1.ColAlignment(8) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(8) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 9) = "PK2"
        P_Frm.MSHFlexGrid1.ColWidth(9) = 1
        P_Frm.MSHFlexGrid1.ColAlignment(9) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(9) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 10) = "PRATE"
        P_Frm.MSHFlexGrid1.ColWidth(10) = 1
        P_Frm.MSHFlexGrid1.ColAlignment(10) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(10) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 11) = "SRATE"
        P_Frm.MSHFlexGrid1.ColWidth(11) = 1
        P_Frm.MSHFlexGrid1.ColAlignment(11) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(11) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 12) = "MRP"
        P_Frm.MSHFlexGrid1.ColWidth(12) = 1
        P_Frm.MSHFlexGrid1.ColAlignment(12) = 1
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(12) = 1

        P_Frm.MSHFlexGrid1.TextMatrix(0, 13) = "COMPOSITION"
        P_Frm.MSHFlexGrid1.ColWidth(13) = 1500
        P_Frm.MSHFlexGrid1.ColAlignment(13) = 1 + 6
        P_Frm.MSHFlexGrid1.ColAlignmentFixed(13) = 1
        P_Frm.MSHFlexGrid1.ColData(13) = "120"

        P_Frm.MSHFlexGrid1.col = Sel_Col
        ' Row 0 is the header, so row 1 is the first product.
        P_Frm.MSHFlexGrid1.Row = 1
        Row_No = P_Frm.MSHFlexGrid1.Row

        ' Val turns blank cells into 0, so an empty result clears these fields to zero.
        P_Frm.Pack1.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 8))
        P_Frm.Pack2.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 9))
        P_Frm.PRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 10))
        P_Frm.SRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 11))
        P_Frm.MRP.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 12))

        P_Frm.SCHEME.text = ""
        P_Frm.EXCISE.text = ""
        P_Frm.DISCOUNT.text = ""
        P_Frm.PWEXCISE.text = ""
        P_Frm.PTAX.text = P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 6)
        P_Frm.STAX.text = P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 7)

        ' This must run after Pack1 and Pack2 are set, because it reads them. Column 0 holds Pno1.
        Call Sk_ProdStockCurQtyForSelWndUnv(P_Frm, Val(P_Frm.MSHFlexGrid1.TextMatrix(Row_No, 0)), Val(P_Frm.Pack1.text), Val(P_Frm.Pack2.text), P_Frm.Label11, P_Frm.Label3, Val(P_Frm.Label10.text))

        P_Frm.MSHFlexGrid1.ColData(13) = 120

        P_Frm.MSHFlexGrid1.SetFocus()
        P_Frm.MSHFlexGrid1.CellBackColor = RGB(0, 255, 0)

    End Function

End Module
