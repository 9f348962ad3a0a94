#Region "IMPORTS"

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Module Sk_ModSelection

    Public Function Sk_ProdSelectionWindowUnv_Optional_WrongbyMelrenor(ByRef P_Frm As Object, ByRef P_Nbox As System.Windows.Forms.Control, ByRef P_Tbox As System.Windows.Forms.TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As System.Windows.Forms.TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_GetStockValue As Integer = 0) As Object

        'P_Frm    - Form Name
        'P_Nbox   - Text Box Name
        'P_Tbox   - ID Text Box
        'P_Con    - Gobal / Local Connections
        'P_Sbox   - Button Name
        'P_Qtype  - Query Type
        '1 for Customer
        '2 for Supplier
        '3 for Master
        '4 for Sector
        '5 for Product
        '6 for Group
        '7 for Sales Type
        'P_FocusCol    - Focus Column of a Grid
        'P_KBox   - If Key Textbox Is Needed From The Grid Keep Value Of This Field
        'P_Status   - Control Field For Function SK_ResetgridtextProdSelWnd Field
        '0 - Calls The Function SK_ResetgridtextProdSelWnd()
        '1 - Does Not Call The Function SK_ResetgridtextProdSelWnd()
        'P_Fbox - No Of The Field (Text Box Name.)  On Which Focus Will Be Set
        'P_KeyDStr - Message To Show In The Lable8
        'P_GetStockValue - Control Field
        '0 - Shows Both Sales Stock And Purchase Stock value
        '1 - Shows Only Purchase Stock value
        '2 - Shows Only Sales Stock value
        'After Closing Of ProdSelectionWindow Through ESC Key Control Will be Transfered To P_Fbox Name Text Box, If P_fbox Is Not Nothing

        On Error Resume Next

        System.Windows.Forms.Application.DoEvents()

        Dim MRP, PRATE, SRATE
        Dim I
        Dim StrTemp As String
        Dim top, left, right, bottom
        Dim RT As RECT
        Dim Buttonindex, buttonvalue
        Dim RSG As New ADODB.Recordset
        Dim F1, F2, wrd_ht, wrd_Wd
        Dim ALPHA
        Dim newwidth As Integer
        Dim Plen As New ADODB.Recordset
        Dim FRM As Object = P_Frm

        'Showing Stock Msg............................
        P_Frm.Label13.text = P_GetStockValue
        ' Label13 carries the stock mode into the dialog. Label3 shows only in mode 0, and Label11
        ' shows in modes 0 and 1.
        If P_GetStockValue = 1 Then
            P_Frm.Label3.Visible = False
            P_Frm.Label11.Visible = True
        End If

        If P_GetStockValue = 2 Then
            P_Frm.Label3.Visible = False
            P_Frm.Label11.Visible = False
        End If

        If P_GetStockValue = 0 Then
            P_Frm.Label3.Visible = True
            P_Frm.Label11.Visible = True
        End If

        Dim TmpTagStore
        TmpTagStore = P_Fbox.Name
        ' Check3 is set only when a focus box with a name was passed.
        If LTrim(RTrim(TmpTagStore)) <> "" Then
            P_Frm.Check3.Value = 1
        Else
            P_Frm.Check3.Value = 0
        End If

        ' A status of 0 only loads and formats the grid. A status above 0 places and shows the
        ' dialog.
        If P_Status = 0 Then    'status 0 means the default value

            ' The cached list replaces the globals only when the ProdSelection row holds a
            ' non-empty string. Otherwise the earlier G_PRODUCTSTR and G_PRSDCOUNT are kept.
            If G_PRODSELECTIONTABLE = True Then
                RSG.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic)
                Buttonindex = RSG.RecordCount
                If Buttonindex > 0 Then
                    If RSG.Fields("ProductStr").Value <> "" Then
                        G_PRODUCTSTR = RSG.Fields("ProductStr").Value
                        G_PRSDCOUNT = RSG.Fields("ProdCount").Value
                    End If
                End If
                RSG.Close()
            End If

            RSG.Open("Select * From Parameter", P_Con, CursorTypeEnum.adOpenStatic)
            If RSG.Fields("ProductSelectionGrid").Value <> "" Then
                P_Frm.Label6.text = RSG.Fields("ProductSelectionGrid").Value
            End If

            RSG.Close()

            newwidth = 0
            StrTemp = "select max(len(pname)) as pLen from product "
            Plen.Open(StrTemp, G_Con, CursorTypeEnum.adOpenStatic)
            If Plen.RecordCount > 0 Then
                ' Width is 125 twips per character of the longest name. A 40-character name gives
                ' 5000 twips.
                newwidth = Plen.Fields("plen").Value * 125

            End If
            Plen.Close()

            ' The grid is sized to the cached row and column count first. The whole grid is then
            ' selected so that Clip pastes the tab- and CR-delimited product string across every
            ' cell, starting at row 0.
            P_Frm.MSHFlexGrid1.Rows = G_PRSDCOUNT
            P_Frm.MSHFlexGrid1.Cols = 14
            P_Frm.MSHFlexGrid1.FixedRows = 0
            P_Frm.MSHFlexGrid1.FixedCols = 0
            P_Frm.MSHFlexGrid1.Row = 0
            P_Frm.MSHFlexGrid1.col = 0
            P_Frm.MSHFlexGrid1.RowSel = P_Frm.MSHFlexGrid1.Rows - 1
            P_Frm.MSHFlexGrid1.ColSel = P_Frm.MSHFlexGrid1.Cols - 1
            P_Frm.MSHFlexGrid1.Clip = G_PRODUCTSTR
            ' A blank row is added after the paste and moved to position 0 to act as the header.
            ' Making it fixed before the paste would leave the first product with no row.
            P_Frm.MSHFlexGrid1.Rows = P_Frm.MSHFlexGrid1.Rows + 1
            P_Frm.MSHFlexGrid1.RowPosition(P_Frm.MSHFlexGrid1.Rows - 1) = 0
            P_Frm.MSHFlexGrid1.FixedRows = 1
            P_Frm.MSHFlexGrid1.Row = 1
            P_Frm.MSHFlexGrid1.col = P_FocusCol

            P_Frm.MSHFlexGrid1.TextMatrix(0, 0) = "NO"
            P_Frm.MSHFlexGrid1.ColWidth(0) = 1000
            P_Frm.MSHFlexGrid1.ColAlignment(0) = 1
            P_Frm.MSHFlexGrid1.ColAlignmentFixed(0) = 1

            P_Frm.MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
            P_Frm.MSHFlexGrid1.ColWidth(1) = newwidth
            P_Frm.MSHFlexGrid1.ColAlignment(1) = 1
            P_Frm.MSHFlexGrid1.ColAlignmentFixed(1) = 1

            P_Frm.MSHFlexGrid1.TextMatrix(0, 2) = "PNO"
            P_Frm.MSHFlexGrid1.ColWidth(2) = 1000
            P_Frm.MSHFlexGrid1.ColAlignment(2) = 1
            P_Frm.MSHFlexGrid1.ColAlignmentFixed(2) = 1

            P_Frm.MSHFlexGrid1.TextMatrix(0, 3) = "PACKING"
            P_Frm.MSHFlexGrid1.ColWidth(3) = 1000
            P_Frm.MSHFlexGrid1.ColAlignment(3) = 7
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

            P_Frm.MSHFlexGrid1.TextMatrix(0, 8) = "PK1"
            ' Columns 8 to 12 have a width of 1 so they stay out of view. Their values are still
            ' read into Pack1, Pack2, PRATE, SRATE and MRP once the dialog opens.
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
            P_Frm.MSHFlexGrid1.ColAlignment(13) = 7
            P_Frm.MSHFlexGrid1.ColAlignmentFixed(13) = 1


            P_Frm.MSHFlexGrid1.ColData(13) = "120"
            P_Frm.MSHFlexGrid1.Row = 1
            P_Frm.MSHFlexGrid1.col = 0
            ' Colour &H80000005 is the system window background, applied to the first data cell.
            P_Frm.MSHFlexGrid1.CellBackColor = &H80000005
            P_Frm.MSHFlexGrid1.col = P_FocusCol
            ''''''''''''''''''''''''''''''''''''''COMPOSITION ADDED''''''''''''''''''''
            P_Frm.Label9.text = wrd_ht
            P_Frm.MSHFlexGrid1.LeftCol = 0
            P_Frm.MSHFlexGrid1.Tag = F1


            'NEW COMPOSITION COLUMN
            If Val(F2) > 0 Then
                Dim TEMP1 As New Recordset

                P_Frm.MSHFlexGrid1.ColWidth(13) = 5000
                P_Frm.MSHFlexGrid1.ColAlignment(13) = 1
                P_Frm.MSHFlexGrid1.ColAlignmentFixed(13) = 1

                For I = 1 To P_Frm.MSHFlexGrid1.Rows - 1
                    StrTemp = P_Frm.MSHFlexGrid1.TextMatrix(I, 0)

                    ' One query runs per row. The composition names are ordered by name and joined
                    ' with ", ", so two compositions give "A, B".
                    TEMP1.Open("Select [Comp].Compname As Compname From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.Compno = [Comp].Compno Where Val(Prodcompdetail.Pno) = '" & Replace(StrTemp, "'", "''") & "' Order By [Comp].Compname", G_Con, CursorTypeEnum.adOpenDynamic)
                    wrd_Wd = ""


                    Do While Not TEMP1.EOF()

                        If wrd_Wd = "" Then

                            wrd_Wd = TEMP1.Fields("Compname").Value
                        Else
                            wrd_Wd = wrd_Wd & ", " & TEMP1.Fields("Compname").Value
                        End If
                        TEMP1.MoveNext()
                    Loop
                    TEMP1.Close()


                    P_Frm.MSHFlexGrid1.TextMatrix(I, 13) = wrd_Wd

                Next

            End If

            '''''''''''''''''''''''''''''''''COMPOSITION ADDED''''''''''''''''''''''''''''''''
            P_Frm.Label1.text = ""

            ' Label1 is cleared first so the reset runs with no search text.
            SK_ResetgridtextProdSelWnd(P_Frm.MSHFlexGrid1, P_Frm.Label1, 1, P_Frm.Label14)
            ' A load call returns -1 and never shows the dialog.
            Sk_ProdSelectionWindowUnv_Optional_WrongbyMelrenor = -1
        End If


        If P_Status > 0 Then

            P_Nbox.Tag = P_KBox.Tag
            P_Frm.Text1.text = ""
            P_Frm.Text2.text = ""
            ' The current name box text is passed in as the starting search text.
            P_Frm.Label1.text = LTrim(RTrim(P_Nbox.Text))
            P_Frm.Label10.text = P_Qtype
            P_Frm.Text1.Tag = P_Tbox.Tag

            ' GetWindowRect gives the field's screen rectangle in pixels. It is converted to twips
            ' so it can be compared with the form size and screen size below.
            GetWindowRect(P_Nbox.Handle.ToInt32, RT)
            top = RT.top * Compatibility.VB6.TwipsPerPixelY
            left = RT.left_Renamed * Compatibility.VB6.TwipsPerPixelX
            bottom = RT.bottom * Compatibility.VB6.TwipsPerPixelY
            right = RT.right_Renamed * Compatibility.VB6.TwipsPerPixelX

            F1 = left + Compatibility.VB6.PixelsToTwipsX(P_Frm.Width)
            F2 = top + Compatibility.VB6.PixelsToTwipsY(P_Frm.Height)

            ' If the dialog would run past the right edge of the primary screen, its right edge is
            ' lined up with the field's right edge. With a field at 1000 px, a form 500 px wide
            ' and a screen 1366 px wide, 1500 is over the limit, so left becomes right minus 500.
            If F1 > Compatibility.VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
                left = right - Compatibility.VB6.PixelsToTwipsX(P_Frm.Width)
            End If


            ' In the same way, a dialog that would pass the bottom of the screen is moved up until
            ' its bottom lines up with the field's bottom.
            If F2 > Compatibility.VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
                top = bottom - Compatibility.VB6.PixelsToTwipsY(P_Frm.Height)
            End If

            P_Frm.top = Compatibility.VB6.TwipsToPixelsY(top)
            P_Frm.left = Compatibility.VB6.TwipsToPixelsX(left)

            ' The grid is scrolled so the focus column is on screen when the dialog opens.
            If P_Frm.MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then
                P_Frm.MSHFlexGrid1.LeftCol = P_FocusCol
            End If

            ALPHA = P_Frm.MSHFlexGrid1.Row
            P_Frm.Pack1.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 8))
            P_Frm.Pack2.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 9))
            P_Frm.PRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 10))
            P_Frm.SRATE.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 11))
            P_Frm.MRP.text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 12))
            P_Frm.SCHEME.text = ""
            P_Frm.EXCISE.text = ""
            P_Frm.DISCOUNT.text = ""
            P_Frm.PWEXCISE.text = ""
            P_Frm.PTAX.text = P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 6)
            P_Frm.STAX.text = P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 7)
            ' Text1 starts with the product number of the current row. Text2 was cleared above and
            ' is read as the dialog's result code once it closes.
            P_Frm.Text1.Text = Val(P_Frm.MSHFlexGrid1.TextMatrix(ALPHA, 0))
            P_Frm.Label1.text = ""
            P_Frm.Frame1.Visible = True

            P_Frm.Label8.text = P_KeyDStr
            P_Frm.ShowDialog()

            Buttonindex = P_Frm.MSHFlexGrid1.Row

            ' Every branch needs a product number above zero. Code 0 moves focus to P_Sbox, 10
            ' moves it to P_Fbox, and 20 returns focus to the name box and sends the keys held in
            ' Label12. Any other code writes nothing to the boxes.
            If Val(P_Frm.Text2.Text) = 0 And Val(P_Frm.Text1.Text) > 0 Then  'just by clicking on search bar 09/02/05
                P_Tbox.Text = P_Frm.Text1.Text  'replaced text1 to tbox
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(Buttonindex, 1)
                P_Sbox.Focus()


            ElseIf Val(P_Frm.Text2.Text) = 10 And Val(P_Frm.Text1.Text) > 0 Then
                P_Fbox.TabStop = True
                P_Tbox.Text = P_Frm.Text1.Text  'replaced text1 to tbox
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(Buttonindex, 1)
                P_Fbox.Focus()

            ElseIf Val(P_Frm.Text2.Text) = 20 And Val(P_Frm.Text1.Text) > 0 Then
                P_Tbox.Text = P_Frm.Text1.Text
                P_Nbox.Text = P_Frm.MSHFlexGrid1.TextMatrix(Buttonindex, 1)
                P_Nbox.Focus()
                System.Windows.Forms.SendKeys.Send(P_Frm.Label12.text)

            End If
            ' The tags are updated whichever branch ran, even when no product was written.
            P_Nbox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(Buttonindex, 1)
            P_KBox.Tag = P_Frm.MSHFlexGrid1.TextMatrix(Buttonindex, 1)
            P_Tbox.Tag = P_Frm.Text1.Tag

            ' A display call returns the dialog's result code.
            Sk_ProdSelectionWindowUnv_Optional_WrongbyMelrenor = Val(P_Frm.Text2.Text)

        End If


        If P_Status = 0 Then
            ' P_Status is ByRef, so after a load call the caller gets back the number of product
            ' rows.
            P_Status = G_PRSDCOUNT
        End If

        FRM = Nothing

        Exit Function

Error1:

        MsgBox(Err.Description & " " & Err.Number)
        Resume Next

    End Function

End Module
