Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Module Module2
    ''' <summary>
    ''' Up and PageUp step to the previous stored number, Down and PageDown to the next, and Insert
    ''' proposes a new number. Any other key sets modify rights from the date of the record
    ''' currently typed.
    ''' </summary>
    Function SK_PrevMultiStrSno(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As Connection, Optional ByRef P_Date As Date = #12:00:00 AM#, Optional ByRef Dfd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0) As Object
        ' Any runtime error is skipped. When no row matches, reading a field fails and the box
        ' keeps its current text.
        On Error Resume Next
        ' The key may be replaced by the rights check, so every branch below acts on the returned
        ' code.
        KeyCode = Sk_RightsKeyValidate((P_Nbox.FindForm), KeyCode, False)
        Dim Str1 As String
        Dim P As Short
        Dim ad As Recordset
        ad = New Recordset
        Dim tmpsr As Object
        Dim Pre_S1 As String
        Dim P1 As Short
        Dim Len1 As Object
        Dim SrNo1 As Object
        Dim FoundRec As Object
        P = Len(Trim(P_Prf))
        Str1 = Replace(P_Prf, "'", "''") & "%"
        ' Mid is 1-based, so a 3-character prefix puts the digits at position 4.
        P1 = Len(Trim(P_Prf)) + 1
        Len1 = Len(Trim(P_Nbox.Text))
        ' Numeric part of the typed number: with prefix "INV" and text "INV125", Len1 = 6 and 6 -
        ' 3 leaves "125".
        SrNo1 = VB.Right(P_Nbox.Text, Len1 - P)
        If KeyCode = 33 Or KeyCode = 38 Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If (LTrim(RTrim(P_Prf)) <> "") Or (P_SearchAll = 0) Then
                If LTrim(RTrim(Dfd)) <> "" Then
                    ' Descending by length, then text, puts the nearest lower number first, so
                    ' "INV100" comes before "INV99". When a date column is given, it orders first.
                    ad.Open("Select Top 10 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & Str1 & "' And Val(mid([" & Fd1 & "]," & CStr(P1) & ")) < (" & Val(SrNo1) & ") And [" & Fd1 & "] is not null Order By " & Dfd & " DESC,len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC", P_Cnn, 3)
                Else
                    ad.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & Str1 & "' And Val(mid([" & Fd1 & "]," & CStr(P1) & ")) < (" & Val(SrNo1) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC", P_Cnn, 3)
                End If
                ' PageUp takes the furthest of up to ten earlier numbers. Up keeps the first row.
                If KeyCode = 33 Then
                    ad.MoveLast()
                End If
            Else
                If LTrim(RTrim(Dfd)) <> "" Then
                    ' A blank prefix with P_SearchAll set loads every row in ascending order,
                    ' finds the typed number, then steps from it.
                    ad.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Str1 & "' Order By " & Dfd & ",len(" & Fd1 & ")," & Fd1 & "", P_Cnn, 3)
                Else
                    ad.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Str1 & "' Order By len(" & Fd1 & ")," & Fd1 & "", P_Cnn, 3)
                End If
                Pre_S1 = Replace(P_Nbox.Text, "'", "''") & "%"
                ad.Find("" & Fd1 & " Like '" & Pre_S1 & "'", 0, 1)
                If KeyCode = 33 Then
                    ' Moves back at most ten rows and stops early at the start of the set.
                    Do While Not ad.BOF
                        FoundRec = FoundRec + 1
                        ad.MovePrevious()
                        If FoundRec = 10 Then Exit Do
                    Loop
                    If ad.BOF Then ad.MoveFirst()
                Else
                    ad.MovePrevious()
                End If
            End If
            If LTrim(RTrim(Dfd)) <> "" Then
                ' The number is shown only when the operator has rights for that record's date.
                ' Otherwise the box and modify rights stay unchanged.
                If Sk_DateWiseRights(LoginOperator, Tbl, Dfd, ad.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) Then
                    If ad.Fields("" & Fd1 & "").Value <> "" Then
                        ' A stored number without the prefix (compared case-insensitively) is
                        ' never shown.
                        If UCase(VB.Left(CStr(ad.Fields("" & Fd1 & "").Value), P)) = UCase(P_Prf) Then
                            P_Nbox.Text = ad.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Call Sk_SetModifyRights((P_Nbox.FindForm), 1, False, ad.Fields("" & Dfd & "").Value, Dfd, Tbl, False)
                End If
            Else
                If ad.Fields("" & Fd1 & "").Value <> "" Then
                    If UCase(VB.Left(CStr(ad.Fields("" & Fd1 & "").Value), P)) = UCase(P_Prf) Then
                        P_Nbox.Text = ad.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
            ad.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
        ElseIf KeyCode = 34 Or KeyCode = 40 Then
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If (LTrim(RTrim(P_Prf)) <> "") Or (P_SearchAll = 0) Then
                If LTrim(RTrim(Dfd)) <> "" Then
                    ad.Open("Select Top 10 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & Str1 & "' And Val(mid([" & Fd1 & "]," & CStr(P1) & ")) > (" & Val(SrNo1) & ") And [" & Fd1 & "] is not null Order By " & Dfd & ",len([" & Fd1 & "]),[" & Fd1 & "]", P_Cnn, 3)
                Else
                    ad.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & Str1 & "' And Val(mid([" & Fd1 & "]," & CStr(P1) & ")) > (" & Val(SrNo1) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]),[" & Fd1 & "]", P_Cnn, 3)
                End If
                If KeyCode = 34 Then
                    ad.MoveLast()
                End If
            Else
                If LTrim(RTrim(Dfd)) <> "" Then
                    ad.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Str1 & "' Order By " & Dfd & ",len(" & Fd1 & ")," & Fd1 & "", P_Cnn, 3)
                Else
                    ad.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Str1 & "' Order By len(" & Fd1 & ")," & Fd1 & "", P_Cnn, 3)
                End If
                Pre_S1 = Replace(P_Nbox.Text, "'", "''") & "%"
                ad.Find("" & Fd1 & " Like '" & Pre_S1 & "'", 0, 1)
                If KeyCode = 34 Then
                    Do While Not ad.EOF
                        FoundRec = FoundRec + 1
                        ad.MoveNext()
                        If FoundRec = 10 Then Exit Do
                    Loop
                    If ad.EOF Then ad.MoveLast()
                Else
                    ad.MoveNext()
                End If
            End If
            If LTrim(RTrim(Dfd)) <> "" Then
                If Sk_DateWiseRights(LoginOperator, Tbl, Dfd, ad.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) Then
                    If ad.Fields("" & Fd1 & "").Value <> "" Then
                        If UCase(VB.Left(CStr(ad.Fields("" & Fd1 & "").Value), P)) = UCase(P_Prf) Then
                            P_Nbox.Text = ad.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Call Sk_SetModifyRights((P_Nbox.FindForm), 1, False, ad.Fields("" & Dfd & "").Value, Dfd, Tbl, False)
                End If
            Else
                If ad.Fields("" & Fd1 & "").Value <> "" Then
                    If UCase(VB.Left(CStr(ad.Fields("" & Fd1 & "").Value), P)) = UCase(P_Prf) Then
                        P_Nbox.Text = ad.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
            ad.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
        ElseIf KeyCode = 45 Then
            ' Insert does nothing unless P_Insert is 0.
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiSeriesNo(P_Prf, Fd1, Tbl, P_Cnn, P_Date, Dfd, P_Startno)
                Call Sk_SetModifyRights((P_Nbox.FindForm), 1, False, #12:00:00 AM#, "", "", False)
            End If
        Else
            ' Without a date column, other keys change nothing. A number not yet stored is left
            ' editable.
            If LTrim(RTrim(Dfd)) <> "" Then
                ad.Open("Select * From " & Tbl & " Where [" & Fd1 & "] = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, 3)
                ' The static cursor (third Open argument 3) makes RecordCount return the real row
                ' count. It also allows the MoveLast and MovePrevious calls elsewhere.
                tmpsr = ad.RecordCount
                If tmpsr > 0 Then
                    If Not Sk_DateWiseRights(LoginOperator, Tbl, Dfd, ad.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) Then
                        Call Sk_SetModifyRights((P_Nbox.FindForm), 0, False, ad.Fields("" & Dfd & "").Value, Dfd, Tbl, False)
                    Else
                        Call Sk_SetModifyRights((P_Nbox.FindForm), 1, False, ad.Fields("" & Dfd & "").Value, Dfd, Tbl, False)
                    End If
                Else
                    Call Sk_SetModifyRights((P_Nbox.FindForm), 1, False, #12:00:00 AM#, "", "", False)
                End If
                ad.Close()
            End If
        End If
    End Function
End Module
