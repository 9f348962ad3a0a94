Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModSelection
    ''' <summary>
    ''' Runs in two modes chosen by P_Status. With 0 it builds the grid, returns -1 and writes
    ''' G_PRSDCOUNT back into P_Status. With a value above 0 it places and shows the form and
    ''' returns the code left in Text2. A negative value runs neither mode and returns Nothing.
    ''' </summary>
    Public Function Sk_ProdSelectionWindowUnv_Optional_1(ByRef P_Frm As Object, ByRef P_Nbox As Control, ByRef P_Tbox As TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing) As Object

        ' Any failing line is skipped and the next one runs. If P_Fbox is Nothing, vOption
        ' stays empty and Check3 ends up 0.
        On Error Resume Next
        Dim VUserTag As Object
        Dim vTop, vLeft, vRight, vBottom, vWidth, vHeight, vOption, i

        Dim rs As New ADODB.Recordset
        Dim VRecordCount As Object
        Dim ff
        Dim Trs As ADODB.Recordset
        Dim VResumerow As Object
        Dim Rect As Module2.RECT
        Dim VRow As Object
        Dim vSchemeoff, vTags As Object
        With P_Frm

            vOption = P_Fbox.Name
            If LTrim(RTrim(vOption)) <> "" Then
                .Check3.Value = 1
            Else
                .Check3.Value = 0
            End If

            If P_Status = 0 Then
                If G_PRODSELECTIONTABLE = True Then
                    ' The stored product string replaces the globals only when a row exists
                    ' with a non-empty ProductStr. Otherwise the earlier G_PRODUCTSTR and
                    ' G_PRSDCOUNT stay in use.
                    rs.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic)
                    VRecordCount = rs.RecordCount
                    If VRecordCount > 0 Then
                        If rs.Fields("ProductStr").Value <> "" Then
                            G_PRODUCTSTR = rs.Fields("ProductStr").Value
                            G_PRSDCOUNT = rs.Fields("ProdCount").Value
                        End If
                    End If
                    rs.Close()
                End If

                rs.Open("Select * From Parameter", P_Con, CursorTypeEnum.adOpenStatic)
                If rs.Fields("ProductSelectionGrid").Value <> "" Then
                    .Label6.text = rs.Fields("ProductSelectionGrid").Value
                End If
                rs.Close()
                ' The row count must equal the number of rows in G_PRODUCTSTR before the Clip
                ' paste. With no fixed rows or columns, the selection from cell (0,0) covers
                ' the whole grid and the paste fills it from the top left.
                .MSHFlexGrid1.Rows = G_PRSDCOUNT
                .MSHFlexGrid1.Cols = 14

                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Clip = G_PRODUCTSTR
                ' Adds one row and moves it to position 0, then fixes it as the header. The
                ' data rows shift down without being pasted again. For example, 500 products
                ' give 501 rows: header in row 0, data in rows 1 to 500.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0
                .MSHFlexGrid1.FixedRows = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = P_FocusCol


                ' Column 0 holds the product number that the stock lookup and the composition
                ' query use. Column 1 holds the name returned to P_Nbox.
                .MSHFlexGrid1.TextMatrix(0, 0) = "NO"
                .MSHFlexGrid1.ColWidth(0) = 1000
                .MSHFlexGrid1.ColAlignment(0) = 1
                .MSHFlexGrid1.ColAlignmentFixed(0) = 1
                .MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
                .MSHFlexGrid1.ColWidth(1) = 3000
                .MSHFlexGrid1.ColAlignment(1) = 1
                .MSHFlexGrid1.ColAlignmentFixed(1) = 1

                .MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
                .MSHFlexGrid1.ColWidth(2) = 1000
                .MSHFlexGrid1.ColAlignment(2) = 1
                .MSHFlexGrid1.ColAlignmentFixed(2) = 1
                .MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
                .MSHFlexGrid1.ColWidth(3) = 1000
                .MSHFlexGrid1.ColAlignment(3) = 7
                .MSHFlexGrid1.ColAlignmentFixed(3) = 1
                .MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
                .MSHFlexGrid1.ColWidth(4) = 3000
                .MSHFlexGrid1.ColAlignment(4) = 1
                .MSHFlexGrid1.ColAlignmentFixed(4) = 1
                .MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
                .MSHFlexGrid1.ColWidth(5) = 1500
                .MSHFlexGrid1.ColAlignment(5) = 1
                .MSHFlexGrid1.ColAlignmentFixed(5) = 1

                .MSHFlexGrid1.TextMatrix(0, 6) = "P.TAX"
                .MSHFlexGrid1.ColWidth(6) = 1500
                .MSHFlexGrid1.ColAlignment(6) = 1
                .MSHFlexGrid1.ColAlignmentFixed(6) = 1

                .MSHFlexGrid1.TextMatrix(0, 7) = "S.TAX"
                .MSHFlexGrid1.ColWidth(7) = 1500
                .MSHFlexGrid1.ColAlignment(7) = 1
                .MSHFlexGrid1.ColAlignmentFixed(7) = 1

                ' Columns 8 to 12 are 1 twip wide, so they are hidden but still readable
                ' through TextMatrix when a row is loaded.
                .MSHFlexGrid1.TextMatrix(0, 8) = "PK1"
                .MSHFlexGrid1.ColWidth(8) = 1
                .MSHFlexGrid1.ColAlignment(8) = 1
                .MSHFlexGrid1.ColAlignmentFixed(8) = 1

                .MSHFlexGrid1.TextMatrix(0, 9) = "PK2"
                .MSHFlexGrid1.ColWidth(9) = 1
                .MSHFlexGrid1.ColAlignment(9) = 1
                .MSHFlexGrid1.ColAlignmentFixed(9) = 1

                .MSHFlexGrid1.TextMatrix(0, 10) = "PRATE"
                .MSHFlexGrid1.ColWidth(10) = 1
                .MSHFlexGrid1.ColAlignment(10) = 1
                .MSHFlexGrid1.ColAlignmentFixed(10) = 1

                .MSHFlexGrid1.TextMatrix(0, 11) = "SRATE"
                .MSHFlexGrid1.ColWidth(11) = 1
                .MSHFlexGrid1.ColAlignment(11) = 1
                .MSHFlexGrid1.ColAlignmentFixed(11) = 1

                .MSHFlexGrid1.TextMatrix(0, 12) = "MRP"
                .MSHFlexGrid1.ColWidth(12) = 1
                .MSHFlexGrid1.ColAlignment(12) = 1
                .MSHFlexGrid1.ColAlignmentFixed(12) = 1

                .MSHFlexGrid1.TextMatrix(0, 13) = "COMPOSITION"
                .MSHFlexGrid1.ColWidth(13) = 1500
                .MSHFlexGrid1.ColAlignment(13) = 7
                .MSHFlexGrid1.ColAlignmentFixed(13) = 1
                .MSHFlexGrid1.ColData(13) = "120"



                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = 0
                ' This is the system window-background colour.
                .MSHFlexGrid1.CellBackColor = &H80000005
                .MSHFlexGrid1.col = P_FocusCol
                .Label9.text = VResumerow

                .MSHFlexGrid1.LeftCol = 0
                .MSHFlexGrid1.Tag = vTags
                If Val(vSchemeoff) > 0 Then
                    Trs = New ADODB.Recordset
                    .MSHFlexGrid1.ColWidth(13) = 5000

                    .MSHFlexGrid1.ColAlignment(13) = 1
                    .MSHFlexGrid1.ColAlignmentFixed(13) = 1

                    For i = 1 To .MSHFlexGrid1.Rows - 1
                        VRow = .MSHFlexGrid1.TextMatrix(i, 0)
                        ff = ""
                        Trs.Open("Select [Comp].Compname As Compname From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.Compno = [Comp].Compno Where Val(Prodcompdetail.Pno) = '" & Replace(VRow, "'", "''") & "' Order By [Comp].Compname", G_Con, CursorTypeEnum.adOpenDynamic)
                        Do While Trs.EOF = False
                            ' Composition names are joined with ", " in name order. The cell
                            ' stays empty when a product has none.
                            If ff = "" Then
                                ff = Trs.Fields("Compname").Value
                            Else
                                ff = ff & ", " & Trs.Fields("Compname").Value
                            End If
                            Trs.MoveNext()
                        Loop
                        Trs.Close()
                        .MSHFlexGrid1.TextMatrix(i, 13) = ff
                    Next
                End If
                VUserTag = -1
            End If
            If P_Status > 0 Then
                ' Brings back the last picked name, stored at the end of the previous show. It
                ' is used as the search text when the name box is blank.
                P_Nbox.Tag = P_KBox.Tag
                P_Frm.Text1.Text = ""
                P_Frm.Text2.Text = ""

                P_Frm.Label1.text = LTrim(RTrim(P_Nbox.Text))
                P_Frm.Label10.text = P_Qtype
                .Text1.Tag = P_Tbox.Tag

                ' GetWindowRect gives screen pixels. These are turned into twips for the fit
                ' checks below.
                Call GetWindowRect(P_Nbox.Handle.ToInt32, Rect)
                vTop = Rect.Top * VB6.TwipsPerPixelY()
                vLeft = Rect.Left_Renamed * VB6.TwipsPerPixelX()
                vBottom = Rect.bottom * VB6.TwipsPerPixelY()
                vRight = Rect.Right_Renamed * VB6.TwipsPerPixelX()

                ' This is the form's right edge if its left edge lines up with the box.
                vWidth = VB6.PixelsToTwipsX(P_Frm.Width) + vLeft
                vHeight = VB6.PixelsToTwipsY(P_Frm.Height) + vTop

                ' If the form would run past the primary screen, its right edge is lined up
                ' with the box's right edge. For example, at 15 twips per pixel, a 1024 px
                ' screen, a box at 900 px and a 300 px form give 1200 px. That is too wide, so
                ' the form moves left.
                If vWidth > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
                    vLeft = vRight - VB6.PixelsToTwipsX(P_Frm.Width)
                End If

                ' If the form would run past the screen bottom, its bottom is lined up with
                ' the box's bottom.
                If vHeight > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
                    vTop = vBottom - VB6.PixelsToTwipsY(P_Frm.Height)
                End If

                P_Frm.Top = VB6.TwipsToPixelsY(vTop)
                P_Frm.Left = VB6.TwipsToPixelsX(vLeft)
                If .MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then
                    .MSHFlexGrid1.LeftCol = P_FocusCol
                End If

                ' Each opening loads packing, rates and taxes from the current row and clears
                ' scheme, excise and discount.
                VResumerow = .MSHFlexGrid1.Row
                .Pack1.text = Val(.MSHFlexGrid1.TextMatrix(VResumerow, 8))
                .Pack2.text = Val(.MSHFlexGrid1.TextMatrix(VResumerow, 9))
                .PRATE.text = Val(.MSHFlexGrid1.TextMatrix(VResumerow, 10))
                .SRATE.text = Val(.MSHFlexGrid1.TextMatrix(VResumerow, 11))
                .MRP.text = Val(.MSHFlexGrid1.TextMatrix(VResumerow, 12))
                .SCHEME.text = ""
                .EXCISE.text = ""
                .DISCOUNT.text = ""
                .PWEXCISE.text = ""
                .PTAX.text = .MSHFlexGrid1.TextMatrix(VResumerow, 6)
                .STAX.text = .MSHFlexGrid1.TextMatrix(VResumerow, 7)

                Sk_ProdStockCurQtyForSelWndUnv(P_Frm, Val(.MSHFlexGrid1.TextMatrix(VResumerow, 0)), Val(.Pack1.text), Val(.Pack2.text), .Label11, .Label3, Val(.Label10.text))

                If LTrim(RTrim(P_Nbox.Text)) = "" Then
                    SK_Resetgridtext(.MSHFlexGrid1, LTrim(RTrim(P_Nbox.Tag)), 0)
                Else
                    SK_Resetgridtext(.MSHFlexGrid1, LTrim(RTrim(P_Nbox.Text)), 0)
                End If
                .Label1.text = ""


                .Frame1.Visible = True
                ' This call is modal. The code below runs only after the form closes.
                P_Frm.ShowDialog()


                VRow = .MSHFlexGrid1.Row


                ' Code 0 with a quantity above 0 returns the quantity and name and focuses
                ' P_Sbox. Code 10 does the same but enables and focuses P_Fbox. Any other
                ' code, or a zero quantity, leaves the boxes unchanged.
                If (Val(.Text2.Text) = 0) And Val(.Text1.Text) > 0 Then

                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(VRow, 1)
                    P_Sbox.Focus()

                ElseIf Val(.Text2.Text) = "10" And Val(.Text1.Text) > 0 Then

                    P_Fbox.TabStop = True
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(VRow, 1)

                    P_Fbox.Focus()
                End If
                ' The tags are set from the current row even when nothing was returned, so the
                ' next call resumes at this product.
                P_Nbox.Tag = .MSHFlexGrid1.TextMatrix(VRow, 1)
                P_KBox.Tag = .MSHFlexGrid1.TextMatrix(VRow, 1)
                P_Tbox.Tag = .Text1.Tag
                VUserTag = Val(.Text2.Text)
            End If
            ' After a build, the caller's variable holds the row count, so passing it again
            ' takes the show path. If the count is 0, the next call builds again.
            If P_Status = 0 Then
                P_Status = G_PRSDCOUNT
            End If
        End With

        Sk_ProdSelectionWindowUnv_Optional_1 = VUserTag

    End Function
End Module
