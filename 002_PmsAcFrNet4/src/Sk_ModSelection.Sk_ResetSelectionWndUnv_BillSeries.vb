Option Strict Off
Option Explicit On
Imports ADODB
Partial Module Sk_ModSelection

    ''' <summary>
    ''' Refreshes the product pick-list grid. Shift 0 reloads the chosen suppliers' products from
    ''' the database. Shift 1 rebuilds the grid from the stored product list in G_PRODUCTSTR.
    ''' </summary>
    Function Sk_ResetSelectionWndUnv_BillSeries(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef BillCompSelect As Object) As Object
        ' Any failing step is skipped and the next statement still runs. A failed query therefore
        ' leaves the grid cleared with only its header and one empty row.
        On Error Resume Next
        Dim l_CompSelect As Object
        Dim l_Locate As Object
        Dim l_Gridcols As Object
        Dim l_Selcomp As Object
        Dim l_Tcol As Object
        Dim l_Sp As Object
        Dim l_ProdSALESRECBILL As New ADODB.Recordset
        Dim l_Col As Object
        Dim l_Indx As Object
        Dim l_Grid() As Object
        Dim l_Grpfld As Object
        Dim l_Locate1 As Object
        Dim l_Str As Object
        Dim l_ColWidth() As Object
        Dim l_ColAlign() As Object
        Dim l_ColFixAlign() As Object
        Dim l_Counter As Object
        Dim l_ChkStr As Object

        If Shift = 0 Then
            If BillCompSelect <> "" Then
                l_CompSelect = BillCompSelect
            End If

            l_Selcomp = 0
            l_Locate = P_Tgt.Text
            l_Tcol = P_Tgt.Col
            l_Sp = P_Tgt.Tag
            l_Gridcols = P_Tgt.Cols - 1

            l_Selcomp = 0

            ' Correlated subquery counting each product's composition entries, matched on
            ' Product.Pno1.
            l_ChkStr = "Select Count(ProdCompdetail.Compno) " & _
                         "From ProdCompdetail INNER JOIN [Comp] " & _
                         "On ProdCompdetail.Compno = [Comp].Compno " & _
                         "Where ProdCompdetail.Pno = Product.Pno1"

            ' Selects 14 columns in grid order, indexes 0 to 13, with COMPOSITION at 13. Str pads
            ' positive numbers with a leading space, hence the trims. Example: pack1 10 and pack2
            ' 15 give "10 X 15". BillCompSelect is pasted into the IN list as-is, so it must
            ' already be a SQL list of company codes.
            l_Sp = "SELECT product.Pno1,product.pname,product.Pno," & _
                    "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) " & _
                    "AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & _
                    "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & l_ChkStr & ")<>null," & _
                    "(" & l_ChkStr & "),0) As COMPOSITION " & _
                    "FROM product LEFT JOIN party ON product.company = party.pcode " & _
                    "where product.company in " & _
                    "(" & LTrim(RTrim(l_CompSelect)) & ") Order By product.pname"

            If LTrim(RTrim(l_Sp)) <> "" Then

                ' Maps grid columns 0 to 7 to the matching SELECT expressions. Any other column
                ' leaves l_Grpfld empty.
                If P_Tgt.Col = 0 Then
                    l_Grpfld = "product.Pno1"
                End If
                If P_Tgt.Col = 1 Then
                    l_Grpfld = "product.pname"
                End If
                If P_Tgt.Col = 2 Then
                    l_Grpfld = "product.Pno"
                End If
                If P_Tgt.Col = 3 Then
                    l_Grpfld = "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2)))"
                End If
                If P_Tgt.Col = 4 Then
                    l_Grpfld = "Party.Pname"
                End If
                If P_Tgt.Col = 5 Then
                    l_Grpfld = "product.groupname"
                End If
                If P_Tgt.Col = 6 Then
                    l_Grpfld = "Product.Purchasetax"
                End If
                If P_Tgt.Col = 7 Then
                    l_Grpfld = "Product.Saletax"
                End If
                ReDim l_Grid(l_Gridcols), l_ColWidth(l_Gridcols), l_ColAlign(l_Gridcols), l_ColFixAlign(l_Gridcols)
                P_Tgt.Clear()
                ' Header plus one data row, so rows 0 and 1 exist even when the query returns
                ' nothing.
                P_Tgt.Rows = 2
                P_Tgt.FixedRows = 1
                P_Tgt.FixedCols = 0

                l_ProdSALESRECBILL.Open(l_Sp, G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
                If Not l_ProdSALESRECBILL.EOF Then
                    P_Tgt.Recordset = l_ProdSALESRECBILL
                    l_Col = 5
                End If
                l_ProdSALESRECBILL.Close()
                ' l_Selcomp is never changed in this branch, so the first arm always runs.
                If l_Selcomp = 0 Then
                    Sk_ResetSelectionWndUnv_BillSeries = l_Str
                    CType(P_Tgt, System.Windows.Forms.Control).Tag = l_Sp
                Else
                    Sk_ResetSelectionWndUnv_BillSeries = l_Str & "::" & "0"
                    P_Tgt.set_ColData(13, 120)
                End If
                ' Clears the marker on columns 0 to 12. Column 13 keeps ColData 120 when set, and
                ' Shift 1 reads that back.
                For l_Counter = 0 To P_Tgt.Cols - 1
                    If l_Counter < 13 Then
                        P_Tgt.set_ColData(l_Counter, 0)
                    End If
                Next
                P_Tgt.Col = l_Tcol
                P_Tgt.Row = 1
                ' &HFF00 as an OLE (BGR) colour is green. It marks the current cell of row 1.
                P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                CType(P_Tgt, System.Windows.Forms.Control).Focus()
            End If
            Exit Function
        ElseIf Shift = 1 Then
            l_Selcomp = 0
            l_Locate = P_Tgt.Text
            l_Tcol = P_Tgt.Col
            l_Sp = P_Tgt.Tag
            l_Gridcols = P_Tgt.Cols - 1

            l_Selcomp = 0

            l_Tcol = P_Tgt.Col
            l_Sp = P_Tgt.Tag
            l_Gridcols = P_Tgt.Cols - 1


            l_Selcomp = 0

            l_ChkStr = "Select Count(ProdCompdetail.Compno) " & _
                         "From ProdCompdetail INNER JOIN [Comp] " & _
                         "On ProdCompdetail.Compno = [Comp].Compno " & _
                         "Where ProdCompdetail.Pno = Product.Pno1"

            l_Sp = "SELECT product.Pno1,product.pname,product.Pno," & _
                    "Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) " & _
                    "AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & _
                    "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & l_ChkStr & ")<>null," & _
                    "(" & l_ChkStr & "),0) As COMPOSITION " & _
                    "FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname"

            ' Only the first ProdSelection record is read. The stored list and count change only
            ' when ProductStr is non-empty.
            If G_PRODSELECTIONTABLE = True Then
                l_ProdSALESRECBILL.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                l_Counter = l_ProdSALESRECBILL.RecordCount
                If l_Counter > 0 Then
                    If l_ProdSALESRECBILL.Fields("ProductStr").Value <> "" Then
                        G_PRODUCTSTR = l_ProdSALESRECBILL.Fields("ProductStr").Value
                        G_PRSDCOUNT = l_ProdSALESRECBILL.Fields("ProdCount").Value
                    End If
                End If
                l_ProdSALESRECBILL.Close()
            End If

            'CANNOT USE RECORD SET HERE AS DATA MAY BE CHANGED INXI.FRM

            CType(P_Tgt, System.Windows.Forms.Control).Visible = False
            ' Keeps the current row's column 1 text so SK_Resetgridtext can reselect it after the
            ' rebuild.
            l_Locate1 = P_Tgt.Row
            l_Locate = P_Tgt.get_TextMatrix(l_Locate1, 1)

            If P_Tgt.get_ColData(13) = "120" Then
                l_Selcomp = 5
            End If

            ' Clear wipes the header text, so headings, widths and alignments are saved first. The
            ' restore loop reads indexes 0 to 13, so the grid needs at least 14 columns on entry.
            ReDim l_Grid(l_Gridcols), l_ColWidth(l_Gridcols), l_ColAlign(l_Gridcols), l_ColFixAlign(l_Gridcols)
            For l_Indx = 0 To l_Gridcols
                l_Grid(l_Indx) = P_Tgt.get_TextMatrix(0, l_Indx)
                l_ColWidth(l_Indx) = P_Tgt.get_ColWidth(l_Indx)
                l_ColAlign(l_Indx) = P_Tgt.get_ColAlignment(l_Indx)
                l_ColFixAlign(l_Indx) = P_Tgt.get_ColAlignmentFixed(l_Indx)
            Next
            P_Tgt.Clear()
            ' With no fixed rows, selecting the whole grid makes Clip fill it from row 0. Clip is
            ' tab-separated cells and CR-separated rows.
            P_Tgt.Rows = G_PRSDCOUNT
            P_Tgt.Cols = 14

            P_Tgt.FixedRows = 0

            P_Tgt.FixedCols = 0
            P_Tgt.Row = 0
            P_Tgt.Col = 0
            P_Tgt.RowSel = P_Tgt.Rows - 1
            P_Tgt.ColSel = P_Tgt.Cols - 1
            P_Tgt.Clip = CType(G_PRODUCTSTR, String)
            ' Appends a row and moves it to the top as the header. Example: 50 products give 51
            ' rows, with products in rows 1 to 50.
            P_Tgt.Rows = P_Tgt.Rows + 1
            P_Tgt.set_RowPosition(P_Tgt.Rows - 1, 0)
            P_Tgt.FixedRows = 1
            P_Tgt.Row = 1
            P_Tgt.Col = 0
            For l_Indx = 0 To P_Tgt.Cols - 1
                P_Tgt.set_TextMatrix(0, l_Indx, l_Grid(l_Indx))
                P_Tgt.set_ColWidth(l_Indx, l_ColWidth(l_Indx))
                P_Tgt.set_ColAlignment(l_Indx, l_ColAlign(l_Indx))
                P_Tgt.set_ColAlignmentFixed(l_Indx, l_ColFixAlign(l_Indx))
            Next
            Sk_ResetSelectionWndUnv_BillSeries = ""

            P_Tgt.Row = 1
            P_Tgt.Col = 0
            ' &H80000005 is the system window background colour.
            P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If Val(l_Selcomp) > 0 Then
                P_Tgt.set_ColData(13, 120)
                ' Redisplays the composition column only when the marker was present before the
                ' rebuild.
                P_Tgt.set_ColWidth(13, 1500)
            End If
            For l_Counter = 0 To P_Tgt.Cols - 1
                If l_Counter < 13 Then
                    P_Tgt.set_ColData(l_Counter, 0)
                End If
            Next

            ' Tag keeps the query without the supplier filter.
            CType(P_Tgt, System.Windows.Forms.Control).Tag = l_Sp
            P_Tgt.Col = l_Tcol
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            'Populate FirstRow for Selection
            Call SK_Resetgridtext(P_Tgt, l_Locate, 0)
            CType(P_Tgt, System.Windows.Forms.Control).Visible = True
            CType(P_Tgt, System.Windows.Forms.Control).Focus()
        End If

    End Function

End Module
