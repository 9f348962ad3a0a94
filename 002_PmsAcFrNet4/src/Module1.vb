Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Drawing
Imports Microsoft
Imports DAO = Microsoft.Office.Interop.Access.Dao

Module Module1

    ''' <summary>
    ''' Saves captions joined by ":RDCW:" into DefColPos. DefColWidth gets the widths comma-joined,
    ''' then "|P|M|S|", then the row-1 colours as OLE colour numbers. Two columns of widths 1200 and
    ''' 1500 give "1200,1500|P|M|S|" followed by two colours.
    ''' </summary>
    Function JK_SaveReportDefColPos(ByRef P_REPORT As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Con As ADODB.Connection)
        On Error Resume Next
        Dim I As Object
        Dim J As Object
        Dim K As Object
        Dim L As Object
        Dim Str1 As String
        Dim Str2 As String
        Dim Str3 As String
        Dim REC2 As ADODB.Recordset
        REC2 = New ADODB.Recordset
        Dim P_Report1 As Object
        For J = 0 To P_Tgt.Cols - 1
            L = P_Tgt.TextMatrix(0, J)
            K = P_Tgt.ColWidth(J)
            If Str2 = "" Then
                Str2 = L
            Else
                Str2 = Str2 & ":RDCW:" & L
            End If
            If Str3 = "" Then
                Str3 = Val(K)
            Else
                Str3 = Str3 & "," & Val(K)
            End If
            ' Colours come from row 1, so the grid needs at least one data row. With On Error
            ' Resume Next a failing step is skipped, not reported.
            P_Tgt.Row = 1
            P_Tgt.Col = J
            I = ColorTranslator.ToOle(P_Tgt.CellBackColor)
            If Str1 = "" Then
                Str1 = I
            Else
                Str1 = Str1 & "," & I
            End If
        Next J
        ' Nothing is saved for a blank report name or when every caption is empty.
        If LTrim(RTrim(P_REPORT)) = "" Or LTrim(RTrim(Str2)) = "" Then
            Exit Function
        End If
        ' Names are cut to 119 characters here and in JK_GetReportDefColPos, so lookups match what
        ' was saved.
        If Len(Trim(P_REPORT)) > 119 Then
            P_Report1 = Left(P_REPORT, 119)
        Else
            P_Report1 = P_REPORT
        End If
        ' The new row's Sno is the current maximum plus one, or 1 when the table is empty.
        REC2.Open("Select max((Sno)) As Sn From Report", P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
        If Not IsDBNull(REC2.Fields("Sn").Value) Then
            L = REC2.Fields("Sn").Value
        Else
            L = 0
        End If
        REC2.Close()
        L = Val(L) + 1
        ' Quotes are doubled so names containing an apostrophe still match.
        REC2.Open("Select * From Report Where reportname = '" & Replace(LTrim(RTrim(P_Report1)), "'", "''") & "'", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        J = REC2.RecordCount
        ' An existing row keeps its Sno and name; only the layout fields change.
        If J = 0 Then
            REC2.AddNew()
        End If
        If J = 0 Then REC2.Fields("Sno").Value = Val(L)
        If J = 0 Then REC2.Fields("reportname").Value = LTrim(RTrim(P_Report1))
        If LTrim(RTrim(Str2)) <> "" Then
            REC2.Fields("DefColPos").Value = Str2
        End If
        If LTrim(RTrim(Str3)) <> "" Then
            REC2.Fields("DefColWidth").Value = Str3 & "|P|M|S|" & Str1
        End If
        If J = 0 Then REC2.Update() Else REC2.UpdateBatch(AffectEnum.adAffectCurrent)
        If J = 0 Then REC2.Update() Else REC2.UpdateBatch(AffectEnum.adAffectCurrent)
        REC2.Close()
        Exit Function
ErrorHandler:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next
    End Function
    ''' <summary>
    ''' Restores what JK_SaveReportDefColPos wrote. Columns are moved first, so widths and colours,
    ''' indexed by position, land on the reordered columns.
    ''' </summary>
    Function JK_GetReportDefColPos(ByRef P_REPORT As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Con As ADODB.Connection)
        On Error Resume Next
        Dim I As Object
        Dim J As Object
        Dim K As Object
        Dim L As Object
        Dim NewC As Object
        Dim OldC As Object
        Dim Str1 As Object
        Dim C As Object
        Dim D As Object
        Dim Str2 As Object
        Dim Str3 As Object
        Dim REC2 As ADODB.Recordset
        REC2 = New ADODB.Recordset
        Dim P_Report1 As Object
        If Len(Trim(P_REPORT)) > 119 Then
            P_Report1 = Left(P_REPORT, 119)
        Else
            P_Report1 = P_REPORT
        End If
        REC2.Open("Select * From Report Where reportname = '" & Replace(LTrim(RTrim(P_Report1)), "'", "''") & "'", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        C = REC2.RecordCount
        If C > 0 Then
            If REC2.Fields("DefColPos").Value <> "" Then Str2 = REC2.Fields("DefColPos").Value
            If REC2.Fields("DefColWidth").Value <> "" Then Str3 = REC2.Fields("DefColWidth").Value
            ' The part before "|P|M|S|" holds widths and the part after holds colours, both
            ' indexed by column position.
            D = Split(Str3, "|P|M|S|")
            Str1 = D(0) : Str3 = D(1)
            I = Split(Str2, ":RDCW:")
            Str1 = Split(Str1, ",") : Str3 = Split(Str3, ",")
            ' Saved caption J is searched for from position J rightward, since positions left of J
            ' are already placed. Matching is trimmed and case-insensitive, and the first match
            ' wins. A caption not found leaves that slot as it is.
            For J = LBound(I) To UBound(I)
                K = I(J)
                For L = J To P_Tgt.Cols - 1
                    OldC = P_Tgt.TextMatrix(0, L)
                    If UCase(LTrim(RTrim(K))) = UCase(LTrim(RTrim(OldC))) Then
                        If L <> J Then P_Tgt.ColPosition(L) = J
                        Exit For
                    End If
                Next L
            Next J
            For J = LBound(Str1) To UBound(Str1)
                NewC = Str1(J)
                OldC = Str3(J)
                P_Tgt.ColWidth(J) = Val(NewC)
                ' An empty colour entry leaves the cell colour as it is.
                If LTrim(RTrim(OldC)) <> "" Then
                    P_Tgt.Row = 1
                    P_Tgt.Col = J
                    P_Tgt.CellBackColor = ColorTranslator.FromOle(OldC)
                End If
            Next J
        End If
        REC2.Close()
    End Function
    ''' <summary>
    ''' Rewrites the file in place through kk1.txt in the same folder, overwriting any file of that
    ''' name. The path must contain a backslash.
    ''' </summary>
    Sub K_Change_Text_File(ByRef fname As String)
        On Error Resume Next
        Dim mystream As Object
        Dim s1 As Object
        Dim myfile As Object
        Dim fname1 As Object
        fname1 = Mid(fname, 1, InStrRev(fname, "\") - 1) & "\kk1.txt"
        myfile = CreateObject("Scripting.FileSystemObject")
        ' Mode 1 opens for reading; format 0 reads ASCII.
        mystream = myfile.OpenTextFile(fname, 1, 0)
        If mystream Is Nothing Then Exit Sub
        s1 = myfile.createTextFile(fname1, True)
        Dim strBuffer As Object
        Do While Not mystream.AtEndOfStream = True
            strBuffer = mystream.readline
            strBuffer = K_Check_Invalid_Char1(strBuffer)
            s1.writeline(strBuffer)
            strBuffer = "" 'read the line from the text file and
            'write it to the destination file.
        Loop
        ' The source is closed before it is deleted, and the copy is closed before it is renamed
        ' onto the original name.
        mystream.close()
        myfile.deletefile(fname, True)
        s1.Close()
        Rename(fname1, fname)
        myfile = Nothing
    End Sub
    ''' <summary>
    ''' Despite the names, single-character rows of the invalidchar table are the characters kept;
    ''' any other non-space character is dropped, or replaced by K_Replace_Char when one is given.
    ''' </summary>
    Public Function K_Check_Invalid_Char1(ByRef target As Object, Optional ByRef K_Replace_Char As String = "") As String
        On Error Resume Next
        Dim J As Object
        Dim K As Object
        Dim I As Object
        Dim C As Object
        Dim RS2, K_Invalid_Char As DAO.Recordset
        Dim C2 As Object
        Dim K_Valid_Char As Object
        Dim K_Invalid_Char1 As Object
        ' The table is re-read on every call, so K_Change_Text_File reads it once per line of the
        ' file.
        K_Invalid_Char = Db.OpenRecordset("invalidchar", DAO.RecordsetTypeEnum.dbOpenTable)
        RS2 = Db.OpenRecordset("invalidchar", DAO.RecordsetTypeEnum.dbOpenTable)
        K_Invalid_Char.MoveFirst()
        Dim K_Invalid_Chars
        Dim L As Object
        Dim K_Valid_Chars, KStr As Object
        Do While Not K_Invalid_Char.EOF
            ' Only one- and two-character kchar entries are used; longer entries are ignored.
            If Len(K_Invalid_Char.Fields("kchar").Value) = 1 Then
                K_Invalid_Chars = K_Invalid_Chars & K_Invalid_Char.Fields("kchar").Value
            ElseIf Len(K_Invalid_Char.Fields("kchar").Value) = 2 Then
                KStr = KStr & K_Invalid_Char.Fields("kchar").Value & ","
            End If
            K_Invalid_Char.MoveNext()
        Loop
        K_Invalid_Char.Close()
        RS2.Close()
        ' Drops the trailing comma left by the loop, so "AB,CD," becomes "AB,CD".
        If Len(KStr) > 2 Then
            If InStr(KStr, ",") > 0 Then
                KStr = Mid(KStr, 1, Len(KStr) - 1)
            End If
        End If
        For J = 1 To Len(target)
            ' Spaces (code 32) are always kept, whatever the table holds.
            If Asc(Mid(target, J, 1)) <> 32 Then
                L = Mid(target, J, 1)
                If InStr(1, K_Invalid_Chars, L) > 0 Then
                    K_Valid_Chars = K_Valid_Chars & Mid(target, J, 1)
                Else
                    K_Invalid_Char1 = K_Invalid_Char1 & Mid(target, J, 1)
                    If K_Replace_Char <> "" Then K_Valid_Chars = K_Valid_Chars & K_Replace_Char
                End If
            ElseIf Asc(Mid(target, J, 1)) = 32 Then
                K_Valid_Chars = K_Valid_Chars & Mid(target, J, 1)
            End If
        Next J
        ' Each two-character entry is compared case-insensitively at every position of the
        ' filtered text, and each pass's output feeds the next entry.
        C = Split(KStr, ",")
        For K = LBound(C) To UBound(C)
            For I = 1 To Len(K_Valid_Chars)
                L = UCase(Mid(K_Valid_Chars, I, 2))
                If C2 = 1 Then
                    C2 = 0
                ElseIf UCase(C(K)) = L Then
                    C2 = 1
                Else
                    K_Valid_Char = K_Valid_Char & Mid(K_Valid_Chars, I, 1)
                End If
            Next I
            K_Valid_Chars = K_Valid_Char
            K_Valid_Char = ""
        Next K
        K_Check_Invalid_Char1 = K_Valid_Chars
    End Function
    Function Sk_GridPrintPreview(ByVal P_RptName As String, ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_ReportTitle As String, Optional ByVal P_CompanyHeader As Long = 0, Optional ByVal P_ReportHeader As Long = 0, Optional ByVal P_PageFooter As Long = 0, Optional ByVal P_NoofPages As Long = 0, Optional ByVal P_ReportDateTime As Long = 0, Optional ByVal P_ReportDatetimeLocation As String = "", Optional ByVal P_Font As Long = 0, Optional ByVal P_Orientation As Long = 0) As Long
        On Error Resume Next
        With P_ModVoucher.Sk_FrmReport
            Dim I As Object
            Dim J As Object
            Dim K As Object
            Dim L As Object
            Dim ColW As Object
            Dim VW As Object
            Dim PW As Object
            Dim TW As Object
            Dim HStr As Object
            Dim Str As Object
            Dim RW As Object
            Dim ColPos As Object
            Dim M As Object
            Dim N As Object
            Dim Lev As Object
            Dim Ck As Object
            Dim RPStr As Object
            Dim Ckc As Object
            Dim Ckr As Object
            Dim X(4) As Object
            Dim Str1 As Object
            Dim HPos As Object
            Dim Hd As Object
            Dim Gc As Object
            Dim Str2 As Object
            Dim Str3 As String
            Dim REC1 As ADODB.Recordset
            Dim REC2 As ADODB.Recordset
            Dim ReportName As String
            Dim Wd As Long
            Dim CWd As Object
            Dim V3 As Object
            Dim F As Object
            Dim C As Object
            Dim L1 As Object
            Dim Str4 As Object

            Wd = 0

            ' Font size defaults to 10 and also drives the character-width sums.
            If P_Font = 0 Then P_Font = 10
            If P_Font = 0 Then L = 10 Else L = P_Font
            ' Page width in characters is 90, or 120 when P_Orientation is 2.
            ColW = 90
            If P_Orientation = 2 Then ColW = 120
            TW = (Val(ColW) * 1000) / Val(L)
            TW = Fix(Val(TW))
            RW = P_Tgt.Row : HPos = P_Tgt.RowSel : ColPos = P_Tgt.Col : Hd = P_Tgt.ColSel : VW = 0
            ' A selection of a single row means all data rows (1 to Rows-1, row 0 being captions);
            ' a single column means all columns.
            If Val(RW) = Val(HPos) Then RW = 1 : HPos = P_Tgt.Rows - 1
            If Val(ColPos) = Val(Hd) Then ColPos = 0 : Hd = P_Tgt.Cols - 1
            ' If any column in range has a red row-1 cell, VW becomes 5 and only red columns are
            ' printed. Otherwise every column in range is printed.
            For M = ColPos To Hd
                P_Tgt.Row = 1 : P_Tgt.Col = M
                If P_Tgt.CellBackColor = Color.Red Then VW = 5 : Exit For
            Next M
            PW = 0 : TW = 0 : Str3 = "" : Gc = "" : Lev = 0
            For M = ColPos To Hd
                P_Tgt.Row = 1 : P_Tgt.Col = M
                If VW = 0 Or P_Tgt.CellBackColor = Color.Red Then
                    CWd = P_Tgt.ColWidth(M)
                    If CWd < -1 Then CWd = 1000
                    ' Column width in characters is the grid width divided by font size times 12;
                    ' a width of 1200 at font 10 gives 10 characters.
                    K = CWd / (L * 12)
                    Wd = Fix(Val(K)) : PW = Val(PW) + Val(Wd)
                    ' A group closes at M when the running total equals the page width. If the
                    ' total goes past it, the group closes at M-1 and the next one starts at M.
                    If Val(PW) = Val(ColW) Then
                        N = M : Str1 = Val(Gc) & "-" & Val(N) : Gc = M + 1 : PW = 0 : Lev = 0
                        If Str3 = "" Then Str3 = Str1 Else Str3 = Str3 & "," & Str1
                    ElseIf Val(PW) > Val(ColW) Then
                        N = M - 1 : Str1 = Val(Gc) & "-" & Val(N) : Gc = M : PW = 0 : Lev = 0
                        If Str3 = "" Then Str3 = Str1 Else Str3 = Str3 & "," & Str1
                    End If
                End If
                Lev = Lev + 1
            Next M
            ' After the loop M is Hd+1, so the last group always ends at Hd; Str3 ends up like
            ' "0-7,8-12".
            N = M - 1 : Str1 = Val(Gc) & "-" & Val(N) : PW = 0 : Lev = 0
            If Str3 = "" Then Str3 = Str1 Else Str3 = Str3 & "," & Str1
            Str2 = Split(Str3, ",")
            REC1 = New ADODB.Recordset : REC2 = New ADODB.Recordset

            ' GridData is emptied first so the report sees only the groups written in this call,
            ' numbered by Sno from 1.
            REC1.Open("Delete * From GridData", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
            For I = LBound(Str2) To UBound(Str2)

                Ck = Str2(I)
                Ck = Split(Ck, "-")
                Ckc = Val(Ck(0))
                Ckr = Val(Ck(1))

                '''''''''''''''''''''''''''''''''''For colname
                Gc = ""
                HStr = "" : Ck = 0
                For M = Ckc To Ckr
                    P_Tgt.Row = 1 : P_Tgt.Col = M
                    If VW = 0 Or P_Tgt.CellBackColor = Color.Red Then
                        CWd = P_Tgt.ColWidth(M)
                        If CWd < -1 Then CWd = 1000
                        Ck = Val(Ck) + Val(CWd)
                        K = CWd / (L * 12)
                        K = Fix(Val(K))
                        Str = LTrim(RTrim(P_Tgt.TextMatrix(0, M)))
                        V3 = Len(Trim(Str))
                        ' Alignment 7 is right-aligned: padding goes on the left with one trailing
                        ' space. Other alignments pad on the right. For K = 10 and "Amount", right
                        ' gives 3 spaces + Amount + 1 space, and left gives Amount + 4 spaces.
                        If P_Tgt.ColAlignment(M) = 7 Then
                            ' Text as long as the column is cut to K-2 characters between single
                            ' spaces (right-aligned) or K-1 characters plus a space
                            ' (left-aligned), so columns stay exactly K wide.
                            If V3 >= K Then
                                RPStr = Space(1) & Left(Str, Val(K - 2)) & Space(1)
                            Else
                                RPStr = Space(Val(K - V3 - 1)) & Str & Space(1)
                            End If
                        Else
                            If V3 >= K Then
                                RPStr = Left(Str, Val(K - 1)) & Space(1)
                            Else
                                RPStr = Str & Space(Val(K - V3))
                            End If
                        End If
                        If HStr = "" Then
                            HStr = RPStr
                        Else
                            HStr = HStr & RPStr
                        End If
                    End If
                Next M
                '''''''''''''''''''''''''''''''''''For Grid Data 
                For J = RW To HPos
                    ' A blue cell in column 0 marks a separator row, printed as a dash line of 90,
                    ' 133 or 50 characters by orientation. As the first row it becomes 10 blanks
                    ' instead.
                    P_Tgt.Col = 0 : P_Tgt.Row = J
                    N = 0
                    If P_Tgt.CellBackColor = Color.Blue Then
                        If P_Orientation = 1 Then
                            TW = New String("-"c, 90)
                        ElseIf P_Orientation = 2 Then
                            TW = New String("-"c, 133)
                        Else
                            TW = New String("-"c, 50)
                        End If
                        ' Data is built as HTML joined by <BR>. Padding uses &nbsp; because HTML
                        ' would collapse runs of plain spaces; the header line uses plain spaces.
                        If Gc = "" Then
                            Gc = RG_FillSpace(10)
                        Else
                            Gc = Gc & "<BR>" & TW
                        End If
                    Else
                        RPStr = "" : L1 = 0 : Str4 = "" : C = 0
                        For M = Ckc To Ckr
                            CWd = P_Tgt.ColWidth(M)
                            If CWd < -1 Then CWd = 1000
                            K = CWd / (L * 12)
                            K = Fix(Val(K))
                            P_Tgt.Row = J : P_Tgt.Col = M
                            ' Yellow cells print bold. The 7 taken from the length is the size of
                            ' "<b></b>", so padding counts only the visible text.
                            If P_Tgt.CellBackColor = Color.Yellow Then
                                If VW = 0 Then
                                    Str = "<b>" & LTrim(RTrim(P_Tgt.TextMatrix(J, M))) & "</b>"
                                    V3 = Len(Trim(Str))
                                    V3 = V3 - 7
                                    If P_Tgt.ColAlignment(M) = 7 Then
                                        If V3 >= K Then
                                            F = RG_FillSpace(1) & Left(Str, Val(K - 2)) & RG_FillSpace(1)
                                        Else
                                            F = RG_FillSpace(K - V3 - 1) & Str & RG_FillSpace(1)
                                        End If
                                    Else
                                        If V3 >= K Then
                                            F = Left(Str, Val(K - 1)) & RG_FillSpace(1)
                                        Else
                                            F = Str & RG_FillSpace(K - V3)
                                        End If
                                    End If
                                    If RPStr = "" Then RPStr = F Else RPStr = RPStr & F
                                    C = K
                                Else
                                    P_Tgt.Row = 1
                                    P_Tgt.Col = M
                                    If VW = 0 Or P_Tgt.CellBackColor = Color.Red Then
                                        Str = "<b>" & LTrim(RTrim(P_Tgt.TextMatrix(J, M))) & "</b>"
                                        V3 = Len(Trim(Str))
                                        V3 = V3 - 7
                                        If P_Tgt.ColAlignment(M) = 7 Then
                                            If V3 >= K Then
                                                F = RG_FillSpace(1) & Left(Str, Val(K - 2)) & RG_FillSpace(1)
                                            Else
                                                F = RG_FillSpace(K - V3 - 1) & Str & RG_FillSpace(1)
                                            End If
                                        Else
                                            If V3 >= K Then
                                                F = Left(Str, Val(K - 1)) & RG_FillSpace(1)
                                            Else
                                                F = Str & RG_FillSpace(K - V3)
                                            End If
                                        End If
                                        If RPStr = "" Then RPStr = F Else RPStr = RPStr & F
                                        C = K
                                    End If
                                End If
                            Else
                                P_Tgt.Row = 1 : P_Tgt.Col = M
                                If VW = 0 Or P_Tgt.CellBackColor = Color.Red Then
                                    Str = LTrim(RTrim(P_Tgt.TextMatrix(J, M)))
                                    V3 = Len(Trim(Str))
                                    If P_Tgt.ColAlignment(M) = 7 Then
                                        If V3 >= K Then
                                            F = RG_FillSpace(1) & Left(Str, Val(K - 2)) & RG_FillSpace(1)
                                        Else
                                            F = RG_FillSpace(K - V3 - 1) & Str & RG_FillSpace(1)
                                        End If
                                    Else
                                        If V3 >= K Then
                                            F = Left(Str, Val(K - 1)) & RG_FillSpace(1)
                                        Else
                                            F = Str & RG_FillSpace(K - V3)
                                        End If
                                    End If
                                    If RPStr = "" Then RPStr = F Else RPStr = RPStr & F
                                    C = K
                                ElseIf P_Tgt.CellBackColor = Color.Magenta Then

                                    ' In red-only mode a magenta cell goes to a second line, Str4,
                                    ' sized to the last printed column width C. A non-empty Str4
                                    ' has its last C characters replaced, putting the text under
                                    ' that column.
                                    If VW > 0 Then
                                        X(2) = C
                                        Str = LTrim(RTrim(P_Tgt.TextMatrix(J, M)))
                                        V3 = Len(Trim(Str))
                                        If V3 > X(2) Then
                                            F = Left(Str, Val(X(2) - 1)) & RG_FillSpace(1)
                                        Else
                                            F = Str & RG_FillSpace(X(2) - V3)
                                        End If
                                        If Str4 = "" Then
                                            Str4 = F
                                        Else
                                            X(0) = Len(Str4)
                                            X(1) = X(0) - X(2)
                                            X(3) = Left(Str4, Val(X(1)))
                                            Str4 = X(3) & F
                                        End If
                                        ' L1 flags that the second line is emitted after this row.
                                        L1 = 5
                                    End If
                                End If
                                ' Row 1 is current here, so every printed red column pads Str4 by
                                ' its width to keep the second line aligned with the first.
                                If VW > 0 And P_Tgt.CellBackColor = Color.Red Then
                                    If Str4 = "" Then
                                        Str4 = RG_FillSpace(K)
                                    Else
                                        Str4 = Str4 & RG_FillSpace(K)
                                    End If
                                End If
                            End If
                        Next M
                        If Gc = "" Then
                            Gc = RPStr
                        Else
                            Gc = Gc & "<BR>" & RPStr
                        End If
                        If Val(L1) > 0 And VW > 0 Then
                            If Gc = "" Then
                                Gc = Str4
                            Else
                                Gc = Gc & "<BR>" & Str4
                            End If
                        End If
                    End If
                Next J
                REC1.Open("Select * From GridData", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                REC1.AddNew()
                REC1.Fields("Sno").Value = Val(I) + 1
                REC1.Fields("Header").Value = HStr
                REC1.Fields("Griddata").Value = Gc

                If P_CompanyHeader = 0 Then
                    REC1.Fields("CompanyHeader").Value = False
                Else
                    REC1.Fields("CompanyHeader").Value = True
                End If

                If P_ReportHeader = 0 Then
                    REC1.Fields("ReportHeader").Value = False
                Else
                    REC1.Fields("ReportHeader").Value = True
                End If
                If P_PageFooter = 0 Then
                    REC1.Fields("PageFooter").Value = False
                Else
                    REC1.Fields("PageFooter").Value = True
                End If
                If P_NoofPages = 0 Then
                    REC1.Fields("Noofpages").Value = False
                Else
                    REC1.Fields("Noofpages").Value = True
                End If
                If P_ReportDateTime = 0 Then
                    REC1.Fields("Reportdatetime").Value = False
                Else
                    REC1.Fields("Reportdatetime").Value = True
                End If
                If Val(P_Font) > 0 Then
                    REC1.Fields("FontSize").Value = Val(P_Font)
                Else
                    REC1.Fields("FontSize").Value = 10
                End If
                If LTrim(RTrim(P_ReportDatetimeLocation)) <> "" Then
                    REC1.Fields("ReportdatetimeLocation").Value = P_ReportDatetimeLocation
                End If
                REC1.Update()
                REC1.Close()
            Next I
            .Text = "Print Preview"
            REC1.Open("Select * From GridData", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            REC2.Open("Select * From  Company", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ReportName = WArea & "\" & P_RptName
            ' The layout file is looked up in the WArea folder and opened as a temporary copy.
            .SK_Report.Load(ReportName, CrystalDecisions.[Shared].OpenReportMethod.OpenReportByTempCopy)
            ' Table 0 takes GridData and table 1 takes Company; the order must match the layout's
            ' tables.
            .SK_Report.Database.Tables(0).SetDataSource(REC1)
            .SK_Report.Database.Tables(1).SetDataSource(REC2)
            .SK_Report.SummaryInfo.ReportTitle = P_ReportTitle
            If P_Orientation = 1 Then .SK_Report.PrintOptions.PaperOrientation = CrystalDecisions.[Shared].PaperOrientation.Portrait
            If P_Orientation = 2 Then .SK_Report.PrintOptions.PaperOrientation = CrystalDecisions.[Shared].PaperOrientation.Landscape
            ' These objects must exist by these names in the layout; each is stretched to the
            ' printable page width for the chosen orientation.
            .SK_Report.ReportDefinition.ReportObjects("Header1").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Griddata1").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("name1").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Text1").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Text2").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Text3").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Text4").Width = .SK_Report.PrintOptions.PageContentWidth
            .SK_Report.ReportDefinition.ReportObjects("Text6").Width = .SK_Report.PrintOptions.PageContentWidth
            .CrystalReportViewer1.ReportSource = .SK_Report
            .CrystalReportViewer1.RefreshReport()
            .CrystalReportViewer1.Zoom(1)
            ' The dialog is modal, so the report is closed only after the preview window is
            ' dismissed.
            .ShowDialog()
            .SK_Report.Close()
            REC1.Close()
            REC2.Close()
        End With
        P_ModVoucher.Sk_FrmReport.Close()
    End Function
    ''' <summary>
    ''' Returns sp copies of "&amp;nbsp;", which is one visible space each but six characters long.
    ''' Zero or a negative count gives an empty string.
    ''' </summary>
    Function RG_FillSpace(ByVal sp As Integer) As String
        Dim I As Integer
        Dim Str As String = ""
        For I = 1 To sp
            If Str = "" Then
                Str = "&nbsp;"
            Else
                Str = Str & "&nbsp;"
            End If
        Next
        Return Str
    End Function
End Module
