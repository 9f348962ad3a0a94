Option Strict Off
Option Explicit On
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Module2
    ''' <summary>
    ''' Returns the next free number for the prefix as the prefix followed by digits, and reserves
    ''' it in XXX under the table name plus that number.
    ''' </summary>
    Function SK_NewMultiSeriesNo(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Date As Object, ByRef Dfd As String, Optional ByRef P_Startno As Integer = 0) As Object
        On Error Resume Next
        Dim I As Object
        Dim CLNme As Object
        Dim PN As Object
        Dim N1 As Object
        Dim N2 As Object
        Dim AV As Object
        Dim F As Object
        Dim R As Object
        Dim Tr As Object
        Dim NNo As Object
        Dim TStrno As Object
        Dim Rno As Object
        Dim M1 As Object
        Dim OSno1 As Object
        Dim SnoNo As Object
        Dim NewNo As Object
        Dim Ttbl As Object
        Dim Tempdate As Object
        Dim Pprint As New Recordset
        Dim Retno As Object
        Dim Retfield As Object
        Dim Samedate As String
        Dim SearchKey As Object
        Dim MissDate As Object
        Dim LMn As Object
        Dim ChkN As Object
        Dim ChkN1 As Object
        Dim LastDate As Object
        Dim FromSno As String
        Dim ToSno As String


        CLNme = ComputerName
        ' Single quotes are doubled for the SQL literal, and "%" makes LIKE match every value that
        ' starts with the prefix, e.g. "INV" gives "INV%".
        SearchKey = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "%"
        F = Len(Trim(P_Prf))
        ' F is the 1-based start of the numeric part. "INV" gives F = 4, so Mid("INV12", 4) is
        ' "12".
        F = F + 1
        If LTrim(RTrim(Dfd)) <> "" Then
            If IsDate(P_Date) = True Then
                Pprint.Open("Select Max(" & Dfd & ") as Sdate From " & Tbl & " Where " & Fd & " Like '" & SearchKey & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
                If Pprint.Fields("Sdate").Value <> "" Then
                    LastDate = VB6.Format(Pprint.Fields("Sdate").Value, "dd/MM/yyyy")
                End If
                Pprint.Close()
                If IsDate(LastDate) = True Then
                    ' P_Date is ByRef, so the caller also gets the later stored date when it is
                    ' newer than the one passed in.
                    If CDate(LastDate) > CDate(P_Date) Then P_Date = LastDate
                End If
                If LTrim(RTrim(Retno)) = "" Then
                    Retno = SK_MissingStrSno(P_Date, Dfd, P_Prf, Fd, Tbl, P_Cnn)
                End If
            End If
        End If

        ' The start number applies only while the series has no numbers yet. Otherwise the max + 1
        ' path below is used.
        If P_Startno > 0 Then

        Pprint.Open("Select Max(Val(Mid(" & Fd & "," & F & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & SearchKey & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
        If Pprint.Fields(0).Value <> "" Then
            NNo = Pprint.Fields(0).Value
        Else
            NNo = 0
        End If
        Pprint.Close()
        If NNo = 0 Then
            NNo = P_Startno
                Retno = P_Prf & NNo
            End If
        End If
        If LTrim(RTrim(Retno)) = "" Then
        Pprint.Open("Select Max(Val(Mid(" & Fd & "," & F & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & SearchKey & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
        If Pprint.Fields(0).Value <> "" Then
            NNo = Pprint.Fields(0).Value
        Else
            NNo = 0
        End If
        ' The next number is the highest stored suffix plus one. With "INV12" stored, this gives
        ' "INV13", and an empty series gives 1.
        NNo = NNo + 1
        Pprint.Close()
        ' ChkN = 1 marks that the max has been read, so retries step upward from NNo instead of
        ' querying it again.
        ChkN = 1
            Retno = P_Prf & NNo
        End If

        ' The table name is prepended so the same number in different tables gets separate keys,
        ' e.g. "Sales" + "INV13" = "SalesINV13".
        Retfield = Tbl & Retno
        Pprint.Open("Select * from XXX Where Sno = '" & Replace(Retfield, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        I = Pprint.RecordCount
        If I = 0 Then
            Pprint.AddNew()
            Pprint.Fields("Sno").Value = (Retfield)
            Pprint.Fields("No").Value = (Retno)
            Pprint.Fields("Name").Value = (Tbl)
            Pprint.Fields("CL").Value = (CLNme)
            ' Clearing first matters: if XXX has no Date column, the skipped error leaves this
            ' empty and no stamp is written.
            Tempdate = ""
            Tempdate = Pprint.Fields("Date").Name
            If LTrim(RTrim(Tempdate)) <> "" Then
                Pprint.Fields("Date").Value = CStr(VB6.Format(Today, "dd/MM/yyyy"))
                Pprint.Fields("Time").Value = (VB6.Format(TimeOfDay, "hh:mm:ss AM/PM"))
            End If
            ' This is checked again just before Update to narrow the window in which another
            ' workstation takes the same key.
            If SK_StrSnoExist(Retfield, "Sno", "XXX", P_Cnn) = False Then
                ' From here a failed Update jumps to ErrorHandler instead of being skipped, so a
                ' duplicate key leads to a retry.
                On Error GoTo ErrorHandler
                Pprint.Update()
                SK_NewMultiSeriesNo = Retno
                Pprint.Close()
                Exit Function
            Else
                Pprint.CancelUpdate()
                Pprint.Close()
            End If
        Else
            Pprint.Close()
        End If
' The retry point: the first pass re-reads the max, and later passes probe upward from NNo.
NextNo:
        If Val(ChkN) = 0 Then
            Pprint.Open("Select Max(Val(Mid(" & Fd & "," & F & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & SearchKey & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
            If Pprint.Fields(0).Value <> "" Then
                NNo = Pprint.Fields(0).Value
            Else
                NNo = 0
            End If
            NNo = NNo + 1
            If NNo = 1 And P_Startno > 0 Then NNo = P_Startno
            Pprint.Close()
            ChkN = 1
        Else
            ' ChkN1 is only a flag. The loop ends only when a free key is found, and 5 is just a
            ' nonzero value.
            ChkN1 = 5
            NNo = NNo + 1
            Do While Not ChkN1 = 0
                Retno = P_Prf & NNo
                Retfield = Tbl & Retno
                If SK_StrSnoExist(Retfield, "Sno", "XXX", P_Cnn) = False Then
                    ChkN1 = 0
                Else
                    NNo = NNo + 1
                End If
            Loop
        End If
        Retno = P_Prf & NNo
        Retfield = Tbl & Retno
        Pprint.Open("Select * from XXX Where Sno = '" & Replace(Retfield, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        I = Pprint.RecordCount
        If I = 0 Then
            Pprint.AddNew()
            Pprint.Fields("Sno").Value = (Retfield)
            Pprint.Fields("No").Value = (Retno)
            Pprint.Fields("Name").Value = (Tbl)
            Pprint.Fields("CL").Value = (CLNme)
            Tempdate = ""
            Tempdate = Pprint.Fields("Date").Name
            If LTrim(RTrim(Tempdate)) <> "" Then
                Pprint.Fields("Date").Value = CStr(VB6.Format(Today, "dd/MM/yyyy"))
                Pprint.Fields("Time").Value = (VB6.Format(TimeOfDay, "hh:mm:ss AM/PM"))
            End If
            If SK_StrSnoExist(Retfield, "Sno", "XXX", P_Cnn) = False Then
                On Error GoTo ErrorHandler
                Pprint.Update()
                SK_NewMultiSeriesNo = Retno
                Pprint.Close()
                Exit Function
            Else
                Pprint.CancelUpdate()
                Pprint.Close()
            End If
            GoTo NextNo
        Else
            Pprint.Close()
            GoTo NextNo
        End If
ErrorHandler:
        If Err.Number = "-2147217887" Then 'Duplicate Entry of Keys
            On Error GoTo -1
            On Error Resume Next
            ' The pending new row must be cancelled before the recordset can be closed and opened
            ' again for the next candidate.
            Pprint.CancelUpdate()
            Pprint.Close()
            If Val(ChkN) = 0 Then
                Pprint.Open("Select Max(Val(Mid(" & Fd & "," & F & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & SearchKey & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
                If Pprint.Fields(0).Value <> "" Then
                    NNo = Pprint.Fields(0).Value
                Else
                    NNo = 0
                End If
                NNo = NNo + 1
                If NNo = 1 And P_Startno > 0 Then NNo = P_Startno
                Pprint.Close()
                ChkN = 1
            Else
                ChkN1 = 5
                Do While Not ChkN1 = 0
                    Retno = P_Prf & NNo
                    Retfield = Tbl & Retno
                    If SK_StrSnoExist(Retfield, "Sno", "XXX", P_Cnn) = False Then
                        ChkN1 = 0
                    Else
                        NNo = NNo + 1
                    End If
                Loop
            End If
            Retno = P_Prf & NNo
            Retfield = Tbl & Retno
            Pprint.Open("Select * from XXX Where Sno = '" & Replace(Retfield, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            I = Pprint.RecordCount
            If I = 0 Then
                Pprint.AddNew()
                Pprint.Fields("Sno").Value = (Retfield)
                Pprint.Fields("No").Value = (Retno)
                Pprint.Fields("Name").Value = (Tbl)
                Pprint.Fields("CL").Value = (CLNme)
                Tempdate = ""
                Tempdate = Pprint.Fields("Date").Name
                If LTrim(RTrim(Tempdate)) <> "" Then
                    Pprint.Fields("Date").Value = CStr(VB6.Format(Today, "dd/MM/yyyy"))
                    Pprint.Fields("Time").Value = (VB6.Format(TimeOfDay, "hh:mm:ss AM/PM"))
                End If
                If SK_StrSnoExist(Retfield, "Sno", "XXX", P_Cnn) = False Then
                    On Error GoTo ErrorHandler
                    Pprint.Update()
                    SK_NewMultiSeriesNo = Retno
                    Pprint.Close()
                    Exit Function
                Else
                    Pprint.CancelUpdate()
                    Pprint.Close()
                End If
                GoTo NextNo
            Else
                Pprint.Close()
                GoTo NextNo
            End If
        End If
        If IsNothing(SK_NewMultiSeriesNo) Then Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Next
    End Function


End Module
