Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module Sk_ModSelection
    ''' <summary>
    ''' Refills the product grid with rows whose chosen column starts with P_Txt, then loads the
    ''' first row's values into the entry fields.
    ''' </summary>
    Function Sk_ResetSelectionWindow(ByRef P_Txt As Object)

        '------------------------------------------
        'Reset Selection Window Data Constructure
        '------------------------------------------
        On Error Resume Next

        Dim G_Str, G_Int As Object, G_Rs As Recordset
        Dim G_Txt, G_Sql, G_Col, G_Cnt As Object
        Dim Sk_FrmProduct As Object


        ' The searched column is kept so it can be set back after the grid is refilled.
        G_Str = Sk_FrmProduct.MSHFlexGrid1.col

        ' Column 3 repeats the PACKING expression because a SELECT alias cannot be used in WHERE.
        If Sk_FrmProduct.MSHFlexGrid1.col = 0 Then G_Col = "Product.Pno1"
        If Sk_FrmProduct.MSHFlexGrid1.col = 1 Then G_Col = "Product.Pname"
        If Sk_FrmProduct.MSHFlexGrid1.col = 2 Then G_Col = "Product.Pno"
        If Sk_FrmProduct.MSHFlexGrid1.col = 3 Then G_Col = "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2)))"
        If Sk_FrmProduct.MSHFlexGrid1.col = 4 Then G_Col = "Party.Pname"
        If Sk_FrmProduct.MSHFlexGrid1.col = 5 Then G_Col = "Product.groupname"
        If Sk_FrmProduct.MSHFlexGrid1.col = 6 Then G_Col = "Product.Purchasetax"
        If Sk_FrmProduct.MSHFlexGrid1.col = 7 Then G_Col = "Product.Saletax"
        If Sk_FrmProduct.MSHFlexGrid1.col = 8 Then G_Col = "[Comp].Compname"
        G_Rs = New Recordset

        G_Cnt = 5
        ' Doubled quotes keep a typed apostrophe inside the SQL literal, and the trailing % makes
        ' a prefix match, so " O'Ne " becomes "O''Ne%".
        G_Txt = Replace(LTrim(RTrim(P_Txt)), "'", "''") & "%"

        ' The column order fixes the grid indexes read below: 6 and 7 are taxes, 8 to 12 are
        ' Pack1, Pack2, purchase rate, sale rate and MRP.
        G_Sql = "SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax,Product.Saletax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp FROM product LEFT JOIN party ON product.company = party.pcode Where " & G_Col & " Like '" & G_Txt & "' Order By product.pname"
        G_Rs.Open(G_Sql, G_Con, 2, -1)

        G_Cnt = G_Rs.RecordCount
        ' The grid is rebound only when the count is -1 and a row exists; otherwise it keeps its
        ' earlier rows.
        If G_Cnt < 0 Then If Not G_Rs.EOF Then Sk_FrmProduct.MSHFlexGrid1.Recordset = G_Rs
        G_Rs.Close()

        '------------Header Texts-------------
        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 0) = "NO"
        ' Alignment 1 is left-centre and 7 is right-centre.
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(0) = 1000
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(0) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(0) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(1) = 3000
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(1) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(1) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(2) = 1000
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(2) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(2) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(3) = 1000
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(3) = 7
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(3) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(4) = 3000
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(4) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(4) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(5) = 1500
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(5) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(5) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 6) = "P.TAX"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(6) = 1500
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(6) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(6) = 1

        Sk_FrmProduct.MSHFlexGrid1.TextMatrix(0, 7) = "S.TAX"
        Sk_FrmProduct.MSHFlexGrid1.ColWidth(7) = 1500
        Sk_FrmProduct.MSHFlexGrid1.ColAlignment(7) = 1
        Sk_FrmProduct.MSHFlexGrid1.ColAlignmentFixed(7) = 1

        Sk_FrmProduct.MSHFlexGrid1.col = G_Str
        ' Row 0 is the header, so row 1 is the first product.
        Sk_FrmProduct.MSHFlexGrid1.Row = 1
        G_Int = Sk_FrmProduct.MSHFlexGrid1.Row

        ' Val turns an empty or non-numeric cell into 0.
        Sk_FrmProduct.Pack1.text = Val(Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 8))
        Sk_FrmProduct.Pack2.text = Val(Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 9))
        Sk_FrmProduct.PRATE.text = Val(Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 10))
        Sk_FrmProduct.SRATE.text = Val(Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 11))
        Sk_FrmProduct.MRP.text = Val(Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 12))
        Sk_FrmProduct.SCHEME.text = ""
        Sk_FrmProduct.EXCISE.text = ""
        Sk_FrmProduct.DISCOUNT.text = ""
        Sk_FrmProduct.PWEXCISE.text = ""
        Sk_FrmProduct.PTAX.text = (Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 6))
        Sk_FrmProduct.STAX.text = (Sk_FrmProduct.MSHFlexGrid1.TextMatrix(G_Int, 7))

        With Sk_FrmProduct
            ' Column 0 is the product number used for the stock lookup.
            Sk_ProdStockCurQtyForSelWnd(Val(.MSHFlexGrid1.TextMatrix(G_Int, 0)), Val(.Pack1.text), Val(.Pack2.text), .Label11, .Label3, Val(.Label10.text))

            .MSHFlexGrid1.SetFocus()
            .MSHFlexGrid1.CellBackColor = &HFF00
        End With
    End Function

End Module
