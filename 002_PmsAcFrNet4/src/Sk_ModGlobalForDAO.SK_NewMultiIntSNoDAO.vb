Imports Microsoft.Office.Interop.Access.Dao
Imports Dao = Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModGlobalForDAO
    ''' <summary>
    ''' Returns the next free number for Tbl and reserves it in XXX under the key Tbl &amp; number.
    ''' When Dfd is given, it first tries to fill a gap in that date's numbering.
    ''' </summary>
    Public Function SK_NewMultiIntSNoDAO(ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "") As Object
        On Error Resume Next
        Dim Max_No, Chk_Date, part3, No, Sno, Max_Sno, Chk As Object
        Dim Rs As Recordset
        part3 = ComputerName
        If LTrim(RTrim(Dfd)) <> "" Then
            If IsDate(P_Date) Then
                Rs = P_Db.OpenRecordset("Select Max(" & Dfd & ") as Sdate1 From " & Tbl & "")
                If Rs.Fields("Sdate1").Value <> "" Then
                    Chk_Date = VB6.Format(Rs.Fields("Sdate1").Value, "dd/MM/yyyy")
                End If
                Rs.Close()
                If IsDate(Chk_Date) Then
                    ' If the table already holds a later date, the gap search uses that latest
                    ' date instead. P_Date is ByRef, so the caller sees the change.
                    If CDate(Chk_Date) > CDate(P_Date) Then
                        P_Date = Chk_Date
                    End If
                End If
                If Val(Max_No) = 0 Then
                    Max_No = SK_MissingIntSnoDAO(P_Date, Dfd, Fd, Tbl, P_Db)
                End If
            End If
        Else
            If Val(Max_No) = 0 Then
                Max_No = SK_MissingIntSnoDAOWD(Fd, Tbl, P_Db)
            End If
        End If
        ' Zero means no gap was found, so take one past the highest value in Fd (max 41 gives 42).
        ' No = 1 marks that this max-based path has run, so retries step upward instead of
        ' querying again.
        If Max_No = 0 Then
            Rs = P_Db.OpenRecordset("Select max(val(" & Fd & ")) as sv From " & Tbl & "", Dao.RecordsetTypeEnum.dbOpenDynaset)
            If Rs.Fields(0).Value <> "" Then
                Max_No = Rs.Fields(0).Value
            Else
                Max_No = 0
            End If
            Max_No = Max_No + 1
            Rs.Close()
            No = 1
        End If

        ' The key is the table name followed by the number, for example "Inv" and 42 give "Inv42".
        Sno = Tbl & Max_No
        Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
        Max_Sno = Rs.RecordCount
        If Max_Sno = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = Max_No
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = part3
            Dim AA As Object = ""
            ' If the Date field is missing, this assignment fails and is skipped, AA stays "", and
            ' Date and Time are left unset.
            AA = Rs.Fields("Date").Name
            If LTrim(RTrim(AA)) <> "" Then
                Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            ' Checked again right before Update because another workstation may have reserved the
            ' same Sno since the recordset was opened.
            If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then
                ' From here on, a duplicate key on Update (DAO error 3022) goes to GoTo_err, which
                ' retries with another number.
                On Error GoTo GoTo_err
                Rs.Update()
                SK_NewMultiIntSNoDAO = Max_No
                Rs.Close()
                Exit Function
            Else
                Rs.CancelUpdate()
                Rs.Close()
            End If
        Else
            Rs.Close()
        End If
GoTo_Sec:

        ' A gap number that was already taken falls back to max + 1. After that, each retry moves
        ' up past every Sno already reserved in XXX.
        If Val(No) = 0 Then
            Rs = P_Db.OpenRecordset("Select max(val(" & Fd & ")) as sv From " & Tbl & "")
            If Rs.Fields(0).Value <> "" Then
                Max_No = Rs.Fields(0).Value
            Else
                Max_No = 0
            End If
            Max_No = Max_No + 1
            Rs.Close()
            No = 1
        Else
            Chk = 5
            Max_No = Max_No + 1
            While Not Chk = 0
                Sno = Tbl & Max_No
                If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                    Max_No = Max_No + 1
                Else
                    Chk = 0
                End If
            End While
        End If

        Sno = Tbl & Max_No
        Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
        Max_Sno = Rs.RecordCount
        If Max_Sno = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = Max_No
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = part3
            Dim AA As Object = ""
            AA = Rs.Fields("Date").Name
            If LTrim(RTrim(AA)) <> "" Then
                Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            If Not SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                On Error GoTo GoTo_err
                Rs.Update()
                SK_NewMultiIntSNoDAO = Max_No
                Rs.Close()
                Exit Function
            Else
                Rs.CancelUpdate()
                Rs.Close()
            End If
        Else
            Rs.Close()
        End If
        ' Repeats until one reservation is stored.
        GoTo GoTo_Sec
GoTo_err:
        If Err.Number = "3022" Then
            On Error GoTo -1
            On Error Resume Next
            Rs.CancelUpdate()
            Rs.Close()
            If Val(No) = 0 Then
                Rs = P_Db.OpenRecordset("Select max(val(" & Fd & ")) as sv From " & Tbl & "")
                If Rs.Fields(0).Value <> "" Then
                    Max_No = Rs.Fields(0).Value
                Else
                    Max_No = 0
                End If
                Max_No = Max_No + 1
                Rs.Close()
                No = 1
            Else
                ' Unlike the loop above, the scan starts at the current number rather than one
                ' past it.
                Chk = 5
                While Not Chk = 0
                    Sno = Tbl & Max_No
                    If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                        Max_No = Max_No + 1
                    Else
                        Chk = 0
                    End If
                End While
            End If

            Sno = Tbl & Max_No
            Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
            Max_Sno = Rs.RecordCount
            If Max_Sno = 0 Then
                Rs.AddNew()
                Rs.Fields("Sno").Value = Sno
                Rs.Fields("No").Value = Max_No
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = part3
                Dim AA As Object = ""
                AA = Rs.Fields("Date").Name
                If LTrim(RTrim(AA)) <> "" Then
                    Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                End If
                If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then
                    On Error GoTo GoTo_err
                    Rs.Update()
                    SK_NewMultiIntSNoDAO = Max_No
                    Rs.Close()
                    Exit Function
                Else
                    Rs.CancelUpdate()
                    Rs.Close()
                End If
            Else
                Rs.Close()
            End If
            GoTo GoTo_Sec
        End If
        If IsNothing(SK_NewMultiIntSNoDAO) Then Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Returns the lowest number between that day's minimum and maximum that neither the table nor
    ''' XXX uses. Returns 0 when the day has no records or no gap.
    ''' </summary>
    Public Function SK_MissingIntSnoDAO(ByRef P_Date As Object, ByRef Dfd As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database) As Integer
        On Error Resume Next
        Dim S_Date, E_Date, T_Rec, Mis_Rec, part3, D_Fg As Object
        Dim T_Sno, Mis_Sno, X_Val As Object
        Dim Rs As Recordset
        SK_MissingIntSnoDAO = 0
        ' Dates are compared as dd/MM/yyyy text, so P_Date must arrive in that form to match.
        Rs = P_Db.OpenRecordset("Select Min(val(" & Fd & ")) as sv,Max(val(" & Fd & ")) as sv1 From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "'")
        If Rs.Fields(0).Value <> "" Then
            S_Date = Rs.Fields(0).Value
            E_Date = Rs.Fields(1).Value
        Else
            Rs.Close()
            Exit Function
        End If
        Rs.Close()
        ' Size of the day's range: min 10 and max 19 give 10 numbers.
        T_Rec = Val(E_Date) - Val(S_Date) + 1
        Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And Val(" & Fd & ") Between " & S_Date & " And " & E_Date & "", Dao.RecordsetTypeEnum.dbOpenDynaset)
        If Not Rs.EOF Then Rs.MoveLast()
        Mis_Rec = Rs.RecordCount
        Rs.Close()
        If Val(Mis_Rec) = Val(T_Rec) Then
            Exit Function
        End If
        Dim P1 As Object
        P1 = LTrim(RTrim(Tbl)) & "%"
        part3 = Len(Trim(Tbl))
        part3 = part3 + 1
        ' Halves the range while it holds 5 or more numbers. With 10..19, the lower part is 10..15
        ' (6 numbers). If records plus reservations fill it, the search continues from 15 to 19;
        ' otherwise it continues in 10..15.
        While Not (T_Rec < 5)
            X_Val = S_Date
            D_Fg = T_Rec / 2
            D_Fg = Fix(Val(D_Fg))
            D_Fg = Val(S_Date) + Val(D_Fg)
            T_Rec = Val(D_Fg) - Val(X_Val) + 1
            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And Val(" & Fd & ") Between " & X_Val & " And " & D_Fg & "", Dao.RecordsetTypeEnum.dbOpenDynaset)
            If Not Rs.EOF Then Rs.MoveLast()
            Mis_Rec = Rs.RecordCount
            Rs.Close()
            ' Reservations are matched by the Tbl prefix and the numeric tail after it. For "Inv",
            ' Mid starts at 4, so "Inv42" gives 42.
            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno Like '" & Replace(P1, "'", "''") & "' And Val(Mid(Sno," & part3 & ")) Between " & X_Val & " And " & D_Fg & "", Dao.RecordsetTypeEnum.dbOpenDynaset)
            Dim Mis_Sno1 As Object
            If Not Rs.EOF Then Rs.MoveLast()
            Mis_Sno1 = Rs.RecordCount
            Rs.Close()
            Mis_Rec = Val(Mis_Rec) + Val(Mis_Sno1)
            If Val(Mis_Rec) = Val(T_Rec) Then
                S_Date = D_Fg
                T_Rec = Val(E_Date) - Val(S_Date) + 1
            Else
                S_Date = X_Val
                E_Date = D_Fg
                T_Rec = Val(E_Date) - Val(S_Date) + 1
            End If
        End While
        ' A linear scan of the remaining short range, which also checks E_Date + 1. This check is
        ' not limited to P_Date's day.
        While Not Val(S_Date) > Val(E_Date) + 1
            T_Sno = Tbl & S_Date
            Mis_Sno = 0
            Mis_Rec = 0
            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Val(" & Fd & ") = '" & S_Date & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
            Mis_Sno = Rs.RecordCount
            Rs.Close()
            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(T_Sno, "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
            Mis_Rec = Rs.RecordCount
            Rs.Close()
            If Mis_Sno = 0 And Mis_Rec = 0 Then
                SK_MissingIntSnoDAO = S_Date
                Exit Function
            End If
            S_Date = S_Date + 1
        End While
    End Function
End Module
