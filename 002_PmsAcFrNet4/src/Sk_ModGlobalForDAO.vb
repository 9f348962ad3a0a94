Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility

Partial Module Sk_ModGlobalForDAO
    Public asLoginDate As Date, asLoginTime As Date
    'Function Fot Put Cursur To next TextBox In Forms.

    Public Declare Function putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As Integer) As Integer

    'Function for New Multi User No
    Function SK_NewMultiSeriesNoDAO_SALE(ByRef P_Prf As String, ByRef Fd As String, _
    ByRef Tbl As String, ByRef P_Db As Database, _
    ByRef P_Date As Object, ByRef Dfd As String, _
    Optional ByRef P_Startno As Integer = 0, Optional ByRef Fd2 As String = "", Optional ByRef Fd3 As String = "")
        On Error Resume Next
        Dim aa, dd As Object, ff As Object
        Dim bb As Recordset, Sno As Object, Cnt As Object, DtFd As Object
        Dim Cl As Object = ComputerName
        Dim prf2 As Object, MS As Object, No2 As Object, I2 As Object
        'Set MS
        MS = LTrim(RTrim(P_Prf)) & "*"
        ' Start position of the numeric part for Mid, e.g. prefix "SI" gives 3, so "SI125" yields
        ' 125.
        prf2 = Len(Trim(P_Prf))
        prf2 = prf2 + 1
        ' Dfd is always set to Invdate here, so the date branch below runs whenever P_Date is a
        ' date.
        Dfd = "Invdate"
        If LTrim(RTrim(Dfd)) <> "" Then

            If IsDate(P_Date) Then
                'Get Date 
                bb = P_Db.OpenRecordset("Select Max(" & Dfd & ") as Sdate From Sale Where " & Fd & " Like '" & Replace(MS, "'", "''") & "'")
                If bb.Fields("Sdate").Value <> "" Then dd = VB6.Format(bb.Fields("Sdate").Value, "dd/MM/yyyy")
                bb.Close()
                If IsDate(dd) Then
                    ' P_Date is ByRef, so the caller receives the latest invoice date of the
                    ' series when it is later than the one passed in.
                    If CDate(dd) > CDate(P_Date) Then P_Date = dd
                End If
                If LTrim(RTrim(ff)) = "" Then ff = SK_MissingStrSnoDAO(P_Date, "Invdate", P_Prf, "Invno", "Sale", P_Db, "Csno", "SeriesName")
            End If
        ElseIf LTrim(RTrim(ff)) = "" Then
            ff = SK_MissingStrSnoDAOWD(P_Prf, "Invno", "Sale", P_Db)
        End If
        'Get No2
        If P_Startno > 0 Then
            bb = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & prf2 & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(MS, "'", "''") & "'")
            If bb.Fields(0).Value <> "" Then No2 = bb.Fields(0).Value Else No2 = 0
            bb.Close()
            ' P_Startno only takes effect while the series has no numbers yet.
            If No2 = 0 Then No2 = P_Startno : ff = P_Prf & No2
        End If
        If LTrim(RTrim(ff)) = "" Then
            'Ajout
            bb = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & prf2 & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(MS, "'", "''") & "'")
            If bb.Fields(0).Value <> "" Then No2 = bb.Fields(0).Value Else No2 = 0
            No2 = No2 + 1
            bb.Close()
            I2 = 1
            ff = P_Prf & No2
        End If
        ' The lock key joins table name and number, e.g. "SaleSI125".
        Sno = Tbl & ff
        'Add
        bb = P_Db.OpenRecordset("Select *" & " from XXX " & _
        "Where Sno = '" & Replace(Sno, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
        Cnt = bb.RecordCount
        If Cnt = 0 Then
            bb.AddNew()
            bb.Fields("Sno").Value = Sno
            bb.Fields("No").Value = ff
            bb.Fields("Name").Value = Tbl
            bb.Fields("CL").Value = Cl
            DtFd = ""
            DtFd = bb.Fields("Date").Name
            If LTrim(RTrim(DtFd)) <> "" Then
                bb.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                bb.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            ' Checked again just before Update, because another workstation may have reserved the
            ' same key since the recordset was opened.
            If Not SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                ' Only Update is trapped, so a duplicate key jumps to Loop1 instead of being
                ' skipped.
                On Error GoTo Loop1 : bb.Update()
                SK_NewMultiSeriesNoDAO_SALE = ff : bb.Close() : Exit Function
            End If
            bb.CancelUpdate() : bb.Close()
        Else
            bb.Close()
        End If

Loop2:
        ' The first retry recomputes the highest number plus one, or takes the start number while
        ' the series is empty; later retries step forward from the last number tried.
        If Val(I2) = 0 Then
            'Ajout
            bb = P_Db.OpenRecordset("Select Max(Val(Mid(" & Fd & "," & prf2 & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Replace(MS, "'", "''") & "'")
            If bb.Fields(0).Value <> "" Then No2 = bb.Fields(0).Value Else No2 = 0
            No2 = No2 + 1
            If No2 = 1 And P_Startno > 0 Then No2 = P_Startno
            bb.Close()
            I2 = 1
        Else
            ' aa is only a loop flag; the loop ends only when a key not yet in XXX is found.
            aa = 5 : No2 = No2 + 1
            'Ajout
            Do Until aa = 0
                ff = P_Prf & No2 : Sno = Tbl & ff
                If SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) = False Then aa = 0 Else No2 = No2 + 1
            Loop
        End If
        ff = P_Prf & No2 : Sno = Tbl & ff
        bb = P_Db.OpenRecordset("Select *" & " from XXX " & _
        "Where Sno = '" & Replace(Sno, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
        Cnt = bb.RecordCount
        If Cnt = 0 Then
            bb.AddNew()
            bb.Fields("Sno").Value = Sno
            bb.Fields("No").Value = ff
            bb.Fields("Name").Value = Tbl
            bb.Fields("CL").Value = Cl
            DtFd = ""
            DtFd = bb.Fields("Date").Name
            If LTrim(RTrim(DtFd)) <> "" Then
                bb.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                bb.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            If Not SK_StrSnoExistDAO(Sno, "Sno", "XXX", P_Db) Then
                On Error GoTo Loop1 : bb.Update()
                SK_NewMultiSeriesNoDAO_SALE = ff : bb.Close() : Exit Function
            End If
            bb.CancelUpdate() : bb.Close() : GoTo Loop2
        End If
        bb.Close() : GoTo Loop2

Loop1:
        ' Error 3022 means the key was taken first, so the reservation is retried with the next
        ' number.
        If Err.Number = "3022" Then
            On Error GoTo -1
            On Error Resume Next
            bb.CancelUpdate() : bb.Close() : GoTo Loop2
        End If
        If IsNothing(SK_NewMultiSeriesNoDAO_SALE) Then Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume Next
    End Function

End Module
