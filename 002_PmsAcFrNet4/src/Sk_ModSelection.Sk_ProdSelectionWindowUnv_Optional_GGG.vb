Imports ADODB
Imports AxMSHierarchicalFlexGridLib
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Module Sk_ModSelection
    ''' <summary>
    ''' Works in two modes chosen by P_Status. At 0 it loads the product list into the picker grid,
    ''' returns -1 and sets P_Status to the row count. Above 0 it places the picker beside P_Nbox,
    ''' shows it modally and returns the close code from Text2.
    ''' </summary>
    Public Function Sk_ProdSelectionWindowUnv_Optional_GGG(ByRef P_Frm As Object, ByRef P_Nbox As Control, ByRef P_Tbox As TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_GetStockValue As Integer = 0) As Object
        Dim myRect As Module2.RECT, msg As String
        Dim MVRow As Object, SelRow As Object, ATop As Object
        Dim ALeft As Object, ABottom As Object, ARight As Object
        Dim NewRight As Object, NewBottom As Object
        Dim StartCol As Object
        Dim RSI As New ADODB.Recordset
        Dim Counter As Object, RowNo As Object, ProdNo As Object, TempStr As String, TempVar As Object, Tempint As Integer, GrdEdWi As Object
        Dim RS As New ADODB.Recordset
        ' Every failing statement is skipped and the next one runs, so a missing field, an empty
        ' recordset or a Nothing argument does not stop the routine.
        On Error Resume Next
        System.Windows.Forms.Application.DoEvents()
        P_Frm.Label13.text = P_GetStockValue
        ' Label13 keeps the stock mode. 1 hides Label3, 2 hides Label3 and Label11, 0 shows both,
        ' and any other value leaves them as they are.
        If P_GetStockValue = 1 Then
            P_Frm.Label3.Visible = False
            P_Frm.Label11.Visible = True
        End If
        If P_GetStockValue = 2 Then
            P_Frm.Label3.Visible = False
            P_Frm.Label11.Visible = False
        End If
        If P_GetStockValue = 0 Then P_Frm.Label3.Visible = True : P_Frm.Label11.Visible = True
        Dim VTFF As Object
        ' If P_Fbox is Nothing this read fails and VTFF stays empty, so Check3 is cleared.
        VTFF = P_Fbox.Name
        If LTrim(RTrim(VTFF)) <> "" Then
            P_Frm.Check3.Value = 1
        Else
            P_Frm.Check3.Value = 0
        End If
        If P_Status = 0 Then
            If G_PRODSELECTIONTABLE = True Then
                ' Cursor type 3 is a static cursor, which RecordCount needs. A forward-only cursor
                ' would report -1 here.
                RS.Open("Select * From ProdSelection", G_Con, 3, -1)
                Counter = RS.RecordCount
                If Counter > 0 Then
                    ' The cached product text and count change only when the stored string is
                    ' non-empty. Otherwise the previous globals are reused.
                    If RS.Fields("ProductStr").Value <> "" Then
                        G_PRODUCTSTR = RS.Fields("ProductStr").Value
                        G_PRSDCOUNT = RS.Fields("ProdCount").Value
                    End If
                End If
                RS.Close()
            End If
            RS.Open("Select * From Parameter", P_Con, 3, -1)
            If RS.Fields("ProductSelectionGrid").Value <> "" Then
                P_Frm.Label6.text = RS.Fields("ProductSelectionGrid").Value
            End If
            RS.Close()
            Tempint = 0
            TempStr = "select fieldvalue1 as pLen from parameter2 where fieldname1='ProductColumnSize'"
            RSI.Open(TempStr, G_Con, 3, -1)
            ' The stored length is scaled by 125 twips, so a length of 20 gives a 2500-twip name
            ' column. A missing or zero value falls back to 1250.
            If RSI.RecordCount > 0 Then Tempint = RSI.Fields("plen").Value * 125
            RSI.Close()
            If Tempint = 0 Then Tempint = 1250
            With P_Frm
                ' The grid is sized to the cached row count and fully selected, so Clip spreads
                ' G_PRODUCTSTR across 14 columns. Tabs split columns and carriage returns split
                ' rows.
                .MSHFlexGrid1.Rows = G_PRSDCOUNT
                .MSHFlexGrid1.Cols = 14
                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Clip = G_PRODUCTSTR
                ' An extra row is added and moved to position 0 to become the fixed header.
                ' Product rows then run from 1 to Rows - 1.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0
                .MSHFlexGrid1.FixedRows = 1 : .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = P_FocusCol
                .MSHFlexGrid1.TextMatrix(0, 0) = "NO"
                .MSHFlexGrid1.ColWidth(0) = 1000
                .MSHFlexGrid1.ColAlignment(0) = 1
                .MSHFlexGrid1.ColAlignmentFixed(0) = 1
                .MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
                .MSHFlexGrid1.ColWidth(1) = Tempint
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
                .MSHFlexGrid1.TextMatrix(0, 8) = "PK1"
                ' Columns 8 to 12 are one twip wide, so they are hidden. They still carry the
                ' packing, rate and MRP values read when the picker opens.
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
                .MSHFlexGrid1.CellBackColor = &H80000005
                .MSHFlexGrid1.col = P_FocusCol
                .Label9.text = StartCol
                .MSHFlexGrid1.LeftCol = 0
                .MSHFlexGrid1.Tag = TempVar
                If Val(GrdEdWi) > 0 Then
                    Dim TConn As New ADODB.Recordset
                    .MSHFlexGrid1.ColWidth(13) = 5000
                    .MSHFlexGrid1.ColAlignment(13) = 1
                    .MSHFlexGrid1.ColAlignmentFixed(13) = 1
                    Dim ComStr As Object
                    For RowNo = 1 To .MSHFlexGrid1.Rows - 1
                        ProdNo = .MSHFlexGrid1.TextMatrix(RowNo, 0)
                        ComStr = ""
                        TConn.Open("Select [Comp].Compname As Compname From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.Compno = [Comp].Compno Where Val(Prodcompdetail.Pno) = '" & Replace(CStr(ProdNo), "'", "''") & "' Order By [Comp].Compname", G_Con, 2, -1)
                        While Not TConn.EOF
                            If ComStr = "" Then
                                ComStr = TConn.Fields("Compname").Value
                            Else
                                ComStr = ComStr & ", " & TConn.Fields("Compname").Value
                            End If
                            TConn.MoveNext()
                        End While
                        TConn.Close()
                        .MSHFlexGrid1.TextMatrix(RowNo, 13) = ComStr
                    Next RowNo
                End If
            End With
            P_Frm.Label1.text = ""
            With P_Frm
                SK_ResetgridtextProdSelWnd(.MSHFlexGrid1, .Label1, 1, .Label14)
            End With
            Sk_ProdSelectionWindowUnv_Optional_GGG = -1
        End If
        If P_Status > 0 Then
            P_Nbox.Tag = P_KBox.Tag
            P_Frm.Text1.Text = ""
            P_Frm.Text2.Text = ""
            P_Frm.Label1.text = LTrim(RTrim(P_Nbox.Text))
            P_Frm.Label10.text = P_Qtype
            P_Frm.Text1.Tag = P_Tbox.Tag
            ' GetWindowRect returns screen pixels. The picker is placed at the field's top-left
            ' corner in twips and converted back to pixels for Top and Left.
            GetWindowRect(P_Nbox.Handle.ToInt32, myRect)
            ATop = (myRect.Top * TwipsPerPixelY)
            ALeft = (myRect.Left_Renamed * TwipsPerPixelX)
            ABottom = (myRect.bottom * TwipsPerPixelY)
            ARight = (myRect.Right_Renamed * TwipsPerPixelX)
            NewRight = PixelsToTwipsX(P_Frm.Width) + ALeft
            NewBottom = PixelsToTwipsY(P_Frm.Height) + ATop
            ' If the picker would run past the right screen edge, its right edge is aligned with
            ' the field's right edge.
            If NewRight > PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                ALeft = ARight - PixelsToTwipsX(P_Frm.Width)
            End If
            ' If it would run past the bottom edge, its bottom is aligned with the field's bottom.
            If NewBottom > PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
                ATop = ABottom - PixelsToTwipsY(P_Frm.Height)
            End If
            P_Frm.Top = TwipsToPixelsY(ATop)
            P_Frm.Left = TwipsToPixelsX(ALeft)
            If P_Frm.MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then P_Frm.MSHFlexGrid1.LeftCol = P_FocusCol
            MVRow = P_Frm.MSHFlexGrid1.Row
            ' The entry boxes are prefilled from the current grid row. Scheme, excise and discount
            ' are cleared.
            P_Frm.Pack1.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 8))
            P_Frm.Pack2.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 9))
            P_Frm.PRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 10))
            P_Frm.SRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 11))
            P_Frm.MRP.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 12))
            P_Frm.SCHEME.text = ""
            P_Frm.EXCISE.text = ""
            P_Frm.DISCOUNT.text = ""
            P_Frm.PWEXCISE.text = ""
            P_Frm.PTAX.text = P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 6)
            P_Frm.STAX.text = P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 7)
            P_Frm.Text1.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(MVRow, 0))
            P_Frm.Label1.text = ""
            P_Frm.Frame1.Visible = True
            P_Frm.Label8.text = P_KeyDStr
            P_Frm.ShowDialog()
            SelRow = P_Frm.MSHFlexGrid1.Row
            ' Text2 holds how the picker closed. 0 moves focus to P_Sbox, 10 to P_Fbox, and 20
            ' returns to the name box and replays the keys in Label12. A product is written back
            ' only when Text1 holds a number above 0.
            If Val(P_Frm.Text2.text) = 0 And Val(P_Frm.Text1.text) > 0 Then
                P_Tbox.Text = P_Frm.Text1.text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(SelRow, 1)
                P_Sbox.Focus()
            ElseIf Val(P_Frm.Text2.text) = "10" And Val(P_Frm.Text1.text) > 0 Then
                P_Fbox.TabStop = True
                P_Tbox.Text = P_Frm.Text1.text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(SelRow, 1)
                P_Fbox.Focus()
            ElseIf Val(P_Frm.Text2.text) = "20" And Val(P_Frm.Text1.text) > 0 Then
                P_Tbox.Text = P_Frm.Text1.text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(SelRow, 1)
                P_Nbox.Focus()
                System.Windows.Forms.SendKeys.Send(P_Frm.Label12.text)
            End If
            ' These tags are set after every close, including when nothing was written back. They
            ' take the name in the grid's current row.
            P_Nbox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(SelRow, 1)
            P_KBox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(SelRow, 1)
            P_Tbox.Tag = P_Frm.Text1.Tag
            Sk_ProdSelectionWindowUnv_Optional_GGG = Val(P_Frm.Text2.text)
        End If
        ' The caller's variable now holds the row count, so its next call opens the picker. If the
        ' count is 0 the next call loads again.
        If P_Status = 0 Then P_Status = G_PRSDCOUNT
        Exit Function
DO_ERR:
        MsgBox(Err.Description & " " & CStr(Err.Number))
        Resume Next
    End Function
End Module
