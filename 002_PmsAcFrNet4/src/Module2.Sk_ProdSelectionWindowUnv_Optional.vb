Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
    ''' <summary>
    ''' P_Status 0 fills and lays out the grid and returns -1. Any value above 0 positions and shows
    ''' the picker, copies the choice back to the caller's boxes and returns the exit code.
    ''' </summary>
    Public Function Sk_ProdSelectionWindowUnv_Optional(ByRef P_Frm As Object, ByRef P_Nbox As Windows.Forms.Control, ByRef P_Tbox As System.Windows.Forms.TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As Windows.Forms.TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_GetStockValue As Integer = 0) As Object
        ' Any failing step is skipped, so the rest of the function still runs.
        On Error Resume Next
        System.Windows.Forms.Application.DoEvents()

        Dim bS As String
        Dim RetVal, CurrentRow, SrchField, SYTOP, FrmRset As Object
        Dim RSet, RSet1, RSet2 As New ADODB.Recordset
        Dim FboxName, SYLEFT, TopPos, LeftPos, BottomPos, RightPos As Object
        Dim SetColor As Object
        Dim Temp_St As String
        With P_Frm
            ' Label13 keeps the stock mode. 0 shows both labels, 1 hides Label3, and 2 hides both.
            .Label13.text = P_GetStockValue
            If P_GetStockValue = 1 Then
                .Label3.Visible = False
                .Label11.Visible = True
            End If
            If P_GetStockValue = 2 Then
                .Label3.Visible = False
                .Label11.Visible = False
            End If
            If P_GetStockValue = 0 Then
                .Label3.Visible = True
                .Label11.Visible = True
            End If
        End With
        If Not P_Fbox Is Nothing Then FboxName = P_Fbox.Name
        ' Check3 records whether a follow-on box was supplied.
        If LTrim(RTrim(FboxName)) <> "" Then
            P_Frm.Check3.Value = 1
        Else
            P_Frm.Check3.Value = 0
        End If

        bS = ""
        If P_Status = 0 Then
            bS = "select count(*) as Tot from tempptr"

            bS = "select count(*) as Tot from product"


            RSet.Open(bS, P_Con, ADODB.CursorTypeEnum.adOpenStatic)
            If RSet.RecordCount > 0 Then
                ' This keeps the product count. The caller gets this value back through P_Status.
                G_PRSDCOUNT = Val(RSet.Fields("Tot").Value)
                CurrentRow = P_Frm.MSHFlexGrid1.Rows()
            End If
            RSet.Close()

            ' Str pads positive numbers with a leading space, hence the trims, so Pack1 = 12 and
            ' Pack2 = 10 gives "12 X 10".
            Temp_St = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"

            ' The column order here must match the header captions set below (0 NO through 9
            ' CASES). The left joins keep products that have no matching company or unit.
            bS = "SELECT a.Pno1,a.pname,a.Pno," & Temp_St & ",b.pname as companyname,a.groupname,u.unitname,a.purchasetax as Ptax, a.saletax as Stax,a.noofcase " & " FROM ((product as a left join party as b on a.company =b.pcode) " & " left join unit as u on a.unit=u.unitno) order by a.pname"
            RSet1.Open(bS, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            RSet.Open("Select * From Parameter", P_Con, ADODB.CursorTypeEnum.adOpenStatic)
            If RSet("ProductSelectionGrid").Value <> "" Then
                P_Frm.Label6.text = RSet("ProductSelectionGrid").Value
            End If
            RSet.Close()

            Dim prodCol As Integer = 0
            bS = "select fieldvalue1 as pLen from parameter2 where fieldname1='ProductColumnSize'"
            RSet2.Open(bS, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
            If RSet2.RecordCount > 0 Then
                ' Width is in twips at 125 per unit, so a stored size of 20 gives 2500.
                prodCol = RSet2("plen").Value * 125
            End If
            RSet2.Close()
            ' A missing or zero size falls back to 1250, which is the width for a size of 10.
            If prodCol = 0 Then prodCol = 1250
            With P_Frm
                .MSHFlexGrid1.Cols() = 14

                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel() = .MSHFlexGrid1.Rows() - 1
                .MSHFlexGrid1.ColSel() = .MSHFlexGrid1.Cols() - 1
                .MSHFlexGrid1.Recordset() = RSet1
                .MSHFlexGrid1.Rows() = .MSHFlexGrid1.Rows() + 1

                ' The row added above lands at the end, so it is moved to the top and then fixed
                ' to serve as the header row, which leaves data starting at row 1.
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows() - 1) = 0
                .MSHFlexGrid1.FixedRows() = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = P_FocusCol

                '============================== S.No Column ==========================================
                .MSHFlexGrid1.TextMatrix(0, 0) = "NO"
                .MSHFlexGrid1.ColWidth(0) = 1000
                .MSHFlexGrid1.ColAlignment(0) = 1
                .MSHFlexGrid1.ColAlignmentFixed(0) = 1

                '============================== PName Column =========================================
                .MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
                .MSHFlexGrid1.ColWidth(1) = prodCol
                .MSHFlexGrid1.ColAlignment(1) = 1
                .MSHFlexGrid1.ColAlignmentFixed(1) = 1

                '============================== PNO Column ===========================================
                .MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
                .MSHFlexGrid1.ColWidth(2) = 1000
                .MSHFlexGrid1.ColAlignment(2) = 1
                .MSHFlexGrid1.ColAlignmentFixed(2) = 1

                '============================== Packing Column  ======================================
                .MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
                .MSHFlexGrid1.ColWidth(3) = 1000
                .MSHFlexGrid1.ColAlignment(3) = 7
                .MSHFlexGrid1.ColAlignmentFixed(3) = 1

                '============================== COMPANY Column  ======================================
                .MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
                .MSHFlexGrid1.ColWidth(4) = 3000
                .MSHFlexGrid1.ColAlignment(4) = 1
                .MSHFlexGrid1.ColAlignmentFixed(4) = 1

                '============================== GROUP Column =========================================
                .MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
                .MSHFlexGrid1.ColWidth(5) = 1500
                .MSHFlexGrid1.ColAlignment(5) = 1
                .MSHFlexGrid1.ColAlignmentFixed(5) = 1

                '============================== UNIT Column   ========================================
                .MSHFlexGrid1.TextMatrix(0, 6) = "UNIT"
                .MSHFlexGrid1.ColWidth(6) = 1100
                .MSHFlexGrid1.ColAlignment(6) = 1
                .MSHFlexGrid1.ColAlignmentFixed(6) = 1

                '============================== P.TAX Column =========================================
                .MSHFlexGrid1.TextMatrix(0, 7) = "P.TAX"
                .MSHFlexGrid1.ColWidth(7) = 1500
                .MSHFlexGrid1.ColAlignment(7) = 1
                .MSHFlexGrid1.ColAlignmentFixed(7) = 1

                '============================== S.TAX Column =========================================
                .MSHFlexGrid1.TextMatrix(0, 8) = "S.TAX"
                .MSHFlexGrid1.ColWidth(8) = 1500
                .MSHFlexGrid1.ColAlignment(8) = 1
                .MSHFlexGrid1.ColAlignmentFixed(8) = 1

                '============================== Cases Column =========================================
                .MSHFlexGrid1.TextMatrix(0, 9) = "CASES"
                .MSHFlexGrid1.ColWidth(9) = 1000
                .MSHFlexGrid1.ColAlignment(9) = 1
                .MSHFlexGrid1.ColAlignmentFixed(9) = 1

                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor() = &H80000005
                .MSHFlexGrid1.col = P_FocusCol
                .Label9.text = SetColor
                .MSHFlexGrid1.LeftCol = 0
                .MSHFlexGrid1.Tag = SrchField
                .Label1.text = ""
                SK_ResetgridtextProdSelWnd(.MSHFlexGrid1, .Label1, 1, .Label14)
            End With
            RSet1.Close()
            Sk_ProdSelectionWindowUnv_Optional = -1
        End If
        If P_Status > 0 Then
            ' P_KBox is optional, but it is used whenever P_Status > 0, so callers in this mode
            ' must pass it.
            P_Nbox.Tag = P_KBox.Tag
            P_Frm.Text1.Text = ""
            P_Frm.Text2.Text = ""
            P_Frm.Label1.text = LTrim(RTrim(P_Nbox.Text))
            P_Frm.Label10.text = P_Qtype
            P_Frm.Text1.Tag = P_Tbox.Tag
            Dim myRect As New RECT
            GetWindowRect(P_Nbox.Handle.ToInt32, myRect)
            TopPos = myRect.Top * VB6.TwipsPerPixelY
            LeftPos = myRect.Left_Renamed * VB6.TwipsPerPixelX
            BottomPos = myRect.bottom * VB6.TwipsPerPixelY
            RightPos = myRect.Right_Renamed * VB6.TwipsPerPixelX
            SYLEFT = VB6.PixelsToTwipsX(P_Frm.Width) + LeftPos
            SYTOP = VB6.PixelsToTwipsY(P_Frm.Height) + TopPos
            ' If the picker would run past the right edge of the screen, it is shifted so that its
            ' right edge lines up with the box's right edge. For example, a box at 900 px with a
            ' 400 px form on a 1024 px screen gives 1300 > 1024.
            If SYLEFT > VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then LeftPos = RightPos - VB6.PixelsToTwipsX(P_Frm.Width)
            ' If it would run past the bottom of the screen, its bottom edge is aligned with the
            ' box's bottom instead.
            If SYTOP > VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then TopPos = BottomPos - VB6.PixelsToTwipsY(P_Frm.Height)

            P_Frm.Top = VB6.TwipsToPixelsY(TopPos)
            P_Frm.Left = VB6.TwipsToPixelsX(LeftPos)

            If P_Frm.MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then
                P_Frm.MSHFlexGrid1.LeftCol = P_FocusCol
            End If

            ' The defaults come from the row that is current before the dialog opens.
            FrmRset = P_Frm.MSHFlexGrid1.Row()
            P_Frm.SCHEME.text = ""
            P_Frm.EXCISE.text = ""
            P_Frm.DISCOUNT.text = ""
            P_Frm.PWEXCISE.text = ""
            P_Frm.PTAX.text = P_Frm.MSHFlexGrid1.TextMatrix(FrmRset, 7)
            P_Frm.STAX.text = P_Frm.MSHFlexGrid1.TextMatrix(FrmRset, 8)
            P_Frm.Text1.Text = Val(P_Frm.MSHFlexGrid1.TextMatrix(FrmRset, 0))

            P_Frm.Label1.text = ""
            P_Frm.Frame1.Visible = True
            P_Frm.Label8.text = P_KeyDStr
            P_Frm.MSHFlexGrid1.Redraw = True
            ' This blocks until the picker closes. Text1 then holds the product number and Text2
            ' the exit code.
            P_Frm.ShowDialog()

            RetVal = P_Frm.MSHFlexGrid1.Row
            ' Text2 carries the exit code: 0 moves focus to P_Sbox, 10 to P_Fbox, and 20 back to
            ' P_Nbox with Label12's keys sent. When Text1 is blank or zero, no fields are written.
            If Val(P_Frm.Text2.Text) = 0 And Val(P_Frm.Text1.Text) > 0 Then
                P_Tbox.Text = P_Frm.Text1.Text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(RetVal, 1)
                P_Sbox.Focus()
            ElseIf Val(P_Frm.Text2.Text) = "10" And Val(P_Frm.Text1.Text) > 0 Then
                P_Fbox.TabStop = True
                P_Tbox.Text = P_Frm.Text1.Text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(RetVal, 1)
                P_Fbox.Focus()
            ElseIf Val(P_Frm.Text2.Text) = "20" And Val(P_Frm.Text1.Text) > 0 Then
                P_Tbox.Text = P_Frm.Text1.Text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(RetVal, 1)
                P_Nbox.Focus()
                System.Windows.Forms.SendKeys.Send(P_Frm.Label12.text)
            End If
            ' The tags are set from the current grid row even when nothing was chosen.
            P_Nbox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(RetVal, 1)
            P_KBox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(RetVal, 1)
            P_Tbox.Tag = P_Frm.Text1.Tag
            Sk_ProdSelectionWindowUnv_Optional = Val(P_Frm.Text2.Text)

        End If
        If P_Status = 0 Then
            ' P_Status is ByRef, so a fill call hands the saved row count back to the caller.
            P_Status = G_PRSDCOUNT
        End If
        Exit Function
ERR1:

        MsgBox(Err.Description & " " & Err.Number)
        Resume Next


    End Function


End Module
