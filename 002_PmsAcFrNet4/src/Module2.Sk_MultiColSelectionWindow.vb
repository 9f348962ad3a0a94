Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2

    ''' <summary>
    ''' Opens the pick list as a modal dialog below P_Nbox and returns Val(Text2), the dialog's exit
    ''' code: 0, 10 or 20 with a chosen value, -1 to retype.
    ''' </summary>
    Function Sk_MultiColSelectionWindow(ByRef P_Nbox As TextBox, ByRef P_Sql As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Colheading As String = "", Optional ByRef P_ColWidth As String = "", Optional ByRef P_ColAlignment As String = "", Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_ReturnCol As Integer = 0, Optional ByRef P_MasterForm As Object = Nothing, Optional ByRef P_Header As String = "", Optional ByRef P_Sort As Integer = 0, Optional ByRef P_Alt As Integer = 0, Optional ByRef P_MSQL As String = "", Optional ByRef P_SendTab As Integer = 0, Optional ByRef P_Fbox As Object = Nothing, Optional ByRef P_KeyDStr As String = "", Optional ByRef P_SeriesNoCol As String = "", Optional ByRef P_SeriesColSort As Integer = 0, Optional ByRef P_CRSQL As String = "", Optional ByRef P_CRCOL As Integer = 0, Optional ByRef NoSort As Object = 0, Optional ByRef asCheckParty As Boolean = False)
        On Error Resume Next
        Dim Cheads As Object
        Dim Cwid As Object
        Dim Calign As Object
        Dim i As Object
        Dim CurCol As Object
        SK_FrmMulticolSelection = New SK_FrmMulticolSelectionJK
        With SK_FrmMulticolSelection
            '' Store Series No Col ,For Voucher View After Delete
            If P_SeriesNoCol <> "" Then
                .Label13.Text = P_SeriesNoCol
            Else
                .Label13.Text = ""
            End If
            .Label13.Tag = P_SeriesColSort

            If (asCheckParty = False) Then
                .lblCheckParty.Text = "NO"
            Else
                .lblCheckParty.Text = "YES"
            End If

            Dim pt As Point
            Dim screenPoint As Point

            ' screenPoint is never set, so it is (0,0). This stores the screen position of the
            ' parent's top-left corner.
            pt = P_Nbox.Parent.PointToScreen(screenPoint)
            .Label14.Text = pt.Y
            .Label15.Text = pt.X

            '' check if other paty selected 
            Dim oPartyName As Object
            oPartyName = P_Fbox.Name

            If LTrim(RTrim(oPartyName)) <> "" Then
                .Check3.Checked = True
            Else
                .Check3.Checked = False
            End If


            '' check if check item series no
            If LTrim(RTrim(P_CRSQL)) <> "" Then
                '' save the info
                .Label16.Text = P_CRSQL
                .Label16.Tag = P_CRCOL

                .Check1.Checked = True
            End If

            P_SelWndMForm = CType(P_MasterForm, System.Windows.Forms.Form)
            .Label10.Text = P_Header
            P_MulticolParentBox = P_Nbox

            .Text1.Text = ""
            .Text2.Text = ""
            .Label1.Text = P_Nbox.Text
            .MSHFlexGrid1.Tag = P_Sql
            .Label11.Tag = P_MSQL
            .Label11.Text = ""


            pt = P_Nbox.PointToScreen(screenPoint)

            .Top = pt.Y
            .Left = pt.X

            '' detect screen width and adj left 
            If (.Left + .Width) > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then
                ' Moves the list left so its right edge sits 10 pixels inside the primary working
                ' area. For example, Left 900, Width 300 and width 1000 gives Left 690.
                .Left = .Left - ((.Left + .Width) - System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width) - 10
            End If

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 7
            .MSHFlexGrid1.FixedRows = 1
            Const SortSplit = "[::]"
            Dim WH As Object
            Dim BaseSort As Object
            Dim Filters As Object
            Dim SplitArr As Object
            BaseSort = ""
            WH = ""
            Filters = ""
            ' The tag holds "sort text[::]query[::]filter". The value written back at the end of
            ' the function keeps the same layout.
            If LTrim(RTrim(P_Nbox.Tag)) <> "" Then
                SplitArr = Split(P_Nbox.Tag, SortSplit)

                BaseSort = SplitArr(0)
                If UBound(SplitArr) >= 1 Then
                    WH = SplitArr(1)
                End If
                If UBound(SplitArr) >= 2 Then Filters = SplitArr(2)

            End If
            If LTrim(RTrim(WH)) <> "" Then
                ' P_Sql is ByRef, so the caller's query is also replaced by the one from the tag.
                P_Sql = WH
                .Label11.Text = WH
            End If
            Dim RsTmp As ADODB.Recordset
            RsTmp = New Recordset
            RsTmp.Open(P_Sql, P_Con, CursorTypeEnum.adOpenDynamic)
            ' An empty result is not bound, so the grid keeps its blank two-row layout.
            If RsTmp.EOF = False Then
                .MSHFlexGrid1.Recordset = RsTmp
            End If
            If LTrim(RTrim(Filters)) <> "" Then
                .Label11.Text = .Label11.Text & SortSplit & Filters
                RsTmp.Filter = Filters
                RsTmp.Filter = Filters
                Dim ss As Object
                Dim ss1 As Object
                Dim ssCount As Object
                ' GetString ends every row with vbCr, so the split has one extra empty element.
                ' Three filtered rows give UBound 3 and Rows 4, a header plus three data rows.
                ss = RsTmp.GetString(ADODB.StringFormatEnum.adClipString, , vbTab, vbCr)
                ss1 = Split(ss, vbCr)
                ssCount = UBound(ss1)
                ' When no row matches, the split has UBound 0 and the grid keeps the unfiltered
                ' rows that were bound above.
                If ssCount > 0 Then
                    .MSHFlexGrid1.Clear()
                    .MSHFlexGrid1.Rows = ssCount + 1
                    .MSHFlexGrid1.FixedRows = 1
                    .MSHFlexGrid1.FixedCols = 0
                    .MSHFlexGrid1.Row = 1
                    .MSHFlexGrid1.Col = 0
                    ' Selects every data cell so that Clip fills the whole block from row 1 with
                    ' the tab- and CR-separated text.
                    .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
                    .MSHFlexGrid1.ColSel = .MSHFlexGrid1.Cols - 1
                    .MSHFlexGrid1.Clip = ss
                    .MSHFlexGrid1.Row = 1
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                End If
            End If
            RsTmp.Close()
            Dim I1 As Object
            ' These defaults apply to every column. The lists below override only the columns they
            ' name.
            For I1 = 0 To .MSHFlexGrid1.Cols - 1
                .MSHFlexGrid1.set_ColWidth(I1, 1200)
                .MSHFlexGrid1.set_ColAlignmentFixed(I1, 1)
            Next
            If LTrim(RTrim(P_Colheading)) <> "" Then
                Cheads = Split(P_Colheading, ",")
            End If
            If LTrim(RTrim(P_ColWidth)) <> "" Then
                Cwid = Split(P_ColWidth, ",")

            End If
            If LTrim(RTrim(P_ColAlignment)) <> "" Then
                Calign = Split(P_ColAlignment, ",")

            End If
            Dim I2 As Object
            For I2 = LBound(Cheads) To UBound(Cheads)
                .MSHFlexGrid1.set_TextMatrix(0, I2, Cheads(I2))

            Next
            Dim I3 As Object
            For I3 = LBound(Cwid) To UBound(Cwid)
                .MSHFlexGrid1.set_ColWidth(I3, Cwid(I3))

            Next
            Dim I4 As Object
            For I4 = LBound(Calign) To UBound(Calign)
                .MSHFlexGrid1.set_ColAlignment(I4, Calign(I4))

            Next
            .MSHFlexGrid1.Col = P_FocusCol
            .Label9.Text = P_ReturnCol
            .MSHFlexGrid1.LeftCol = 0
            .Label8.Tag = P_Alt
            ' A sort value saved in the tag takes priority. Otherwise, with P_Sort 0, the box's
            ' current text is used.
            If LTrim(RTrim(BaseSort)) = "" Then
                If P_Sort = 0 Then
                    SK_Resetgridtext((SK_FrmMulticolSelection.MSHFlexGrid1), (SK_FrmMulticolSelection.Label1.Text), 0)
                End If ' after clip 
            Else
                SK_Resetgridtext((SK_FrmMulticolSelection.MSHFlexGrid1), BaseSort, NoSort)
            End If
            .Label8.Text = .MSHFlexGrid1.Rows - 1
            .Label6.Tag = P_KeyDStr
            .MSHFlexGrid1.Col = P_FocusCol
            SK_FrmMulticolSelection.ShowDialog()

            ' Focus moves on only when a value was chosen. Code 0 goes to P_Sbox or sends Tab, 10
            ' goes to P_Fbox, and 20 replays the keys held in Label12.
            If Val(.Text2.Text) = 0 And Len(Trim(.Text1.Text)) > 0 Then
                P_Nbox.Text = .Text1.Text
                If P_SendTab = 0 Then
                    P_Sbox.Focus()
                Else
                    SendKeys.Send("{TAB}")
                End If
            ElseIf Val(.Text2.Text) = "10" And Len(Trim(.Text1.Text)) > 0 Then
                P_Fbox.TabStop = True
                P_Nbox.Text = .Text1.Text
                P_Fbox.Focus()
            ElseIf Val(.Text2.Text) = "20" And Len(Trim(.Text1.Text)) > 0 Then
                P_Nbox.Text = .Text1.Text
                P_Nbox.Focus()
                SendKeys.Send(.Label12.Text)
            End If
            i = .MSHFlexGrid1.Row
            CurCol = .MSHFlexGrid1.get_TextMatrix(i, P_FocusCol)
            ' Saves the focused cell and the query/filter in use, so the next call reopens with
            ' the same query and sorts by the last pick.
            P_Nbox.Tag = CurCol & SortSplit & .Label11.Text
            Sk_MultiColSelectionWindow = Val(.Text2.Text)
            .Close()
            .Dispose()
            If Sk_MultiColSelectionWindow = -1 Then
                P_Nbox.SelectAll()
                P_Nbox.Focus()
            End If

        End With
    End Function
    ''' <summary>
    ''' Releases the serial reservation keyed by Tbl plus the previous number in P_Sbox. Only a row
    ''' whose CL matches this workstation is deleted. P_Sbox then takes the new number as the next
    ''' "previous".
    ''' </summary>
    Function SK_CheckMultiIntSno(ByRef Nbox As TextBox, ByRef P_Sbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        Dim P_RmISno As String
        Dim CurRec As Long : Dim CL As String
        Dim CurComputer As String
        Dim MultiColSnoRs As New Recordset

        On Error Resume Next
        CurComputer = ComputerName
        P_RmISno = P_Sbox.Text
        ' The key is Tbl followed by the number, for example "INV" and "125" give "INV125".
        Dim P_Sno As String : P_Sno = Tbl & P_RmISno
        MultiColSnoRs = New ADODB.Recordset
        Dim SnoCmd As New ADODB.Command
        SnoCmd.ActiveConnection = P_Cnn
        SnoCmd.CommandText = "Select * from XXX Where Sno = ?"
        SnoCmd.Parameters.Append(SnoCmd.CreateParameter("Sno", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(P_Sno) + 1, P_Sno))
        MultiColSnoRs.Open(SnoCmd, , ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        CurRec = MultiColSnoRs.RecordCount
        If CurRec > 0 Then
            If MultiColSnoRs.Fields("CL").Value <> "" Then CL = LTrim(RTrim(MultiColSnoRs.Fields("CL").Value))
            If LTrim(RTrim(CL)) = LTrim(RTrim(CurComputer)) Then MultiColSnoRs.Delete(AffectEnum.adAffectCurrent)
        End If
        P_Sbox.Text = Nbox.Text
        MultiColSnoRs.Close()
    End Function
    ''' <summary>
    ''' Reserves Tbl plus the number for this workstation. It returns True when the row already
    ''' exists, whichever workstation owns it, or was inserted. It returns False for a non-positive
    ''' or non-numeric number, or when the insert fails.
    ''' </summary>
    Function SK_SavemultiIntSno(ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        Dim CurRec As Long
        Dim Col As String
        Dim work As String
        Dim MultiColSnoRs As New Recordset

        On Error Resume Next
        work = ComputerName
        Dim P_Sno As String : P_Sno = Tbl & P_Nbox.Text
        If Val(P_Nbox.Text) > "0" Then
            MultiColSnoRs = New ADODB.Recordset
            Dim SnoCmd As New ADODB.Command
            SnoCmd.ActiveConnection = P_Cnn
            SnoCmd.CommandText = "Select *  from XXX Where Sno = ?"
            SnoCmd.Parameters.Append(SnoCmd.CreateParameter("Sno", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(P_Sno) + 1, P_Sno))
            MultiColSnoRs.Open(SnoCmd, , ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            CurRec = MultiColSnoRs.RecordCount
            If CurRec = "0" Then
                ' From here an error jumps to L0, which cancels the pending AddNew and returns
                ' False instead of leaving a half-written row.
                On Error GoTo L0
                MultiColSnoRs.AddNew()
                MultiColSnoRs.Fields("Sno").Value = P_Sno
                MultiColSnoRs.Fields("No").Value = P_Nbox.Text
                MultiColSnoRs.Fields("Name").Value = Tbl
                MultiColSnoRs.Fields("CL").Value = work

                Col = ""

                Col = MultiColSnoRs.Fields("Date").Name
                If LTrim(RTrim(Col)) <> "" Then
                    ' The date and time are stored as text, day before month, with a 12-hour
                    ' clock.
                    MultiColSnoRs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    MultiColSnoRs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                End If
                MultiColSnoRs.Update()
                SK_SavemultiIntSno = True
            Else
                SK_SavemultiIntSno = True
            End If
            MultiColSnoRs.Close()
            Exit Function
        End If
        SK_SavemultiIntSno = False
        Exit Function
L0:
        MultiColSnoRs.CancelUpdate()
        MultiColSnoRs.Close()
        SK_SavemultiIntSno = False
    End Function
End Module
