Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module Module2


    ''' <summary>
    ''' Two modes chosen by P_Status. With 0 it fills the grid on P_Frm and returns -1. With a value
    ''' above 0 it shows the filled grid as a dialog and returns Val(Text2). Load mode must run
    ''' first, because show mode reads the rows it wrote.
    ''' </summary>
    Function Sk_ProdSelectionWindowUnv_Optional1(ByRef P_Frm As Object, ByRef P_Nbox As Control, ByRef P_Tbox As TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_KBox As TextBox = Nothing, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_GetStockValue As Integer = 0) As Object
        ''P_Qtype-->1=Product ,2=Packing,3=Scheme 
        ''P_FocusCol--> Column Number which You want to focus
        ''P_Status-->0=Load,1-->
        On Error Resume Next
        Application.DoEvents()
        Dim RsGrid As New ADODB.Recordset
        Dim ReplaceString As String
        Dim T As String
        Dim T8 As Object
        Dim T3 As Object
        Dim T2 As Object
        Dim T4 As Object
        Dim T6 As Object
        Dim T1 As Object
        Dim Tr As RECT
        Dim Height As Object
        Dim Arr As Object
        Dim ArrCnt As Object
        Dim temp_prsdcount As Object
        Dim temp_productstr As Object
        Dim k As Object
        Dim I As Object
        Dim temp_nbox_focus As Object
        Dim Width As Object
        Dim RsCnt As ADODB.Recordset
        Dim RowPosition As Object = 0, cellHeight As Integer
        Dim TACCT As Object
        Dim CCName As Object
        Dim RsUnit As ADODB.Recordset
        Dim P_Rebate As Object = 0
        Dim Sel_Price As Object
        Dim UserName As String

        With P_Frm
            ' Values of P_GetStockValue other than 0, 1 or 2 leave both labels as they were.
            .Label13.text = P_GetStockValue
            If P_GetStockValue = 1 Then
                .Label3.Visible = False : .Label11.Visible = True
            End If
            If P_GetStockValue = 2 Then
                .Label3.Visible = False : .Label11.Visible = False
            End If
            If P_GetStockValue = 0 Then
                .Label3.Visible = True : .Label11.Visible = True
            End If

            Dim StrAllProd As Object
            StrAllProd = P_Fbox.Name
            If LTrim(RTrim(StrAllProd)) <> "" Then .Check3.Value = 1 Else .Check3.Value = 0

            If P_Status = 0 Then 'Load
                ' The ProdSelection table replaces the cached product string and count only when
                ' its first row holds a non-empty ProductStr.
                If G_PRODSELECTIONTABLE Then
                    RsGrid.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    Dim RecCount As Object
                    RecCount = RsGrid.RecordCount
                    If RecCount > 0 Then
                        If RsGrid.Fields("ProductStr").Value <> "" Then
                            G_PRODUCTSTR = RsGrid.Fields("ProductStr").Value
                            G_PRSDCOUNT = RsGrid.Fields("ProdCount").Value
                        End If
                    End If
                    RsGrid.Close()
                End If

                RsGrid.Open("Select * From Parameter", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ReplaceString = ""
                ' An empty parameter leaves Label6 with its earlier text.
                If RsGrid.Fields("ProductSelectionGrid").Value <> "" Then
                    .Label6.text = RsGrid.Fields("ProductSelectionGrid").Value
                End If
                RsGrid.Close()

                Dim RsTemp As ADODB.Recordset = New ADODB.Recordset
                Dim _Val As Integer
                _Val = 0
                '-------------------------------------
                T = "select fieldvalue1 as pLen from parameter2 where fieldname1='ProductColumnSize'"
                RsTemp.Open(T, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If RsTemp.RecordCount > 0 Then
                    ' Width in twips is 125 per character of the stored size, so 20 gives 2500. No
                    ' row, or a value of 0, falls back to 1250.
                    _Val = RsTemp.Fields("plen").Value * 125
                End If
                RsTemp.Close()
                '------------------------------------ END
                If _Val = 0 Then _Val = 1250
                ' Sizes the grid to the cached row count and selects every cell. Clip then pastes
                ' G_PRODUCTSTR, tab-separated by column and CR-separated by row, into that
                ' selection.
                .MSHFlexGrid1.Rows = G_PRSDCOUNT
                .MSHFlexGrid1.Cols = 14
                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Clip = G_PRODUCTSTR
                ' An extra row is added at the end and moved to position 0 to serve as the header.
                ' Product data then sits in rows 1 to G_PRSDCOUNT.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0
                .MSHFlexGrid1.FixedRows = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = P_FocusCol
                .MSHFlexGrid1.TextMatrix(0, 0) = "NO"
                .MSHFlexGrid1.ColWidth(0) = 1000
                .MSHFlexGrid1.ColAlignment(0) = 1
                .MSHFlexGrid1.ColAlignmentFixed(0) = 1

                .MSHFlexGrid1.TextMatrix(0, 1) = "PRODUCT NAME"
                .MSHFlexGrid1.ColWidth(1) = _Val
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
                ' Width 1 hides columns 8 to 12 while TextMatrix can still read them for packing
                ' and rates.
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

                .MSHFlexGrid1.Row = 1 : .MSHFlexGrid1.col = 0

                ' &H80000005 is the system window background colour.
                .MSHFlexGrid1.CellBackColor = &H80000005

                .MSHFlexGrid1.col = P_FocusCol

                .Label9.text = ArrCnt

                .MSHFlexGrid1.LeftCol = 0

                .MSHFlexGrid1.Tag = temp_prsdcount

                If Val(Arr) > 0 Then
                    RsCnt = New ADODB.Recordset
                    .MSHFlexGrid1.ColWidth(13) = 5000
                    .MSHFlexGrid1.ColAlignment(13) = 1
                    .MSHFlexGrid1.ColAlignmentFixed(13) = 1

                    ' Each row's column 13 becomes that product's composition names in name order,
                    ' joined by ", ". It is blank when none match.
                    For I = 1 To .MSHFlexGrid1.Rows - 1
                        k = .MSHFlexGrid1.TextMatrix(I, 0)
                        CCName = ""
                        RsCnt.Open("Select [Comp].Compname As Compname From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.Compno = [Comp].Compno Where Val(Prodcompdetail.Pno) = '" & Replace(k, "'", "''") & "' Order By [Comp].Compname", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)

                        Do While Not RsCnt.EOF

                            If CCName = "" Then
                                CCName = RsCnt.Fields("Compname").Value
                            Else
                                CCName = CCName & ", " & RsCnt.Fields("Compname").Value
                            End If
                            RsCnt.MoveNext()
                        Loop
                        RsCnt.Close()
                        .MSHFlexGrid1.TextMatrix(I, 13) = CCName
                    Next
                End If
                .Label1.text = ""

                Call SK_ResetgridtextProdSelWnd(.MSHFlexGrid1, .Label1, 1, .Label14)
                Sk_ProdSelectionWindowUnv_Optional1 = -1
            End If
            If P_Status > 0 Then
                ' P_KBox's tag is carried into P_Nbox before the dialog opens.
                P_Nbox.Tag = P_KBox.Tag
                .Text1.Text = ""
                .Text2.Text = ""
                .Label1.text = LTrim(RTrim(P_Nbox.Text))    'Category Name
                .Label10.text = P_Qtype
                .Text1.Tag = P_Tbox.Tag
                'PROCESS FOR FLEXGRID

                Dim T7 As RECT
                GetWindowRect(P_Nbox.Handle.ToInt32, T7)

                ' Width gets the input box's top edge and Height its left edge, both in twips, so
                ' the popup opens at the box's top-left corner.
                Width = T7.Top * TwipsPerPixelY
                Height = T7.Left_Renamed * TwipsPerPixelX
                T4 = T7.bottom * TwipsPerPixelY
                T6 = T7.Right_Renamed * TwipsPerPixelX

                ' If the popup would run past the right or bottom screen edge, its right or bottom
                ' edge is lined up with the box instead. Example in pixels: box left 700, popup
                ' 400 wide, screen 1024, 700 + 400 = 1100 > 1024, so left = box right - 400.
                T8 = PixelsToTwipsX(P_Frm.Width) + Height
                T1 = PixelsToTwipsY(P_Frm.Height) + Width
                If T8 > PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                    Height = T6 - PixelsToTwipsX(P_Frm.Width)
                End If
                If T1 > PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
                    Width = T4 - PixelsToTwipsY(P_Frm.Height)
                End If

                P_Frm.Top = TwipsToPixelsY(Width)
                P_Frm.Left = TwipsToPixelsX(Height)

                If (.MSHFlexGrid1.ColIsVisible(P_FocusCol) = False) Then .MSHFlexGrid1.LeftCol = P_FocusCol

                temp_nbox_focus = .MSHFlexGrid1.Row
                ' The current row's hidden values fill the detail fields before the dialog opens.
                ' Val turns blank cells into 0.
                .Pack1.text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 8))  'Packing
                .Pack2.text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 9))  'Packing

                .PRATE.text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 10))  'RATE
                .SRATE.text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 11))  'RATE
                .MRP.text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 12))  'MRP

                ' Scheme, excise and discount fields are cleared so nothing stays from the last
                ' call.
                .SCHEME.text = ""
                .EXCISE.text = ""
                .DISCOUNT.text = ""
                .PWEXCISE.text = ""

                .PTAX.text = .MSHFlexGrid1.TextMatrix(temp_nbox_focus, 6)  ' P Tax
                .STAX.text = .MSHFlexGrid1.TextMatrix(temp_nbox_focus, 7) ' S Tax
                .Text1.Text = Val(.MSHFlexGrid1.TextMatrix(temp_nbox_focus, 0))
                .Label1.text = ""
                .Frame1.Visible = True
                .Label8.text = P_KeyDStr

                ' ShowDialog blocks until the popup closes. Text1, Text2 and the grid row are read
                ' only after that.
                P_Frm.ShowDialog()

                RowPosition = .MSHFlexGrid1.Row

                ' Text2 sets where focus goes next: 0 goes to P_Sbox, 10 to P_Fbox, 20 back to
                ' P_Nbox with Label12 sent as keystrokes. Text1 must hold a product number above
                ' 0, otherwise the calling boxes keep their text.
                If Val(.Text2.Text) = 0 And Val(.Text1.Text) > 0 Then
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(RowPosition, 1)
                    P_Sbox.Focus()
                ElseIf Val(.Text2.Text) = "10" And Val(.Text1.Text) > 0 Then
                    P_Fbox.TabStop = True
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(RowPosition, 1)
                    P_Fbox.Focus()
                ElseIf Val(.Text2.Text) = "20" And Val(.Text1.Text) > 0 Then
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(RowPosition, 1)
                    P_Nbox.Focus()
                    SendKeys.Send(.Label12.text)
                End If
                ' These tags are written even when no product was chosen, so they take the name in
                ' whatever row the grid was left on.
                P_Nbox.Tag = .MSHFlexGrid1.TextMatrix(RowPosition, 1)
                P_KBox.Tag = .MSHFlexGrid1.TextMatrix(RowPosition, 1)
                P_Tbox.Tag = .Text1.Tag
                Sk_ProdSelectionWindowUnv_Optional1 = Val(.Text2.Text)
            End If
            ' In load mode, P_Status is passed back holding the number of loaded products.
            If P_Status = 0 Then P_Status = G_PRSDCOUNT
        End With
        Exit Function
MyErrorHandler:
        MsgBox(Err.Description & " " & Err.Number)
        Resume Next
    End Function


End Module
