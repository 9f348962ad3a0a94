Option Strict Off
Option Explicit On
#If _MyType <> "Console" Then
Imports Microsoft.VisualBasic.Compatibility
#End If
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop.Access.Dao
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Partial Module Sk_ModGlobalForDAO

#Region " File No Generator "

    ''' <summary>
    ''' Returns the lowest number between the current minimum and maximum of Fd that is neither in
    ''' Tbl nor reserved in XXX, or 0 when there is none.
    ''' </summary>
    Function SK_MissingIntSnoDAOWD(ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database) As Integer
        On Error Resume Next
        Dim Db As Database
        Dim Sv, Sv1, Sc, Rc, Dv As Object, Cn As Object, I As Object, Tc As Object, Ks As Object, Sn As Object, Sno As Object
        Dim Rs As DAO.Recordset, N As Integer
        Db = P_Db
        Rs = Db.OpenRecordset("Select Min(val(" & Fd & ")) as sv,Max(val(" & Fd & ")) as sv1" & " From " & Tbl & "", , )
        ' An empty table gives no minimum, so the result is 0.
        If Rs.Fields(0).Value <> "" Then
            Sv = Rs.Fields(0).Value
            Sv1 = Rs.Fields(1).Value
        Else
            Rs.Close()
            SK_MissingIntSnoDAOWD = N
            Exit Function
        End If
        Rs.Close()
        Rc = Val(Sv1) - Val(Sv) + 1

        Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Val(" & Fd & ") Between " & Sv & " And " & Sv1 & "", DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not Rs.EOF Then Rs.MoveLast()
        Dv = Rs.RecordCount
        Rs.Close()
        ' Every number from min to max is already in Tbl, so 0 is returned without looking at
        ' reservations.
        If Val(Dv) = Val(Rc) Then
            SK_MissingIntSnoDAOWD = N
            Exit Function
        End If

        Ks = LTrim(RTrim(Tbl)) & "%"
        Tc = Len(Trim(Tbl))
        Tc = Tc + 1
        ' Halving search over Sv..Sv1 until fewer than five numbers remain. Each pass adds the Tbl
        ' rows and the XXX reservations in the lower half. If that total equals the half's size,
        ' the half is full and the search moves up; otherwise the search keeps the lower half.
        ' Example: Sv=1, Sv1=10 checks 1..6, and if all six are taken, Sv becomes 6 and Rc becomes
        ' 5.
        Do While Not Rc < 5
            Cn = Sv
            I = Rc / 2
            I = Fix(Val(I))
            I = Val(Sv) + Val(I)
            Rc = Val(I) - Val(Cn) + 1
            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Val(" & Fd & ") Between " & Cn & " And " & I & "", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Rs.MoveLast()
            Sc = Rs.RecordCount()
            Rs.Close()
            ' XXX keys each reservation as the table name followed by the number, and Tc is where
            ' the number starts. Example: Tbl "Bill" gives Tc 5, so Mid("Bill12", 5) is "12".
            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno Like '" & Ks & "' And Val(Mid(Sno," & Tc & ")) Between " & Cn & " And " & I & "", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Rs.MoveLast()
            Sn = Rs.RecordCount
            Rs.Close()
            Dv = Val(Sc) + Val(Sn)
            If Val(Dv) = Val(Rc) Then
                Sv = I
                Rc = Val(Sv1) - Val(Sv) + 1
            Else
                Sv = Cn
                Sv1 = I
                Rc = Val(Sv1) - Val(Sv) + 1
            End If
        Loop

        ' The scan runs one past the maximum, so when every number in range is taken or reserved
        ' the result is Sv1 + 1.
        Do While Not Val(Sv) > Val(Sv1) + 1
            Sno = Tbl & Sv
            Cn = 0
            Sn = 0
            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where Val(" & Fd & ") = " & Sv & "", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Cn = Rs.RecordCount()
            Rs.Close()

            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Sno & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Sn = Rs.RecordCount()
            Rs.Close()
            If Cn = 0 And Sn = 0 Then
                N = Sv
                SK_MissingIntSnoDAOWD = N
                Exit Function

            End If
            Sv = Sv + 1
        Loop
        Return N

    End Function


    ''' <summary>
    ''' Releases this computer's reservation for the number in P_Sbox and leaves other computers'
    ''' reservations alone, then copies Nbox text into P_Sbox. Only the first matching row is
    ''' checked.
    ''' </summary>
    Function SK_CheckMultiIntSnoDAO(ByRef Nbox As TextBox, ByRef P_Sbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As DAO.Database)
        On Error Resume Next
        Dim Rs As DAO.Recordset, Dv, RecCnt, Cn, Sno, ComputerName As Object
        ComputerName = PmsAcFrNet4.ComputerName
        Dv = P_Sbox.Text
        Sno = Tbl & Dv
        Rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
        RecCnt = Rs.RecordCount()
        If RecCnt > 0 Then
            If Rs.Fields("CL").Value <> "" Then
                Cn = LTrim(RTrim(Rs.Fields("CL").Value))
            End If
            If LTrim(RTrim(Cn)) = LTrim(RTrim(ComputerName)) Then
                Rs.Delete()
            End If
        End If
        P_Sbox.Text = Nbox.Text
        Rs.Close()
    End Function
    ''' <summary>
    ''' Reserves the number for this computer in XXX. Returns True also when a reservation already
    ''' exists, whoever holds it, and False for a non-positive number or a failed insert.
    ''' </summary>
    Function SK_SavemultiIntSnoDAO(ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Db As DAO.Database) As Boolean
        On Error Resume Next
        Dim Rs As DAO.Recordset, RecCnt, Dt As Object, ComputerName As Object, Sno As Object
        ComputerName = PmsAcFrNet4.ComputerName
        Sno = Tbl & P_Nbox.Text
        If Val(P_Nbox.Text) > "0" Then
            Rs = P_Db.OpenRecordset("Select *  from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
            RecCnt = Rs.RecordCount()
            If RecCnt = "0" Then
                ' From here an error cancels the pending new row and returns False.
                On Error GoTo ErrHnd
                Rs.AddNew()
                Rs.Fields("Sno").Value = Sno
                Rs.Fields("No").Value = P_Nbox.Text
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = ComputerName

                Dt = ""
                Dt = Rs.Fields("Date").Name
                If LTrim(RTrim(Dt)) <> "" Then
                    ' Date is stored as day/month/year text and Time as 12-hour text with AM/PM.
                    ' The blocking check reads both back with CDate, so both must stay parseable.
                    Rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    Rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")

                End If
                Rs.Update()
                SK_SavemultiIntSnoDAO = True
            Else
                SK_SavemultiIntSnoDAO = True
            End If
            Rs.Close()
            Exit Function
        Else
            SK_SavemultiIntSnoDAO = False
            Exit Function
        End If
ErrHnd:
        Rs.CancelUpdate()
        Rs.Close()
        SK_SavemultiIntSnoDAO = False
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True when this computer may use the number in P_Nbox. Returns False when the value
    ''' is zero, negative or non-numeric, or when another computer holds the number. When P_MTbl is
    ''' given, that table is searched for the number, while reservations still use the P_Tbl prefix.
    ''' </summary>
    Function Sk_MultiIntNoCreatableDAO(ByRef P_Nbox As TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Db As DAO.Database, _
                                       ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        On Error Resume Next

        Dim Rs As DAO.Recordset, RecCnt, Cn, Dt, Tm, Mt, W, Sno, ComputerName As Object
        Sk_MultiIntNoCreatableDAO = True
        ComputerName = PmsAcFrNet4.ComputerName
        If Val(P_Nbox.Text) > 0 Then
            If LTrim(RTrim(P_MTbl)) <> "" Then
                Rs = P_Db.OpenRecordset("Select * From  " & P_MTbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Else
                Rs = P_Db.OpenRecordset("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", DAO.RecordsetTypeEnum.dbOpenDynaset)
            End If
            RecCnt = Rs.RecordCount
            Rs.Close()
            ' The number is not yet used, so any reservation by another computer blocks it
            ' whatever its age, and the holder's name goes to P_Cl.
            If RecCnt = 0 Then
                Sno = P_Tbl & P_Nbox.Text
                Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                RecCnt = Rs.RecordCount
                If RecCnt > 0 Then
                    If Rs.Fields("CL").Value <> "" Then
                        Cn = Rs.Fields("CL").Value
                    End If
                    ' A reservation held by this computer leaves the result True.
                    If LTrim(RTrim(Cn)) <> LTrim(RTrim(ComputerName)) Then
                        P_Cl = Cn
                        Sk_MultiIntNoCreatableDAO = False
                    End If
                End If
                Rs.Close()
                Exit Function
            Else
                Sno = P_Tbl & P_Nbox.Text
                Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                RecCnt = Rs.RecordCount
                If RecCnt > 0 Then
                    If Rs.Fields("CL").Value <> "" Then
                        Cn = Rs.Fields("CL").Value
                    End If
                    ' A reservation held by another computer blocks the number only on the same
                    ' day and strictly within two hours of its stored time. Example: a reservation
                    ' made today at 10:30 blocks the number after 08:30 and before 12:30. Outside
                    ' that window the old reservation is deleted and the number is reserved for
                    ' this computer.
                    If LTrim(RTrim(Cn)) <> LTrim(RTrim(ComputerName)) Then
                        Dt = Rs.Fields("Date").Value
                        Tm = Rs.Fields("Time").Value
                        Mt = DateAdd(DateInterval.Hour, -2, Tm)
                        W = DateAdd(DateInterval.Hour, +2, Tm)

                        If CDate(Dt) = Today Then
                            If TimeOfDay > CDate(Mt) And TimeOfDay < CDate(W) Then
                                P_Cl = Cn
                                Sk_MultiIntNoCreatableDAO = False
                            Else
                                Rs.Delete()
                                If SK_SavemultiIntSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                    Sk_MultiIntNoCreatableDAO = True
                                End If
                            End If
                        Else
                            Rs.Delete()
                            If SK_SavemultiIntSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                Sk_MultiIntNoCreatableDAO = True
                            End If
                        End If
                    End If
                End If
                Rs.Close()
                Exit Function
            End If
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Follows the same rules as Sk_MultiIntNoCreatableDAO, but compares Val of P_Fd1 with the
    ''' typed text and has no P_MTbl.
    ''' </summary>
    Function Sk_MultiIntNoCreatableDAO_1(ByRef P_Nbox As TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Db As DAO.Database, _
                                         ByRef P_Cl As Object) As Boolean
        On Error Resume Next
        Dim Rs As DAO.Recordset, RecCnt, Cn, Dt, Tm, Mt, W, Sno, ComputerName As Object
        ComputerName = PmsAcFrNet4.ComputerName
        Sk_MultiIntNoCreatableDAO_1 = True
        If Val(P_Nbox.Text) > 0 Then
            Rs = P_Db.OpenRecordset("Select * From  " & P_Tbl & " Where VAl(" & P_Fd1 & ") = (" & Val(P_Nbox.Text) & ")", DAO.RecordsetTypeEnum.dbOpenDynaset)
            RecCnt = Rs.RecordCount
            Rs.Close()
            If RecCnt = 0 Then
                Sno = P_Tbl & P_Nbox.Text
                Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                RecCnt = Rs.RecordCount
                If RecCnt > 0 Then
                    If Rs.Fields("CL").Value <> "" Then
                        Cn = Rs.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Cn)) <> LTrim(RTrim(ComputerName)) Then
                        P_Cl = Cn
                        Sk_MultiIntNoCreatableDAO_1 = False
                    End If
                End If
                Rs.Close()
                Exit Function
            Else
                Sno = P_Tbl & P_Nbox.Text
                Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                RecCnt = Rs.RecordCount
                If RecCnt > 0 Then
                    If Rs.Fields("CL").Value <> "" Then
                        Cn = Rs.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Cn)) <> LTrim(RTrim(ComputerName)) Then
                        Dt = Rs.Fields("Date").Value
                        Tm = Rs.Fields("Time").Value
                        Mt = DateAdd(DateInterval.Hour, -2, Tm)
                        W = DateAdd(DateInterval.Hour, +2, Tm)
                        If CDate(Dt) = Today Then
                            If TimeOfDay > CDate(Mt) And TimeOfDay < CDate(W) Then
                                P_Cl = Cn
                                Sk_MultiIntNoCreatableDAO_1 = False
                            Else
                                Rs.Delete()
                                If SK_SavemultiIntSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                    Sk_MultiIntNoCreatableDAO_1 = True
                                End If
                            End If
                        Else
                            Rs.Delete()
                            If SK_SavemultiIntSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                Sk_MultiIntNoCreatableDAO_1 = True
                            End If
                        End If
                    End If
                End If
                Rs.Close()
                Exit Function
            End If
        Else
            Return False
        End If
    End Function

#End Region

End Module
