Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop
Partial Module Module2

    ''' <summary>
    ''' Shift 0 reloads the grid from the database with only the products of the companies in
    ''' BillCompSelect. Shift 1 rebuilds it from the cached product string. Other Shift values
    ''' change nothing.
    ''' </summary>
    Function Sk_ResetSelectionWndUnv_BillSeries(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef BillCompSelect As Object) As Object
        'BillCompSelect paramerter For Filtering Company Wise Selection In Masters  
        On Error Resume Next
        Dim rtag, rtext, ropencol, ockcount, rowposition, crow, rold, ColumnCount
        Dim i, j As Object, Rs As New ADODB.Recordset
        Dim PID, cdesc, csel, ovrt, SELEC, PRODSELECTTABLE
        Dim PkListCount, PkStr, PwithBsel, OldGridTag, LastDescColumn
        Dim ColName(), ColSize(), ColAlignment(), ColAlignmentFixed()

        If Shift = 0 Then
            'left
            If BillCompSelect <> "" Then
                ovrt = BillCompSelect
            End If
            csel = 0
            cdesc = P_Tgt.Text
            ropencol = P_Tgt.Col
            OldGridTag = P_Tgt.Tag

            LastDescColumn = P_Tgt.Cols - 1
            csel = 0
            csel = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
            ' ovrt is pasted as the IN list, so BillCompSelect must already be a comma-separated
            ' list in SQL form. The count subquery is repeated inside iif so that a product with
            ' no composition rows shows 0.
            OldGridTag = "SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & csel & ")<>null,(" & csel & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode where product.company in (" & LTrim(RTrim(ovrt)) & ") Order By product.pname"

            If LTrim(RTrim(OldGridTag)) <> "" Then

                If P_Tgt.Col = 0 Then csel = "product.Pno1"
                If P_Tgt.Col = 1 Then csel = "product.pname"
                If P_Tgt.Col = 2 Then csel = "product.Pno"
                If P_Tgt.Col = 3 Then csel = "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2)))"
                If P_Tgt.Col = 4 Then csel = "Party.Pname"
                If P_Tgt.Col = 5 Then csel = "product.groupname"
                If P_Tgt.Col = 6 Then csel = "Product.Purchasetax"
                If P_Tgt.Col = 7 Then csel = "Product.Saletax"
                ReDim Preserve ColName(LastDescColumn)
                ReDim Preserve ColSize(LastDescColumn)
                ReDim Preserve ColAlignment(LastDescColumn)
                ReDim Preserve ColAlignmentFixed(LastDescColumn)

                P_Tgt.Clear()
                P_Tgt.Rows = 2
                P_Tgt.FixedRows = 1
                P_Tgt.FixedCols = 0

                Rs.Open((OldGridTag), G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not Rs.EOF Then
                    P_Tgt.Recordset = Rs
                    ColumnCount = 5
                End If

                Rs.Close()


                If rowposition = 0 Then
                    Sk_ResetSelectionWndUnv_BillSeries = ovrt
                    P_Tgt.Tag = OldGridTag
                Else
                    Sk_ResetSelectionWndUnv_BillSeries = ovrt & "::" & "0"
                    ' ColData(13) = "120" marks the COMPOSITION column. A later Shift 1 call reads
                    ' it back to restore that column's width.
                    P_Tgt.set_ColData(13, "120")
                End If
                ' Columns 0 to 12 are cleared so that only column 13 can carry the marker.
                For j = 0 To P_Tgt.Cols - 1
                    If j < 13 Then
                        P_Tgt.set_ColData(j, 0)
                    End If
                Next
                P_Tgt.Col = ropencol
                P_Tgt.Row = 1
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

                P_Tgt.Focus()

            End If

        End If

        If Shift = 1 Then
            csel = 0
            cdesc = P_Tgt.Text
            ropencol = P_Tgt.Col
            OldGridTag = P_Tgt.Tag
            LastDescColumn = P_Tgt.Cols - 1
            csel = 0
            ropencol = P_Tgt.Col
            OldGridTag = P_Tgt.Tag
            LastDescColumn = P_Tgt.Cols - 1
            csel = 0
            csel = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
            OldGridTag = "SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & csel & ")<>null,(" & csel & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname"

            If G_PRODSELECTIONTABLE = True Then
                ' Without this table the earlier G_PRODUCTSTR and G_PRSDCOUNT are reused. An empty
                ' ProductStr also keeps them.
                Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                PkListCount = Rs.RecordCount
                If PkListCount > 0 Then
                    If Rs.Fields("ProductStr").Value <> "" Then
                        G_PRODUCTSTR = Rs.Fields("ProductStr").Value
                        G_PRSDCOUNT = Rs.Fields("ProdCount").Value
                    End If
                End If
                Rs.Close()
            End If
            P_Tgt.Visible = False
            crow = P_Tgt.Row
            ' The product name of the current row is passed to SK_Resetgridtext after the rebuild.
            rtext = P_Tgt.get_TextMatrix(crow, 1)
            If P_Tgt.get_ColData(13) = "120" Then ColumnCount = 5
            ' Headings, widths and alignment are copied before Clear wipes them.
            ReDim Preserve ColName(LastDescColumn)
            ReDim Preserve ColSize(LastDescColumn)
            ReDim Preserve ColAlignment(LastDescColumn)
            ReDim Preserve ColAlignmentFixed(LastDescColumn)
            For j = 0 To P_Tgt.Cols - 1
                ColName(j) = P_Tgt.get_TextMatrix(0, j)
                ColSize(j) = P_Tgt.get_ColWidth(j)
                ColAlignment(j) = P_Tgt.get_ColAlignment(j)
                ColAlignmentFixed(j) = P_Tgt.get_ColAlignmentFixed(j)
            Next
            P_Tgt.Clear()
            ' The cached string holds G_PRSDCOUNT data rows of 14 columns with no heading row.
            P_Tgt.Rows = G_PRSDCOUNT
            P_Tgt.Cols = 14
            ' FixedRows must be 0 so that row 0 can start the Clip selection.
            P_Tgt.FixedRows = 0
            P_Tgt.FixedCols = 0
            P_Tgt.Row = 0
            P_Tgt.Col = 0
            P_Tgt.RowSel = P_Tgt.Rows - 1
            P_Tgt.ColSel = P_Tgt.Cols - 1
            ' Clip fills the range from Row/Col to RowSel/ColSel, which here covers the whole
            ' grid.
            P_Tgt.Clip = G_PRODUCTSTR
            ' An extra row is added at the bottom and moved to the top to become the fixed heading
            ' row.
            P_Tgt.Rows = P_Tgt.Rows + 1
            P_Tgt.set_RowPosition(P_Tgt.Rows - 1, 0)
            P_Tgt.FixedRows = 1
            P_Tgt.Row = 1
            P_Tgt.Col = 0
            For j = 0 To P_Tgt.Cols - 1
                P_Tgt.set_TextMatrix(0, j, ColName(j))
                P_Tgt.set_ColWidth(j, ColSize(j))
                P_Tgt.set_ColAlignment(j, ColAlignment(j))
                P_Tgt.set_ColAlignmentFixed(j, ColAlignmentFixed(j))
            Next
            Sk_ResetSelectionWndUnv_BillSeries = ""
            P_Tgt.Row = 1
            P_Tgt.Col = 0
            ' Clears the colour of the first cell before the highlight moves to the old column.
            P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)


            If Val(ColumnCount) > 0 Then
                P_Tgt.set_ColData(13, "120")
                ' 1500 is the width the COMPOSITION column gets back when it was marked.
                P_Tgt.set_ColWidth(13, 1500)
            End If
            For j = 0 To P_Tgt.Cols - 1
                If j < 13 Then
                    P_Tgt.set_ColData(j, 0)
                End If
            Next
            P_Tgt.Tag = OldGridTag

            P_Tgt.Col = ropencol
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            Call SK_Resetgridtext(P_Tgt, rtext, 0)

            P_Tgt.Visible = True

            P_Tgt.Focus()

        End If

        rtext = ""
    End Function
End Module
