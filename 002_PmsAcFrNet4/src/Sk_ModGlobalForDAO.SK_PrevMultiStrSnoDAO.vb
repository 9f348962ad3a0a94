Partial Module Sk_ModGlobalForDAO

    Public Function SK_PrevMultiStrSnoDAO(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Prf As String, _
                                          ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, _
                                                   Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", _
                                                   Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, _
                                                   Optional ByRef P_SearchAll As Integer = 0, Optional ByRef asCheckCSNO As Boolean = False, Optional ByRef WindowId As String = "")
        On Error GoTo CheckDeleted
        ' P_Startno      -- Starting New Number
        Dim Chdflag As Boolean
        Dim CmpDfd As Object
        Dim MdtField As Object
        Dim BaseP_Prf As Object
        Dim B_Pos As Object
        Dim L_Len As Object
        Dim R_Len As Object
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim Sqlstr As Object
        Dim RecCount As Object
        Dim WhileFinderx As Object
        Dim Finder As Object
        Dim MoveCount As Object

        Chdflag = False
        ' The validated key code replaces the raw one, so every branch below acts on what the
        ' rights check returns.
        KeyCode = SK_RightsKeyValidate_DAO(P_Nbox.FindForm, KeyCode, P_Db, Chdflag)
        L_Len = Len(Trim(P_Prf))
        ' Single quotes are doubled for the Jet string literal. "*" is the Like wildcard, so every
        ' number starting with the prefix matches, and an empty prefix matches all rows.
        BaseP_Prf = Replace(P_Prf, "'", "''") & "*"
        B_Pos = Len(Trim(P_Prf)) + 1
        R_Len = Len(Trim(P_Nbox.Text))
        ' With P_Prf "INV" and text "INV25", L_Len is 3, B_Pos is 4 and Finder is "25".
        Finder = Microsoft.VisualBasic.Right(P_Nbox.Text, R_Len - L_Len)
        ' The subquery is the latest date in the whole series. It comes back as column Mdt on
        ' every row, so each row can be compared with the newest date in its series.
        Sqlstr = "Select Max(" & Dfd & ") From " & Tbl & " Where " & Fd1 & " Like '" & BaseP_Prf & "'"

        ' 33 is Page Up and 38 is Up arrow.
        If KeyCode = 33 Or KeyCode = 38 Then
            If Ltrim(Rtrim(P_Prf)) = "" Or P_SearchAll = 0 Then
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    ' Only the numeric tail after the prefix is compared, so "INV9" counts as
                    ' lower than "INV25". Sorting descending puts the nearest lower number first.
                    ' With a date field, the newest date sorts ahead of the number.
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",(" & Sqlstr & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & BaseP_Prf & "' And Val(mid([" & Fd1 & "]," & _
                                                B_Pos & "))" & " < (" & Val(Finder) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & " DESC,Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                Else
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & BaseP_Prf & "' And Val(mid([" & Fd1 & "]," & _
                                B_Pos & "))" & " < (" & Val(Finder) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                End If
                ' Page Up jumps to the tenth-nearest number, or to the farthest one if fewer than
                ' ten exist.
                If KeyCode = 33 Then
                    rs.MoveLast()
                End If
            Else
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & Sqlstr & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & BaseP_Prf & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & BaseP_Prf & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If
                RecCount = rs.RecordCount
                WhileFinderx = Replace(P_Nbox.Text, "'", "''") & "*"
                ' The search-all path loads the whole series and locates the current number before
                ' stepping from it.
                rs.FindFirst("" & Fd1 & " Like '" & WhileFinderx & "'")
                If KeyCode = 33 Then
                    While rs.BOF = False
                        MoveCount += 1
                        rs.MovePrevious()
                        If MoveCount = 10 Then
                            Exit While
                        End If
                    End While
                Else
                    ' If the search ran off the end, the last row in the series is taken instead.
                    If rs.EOF = False Then
                        rs.MovePrevious()
                    Else
                        rs.MoveLast()
                    End If
                End If

            End If
            If rs.EOF = False Then
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    CmpDfd = rs.Fields("" & Dfd & "").Value
                    MdtField = rs.Fields("Mdt").Value
                    ' Edit rights come only when the rights check applies and the row's date
                    ' equals the series maximum. Older rows under the check are skipped below.
                    If Chdflag = True And CmpDfd = MdtField Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            ' The box only takes a number whose leading characters equal the
                            ' prefix, compared without case.
                            If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        SK_SetModifyRights(P_Nbox.FindForm, 1, True, CmpDfd, Dfd, Tbl, Chdflag)
                    ElseIf Chdflag = True And CmpDfd <> MdtField Then
                        ' An older row under the rights check leaves the box text and the current
                        ' rights unchanged.
                        GoTo Nextend
                    ElseIf Chdflag = False Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        SK_SetModifyRights(P_Nbox.FindForm, 0, False, CmpDfd, Dfd, Tbl, Chdflag)
                    End If
                Else
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                End If
            End If

Nextend:
            rs.Close()
            Exit Function

        ElseIf KeyCode = 34 Or KeyCode = 40 Then
            If Ltrim(Rtrim(P_Prf)) = "" Or P_SearchAll = 0 Then
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    ' Ascending order puts the nearest higher number first. Sorting on length
                    ' before text keeps numeric order, so "INV9" comes before "INV10".
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",(" & Sqlstr & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & BaseP_Prf & "' And Val(mid([" & Fd1 & "]," & _
                                            B_Pos & "))" & " > (" & Val(Finder) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len([" & Fd1 & "]),[" & Fd1 & "]")
                Else
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & BaseP_Prf & "' And Val(mid([" & Fd1 & "]," & _
                                        B_Pos & "))" & " > (" & Val(Finder) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]),[" & Fd1 & "]")
                End If
                If KeyCode = 34 Then
                    rs.MoveLast()
                End If
            Else
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & Sqlstr & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & BaseP_Prf & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & BaseP_Prf & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If
                WhileFinderx = Replace(P_Nbox.Text, "'", "''") & "*"
                rs.FindFirst("" & Fd1 & " Like '" & WhileFinderx & "'")
                If KeyCode = 34 Then
                    While rs.EOF = False
                        MoveCount += 1
                        rs.MoveNext()
                        If MoveCount = 10 Then
                            Exit While
                        End If
                    End While
                Else
                    If rs.EOF = False Then
                        rs.MoveNext()
                    End If
                End If

            End If
            If rs.EOF = False Then
                If Ltrim(Rtrim(Dfd)) <> "" Then
                    CmpDfd = rs.Fields("" & Dfd & "").Value
                    MdtField = rs.Fields("Mdt").Value
                    If Chdflag = True And CmpDfd = MdtField Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        SK_SetModifyRights(P_Nbox.FindForm, 1, True, CmpDfd, Dfd, Tbl, Chdflag)
                    ElseIf Chdflag = True And CmpDfd <> MdtField Then
                        GoTo Fromend
                    ElseIf Chdflag = False Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        SK_SetModifyRights(P_Nbox.FindForm, 0, False, CmpDfd, Dfd, Tbl, Chdflag)
                    End If
                Else
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                End If
            End If

Fromend:
            rs.Close()
            Exit Function

        ElseIf KeyCode = &H2D Then '-- Next SerieNo Calculation
            If P_Insert = 0 Then
                If asCheckCSNO = False Then
                    P_Nbox.Text = SK_NewMultiSeriesNoDAO(P_Prf, Fd1, Tbl, P_Db, P_Date, Dfd, P_Startno, WindowId)
                Else
                    '04/10/2021 / To get New no on , New Entity Project Only, not for All
                    P_Nbox.Text = SK_NewMultiSeriesNoDAO_Series(P_Prf, Fd1, Tbl, P_Db, P_Date, Dfd, Fd2, , WindowId)
                End If

                ' A freshly proposed number always gets rights 1 with no date attached.
                SK_SetModifyRights(P_Nbox.FindForm, 1, False, Nothing, "", "", False)
                Exit Function
            End If
        Else '-- Existing Part
            ' Any other key checks the typed number as it stands. Without a date field nothing is
            ' looked up.
            If Ltrim(Rtrim(Dfd)) <> "" Then
                rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & Sqlstr & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] = '" & _
                                                    Replace(P_Nbox.Text, "'", "''") & "" & _
                                        "' Group By [" & Fd1 & "]," & Dfd & "")
                RecCount = rs.RecordCount
                If RecCount > 0 Then
                    CmpDfd = rs.Fields("" & Dfd & "").Value
                    MdtField = rs.Fields("Mdt").Value
                    If Chdflag = True And CmpDfd <> MdtField Then
                        SK_SetModifyRights(P_Nbox.FindForm, 0, False, CmpDfd, Dfd, Tbl, Chdflag)
                    ElseIf Chdflag = True And CmpDfd = MdtField Then
                        SK_SetModifyRights(P_Nbox.FindForm, 1, True, CmpDfd, Dfd, Tbl, Chdflag)
                    ElseIf Chdflag = False Then
                        SK_SetModifyRights(P_Nbox.FindForm, 0, False, CmpDfd, Dfd, Tbl, Chdflag)
                    End If
                Else
                    ' An unknown number withholds edit rights.
                    SK_SetModifyRights(P_Nbox.FindForm, 0, False)
                End If
                rs.Close()
                Exit Function
            End If

        End If
        Exit Function

' Any run-time error after On Error lands here, including reading fields with no current record
' after stepping past BOF. The last row of the open recordset is then shown, using the same rights
' rules.
CheckDeleted:
        If rs Is Nothing Then
            Exit Function
        End If
        If rs.BOF And rs.EOF Then
            rs.Close()
            Exit Function
        End If
        rs.MoveLast()
        If rs.EOF = False Then
            If Ltrim(Rtrim(Dfd)) <> "" Then
                CmpDfd = rs.Fields("" & Dfd & "").Value
                MdtField = rs.Fields("Mdt").Value
                If Chdflag = True And CmpDfd = MdtField Then
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    SK_SetModifyRights(P_Nbox.FindForm, 1, True, CmpDfd, Dfd, Tbl, Chdflag)
                ElseIf Chdflag = False Then
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    SK_SetModifyRights(P_Nbox.FindForm, 0, False, CmpDfd, Dfd, Tbl, Chdflag)
                End If
            Else
                If rs.Fields("" & Fd1 & "").Value <> "" Then
                    If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, L_Len)) = Microsoft.VisualBasic.UCase(P_Prf) Then
                        P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
        End If
        rs.Close()
    End Function

End Module
