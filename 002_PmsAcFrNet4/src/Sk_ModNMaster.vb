Imports AxMSHierarchicalFlexGridLib
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math
Imports Microsoft.Office.Interop

Module Sk_ModNMaster

    ''' <summary>
    ''' Shared edit state used by the Edit, Update, Cancel and EditUp/EditDown routines. Mrow and
    ''' Mcol mark the grid cell under edit, and Pdetail holds that cell's text as it was before the
    ''' edit.
    ''' </summary>
    Public Mcol, Mrow, NDsno, Pdetail As Object

    ''' <summary>
    ''' The return value is never assigned, so callers always get 0. Because On Error Resume Next is
    ''' in effect, a failed Open leaves the grid as the reset below left it: one header row and one
    ''' blank row.
    ''' </summary>
    Public Function SK_NmasterGrid(ByVal E As KeyEventArgs, _
                                 ByVal P_Frmname As String, _
                                 ByVal P_Ctlname As String) As Int64

        'Shows  "NMaster All" DataList Grid with the Records Of "NMaster" Table
        'in the Alphabetical Order when the Alt Key is held.
        'Shows only Records Belonging to that particular Form when the Ctrl Key is held,
        'Otherwise only Records Belonging to that particular Form and that particular
        'Text Control.


        On Error Resume Next

        Dim Rsmlr As ADODB.Recordset

        With Sk_FrmNmaster

            .Label1.Text = ""
            .MSHFlexGrid1.Sort = 0
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1
            Rsmlr = New ADODB.Recordset

            ' Alt is tested before Ctrl, so Alt+Ctrl+F2 lists every phrase.
            If E.Alt = True Then

                Rsmlr.Open("Select Ndetail From NMaster order by Ndetail", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                ' Binding happens only when rows exist. With no rows the grid keeps the blank row
                ' set up above.
                If Rsmlr.EOF = False Then
                    .MSHFlexGrid1.Recordset = Rsmlr
                End If

                Rsmlr.Close()

            ElseIf E.Control = True Then

                Rsmlr.Open("Select Ndetail From NMaster Where FName = '" & Replace(P_Frmname, "'", "''") & "' order by Ndetail", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                If Rsmlr.EOF = False Then
                    .MSHFlexGrid1.Recordset = Rsmlr
                End If

                Rsmlr.Close()

            Else

                Rsmlr.Open("Select Ndetail From NMaster Where FName = '" & Replace(P_Frmname, "'", "''") & "' and LName = '" & Replace(P_Ctlname, "'", "''") & "' order by Ndetail", _
                        G_Con, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                If Rsmlr.EOF = False Then

                    .MSHFlexGrid1.Recordset = Rsmlr

                End If

                Rsmlr.Close()

            End If

            .MSHFlexGrid1.set_ColWidth(0, 8300)
            ' The header is written after binding so the caption reads the same whatever field was
            ' bound.
            .MSHFlexGrid1.set_TextMatrix(0, 0, "N. Detail")
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
            ' Sort is set after the rows are loaded so it applies to the loaded rows.
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.Focus()
            .MSHFlexGrid1.CellBackColor = Color.Lime

        End With

    End Function

    Public Sub SetnmastersearchText()

        'Deletes  the last Charctor if a Character  has been pressed and
        'Backspace Key is pressed  in NMaster GRid.
        On Error Resume Next
        Dim Plnth, Ltrxt As Object

        With Sk_FrmNmaster

            ' Label1 holds the typed search text, and this drops its last character.
            Plnth = Len(Trim(.Label1.Text))

            If Plnth > 0 Then

                Ltrxt = Plnth - 1

                .Label1.Text = Left(Trim(.Label1.Text), Ltrxt)

            End If

        End With

    End Sub

    ''' <summary>
    ''' The return value is never assigned. P_St and P_Sl only matter when a selection is inserted
    ''' or when Insert saves part of the text.
    ''' </summary>
    Public Function NMasterCall(ByVal E As KeyEventArgs, _
                                ByVal P_Frm As Form, _
                                ByVal P_Ctl As Control, _
                                ByVal P_Cnn As ADODB.Connection, _
                                Optional ByVal P_St As Integer = 0, _
                                Optional ByVal P_Sl As Long = 0, _
                                Optional ByVal P_Fld As String = "", _
                                Optional ByVal P_Tbl As String = "", _
                                Optional ByVal P_Sql As String = "") As Long


        'Called Whenever a   Key is pressed in a Text Control.
        'If The Key Pressed Is   Insert, then the  Text From the CHanged Control
        'is Saved in the  Nmaster Table
        'in the Detail Field And Respective Form and Control names are Written in
        'FName And Lname Field.
        ' if F2 is Pressed in  Text Control then  a DataList Grid is Shown On the Form
        'Displaying  Ndetail from the Nmaster Table.
        ' If A Record From The Grid Is Selected Then The Value Of this Recrod is
        'Transferred To Calling Control and Grid is Closed.   Value is Inserted after
        'the First P_St Characters Of The Calling TextBox Control, Replacing The
        'Next P_Sl Characters.

        On Error Resume Next

        Dim K, Str1, Str2, Str3, C1, C2, C3, C4, C5 As Object
        Dim Rsmlr3, Rsaddmis As Object
        Dim Filltext As String
        Dim Lt As String
        Dim Rt, Mrglen, H As Object
        Dim Row As Object
        Dim Sql, Sqlwc, Sqltbl As Object
        Dim Pct As TextBox

        Filltext = ""
        Lt = ""

        If E.KeyCode = Keys.F2 Then

            Row = P_Frm.Name
            K = P_Ctl.Name

            With Sk_FrmNmaster

                Filltext = P_Ctl.Text

                ' Shift+F2 lists values from P_Tbl/P_Fld or P_Sql instead of the NMaster table.
                If E.Shift = True Then

                    .Check1.Checked = 1
                    SK_GetNarration(P_Tbl, P_Fld, P_Cnn, P_Sql)

                Else

                    ' Form and control names are left on the popup so later saves and searches
                    ' there know the scope.
                    .Label11.Text = P_Frm.Name
                    .Label12.Text = P_Ctl.Name

                    SK_NmasterGrid(E, P_Frm.Name, P_Ctl.Name)
                End If

                SK_Resetgridtext(Sk_FrmNmaster.MSHFlexGrid1, Filltext, 0)
                .ShowDialog()

            End With

            ' A positive value in the popup's TextBox1 is taken as a selection. Zero or
            ' non-numeric text leaves the control unchanged.
            If Val(P_ModVoucher.Sk_FrmNmaster.TextBox1.Text) > 0 Then

                ' The selected row is read after ShowDialog returns and before the popup is
                ' closed.
                Rsmlr3 = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
                Rsaddmis = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.get_TextMatrix(Rsmlr3, 0)
                P_ModVoucher.Sk_FrmNmaster.Close()

                If LTrim(RTrim(Rsaddmis)) <> "" Then

                    Filltext = P_Ctl.Text

                    C1 = Len(Filltext)
                    ' Keeps the first P_St characters, inserts the phrase, then keeps what follows
                    ' the next P_Sl characters. Example: text "ABCDEFGH", P_St=3, P_Sl=2 gives
                    ' Lt="ABC", C4=8-5=3, Rt="FGH", so the result is "ABC"+phrase+"FGH".
                    Lt = Left(Filltext, P_St)
                    C2 = Len(Lt)
                    C3 = C2 + P_Sl
                    C4 = C1 - C3

                    ' Stops Right from getting a negative length when P_St+P_Sl runs past the
                    ' text.
                    If C4 < 0 Then C4 = 0
                    Rt = Right(Filltext, C4)
                    P_Ctl.Text = Lt & Rsaddmis & Rt

                Else

                    GoTo 100: ' Rsaddmis Is Blank
                End If

100:

            Else
                GoTo 10: ' No Selection Made
            End If

10:
        ElseIf E.KeyCode = Keys.Insert Then

            If LTrim(RTrim(P_Ctl.Text)) = "" Then

                GoTo 150: 'Blank String Is Not Saved In The Nmaster Table

            End If
            If P_Sl = 0 Then

                Str1 = P_Ctl.Text

            Else

                ' Mid is 1-based, so this takes P_Sl characters following the first P_St characters.
                Str1 = Mid(P_Ctl.Text, P_St + 1, P_Sl)

            End If

            SK_Savenmasterdetail(P_Frm.Name, P_Ctl.Name, LTrim(RTrim(Str1)))
        End If

150:

        If TypeOf P_Ctl Is TextBox Then

            Pct = New TextBox
            Pct = P_Ctl
            ' Moves the caret to the end of the text after a phrase is inserted.
            Pct.Select(Pct.Text.Length, 1)

        End If

        P_Ctl.Focus()

    End Function


    Public Function SK_Resetgridtext1(ByVal Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, _
                                    ByVal Tx As String) As Int64

        'Search The Text "Tx" in Grid "Tgt" And Chnges The Color Of Text
        'Is Found.Only First Occurence Is Detected.

        On Error Resume Next

        Tgt.CellBackColor = Tgt.BackColor

        Dim Glen, Stx, Ctx, Ltr, K As Object

        ' Matches a grid row whose leading characters equal Tx, ignoring case. For example, "ab"
        ' matches "Abcd". Only the first matching row is selected.
        For K = 1 To Tgt.Rows - 1

            Glen = Len(Trim(Tx))
            Stx = Tgt.get_TextMatrix(K, 0)
            Ctx = Trim(Tx)
            Ltr = Left(Stx, Glen)

            If UCase(Ctx) = UCase(Ltr) Then

                Tgt.TopRow = K
                Tgt.Row = K
                Tgt.Col = 0

                Tgt.CellBackColor = Color.Lime
                Exit Function

            End If

        Next K

    End Function

    Public Function SK_Savenmasterdetail(ByVal P_Fname As String, _
                                         ByVal P_Ctname As String, _
                                         ByVal P_Stx As String) As Long

        ' Inserts The String P_Stx In The Nmaster Table In The FIeld " Ndetail"

        On Error Resume Next

        Dim Rstg, Mlen, Rssno, Sno As Object
        Dim Filllen, Fname, Flen, Pglen, Lname As Object
        Dim Rstm4 As ADODB.Recordset


        Flen = MsgBox("Save To Word Master ???" & _
                Chr(13) & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)

        If Flen = vbYes Then

            If LTrim(RTrim(P_Stx)) = "" Then

                MsgBox("Please Enter Ndetail ??? ", MsgBoxStyle.Information)
                Exit Function
            ElseIf Len(Trim(P_Stx)) > 80 Then

                Pglen = Len(Trim(P_Stx))

                MsgBox("Ndetail Cannot be more than 80 Characters ???" & _
                                  Chr(13) & Chr(10) & "No. Of Characters Entered : " & Pglen & _
                                  "", MsgBoxStyle.OkOnly)

                Exit Function
            Else

                Rstm4 = New ADODB.Recordset

                ' Duplicates are checked only within the same form and control, so the same phrase
                ' may be stored under another form or control.
                Rstm4.Open("Select * from Nmaster Where Ltrim(Rtrim(NDetail)) = '" & Replace(P_Stx, "'", "''") & "' and FName = '" & Replace(P_Fname, "'", "''") & _
                            "' and LName = '" & Replace(P_Ctname, "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, _
                                                    LockTypeEnum.adLockPessimistic)

                Rssno = Rstm4.RecordCount

                If Rssno = "0" Then

                    Sno = SK_NewMultiIntSNo("Sno", "Nmaster", G_Con, Nothing, "")

                    ' Create New Record
                    Rstm4.AddNew()
                    Rstm4.Fields("Sno").Value = Sno
                    Rstm4.Fields("Ndetail").Value = P_Stx
                    Rstm4.Fields("Fname").Value = P_Fname
                    Rstm4.Fields("Lname").Value = P_Ctname
                    Rstm4.Update()

                    Filllen = "Nmaster" & Sno

                Else

                    MsgBox("Duplicate Ndetail Not Allowed ???", MsgBoxStyle.Information)

                End If

                Rstm4.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' Places Text2 over the current cell. Pdetail keeps the original text because
    ''' UpdateNmasterNDetail looks the record up by it.
    ''' </summary>
    Public Sub EditNmasterNDetail()

        'Allows to Edit the Ndetail From CUrrent NMaster Grid By allowing the User
        ' to use  Up and Down Key .
        On Error Resume Next

        With Sk_FrmNmaster

            Mcol = .MSHFlexGrid1.Col
            Mrow = .MSHFlexGrid1.Row
            Pdetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            .Text2.Visible = True
            ' Grid cell metrics are in twips and the text box is positioned in pixels. The 100 and
            ' 40 twip offsets shift the box inside the cell.
            .Text2.Top = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
            .Text2.Left = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
            .Text2.Height = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
            .Text2.Width = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
            .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            .Text2.Visible = True
            .Text2.Focus()
        End With

    End Sub
    ''' <summary>
    ''' Pdetail, Mrow and Mcol must already be set by EditNmasterNDetail, EditUp/EditDown or
    ''' SK_NM_UndoNmasteredit.
    ''' </summary>
    Public Sub UpdateNmasterNDetail()

        'Edits The Ndetail From Current Nmaster Grid.
        ' If Text2.Text Is A Blank String Then The NDetail Is Deleted
        On Error Resume Next

        Dim Rsv1, Slen, Rsmm, Pdetl, Ctname, Fname, Mstr As Object
        Dim Lnam, Fnam, Nnam, C1, C2, C3, F1, T4, T5, T6, Slen1, Nm1 As Object
        Dim Rsnva As ADODB.Recordset

        Rsnva = New ADODB.Recordset

        With Sk_FrmNmaster

            If .Text2.Text = "" Then

                Rsv1 = MsgBox("Would You Like To Delete ???" & Chr(13) & "Ndetail : " & Pdetail & _
                                   Chr(13) & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)


                If Rsv1 = vbYes Then

                    ' Records are found by trimmed text alone, not by form or control. When the
                    ' same phrase is stored for several forms, only the current (first returned)
                    ' record is affected.
                    Rsnva.Open("Select * From NMaster Where ltrim(rtrim(NDetail)) = '" & Replace(LTrim(RTrim(Pdetail)), "'", "''") & "'", G_Con, _
                               ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)

                    Rsmm = Rsnva.RecordCount

                    If Rsmm > 0 Then

                        Rsnva.Delete()
                        Pdetl = .MSHFlexGrid1.Rows

                        Ctname = Mrow
                        ' Shifts every row below the deleted one up by one, then drops the last
                        ' row, so the grid is not reloaded. Example: Rows=5, Mrow=2 copies row 3
                        ' to 2 and row 4 to 3, then sets Rows=4.
                        Do While Not Ctname = Pdetl - 1
                            .MSHFlexGrid1.set_TextMatrix(Ctname, 0, .MSHFlexGrid1.get_TextMatrix(Ctname + 1, 0))
                            Ctname = Ctname + 1
                        Loop

                        .MSHFlexGrid1.Rows = Pdetl - 1
                        .Text2.Visible = False
                        .MSHFlexGrid1.Col = Mcol
                        .MSHFlexGrid1.Row = Mrow
                        .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                        .MSHFlexGrid1.Focus()

                        ' After a delete, the highlight returns to the first data row.
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.Row = 1
                        .MSHFlexGrid1.CellBackColor = Color.Lime

                    End If

                    Rsnva.Close()

                End If

            Else

                Fname = Len(Trim(.Text2.Text))

                If Val(Fname) > 80 Then

                    MsgBox("Ndetail Cannot be more than 80 Characters" & Chr(13) & Chr(10) & "No. Of Characters Entered : " & _
                                      Fname & _
                                      "", MsgBoxStyle.OkOnly)

                    .Text2.Focus()

                    Exit Sub

                End If

                Rsnva.Open("Select * From NMaster Where ltrim(rtrim(NDetail)) = '" & Replace(LTrim(RTrim(Pdetail)), "'", "''") & "'", G_Con, _
                           ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)

                Rsmm = Rsnva.RecordCount

                If Rsmm > 0 Then

                    Lnam = Rsnva.Fields("Fname").Value

                    Fnam = Rsnva.Fields("Lname").Value
                    Rsnva.Fields("Ndetail").Value = .Text2.Text


                    Rsnva.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)

                    Rsnva.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)

                    ' Undo keys are built from the row number plus Fname then Lname. Undo and
                    ' delete build them in the same order, so an undo is found only while the
                    ' phrase sits at the same grid row with the same form and control.
                    Nnam = "Previous" & Mrow & Lnam & Fnam
                    F1 = "Now" & Mrow & Lnam & Fnam
                    Slen1 = "Row" & Mrow & Lnam & Fnam

                    ' The "Row" flag marks that a Previous/Now pair exists for this key.
                    SaveSetting("NMasterdetail", "Saved", Slen1, "Yes")
                    SaveSetting("NMasterdetail", "NMEdit", Nnam, Pdetail)
                    SaveSetting("NMasterdetail", "NMEdit", F1, .Text2.Text)
                    .MSHFlexGrid1.set_TextMatrix(Mrow, Mcol, .Text2.Text)
                    .Text2.Visible = False
                    .MSHFlexGrid1.Focus()
                    .MSHFlexGrid1.Col = Mcol
                    .MSHFlexGrid1.Row = Mrow

                End If

                Rsnva.Close()

            End If

        End With

    End Sub
    ''' <summary>
    ''' Discards Text2 without touching the table.
    ''' </summary>
    Public Sub CancelupdateNmasterNDetail()

        ' Hides Text2 Which Is Not Needed After The Ndetail Is Altered Or
        'The Mode Is CAnceled.

        On Error Resume Next

        With Sk_FrmNmaster
            .Text2.Visible = False
            .MSHFlexGrid1.Focus()
            .MSHFlexGrid1.Col = Mcol
            .MSHFlexGrid1.Row = Mrow
        End With


    End Sub
    Public Sub EditdownNmasterNdetail()

        'Shifts cursor down one row when  a Text Box Is In the Mode for alteration
        'of the Ndetail

        On Error Resume Next

        Dim U, V As Object

        With Sk_FrmNmaster

            U = .MSHFlexGrid1.Rows

            ' Stops at the last grid row.
            If Mrow < U - 1 Then

                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                Mcol = Mcol
                Mrow = Mrow + 1
                Pdetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)

                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = Color.Lime
                .Text2.Top = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
                .Text2.Left = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
                .Text2.Height = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
                .Text2.Width = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
                .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
                .MSHFlexGrid1.Focus()
                .Text2.Focus()

            End If

        End With

    End Sub

    Public Sub EditUpNmasterNdetail()

        'Shifts Cursor Position one Row Up when a Text Controll is in Mode
        'For Editing the Ndetail

        On Error Resume Next

        With Sk_FrmNmaster

            ' Stops at row 1 so the header row is never edited.
            If Mrow > 1 Then

                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                Mcol = Mcol
                Mrow = Mrow - 1
                Pdetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)

                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = Color.Lime
                .Text2.Top = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
                .Text2.Left = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
                .Text2.Height = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
                .Text2.Width = VB6.TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
                .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
                .MSHFlexGrid1.Focus()
                .Text2.Focus()

            End If

        End With

    End Sub

    Public Sub DeleteNmasterNDetail()

        'Deletes the Current Record From The Nmaster Table When IT is
        'DIsplayed In The Nmaster Grid.

        On Error Resume Next

        Dim Rsmn5, Ityp, Ppnam, Pdetl, Slen1, Rsnca, Rsnva1 As Object
        Dim Rsv1, Mstr, Summ1, Summ3, Reccnt As Object
        Dim Nam1, Nam2, Nna1, Nam11, Nam12, NMnmEdit1, NMnmEdit3, NMRowChanged1 As String
        Dim Rsnva As ADODB.Recordset

        Nam1 = ""
        Nam2 = ""

        With Sk_FrmNmaster

            Mrow = .MSHFlexGrid1.Row
            Mcol = .MSHFlexGrid1.Col
            Rsnva1 = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)

        End With

        Rsnva = New ADODB.Recordset

        Rsnva.Open("Select * From NMaster Where ltrim(rtrim(NDetail)) = '" & Replace(LTrim(RTrim(Rsnva1)), "'", "''") & "'", G_Con, _
                   ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        Rsnca = Rsnva.RecordCount

        If Rsnca > 0 Then

            Nam1 = Rsnva.Fields("Fname").Value

            Nam2 = Rsnva.Fields("Lname").Value
        End If

        Rsnva.Close()


        ' Clears any stored undo for this row, so a deleted phrase cannot be restored by Undo.
        ' The clearing runs only after the confirmation below.
        Nna1 = "Previous" & Mrow & Nam1 & Nam2
        Nam11 = "Now" & Mrow & Nam1 & Nam2
        Nam12 = "Row" & Mrow & Nam1 & Nam2
        Ityp = GetSetting("NMasterdetail", "Saved", Nam12, "No")

        With Sk_FrmNmaster

            Pdetl = .MSHFlexGrid1.Row
            Reccnt = .MSHFlexGrid1.Rows

            ' Row 0 is the header and is never deleted.
            If Pdetl > 0 Then

                Rsv1 = MsgBox("Delete ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)

                If Rsv1 = vbYes Then

                    If Ityp = "Yes" Then

                        DeleteSetting("NMasterdetail", "Saved", Nam12)

                        DeleteSetting("NMasterdetail", "NMEdit", Nna1)

                        DeleteSetting("NMasterdetail", "NMEdit", Nam11)

                    End If

                    Ppnam = .MSHFlexGrid1.get_TextMatrix(Pdetl, 0)

                    Rsnva.Open("Select * From NMaster Where ltrim(rtrim(NDetail)) = '" & Replace(LTrim(RTrim(Ppnam)), "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                    Rsmn5 = Rsnva.RecordCount

                    If Rsmn5 > 0 Then

                        Rsnva.Delete()

                    End If

                    Rsnva.Close()

                    Reccnt = .MSHFlexGrid1.Rows

                    Do While Not Pdetl = Reccnt - 1

                        .MSHFlexGrid1.set_TextMatrix(Pdetl, 0, .MSHFlexGrid1.get_TextMatrix(Pdetl + 1, 0))
                        Pdetl = Pdetl + 1

                    Loop

                    .MSHFlexGrid1.Rows = Reccnt - 1
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Restores the text saved before the last edit of this row. Pdetail is set to the current
    ''' ("Now") text so the update can find the record, and Text2 gets the "Previous" text. The
    ''' update then stores the swapped pair, so a second undo reverses the first.
    ''' </summary>
    Public Sub SK_NM_UndoNmasteredit()

        Dim Slen, Nam1, Nam2, Ppnam, Rsmn2, PPdetl, Nna1, Nna2, Nna3, Typ1 As Object
        Dim Rsnva As ADODB.Recordset

        With Sk_FrmNmaster

            Mrow = .MSHFlexGrid1.Row
            Mcol = .MSHFlexGrid1.Col
            Ppnam = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            Rsnva = New ADODB.Recordset
            Rsnva.Open("Select * From NMaster Where ltrim(rtrim(NDetail)) = '" & Replace(LTrim(RTrim(Ppnam)), "'", "''") & "'", G_Con, _
                        ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


            Rsmn2 = Rsnva.RecordCount

            If Rsmn2 > 0 Then

                Nam1 = Rsnva.Fields("Fname").Value

                Nam2 = Rsnva.Fields("Lname").Value

            End If

            Rsnva.Close()

            Nna1 = "Previous" & Mrow & Nam1 & Nam2
            Nna2 = "Now" & Mrow & Nam1 & Nam2
            Nna3 = "Row" & Mrow & Nam1 & Nam2

            Typ1 = GetSetting("NMasterdetail", "Saved", Nna3, "No")

            If Typ1 = "No" Then

                MsgBox("Not Any Previous Edit Exists For Undo ???", MsgBoxStyle.OkOnly)

            Else

                Pdetail = GetSetting("NMasterdetail", "NMEdit", Nna2, "")
                ' A blank stored previous text sends UpdateNmasterNDetail into its delete branch.
                .Text2.Text = GetSetting("NMasterdetail", "NMEdit", Nna1, "")

                UpdateNmasterNDetail()

            End If

        End With

    End Sub

    Public Function SK_GetNarration(ByVal P_Tbl As String, _
                                    ByVal P_Fld As String, _
                                    ByVal P_Cnn As ADODB.Connection, _
                                    Optional ByVal P_Sql As String = "") As Int64

        ' Populates FLexgrid on  sk_Frmnmaster With The Values Of Field P_Fld
        ' From Table P_Tbl, Or With The Records Of P_Sql.

        On Error Resume Next

        Dim Typ, Fname, Tname, Flen, Ppi, Si As Object
        Dim Rsn1 As ADODB.Recordset

        With Sk_FrmNmaster

            .Label1.Text = ""
            .MSHFlexGrid1.Sort = 0
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1

            Rsn1 = New ADODB.Recordset

            ' A non-blank P_Sql overrides P_Tbl and P_Fld.
            If LTrim(RTrim(P_Sql)) <> "" Then

                Rsn1.Open(P_Sql, P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

            Else

                ' This query is opened only to read the field's data type.
                Rsn1.Open("Select * From " & P_Tbl & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                ' Strips surrounding brackets for the Fields lookup while the SQL keeps them.
                ' Example: "[Ndetail]" gives Ppi=9 and Si="[Ndetail", then Ppi=8 and Si="Ndetail".
                If Left(P_Fld, 1) = "[" Then

                    Ppi = Len(Trim(P_Fld))
                    Si = Left(P_Fld, Ppi - 1)
                    Ppi = Len(Trim(Si))
                    Si = Right(Si, Ppi - 1)

                Else

                    Si = P_Fld

                End If

                Typ = Rsn1.Fields("" & Si & "").Type
                Rsn1.Close()

                ' 203 is ADO adLongVarWChar (long text). For that type the query omits DISTINCT;
                ' other types are listed distinct.
                If Typ = 203 Then

                    Rsn1.Open("Select " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                Else

                    Rsn1.Open("Select Distinct " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

                End If

            End If

            If Rsn1.EOF = False Then

                .MSHFlexGrid1.Recordset = Rsn1

            End If

            Rsn1.Close()

            .MSHFlexGrid1.set_ColWidth(0, 8300)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "N. Detail")
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.CellBackColor = Color.Lime

        End With

    End Function

    ''' <summary>
    ''' P_Rbox and P_Cbox hold the position where the next search starts, so repeated calls step
    ''' through successive matches.
    ''' </summary>
    Public Function SK_SearchInGrid(ByVal P_Tgt As AxMSHFlexGrid, _
                                    ByVal P_Text As String, _
                                    ByVal P_Rbox As TextBox, _
                                    Optional ByVal P_Cbox As TextBox = Nothing) As Int64

        'Search A String "P_Text" in a grid musgflxgrd.
        'If Found In Any Field of any Record starting From  Row  P_Rbox.Text & Column
        'P_cbox.Text then it makes the cell Highlited with te Text Found and returns
        'Row And Column of the Cell to the TextBoxes "P_Rbox",& "P_Cbox", and Exits.
        'It checks For Text From only Current Record till the End of records. If Text
        'Is Not Found Then it will not check Any Left Over Text In The Records From
        'Start Of Grid To the Current Record.
        'Note : the Source P_Tgt must have FormatString="..."  in Ascending Order

        On Error Resume Next

        P_Tgt.CellBackColor = P_Tgt.BackColor

        Dim Rw, Cl, Rwval, Durgtxt As Object
        Dim K, K1, K2, K3, K4, K5, Ltr As Object

        Rw = Val(P_Rbox.Text)
        Cl = Val(P_Cbox.Text)

        If Rw > 0 Then

            K = Rw

        Else

            K = 0

        End If

        If Cl > 0 Then

            Rwval = Cl

        Else

            Rwval = 0

        End If

        For K1 = K To P_Tgt.Rows - 1

            ' The start column Rwval applies to the first row scanned only.
            For K2 = Rwval To P_Tgt.Cols - 1

                Durgtxt = P_Tgt.get_TextMatrix(K1, K2)
                K3 = Len(LTrim(RTrim(Durgtxt)))
                K5 = Len(LTrim(RTrim(P_Text)))

                ' Tries the search text at every start position in the cell, ignoring case and
                ' surrounding spaces.
                For K4 = 1 To K3

                    Ltr = Mid(LTrim(RTrim(Durgtxt)), K4, K5)

                    If UCase(LTrim(RTrim(Ltr))) = UCase(LTrim(RTrim(P_Text))) Then

                        ' Advances the stored position past the match. Example: with 3 columns, a
                        ' match at row 4, column 2 stores row 5, column 0; a match at row 4,
                        ' column 1 stores row 4, column 2.
                        If K2 = P_Tgt.Cols - 1 Or P_Cbox Is Nothing Then

                            P_Rbox.Text = K1 + 1
                            P_Cbox.Text = 0

                        Else

                            P_Rbox.Text = K1
                            P_Cbox.Text = K2 + 1

                        End If

                        P_Tgt.TopRow = K1
                        P_Tgt.Row = K1
                        P_Tgt.Col = K2

                        P_Tgt.CellBackColor = Color.Lime
                        Beep()
                        Exit Function

                    End If

                Next K4

            Next K2

            Rwval = 0

        Next K1

        ' When nothing is found, the position boxes stay unchanged and the search restarts from
        ' the same place.
        P_Tgt.CellBackColor = Color.Lime
        Beep()

    End Function

End Module
