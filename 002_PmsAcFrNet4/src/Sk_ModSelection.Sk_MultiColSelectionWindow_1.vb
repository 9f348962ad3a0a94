Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Partial Module Sk_ModSelection

    Function Sk_MultiColSelectionWindow_1(ByRef P_Nbox As System.Windows.Forms.Control, ByRef P_Sql As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As System.Windows.Forms.Control, Optional ByRef P_Colheading As String = "", Optional ByRef P_ColWidth As String = "", Optional ByRef P_ColAlignment As String = "", Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_ReturnCol As Integer = 0, Optional ByRef P_MasterForm As Object = Nothing, Optional ByRef P_Header As String = "", Optional ByRef P_Sort As Integer = 0, Optional ByRef P_Alt As Integer = 0, Optional ByRef P_MSQL As String = "", Optional ByRef P_SendTab As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_SeriesNoCol As String = "", Optional ByRef P_SeriesColSort As Integer = 0)
        '': TO SELECT DATA FROM SINGLE FLD AND SHOW ALL ROWS RETURNED BY SQL
        '': RETURNS TEXT FROM FIRST HIDDEN COLUMN OF MSH SELECTED ROW
        On Error Resume Next
        SK_FrmMulticolSelection = New SK_FrmMulticolSelectionJK
        With SK_FrmMulticolSelection
            If P_SeriesNoCol <> "" Then
                .Label13.Text = P_SeriesNoCol
            Else
                .Label13.Text = ""
            End If
            .Label13.Tag = P_SeriesColSort

            Dim Fnd As New RECT
            GetWindowRect(P_Nbox.FindForm().Handle.ToInt32(), Fnd)
            Dim Ftop, Fleft, Fbottom, Fright As Object

            .Label14.Text = Fnd.Top * Support.TwipsPerPixelX()
            .Label15.Text = Fnd.Left_Renamed * Support.TwipsPerPixelX()

            'SEE IF CHECK BOX LED TO BE CHECKED
            Dim Sstr As Object
            ' With P_Fbox Nothing, this read fails and is skipped, so Sstr stays empty and Check3
            ' is left unchecked.
            Sstr = P_Fbox.Name
            If LTrim(RTrim(CStr(Sstr))) <> "" Then
                .Check3.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                .Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            Dim MastForm As Object
            MastForm = P_MasterForm

            .Label10.Text = P_Header

            Dim BOX As Object

            BOX = P_Nbox
            SK_FrmMulticolSelection.Text1.Text = ""
            SK_FrmMulticolSelection.Text2.Text = ""
            SK_FrmMulticolSelection.Label1.Text = P_Nbox.Text
            SK_FrmMulticolSelection.MSHFlexGrid1.Tag = P_Sql
            .Label11.Tag = P_MSQL
            .Label11.Text = ""

            Dim KR As New RECT

            With KR
                GetWindowRect(P_Nbox.Handle.ToInt32(), KR)
                Ftop = KR.Top * Support.TwipsPerPixelY()
                Fleft = KR.Left_Renamed * Support.TwipsPerPixelX()
                Fbottom = KR.bottom * Support.TwipsPerPixelY()
                Fright = KR.Right_Renamed * Support.TwipsPerPixelX()
            End With

            Dim TW, TH
            Dim RS As ADODB.Recordset

            TW = Support.PixelsToTwipsX(SK_FrmMulticolSelection.Width) + Fleft
            TH = Support.PixelsToTwipsY(SK_FrmMulticolSelection.Height) + Ftop

            ' If the dialog would pass the screen's right edge, its right edge is aligned with the
            ' field's right edge. Example: field left 1500 px plus width 600 px is 2100 px, past a
            ' 1920 px screen, so left becomes field right minus 600.
            If TW > Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) Then
                Fleft = Fright - Support.PixelsToTwipsX(SK_FrmMulticolSelection.Width)
            End If
            ' The bottom edge is handled the same way, aligning the dialog's bottom with the
            ' field's bottom.
            If TH > Support.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) Then
                Ftop = Fbottom - Support.PixelsToTwipsY(SK_FrmMulticolSelection.Height)
            End If

            SK_FrmMulticolSelection.Top = Support.TwipsToPixelsY(Ftop) 'getwindowrect
            SK_FrmMulticolSelection.Left = Support.TwipsToPixelsX(Fleft) 'getwindowrect

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 7 'hidden is last
            .MSHFlexGrid1.FixedRows = 1
            Dim SerSql As Object
            Dim MainSql As Object
            Dim SerFilt As Object
            SerSql = ""
            MainSql = ""
            SerFilt = ""
            Dim wstr As Object
            If LTrim(RTrim(P_Nbox.Tag)) <> "" Then
                ' The tag is read as three parts joined by "[::]": series text, main query and
                ' series filter. If a part is missing, its index fails and is skipped, so that
                ' variable stays "".
                wstr = VB.Split(P_Nbox.Tag, "[::]")
                SerSql = wstr(0)
                MainSql = wstr(1)
                SerFilt = wstr(2)
            End If
            If LTrim(RTrim(MainSql)) <> "" Then
                ' P_Sql is ByRef, so the caller's query variable is replaced by the tag's main
                ' query.
                P_Sql = MainSql
                .Label11.Text = MainSql
            End If
            RS = New ADODB.Recordset
            RS.Open(P_Sql, P_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
            ' An empty result leaves the blank two-row grid set up above.
            If RS.EOF = False Then
                .MSHFlexGrid1.Recordset = RS
            End If

            'SERIES FILTER --GIVEN IN BOX0 TAG
            If LTrim(RTrim(SerFilt)) <> "" Then
                .Label11.Text = .Label11.Text & "[::]" & SerFilt
                RS.Filter = SerFilt
                RS.Filter = SerFilt
                Dim MstrGrid As Object
                ' Only rows passing the filter are returned, each ending in vbCr. The trailing
                ' vbCr adds one empty element: 3 records give UBound 3 and Rows 4, one header plus
                ' three data rows.
                MstrGrid = RS.GetString(ADODB.StringFormatEnum.adClipString, -1, vbTab, vbCr)

                Dim TempAr
                TempAr = VB.Split(MstrGrid, vbCr)
                Dim UB_Temp
                UB_Temp = UBound(TempAr, 1)
                ' When the filter matches nothing, the grid keeps the unfiltered rows bound above.
                If UB_Temp > 0 Then
                    .MSHFlexGrid1.Clear()
                    .MSHFlexGrid1.Rows = UB_Temp + 1
                    .MSHFlexGrid1.FixedRows = 1
                    .MSHFlexGrid1.FixedCols = 0
                    .MSHFlexGrid1.Row = 1
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                    .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                    .MSHFlexGrid1.Clip = MstrGrid

                    .MSHFlexGrid1.Row = 1
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                End If
            End If
            RS.Close()
            Dim COL As Object
            ' Every column first gets 1200 twips and left-centred headings. The comma lists below
            ' then override these from column 0 onward.
            For COL = 0 To .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.ColWidth(COL) = 1200
                .MSHFlexGrid1.ColAlignmentFixed(COL) = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            Next
            Dim ArrH_Head
            Dim ArrH_Width
            Dim ArrH_Algn
            If LTrim(RTrim(P_Colheading)) <> "" Then
                ArrH_Head = VB.Split(P_Colheading, ",")
            End If

            If LTrim(RTrim(P_ColWidth)) <> "" Then
                ArrH_Width = VB.Split(P_ColWidth, ",")
            End If
            If LTrim(RTrim(P_ColAlignment)) <> "" Then
                ArrH_Algn = VB.Split(P_ColAlignment, ",")
            End If

            For COL = LBound(ArrH_Head) To UBound(ArrH_Head)
                .MSHFlexGrid1.TextMatrix(0, COL) = ArrH_Head(COL)
            Next
            For COL = LBound(ArrH_Width) To UBound(ArrH_Width)
                .MSHFlexGrid1.ColWidth(COL) = ArrH_Width(COL)
            Next
            For COL = LBound(ArrH_Algn) To UBound(ArrH_Algn)
                .MSHFlexGrid1.ColAlignment(COL) = ArrH_Algn(COL)
            Next

            .MSHFlexGrid1.Col = P_FocusCol
            .Label9.Text = P_ReturnCol
            .MSHFlexGrid1.LeftCol = 0
            .Label8.Tag = P_Alt

            If LTrim(RTrim(SerSql)) = "" Then
                If P_Sort = 0 Then
                    Call SK_Resetgridtext(SK_FrmMulticolSelection.MSHFlexGrid1, SK_FrmMulticolSelection.Label1.Text, 0)
                End If
            Else
                Call SK_Resetgridtext(SK_FrmMulticolSelection.MSHFlexGrid1, SerSql, 0)
            End If

            ' Number of data rows, excluding the heading row.
            .Label8.Text = .MSHFlexGrid1.Rows - 1
            .Label6.Tag = P_KeyDStr

            SK_FrmMulticolSelection.ShowDialog()

            ' The dialog reports through Text2: 0 moves on to P_Sbox or sends Tab, 10 focuses
            ' P_Fbox, 20 refocuses the field and sends Label12's keys. The value is written back
            ' only when Text1 is not blank.
            If (Val(.Text2.Text) = 0) And (Len(Trim(.Text1.Text)) > 0) Then
                P_Nbox.Text = .Text1.Text
                If P_SendTab = 0 Then
                    P_Sbox.Focus()
                Else
                    SendKeys.Send("{TAB}")
                End If
            ElseIf (Val(.Text2.Text) = "10") And (Len(Trim(.Text1.Text)) > 0) Then
                P_Fbox.TabStop = True
                P_Nbox.Text = .Text1.Text
                P_Fbox.Focus()
            ElseIf (Val(.Text2.Text) = "20") And (Len(Trim(.Text1.Text)) > 0) Then
                P_Nbox.Text = .Text1.Text
                P_Nbox.Focus()
                SendKeys.Send(.Label12.Text)
            End If
            Dim R, Tmp_Str
            R = .MSHFlexGrid1.Row
            Tmp_Str = .MSHFlexGrid1.TextMatrix(R, P_FocusCol)
            ' Stores the focus-column text ahead of Label11's "query[::]filter". The next call
            ' then splits the tag back into series text, main query and filter.
            P_Nbox.Tag = Tmp_Str & "[::]" & .Label11.Text
            ' The caller receives the same Text2 code.
            Sk_MultiColSelectionWindow_1 = Val(.Text2.Text)

            SK_FrmMulticolSelection.Close()
            SK_FrmMulticolSelection.Dispose()
        End With

    End Function


End Module
