Imports System.Data.OleDb

Module SK_ModGlobal

    Public DataDate As DateTime
    '''''Global Date Dialog Form '''''
    Public dclick(20) As Short
    Public newclick(40) As Short
    Public SK_FrmDateDialog As SK_FrmDateDialog = New SK_FrmDateDialog 'Calling Date Times Object For Creating Another Instance At Form Load Time
    Public asCloseProgressBar As Boolean = False

    ''' <summary>
    ''' Only digits, the dot, Backspace and Enter get through; any other key becomes Chr(0), so the
    ''' box receives nothing.
    ''' </summary>
    Public Function KeyValidate(ByVal Intkeyvalue As KeyPressEventArgs) As Integer   'Keypress Event Validation LLRR
        On Error Resume Next
        Dim Str1 As String = "0123456789." & vbBack & vbCr
        If InStr(Str1, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

    Public Function KeyValidateOtherAdj(ByVal Intkeyvalue As KeyPressEventArgs) As Integer   'Keypress Event Validation LLRR
        On Error Resume Next
        ' Also lets through minus, plus and a lowercase q; an uppercase Q is still blocked.
        Dim Str1 As String = "0123456789.-+" & vbBack & vbCr & "q"
        If InStr(Str1, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

    Public Function KeyValidateCreteria(ByVal Intkeyvalue As KeyPressEventArgs) As Integer   'Keypress Event Validation LLRR
        On Error Resume Next
        ' Only uppercase letters are accepted, so lowercase letters are blocked rather than
        ' converted.
        Dim Str1 As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789.:/" & vbBack & vbCr
        If InStr(Str1, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

    Public Function KeyValidateSpecialChar(ByVal Intkeyvalue As KeyPressEventArgs) As Integer   'Keypress Event Validation LLRR
        On Error Resume Next
        ' Every key except the apostrophe passes.
        Dim Str1 As String = "'"
        If InStr(Str1, Intkeyvalue.KeyChar) > 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

    ''' <summary>
    ''' Fills each blank or zero part of a dd/MM/yyyy box from today, so "05/  /    " gets today's
    ''' month and year.
    ''' </summary>
    Public Function Sk_Fulldate(ByVal P_Dbox As MaskedTextBox) As Integer
        On Error Resume Next
        If Sk_IsNullMskDate(P_Dbox) = False Then
            Dim P_Day, P_Month, P_Year As Long
            ' A blank part cannot convert to Long; the error is skipped and the part stays 0,
            ' which the checks below then fill.
            P_Day = LTrim(RTrim(Mid$(P_Dbox.Text, 1, 2)))
            P_Month = LTrim(RTrim(Mid$(P_Dbox.Text, 4, 2)))
            P_Year = LTrim(RTrim(Mid$(P_Dbox.Text, 7, 4)))
            Dim DDate, [CDate] As Date
            [CDate] = Format(Date.Now, "dd/MM/yyyy")
            If Val(P_Day) = 0 Then P_Day = Mid$([CDate], 1, 2)
            If Val(P_Month) = 0 Then P_Month = Mid$([CDate], 4, 2)
            If Val(P_Year) = 0 Then P_Year = Mid$([CDate], 7, 4)
            ' DateSerial rolls over out-of-range parts, so month 13 becomes January of the next
            ' year and day 31 of month 02 lands in March.
            DDate = DateSerial(P_Year, P_Month, P_Day)
            P_Dbox.Text = Format(DDate, "dd/MM/yyyy")
        End If
    End Function

    ''' <summary>
    ''' After the modal dialog the control keeps the dialog's text only if it was blank before;
    ''' otherwise its earlier trimmed text is put back.
    ''' </summary>
    Public Function SK_MasterForm(ByVal P_Ctrl As Control, ByVal P_Frm As Form, ByVal P_MFrm As Form) As Integer
        On Error Resume Next
        Dim Rec As Object
        Rec = P_Ctrl.Text
        ' A dialog larger than the main form is aligned to its top or left edge instead of
        ' centred.
        If P_MFrm.Height > P_Frm.Height Then
            P_Frm.Top = (P_MFrm.Height - P_Frm.Height) / 2
        Else
            P_Frm.Top = P_MFrm.Top
        End If
        If P_MFrm.Width > P_Frm.Width Then
            P_Frm.Left = (P_MFrm.Width - P_Frm.Width) / 2
        Else
            P_Frm.Left = P_MFrm.Left
        End If
        P_Frm.ShowDialog()
        If LTrim(RTrim(Rec)) <> "" Then
            P_Ctrl.Text = LTrim(RTrim(Rec))
        End If
        Rec = ""
        P_Ctrl.Focus()
    End Function

    ''' <summary>
    ''' Returns the text after the last space, e.g. "AB CD EF" gives "EF"; with no space, or a
    ''' trailing space, the result is "".
    ''' </summary>
    Public Function RCutting(ByVal P_Tx As String) As String
        On Error Resume Next
        Dim sq_Tx As String, sq_Len As Integer, Sq_I As Integer, sq_Chk As String
        RCutting = ""
        sq_Tx = P_Tx
        sq_Len = Len(sq_Tx)
        For Sq_I = sq_Len To 1 Step -1
            sq_Chk = Mid$(sq_Tx, Sq_I, 1)
            If sq_Chk = " " Then
                RCutting = Right$(sq_Tx, sq_Len - Sq_I)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the text before the last space, e.g. "AB CD EF" gives "AB CD"; with no space the
    ''' result is "".
    ''' </summary>
    Public Function LCutting(ByVal P_Tx As String) As String
        On Error Resume Next
        Dim sq_Tx As String, sq_Len As Integer, Sq_I As Integer, sq_Chk As String
        LCutting = ""
        sq_Tx = P_Tx
        sq_Len = Len(sq_Tx)
        For Sq_I = sq_Len To 1 Step -1
            sq_Chk = Mid$(sq_Tx, Sq_I, 1)
            If sq_Chk = " " Then
                LCutting = Left$(sq_Tx, Sq_I - 1)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Tests for an untouched box by comparing its text with what the empty mask alone shows. This
    ''' also replaces the box's mask with the standard one.
    ''' </summary>
    Public Function Sk_IsNullMskDate(ByVal P_Msk As MaskedTextBox, Optional ByVal P_Type As Long = 0) As Boolean
        On Error Resume Next
        Sk_IsNullMskDate = False
        If P_Type = 1 Then
            Dim Rec As Object, Rec1 As Object
            Rec = P_Msk.Text
            ' The mask is cleared first so the empty text really empties the box before the mask
            ' literals are put back.
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##:## >??"
            Rec1 = P_Msk.Text
            P_Msk.Text = Rec
            If Rec = Rec1 Then Sk_IsNullMskDate = True
        Else
            Dim Rec As Object, Rec1 As Object
            Rec = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##/##/####"
            Rec1 = P_Msk.Text
            P_Msk.Text = Rec
            If Rec = Rec1 Then Sk_IsNullMskDate = True
        End If
    End Function

    ''' <summary>
    ''' A blank box counts as valid. With P_Type 1 the date must also fall within YearFrom to Yearto
    ''' of the first Company row, and cdt1 and cdt2 are overwritten.
    ''' </summary>
    Public Function Sk_MskDateValidate(ByVal P_Msk As MaskedTextBox, Optional ByVal P_Type As Long = 0) As Boolean
        On Error Resume Next
        Sk_MskDateValidate = True
        If Sk_IsNullMskDate(P_Msk) = False Then
            If IsDate(P_Msk.Text) = False Then
                MsgBox("Not A Valid Date ???", MsgBoxStyle.Information)
                Sk_MskDateValidate = False
            Else
                If P_Type = 1 Then
                    Dim Read_Rs As New ADODB.Recordset, Rec As Object
                    Read_Rs.Open("Select * From Company", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    Rec = Read_Rs.RecordCount
                    If Rec > 0 Then
                        cdt1 = Format(Read_Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
                        cdt2 = Format(Read_Rs.Fields("Yearto").Value, "dd/MM/yyyy")
                        If CDate(P_Msk.Text) < cdt1 Or CDate(P_Msk.Text) > cdt2 Then
                            MsgBox("                  PLEASE !!!" + vbCr + "Date In Range of Financial Year.")
                            Sk_MskDateValidate = False
                        End If
                    End If
                    Read_Rs.Close()
                End If
            End If
        End If
    End Function

    Public Function Sk_MskTimeValidate(ByVal P_Msk As MaskedTextBox) As Boolean
        On Error Resume Next
        Sk_MskTimeValidate = True
        If Sk_IsNullMskDate(P_Msk, 1) = False Then
            If IsDate(P_Msk.Text) = False Then
                MsgBox("Not A Valid Time ???", MsgBoxStyle.Information)
                Sk_MskTimeValidate = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when the row is written and 0 on any failure. A blank operator is logged as "NA".
    ''' </summary>
    Public Function WriteUserlog(ByVal StrRectype As Object, ByVal StrRecno As Object, Optional ByVal constr As String = "", Optional ByVal LoginOperator As String = "")
        Dim Msg As String
        Dim cnAccess As New OleDbConnection 'Connection Object
        Dim cmdAccess As New OleDbCommand 'Comand Object
        Try
            Dim vComputerName As String = My.Computer.Name
            Dim strUserpath As String = constr.ToLower
            Dim CONsplit() As String = Split(strUserpath, ".accdb")
            Dim dbnm1 As String = (CONsplit(0).Substring(CONsplit(0).LastIndexOf("\") + 1))
            ' The log database sits beside the main one, e.g. "...\pmspay.accdb" becomes
            ' "...\pmsurpay.accdb"; every "pms" in the file name is removed.
            Dim MyCon As String = "pmsur" + (dbnm1.Replace("pms", "")).ToString + ".accdb"
            strUserpath = strUserpath.Replace("\" + dbnm1 + ".accdb", "\" + MyCon)
            cnAccess.ConnectionString = strUserpath
            cnAccess.Open()
            Dim ValueText As String = ""
            If LoginOperator.Trim = "" Then
                LoginOperator = "NA"
            End If
            Msg = "INSERT INTO USERLOG(Username , Udate , Utime , Rtype , Recno, Cname,ValueText)VALUES(?,#" + Format(Date.Now, "yyyy-MM-dd") + "#,#" + Format(Date.Now, "hh:mm:ss tt") + "#,?,?,?,?)"
            cmdAccess = New OleDbCommand(Msg, cnAccess)
            ' OLE DB binds each ? by position, so these must stay in the order Username, Rtype,
            ' Recno, Cname, ValueText.
            cmdAccess.Parameters.AddWithValue("?", LoginOperator)
            cmdAccess.Parameters.AddWithValue("?", StrRectype & "")
            cmdAccess.Parameters.AddWithValue("?", StrRecno & "")
            cmdAccess.Parameters.AddWithValue("?", vComputerName)
            cmdAccess.Parameters.AddWithValue("?", ValueText)
            Dim intDone As Integer = cmdAccess.ExecuteNonQuery()
            cmdAccess.Dispose()
            cnAccess.Close()

            Return intDone

        Catch ex As Exception
            cmdAccess.Dispose()
            If cnAccess.State = ConnectionState.Open Then cnAccess.Close()
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Writes the same log row through G_Con and the global LoginOperator; errors are skipped.
    ''' </summary>
    Public Function WriteUserlog_g14092019(ByVal StrRectype, ByVal StrRecno)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("Select Username , Udate , Utime , Rtype , Recno From Userlog", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        rs.AddNew()
        rs(0).Value = LoginOperator
        rs(1).Value = Format(Now, "dd/MM/yyyy")
        rs(2).Value = Format(Now, "hh:mm:ss tt")
        rs(3).Value = StrRectype
        rs(4).Value = StrRecno
        rs.Update()
        rs.Close()
    End Function

    Public Sub Sk_CallDateDialog_g280418()
        On Error Resume Next
        ' A new form is needed each time because the one below is disposed after use.
        SK_FrmDateDialog = New SK_FrmDateDialog
        SK_FrmDateDialog.ShowDialog()
        Dim Read_Rs As New ADODB.Recordset
        Read_Rs.Open("Select * From Company", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
        ' A blank or invalid From or To entry falls back to the Company row's financial year start
        ' or end.
        If IsDate(SK_FrmDateDialog.MaskedTextBox1.Text) Then
            If SK_FrmDateDialog.MaskedTextBox1.Text.Trim = "/  /" Then
                cdt1 = Format(Read_Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
            Else
                cdt1 = CDate(SK_FrmDateDialog.MaskedTextBox1.Text).Date
            End If
        Else
            cdt1 = Format(Read_Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
        End If
        If IsDate(SK_FrmDateDialog.MaskedTextBox2.Text) Then
            If SK_FrmDateDialog.MaskedTextBox2.Text.Trim = "/  /" Then
                cdt2 = Format(Read_Rs.Fields("YearTo").Value, "dd/MM/yyyy")
            Else
                cdt2 = CDate(SK_FrmDateDialog.MaskedTextBox2.Text).Date
            End If
        Else
            cdt2 = Format(Read_Rs.Fields("YearTo").Value, "dd/MM/yyyy")
        End If
        Read_Rs.Close()
        SK_FrmDateDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Always at least two decimals and at most eight, e.g. 3.5 gives "3.50".
    ''' </summary>
    Public Function DecimalUpto24Num(ByVal obj As Double) As String
        Return Format(obj, "#######0.00#####")
    End Function

    ''' <summary>
    ''' Returns the helper's process id, which pmsCloseProcess and pmsProcessStatus expect.
    ''' </summary>
    Public Function pmsSetProcess(ByVal Title As String, ByVal Details As String) As Integer
        Return Shell(Application.StartupPath & "\pmsProgressBar.exe >>" + Title + "|PMS|" + Details, AppWinStyle.Hide)
    End Function

    Public Sub pmsCloseProcess(ByVal procId As Integer)
        Dim p As New System.Diagnostics.Process
        ' GetProcessById throws if the helper has already exited.
        p = p.GetProcessById(procId)
        p.Kill()
    End Sub

    Public Function pmsProcessStatus(ByVal procId As Integer, Optional ByVal Details As String = "") As Boolean
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(procId)
            ' Kills the helper and reports True only when its main window title is "X".
            If p.MainWindowTitle = "X" Then
                p.Kill()
                Return True
            End If
        End Using
        Return False
    End Function
End Module
