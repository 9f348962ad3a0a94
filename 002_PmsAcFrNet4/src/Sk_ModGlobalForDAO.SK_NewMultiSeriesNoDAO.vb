Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Books and returns the next serial for Tbl. A number is returned only after its row in XXX is
    ''' written, so two workstations never get the same number. The register key Sno is Tbl followed
    ''' by the number.
    ''' </summary>
    Public Function SK_NewMultiSeriesNoDAO(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database, ByRef P_Date As Object, ByRef Dfd As String, Optional ByRef P_Startno As Integer = 0, Optional ByRef WindowId As String = "") As Object
        On Error Resume Next
        Dim Sealed As Long
        Dim No As String
        Dim Sno As String
        Dim Sv As Long
        Dim Snolen As Integer
        Dim Rs As Recordset
        Dim Mn As String
        Dim NdFd As String
        Dim Rc As Long
        Dim Ln As Long
        Dim Cl_Name As String

        Cl_Name = ComputerName

        ' Mn is a Like pattern; for prefix "INV" it is "INV*". Snolen is then 4, so Mid("INV17",
        ' 4) gives "17" as the numeric part.
        Mn = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "*"
        Snolen = Len(Trim(P_Prf)) + 1
        ' A gap is looked up by date only when Dfd is given and P_Date is a date. Otherwise the
        ' lookup ignores dates.
        If LTrim(RTrim(Dfd)) <> "" Then
            If IsDate(P_Date) Then
                If LTrim(RTrim(No)) = "" Then
                    No = SK_MissingStrSnoDAO(P_Date, Dfd, P_Prf, Fd, Tbl, P_Db, "", "")
                End If
            End If
        Else
            If LTrim(RTrim(No)) = "" Then
                No = SK_MissingStrSnoDAOWD(P_Prf, Fd, Tbl, P_Db)
            End If
        End If
        ' The start value applies only when no prefixed number exists yet, and it replaces any gap
        ' found.
        If P_Startno > 0 Then
            Rs = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Snolen & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Mn & "'")
            If Rs.Fields(0).Value <> "" Then
                Sv = Rs.Fields(0).Value
            Else
                Sv = 0
            End If
            Rs.Close()
            If Sv = 0 Then
                Sv = P_Startno
                No = P_Prf & Sv
            End If
        End If

        If LTrim(RTrim(No)) = "" Then
            ' With an empty prefix, the whole field is read as the number.
            If P_Prf = "" Then
                Rs = P_Db.OpenRecordset("Select Max(Val(" & Fd & ")) as sv From " & Tbl)
            Else
                Rs = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Snolen & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Mn & "'")
            End If
            If Rs.Fields(0).Value <> "" Then
                Sv = Rs.Fields(0).Value
            Else
                Sv = 0
            End If
            Sv = Sv + 1
            Rs.Close()
            ' Sealed = 1 means Sv already holds the maximum, so retries increment Sv instead of
            ' querying again.
            Sealed = 1
            No = P_Prf & Sv
        End If


        Sno = Tbl & No
        Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
        Rc = Rs.RecordCount
        If Rc = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = No
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Cl_Name
            If Val(WindowId) > 0 Then
                Rs.Fields("loggedinuser").Value = LoginOperator
                Rs.Fields("loggedindatetime").Value = Now
                Rs.Fields("windowid").Value = WindowId
            End If
            NdFd = ""
            ' If XXX has no Date field, this read fails under Resume Next and NdFd stays empty, so
            ' Date and Time are skipped.
            NdFd = Rs.Fields("Date").Name
            If LTrim(RTrim(NdFd)) <> "" Then
                Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            ' XXX is checked again just before Update, because another workstation may have booked
            ' this Sno since the recordset opened.
            If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then
                ' A failed Update jumps to L1 instead of being skipped.
                On Error GoTo L1
                Rs.Update()
                SK_NewMultiSeriesNoDAO = No
                Rs.Close()
                Exit Function
            Else
                Rs.CancelUpdate()
                Rs.Close()
            End If
        Else
            Rs.Close()
        End If
' This is the retry path. If the number came from a gap or start value (Sealed = 0), it takes the
' column maximum plus one once, or the start value while the series is empty. After that it steps
' Sv past numbers already booked in XXX.
L0:
        If Val(Sealed) = 0 Then

            Rs = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Snolen & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Mn & "'")
            If Rs.Fields(0).Value <> "" Then
                Sv = Rs.Fields(0).Value
            Else
                Sv = 0
            End If
            Sv = Sv + 1
            If Sv = 1 And P_Startno > 0 Then Sv = P_Startno
            Rs.Close()
            Sealed = 1
        Else
            Ln = 5
            Sv = Sv + 1
            ' Ln becomes 0 only when a free Sno is found, so the loop runs until one is free.
            Do While Ln <> 0
                No = P_Prf & Sv
                Sno = Tbl & No
                If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                    Sv = Sv + 1
                Else
                    Ln = 0
                End If
            Loop
        End If

        No = P_Prf & Sv
        Sno = Tbl & No
        Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
        Rc = Rs.RecordCount
        If Rc = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = No
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Cl_Name
            If Val(WindowId) > 0 Then
                Rs.Fields("loggedinuser").Value = LoginOperator
                Rs.Fields("loggedindatetime").Value = Now
                Rs.Fields("windowid").Value = WindowId
            End If
            NdFd = ""
            NdFd = Rs.Fields("Date").Name
            If LTrim(RTrim(NdFd)) <> "" Then
                Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then
                On Error GoTo L1
                Rs.Update()
                SK_NewMultiSeriesNoDAO = No
                Rs.Close()
                Exit Function
            Else
                Rs.CancelUpdate()
                Rs.Close()
            End If
            GoTo L0
        Else
            Rs.Close()
            GoTo L0
        End If

L1:
        ' 3022 is the Jet duplicate-key error: another workstation booked this Sno between the
        ' check and Update. The code then retries with a later number. Any other error is raised
        ' to the caller unless the number has already been reserved.
        If Err.Number = 3022 Then
            On Error GoTo -1
            On Error Resume Next
            Rs.CancelUpdate()
            Rs.Close()
            If Val(Sealed) = 0 Then
                Rs = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & Snolen & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Mn & "'")
                If Rs.Fields(0).Value <> "" Then
                    Sv = Rs.Fields(0).Value
                Else
                    Sv = 0
                End If
                Sv = Sv + 1
                If Sv = 1 And P_Startno > 0 Then Sv = P_Startno
                Rs.Close()
                Sealed = 1
            Else
                ' Sv is not advanced first here, because the loop finds the rejected number in XXX
                ' and steps past it.
                Ln = 5
                Do While Ln <> 0
                    No = P_Prf & Sv
                    Sno = Tbl & No
                    If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                        Sv = Sv + 1
                    Else
                        Ln = 0
                    End If
                Loop
            End If


            No = P_Prf & Sv
            Sno = Tbl & No
            Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            Rc = Rs.RecordCount
            If Rc = 0 Then
                Rs.AddNew()
                Rs.Fields("Sno").Value = Sno
                Rs.Fields("No").Value = No
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = Cl_Name
                If Val(WindowId) > 0 Then
                    Rs.Fields("loggedinuser").Value = LoginOperator
                    Rs.Fields("loggedindatetime").Value = Now
                    Rs.Fields("windowid").Value = WindowId
                End If
                NdFd = ""
                NdFd = Rs.Fields("Date").Name
                If LTrim(RTrim(NdFd)) <> "" Then
                    Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                End If
                If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then
                    On Error GoTo L1
                    Rs.Update()
                    SK_NewMultiSeriesNoDAO = No
                    Rs.Close()
                    Exit Function
                Else
                    Rs.CancelUpdate()
                    Rs.Close()
                End If
                GoTo L0
            Else
                Rs.Close()
                GoTo L0
            End If
        Else
            If IsNothing(SK_NewMultiSeriesNoDAO) Then Err.Raise(Err.Number, Err.Source, Err.Description)
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Returns True when Tbl has a row whose Fd equals P_No as text.
    ''' </summary>
    Public Function SK_StrSnoExistDAO(ByRef P_No As Object, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database) As Boolean
        On Error Resume Next
        Dim Rc As Object
        Dim Rs As Recordset = P_Db.OpenRecordset("Select *  from " & Tbl & " Where " & Fd & " = '" & Replace(CStr(P_No), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
        Rc = Rs.RecordCount
        If Rc > 0 Then
            SK_StrSnoExistDAO = True
        Else
            SK_StrSnoExistDAO = False
        End If
        Rs.Close()
    End Function

End Module
