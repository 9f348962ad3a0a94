Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Vbe.Interop.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access


Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Moves the number box to the previous or next record on PageUp or PageDown, fills a new
    ''' number on Insert, and for any other key unlocks or locks editing by the operator's date-wise
    ''' rights.
    ''' </summary>
    Function SK_PrevMultiIntSnoDAO_1(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Dao.Database, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", Optional ByRef P_Insert As Integer = 0)
        On Error GoTo Sk1


        Dim P_Rs As Dao.Recordset
        Dim row1 As Object
        Dim X As Object
        Dim y As Object

        ' The key is passed through the rights check first, and the value it returns picks the
        ' branch below.
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False)

        y = P_Nbox.Text

        Select Case KeyCode

            Case Keys.PageUp
                If (LTrim(RTrim(Dfd)) <> "") Then
                    ' With a date field, rows sort by date first and by number second, and only
                    ' the first row is read.
                    P_Rs = P_Db.OpenRecordset("Select Top 2 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] < (" & Val(y) & ") Order By " & Dfd & " DESC,[" & Fd1 & "] DESC")
                Else
                    ' With "15" in the box, rows below 15 are read in descending order, so the box
                    ' moves to 14 if that number exists.
                    P_Rs = P_Db.OpenRecordset("Select Top 2 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] < (" & Val(y) & ") Order By [" & Fd1 & "] DESC")
                End If
                If Not P_Rs.EOF Then

                    If (LTrim(RTrim(Dfd)) <> "") Then

                        row1 = P_Rs.Fields("" & Dfd & "").Value
                        ' The box moves only if the operator has rights for the row's date.
                        ' Otherwise the number and the edit state stay as they were.
                        If Sk_DateWiseRightsDAO(LoginOperator, Tbl, Dfd, row1, P_Nbox.FindForm, P_Db) = True Then

                            If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                                P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                            End If
                            Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, #12:00:00 AM#, "", "", False)

                        End If

                    Else
                        If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                            P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                        End If

                    End If

                End If
                P_Rs.Close()
                Exit Function


            Case Keys.PageDown
                If (LTrim(RTrim(Dfd)) <> "") Then
                    P_Rs = P_Db.OpenRecordset("Select Top 2 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] > (" & Val(y) & ") Order By " & Dfd & ",[" & Fd1 & "]")
                Else
                    P_Rs = P_Db.OpenRecordset("Select Top 2 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] > (" & Val(y) & ") Order By [" & Fd1 & "]")
                End If
                If Not P_Rs.EOF Then

                    If (LTrim(RTrim(Dfd)) <> "") Then
                        row1 = P_Rs.Fields("" & Dfd & "").Value
                        If Sk_DateWiseRightsDAO(LoginOperator, Tbl, Dfd, row1, P_Nbox.FindForm, P_Db) = True Then
                            If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                                P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                            End If
                            Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, #12:00:00 AM#, "", "", False)

                        End If
                    Else
                        If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                            P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                        End If

                    End If

                End If
                P_Rs.Close()
                Exit Function

            Case Keys.Insert

                ' When P_Insert is nonzero, Insert does nothing here.
                If P_Insert = 0 Then
                    Cursor.Current = Cursors.WaitCursor
                    P_Nbox.Text = SK_NewMultiIntSNoDAO(Fd1, Tbl, P_Db, P_Date, Dfd)
                    Cursor.Current = Cursors.Default
                    Exit Function

                End If


            Case Else

                If (LTrim(RTrim(Dfd)) <> "") Then

                    ' Val takes the leading number, so "12A" gives 12 and non-numeric text gives
                    ' 0.
                    P_Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where [" & Fd1 & "] = (" & Val(P_Nbox.Text) & ")")
                    X = P_Rs.RecordCount

                    If X > 0 Then


                        row1 = P_Rs.Fields("" & Dfd & "").Value

                        If Sk_DateWiseRightsDAO(LoginOperator, Tbl, Dfd, row1, P_Nbox.FindForm, P_Db) = False Then
                            Call Sk_SetModifyRights(P_Nbox.FindForm, 0, False, #12:00:00 AM#, "", "", False)
                        Else
                            Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, #12:00:00 AM#, "", "", False)
                        End If

                    Else
                        Call Sk_SetModifyRights(P_Nbox.FindForm, 1, False, #12:00:00 AM#, "", "", False)

                    End If
                    P_Rs.Close()
                End If

        End Select

        Exit Function

Sk1:
        Cursor.Current = Cursors.Default
        If P_Rs Is Nothing Then Exit Function
        ' Repeats the move from the current row but never calls Sk_SetModifyRights, so the edit
        ' state stays unchanged.
        If P_Rs.EOF = False Then

            If (LTrim(RTrim(Dfd)) <> "") Then

                row1 = P_Rs.Fields("" & Dfd & "").Value

                If Sk_DateWiseRightsDAO(LoginOperator, Tbl, Dfd, row1, P_Nbox.FindForm, P_Db) = True Then

                    If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                        P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                    End If

                End If

            Else
                If P_Rs.Fields("" & Fd1 & "").Value <> "" Then
                    P_Nbox.Text = P_Rs.Fields("" & Fd1 & "").Value
                End If

            End If

        End If
        P_Rs.Close()

    End Function

End Module
