Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
	
    ''' <summary>
    ''' decimalupto values 3 to 6 set the decimals; any other value gives two. With 3, 12.5 gives
    ''' "12.500".
    ''' </summary>
    Public Function DecimalUpto24Num(ByRef target As Object) As Object

        On Error Resume Next
        If Mytable328.Fields("decimalupto").Value = 4 Then
            DecimalUpto24Num = VB6.Format(target, "########0.0000")
        ElseIf Mytable328.Fields("decimalupto").Value = 3 Then
            DecimalUpto24Num = VB6.Format(target, "########0.000")
        ElseIf Mytable328.Fields("decimalupto").Value = 5 Then
            DecimalUpto24Num = VB6.Format(target, "########0.00000")
        ElseIf Mytable328.Fields("decimalupto").Value = 6 Then
            DecimalUpto24Num = VB6.Format(target, "########0.000000")
        Else
            DecimalUpto24Num = VB6.Format(target, "########0.00")
        End If
    End Function

    Public Function HideExpiry(ByRef labeltarget As Object, ByRef TextTarget As Object, _
    ByRef ListTarget As Object) As Object
        On Error Resume Next

        ' Fields are only hidden here, never shown again.
        If Mytable328.Fields("UseExpDate").Value = False Then
            labeltarget.Visible = False
            TextTarget.Visible = False
            ListTarget.Visible = False
        End If
    End Function

    ''' <summary>
    ''' Returns the formatted text; the control itself is not changed.
    ''' </summary>
    Public Function DecimalUpto24(ByRef target As Control) As Object
        On Error Resume Next
        If Mytable328.Fields("decimalupto").Value = 4 Then
            DecimalUpto24 = VB6.Format(target.Text, "########0.0000")
        ElseIf Mytable328.Fields("decimalupto").Value = 3 Then
            DecimalUpto24 = VB6.Format(target.Text, "########0.000")
        ElseIf Mytable328.Fields("decimalupto").Value = 5 Then
            DecimalUpto24 = VB6.Format(target.Text, "########0.00000")
        ElseIf Mytable328.Fields("decimalupto").Value = 6 Then
            DecimalUpto24 = VB6.Format(target.Text, "########0.000000")
        Else
            DecimalUpto24 = VB6.Format(target.Text, "########0.00")
        End If
    End Function
    ''' <summary>
    ''' Returns True when this workstation may use the number in P_Nbox. On False, P_Cl receives the
    ''' workstation name that holds it. A blank box returns False.
    ''' </summary>
    Public Function Sk_MultiStrNoCreatable(ByRef P_Nbox As TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As Connection, ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        On Error Resume Next
        Dim P_CurCl As Object
        Dim P_RecCl As Object
        Dim P_Rc As Object, P_Dt As Object
        Dim P_Tm As Object, P_LTm As Object, P_HTm As Object
        Dim RstTmp1 As Recordset
        Dim SNo As Object

        P_CurCl = ComputerName
        Sk_MultiStrNoCreatable = True
        If LTrim(RTrim(P_Nbox.Text)) = "" Then
            Sk_MultiStrNoCreatable = False
            Exit Function
        End If
        RstTmp1 = New Recordset
        If LTrim(RTrim(P_MTbl)) <> "" Then
            RstTmp1.Open("Select * From  " & P_MTbl & " Where " & P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Else
            RstTmp1.Open("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        End If

        P_Rc = RstTmp1.RecordCount
        RstTmp1.Close()
        ' When the number is not yet saved in the main table, another workstation's reservation
        ' blocks whatever its age. No reservation is written on this path.
        If P_Rc = 0 Then
            SNo = P_Tbl & P_Nbox.Text
            RstTmp1.Open("Select * From  XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            P_Rc = RstTmp1.RecordCount
            If P_Rc > 0 Then
                If RstTmp1.Fields("CL").Value <> "" Then
                    P_RecCl = RstTmp1.Fields("CL").Value
                End If
                If LTrim(RTrim(P_RecCl)) <> LTrim(RTrim(P_CurCl)) Then
                    P_Cl = P_RecCl
                    Sk_MultiStrNoCreatable = False
                End If
            End If
            RstTmp1.Close()
            Exit Function
        Else
            SNo = P_Tbl & P_Nbox.Text
            ' Pessimistic lock because this branch may delete the reservation row and write a new
            ' one.
            RstTmp1.Open("Select * From  XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            P_Rc = RstTmp1.RecordCount
            If P_Rc > 0 Then
                If RstTmp1.Fields("CL").Value <> "" Then
                    P_RecCl = RstTmp1.Fields("CL").Value
                End If
                If LTrim(RTrim(P_RecCl)) <> LTrim(RTrim(P_CurCl)) Then
                    P_Dt = RstTmp1.Fields("Date").Value
                    P_Tm = RstTmp1.Fields("Time").Value
                    ' A reservation by another workstation blocks only if it is dated today and
                    ' its time is within two hours either side of now. Reserved at 10:00 blocks
                    ' from 08:00 to 12:00, both ends excluded. Older reservations are deleted and
                    ' retaken by this workstation.
                    P_LTm = DateAdd(DateInterval.Hour, -2, CDate(P_Tm))
                    P_HTm = DateAdd(DateInterval.Hour, 2, CDate(P_Tm))
                    If CDate(P_Dt) = Today Then
                        If ((TimeOfDay > CDate(P_LTm)) And (TimeOfDay < CDate(P_HTm))) Then
                            P_Cl = P_RecCl
                            Sk_MultiStrNoCreatable = False
                        Else
                            Err.Clear()
                            RstTmp1.Delete(AffectEnum.adAffectCurrent)
                            If Err.Number = 0 AndAlso SK_SavemultiStrSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                                Sk_MultiStrNoCreatable = Sk_MultiStrNoCreatable(P_Nbox, P_Fd1, P_Fd2, P_Tbl, P_Cnn, P_Cl, P_MTbl)
                            Else
                                Sk_MultiStrNoCreatable = False
                            End If
                        End If
                    Else
                        Err.Clear()
                        RstTmp1.Delete(AffectEnum.adAffectCurrent)
                        If Err.Number = 0 AndAlso SK_SavemultiStrSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                            Sk_MultiStrNoCreatable = Sk_MultiStrNoCreatable(P_Nbox, P_Fd1, P_Fd2, P_Tbl, P_Cnn, P_Cl, P_MTbl)
                        Else
                            Sk_MultiStrNoCreatable = False
                        End If
                    End If
                End If
            End If
            RstTmp1.Close()
        End If
    End Function
    ''' <summary>
    ''' Reserves the key Tbl &amp; number for this workstation. Returns True if the row already
    ''' exists, whoever owns it. Returns False for a blank box or when the insert fails.
    ''' </summary>
    Public Function SK_SavemultiStrSno(ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As Connection) As Object
        On Error Resume Next
        Dim P_CurCl As Object
        Dim P_Fd As Object, P_Rc As Object
        Dim RstTmp1 As Recordset
        Dim SNo As Object
        P_CurCl = ComputerName
        If LTrim(RTrim(P_Nbox.Text)) = "" Then
            SK_SavemultiStrSno = False
            Exit Function
        End If
        SNo = Tbl & P_Nbox.Text

        RstTmp1 = New Recordset
        RstTmp1.Open("Select *  from XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        P_Rc = RstTmp1.RecordCount
        If P_Rc = "0" Then
            ' From here any error jumps to L0, which cancels the pending row.
            On Error GoTo L0
            RstTmp1.AddNew()
            RstTmp1.Fields("Sno").Value = SNo
            RstTmp1.Fields("No").Value = P_Nbox.Text
            RstTmp1.Fields("Name").Value = Tbl
            RstTmp1.Fields("CL").Value = P_CurCl
            P_Fd = ""
            P_Fd = RstTmp1.Fields("Date").Name
            If LTrim(RTrim(P_Fd)) <> "" Then
                ' Date and Time are stored as text in dd/MM/yyyy and hh:mm:ss AM/PM form;
                ' Sk_MultiStrNoCreatable reads them back with CDate.
                RstTmp1.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                RstTmp1.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            RstTmp1.Update()
            SK_SavemultiStrSno = True
            RstTmp1.Close()
            Exit Function
        Else
            SK_SavemultiStrSno = True
            RstTmp1.Close()
            Exit Function
        End If
L0:
        RstTmp1.CancelUpdate()
        RstTmp1.Close()
        SK_SavemultiStrSno = False
    End Function
    ''' <summary>
    ''' Releases the reservation for the number still in P_Sbox, only if this workstation holds it.
    ''' Then copies Nbox.Text into P_Sbox.
    ''' </summary>
    Public Function SK_CheckMultiStrSno(ByRef Nbox As TextBox, ByRef P_Sbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As Connection) As Object

        Dim P_Nval As String, P_Rc As Long, P_Cl As String, P_CurCl As String
        Dim RstTmp1 As Recordset
        Dim SNo As String
        RstTmp1 = New Recordset
        On Error Resume Next
        P_CurCl = ComputerName
        P_Nval = P_Sbox.Text
        SNo = Tbl & P_Nval
        RstTmp1 = New Recordset
        RstTmp1.Open("Select * from XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        P_Rc = RstTmp1.RecordCount
        If P_Rc > 0 Then
            If RstTmp1.Fields("CL").Value <> "" Then
                P_Cl = LTrim(RTrim(RstTmp1.Fields("CL").Value))
            End If
            If LTrim(RTrim(P_Cl)) = LTrim(RTrim(P_CurCl)) Then
                RstTmp1.Delete(AffectEnum.adAffectCurrent)
            End If
        End If
        P_Sbox.Text = Nbox.Text
        RstTmp1.Close()
    End Function

    ''' <summary>
    ''' Reads day from characters 1-2, month from 4-5 and year from 7-10. A month above 12, or text
    ''' that is not a date, shows a message and returns the input unchanged. A zero day returns
    ''' nothing.
    ''' </summary>
    Public Function Sk_MaskDateConversion(ByRef P_Txt As Object) As Object
        On Error Resume Next
        Dim RTxt As Object
        Dim ddstr As Object, mmstr As Object, yyyystr As Object
        ddstr = Mid(P_Txt, 1, 2)
        mmstr = Mid(P_Txt, 4, 2)
        yyyystr = Mid(P_Txt, 7, 4)
        ddstr = Val(ddstr)
        mmstr = Val(mmstr)
        yyyystr = Val(yyyystr)
        If Val(mmstr) > 12 Then
            MsgBox("Not a Valid Date ???", MsgBoxStyle.Exclamation)
            Sk_MaskDateConversion = P_Txt
            Exit Function
        End If
        ' Val leaves a number, so single digits get padded here: 5 becomes "05".
        If ddstr = "1" Or ddstr = "2" Or ddstr = "3" Or ddstr = "4" Or ddstr = "5" Or ddstr = "6" Or ddstr = "7" Or ddstr = "8" Or ddstr = "9" Then
            ddstr = "0" & ddstr
        End If

        If mmstr = "1" Or mmstr = "2" Or mmstr = "3" Or mmstr = "4" Or mmstr = "5" Or mmstr = "6" Or mmstr = "7" Or mmstr = "8" Or mmstr = "9" Then
            mmstr = "0" & mmstr
        End If

        If ddstr <> "0" Then
            If mmstr <> "0" Then
                If yyyystr <> "0" Then
                    ' A year that is not four digits goes through DateSerial, so the result is a
                    ' Date rather than text.
                    If Len(CStr(yyyystr)) = 4 Then
                        RTxt = ddstr & "/" & mmstr & "/" & yyyystr
                    Else
                        RTxt = DateSerial(yyyystr, mmstr, ddstr)
                    End If
                Else
                    ' Missing year takes the current year. "05/03/" becomes 05/03 of this year.
                    RTxt = ddstr & "/" & mmstr & "/" & VB6.Format(Today, "yyyy")
                End If
            Else
                ' Missing month takes the current month and year.
                RTxt = ddstr & "/" & VB6.Format(Today, "mm/yyyy")
            End If

        Else
            Exit Function
        End If
        If Not IsDate(RTxt) Then
            MsgBox("Not a Valid Date ???", MsgBoxStyle.Exclamation)
            Sk_MaskDateConversion = P_Txt
            Exit Function
        End If
        Sk_MaskDateConversion = RTxt
    End Function
End Module
