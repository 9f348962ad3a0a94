Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB

Module SK_ModGlobal

    Public dclick(20) As Short, newclick(40) As Short
    Public SK_FrmDateDialog As New SK_FrmDateDialog()
    Public asCloseProgressBar As Boolean = False
Public DataDate As Date

  ''' <summary>
  ''' Always returns True. A disallowed key is replaced in the event args with Chr(0). Digits, ".",
  ''' Backspace and Enter pass.
  ''' </summary>
  Function KeyValidate(ByVal Intkeyvalue As KeyPressEventArgs) As Integer
        On Error Resume Next
        KeyValidate = True
        Dim StrValidkey As String
        StrValidkey = "0123456789." & vbBack & vbCr
        If VB.InStr(StrValidkey, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

Function KeyValidateOtherAdj(ByVal Intkeyvalue As KeyPressEventArgs) As Integer
        On Error Resume Next
        KeyValidateOtherAdj = True
        Dim StrValidkey As String
        ' Also allows "-", "+" and a lowercase "q".
        StrValidkey = "0123456789.-+" & vbBack & vbCr & "q"
        If VB.InStr(StrValidkey, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

    Function KeyValidateCreteria(ByVal Intkeyvalue As KeyPressEventArgs) As Integer
        On Error Resume Next
        KeyValidateCreteria = True
        Dim StrValidkey As String
        ' Only uppercase letters pass; lowercase letters are replaced too.
        StrValidkey = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789.:/" & vbBack & vbCr
        If VB.InStr(StrValidkey, Intkeyvalue.KeyChar) = 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

''' <summary>
''' Blocks only the apostrophe; every other key passes.
''' </summary>
Function KeyValidateSpecialChar(ByVal Intkeyvalue As KeyPressEventArgs) As Integer
        On Error Resume Next
        KeyValidateSpecialChar = True
        Dim StrValidkey As String
        StrValidkey = "'"
        If VB.InStr(StrValidkey, Intkeyvalue.KeyChar) > 0 Then
            Intkeyvalue.KeyChar = Chr(0)
        End If
    End Function

''' <summary>
''' Enter moves focus forward by sending Tab.
''' </summary>
Function KeyF(ByVal K As KeyPressEventArgs) As Integer
        On Error Resume Next
        If VB.Asc(K.KeyChar) = 13 Then
            SendKeys.Send("{TAB}")
        End If
    End Function

Function Keyb(ByVal K As KeyEventArgs) As Integer
        On Error Resume Next
        ' Key code 38 is the Up arrow; it sends Shift+Tab to move focus back.
        If K.KeyCode = 38 Then
            SendKeys.Send("+{TAB}")
        End If
    End Function

''' <summary>
''' Fills any blank day, month or year from today's date, so "05/  /    " becomes day 5 of the
''' current month and year. A blank part fails to convert to Long and, under Resume Next, stays 0.
''' </summary>
Function Sk_Fulldate(ByVal P_Dbox As MaskedTextBox) As Integer
        On Error Resume Next
        Dim Dd As Long, mm As Long, Yy As Long
        Dim p_Date As Date
        Dim T_date As Date
        If Sk_IsNullMskDate(P_Dbox) = False Then
            Dd = VB.LTrim(VB.RTrim(VB.Mid(P_Dbox.Text, 1, 2)))
            mm = VB.LTrim(VB.RTrim(VB.Mid(P_Dbox.Text, 4, 2)))
            Yy = VB.LTrim(VB.RTrim(VB.Mid(P_Dbox.Text, 7, 4)))
            ' Positions 1, 4 and 7 assume today's date renders as dd/MM/yyyy in the current
            ' culture.
            T_date = VB.Format(Date.Now, "dd/MM/yyyy")
            If Val(Dd) = 0 Then
                Dd = VB.Mid(T_date, 1, 2)
            End If
            If Val(mm) = 0 Then
                mm = VB.Mid(T_date, 4, 2)
            End If
            If Val(Yy) = 0 Then
                Yy = VB.Mid(T_date, 7, 4)
            End If
            ' DateSerial rolls out-of-range parts over, so day 31 with month 02 lands in March
            ' rather than failing.
            p_Date = DateSerial(Yy, mm, Dd)
            P_Dbox.Text = VB.Format(p_Date, "dd/MM/yyyy")
        End If
    End Function

   ''' <summary>
   ''' Centres P_Frm within P_MFrm's size, or aligns it to P_MFrm's top and left edge when P_Frm is
   ''' not smaller. P_MasterStr carries the dialog's result. A blank result leaves P_Ctrl's text
   ''' unchanged, and P_MasterStr is cleared afterwards so the next call starts empty.
   ''' </summary>
   Function SK_MasterForm(ByVal P_Ctrl As Control, ByVal P_Frm As Form, ByVal P_MFrm As Form) As Integer
        On Error Resume Next
        P_MasterStr = P_Ctrl.Text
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
        If VB.LTrim(VB.RTrim(P_MasterStr)) <> "" Then
            P_Ctrl.Text = VB.LTrim(VB.RTrim(P_MasterStr))
        End If
        P_MasterStr = ""
        P_Ctrl.Focus()
    End Function

    ''' <summary>
    ''' Returns the text after the last space, so "ab cd ef" gives "ef". With no space it returns
    ''' "".
    ''' </summary>
    Function RCutting(ByVal P_Tx As String) As String
        On Error Resume Next
        RCutting = ""
        Dim Str1 As String
        Dim Str2 As String
        Dim I As Integer
        Dim PCnt As Integer
        Str2 = P_Tx
        PCnt = VB.Len(Str2)
        For I = PCnt To 1 Step -1
            Str1 = VB.Mid(Str2, I, 1)
            If Str1 = " " Then
                RCutting = VB.Right(Str2, PCnt - I)
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Returns the text before the last space, so "ab cd ef" gives "ab cd". With no space it
    ''' returns "".
    ''' </summary>
    Function LCutting(ByVal P_Tx As String) As String
        On Error Resume Next
        LCutting = ""
        Dim Str1 As String
        Dim Str2 As String
        Dim I As Integer
        Dim PCnt As Integer
        Str2 = P_Tx
        PCnt = VB.Len(Str2)
        For I = PCnt To 1 Step -1
            Str1 = VB.Mid(Str2, I, 1)
            If Str1 = " " Then
                LCutting = VB.Left(Str2, I - 1)
                Exit For
            End If
        Next I
    End Function

    ''' <summary>
    ''' Builds the text an empty box shows under the fixed mask and compares the current text with
    ''' it; equal means nothing was typed. The box keeps that fixed mask afterwards, not the one it
    ''' had before.
    ''' </summary>
    Function Sk_IsNullMskDate(ByVal P_Msk As MaskedTextBox, Optional ByVal P_Type As Long = 0) As Boolean
        On Error Resume Next
        Sk_IsNullMskDate = False
        Dim pStr1 As Object
        Dim Str2 As Object
        ' Type 1 uses the time mask; any other value uses the date mask.
        If P_Type = 1 Then
            pStr1 = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##:## >??"
            Str2 = P_Msk.Text
            P_Msk.Text = pStr1
            If pStr1 = Str2 Then
                Sk_IsNullMskDate = True
            End If
        Else
            pStr1 = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##/##/####"
            Str2 = P_Msk.Text
            P_Msk.Text = pStr1
            If pStr1 = Str2 Then
                Sk_IsNullMskDate = True
            End If
        End If
    End Function

    ''' <summary>
    ''' A blank box counts as valid. With P_Type 1, the date must also lie within YearFrom to Yearto
    ''' of the first Company row, inclusive, and cdt1 and cdt2 are left holding those bounds.
    ''' </summary>
    Function Sk_MskDateValidate(ByVal P_Msk As MaskedTextBox, Optional ByVal P_Type As Long = 0) As Boolean
        On Error Resume Next
        Sk_MskDateValidate = True
        If Sk_IsNullMskDate(P_Msk) = False Then
            If VB.IsDate(P_Msk.Text) = False Then
                MsgBox("Not A Valid Date ???", MsgBoxStyle.Information)
                Sk_MskDateValidate = False
            Else
                If P_Type = 1 Then 'Year Tag
                    Dim Rsz As New Recordset
                    Rsz.Open("Select * From Company", G_con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    Dim RsCnt
                    RsCnt = Rsz.RecordCount

                    If RsCnt > 0 Then
                        cdt1 = VB.Format(Rsz.Fields("YearFrom").Value, "dd/MM/yyyy")
                        cdt2 = VB.Format(Rsz.Fields("Yearto").Value, "dd/MM/yyyy")
                        If CDate(P_Msk.Text) < cdt1 Or CDate(P_Msk.Text) > cdt2 Then
                            MsgBox("                  PLEASE !!!" & vbCr & "Date In Range of Financial Year.")
                            Rsz.Close()
                            Sk_MskDateValidate = False
                        End If
                    End If
                    Rsz.Close()
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' A blank box counts as valid.
    ''' </summary>
    Function Sk_MskTimeValidate(ByVal P_Msk As MaskedTextBox) As Boolean
        On Error Resume Next
        Sk_MskTimeValidate = True
        If Sk_IsNullMskDate(P_Msk, 1) = False Then
            If VB.IsDate(P_Msk.Text) = False Then
                MsgBox("Not A Valid Time ???", MsgBoxStyle.Information)
                Sk_MskTimeValidate = False
            End If
        End If
    End Function

    Function WriteUserlog(ByVal StrRectype As Object, ByVal StrRecno As Object, Optional ByVal constr As String = "", Optional ByVal LoginOperator As String = "") As Object
        Dim objCon As New System.Data.OleDb.OleDbConnection
        Dim objcmd As New System.Data.OleDb.OleDbCommand
        Try
            Dim cname As String = My.Computer.Name

            Dim mquery As String

            Dim subconstr = constr.ToLower
            Dim cmpdbname As String
            Dim logppath As String

            Dim TempArr() As String ' dynamic array.
            TempArr = Split(subconstr, ".accdb")

            ' Example: a path ending "\pmsabc.accdb" gives cmpdbname "pmsabc" and the log file
            ' "pmsurabc.accdb" in the same folder. The whole connection string is lowercased
            ' first, and every "pms" in the name is removed.
            cmpdbname = TempArr(0).Substring(TempArr(0).LastIndexOf("\") + 1)  ' removing path 
            logppath = "pmsur" + cmpdbname.Replace("pms", "").ToString + ".accdb"  ' Userlog name 
            subconstr = subconstr.Replace("\" + cmpdbname + ".accdb", "\" + logppath)

            objCon.ConnectionString = subconstr
            objCon.Open()

            Dim ValueText = ""
            If LoginOperator IsNot Nothing Then
                If LoginOperator.Trim = "" Then
                    LoginOperator = "NA"
                End If
            Else
                LoginOperator = "NA"
            End If
            Dim qresult As Integer = 0
            ' An empty record type inserts nothing and returns 0, the same value a failure
            ' returns.
            If StrRectype.ToString.Length > 0 Then
                ' OLE DB binds "?" by position, so the AddWithValue calls must stay in the order
                ' of the column list, whatever their names. Date and time go in as literals, not
                ' parameters.
                mquery = "INSERT INTO USERLOG(Username , Udate , Utime , Rtype , Recno, Cname,ValueText)" & _
                                  "VALUES(?,#" & VB.Format(Date.Now, "yyyy-MM-dd") & "#,#" & VB.Format(Date.Now, "hh:mm:ss tt") & "#,?,?,?,?)"
                objcmd = New System.Data.OleDb.OleDbCommand(mquery, objCon)
                objcmd.Parameters.AddWithValue("@Username", LoginOperator)
                objcmd.Parameters.AddWithValue("@Rtype", StrRectype & "")
                objcmd.Parameters.AddWithValue("@Recno", StrRecno & "")
                objcmd.Parameters.AddWithValue("@Cname", cname)
                objcmd.Parameters.AddWithValue("@ValueText", ValueText)
                qresult = objcmd.ExecuteNonQuery()
            End If


            objcmd.Dispose()
            objCon.Close()

            Return qresult
        Catch ex As Exception
            objcmd.Dispose()
            If objCon.State = ConnectionState.Open Then objCon.Close()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes through G_con, which must be open. Date and time are assigned as formatted strings.
    ''' </summary>
    Function WriteUserlog_g14092019(ByVal StrRectype As Object, ByVal StrRecno As Object) As Object
        On Error Resume Next

        Dim Rs As New Recordset

        Rs.Open("Select Username , Udate , Utime , Rtype , Recno From Userlog", G_con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        Rs.AddNew()
        Rs.Fields(0).Value = LoginOperator
        Rs.Fields(1).Value = VB.Format(Now, "dd/MM/yyyy")
        Rs.Fields(2).Value = VB.Format(Now, "hh:mm:ss tt")
        Rs.Fields(3).Value = StrRectype
        Rs.Fields(4).Value = StrRecno
        Rs.Update()
        Rs.Close()
    End Function

    ''' <summary>
    ''' Needs G_con already open; this routine neither opens nor closes it.
    ''' </summary>
    Sub Sk_CallDateDialog_g280418()
        On Error Resume Next

        SK_FrmDateDialog = New SK_FrmDateDialog()
        SK_FrmDateDialog.ShowDialog()
        Dim Rs As New Recordset
        Rs.Open("Select * From Company", G_con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)

        If IsDate(SK_FrmDateDialog.MaskedTextBox1.Text) Then
            If SK_FrmDateDialog.MaskedTextBox1.Text.Trim = "/  /" Then
                cdt1 = VB.Format(Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
            Else
                cdt1 = CDate(SK_FrmDateDialog.MaskedTextBox1.Text).Date
            End If
        Else
            cdt1 = VB.Format(Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
        End If

        If IsDate(SK_FrmDateDialog.MaskedTextBox2.Text) Then
            If SK_FrmDateDialog.MaskedTextBox2.Text.Trim = "/  /" Then
                cdt2 = VB.Format(Rs.Fields("YearTo").Value, "dd/MM/yyyy")
            Else
                cdt2 = CDate(SK_FrmDateDialog.MaskedTextBox2.Text).Date
            End If
        Else
            cdt2 = VB.Format(Rs.Fields("YearTo").Value, "dd/MM/yyyy")
        End If

        Rs.Close()
        SK_FrmDateDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Opens G_con from constr, asks for the range and leaves it in cdt1 and cdt2. A blank or
    ''' invalid box falls back to the Company year bounds. Returns 5 when the dialog sets
    ''' AccessibleDescription to "1", otherwise 0.
    ''' </summary>
    Function Sk_CallDateDialog(ByVal constr As String, Optional ByVal CheckFinYear As Integer = 0) As Integer
        G_con = New ADODB.Connection
        If G_con.State = 1 Then
            G_con.Close()
        End If
        G_con.ConnectionString = constr
        G_con.Open()

        SK_FrmDateDialog = New SK_FrmDateDialog()
        SK_FrmDateDialog.CheckFinYearjk = CheckFinYear
        SK_FrmDateDialog.ShowDialog()
        Dim Rs As New Recordset
        Rs.Open("Select yearfrom, yearto From Company", G_con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If IsDate(SK_FrmDateDialog.MaskedTextBox1.Text) Then
            If SK_FrmDateDialog.MaskedTextBox1.Text.Trim = "/  /" Then
                cdt1 = VB.Format(Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
            Else
                cdt1 = CDate(SK_FrmDateDialog.MaskedTextBox1.Text)
            End If
        Else
            cdt1 = VB.Format(Rs.Fields("YearFrom").Value, "dd/MM/yyyy")
        End If

        If IsDate(SK_FrmDateDialog.MaskedTextBox2.Text) Then
            If SK_FrmDateDialog.MaskedTextBox2.Text.Trim = "/  /" Then
                cdt2 = VB.Format(Rs.Fields("YearTo").Value, "dd/MM/yyyy")
            Else
                cdt2 = CDate(SK_FrmDateDialog.MaskedTextBox2.Text)
            End If
        Else
            cdt2 = VB.Format(Rs.Fields("YearTo").Value, "dd/MM/yyyy")
        End If
        Rs.Close()
        G_con.Close()
        If SK_FrmDateDialog.AccessibleDescription IsNot Nothing Then
            If SK_FrmDateDialog.AccessibleDescription = "1" Then
                SK_FrmDateDialog.Dispose()
                Return 5
            End If
        End If
        SK_FrmDateDialog.Dispose()
    End Function

    ''' <summary>
    ''' Always shows at least two decimals and at most seven, rounded: 3.5 gives "3.50" and
    ''' 1.123456789 gives "1.1234568".
    ''' </summary>
    Public Function DecimalUpto24Num(ByVal obj As Double) As String
        Return Format(obj, "#######0.00#####")
    End Function

    Function pmsSetProcess(ByVal Title As String, ByVal Details As String) As Integer
        Dim processStr As String = ""
        ' The helper gets ">>", the title, "|PMS|" and the details on its command line. The
        ' returned process id is what pmsCloseProcess and pmsProcessStatus take.
        processStr = Application.StartupPath & "\pmsProgressBar.exe" & " >>" & Title & "|PMS|" & Details
        Dim y As Integer = Shell(processStr, AppWinStyle.Hide)

        Return y

    End Function

    Sub pmsCloseProcess(ByVal procId As Integer)
        Dim PList As New Process
        PList = Process.GetProcessById(procId)
        PList.Kill()
    End Sub

    ''' <summary>
    ''' Returns True, after killing the helper, once its window title is "X". GetProcessById throws
    ''' for an id that is no longer running.
    ''' </summary>
    Function pmsProcessStatus(ByVal procId As Integer, Optional ByVal Details As String = "") As Boolean
        ' Id 0, a helper never started, is Windows' idle process (no window title); Linux has none.
        If procId = 0 Then Return False
        Using PList As Process = Process.GetProcessById(procId)
            If PList.MainWindowTitle = "X" Then
                PList.Kill()
                Return True
            End If
        End Using
        Return False
    End Function

    Sub CopyToExcel(ByRef target As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal folderPath As String, Optional ByRef StRow1 As Object = 2, Optional ByRef StCol1 As Object = 1, Optional ByRef RTitle As Object = Nothing, Optional ByVal myform As Object = Nothing, Optional CSV As Boolean = False, Optional ByVal IsAutoReport As Boolean = False)
        On Error Resume Next
        Dim xlApp As Object, RowCount As Object, StRow As Object, EnRow As Object, StCol As Object, EnCol As Object, RowCnt As Object, ColCnt As Object
        Dim c As Object, r As Object, xlBook As Object, xlSheet As Object, StRowHead As Object, xlMaster As Object, ExRowsMax As Object
        Dim EXSheetplus As Object, check_single_sheet As Object, NewRowCount As Object, MaxRowExl As Object

        Dim objSh, dovrange
        Dim colcnt1
        Dim maxmcol
        Dim pov
        Dim myColH
        Dim ColFlag As Boolean
        Dim nullarr As Object
        Dim cellfont, asRange, exlfilename, exlfolder
        Dim sKrow
        Dim csv_output As Object
        Dim lodj As System.Text.StringBuilder
        Dim csvfolderpath As String
        Dim lsbfp As Integer = 0, flogo, cnt As Object
        Dim Impnor, xx, dblMulcount, yy
        Dim strFile As String
        Dim lastRow As Integer, lastCol As Integer
        Dim isTotalRow As Boolean

        If CSV Then
            csvfolderpath = folderPath
            If Not System.IO.Directory.Exists(csvfolderpath) Then
                System.IO.Directory.CreateDirectory(csvfolderpath)
            End If
            strFile = csvfolderpath & "\Report" & Format(Now, "yyyyMMddhhmmss") & ".csv"
            ' Creates or empties the file; the header and rows are appended afterwards.
            My.Computer.FileSystem.WriteAllText(strFile, "", False)
            lodj = New System.Text.StringBuilder
        End If

        xlApp = CreateObject("Excel.Application")
        MaxRowExl = 65535
        ' Version 12 and above raise the per-chunk row limit.
        If xlApp.Version >= 12 Then
            MaxRowExl = 1000000
        Else
            MaxRowExl = 65535
        End If


        ' The selection is read before the colour scan below, because that scan moves the grid's
        ' current cell. With no range selected, every row from 1 and every column is taken. A
        ' range that starts and ends in the first non-fixed column takes whole rows up to RowSel.
        If target.Row <> target.RowSel Or target.Col <> target.ColSel Then
            If target.Col = target.FixedCols And target.ColSel = target.FixedCols Then
                StRow = 1
                EnRow = target.RowSel
                StCol = 0
                EnCol = target.Cols - 1
                RowCount = Val(EnRow) - Val(StRow) + 1
                ColCnt = target.Cols - 1
            Else
                StRow = IIf(target.Row < target.RowSel, target.Row, target.RowSel)
                EnRow = IIf(target.Row < target.RowSel, target.RowSel, target.Row)
                StCol = target.Col
                EnCol = target.ColSel
                RowCount = Val(EnRow) - Val(StRow) + 1
                ColCnt = Val(EnCol) - Val(StCol) + 1
            End If
        Else
            StRow = 1
            EnRow = target.Rows - 1
            StCol = 0
            EnCol = target.Cols - 1
            RowCount = target.Rows - 1
            ColCnt = target.Cols - 1
        End If

        'Check the color applied if yes then export only that 
        For c = 0 To target.Cols - 1
            target.Row = 1
            target.Col = c
            If target.CellBackColor.Equals(Color.Red) Then
                ColFlag = True
                Exit For
            End If
        Next

        If ColFlag Then
            maxmcol = 0
            For c = StCol To EnCol
                target.Row = 1
                target.Col = c
                If target.CellBackColor.Equals(Color.Red) Or c <= target.FixedCols - 1 Then
                    maxmcol = maxmcol + 1
                    ' ColData 50 is the mark the export loops test for a chosen column.
                    target.ColData(c) = 50
                Else
                    target.ColData(c) = 0
                End If
            Next
            ColCnt = Val(maxmcol)
        Else
            nullarr = 0
            For c = StCol To EnCol
                ' Zero-width columns are never exported, so they are taken off the column count.
                If target.ColWidth(c) = 0 Then
                    nullarr = nullarr + 1
                End If
            Next
            lsbfp = Val(nullarr)
        End If

        ColCnt = ColCnt - lsbfp
        xlBook = CreateObject("Excel.Application")
        xlBook.Workbooks.Add
        xlSheet = xlBook.ActiveWorkbook.Sheets(1)

        Dim aryData(0, ColCnt)
        pov = 0
        For c = StCol To EnCol
            If (ColFlag = False Or target.ColData(c) = 50) And target.ColWidth(c) <> 0 Then
                aryData(0, pov) = target.TextMatrix(0, c)
                If CSV Then
                    lodj.Append(target.TextMatrix(0, c) & ",")
                End If
                pov = pov + 1
            End If
        Next
        ' The header goes in at StRow1, StCol1, which is row 2, column 1 by default. Row 1 takes
        ' the title later.
        xlSheet.Range(xlSheet.Cells(StRow1, StCol1), xlSheet.Cells(StRow1, ColCnt + StCol1)).Value = VB6.CopyArray(aryData)

        If CSV Then
            My.Computer.FileSystem.WriteAllText(strFile, lodj.ToString & vbNewLine, True)
            lodj = New System.Text.StringBuilder
        End If

        StRowHead = StRow1
        ' Rows are written in chunks of MaxRowExl. Example: with a limit of 65535 and 100000 rows,
        ' grid rows 1 to 65535 go first, then 65536 to 100000.
        If RowCount > MaxRowExl Then
            ExRowsMax = RowCount
            StRow1 = StRow1 + 1
            RowCount = MaxRowExl
            EXSheetplus = 1
            check_single_sheet = MaxRowExl
            StRow = 1
            EnRow = RowCount

            RowCnt = 0
            If CSV Then ReDim aryData(ExRowsMax - 1, EnCol - StCol + 1)
            While Not Val(RowCount) > Val(ExRowsMax)
                If Not CSV Then ReDim aryData(RowCount - StRow, EnCol - StCol + 1)
                colcnt1 = 0
                For c = StCol To EnCol
                    myColH = 0
                    If (ColFlag = False Or target.ColData(c) = 50) And target.ColWidth(c) <> 0 Then
                        If Not CSV Then
                            ' For Excel, each column is written on its own as a one-column array.
                            ' For CSV, the columns build up side by side in aryData for the write
                            ' loop at the end.
                            ReDim aryData(RowCount - StRow, 0)
                            colcnt1 = 0
                        End If
                        pov = IIf(CSV, StRow - 1, 0)
                        For r = StRow To EnRow
                            aryData(pov, colcnt1) = target.TextMatrix(r, c)

                            ' A "-" in any cell, or an alignment from 0 to 6, sets the column to
                            ' text format ("@") before the values go in, so Excel keeps them as
                            ' typed.
                            If InStr(UCase(target.TextMatrix(r, c)), "-") > 0 Then
                                myColH = 5
                            End If
                            pov = pov + 1
                        Next r
                        colcnt1 = colcnt1 + 1

                        If target.ColAlignment(c) >= 0 And target.ColAlignment(c) <= 6 Then
                            myColH = 5
                        End If

                        If Not CSV Then

                            If Val(myColH) > 0 Then
                                ' RowCnt counts exported columns and gives the sheet column
                                ' offset.
                                xlSheet.Range(xlSheet.Cells(StRow1, StCol1 + RowCnt), xlSheet.Cells(StRow1 + RowCount - StRow, StCol1 + RowCnt)).NumberFormat = "@"
                            End If

                            xlSheet.Range(xlSheet.Cells(StRow1, StCol1 + RowCnt), xlSheet.Cells(StRow1 + RowCount - StRow, StCol1 + RowCnt)).Value = VB6.CopyArray(aryData)
                        End If

                        RowCnt = RowCnt + 1
                    End If
                Next c

                If RowCount = ExRowsMax Then Exit While
                If RowCount + MaxRowExl > ExRowsMax Then
                    RowCount = ExRowsMax
                    StRow1 = StRow1 + MaxRowExl
                    StRow = StRow + MaxRowExl
                    EnRow = RowCount
                Else
                    RowCount = RowCount + MaxRowExl
                    StRow1 = StRow1 + MaxRowExl
                    StRow = StRow + MaxRowExl
                    EnRow = RowCount
                End If
            End While
        Else
            ' Data starts on the row below the header.
            StRow1 = StRow1 + 1
            RowCnt = 0
            ReDim aryData(RowCount - StRow, EnCol - StCol + 1)
            colcnt1 = 0
            For c = StCol To EnCol
                myColH = 0
                If (ColFlag = False Or target.ColData(c) = 50) And target.ColWidth(c) <> 0 Then
                    If Not CSV Then
                        ReDim aryData(RowCount - StRow, 0)
                        colcnt1 = 0
                    End If
                    pov = 0
                    For r = StRow To EnRow
                        aryData(pov, colcnt1) = target.TextMatrix(r, c)
                        If InStr(UCase(target.TextMatrix(r, c)), "-") > 0 Then
                            myColH = 5
                        End If
                        pov = pov + 1
                    Next r
                    colcnt1 = colcnt1 + 1

                    If target.ColAlignment(c) >= 0 And target.ColAlignment(c) <= 6 Then
                        myColH = 5
                    End If
                    If Not CSV Then
                        If Val(myColH) > 0 Then
                            xlSheet.Range(xlSheet.Cells(StRow1, StCol1 + RowCnt), xlSheet.Cells(StRow1 + RowCount - StRow, StCol1 + RowCnt)).NumberFormat = "@"
                        End If
                        xlSheet.Range(xlSheet.Cells(StRow1, StCol1 + RowCnt), xlSheet.Cells(StRow1 + RowCount - StRow, StCol1 + RowCnt)).Value = VB6.CopyArray(aryData)
                    End If
                    RowCnt = RowCnt + 1
                End If
            Next
        End If

        'Export Header
        For c = 1 To ColCnt + 1
            With xlSheet.cells(StRowHead, c)
                .BorderAround(1)
                .Font.Bold = True
            End With

            'Alignment    
            sKrow = xlSheet.rows.count

            ' Grid alignments 0-2, 3-5 and 6-8 are the left, centre and right groups. Sheet column
            ' c takes grid column c-1, which lines up only when the export starts at grid column 0
            ' and sheet column 1.
            If target.ColAlignment(c - 1) = 0 Or target.ColAlignment(c - 1) = 1 Or target.ColAlignment(c - 1) = 2 Then
                xlSheet.Range(xlSheet.Cells(1, c), xlSheet.Cells(sKrow, c)).HorizontalAlignment = 2
            End If
            If target.ColAlignment(c - 1) = 3 Or target.ColAlignment(c - 1) = 4 Or target.ColAlignment(c - 1) = 5 Then
                xlSheet.Range(xlSheet.Cells(1, c), xlSheet.Cells(sKrow, c)).HorizontalAlignment = 3
            End If
            If target.ColAlignment(c - 1) = 7 Or target.ColAlignment(c - 1) = 6 Or target.ColAlignment(c - 1) = 8 Then
                xlSheet.Range(xlSheet.Cells(1, c), xlSheet.Cells(sKrow, c)).HorizontalAlignment = 4
            End If
        Next c

        ' AutoFit runs before the title is written to A1, so a long title does not widen column A.
        xlBook.cells.EntireColumn.AutoFit()

        If IsNothing(myform) = False Then
            If myform.Label3 IsNot Nothing Then
                xlBook.cells(1, 1) = myform.Label3.Text
            End If
        Else
            ' With no myform, the title comes from a Label3 on the grid's form. When that form has
            ' a single control, the label is looked up two container levels down.
            If target.FindForm.Controls.Count = 1 Then
                xlBook.cells(1, 1) = target.FindForm.Controls(0).Controls(0).Controls("Label3").Text
            Else
                xlBook.cells(1, 1) = target.FindForm.Controls("Label3").Text
            End If
        End If
        xlBook.cells(1, 1).Font.Bold = True

        If Not CSV Then
            xlBook.Visible = True
        Else
            lastRow = aryData.GetLength(0) - 1
            lastCol = aryData.GetLength(1) - 1
            For c = 0 To lastRow
                ' A row with a blank first cell, whose first non-blank cell among columns 1 to 5
                ' reads TOTAL or GRAND TOTAL, is left out of the CSV.
                If aryData(c, 0) = "" Then
                    isTotalRow = False
                    For xx = 1 To 5
                        Dim objnew = aryData(c, xx).ToUpper
                        If objnew.Equals("TOTAL") Or objnew.Equals("GRAND TOTAL") Then
                            isTotalRow = True
                            Exit For
                        ElseIf Not objnew = "" Then
                            Exit For
                        End If
                    Next
                    If isTotalRow Then
                        Continue For
                    End If
                End If
                For yy = 0 To lastCol
                    ' Only a value holding a comma, a quote or a line break is quoted, its quotes doubled.
                    If (aryData(c, yy) & "").IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                        lodj.Append("""" & Replace(aryData(c, yy) & "", """", """""") & """,")
                    Else
                        lodj.Append(aryData(c, yy) & ",")
                    End If
                Next
                My.Computer.FileSystem.WriteAllText(strFile, lodj.ToString & vbNewLine, True)
                lodj = New System.Text.StringBuilder
            Next
            ' Auto reports skip the prompt.
            If Not IsAutoReport Then
                Dim myMessage1 As String = "CSV file is Created in Path :- " & strFile & vbNewLine &
                                            " Do You Want to open ?"
                If MessageBox.Show(myMessage1, "File Created.", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    System.Diagnostics.Process.Start(strFile)
                End If
            End If
        End If
        xlSheet = Nothing
        xlMaster = Nothing
        xlBook = Nothing
        Exit Sub
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
