Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Partial Module Module2
#Region "MultiSeries View"
    'Return value : None
    'KeyCode    ByPAss to Search MultiFld Series***********************************************
    Public Function SK_PrevMultiStrSnoDAO_SALE_1(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0) As Object
        ' Any runtime error jumps to NotNull. There, the last row of whatever recordset is open
        ' gets the same display checks.
        On Error GoTo NotNull
        Dim Mdt, Inner_Cnt, Loop_Cnt As Object
        Dim Ft_Dt, F_Dt, T_dt As Object
        Dim RightFlg As Boolean = False
        Dim Challan, P_Len As Object
        Dim F_LaChallan, F_Tmp, Inv_Dt, f_len As Object
        Dim Rssno As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim sno As Object
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm(), KeyCode, RightFlg)
        ' KeyCode is replaced by the value Sk_RightsKeyValidate returns, so the branch taken below
        ' follows the validated key, not the raw key press.
        P_Len = VB.Len(VB.Trim(P_Prf))
        ' Single quotes are doubled to fit the Jet string literal. The "*" makes the Like match
        ' every number starting with the prefix.
        sno = VB.Replace(P_Prf, "'", "''") & "*"
        ' Values for a prefix "INV" and box "INV105": P_Len 3, Inner_Cnt 4 (1-based start of the
        ' digits), f_len "105". The query then compares Val(Mid(Fd1, 4)) with 105.
        Inner_Cnt = VB.Len(VB.Trim(P_Prf)) + 1
        Challan = VB.Len(VB.Trim(P_Nbox.Text))
        f_len = VB.Right(P_Nbox.Text, IIf(Challan > P_Len, Challan - P_Len, 0))
        If KeyCode = System.Windows.Forms.Keys.PageUp Or KeyCode = System.Windows.Forms.Keys.Up Then
            If VB.LTrim(VB.RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then
                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    ' Only numbers below the current one, up to 10. Sorting by date, then length,
                    ' then text puts the nearest lower number first. The length sort keeps
                    ' "INV100" ahead of "INV99" when both are read as text.
                    Rssno = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & sno & "' And Val(mid([" & Fd1 & "]," & Inner_Cnt & "))" & " < (" & (VB.Val(f_len)) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & " DESC,Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                Else
                    Rssno = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & sno & "' And Val(mid([" & Fd1 & "]," & Inner_Cnt & "))" & " < (" & (VB.Val(f_len)) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC")
                End If
                If KeyCode = System.Windows.Forms.Keys.PageUp Then
                    ' PageUp jumps to the 10th (or last) row, up to ten numbers back. Up stays on
                    ' the first row, one number back.
                    If Not Rssno.EOF Then Rssno.MoveLast(0)
                End If
            Else
                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    ' This branch is used only when the prefix is blank and P_SearchAll is
                    ' nonzero. All rows are read in ascending order, and the current number is
                    ' located with FindFirst instead of a numeric filter.
                    Rssno = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & sno & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    Rssno = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & sno & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If
                F_Dt = Rssno.RecordCount
                F_Tmp = VB.Replace(P_Nbox.Text, "'", "''") & "*"
                ' The trailing "*" also matches longer numbers ("INV1" matches "INV10"). Because
                ' rows are ordered by length first, the exact number is found before the longer
                ' ones.
                Rssno.FindFirst("" & Fd1 & " Like '" & F_Tmp & "'")
                If KeyCode = System.Windows.Forms.Keys.PageUp Then
                    Do Until Rssno.BOF
                        Loop_Cnt = Loop_Cnt + 1

                        Rssno.MovePrevious()
                        If Loop_Cnt = 10 Then
                            Exit Do
                        End If
                    Loop
                Else
                    If Not Rssno.EOF Then
                        Rssno.MovePrevious()
                    Else
                        ' After MovePrevious ran past the first record, fall back to the last
                        ' record.
                        Rssno.MoveLast(0)
                    End If
                End If
            End If

            ' When no row is current, the box keeps its text.
            If Not Rssno.EOF And Not Rssno.BOF Then
                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    Inv_Dt = Rssno.Fields("" & Dfd & "").Value
                    Mdt = Rssno.Fields("Mdt").Value
                    ' With the rights flag set, a row is shown only when its date equals Mdt.
                    ' Without the flag, any matching row is shown.
                    If RightFlg = True And (CDate(Inv_Dt) = CDate(Mdt)) Then
                        If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                            ' Jet's Like ignores case, so the prefix check also ignores case. This
                            ' keeps a number from another series out of the box.
                            If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                                P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                            End If
                        End If
                    ElseIf RightFlg = False Then
                        If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                            If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                                P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                            End If
                        End If
                    End If
                Else
                    If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                        If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                            P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                        End If
                    End If
                End If
            End If
            Rssno.Close()
            Exit Function
        ElseIf KeyCode = System.Windows.Forms.Keys.PageDown Or KeyCode = System.Windows.Forms.Keys.Down Then
AA:
            If VB.LTrim(VB.RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then

                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    ' Mirror of the PageUp query: only higher numbers, ascending, so the first row
                    ' is the nearest higher number.
                    Rssno = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] Like '" & sno & "' And Val(mid([" & Fd1 & "]," & Inner_Cnt & "))" & " > (" & (VB.Val(f_len)) & ") And [" & Fd1 & "] is not null Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len([" & Fd1 & "]),[" & Fd1 & "]")
                Else
                    Rssno = P_Db.OpenRecordset("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & sno & "' And Val(mid([" & Fd1 & "]," & Inner_Cnt & "))" & " > (" & (VB.Val(f_len)) & ") And [" & Fd1 & "] is not null Order By Len([" & Fd1 & "]),[" & Fd1 & "]")
                End If
                If KeyCode = System.Windows.Forms.Keys.PageDown Then
                    If Not Rssno.EOF Then Rssno.MoveLast(0)
                End If
            Else
                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    Rssno = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ") As Mdt From " & Tbl & " Where " & Fd1 & " Like '" & sno & "' Group By [" & Fd1 & "]," & Dfd & " Order By " & Dfd & ",Len(" & Fd1 & ")," & Fd1 & "")
                Else
                    Rssno = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd1 & " Like '" & sno & "' Order By Len(" & Fd1 & ")," & Fd1 & "")
                End If


                F_Tmp = VB.Replace(P_Nbox.Text, "'", "''") & "*"
                Rssno.FindFirst("" & Fd1 & " Like '" & F_Tmp & "'")
                If KeyCode = System.Windows.Forms.Keys.PageDown Then
                    ' PageDown steps forward up to ten rows. If EOF is reached, the box is left
                    ' unchanged.
                    Do Until Rssno.EOF
                        Loop_Cnt = Loop_Cnt + 1
                        Rssno.MoveNext()
                        If Loop_Cnt = 10 Then
                            Exit Do
                        End If
                    Loop
                Else
                    If Not Rssno.EOF Then
                        Rssno.MoveNext()
                    End If
                End If
            End If

            If Not Rssno.EOF Then
                If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                    Inv_Dt = Rssno.Fields("" & Dfd & "").Value
                    Mdt = Rssno.Fields("Mdt").Value
                    If RightFlg = True And (CDate(Inv_Dt) = CDate(Mdt)) Then
                        If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                            If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                                P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                            End If
                        End If
                    ElseIf RightFlg = False Then
                        If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                            If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                                P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                            End If
                        End If
                    End If
                Else
                    If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                        If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                            P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                        End If
                    End If
                End If
            End If
            Rssno.Close()
            Exit Function
        ElseIf KeyCode = System.Windows.Forms.Keys.Insert Then
            If P_Insert = 0 Then
                ' Insert ignores Tbl, Fd1 and Dfd. It always asks for a new number from the fixed
                ' Sno/Invmaxno/Invdate fields, using today's date as dd/MM/yyyy.
                P_Nbox.Text = SK_NewMultiSeriesNoDAO_SALE("", "Sno", "Invmaxno", P_Db, VB6.Format(VB.DateAndTime.Today, "dd/MM/yyyy"), "Invdate", 0, "", "")
                Exit Function
            End If

        Else
            Dim TstSeries As Object
            TstSeries = New ADODB.Recordset
            If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                ' Any other key: exact lookup of the typed number. Every outcome ends at closing
                ' the recordset and leaves the box text as typed.
                Rssno = P_Db.OpenRecordset("Select [" & Fd1 & "]," & Dfd & ",Max(" & Dfd & ") As Mdt From " & Tbl & " Where [" & Fd1 & "] = '" & VB.Replace(P_Nbox.Text, "'", "''") & "' Group By [" & Fd1 & "]," & Dfd & "")
                F_Dt = Rssno.RecordCount
                If F_Dt > 0 Then
                    Inv_Dt = Rssno.Fields("" & Dfd & "").Value
                    Mdt = Rssno.Fields("Mdt").Value
                    If RightFlg = True And Not (CDate(Inv_Dt) = CDate(Mdt)) Then
                        GoTo N_Series
                    ElseIf RightFlg = True And (CDate(Inv_Dt) = CDate(Mdt)) Then
                        GoTo N_Series
                    ElseIf RightFlg = False Then
                        GoTo NewSeries

                    End If
                End If

                'To view existing No - on entering new No
N_Series:
NewSeries:
                Rssno.Close()
            End If

        End If

        ' Keeps normal flow out of the error handler below.
        Exit Function
NotNull:
        ' From the error path, show the last row fetched, under the same rights, date and prefix
        ' rules used above.
        Rssno.MoveLast(0)
        If Not Rssno.EOF Then
            If VB.LTrim(VB.RTrim(Dfd)) <> "" Then
                Inv_Dt = Rssno.Fields("" & Dfd & "").Value
                Mdt = Rssno.Fields("Mdt").Value
                If RightFlg = True And (CDate(Inv_Dt) = CDate(Mdt)) Then
                    If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                        If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                            P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                        End If
                    End If
                ElseIf RightFlg = False Then
                    If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                        If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                            P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                        End If
                    End If
                End If
            Else
                If Rssno.Fields("" & Fd1 & "").Value <> "" Then
                    If VB.UCase(VB.Left(Rssno.Fields("" & Fd1 & "").Value, CInt(P_Len))) = VB.UCase(P_Prf) Then
                        P_Nbox.Text = Rssno.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
        End If
rst:
        Rssno.Close()
        Exit Function
    End Function
#End Region
End Module
