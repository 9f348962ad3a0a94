Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module Sk_ModSelection
    ''' <summary>
    ''' Two-phase entry point. With P_Status 0 it loads the grid and returns -1; with P_Status above
    ''' 0 it places and shows the picker and returns Val(Text2). A Composition filter sets P_Status
    ''' to 1, so one call both loads and shows.
    ''' </summary>
    Function Sk_ProdSelectionWindowUnv_Optional(ByRef P_Frm As Object, ByRef P_Nbox As System.Windows.Forms.Control, ByRef P_Tbox As System.Windows.Forms.TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As System.Windows.Forms.TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_GetStockValue As Integer = 0, Optional ByRef FilterPnoList As String = "", Optional ByRef Composition As String = "") As Object
        ' Any failing statement is skipped and execution carries on with the next one.
        On Error Resume Next
        System.Windows.Forms.Application.DoEvents()
        Dim L_Sql As String
        Dim L_RowPosition As Object
        Dim L_Rec As ADODB.Recordset
        Dim L_P1Rec As ADODB.Recordset
        Dim L_Jrec As ADODB.Recordset
        Dim L_Frm As Object
        Dim L_Status As Object
        Dim L_X As Integer
        Dim L_Y As Object
        Dim L_X1 As Object
        Dim L_Y1 As Object
        Dim L_x2 As Object
        Dim L_y2 As Object
        Dim L_RowNo As Object
        Dim L_Rect As RECT
        Dim I As Object
        Dim REC As Object
        L_Jrec = New ADODB.Recordset
        L_Rec = New ADODB.Recordset
        L_P1Rec = New ADODB.Recordset

        L_Frm = P_Frm
        L_Frm.Label13.Text = P_GetStockValue

        ' P_GetStockValue 0 shows both labels, 1 hides Label3, and 2 hides both. The value is also
        ' kept in Label13 for the form.
        If P_GetStockValue = 1 Then
            L_Frm.Label3.Visible = False
            L_Frm.Label11.Visible = True
        End If
        If P_GetStockValue = 2 Then
            L_Frm.Label3.Visible = False
            L_Frm.Label11.Visible = False
        End If
        If P_GetStockValue = 0 Then
            L_Frm.Label3.Visible = True
            L_Frm.Label11.Visible = True
        End If
        Dim filtertext As Object
        If P_Fbox IsNot Nothing Then filtertext = P_Fbox.Name
        ' Check3 is set only when a follow-on box with a non-blank name is supplied.
        If LTrim(RTrim(filtertext)) <> "" Then
            L_Frm.Check3.Value = 1
        Else
            L_Frm.Check3.Value = 0
        End If
        L_Sql = ""

        If L_Status = 1 Then
            P_Status = 0
            L_Status = 0
        End If
        If P_Status = 0 Then
            L_Sql = "select count(*) as Tot from tempptr"


            L_Sql = "select count(*) as Tot from product"
            L_Rec.Open(L_Sql, P_Con, 3, -1)
            If L_Rec.RecordCount > 0 Then
                ' G_PRSDCOUNT takes the product count, and it is handed back through P_Status at
                ' the end.
                G_PRSDCOUNT = Val(L_Rec.Fields("Tot").Value)
                I = L_Frm.MSHFlexGrid1.Rows
            End If
            L_Rec.Close()
            Dim MainFieldStrForPacking As String
            MainFieldStrForPacking = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"

            If Composition = "" Then
                L_Sql = "SELECT a.Pno1,a.pname,a.Pno," & MainFieldStrForPacking & ",b.pname as companyname,a.groupname,u.unitname,a.purchasetax as Ptax, a.saletax as Stax,a.noofcase " & _
                 " FROM ((product as a left join party as b on a.company =b.pcode)  left join unit as u on a.unit=u.unitno) order by a.pname"
            Else
                L_Sql = "SELECT distinct a.Pno1,a.pname,a.Pno," & MainFieldStrForPacking & ",b.pname as companyname,a.groupname,u.unitname,a.purchasetax as Ptax, a.saletax as Stax,a.noofcase " & _
                     " FROM ((product as a left join party as b on a.company =b.pcode)  left join unit as u on a.unit=u.unitno) left join prodcompdetail c on a.pno1=c.pno " & _
                      " where c.compno in (" & Composition & ") order by a.pname"
                ' ByRef, so the caller sees 1. It also makes the P_Status > 0 block below run in
                ' this same call.
                P_Status = 1
            End If
            ' A product-number list replaces either query above, but P_Status stays 1 if a
            ' composition was given.
            If FilterPnoList <> "" Then
                L_Sql = "SELECT a.Pno1,a.pname,a.Pno," & MainFieldStrForPacking & ",b.pname as companyname,a.groupname,u.unitname,a.purchasetax as Ptax, a.saletax as Stax,a.noofcase " & _
                " FROM ((product as a left join party as b on a.company =b.pcode)   left join unit as u on a.unit=u.unitno) where a.Pno1 in (" & FilterPnoList & ") order by a.pname"
            End If
            L_Jrec.Open(L_Sql, G_Con, 2, 1)
            L_Rec.Open("Select * From Parameter", P_Con, 3, -1)
            ' An empty ProductSelectionGrid parameter leaves Label6 unchanged.
            If L_Rec.Fields("ProductSelectionGrid").Value <> "" Then
                L_Frm.Label6.Text = L_Rec.Fields("ProductSelectionGrid").Value
            End If
            L_Rec.Close()
            L_X = 0
            L_Sql = "select fieldvalue1 as pLen from parameter2 where fieldname1='ProductColumnSize'"
            L_P1Rec.Open(L_Sql, G_Con, 3, -1)
            If L_P1Rec.RecordCount > 0 Then
                ' ProductColumnSize is scaled by 125 twips, so 20 gives a 2500-twip name column. A
                ' missing or zero value falls back to 1250.
                L_X = L_P1Rec.Fields("plen").Value * 125
            End If
            L_P1Rec.Close()
            If L_X = 0 Then
                L_X = 1250
            End If
            ' Fixed rows and columns are cleared before binding, so every row comes from the
            ' recordset.
            L_Frm.MSHFlexGrid1.Cols = 14
            L_Frm.MSHFlexGrid1.FixedRows = 0
            L_Frm.MSHFlexGrid1.FixedCols = 0
            L_Frm.MSHFlexGrid1.Row = 0
            L_Frm.MSHFlexGrid1.col = 0
            L_Frm.MSHFlexGrid1.RowSel = L_Frm.MSHFlexGrid1.Rows - 1
            L_Frm.MSHFlexGrid1.ColSel = L_Frm.MSHFlexGrid1.Cols - 1

            ' Once the recordset is bound, one extra row is appended and moved to position 0. It
            ' becomes the fixed header row that the TextMatrix(0, n) lines fill.
            L_Frm.MSHFlexGrid1.Recordset = L_Jrec
            L_Frm.MSHFlexGrid1.Rows = L_Frm.MSHFlexGrid1.Rows + 1

            L_Frm.MSHFlexGrid1.RowPosition(L_Frm.MSHFlexGrid1.Rows - 1) = 0
            L_Frm.MSHFlexGrid1.FixedRows = 1
            L_Frm.MSHFlexGrid1.Row = 1
            L_Frm.MSHFlexGrid1.col = P_FocusCol

            L_Frm.MSHFlexGrid1.TextMatrix(0, 0) = "NO"
            L_Frm.MSHFlexGrid1.ColWidth(0) = 1000
            L_Frm.MSHFlexGrid1.ColAlignment(0) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(0) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
            L_Frm.MSHFlexGrid1.ColWidth(1) = L_X
            L_Frm.MSHFlexGrid1.ColAlignment(1) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(1) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
            L_Frm.MSHFlexGrid1.ColWidth(2) = 1000
            L_Frm.MSHFlexGrid1.ColAlignment(2) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(2) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
            L_Frm.MSHFlexGrid1.ColWidth(3) = 1000
            L_Frm.MSHFlexGrid1.ColAlignment(3) = 7
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(3) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 4) = "COMPANY"
            L_Frm.MSHFlexGrid1.ColWidth(4) = 3000
            L_Frm.MSHFlexGrid1.ColAlignment(4) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(4) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 5) = "GROUP"
            L_Frm.MSHFlexGrid1.ColWidth(5) = 1500
            L_Frm.MSHFlexGrid1.ColAlignment(5) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(5) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 6) = "UNIT"
            L_Frm.MSHFlexGrid1.ColWidth(6) = 1100
            L_Frm.MSHFlexGrid1.ColAlignment(6) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(6) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 7) = "P.TAX"
            L_Frm.MSHFlexGrid1.ColWidth(7) = 1500
            L_Frm.MSHFlexGrid1.ColAlignment(7) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(7) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 8) = "S.TAX"
            L_Frm.MSHFlexGrid1.ColWidth(8) = 1500
            L_Frm.MSHFlexGrid1.ColAlignment(8) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(8) = 1
            L_Frm.MSHFlexGrid1.TextMatrix(0, 9) = "CASES"
            L_Frm.MSHFlexGrid1.ColWidth(9) = 1000
            L_Frm.MSHFlexGrid1.ColAlignment(9) = 1
            L_Frm.MSHFlexGrid1.ColAlignmentFixed(9) = 1
            L_Frm.MSHFlexGrid1.Row = 1
            L_Frm.MSHFlexGrid1.col = 0
            ' &H80000005 is the system window background colour.
            L_Frm.MSHFlexGrid1.CellBackColor = &H80000005
            L_Frm.MSHFlexGrid1.col = P_FocusCol
            L_Frm.Label9.Text = L_Y
            L_Frm.MSHFlexGrid1.LeftCol = 0
            L_Frm.MSHFlexGrid1.Tag = L_RowPosition
            L_Frm.Label1.Text = ""
            SK_ResetgridtextProdSelWnd(L_Frm.MSHFlexGrid1, L_Frm.Label1, 1, L_Frm.Label14)
            L_Jrec.Close()
            Sk_ProdSelectionWindowUnv_Optional = -1
        End If

        If P_Status > 0 Then

            ' P_KBox must be passed for this branch. When it is Nothing the assignment fails and
            ' is skipped.
            P_Nbox.Tag = P_KBox.Tag

            L_Frm.Text1.Text = ""
            L_Frm.Text2.Text = ""

            L_Frm.Label1.Text = LTrim(RTrim(P_Nbox.Text))
            L_Frm.Label10.Text = P_Qtype
            L_Frm.Text1.Tag = P_Tbox.Tag
            ' The picker is placed at the input box's screen rectangle, converted to twips. At 15
            ' twips per pixel, a box left of 600 px gives 9000.
            Call GetWindowRect(P_Nbox.Handle.ToInt32, L_Rect)
            L_x2 = L_Rect.Top * Support.TwipsPerPixelY
            L_X1 = L_Rect.Left_Renamed * Support.TwipsPerPixelX
            L_y2 = L_Rect.bottom * Support.TwipsPerPixelY
            L_RowNo = L_Rect.Right_Renamed * Support.TwipsPerPixelX


            ' Convert screen pixels to twips
            L_Y1 = Support.PixelsToTwipsX(L_Frm.Width) + L_X1
            L_Y = Support.PixelsToTwipsY(L_Frm.Height) + L_x2


            ' If the form would pass the screen's right edge, its right edge is aligned with the
            ' box's right edge instead.
            If L_Y1 > Support.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) Then
                L_X1 = L_RowNo - Support.PixelsToTwipsX(L_Frm.Width)
            End If
            ' If the form would pass the screen's bottom, its bottom is aligned with the box's
            ' bottom instead.
            If L_Y > Support.PixelsToTwipsY((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) Then
                L_x2 = L_y2 - Support.PixelsToTwipsY(L_Frm.Height)
            End If
            L_Frm.Top = Support.TwipsToPixelsY(CDbl(L_x2))
            L_Frm.Left = Support.TwipsToPixelsX(CDbl(L_X1))

            If L_Frm.MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then
                L_Frm.MSHFlexGrid1.LeftCol = P_FocusCol
            End If

            I = L_Frm.MSHFlexGrid1.Row
            L_Frm.SCHEME.Text = "" : L_Frm.EXCISE.Text = "" : L_Frm.DISCOUNT.Text = "" : L_Frm.PWEXCISE.Text = ""
            L_Frm.PTAX.Text = L_Frm.MSHFlexGrid1.TextMatrix(I, 7)
            L_Frm.STAX.Text = L_Frm.MSHFlexGrid1.TextMatrix(I, 8)
            ' Column 0 holds Pno1, which is preloaded as the default selection.
            L_Frm.Text1.Text = Val(L_Frm.MSHFlexGrid1.TextMatrix(I, 0))
            L_Frm.Label1.Text = ""

            L_Frm.Frame1.Visible = True
            L_Frm.Label8.Text = P_KeyDStr
            L_Frm.MSHFlexGrid1.Redraw = True
            ' This is modal. The picker reports its result through Text1 (product number) and
            ' Text2 (exit code).
            L_Frm.ShowDialog()
            REC = L_Frm.MSHFlexGrid1.Row

            ' Exit code 0 moves focus to P_Sbox, 10 to P_Fbox, and 20 back to P_Nbox, replaying
            ' the keys held in Label12. Nothing is copied unless Text1 is above 0.
            If Val(L_Frm.Text2.Text) = 0 And Val(L_Frm.Text1.Text) > 0 Then

                P_Tbox.Text = L_Frm.Text1.Text

                P_Nbox.Text = L_Frm.MSHFlexGrid1.TextMatrix(REC, 1)


                P_Sbox.Focus()

            ElseIf Val(L_Frm.Text2.Text) = "10" And Val(L_Frm.Text1.Text) > 0 Then
                P_Fbox.TabStop = True
                P_Tbox.Text = L_Frm.Text1.Text

                P_Nbox.Text = L_Frm.MSHFlexGrid1.TextMatrix(REC, 1)
                P_Fbox.Focus()
            ElseIf Val(L_Frm.Text2.Text) = "20" And Val(L_Frm.Text1.Text) > 0 Then
                P_Tbox.Text = L_Frm.Text1.Text

                P_Nbox.Text = L_Frm.MSHFlexGrid1.TextMatrix(REC, 1)
                P_Nbox.Focus()
                System.Windows.Forms.SendKeys.Send(L_Frm.Label12.text)
            End If
            ' The tags take the current row's name even when no product was chosen.
            P_Nbox.Tag = L_Frm.MSHFlexGrid1.TextMatrix(REC, 1)
            P_KBox.Tag = L_Frm.MSHFlexGrid1.TextMatrix(REC, 1)
            P_Tbox.Tag = L_Frm.Text1.Tag

            Sk_ProdSelectionWindowUnv_Optional = Val(L_Frm.Text2.Text)

        End If

        If P_Status = 0 Then
            P_Status = G_PRSDCOUNT
        End If

        L_Frm = Nothing
        Exit Function
LineErr:

        MsgBox(Err.Description & " " & Err.Number)
        Resume Next

    End Function
End Module
