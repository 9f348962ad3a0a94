Partial Public Class Main

    ''' <summary>
    ''' Handles a key pressed in a numeric document-number box. Up and PageUp step back, Down and
    ''' PageDown step forward, Insert fills a new number, and any other key applies rights for the
    ''' typed number. KeyCode is ByRef and is replaced by the validated code. The function always
    ''' returns Nothing.
    ''' </summary>
    Friend Function JK_PrevMultiIntSno(ByRef KeyCode As Short, ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, _
                                 ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByVal P_Date As Date = #12:00:00 AM#, Optional ByRef DFd As String = "", Optional ByRef P_Insert As Integer = 0)
        On Error Resume Next

        Dim TotalRecs As Integer
        Dim Dval As String
        Dim SqlStr As String
        Dim SqlStr1 As String
        Dim SqlStr2 As String
        Dim P_Modify As String = ""
        JK_PrevMultiIntSno = Nothing

        ' The key goes through JK_RightsKeyValidate first. Its returned code picks the branch
        ' below, and P_Modify comes back holding the text tested for "Modify" and "Entry".
        KeyCode = JK_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False, P_Modify)
        Dim MyRec As New ADODB.Recordset

        Dim Vno As String
        Vno = P_Nbox.Text() 'VoucherNo

        Dim SCondn As String

        Dim ValuedFd As String

        ' Up takes the nearest lower number; PageUp jumps to the tenth row of the same query.
        ' Example: with 50 in the box and 30 and 41 to 49 on file, Up gives 49 and PageUp gives
        ' 30. With a date field the rows are ordered by date first, so "previous" means the
        ' latest-dated row below the number.
        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Then
            If DFd.Trim <> "" Then
                ' val() compares the stored text as a number, and Val(Vno) turns non-numeric box
                ' text into 0, so "abc" behaves like 0.
                SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where  val([" & Fd1 & "]) < (" & Val(Vno) & ") Order By " & DFd & " DESC,[" & Fd1 & "] DESC"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Else
                SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where val([" & Fd1 & "]) < (" & Val(Vno) & ") Order By [" & Fd1 & "] DESC"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If


            If KeyCode = Keys.PageUp Then
                MyRec.MoveLast()
            End If

            ' When no lower number exists the recordset is empty, and the box and buttons stay
            ' unchanged.
            If MyRec.EOF = False Then
                If DFd.Trim <> "" Then
                    ValuedFd = MyRec.Fields(DFd).Value

                    ' Only a True result moves the box and resets the buttons. On False nothing
                    ' changes, so navigation stops short of that record.
                    If JK_DateWiseRights(LoginOperator, Tbl, DFd, ValuedFd, P_Nbox.FindForm, P_Cnn) = True Then
                        'Modify Rights Operator Is Not Same
                        If MyRec.Fields(Fd1).Value <> "" Then
                            P_Nbox.Text = MyRec.Fields(Fd1).Value
                        End If

                        JK_SetModifyRights(P_Nbox.FindForm(), 1, True, ValuedFd, DFd, Tbl)

                    Else
                        'Rights Not Allowed Automatically Perform (-:
                        'Ok No Problem Search Move Next To Present Operator

                    End If
                Else
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If
                    ' Without a date field, rights come only from the P_Modify text returned by
                    ' the key check.
                    If InStr(P_Modify, "Modify") > 0 Then
                        JK_SetModifyRights(P_Nbox.FindForm(), False, False)
                    Else
                        JK_SetModifyRights(P_Nbox.FindForm(), 1, True)
                    End If

                End If
            End If
            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If

        ElseIf KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then

            If DFd.Trim <> "" Then
                SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where val([" & Fd1 & "]) > (" & Val(Vno) & ") Order By " & DFd & ",[" & Fd1 & "]"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Else
                SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where val([" & Fd1 & "]) > (" & Val(Vno) & ") Order By [" & Fd1 & "]"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If

            If KeyCode = Keys.PageDown Then
                MyRec.MoveLast()
            End If

            If MyRec.EOF = False Then
                If DFd.Trim <> "" Then
                    ValuedFd = MyRec.Fields(DFd).Value

                    If JK_DateWiseRights(LoginOperator, Tbl, DFd, ValuedFd, P_Nbox.FindForm(), P_Cnn) = True Then
                        'Modify Rights Operator Is Not Same
                        If MyRec.Fields(Fd1).Value.ToString <> "" Then
                            P_Nbox.Text = MyRec.Fields(Fd1).Value
                        End If

                        JK_SetModifyRights(P_Nbox.FindForm(), 1, True, ValuedFd, DFd, Tbl)

                    Else
                        'Rights Not Allowed Automatically Perform (-:
                        'Ok No Problem Search Move Next To Present Operator

                    End If
                Else
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If
                    If InStr(P_Modify, "Modify") > 0 Then
                        JK_SetModifyRights(P_Nbox.FindForm(), False, False)
                    Else
                        JK_SetModifyRights(P_Nbox.FindForm(), 1, True)
                    End If
                End If
            End If
            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If

        ElseIf KeyCode = Keys.Insert Then
            ' Insert issues a new number only when P_Insert is 0; any other value leaves the box
            ' as it is.
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiIntSNo(Fd1, Tbl, P_Cnn, P_Date, DFd)
                JK_SetModifyRights(P_Nbox.FindForm(), 1, False)
            End If

        Else
            ' Any other key looks the typed number up by numeric value. A number not on file is
            ' handled as new and gets (False, True).
            If DFd.Trim <> "" Then
                SqlStr1 = "Select * From " & Tbl & " Where val([" & Fd1 & "]) = (" & Val(P_Nbox.Text) & ")"
                MyRec.Open(SqlStr1, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ' RecordCount is meaningful here because the cursor is static; a forward-only
                ' cursor would report -1.
                TotalRecs = MyRec.RecordCount

                If TotalRecs > 0 Then
                    ValuedFd = MyRec.Fields(DFd).Value


                    If JK_DateWiseRights(LoginOperator, Tbl, DFd, ValuedFd, P_Nbox.FindForm(), P_Cnn) = False Then
                        'Modify Rights Operator Is Not Same
                        JK_SetModifyRights(P_Nbox.FindForm(), False, False, ValuedFd, DFd, Tbl)
                    Else
                        'Rights Not Allowed Automatically Perform (-:
                        'Ok No Problem Search Move Next To Present Operator
                        JK_SetModifyRights(P_Nbox.FindForm(), 1, True, ValuedFd, DFd, Tbl)

                    End If
                Else
                    ' No row was read, so ValuedFd is still Nothing when it is passed on.
                    JK_SetModifyRights(P_Nbox.FindForm(), False, True, ValuedFd, DFd, Tbl)
                End If


                If Not MyRec Is Nothing Then
                    MyRec.Close()
                End If

            Else
                ' Modify is tested before Entry, so a P_Modify holding both words takes the Modify
                ' case.
                If InStr(P_Modify, "Modify") > 0 Then
                    JK_SetModifyRights(P_Nbox.FindForm(), False, False)
                ElseIf InStr(P_Modify, "Entry") > 0 Then
                    JK_SetModifyRights(P_Nbox.FindForm(), False, True)
                Else
                    JK_SetModifyRights(P_Nbox.FindForm(), 1, True)
                End If

            End If
        End If
        If Not MyRec.EOF Then

            If DFd.Trim = "" Then


                If MyRec.Fields(Fd1).Value.ToString <> "" Then
                    P_Nbox.Text = MyRec.Fields(Fd1).Value
                End If

            End If


        End If

        If Not MyRec Is Nothing Then
            MyRec.Close()
        End If

        TotalRecs = Nothing
        Dval = Nothing
        SqlStr = Nothing
        P_Modify = Nothing
        MyRec = Nothing

        SqlStr1 = Nothing
        SqlStr2 = Nothing
    End Function


    ''' <summary>
    ''' Follows the same flow as JK_PrevMultiIntSno but calls Sk_ModOperator. The number column is
    ''' compared as stored, without val(), so it is meant for a column holding numbers.
    ''' </summary>
    Friend Function SK_PrevMultiIntSno(ByRef KeyCode As Short, ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, _
                                 ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Date = #12:00:00 AM#, Optional ByRef DFd As String = "", Optional ByRef P_Insert As Integer = 0)
        On Error Resume Next

        Dim TotalRecs As Integer
        Dim Dval As String
        Dim ST, SqlStr As String
        Dim SqlStr1 As String
        Dim SqlStr2 As String
        Dim P_Modify As String = ""

        SK_PrevMultiIntSno = Nothing

        KeyCode = Sk_ModOperator.Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False, P_Modify)

        Dim MyRec As New ADODB.Recordset

        Dim Vno As String
        Vno = P_Nbox.Text() 'VoucherNo

        Dim SCondn As String

        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Then
            ' Because of On Error Resume Next, the reset to the default cursor below still runs
            ' when the query fails.
            Cursor.Current = Cursors.WaitCursor
            MyRec = New ADODB.Recordset
            If DFd.Trim <> "" Then
                SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] < (" & Val(Vno) & ") Order By " & DFd & " DESC,[" & Fd1 & "] DESC"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Else
                SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] < (" & Val(Vno) & ") Order By [" & Fd1 & "] DESC"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If

            If KeyCode = Keys.PageUp Then
                MyRec.MoveLast()
            End If

            If DFd.Trim <> "" Then

                If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = True Then
                    'Modify Rights Operator Is Not Same
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If

                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, True, MyRec.Fields(DFd).Value, DFd, Tbl)
                Else
                    'Rights Not Allowed Automatically Perform (-:
                    'Ok No Problem Search Move Next To Present Operator

                End If
            ElseIf MyRec.EOF = False Then
                If MyRec.Fields(Fd1).Value.ToString <> "" Then
                    P_Nbox.Text = MyRec.Fields(Fd1).Value
                End If

                If InStr(P_Modify, "Modify") > 0 Then
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), False, False)
                Else
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, True)
                End If
            End If

            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If
            Cursor.Current = Cursors.Default

        ElseIf KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then
            Cursor.Current = Cursors.WaitCursor
            MyRec = New ADODB.Recordset

            If DFd.Trim <> "" Then
                SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] > (" & Val(Vno) & ") Order By " & DFd & ",[" & Fd1 & "]"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Else
                SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] > (" & Val(Vno) & ") Order By [" & Fd1 & "]"
                MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If

            If KeyCode = Keys.PageDown Then
                MyRec.MoveLast()
            End If

            If DFd.Trim <> "" Then

                If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = True Then
                    'Modify Rights Operator Is Not Same
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If

                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, True, MyRec.Fields(DFd).Value, DFd, Tbl)

                Else
                    'Rights Not Allowed Automatically Perform (-:
                    'Ok No Problem Search Move Next To Present Operator

                End If
            ElseIf MyRec.EOF = False Then
                If MyRec.Fields(Fd1).Value.ToString <> "" Then
                    P_Nbox.Text = MyRec.Fields(Fd1).Value
                End If
                If InStr(P_Modify, "Modify") > 0 Then
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), False, False)
                Else
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, True)
                End If
            End If
            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If
            Cursor.Current = Cursors.Default

        ElseIf KeyCode = Keys.Insert Then
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiIntSNo(Fd1, Tbl, P_Cnn, P_Date, DFd)
                Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False)
            End If
        Else

            MyRec = New ADODB.Recordset


            If DFd.Trim <> "" Then
                SqlStr1 = "Select * From " & Tbl & " Where [" & Fd1 & "] = (" & Val(P_Nbox.Text) & ")"
                MyRec.Open(SqlStr1, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                TotalRecs = MyRec.RecordCount

                If TotalRecs > 0 Then

                    If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = False Then
                        'Modify Rights Operator Is Not Same
                        Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), False, False, MyRec.Fields(DFd).Value, DFd, Tbl)
                    Else
                        'Rights Not Allowed Automatically Perform (-:
                        'Ok No Problem Search Move Next To Present Operator
                        Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, MyRec.Fields(DFd).Value, DFd, Tbl)

                    End If


                Else
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, Nothing, DFd, Tbl)
                End If


                If Not MyRec Is Nothing Then
                    MyRec.Close()
                End If

            Else
                If InStr(P_Modify, "Modify") > 0 Then
                    JK_SetModifyRights(P_Nbox.FindForm(), False, False)
                ElseIf InStr(P_Modify, "Entry") > 0 Then
                    JK_SetModifyRights(P_Nbox.FindForm(), False, True)
                Else
                    JK_SetModifyRights(P_Nbox.FindForm(), 1, True)
                End If
            End If

        End If

        TotalRecs = Nothing
        Dval = Nothing
        ST = Nothing
        SqlStr = Nothing
        P_Modify = Nothing
        MyRec = Nothing

        SqlStr1 = Nothing
        SqlStr2 = Nothing
    End Function

    ''' <summary>
    ''' Navigates numbers made of a prefix and a numeric part, such as "INV25" with prefix "INV".
    ''' Keys work as in SK_PrevMultiIntSno, but Insert uses SK_NewMultiSeriesNo with P_Startno.
    ''' </summary>
    Friend Function SK_PrevMultiStrSno(ByRef KeyCode As Integer, ByRef P_Nbox As TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, _
                                 ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Date = #12:00:00 AM#, Optional ByRef DFd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0)
        On Error Resume Next

        Dim Rno As Integer
        Dim TotalRecs As Integer
        Dim Dval As String
        Dim ST, SqlStr As String
        Dim SqlStr1 As String
        Dim SqlStr2 As String

        Dim P_Modify As String = ""

        KeyCode = Sk_ModOperator.Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False, P_Modify)

        Dim MyRec As New ADODB.Recordset

        Dim PfxLen As Integer
        Dim preText As String
        Dim searchText As String
        PfxLen = P_Prf.Trim.Length
        ' Doubling single quotes keeps the prefix inside the SQL string literal, and the trailing
        ' % makes LIKE match every number that starts with the prefix. An empty prefix gives "%",
        ' which matches every non-null number.
        preText = Replace(P_Prf, "'", "''") & "%"

        Dim StartPos As Integer
        Dim Vno As Integer
        Dim Lv As Integer
        ' mid() from StartPos skips the prefix inside SQL. With "INV", StartPos is 4 and
        ' mid("INV07", 4) is "07".
        StartPos = P_Prf.Trim.Length + 1
        Lv = P_Nbox.Text.Trim.Length 'VoucherNo
        ' The numeric part is the text after the prefix. Example: "INV25" gives Lv 5 and
        ' Right(..., 2) = "25", so Vno is 25. Text that is not a number, or that is shorter than
        ' the prefix, raises an error that is skipped, and Vno stays 0.
        Vno = Microsoft.VisualBasic.Right(P_Nbox.Text, Lv - PfxLen)
        Dim SCondn As String

        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Then
            Cursor.Current = Cursors.WaitCursor

            ' The Top 10 query is used unless the prefix is blank and P_SearchAll is nonzero. In
            ' that case all rows are loaded, and Find positions the recordset on the box text.
            If P_Prf.Trim <> "" Or P_SearchAll = 0 Then
                If DFd.Trim <> "" Then
                    ' Sorting by length before text keeps numbers in numeric order without zero
                    ' padding. INV9 sorts before INV10, which a plain text sort would reverse.
                    SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & preText & "' And Val(mid([" & Fd1 & "]," & StartPos & ")) < (" & Val(Vno) & ") And [" & Fd1 & "] is not null Order By " & DFd & " DESC,len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC"
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Else
                    SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & preText & "' And Val(mid([" & Fd1 & "]," & StartPos & ")) < (" & Val(Vno) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC"
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End If
                If KeyCode = Keys.PageUp Then
                    MyRec.MoveLast()
                End If
            Else
                If DFd.Trim <> "" Then
                    SCondn = "Select * From " & Tbl & " Where " & Fd1 & " Like '" & preText & "' Order By " & DFd & ",len(" & Fd1 & ")," & Fd1 & ""
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Else
                    SCondn = "Select * From " & Tbl & " Where " & Fd1 & " Like '" & preText & "' Order By len(" & Fd1 & ")," & Fd1 & ""
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End If

                searchText = Replace(P_Nbox.Text, "'", "''") & "%"
                ' Find starts at the first row and leaves the recordset at EOF when no number
                ' begins with the box text.
                MyRec.Find(Fd1 & " Like '" & searchText & "'")
                ' PageUp steps back up to ten rows, stopping early at BOF; Up steps back one.
                If KeyCode = Keys.PageUp Then
                    While Not MyRec.BOF
                        Rno = Rno + 1
                        MyRec.MovePrevious()
                        If Rno = 10 Then Exit While
                    End While

                Else
                    MyRec.MovePrevious()
                End If

            End If

            If DFd.Trim <> "" Then

                If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = True Then
                    'Modify Rights Operator Is Not Same
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        ' A row is taken only when its first PfxLen characters match the prefix,
                        ' ignoring case. With a blank prefix both sides are empty, so every row
                        ' matches.
                        If Left(MyRec.Fields(Fd1).Value, PfxLen).ToUpper = P_Prf.ToUpper Then
                            P_Nbox.Text = MyRec.Fields(Fd1).Value
                        End If
                    End If

                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, MyRec.Fields(DFd).Value, DFd, Tbl)
                Else
                    'Rights Not Allowed Automatically Perform (-:
                    'Ok No Problem Search Move Next To Present Operator

                End If
            Else
                If MyRec.Fields(Fd1).Value.ToString <> "" Then
                    If Left(MyRec.Fields(Fd1).Value, PfxLen).ToUpper = P_Prf.ToUpper Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If
                End If

            End If

            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If

            Cursor.Current = Cursors.Default
        ElseIf KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then
            Cursor.Current = Cursors.WaitCursor

            If P_Prf.Trim <> "" Or P_SearchAll = 0 Then
                If DFd.Trim <> "" Then
                    SCondn = "Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & preText & "' And Val(mid([" & Fd1 & "]," & StartPos & ")) > (" & Val(Vno) & ") And [" & Fd1 & "] is not null Order By " & DFd & ",len([" & Fd1 & "]),[" & Fd1 & "]"
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Else
                    SCondn = "Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & preText & "' And Val(mid([" & Fd1 & "]," & StartPos & ")) > (" & Val(Vno) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]),[" & Fd1 & "]"
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                End If

                If KeyCode = Keys.PageDown Then
                    MyRec.MoveLast()
                End If
            Else
                If DFd.Trim <> "" Then
                    SCondn = "Select * From " & Tbl & " Where " & Fd1 & " Like '" & preText & "' Order By " & DFd & ",len(" & Fd1 & ")," & Fd1 & ""
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Else
                    SCondn = "Select * From " & Tbl & " Where " & Fd1 & " Like '" & preText & "' Order By len(" & Fd1 & ")," & Fd1 & ""
                    MyRec.Open(SCondn, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                End If
                searchText = Replace(P_Nbox.Text, "'", "''") & "%"
                MyRec.Find(Fd1 & " Like '" & searchText & "'")
                ' PageDown moves forward ten times; Down moves once.
                If KeyCode = Keys.PageDown Then
                    While Not MyRec.EOF
                        Rno = Rno + 1
                        MyRec.MoveNext()
                        If MyRec.EOF Then
                            MyRec.MovePrevious()
                            Exit While
                        End If
                        If Rno = 10 Then Exit While
                    End While
                Else
                    MyRec.MoveNext()
                End If


            End If

            If DFd.Trim <> "" Then

                If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = True Then
                    'Modify Rights Operator Is Not Same
                    If MyRec.Fields(Fd1).Value.ToString <> "" Then
                        If Left(MyRec.Fields(Fd1).Value, PfxLen).ToUpper = P_Prf.ToUpper Then
                            P_Nbox.Text = MyRec.Fields(Fd1).Value
                        End If
                    End If

                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, MyRec.Fields(DFd).Value, DFd, Tbl)
                Else
                    'Rights Not Allowed Automatically Perform (-:
                    'Ok No Problem Search Move Next To Present Operator

                End If
            Else
                If MyRec.Fields(Fd1).Value.ToString <> "" Then
                    If Left(MyRec.Fields(Fd1).Value, PfxLen).ToUpper = P_Prf.ToUpper Then
                        P_Nbox.Text = MyRec.Fields(Fd1).Value
                    End If
                End If

            End If

            If Not MyRec Is Nothing Then
                MyRec.Close()
            End If
            Cursor.Current = Cursors.Default

        ElseIf KeyCode = Keys.Insert Then
            ' Insert issues a new series number only when P_Insert is 0.
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiSeriesNo(P_Prf, Fd1, Tbl, P_Cnn, P_Date, DFd, P_Startno)
                Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False)
            End If
        Else


            ' Other keys look the number up as exact text, and only when a date field is given.
            ' Without one, this branch changes neither the box nor the buttons.
            If DFd.Trim <> "" Then
                SqlStr1 = "Select * From " & Tbl & " Where [" & Fd1 & "] = '" & Replace(P_Nbox.Text, "'", "''") & "'"
                MyRec.Open(SqlStr1, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                TotalRecs = MyRec.RecordCount

                If TotalRecs > 0 Then

                    If Sk_ModOperator.Sk_DateWiseRights(LoginOperator, Tbl, DFd, MyRec.Fields(DFd).Value, P_Nbox.FindForm, P_Cnn) = False Then
                        'Modify Rights Operator Is Not Same
                        Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), False, False, MyRec.Fields(DFd).Value, DFd, Tbl)
                    Else
                        'Rights Not Allowed Automatically Perform (-:
                        'Ok No Problem Search Move Next To Present Operator
                        Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, MyRec.Fields(DFd).Value, DFd, Tbl)

                    End If


                Else
                    Sk_ModOperator.Sk_SetModifyRights(P_Nbox.FindForm(), 1, False, Nothing, DFd, Tbl)
                End If


                If Not MyRec Is Nothing Then
                    MyRec.Close()
                End If
            End If

        End If

        Rno = Nothing
        TotalRecs = Nothing
        Dval = Nothing
        ST = Nothing
        SqlStr = Nothing
        PfxLen = Nothing
        preText = Nothing
        searchText = Nothing
        StartPos = Nothing
        MyRec = Nothing

        SqlStr1 = Nothing
        SqlStr2 = Nothing
        P_Modify = Nothing
    End Function


End Class
