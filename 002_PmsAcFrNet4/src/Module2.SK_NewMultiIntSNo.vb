Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2

    ''' <summary>
    ''' Returns KeyCode, or 0 when the operator's rights block that key. The form's Accept, Modify
    ''' or Delete button Tag decides the mode, and the last such button found wins.
    ''' </summary>
    Public Function Sk_RightsKeyValidate(ByRef P_Frm As Object, ByRef KeyCode As Object, Optional ByRef P_LastModify As Boolean = False) As Object
        On Error Resume Next
        Dim MyCtl As System.Windows.Forms.Control
        Dim TmpHoldAddModify, TmpHoldKeyCode As Object
        For Each MyCtl In P_Frm.Controls
            If TypeOf MyCtl Is System.Windows.Forms.Button Then
                If MyCtl.Text = "&Accept" Or MyCtl.Text = "&Modify" Or MyCtl.Text = "&Delete" Or MyCtl.Text = "Accept" Or MyCtl.Text = "Modify" Or MyCtl.Text = "Delete" Then
                    TmpHoldAddModify = MyCtl.Tag
                End If
            End If
        Next
        TmpHoldKeyCode = KeyCode

        Dim Rs_Temp As New ADODB.Recordset
        Rs_Temp.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(LoginOperator)), "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ' Operators without ViewRecords cannot browse records while the form is in Modify mode.
        If Rs_Temp.Fields("ViewRecords").Value = False Then
            If InStr(TmpHoldAddModify, "Modify") > 0 Then
                If KeyCode = System.Windows.Forms.Keys.PageUp Then TmpHoldKeyCode = 0
                If KeyCode = System.Windows.Forms.Keys.PageDown Then TmpHoldKeyCode = 0
                If KeyCode = System.Windows.Forms.Keys.F2 Then TmpHoldKeyCode = 0
                If KeyCode = System.Windows.Forms.Keys.Up Then TmpHoldKeyCode = 0
                If KeyCode = System.Windows.Forms.Keys.Down Then TmpHoldKeyCode = 0
            End If

        End If
        If Rs_Temp.Fields("Lastmodify").Value = True Then
            If KeyCode = System.Windows.Forms.Keys.F2 Then TmpHoldKeyCode = 0
            ' P_LastModify is only ever set to True here, never reset to False.
            P_LastModify = True
        End If
        If InStr(TmpHoldAddModify, "Entry") > 0 Then
            If KeyCode = System.Windows.Forms.Keys.Insert Then TmpHoldKeyCode = 0
        End If
        Rs_Temp.Close()
        Sk_RightsKeyValidate = TmpHoldKeyCode
    End Function

    ''' <summary>
    ''' Returns True when the operator is not restricted by Lastmodify. A restricted operator gets
    ''' True only for a P_Date equal to the latest date in P_Tbl.P_Dfd. An empty P_Date or an
    ''' unknown operator gives False.
    ''' </summary>
    Public Function Sk_DateWiseRights(ByRef P_Operator As Object, ByRef P_Tbl As Object, ByRef P_Dfd As Object, ByRef P_Date As Object, ByRef P_Frm As Object, ByRef P_Con As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim Rs_Temp As New ADODB.Recordset
        Dim TMAXDATE As Object
        Dim TRC As Object
        Sk_DateWiseRights = False
        Rs_Temp.Open("Select Max(" & P_Dfd & ") As Mdt From " & P_Tbl & "", P_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
        If Rs_Temp.Fields("Mdt").Value <> "" Then
            TMAXDATE = Rs_Temp.Fields("Mdt").Value
        Else
            TMAXDATE = ""
        End If
        Rs_Temp.Close()
        If LTrim(RTrim(P_Date)) <> "" Then
            Rs_Temp.Open("Select * From Operator Where Ltrim(Rtrim(Username)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "'", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            TRC = Rs_Temp.RecordCount
            If TRC > 0 Then
                If Rs_Temp.Fields("Lastmodify").Value = True Then
                    If IsDate(TMAXDATE) Then
                        If CDate(P_Date) = CDate(TMAXDATE) Then Sk_DateWiseRights = True
                    End If
                End If
                If Rs_Temp.Fields("Lastmodify").Value = False Then Sk_DateWiseRights = True
            End If
            Rs_Temp.Close()
        End If

    End Function


    ''' <summary>
    ''' Reserves the next serial for table Tbl by inserting a row into XXX whose Sno is Tbl followed
    ''' by the number. For example, Tbl "Sale" with a highest Fd value of 41 reserves "Sale42" and
    ''' returns 42. P_Date is ByRef and may be moved forward to the table's latest date.
    ''' </summary>
    Public Function SK_NewMultiIntSNo(ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "") As Object
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        Dim Num As Long
        Dim SSNO, s As String


        Dim Pn As String

        Dim PDate As Object

        Dim T As Long
        Dim IBool As Integer
        Dim TNum As Long

        Pn = ComputerName


        T = 0
        If LTrim(RTrim(Dfd)) <> "" Then
            If IsDate(P_Date) Then
                rs.Open("Select Max(" & Dfd & ") as Sdate From " & Tbl & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rs.Fields("Sdate").Value <> "" Then
                    PDate = VB6.Format(rs.Fields("Sdate").Value, "dd/MM/yyyy")
                End If
                rs.Close()
                If IsDate(PDate) Then
                    ' A date earlier than the table's latest is raised to that latest date.
                    If CDate(PDate) > CDate(P_Date) Then
                        P_Date = PDate
                    End If
                End If

                ' Num is still 0 here, so SK_MissingIntSno is always tried before falling back to
                ' max plus one.
                If Val(Num) = 0 Then
                    Num = SK_MissingIntSno(P_Date, Dfd, Fd, Tbl, P_Cnn)
                End If
            End If
        End If

        If Num = 0 Then
            rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs.Fields(0).Value <> "" Then
                Num = rs.Fields(0).Value
            Else
                Num = 0
            End If
            Num = Num + 1
            rs.Close()
            ' T = 1 records that the maximum has already been read, so retries increment instead
            ' of rereading it.
            T = 1
        End If

        SSNO = Tbl & Num
        rs.Open("Select * from XXX Where Sno = '" & SSNO & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        TNum = rs.RecordCount
        If TNum = 0 Then
            rs.AddNew()
            rs.Fields("Sno").Value = SSNO
            rs.Fields("No").Value = Num
            rs.Fields("Name").Value = Tbl
            rs.Fields("CL").Value = Pn
            s = ""
            ' The date and time are stamped only when XXX has a Date field. Under Resume Next, a
            ' missing field leaves s empty.
            s = rs.Fields("Date").Name
            If LTrim(RTrim(s)) <> "" Then
                rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            ' XXX is checked again just before Update, because another client may have taken this
            ' Sno after the recordset was opened.
            If (SK_StrSnoExist(SSNO, "Sno", "XXX", P_Cnn)) = False Then
                ' From here a failing Update jumps to RData instead of being skipped by Resume
                ' Next.
                On Error GoTo RData
                rs.Update()
                SK_NewMultiIntSNo = Num
                rs.Close()
                Exit Function
            Else
                rs.CancelUpdate()
                rs.Close()
            End If
        Else
            rs.Close()
        End If


' Retry point. The first pass rereads the maximum; later passes step Num upward until XXX has no
' row with that Sno.
SL3:
        If Val(T) = 0 Then
            rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs.Fields(0).Value <> "" Then
                Num = rs.Fields(0).Value
            Else
                Num = 0
            End If
            Num = Num + 1
            rs.Close()
            T = 1
        Else
            IBool = 5
            Num = Num + 1

            ' IBool is only a nonzero sentinel; the loop ends once the Sno is free.
            While IBool <> 0

                SSNO = Tbl & Num
                If (SK_StrSnoExist(SSNO, "Sno", "XXX", P_Cnn)) = False Then
                    IBool = 0
                Else
                    Num = Num + 1
                End If
            End While

        End If

        SSNO = Tbl & Num
        rs.Open("Select * from XXX Where Sno = '" & SSNO & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        TNum = rs.RecordCount
        If TNum = 0 Then
            rs.AddNew()
            rs.Fields("Sno").Value = SSNO
            rs.Fields("No").Value = Num
            rs.Fields("Name").Value = Tbl
            rs.Fields("CL").Value = Pn
            s = ""
            s = rs.Fields("Date").Name
            If LTrim(RTrim(s)) <> "" Then
                rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            If (SK_StrSnoExist(SSNO, "Sno", "XXX", P_Cnn)) = False Then
                On Error GoTo RData
                rs.Update()
                SK_NewMultiIntSNo = Num
                rs.Close()
                Exit Function
            Else
                rs.CancelUpdate()
                rs.Close()
                GoTo SL3
            End If
        Else
            rs.Close()
            GoTo SL3
        End If

' Only this one error code is retried here; any other error is raised to the caller unless the
' serial has already been reserved.
RData:
        If Err.Number = -2147217887 Then
            On Error GoTo -1
            On Error Resume Next
            rs.CancelUpdate()
            rs.Close()

            If Val(T) = 0 Then
                rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rs.Fields(0).Value <> "" Then
                    Num = rs.Fields(0).Value
                Else
                    Num = 0
                End If
                Num = Num + 1
                rs.Close()
                T = 1
            Else
                IBool = 5

                While IBool <> 0

                    SSNO = Tbl & Num
                    If (SK_StrSnoExist(SSNO, "Sno", "XXX", P_Cnn)) = False Then
                        IBool = 0
                    Else
                        Num = Num + 1
                    End If
                End While

            End If

            SSNO = Tbl & Num
            rs.Open("Select * from XXX Where Sno = '" & SSNO & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            TNum = rs.RecordCount
            If TNum = 0 Then
                rs.AddNew()
                rs.Fields("Sno").Value = SSNO
                rs.Fields("No").Value = Num
                rs.Fields("Name").Value = Tbl
                rs.Fields("CL").Value = Pn
                s = ""
                s = rs.Fields("Date").Name
                If LTrim(RTrim(s)) <> "" Then
                    rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                End If
                If (SK_StrSnoExist(SSNO, "Sno", "XXX", P_Cnn)) = False Then
                    On Error GoTo RData
                    rs.Update()
                    SK_NewMultiIntSNo = Num
                    rs.Close()
                    Exit Function
                Else
                    rs.CancelUpdate()
                    rs.Close()
                    GoTo SL3
                End If
            Else
                rs.Close()
                GoTo SL3
            End If
        End If
        If IsNothing(SK_NewMultiIntSNo) Then Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Next


    End Function

    ''' <summary>
    ''' Returns 1 when at least one DR row (AType 1) or CR row (AType 2) in the grid has a party in
    ''' column 1 whose accounttype equals AGrp. Otherwise it returns 0.
    ''' </summary>
    Public Function CheckAccount(ByRef target As Object, ByRef AGrp As Object, ByRef AType As Object) As Object
        On Error Resume Next
        ' Seek below looks up party codes through the party2 index.
        Mytable3.Index = "party2"
        Dim N As Object
        Dim M, K As Object
        Dim I, J As Object
        Dim PartyCode As Object

        If AType = 1 Then
            M = "DR"
        ElseIf AType = 2 Then
            M = "CR"
        End If

        J = 0
        K = 0
        For N = 0 To target.Rows - 1
            I = UCase(LTrim(RTrim(target.TextMatrix(N, 0))))
            If (M = I) Then
                J = 1
                PartyCode = LTrim(RTrim(target.TextMatrix(N, 1)))
                Mytable3.Seek("=", PartyCode)
                If (Mytable3.NoMatch = False) Then
                    If Mytable3.Fields("accounttype").Value = AGrp Then K = 1
                End If
            End If
        Next

        If J = 1 And K = 1 Then
            CheckAccount = 1
            Exit Function
        End If

        CheckAccount = 0

    End Function

    ''' <summary>
    ''' Allows only digits, '.', Backspace and Enter. Any other key becomes 0, so the KeyPress is
    ''' dropped. For example, '7' is kept and 'a' returns 0.
    ''' </summary>
    Public Function KeyValidate(ByRef Intkeyvalue As Short) As Short

        On Error Resume Next


        Dim Keyvalue As String = "0123456789." & Chr(8) & vbCr

        If InStr(Keyvalue, Chr(Intkeyvalue)) = 0 Then
            Intkeyvalue = 0
        End If
        KeyValidate = Intkeyvalue


    End Function

End Module
