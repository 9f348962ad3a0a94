Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module Module2
	
    ''' <summary>
    ''' Returns False when the number in P_Nbox is zero or not numeric, or when another workstation
    ''' holds its lock row in XXX; P_Cl then receives that workstation's name.
    ''' </summary>
    Public Function Sk_MultiIntNoCreatable(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        On Error Resume Next
        Dim ReturnValue As Boolean = True
        Dim Rset As ADODB.Recordset
        Dim RecFound As Object
        Dim Toclear As String = ComputerName
        Dim Cl As String
        Dim DDate As Object
        Dim Dtime, LoDTime, HiDTime As Object
        Dim Utcode As String

        If Val(P_Nbox.Text) > 0 Then
            Err.Clear()
            Rset = New ADODB.Recordset
            If LTrim(RTrim(P_MTbl)) <> "" Then
                Rset.Open("Select * From  " & P_MTbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", P_Cnn, 3)
            Else
                Rset.Open("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", P_Cnn, 3)
            End If

            RecFound = Rset.RecordCount
            Rset.Close()
            If Err.Number <> 0 Then Return False
            If RecFound = 0 Then
                ' The lock key joins table name and box text, e.g. table "Bill" with box "15"
                ' gives Sno "Bill15".
                Utcode = P_Tbl & P_Nbox.Text
                ' Cursor type 3 is static, so RecordCount is filled in; quotes are doubled to keep
                ' the key inside the SQL literal.
                Rset.Open("Select * From  XXX Where Sno = '" & Replace(Utcode, "'", "''") & "'", P_Cnn, 3)
                If Err.Number <> 0 Then Return False
                RecFound = Rset.RecordCount
                If RecFound > 0 Then
                    If Rset.Fields("CL").Value <> "" Then
                        Cl = Rset.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Cl)) <> LTrim(RTrim(Toclear)) Then
                        P_Cl = Cl
                        ReturnValue = False
                    End If
                End If
                Rset.Close()
                Return ReturnValue

            Else
                Utcode = P_Tbl & P_Nbox.Text
                ' Lock type 2 is pessimistic, which the Delete calls below need to remove the
                ' stale lock row.
                Rset.Open("Select * From  XXX Where Sno = '" & Replace(Utcode, "'", "''") & "'", P_Cnn, 3, 2)
                If Err.Number <> 0 Then Return False
                RecFound = Rset.RecordCount
                If RecFound > 0 Then
                    If Rset.Fields("CL").Value <> "" Then
                        Cl = Rset.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Cl)) <> LTrim(RTrim(Toclear)) Then
                        DDate = Rset.Fields("Date").Value
                        Dtime = Rset.Fields("Time").Value
                        ' A lock taken at 14:00 counts as live from 12:00 to 16:00 on the same
                        ' day.
                        LoDTime = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, -2, CDate(Dtime))
                        HiDTime = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, 2, CDate(Dtime))

                        ' A lock dated before today is always treated as stale.
                        If CDate(DDate) = Today Then
                            If TimeOfDay > CDate(LoDTime) And TimeOfDay < CDate(HiDTime) Then  'a matlab h ki time pichle do ghante aur aage ke do ghante ke bich chal rha h
                                P_Cl = Cl
                                ReturnValue = False
                            Else
                                ' The stale lock is dropped and the number saved again for this
                                ' workstation.
                                Rset.Delete()
                                If SK_SavemultiIntSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) Then ReturnValue = True
                            End If


                        Else
                            Rset.Delete()
                            If SK_SavemultiIntSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) Then ReturnValue = True
                        End If
                    End If
                End If
                Rset.Close()
                Return ReturnValue
            End If
        Else
            ReturnValue = False
            Return ReturnValue

        End If

    End Function
	
	
    ''' <summary>
    ''' Nothing is ever returned; results come back only through P_Nbox.Text and the ByRef KeyCode.
    ''' </summary>
    Public Function SK_PrevMultiIntSno(ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As DateTime = #12:00:00 AM#, Optional ByRef Dfd As String = "", Optional ByRef P_Insert As Integer = 0) As Object
        On Error Resume Next
        ' KeyCode is replaced by the rights check before any key is acted on.
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False)
        Dim Rset As New ADODB.Recordset
        Dim Usercode, RecFound As Object
        Usercode = P_Nbox.Text
        ' Key codes are Windows virtual keys: 33 PageUp, 38 Up, 34 PageDown, 40 Down, 45 Insert.
        If KeyCode = 33 Or KeyCode = 38 Then
            'up and pg up
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Rset = New ADODB.Recordset
            If LTrim(RTrim(Dfd)) <> "" Then
                ' With a date field, records are ordered by date first, so "previous" means
                ' previous by date, then number.
                Rset.Open("Select Top 10 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] < (" & Val(Usercode) & ") Order By " & Dfd & " DESC,[" & Fd1 & "] DESC", P_Cnn, 3)
            Else
                Rset.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] < (" & Val(Usercode) & ") Order By [" & Fd1 & "] DESC", P_Cnn, 3)
            End If

            ' Up takes the nearest row; PageUp jumps to the tenth back, or the farthest if fewer
            ' exist.
            If KeyCode = 33 Then
                Rset.MoveLast()
            End If

            If LTrim(RTrim(Dfd)) <> "" Then
                ' The box only moves to a record whose date the operator has rights to.
                If Sk_DateWiseRights(LoginOperator, Tbl, Dfd, Rset.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) = True Then
                    If Rset.Fields("" & Fd1 & "").Value <> "" Then P_Nbox.Text = Rset.Fields("" & Fd1 & "").Value
                End If
            Else
                If Rset.Fields("" & Fd1 & "").Value <> "" Then P_Nbox.Text = Rset.Fields("" & Fd1 & "").Value

            End If
            Rset.Close()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        ElseIf KeyCode = 34 Or KeyCode = 40 Then
            'down and pg down
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Rset = New ADODB.Recordset
            If LTrim(RTrim(Dfd)) <> "" Then
                Rset.Open("Select Top 10 [" & Fd1 & "]," & Dfd & " From " & Tbl & " Where [" & Fd1 & "] > (" & Val(Usercode) & ") Order By " & Dfd & ",[" & Fd1 & "]", P_Cnn, 3)
            Else
                Rset.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] > (" & Val(Usercode) & ") Order By [" & Fd1 & "]", P_Cnn, 3)
            End If

            If KeyCode = 34 Then
                Rset.MoveLast()
            End If

            If LTrim(RTrim(Dfd)) <> "" Then
                If Sk_DateWiseRights(LoginOperator, Tbl, Dfd, Rset.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) = True Then
                    If Rset.Fields("" & Fd1 & "").Value <> "" Then P_Nbox.Text = Rset.Fields("" & Fd1 & "").Value
                End If
            Else
                If Rset.Fields("" & Fd1 & "").Value <> "" Then P_Nbox.Text = Rset.Fields("" & Fd1 & "").Value

            End If
            Rset.Close()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        ElseIf KeyCode = 45 Then
            ' Insert only fills in a new number when P_Insert is zero.
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiIntSNo(Fd1, Tbl, P_Cnn, P_Date, Dfd)
            End If
            Exit Function
        Else
            Rset = New ADODB.Recordset
            ' For any other key, the current number is re-checked against date-wise rights.
            If LTrim(RTrim(Dfd)) <> "" Then
                Rset.Open("Select * From " & Tbl & " Where [" & Fd1 & "] = (" & Val(P_Nbox.Text) & ")", P_Cnn, 3)
                RecFound = Rset.RecordCount
                If RecFound > 0 Then
                    If Sk_DateWiseRights(LoginOperator, Tbl, Dfd, Rset.Fields("" & Dfd & ""), P_Nbox.FindForm, P_Cnn) = False Then
                        GoTo lbldateRights
                    End If
                End If
lbldateRights:
                Rset.Close()
            End If
        End If
    End Function
	
End Module
