Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Module Sk_ModNMaster
    ''' <summary>
    ''' Mrow and Mcol hold the cell being edited, and Pdetail holds its text before the edit. The
    ''' edit, move, cancel, delete and undo routines share these, and Pdetail is the key used to
    ''' find the stored row.
    ''' </summary>
    Public Mcol, Mrow, NDsno, Pdetail As Object
    Private Function NMasterCommand(ByVal P_Sql As String, ByVal ParamArray P_Values() As Object) As ADODB.Command
        Dim Cmd As New ADODB.Command
        Dim Ptext As String
        Cmd.ActiveConnection = pms.G_Con
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        Cmd.CommandText = P_Sql
        For Each Pvalue As Object In P_Values
            ' Concatenating with "" turns Nothing into an empty string.
            Ptext = "" & Pvalue
            ' Values are bound by position to the ? marks as wide strings. The size is at least 1
            ' so an empty value still has a defined length.
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(Ptext), 1), Ptext))
        Next
        Return Cmd
    End Function
    Function SK_NmasterGrid(ByVal E As System.Windows.Forms.KeyEventArgs, ByVal P_Frmname As String, ByVal P_Ctlname As String) As Long
        On Error Resume Next ' To avoid showing the error message
        With pms.Sk_FrmNmaster
            .Label1.Text = ""
            ' Sorting is off while the grid is reset and bound, and is applied again once the rows
            ' are loaded. Two rows with one fixed leave a header and a blank row when nothing is
            ' found, since the recordset is only bound when it has rows.
            .MSHFlexGrid1.Sort = 0
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1
            Dim ors As New ADODB.Recordset
            ' Alt lists every stored phrase, Ctrl lists those of the calling form, and no modifier
            ' lists those of the form and control together.
            If E.Alt Then
                ors.Open("Select Ndetail From NMaster order by Ndetail", pms.G_Con, ADODB.CursorTypeEnum.adOpenDynamic, -1)
                If Not ors.EOF Then
                    .MSHFlexGrid1.Recordset = ors
                End If
                ors.Close()
            ElseIf E.Control Then
                ors.Open(NMasterCommand("Select Ndetail From NMaster Where FName = ? order by Ndetail", P_Frmname), , ADODB.CursorTypeEnum.adOpenDynamic, -1)
                If Not ors.EOF Then
                    .MSHFlexGrid1.Recordset = ors
                End If
                ors.Close()
            Else
                ors.Open(NMasterCommand("Select Ndetail From NMaster Where FName = ? and LName = ? order by Ndetail", P_Frmname, P_Ctlname), , ADODB.CursorTypeEnum.adOpenDynamic, -1)
                If Not ors.EOF Then
                    .MSHFlexGrid1.Recordset = ors
                End If
                ors.Close()
            End If
            .MSHFlexGrid1.set_ColWidth(0, 8300)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "N. Detail")
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.Focus()
            .MSHFlexGrid1.CellBackColor = Color.Lime
        End With
    End Function
    Sub SetnmastersearchText()
        On Error Resume Next ' To avoid showing the error message
        Dim P_Len, P_Len1 As Object
        With pms.Sk_FrmNmaster
            P_Len = Len(Trim(.Label1.Text))
            ' This drops the last character of the search text, as a backspace would. An empty
            ' text is left alone.
            If P_Len > 0 Then
                P_Len1 = P_Len - 1
                .Label1.Text = Left(Trim(.Label1.Text), P_Len1)
            End If
        End With
    End Sub
    Function NMasterCall(ByVal E As System.Windows.Forms.KeyEventArgs, ByVal P_Frm As System.Windows.Forms.Form, ByVal P_Ctl As System.Windows.Forms.Control, ByVal P_Cnn As ADODB.Connection, Optional ByVal P_St As Integer = 0, Optional ByVal P_Sl As Long = 0, Optional ByVal P_Fld As String = "", Optional ByVal P_Tbl As String = "", Optional ByVal P_Sql As String = "") As Long
        On Error Resume Next ' To avoid showing the error message
        Dim CtlTxt As String
        Dim Frmname As Object
        Dim Ctlname As Object
        Dim Ctltext As Object
        Dim Ctlsstr As Object
        Dim Ctlstlen As Object
        Dim Ctlslen As Object
        Dim Ctlrlen As Object
        Dim Ctlrstr As Object
        Dim Ctlfstr As String
        CtlTxt = ""
        Ctlfstr = ""
        ' F2 opens the phrase list. Shift+F2 lists values from P_Sql or from P_Fld of P_Tbl, while
        ' F2 alone or with Ctrl or Alt lists stored phrases. Insert saves the text as a new
        ' phrase.
        If E.KeyCode = Keys.F2 Then
            Frmname = P_Frm.Name
            Ctlname = P_Ctl.Name
            With pms.Sk_FrmNmaster
                CtlTxt = P_Ctl.Text
                If E.Shift Then
                    .Check1.Checked = True
                    SK_GetNarration(P_Tbl, P_Fld, P_Cnn, P_Sql)
                Else
                    .Label11.Text = P_Frm.Name
                    .Label12.Text = P_Ctl.Name
                    SK_NmasterGrid(E, P_Frm.Name, P_Ctl.Name)
                End If
                SK_Resetgridtext(pms.Sk_FrmNmaster.MSHFlexGrid1, CtlTxt)
                .ShowDialog()
            End With
            ' TextBox1 above zero is read as the sign that a row was picked. The row and its text
            ' are read before the form is closed.
            If Val(pms.Sk_FrmNmaster.TextBox1.Text) > 0 Then
                Ctltext = pms.Sk_FrmNmaster.MSHFlexGrid1.Row
                Ctlsstr = pms.Sk_FrmNmaster.MSHFlexGrid1.get_TextMatrix(Ctltext, 0)
                pms.Sk_FrmNmaster.Close()
                If LTrim(RTrim(Ctlsstr)) <> "" Then
                    CtlTxt = P_Ctl.Text
                    Ctlstlen = Len(Trim(CtlTxt))
                    ' The picked phrase replaces P_Sl characters after the first P_St characters.
                    ' For "ABCDEFGH" with P_St 2 and P_Sl 3, the result is "AB" & phrase & "FGH".
                    ' With both at 0, the phrase is put in front of the whole text.
                    Ctlfstr = Left(CtlTxt, P_St)
                    Ctlrstr = Len(Ctlfstr)
                    Ctlrlen = Ctlrstr + (P_Sl)
                    Ctlslen = Ctlstlen - Ctlrlen
                    If Ctlslen < 0 Then Ctlslen = 0
                    Ctlrstr = Right(CtlTxt, Ctlslen)
                    P_Ctl.Text = Ctlfstr & Ctlsstr & Ctlrstr
                End If
            End If
        ElseIf E.KeyCode = Keys.Insert Then
            Dim InsText As Object
            If LTrim(RTrim(P_Ctl.Text)) <> "" Then
                ' P_Sl 0 saves the whole text. Otherwise Mid takes P_Sl characters after the
                ' first P_St characters.
                If P_Sl = 0 Then
                    InsText = P_Ctl.Text
                Else
                    InsText = Mid(P_Ctl.Text, P_St + 1, P_Sl)
                End If
                SK_Savenmasterdetail(P_Frm.Name, P_Ctl.Name, LTrim(RTrim(InsText)))
            End If
        End If
        ' This runs after any key and leaves the caret after the last character.
        If TypeOf P_Ctl Is TextBox Then
            Dim S_Text As New TextBox
            S_Text = P_Ctl
            S_Text.Select(S_Text.Text.Length, 1)
        End If
        P_Ctl.Focus()
    End Function
    Function SK_Resetgridtext1(ByVal Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal Tx As String) As Long
        On Error Resume Next ' To avoid showing the error message
        Tgt.CellBackColor = Tgt.BackColor
        Dim r As Object
        Dim c As Object
        Dim Slen, Stext1, Stext2, P_Stx1 As Object
        Dim I As Object
        r = Tgt.Rows
        c = 0
        For I = 1 To r - 1
            Slen = Len(Trim(Tx))
            Stext1 = Tgt.get_TextMatrix(I, c)
            P_Stx1 = Tx
            Stext2 = Left(Stext1, Slen)
            ' This is a case-insensitive prefix match. The first matching row is scrolled to the
            ' top, selected and highlighted.
            If UCase(P_Stx1) = UCase(Stext2) Then
                Tgt.TopRow = I
                Tgt.Row = I
                Tgt.Col = c
                Tgt.CellBackColor = Color.Lime
                Exit For
            End If
        Next
    End Function
    Function SK_Savenmasterdetail(ByVal P_Fname As String, ByVal P_Ctname As String, ByVal P_Stx As String) As Long
        On Error Resume Next ' To avoid showing the error message
        Dim retval, Pnewno, Pchkdetail, reclen As Object
        Dim Cors As New ADODB.Recordset
        ' Nothing is checked or written unless the user answers Yes.
        retval = MsgBox("Save To Word Master ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If retval = MsgBoxResult.Yes Then
            If LTrim(RTrim(P_Stx)) = "" Then
                MsgBox("Please Enter Ndetail ??? ", MsgBoxStyle.Information)
                Exit Function
            End If
            ' The limit applies to the trimmed text, so a 90-character phrase is refused and
            ' nothing is written.
            If Len(Trim(P_Stx)) > 80 Then
                MsgBox("Ndetail Cannot be more than 80 Characters ???" & Chr(13) & Chr(10) & "No. Of Characters Entered : " & Len(Trim(P_Stx)) & "")
                Exit Function
            End If
            ' Duplicates are checked on trimmed text within the same form and control, so the same
            ' phrase may exist for another control. A static cursor gives a dependable
            ' RecordCount.
            Cors.Open(NMasterCommand("Select * from Nmaster Where Ltrim(Rtrim(NDetail)) = ? and FName = ? and LName = ?", P_Stx, P_Fname, P_Ctname), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            reclen = Cors.RecordCount()
            If reclen = "0" Then
                Pnewno = SK_NewMultiIntSNo("Sno", "Nmaster", pms.G_Con, Nothing, "")
                Cors.AddNew()
                Cors.Fields("Sno").Value = Pnewno
                Cors.Fields("Ndetail").Value = P_Stx
                Cors.Fields("Fname").Value = P_Fname
                Cors.Fields("Lname").Value = P_Ctname
                Cors.Update()
                Pchkdetail = "Nmaster" & Pnewno
            Else
                MsgBox("Duplicate Ndetail Not Allowed ???", MsgBoxStyle.Information)
            End If
            Cors.Close()
        End If
    End Function
    Sub EditNmasterNDetail()
        On Error Resume Next ' To avoid showing the error message
        With pms.Sk_FrmNmaster
            Mcol = .MSHFlexGrid1.Col
            Mrow = .MSHFlexGrid1.Row
            Pdetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            .Text2.Visible = True
            ' Cell metrics are in twips. The box is moved down 100 and right 40 twips before
            ' conversion to pixels.
            .Text2.Top = TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
            .Text2.Left = TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
            .Text2.Height = TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
            .Text2.Width = TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
            .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            .Text2.Visible = True
            .Text2.Focus()
        End With
    End Sub
    Sub UpdateNmasterNDetail()
        On Error Resume Next ' To avoid showing the error message
        Dim ror As New ADODB.Recordset
        Dim retval, Recs As Object
        Dim Previous, Tnow, Crow As String
        Dim Txtlen As Object
        Dim Pfname, Plname As Object
        With pms.Sk_FrmNmaster
            ' An empty edit box means delete rather than update.
            If .Text2.Text = "" Then
                retval = MsgBox("Would You Like To Delete ???" & Chr(13) & "Ndetail : " & Pdetail & Chr(13) & "Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If retval = MsgBoxResult.Yes Then
                    ' The lookup matches on phrase text alone, across every form and control. Only
                    ' the current record of the result is deleted.
                    ror.Open(NMasterCommand("Select * From NMaster Where ltrim(rtrim(NDetail)) = ?", LTrim(RTrim(Pdetail))), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                    Recs = ror.RecordCount
                    If Recs > 0 Then
                        Dim TrTot, TrSr As Object
                        ror.Delete()
                        TrTot = .MSHFlexGrid1.Rows
                        TrSr = Mrow
                        ' Rows below the removed one are shifted up by one in column 0, and the
                        ' last row is dropped. With Rows 5 and Mrow 2, rows 3 and 4 move to 2 and
                        ' 3, and Rows becomes 4.
                        While Not TrSr = TrTot - 1
                            .MSHFlexGrid1.set_TextMatrix(TrSr, 0, .MSHFlexGrid1.get_TextMatrix(TrSr + 1, 0))
                            TrSr = TrSr + 1
                        End While
                        .MSHFlexGrid1.Rows = TrTot - 1
                        .Text2.Visible = False
                        .MSHFlexGrid1.Col = Mcol
                        .MSHFlexGrid1.Row = Mrow
                        .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                        .MSHFlexGrid1.Focus()
                        ' After deletion, the highlight goes back to the first data row.
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.Row = 1
                        .MSHFlexGrid1.CellBackColor = Color.Lime
                    End If
                    ror.Close()
                End If
            Else
                Txtlen = Len(Trim(.Text2.Text))
                ' Over 80 trimmed characters keeps the box open and focused for correction, with
                ' nothing written.
                If Val(Txtlen) > 80 Then
                    MsgBox("Ndetail Cannot be more than 80 Characters" & Chr(13) & Chr(10) & "No. Of Characters Entered : " & Txtlen & "")
                    .Text2.Focus()
                Else
                    ' As with delete, the row is found by its old text alone, and only the current
                    ' record is changed.
                    ror.Open(NMasterCommand("Select * From NMaster Where ltrim(rtrim(NDetail)) = ?", LTrim(RTrim(Pdetail))), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                    Recs = ror.RecordCount
                    If Recs > 0 Then
                        Pfname = ror.Fields("Fname").Value
                        Plname = ror.Fields("Lname").Value
                        ror.Fields("Ndetail").Value = .Text2.Text
                        ror.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                        ror.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                        ' Undo keys combine the row number, FName and LName. For example, row 3,
                        ' form "Frm1" and control "Text1" give "Previous3Frm1Text1". One pair is
                        ' kept per key, so a newer edit on the same row replaces it, and the entry
                        ' is only found again while the phrase sits at that row.
                        Previous = "Previous" & Mrow & Pfname & Plname
                        Tnow = "Now" & Mrow & Pfname & Plname
                        Crow = "Row" & Mrow & Pfname & Plname
                        SaveSetting("NMasterdetail", "Saved", Crow, "Yes")
                        SaveSetting("NMasterdetail", "NMEdit", Previous, Pdetail)
                        SaveSetting("NMasterdetail", "NMEdit", Tnow, .Text2.Text)
                        .MSHFlexGrid1.set_TextMatrix(Mrow, Mcol, .Text2.Text)
                        .Text2.Visible = False
                        .MSHFlexGrid1.Focus()
                        .MSHFlexGrid1.Col = Mcol
                        .MSHFlexGrid1.Row = Mrow
                    End If
                    ror.Close()
                End If
            End If
        End With
    End Sub
    Sub CancelupdateNmasterNDetail()
        On Error Resume Next ' To avoid showing the error message
        With pms.Sk_FrmNmaster
            ' The box is hidden without writing. Mrow and Mcol keep the cell to return to.
            .Text2.Visible = False
            .MSHFlexGrid1.Focus()
            .MSHFlexGrid1.Col = Mcol
            .MSHFlexGrid1.Row = Mrow
        End With
    End Sub
    Sub EditdownNmasterNdetail()
        On Error Resume Next ' To avoid showing the error message
        With pms.Sk_FrmNmaster
            Dim Grows As Object
            Grows = .MSHFlexGrid1.Rows
            ' Moving down stops at the last row. The box text is replaced by the next cell, so an
            ' unsaved edit in it is dropped.
            If Mrow < Grows - 1 Then
                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColor
                Mcol = Mcol
                Mrow = Mrow + 1
                Pdetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
                .MSHFlexGrid1.Col = Mcol
                .MSHFlexGrid1.Row = Mrow
                .MSHFlexGrid1.CellBackColor = Color.Lime
                .Text2.Top = TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
                .Text2.Left = TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
                .Text2.Height = TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
                .Text2.Width = TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
                .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
                .MSHFlexGrid1.Focus()
                .Text2.Focus()
            End If
        End With
    End Sub
    Sub EditUpNmasterNdetail()
        On Error Resume Next ' To avoid showing the error message
        With pms.Sk_FrmNmaster
            ' Row 0 is the header, so the box never moves above row 1. As when going down, unsaved
            ' text in the box is dropped.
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
                .Text2.Top = TwipsToPixelsX(.MSHFlexGrid1.CellTop + 100)
                .Text2.Left = TwipsToPixelsX(.MSHFlexGrid1.CellLeft + 40)
                .Text2.Height = TwipsToPixelsX(.MSHFlexGrid1.CellHeight)
                .Text2.Width = TwipsToPixelsX(.MSHFlexGrid1.CellWidth)
                .Text2.Text = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
                .MSHFlexGrid1.Focus()
                .Text2.Focus()
            End If
        End With
    End Sub
    Sub DeleteNmasterNDetail()
        On Error Resume Next ' To avoid showing the error message
        Dim R1, Dr, Retval, ror, ndet, Previous, Tnow, Crow, Recs As Object
        Dim Pfname, Plname As String
        With pms.Sk_FrmNmaster
            Pfname = ""
            Plname = ""
            Mrow = .MSHFlexGrid1.Row
            Mcol = .MSHFlexGrid1.Col
            Retval = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            Dim ors As New ADODB.Recordset
            ors.Open(NMasterCommand("Select * From NMaster Where ltrim(rtrim(NDetail)) = ?", LTrim(RTrim(Retval))), , ADODB.CursorTypeEnum.adOpenStatic)
            Recs = ors.RecordCount
            If Recs > 0 Then
                Pfname = ors.Fields("Fname").Value
                Plname = ors.Fields("Lname").Value
            End If
            ors.Close()
            Previous = "Previous" & Mrow & Pfname & Plname
            Tnow = "Now" & Mrow & Pfname & Plname
            Crow = "Row" & Mrow & Pfname & Plname
            ' Undo entries for the row are removed before the confirmation below, so they are gone
            ' even if the user answers No.
            ror = GetSetting("NMasterdetail", "Saved", Crow, "No")
            If ror = "Yes" Then
                DeleteSetting("NMasterdetail", "Saved", Crow)
                DeleteSetting("NMasterdetail", "NMEdit", Previous)
                DeleteSetting("NMasterdetail", "NMEdit", Tnow)
            End If
            Dr = .MSHFlexGrid1.Row
            R1 = .MSHFlexGrid1.Rows
            ' Row 0 is the header and is never deleted.
            If Dr > 0 Then
                Retval = MsgBox("Delete ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If Retval = MsgBoxResult.Yes Then
                    ndet = .MSHFlexGrid1.get_TextMatrix(Dr, 0)
                    ors.Open(NMasterCommand("Select * From NMaster Where ltrim(rtrim(NDetail)) = ?", LTrim(RTrim(ndet))), , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                    Recs = ors.RecordCount
                    If Recs > 0 Then
                        ors.Delete()
                    End If
                    ors.Close()
                    R1 = .MSHFlexGrid1.Rows
                    While Not Dr = R1 - 1
                        .MSHFlexGrid1.set_TextMatrix(Dr, 0, .MSHFlexGrid1.get_TextMatrix(Dr + 1, 0))
                        Dr = Dr + 1
                    End While
                    .MSHFlexGrid1.Rows = R1 - 1
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' This routine has no On Error handler, so a failure here reaches the caller.
    ''' </summary>
    Sub SK_NM_UndoNmasteredit()
        Dim Tpfname, Tplname, Crow As Object
        Dim Pnow, Pprevious, Ndetail, Rectag, Recs As Object
        With pms.Sk_FrmNmaster
            Mrow = .MSHFlexGrid1.Row
            Mcol = .MSHFlexGrid1.Col
            Ndetail = .MSHFlexGrid1.get_TextMatrix(Mrow, Mcol)
            Dim rors As New ADODB.Recordset
            rors.Open(NMasterCommand("Select * From NMaster Where ltrim(rtrim(NDetail)) = ?", LTrim(RTrim(Ndetail))), , ADODB.CursorTypeEnum.adOpenStatic, -1)
            Recs = rors.RecordCount
            If Recs > 0 Then
                Tpfname = rors.Fields("Fname").Value
                Tplname = rors.Fields("Lname").Value
            End If
            rors.Close()
            Pprevious = "Previous" & Mrow & Tpfname & Tplname
            Pnow = "Now" & Mrow & Tpfname & Tplname
            Crow = "Row" & Mrow & Tpfname & Tplname
            Rectag = GetSetting("NMasterdetail", "Saved", Crow, "No")
            If Rectag = "No" Then
                MsgBox("Not Any Previous Edit Exists For Undo ???")
                Exit Sub
            Else
                ' Pdetail becomes the current text and Text2 the earlier text, so the update below
                ' writes the earlier text back and also saves the swapped pair. A second undo
                ' therefore restores the edit.
                Pdetail = GetSetting("NMasterdetail", "NMEdit", Pnow, "")
                .Text2.Text = GetSetting("NMasterdetail", "NMEdit", Pprevious, "")
                UpdateNmasterNDetail()
            End If
        End With
    End Sub
    Function SK_GetNarration(ByVal P_Tbl As String, ByVal P_Fld As String, ByVal P_Cnn As ADODB.Connection, Optional ByVal P_Sql As String = "") As Long
        On Error Resume Next ' To avoid showing the error message
        Dim fnm1, fnm2, ftyp1 As Object
        With pms.Sk_FrmNmaster
            .Label1.Text = ""
            .MSHFlexGrid1.Sort = 0
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1
            Dim Rs As New ADODB.Recordset
            If LTrim(RTrim(P_Sql)) <> "" Then
                ' A given P_Sql takes priority over P_Tbl and P_Fld.
                Rs.Open(P_Sql, P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, -1)
            Else
                ' This first query only reads the column's ADO type.
                Rs.Open("Select * From " & P_Tbl & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, -1)
                ' A bracketed name such as "[Desc]" is stripped to "Desc" for the Fields lookup,
                ' while the bracketed form is kept in the SQL.
                If Left(P_Fld, 1) = "[" Then
                    fnm1 = Len(Trim(P_Fld))
                    fnm2 = Left(P_Fld, fnm1 - 1)
                    fnm1 = Len(Trim(fnm2))
                    fnm2 = Right(fnm2, fnm1 - 1)
                Else
                    fnm2 = P_Fld
                End If
                ftyp1 = Rs.Fields("" & fnm2 & "").Type
                Rs.Close()
                ' 203 is adLongVarWChar. Long text columns are listed without Distinct, and other
                ' types with it.
                If ftyp1 = 203 Then
                    Rs.Open("Select " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, -1)
                Else
                    Rs.Open("Select Distinct " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, -1)
                End If
            End If
            If Not Rs.EOF Then
                .MSHFlexGrid1.Recordset = Rs
            End If
            Rs.Close()
            .MSHFlexGrid1.set_ColWidth(0, 8300)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "N. Detail")
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.CellBackColor = Color.Lime
        End With
    End Function
    Function SK_SearchInGrid(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Text As String, ByVal P_Rbox As TextBox, Optional ByVal P_Cbox As TextBox = Nothing) As Long
        On Error Resume Next ' To avoid showing the error message
        Dim c As Object
        Dim Slen, Stext1, Stext2, Rstrt, Cstrt As Object
        Dim I, J, K As Object
        P_Tgt.CellBackColor = P_Tgt.BackColor
        Rstrt = Val(P_Rbox.Text)
        Cstrt = Val(P_Cbox.Text)
        ' P_Rbox and P_Cbox carry where the next search starts, so repeated calls step through the
        ' matches.
        If Rstrt > 0 Then Rstrt = Rstrt Else Rstrt = 0
        If Cstrt > 0 Then Cstrt = Cstrt Else Cstrt = 0
        For I = Rstrt To P_Tgt.Rows - 1
            ' Cstrt applies to the first row only, and later rows start at column 0.
            For J = Cstrt To P_Tgt.Cols - 1
                Stext1 = P_Tgt.get_TextMatrix(I, J)
                Slen = Len(LTrim(RTrim(Stext1)))
                c = Len(LTrim(RTrim(P_Text)))
                ' The match is a case-insensitive substring test on trimmed text. An empty search
                ' text matches the first non-empty cell.
                For K = 1 To Slen
                    Stext2 = Mid(LTrim(RTrim(Stext1)), K, c)
                    If UCase(LTrim(RTrim(Stext2))) = UCase(LTrim(RTrim(P_Text))) Then
                        ' After a match in the last column, the next search starts at column 0 of
                        ' the next row. Otherwise it starts in the next column of the same row.
                        If J = P_Tgt.Cols - 1 Then
                            P_Rbox.Text = I + 1 : P_Cbox.Text = 0
                        Else
                            P_Rbox.Text = I : P_Cbox.Text = J + 1
                        End If
                        P_Tgt.TopRow = I
                        P_Tgt.Row = I
                        P_Tgt.Col = J
                        P_Tgt.CellBackColor = Color.Lime
                        Beep()
                        Exit Function
                    End If
                Next
            Next
            Cstrt = 0
        Next
        ' With no match, the position boxes are left as they were and the current cell is
        ' highlighted again.
        P_Tgt.CellBackColor = Color.Lime
        Beep()
    End Function
End Module
