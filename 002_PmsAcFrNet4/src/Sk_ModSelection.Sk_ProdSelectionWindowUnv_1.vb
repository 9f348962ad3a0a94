Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility.VB6.Support
Partial Module Sk_ModSelection
    Public Function Sk_ProdSelectionWindowUnv_1(ByRef P_Frm As Object, ByRef P_Nbox As Control, ByRef P_Tbox As TextBox, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Qtype As Integer = 0, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_Status As Integer = 0, Optional ByRef P_Fbox As Object = Nothing) As Object
        'PURPOSE: THIS FUNCTIONS IS DESIGN TO RESOLVE SELECTION WINDOW ISSUES . IT ALSO HELP IN ENTERY OF DISCOUTN IF REQUIRED.
        On Error Resume Next
        ' Lets pending window messages run before the picker form is filled or shown.
        System.Windows.Forms.Application.DoEvents()

        Dim i, FLAG
        Dim RCD As New ADODB.Recordset

        Dim XX As Object
        Dim Bcol
        Dim P_twips, P_twipsB, P_twipsR, P_twipsL
        Dim P_twipsTo, P_twipsLeft
        Dim NR

        With P_Frm
            Dim PFB
            ' With no P_Fbox, reading its name fails and is skipped, so PFB stays empty and Check3
            ' is cleared.
            PFB = P_Fbox.Name
            If LTrim(RTrim((PFB))) <> "" Then

                .Check3.Value = 1
            Else
                .Check3.Value = 0
            End If


            ' P_Status 0 is the set-up pass that loads the grid without showing the form. Any
            ' other value shows the form and returns the choice.
            If P_Status = 0 Then

                If G_PRODSELECTIONTABLE = True Then

                    ' Only with G_PRODSELECTIONTABLE set are the cached product string and row
                    ' count reloaded. Otherwise they keep their earlier values, as they also do
                    ' when ProductStr is empty.
                    RCD.Open("Select * From ProdSelection", G_Con, CursorTypeEnum.adOpenStatic)
                    Dim X
                    X = RCD.RecordCount
                    If X > 0 Then
                        If RCD("ProductStr").Value <> "" Then

                            G_PRODUCTSTR = RCD("ProductStr").Value
                            G_PRSDCOUNT = RCD("ProdCount").Value
                        End If
                    End If
                    RCD.Close()
                End If

                RCD.Open("Select * From Parameter", P_Con, CursorTypeEnum.adOpenStatic)
                ' An empty parameter leaves the previous Label6 text in place.
                If RCD("ProductSelectionGrid").Value <> "" Then
                    .Label6.text = RCD("ProductSelectionGrid").Value
                End If
                RCD.Close()
                ' Rows must equal the row count before Clip, with no fixed rows, so the tab and
                ' carriage-return delimited string fills all 14 columns from row 0.
                .MSHFlexGrid1.Rows = G_PRSDCOUNT
                .MSHFlexGrid1.Cols = 14
                .MSHFlexGrid1.FixedRows = 0
                .MSHFlexGrid1.FixedCols = 0
                .MSHFlexGrid1.Row = 0
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.Clip = G_PRODUCTSTR
                ' The added last row is moved to the top to become the header. Data rows then run
                ' from 1 to G_PRSDCOUNT.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                .MSHFlexGrid1.RowPosition(.MSHFlexGrid1.Rows - 1) = 0
                .MSHFlexGrid1.FixedRows = 1
                .MSHFlexGrid1.Row = 1
                .MSHFlexGrid1.col = 0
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
                .MSHFlexGrid1.TextMatrix(0, 8) = "PK1"
                ' Columns 8 to 12 are one twip wide, hidden from view but still read for packing
                ' and rates when the form opens.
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
                .Label9.text = XX
                .MSHFlexGrid1.LeftCol = 0
                .MSHFlexGrid1.Tag = Bcol
                If Val(NR) > 0 Then
                    Dim R As New Recordset
                    .MSHFlexGrid1.ColWidth(13) = 5000
                    .MSHFlexGrid1.ColAlignment(13) = 1
                    .MSHFlexGrid1.ColAlignmentFixed(13) = 1
                    For i = 1 To .MSHFlexGrid1.Rows - 1
                        Dim a, Fcompname
                        a = .MSHFlexGrid1.TextMatrix(i, 0)
                        Fcompname = ""
                        R.Open("Select [Comp].Compname As Compname From prodcompdetail INNER JOIN [Comp] On Prodcompdetail.Compno = [Comp].Compno Where Val(Prodcompdetail.Pno) = '" & Replace(a, "'", "''") & "' Order By [Comp].Compname", G_Con, CursorTypeEnum.adOpenDynamic)
                        Do While R.EOF = False
                            If Fcompname = "" Then
                                Fcompname = R("Compname").Value
                                R.MoveNext()
                            Else
                                Fcompname = Fcompname & ", " & R("Compname").Value
                                R.MoveNext()
                            End If
                        Loop
                        R.Close()
                        .MSHFlexGrid1.TextMatrix(i, 13) = Fcompname
                    Next
                End If
                Sk_ProdSelectionWindowUnv_1 = Val(.Text2.Text)
            End If

            ' The caller's boxes are read here; the grid must already be loaded by a set-up pass.
            If P_Status > 0 Then
                P_Frm.Text1.Text = ""
                P_Frm.Text2.Text = ""
                P_Frm.Label1.text = LTrim(RTrim(P_Nbox.Text))
                P_Frm.Label10.text = P_Qtype
                .Text1.Tag = P_Tbox.Tag
                '-------------------------------------------
                Dim NN
                Dim L As RECT
                ' Places the picker at the name box's top-left corner. If its right edge would
                ' pass the screen width, the picker's right edge is lined up with the box's right
                ' edge instead. The bottom edge is handled the same way.
                GetWindowRect(P_Nbox.Handle.ToInt32, L)
                P_twips = (L.Top * TwipsPerPixelY)
                P_twipsL = (L.Left_Renamed * TwipsPerPixelX)
                P_twipsB = (L.bottom * TwipsPerPixelY)
                P_twipsR = (L.Right_Renamed * TwipsPerPixelX)

                P_twipsTo = PixelsToTwipsX(P_Frm.Width) + P_twipsL
                P_twipsLeft = PixelsToTwipsY(P_Frm.Height) + P_twips

                If P_twipsTo > PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                    P_twipsL = P_twipsR - PixelsToTwipsX(P_Frm.Width)
                End If
                If P_twipsLeft > PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
                    P_twips = P_twipsB - PixelsToTwipsY(P_Frm.Height)
                End If

                P_Frm.Top = TwipsToPixelsY(CDbl(P_twips))
                P_Frm.Left = TwipsToPixelsX(CDbl(P_twipsL))
                If .MSHFlexGrid1.ColIsVisible(P_FocusCol) = False Then
                    .MSHFlexGrid1.LeftCol = P_FocusCol
                End If
                ' The current row's packing, rates and taxes prefill the fields. Scheme, excise
                ' and discount are cleared on every opening.
                NN = .MSHFlexGrid1.Row
                .Pack1.text = Val(.MSHFlexGrid1.TextMatrix(NN, 8))
                .Pack2.text = Val(.MSHFlexGrid1.TextMatrix(NN, 9))
                .PRATE.text = Val(.MSHFlexGrid1.TextMatrix(NN, 10))
                .SRATE.text = Val(.MSHFlexGrid1.TextMatrix(NN, 11))
                .MRP.text = Val(.MSHFlexGrid1.TextMatrix(NN, 12))
                .SCHEME.text = ""
                .EXCISE.text = ""
                .DISCOUNT.text = ""
                .PWEXCISE.text = ""
                .PTAX.text = .MSHFlexGrid1.TextMatrix(NN, 6)
                .STAX.text = .MSHFlexGrid1.TextMatrix(NN, 7)
                Sk_ProdStockCurQtyForSelWndUnv(P_Frm, Val(.MSHFlexGrid1.TextMatrix(NN, 0)), Val(.Pack1.text), Val(.Pack2.text), .Label11, .Label3, CInt(Val(.Label10.text)))
                ' An empty name box falls back to its tag, which holds the last product picked, so
                ' the grid returns to that row.
                If LTrim(RTrim(P_Nbox.Text)) = "" Then
                    SK_Resetgridtext(.MSHFlexGrid1, LTrim(RTrim(P_Nbox.Tag)), 0)
                Else
                    SK_Resetgridtext(.MSHFlexGrid1, LTrim(RTrim(P_Nbox.Text)), 0)
                End If
                .MSHFlexGrid1.col = P_FocusCol
                .Label9.text = XX
                .MSHFlexGrid1.LeftCol = 0
                .Label1.text = ""
                .Frame1.Visible = True
                ' Runs modally; the lines below read the choice after the form closes.
                P_Frm.ShowDialog()

                FLAG = .MSHFlexGrid1.Row
                ' Text2 0 sends focus to P_Sbox, and 10 sends it to P_Fbox for discount entry. A
                ' quantity of zero or less leaves both boxes unchanged.
                If Val(.Text2.Text) = 0 And Val(.Text1.Text) > 0 Then
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(FLAG, 1)
                    P_Sbox.Focus()
                ElseIf Val(.Text2.Text) = "10" And Val(.Text1.Text) > 0 Then
                    P_Fbox.TabStop = True
                    P_Tbox.Text = .Text1.Text
                    P_Nbox.Text = .MSHFlexGrid1.TextMatrix(FLAG, 1)
                    P_Fbox.Focus()
                End If
                ' The tags are updated even when nothing was taken.
                P_Nbox.Tag = .MSHFlexGrid1.TextMatrix(FLAG, 1)
                P_Tbox.Tag = .Text1.Tag
                Sk_ProdSelectionWindowUnv_1 = Val(.Text2.Text)
            End If
            ' Hands the row count back through the ByRef P_Status so the caller's next call shows
            ' the form. With a count of 0 it stays 0 and the next call loads again.
            If P_Status = 0 Then
                P_Status = G_PRSDCOUNT
            End If
        End With
    End Function


End Module
