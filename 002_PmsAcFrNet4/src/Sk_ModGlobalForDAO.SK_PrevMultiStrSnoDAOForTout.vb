Imports ADODB
Imports Microsoft.Office.Interop.Access

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Handles one key press in the number box. Up and Down step to the nearest lower or higher
    ''' number with prefix P_Prf, Page Up and Page Down jump up to ten numbers, Insert fills in a
    ''' new number, and any other key checks the typed number. After moving, edit rights are set
    ''' from the record's Dfd date compared with the latest Dfd date for the prefix.
    ''' </summary>
    Public Function SK_PrevMultiStrSnoDAOForTout(ByRef asFrm As Object, ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, _
                                           ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Dao.Database, _
                                           Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0, Optional ByRef asCheckCSNO As Boolean = False) As Object
        ' Sk_PrevMultiStrSno
        ' Last Change: 05/28/2004
        'Purpose: to fetch the latest rcd and return the nctd
        On Error GoTo L4
        Dim iM As Object
        Dim MIDVal As Object
        Dim td_nbr As Object
        Dim LenZeroPrf As Object
        Dim LenPrf As Object
        Dim YesNo As Boolean = False
        Dim rs As Dao.Recordset
        Dim Cdt As Object
        Dim Mdt As Object
        Dim strSNO As Object
        Dim strSNO2 As Object
        Dim strFrst_S As Object
        Dim strFrst_S_o As Object
        ' KeyCode and YesNo both go through Sk_RightsKeyValidate first, and every branch below
        ' uses the KeyCode it returns.
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, YesNo)
        LenPrf = Len(Trim(P_Prf))
        ' Doubled quotes keep the prefix inside the SQL string, and the trailing * makes Like
        ' match every number that starts with it.
        strFrst_S = Replace(P_Prf, "'", "''") & "*"
        ' This is the first character after the prefix, for example 4 for "INV", so Mid keeps only
        ' the numeric part.
        LenZeroPrf = Len(Trim(P_Prf)) + 1
        Dim NbrRight As Object = Len(Trim(P_Nbox.Text))
        ' Takes the part after the prefix, for example "INV0123" with prefix "INV" gives "0123",
        ' which Val turns into 123.
        strSNO = Microsoft.VisualBasic.Right(P_Nbox.Text, NbrRight - LenPrf)
        ' This subquery is added to each row as column Mdt, so every row carries the latest date
        ' among the numbers with this prefix.
        strSNO2 = "Select Max(" & Dfd & ") From " & Tbl & " Where " & Fd1 & " Like '" & strFrst_S & "'"
        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Then
            'Use Prf & 10 nctd to search 
            If Not LTrim(RTrim(P_Prf)) = "" Or P_SearchAll = 0 Then
                ' Sorting by length before text puts numbers in numeric order, so "INV100" comes
                ' after "INV99". Descending order puts the nearest lower number first.
                If Not LTrim(RTrim(Dfd)) = "" Then
                    ' The nctd is defined
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",(" & strSNO2 & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & strFrst_S & "' And Val(mid([" & Fd1 & "]," & LenZeroPrf & ")) < (" & Val(strSNO) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & " DESC,Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                Else
                    ' The nctd is not defined
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & strFrst_S & "' And Val(mid([" & Fd1 & "]," & LenZeroPrf & ")) < (" & Val(strSNO) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                End If
                ' Moves to the tenth row, which is the farthest of the ten lower numbers.
                If KeyCode = Keys.PageUp Then
                    rs.MoveLast()
                End If
            Else
                If Not LTrim(RTrim(Dfd)) = "" Then
                    rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & strSNO2 & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & strFrst_S & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & strFrst_S & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If
                iM = rs.RecordCount
                strFrst_S_o = Replace(P_Nbox.Text, "'", "''") & "*"
                rs.FindFirst("" & Fd1 & " Like '" & strFrst_S_o & "'")
                If KeyCode = Keys.PageUp Then
                    ' Steps back at most ten records and stops early at the first record.
                    Do While Not rs.BOF
                        MIDVal = MIDVal + 1
                        rs.MovePrevious()
                        If MIDVal = 10 Then
                            Exit Do
                        End If
                    Loop
                Else
                    ' If the current number was not found, the last record is used.
                    If Not rs.NoMatch Then
                        rs.MovePrevious()
                    Else
                        rs.MoveLast()
                    End If
                End If
            End If
            If rs.BOF And Not rs.EOF Then
                rs.MoveFirst()
            End If
            If Not rs.EOF = True Then
                If LTrim(RTrim(Dfd)) = "" Then
                    ' The box only takes a value that is not blank and starts with the prefix,
                    ' ignoring case.
                    If (rs.Fields("" & Fd1 & "").Value) <> "" Then
                        If (UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf))) = UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                Else
                    td_nbr = rs.Fields("" & Dfd & "").Value
                    Mdt = rs.Fields("Mdt").Value
                    ' When YesNo is True, the box only moves, and full rights are only granted, if
                    ' this record has the latest date. If the record is older, nothing changes and
                    ' the box keeps its old number.
                    If YesNo = True And CDate(td_nbr) = CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY &
                        '                         ONLY IF just meet latest Mdt at 1st rcd     
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf)) = UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, True, td_nbr, Dfd, Tbl, YesNo)
                    ElseIf YesNo = True And CDate(td_nbr) <> CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY & 
                        '                         Already meet latest Mdt at 1st rcd     
                    ElseIf YesNo = False Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf)) = UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, td_nbr, Dfd, Tbl, YesNo)
                    End If
                End If
            End If
            rs.Close()
            Exit Function
        ElseIf KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then
            If Not LTrim(RTrim(P_Prf)) = "" Or P_SearchAll = 0 Then
                If Not LTrim(RTrim(Dfd)) = "" Then
                    ' Ascending order here puts the nearest higher number first.
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",(" & strSNO2 & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & strFrst_S & "' And Val(mid([" & Fd1 & "]," & LenZeroPrf & ")) > (" & Val(strSNO) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len([" & Fd1 & "]),[" & Fd1 & "]")
                Else
                    rs = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & strFrst_S & "' And Val(mid([" & Fd1 & "]," & LenZeroPrf & ")) > (" & Val(strSNO) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]),[" & Fd1 & "]")
                End If
                ' Moves to the tenth row, which is the farthest of the ten higher numbers.
                If KeyCode = Keys.PageDown Then
                    rs.MoveLast()
                End If
            Else
                If Not LTrim(RTrim(Dfd)) = "" Then
                    rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & strSNO2 & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & strFrst_S & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & strFrst_S & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If
                strFrst_S_o = Replace(P_Nbox.Text, "'", "''") & "*"
                rs.FindFirst("" & Fd1 & " Like '" & strFrst_S_o & "'")
                If KeyCode = Keys.PageDown Then
                    ' Steps forward at most ten records and stops early at the end.
                    Do While Not rs.EOF
                        MIDVal = MIDVal + 1
                        rs.MoveNext()
                        If MIDVal = 10 Then
                            Exit Do
                        End If
                    Loop
                Else
                    If Not rs.EOF Then
                        rs.MoveNext()
                    End If
                End If
            End If
            If rs.EOF <> True Then
                If LTrim(RTrim(Dfd)) = "" Then
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If (UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, LenPrf))) = UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                Else
                    td_nbr = rs.Fields("" & Dfd & "").Value
                    Mdt = rs.Fields("Mdt").Value
                    If YesNo = True And CDate(td_nbr) = CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY & 
                        '                         ONLY IF just meet latest Mdt at 1st rcd     
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If (UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, LenPrf))) = UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, True, td_nbr, Dfd, Tbl, YesNo)
                    ElseIf YesNo = True And CDate(td_nbr) <> CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY & 
                        '                         Already meet latest Mdt at 1st rcd     
                    ElseIf YesNo = False Then
                        If rs.Fields("" & Fd1 & "").Value <> "" Then
                            If (UCase(Microsoft.VisualBasic.Left(rs.Fields("" & Fd1 & "").Value, LenPrf))) = UCase(P_Prf) Then
                                P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                            End If
                        End If
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, td_nbr, Dfd, Tbl, YesNo)
                    End If
                End If
            End If
            rs.Close()
            Exit Function
        ElseIf KeyCode = Keys.Insert Then
            ' When P_Insert is not 0, Insert does nothing.
            If P_Insert = 0 Then
                ' asCheckCSNO chooses between the per-series generator on the csno column and the
                ' plain prefix generator.
                If asCheckCSNO = False Then
                    P_Nbox.Text = SK_NewMultiSeriesNoDAO(P_Prf, Fd1, Tbl, P_Db, P_Date, Dfd, P_Startno, CStr(asFrm.Handle.ToInt32))
                Else
                    P_Nbox.Text = SK_NewMultiSeriesNoDAO_Series(P_Prf, "csno", Tbl, Db, P_Date, Dfd, "SeriesName", 0, CStr(asFrm.Handle.ToInt32))
                End If
                ' A new number has no date yet, so rights are set without a date or table.
                Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)
                Exit Function
            End If
        Else
            Dim MdtRs As Object = New ADODB.Recordset

            ' Other keys look for an exact match only when Dfd is given. With no date column
            ' nothing is checked.
            If Not LTrim(RTrim(Dfd)) = "" Then
                rs = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",(" & strSNO2 & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] = '" & Replace(P_Nbox.Text, "'", "''") & "' Group By [" & Fd1 & "]," & Dfd & "")
                iM = rs.RecordCount
                If iM > 0 Then
                    Cdt = rs.Fields("" & Dfd & "").Value
                    Mdt = rs.Fields("Mdt").Value
                    If YesNo = True And CDate(Cdt) <> CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY & 
                        '                         Already meet latest Mdt at 1st rcd
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Cdt, Dfd, Tbl, YesNo)
                    ElseIf YesNo = True And CDate(Cdt) = CDate(Mdt) Then
                        'when user press up and dn at the 1st rcd ONLY & 
                        '                         ONLY IF just meet latest Mdt at 1st rcd 
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, True, Cdt, Dfd, Tbl, YesNo)
                    ElseIf YesNo = False Then
                        'when user press up and dn at the 2nd rcd ONLY
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Cdt, Dfd, Tbl, YesNo)
                    End If
                Else
                    ' A number that does not exist yet gets rights 0 and False.
                    Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Date.MinValue, "", "", False)
                End If
                rs.Close()
            End If
            Exit Function
        End If
        Exit Function
' Any error above lands here. The last row of rs becomes the target and the same date rule is
' applied, so Dfd must be checked before reading the Mdt column.
L4:
        If rs Is Nothing Then Exit Function
        If rs.BOF And rs.EOF Then
            rs.Close()
            Exit Function
        End If
        rs.MoveLast()
        If Not rs.EOF = True Then
            If Not LTrim(RTrim(Dfd)) = "" Then
                Cdt = rs.Fields("" & Dfd & "").Value
                Mdt = rs.Fields("Mdt").Value
                If YesNo = True And CDate(Cdt) = CDate(Mdt) Then
                    ' when user press up and dn at the last rcd ONLY &
                    '                        ONLY IF just meet latest Mdt at last rcd
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf)) = UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, True, Cdt, Dfd, Tbl, YesNo)
                ElseIf YesNo = False Then
                    If rs.Fields("" & Fd1 & "").Value <> "" Then
                        If UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf)) = UCase(P_Prf) Then
                            P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Cdt, Dfd, Tbl, YesNo)
                End If
            Else
                If rs.Fields("" & Fd1 & "").Value <> "" Then
                    If UCase(Microsoft.VisualBasic.Left((rs.Fields("" & Fd1 & "").Value), LenPrf)) = UCase(P_Prf) Then
                        P_Nbox.Text = rs.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
        End If
        rs.Close()
        Exit Function
    End Function
End Module
