Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms

Module JK_ModGeneral
    ''' <summary>
    ''' Returns True when the form may close: always when P_Chk is clear, and only after the user
    ''' answers Yes when it is ticked.
    ''' </summary>
    Public Function SK_UnloadForm(ByRef P_Chk As Windows.Forms.CheckBox) As Boolean
        ' To Unload form when press Fn8
        On Error Resume Next
        Dim Msgret As MsgBoxResult
        If P_Chk.CheckState = windows.forms.CheckState.Checked Then
            Msgret = MsgBox("Reject ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Msgret = MsgBoxResult.Yes Then
                SK_UnloadForm = True
            Else
                SK_UnloadForm = False
            End If
        Else
            SK_UnloadForm = True
        End If
        Msgret = Nothing
    End Function

    ''' <summary>
    ''' Navigation for a plain integer number with no reservation: code 33 steps down to the nearest
    ''' lower stored number, 34 up to the nearest higher, and 45 sets max + 1. An empty table, or a
    ''' lowest or highest value of 0 or below, is treated as 1.
    ''' </summary>
    Public Function SK_PrevIntSno(ByRef KeyCode As Short, ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        ' To Setvalue For Next Number In Textbox
        On Error Resume Next
        Dim old As Integer
        Dim ctr As Integer
        Dim MaxNo As Object
        Dim HighNo As Object
        Dim Rs As ADODB.Recordset
        Select Case KeyCode
            Case 33
                Cursor.Current = Cursors.WaitCursor
                Rs = New ADODB.Recordset
                Rs.Open("Select Min(val(" & Fd1 & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                HighNo = Rs.Fields(0).Value
                If Val(HighNo) <= 0 Then
                    HighNo = 1
                End If
                ' A box at or below the lowest stored number jumps to that number.
                If Val(P_Nbox.Text) > Val(HighNo) Then
                    MaxNo = Val(P_Nbox.Text) - 1
                    ctr = 0
                    ' The number is tested and then moved, so on exit it is one past the match and
                    ' the line after the loop steps back. Example: box 10, with 9 missing and 8
                    ' stored, tests 9 then 8 and leaves 7, so the result is 8.
                    While Not ctr > 0
                        If Not Rs Is Nothing Then
                            Rs.Close()
                        End If
                        Rs.Open("Select " & Fd2 & "  From " & Tbl & " Where Val(" & Fd1 & ") = '" & MaxNo & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                        ctr = Rs.RecordCount
                        MaxNo = Val(MaxNo) - 1
                    End While
                    MaxNo = Val(MaxNo) + 1
                    P_Nbox.Text = MaxNo
                Else
                    P_Nbox.Text = Val(HighNo)
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Cursor.Current = Cursors.Default
            Case 34
                Cursor.Current = Cursors.WaitCursor
                Rs = New ADODB.Recordset
                Rs.Open("Select Max(val(" & Fd1 & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                HighNo = Rs.Fields(0).Value
                If Val(HighNo) <= 0 Then
                    HighNo = 1
                End If
                If Val(P_Nbox.Text) < Val(HighNo) Then
                    MaxNo = Val(P_Nbox.Text) + 1
                    ctr = 0
                    While Not ctr > 0
                        If Not Rs Is Nothing Then
                            Rs.Close()
                        End If
                        Rs.Open("Select " & Fd2 & "  From " & Tbl & " Where Val(" & Fd1 & ") = '" & MaxNo & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                        ctr = Rs.RecordCount
                        MaxNo = Val(MaxNo) + 1
                    End While
                    MaxNo = Val(MaxNo) - 1
                    P_Nbox.Text = MaxNo
                Else
                    P_Nbox.Text = Val(HighNo)
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Cursor.Current = Cursors.Default

            Case 45
                Cursor.Current = Cursors.WaitCursor
                Rs = New ADODB.Recordset
                Rs.Open("Select max(val(" & Fd1 & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                ' The max of an empty table is Null. The assignment then fails under Resume Next,
                ' old stays 0, and the box gets 1.
                old = Rs.Fields(0).Value
                old = old + 1
                If old > 0 Then
                    P_Nbox.Text = old
                Else
                    old = 1
                    P_Nbox.Text = old
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Cursor.Current = Cursors.Default
        End Select
        old = 0
        ctr = 0
        MaxNo = Nothing
        HighNo = Nothing
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the max numeric value of Fd plus 1, or 1 when the table is empty or the max is below
    ''' 0.
    ''' </summary>
    Public Function SK_NewIntSNo(ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        ' To Generate new voucherNo
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim No As Integer
        Rs = New ADODB.Recordset
        Rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        No = Rs.Fields(0).Value
        No = No + 1
        If No > 0 Then
            SK_NewIntSNo = No
        Else
            No = 1
            SK_NewIntSNo = No
        End If
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        No = 0
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Inserts the box value into Fd1 of Tbl unless a row with the same numeric value exists;
    ''' values of 0 or below are ignored. Only Fd1 is selected, so Fields(0) is that column.
    ''' </summary>
    Public Function SK_SaveIntSno(ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        ' To Save Integer type serialNo
        On Error Resume Next
        Dim Rs As ADODB.Recordset
        Dim Count As Integer
        If Val(P_Nbox.Text) > "0" Then
            Rs = New ADODB.Recordset
            Rs.Open("Select " & Fd1 & "  from " & Tbl & " Where Val(" & Fd1 & ") = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count = "0" Then
                Rs.AddNew()
                Rs.Fields(0).Value = P_Nbox.Text
                Rs.Update()
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        End If
        Count = 0
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Deletes one row whose numeric Fd1 equals P_Sno. When several match, only the first is
    ''' removed.
    ''' </summary>
    Public Function SK_DeleteIntSno(ByRef P_Sno As Object, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim Rs As ADODB.Recordset
        Dim Count As Integer
        If Val(P_Sno) > "0" Then
            Rs = New ADODB.Recordset
            Rs.Open("Select " & Fd1 & "  from " & Tbl & " Where Val(" & Fd1 & ") = '" & Replace(P_Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count > 0 Then
                Rs.Delete()
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        End If
        Count = 0
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Reserves the box number in XXX under the key Tbl &amp; number text (table "Inv", box "12"
    ''' gives "Inv12"), recording this computer's name in CL. Returns True when the key was added,
    ''' when it already exists whoever holds it, or when the number is not positive. Returns False
    ''' only when the insert fails.
    ''' </summary>
    Public Function SK_SavemultiIntSno(ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim Rs As ADODB.Recordset
        Dim Count As Integer
        Dim Uid As String
        Dim AddSno As String
        Rs = New ADODB.Recordset
        Uid = SystemInformation.ComputerName
        AddSno = Tbl & P_Nbox.Text
        If Val(P_Nbox.Text) > "0" Then
            Rs.Open("Select *  from XXX Where Sno = '" & Replace(AddSno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count = 0 Then
                ' Errors before this point are skipped. From here on, a failed AddNew or Update is
                ' cancelled and the function returns False.
                On Error GoTo Err
                Rs.AddNew()
                Rs.Fields("Sno").Value = AddSno
                Rs.Fields("No").Value = P_Nbox.Text
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = Uid
                Rs.Update()
                SK_SavemultiIntSno = True
            Else
                SK_SavemultiIntSno = True
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        Else
            SK_SavemultiIntSno = True
        End If
        Count = 0
        Uid = Nothing
        AddSno = Nothing
        Exit Function
Err:
        Rs.CancelUpdate()
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        SK_SavemultiIntSno = False
    End Function

    ''' <summary>
    ''' Value form of SK_SavemultiStrSno. The key is not added when the value already exists in
    ''' Tbl.Fd1, yet the result is still True. A blank value returns False. Here Name receives the
    ''' value itself, not the table name.
    ''' </summary>
    Public Function SK_SavemultiStrSno_No(ByRef P_Nb As Object, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        Dim AddSno As String
        Dim UID As String
        Dim N As New IWshRuntimeLibrary.WshNetwork
        UID = N.ComputerName
        If LTrim(RTrim(P_Nb)) <> "" Then
            AddSno = Tbl & P_Nb
            Rs = New ADODB.Recordset
            Rs.Open("Select *  from XXX Where Sno = '" & Replace(AddSno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count = "0" Then
                If SK_StrSnoExist(P_Nb, Fd1, Tbl, P_Cnn) = False Then
                    On Error GoTo Err
                    Rs.AddNew()
                    Rs.Fields("Sno").Value = AddSno
                    Rs.Fields("No").Value = P_Nb
                    Rs.Fields("Name").Value = P_Nb
                    Rs.Fields("CL").Value = UID
                    Rs.Update()
                    SK_SavemultiStrSno_No = True
                Else
                    SK_SavemultiStrSno_No = True
                End If
            Else
                SK_SavemultiStrSno_No = True
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        Else
            SK_SavemultiStrSno_No = False
        End If
        Count = 0
        AddSno = Nothing
        UID = Nothing
        N = Nothing
        Exit Function
Err:
        Rs.CancelUpdate()
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        SK_SavemultiStrSno_No = False
    End Function

    ''' <summary>
    ''' Text-box form: blank text returns True without reserving. A value already stored in Tbl.Fd1
    ''' is not reserved but still returns True.
    ''' </summary>
    Public Function SK_SavemultiStrSno(ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        Dim AddSno As String
        Dim UID As String
        UID = SystemInformation.ComputerName
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            AddSno = Tbl & P_Nbox.Text
            Rs.Open("Select *  from XXX Where Sno = '" & Replace(AddSno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count = "0" Then
                If SK_StrSnoExist(P_Nbox.Text, Fd1, Tbl, P_Cnn) = False Then
                    On Error GoTo Err
                    Rs.AddNew()
                    Rs.Fields("Sno").Value = AddSno
                    Rs.Fields("No").Value = P_Nbox.Text
                    Rs.Fields("Name").Value = Tbl
                    Rs.Fields("CL").Value = UID
                    Rs.Update()
                    SK_SavemultiStrSno = True
                Else
                    SK_SavemultiStrSno = True
                End If
            Else
                SK_SavemultiStrSno = True
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        Else
            SK_SavemultiStrSno = True
        End If
        Count = 0
        UID = Nothing
        AddSno = Nothing
        Exit Function
Err:
        Rs.CancelUpdate()
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        SK_SavemultiStrSno = False
    End Function

    ''' <summary>
    ''' Like SK_SaveIntSno but matched by exact text; blank text is skipped.
    ''' </summary>
    Public Function SK_SaveStrSno(ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        ' To Save String Type serialNO
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            Rs = New ADODB.Recordset
            Rs.Open("Select " & Fd1 & "  from " & Tbl & " Where " & Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Count = Rs.RecordCount
            If Count = "0" Then
                Rs.AddNew()
                Rs.Fields(0).Value = P_Nbox.Text
                Rs.Update()
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        End If
        Count = 0
        Rs = Nothing
    End Function

    Public Function SK_CheckIntSno(ByRef Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        ' To Delete temparory created no which are not save
        On Error Resume Next
        Dim Uid As String
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        Dim N As Object
        'For Existing voucherNo
        Dim s As Object
        'For Existing voucherNo
        N = Nbox.Text
        s = N
        Rs = New ADODB.Recordset
        Rs.Open("Select " & Fd1 & " , " & Fd2 & "  from " & Tbl & " Where Val(" & Fd1 & ") = '" & s & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Count = Rs.RecordCount
        If Count > 0 Then
            Uid = Rs.Fields(1).Value
            ' A row whose Fd2 reads as 0, including blank or non-numeric text, is treated as
            ' unsaved and deleted.
            If Val(Uid) = 0 Then
                Rs.Delete()
            End If
        End If
        N = Nbox.Text
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        Uid = Nothing
        Count = 0
        Rs = Nothing
        s = Nothing
        N = Nothing
    End Function

    ''' <summary>
    ''' Releases the reservation of the number last held in P_Sbox, then copies Nbox into P_Sbox;
    ''' the release must read P_Sbox before it is overwritten. Only a reservation whose CL equals
    ''' this computer's name is deleted. Names are compared trimmed and case-sensitive, and a Null
    ''' or empty CL is kept.
    ''' </summary>
    Public Function SK_CheckMultiIntSno(ByRef Nbox As Windows.Forms.TextBox, ByRef P_Sbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        ' To Delete temparory created no which are not save
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim UID As String = ""
        Dim Count As Integer
        Dim SNo As String
        Dim Uid1 As String
        Uid1 = SystemInformation.ComputerName
        SNo = Tbl & P_Sbox.Text
        'For Existing voucherNo
        Rs = New ADODB.Recordset
        Rs.Open("Select * from XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Count = Rs.RecordCount
        If Count > 0 Then
            If IsDBNull(Rs.Fields("CL").Value) = False Then
                If Rs.Fields("CL").Value <> "" Then
                    UID = LTrim(RTrim(Rs.Fields("CL").Value))
                Else
                    UID = ""
                End If
            End If
            If LTrim(RTrim(UID)) = LTrim(RTrim(Uid1)) Then
                Rs.Delete()
            End If
        End If
        P_Sbox.Text = Nbox.Text
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        Count = 0
        Uid1 = Nothing
        UID = Nothing
        SNo = Nothing
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Same release for plain values. P_Sb is ByRef, so the caller's variable receives Nb.
    ''' </summary>
    Public Function SK_CheckMultiStrSno_No(ByRef Nb As Object, ByRef P_Sb As Object, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim UID As String
        Dim Count As Integer
        Dim SNo As String
        Dim s As Object
        Dim Uid1 As String
        Dim N As New IWshRuntimeLibrary.WshNetwork
        Uid1 = N.ComputerName
        s = P_Sb
        SNo = Tbl & s
        Rs = New ADODB.Recordset
        Rs.Open("Select * from XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Count = Rs.RecordCount
        If Count > 0 Then
            If IsDBNull(Rs.Fields("CL").Value) = False Then
                If Rs.Fields("CL").Value <> "" Then
                    UID = LTrim(RTrim(Rs.Fields("CL").Value))
                Else
                    UID = ""
                End If
            End If
            If LTrim(RTrim(UID)) = LTrim(RTrim(Uid1)) Then
                Rs.Delete()
            End If
        End If
        P_Sb = Nb
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        UID = Nothing
        Count = 0
        Rs = Nothing
        SNo = Nothing
        s = Nothing
        Uid1 = Nothing
        N = Nothing
    End Function

    ''' <summary>
    ''' Same release for text boxes, with the computer name read through WshNetwork.
    ''' </summary>
    Public Function SK_CheckMultiStrSno(ByRef Nbox As Windows.Forms.TextBox, ByRef P_Sbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection)
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim UID As String
        Dim Count As Integer
        Dim SNo As String
        Dim s As String
        Dim Uid1 As String
        Dim N As New IWshRuntimeLibrary.WshNetwork
        Uid1 = N.ComputerName
        s = P_Sbox.Text
        SNo = Tbl & s
        Rs = New ADODB.Recordset
        Rs.Open("Select * from XXX Where Sno = '" & Replace(SNo, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Count = Rs.RecordCount
        If Count > 0 Then
            If IsDBNull(Rs.Fields("CL").Value) = False Then
                If Rs.Fields("CL").Value <> "" Then
                    UID = LTrim(RTrim(Rs.Fields("CL").Value))
                Else
                    UID = ""
                End If
            End If
            If LTrim(RTrim(UID)) = LTrim(RTrim(Uid1)) Then
                Rs.Delete()
            End If
        End If
        P_Sbox.Text = Nbox.Text
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns P_Strfield of the first row whose numeric P_Intfield equals P_Intvalue, or Nothing
    ''' when none matches.
    ''' </summary>
    Public Function SK_CodeStr(ByRef P_Strfield As String, ByRef P_Intfield As String, ByRef P_Intvalue As String, ByRef P_Tblname As String, ByRef P_Cnn As ADODB.Connection)
        ' Find out StrValue According to giving int value
        On Error Resume Next
        Dim RS_v As New ADODB.Recordset
        Dim RCount As Integer
        RS_v.Open("Select " & P_Strfield & " , " & P_Intfield & " from " & P_Tblname & " Where Val( " & P_Intfield & " ) = '" & Replace(P_Intvalue, "'", "''") & "' ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        RCount = RS_v.RecordCount
        If RCount > 0 Then SK_CodeStr = RS_v.Fields(0).Value
        If Not RS_v Is Nothing Then RS_v.Close()
        RS_v = Nothing
        RCount = Nothing
    End Function

    ''' <summary>
    ''' Resolves typed text to a lookup row, trying the numeric code first when the text is numeric,
    ''' then an exact P_Strfield match, then P_OField if given. On a match the name goes to P_Tbox,
    ''' the code to P_Nbox, and True is returned. Blank text returns True; no match returns False.
    ''' </summary>
    Public Function SK_Strvalidate(ByRef P_Tbox As Windows.Forms.TextBox, ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Intfield As Object, ByRef P_Strfield As Object, ByRef P_Tbl As Object, ByRef ConS As ADODB.Connection, Optional ByRef P_OField As String = "") As Boolean
        On Error Resume Next
        Dim RCount As Integer
        Dim RS_v As ADODB.Recordset
        Dim p_el As Boolean
        If LTrim(RTrim(P_Tbox.Text)) <> "" Then
            RS_v = New ADODB.Recordset
            p_el = False
            ' Because codes are tried first, a name made only of digits is found as a code before
            ' it is tried as a name.
            If IsNumeric(P_Tbox.Text) = True Then
                If P_Strfield <> "" Then
                    RS_v.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where val(" & P_Intfield & ") = '" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, ADODB.CursorTypeEnum.adOpenDynamic)

                    RCount = RS_v.RecordCount
                    If RCount > 0 Then
                        P_Tbox.Text = RS_v.Fields(0).Value
                        P_Nbox.Text = RS_v.Fields(1).Value
                        SK_Strvalidate = True
                        If Not RS_v Is Nothing Then RS_v.Close()
                        Exit Function
                    Else
                        If Not RS_v Is Nothing Then RS_v.Close()
                    End If
                Else
                    ' With no name field, the code is written into both boxes.
                    RS_v.Open("Select " & P_Intfield & " From " & P_Tbl & " Where val(" & P_Intfield & ") = '" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, ADODB.CursorTypeEnum.adOpenDynamic)
                    RCount = RS_v.RecordCount
                    If RCount > 0 Then
                        P_Tbox.Text = RS_v.Fields(0).Value
                        P_Nbox.Text = RS_v.Fields(0).Value
                        SK_Strvalidate = True
                        If Not RS_v Is Nothing Then RS_v.Close()
                        Exit Function
                    Else
                        If Not RS_v Is Nothing Then RS_v.Close()
                    End If
                End If
            End If
            RCount = 0

            RS_v.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_Strfield & " = '" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, ADODB.CursorTypeEnum.adOpenDynamic)
            RCount = RS_v.RecordCount
            If RCount > 0 Then
                P_Tbox.Text = RS_v.Fields(0).Value
                P_Nbox.Text = RS_v.Fields(1).Value
                SK_Strvalidate = True
                If Not RS_v Is Nothing Then RS_v.Close()
                Exit Function
            Else
                If Not RS_v Is Nothing Then RS_v.Close()
            End If

            RCount = 0
            If LTrim(RTrim(P_OField)) <> "" Then
                RS_v.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_OField & " = '" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, ADODB.CursorTypeEnum.adOpenDynamic)
                RCount = RS_v.RecordCount
                If RCount > 0 Then
                    P_Tbox.Text = RS_v.Fields(0).Value
                    P_Nbox.Text = RS_v.Fields(1).Value
                    SK_Strvalidate = True
                    If Not RS_v Is Nothing Then RS_v.Close()
                    Exit Function
                Else
                    If Not RS_v Is Nothing Then RS_v.Close()
                End If
            End If
        Else
            SK_Strvalidate = True
        End If
        RCount = 0
        RS_v = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Moves the editing box over the current cell of the grid. P_Mrow and P_Mcol keep the cell
    ''' being edited between calls. Grids with fewer than three rows are left alone.
    ''' </summary>
    Public Function SK_Setcursor(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Container As Windows.Forms.PictureBox)
        ' Set Cursor Position In Flexgrid
        On Error Resume Next
        Dim c As Integer
        Dim R As Integer
        If P_Tgt.Rows > 2 Then
            c = P_Tgt.Col
            R = P_Tgt.Row
            ' The old cell must be written back before P_Mrow and P_Mcol move on; reversing the
            ' order would put the box text into the newly selected cell. The Visible test stops a
            ' first call from writing stale text into a cell.
            If P_Container.Visible = True Then
                P_Tgt.set_TextMatrix(P_Mrow, P_Mcol, P_Nbox.Text)
            End If
            P_Mrow = R
            P_Mcol = c
            P_Tgt.Row = P_Mrow
            P_Tgt.Col = P_Mcol
            P_Nbox.Text = P_Tgt.get_TextMatrix(P_Mrow, P_Mcol)
            ' Grid cell metrics are in twips and form coordinates are in pixels, hence the
            ' conversions. The container is offset 170 twips down and 40 twips right from the
            ' cell.
            P_Container.Width = VB6.TwipsToPixelsX(P_Tgt.CellWidth)
            P_Container.Top = VB6.TwipsToPixelsY(P_Tgt.CellTop + 170)
            P_Container.Left = VB6.TwipsToPixelsX(P_Tgt.CellLeft + 40)
            P_Container.Height = VB6.TwipsToPixelsY(P_Tgt.CellHeight)
            ' The box sits inside the container with a 40-twip margin left and right and 20 twips
            ' top and bottom. Example: a cell 1200 by 300 twips gives a box 1120 by 260.
            P_Nbox.SetBounds(VB6.TwipsToPixelsX(40), VB6.TwipsToPixelsY(20), VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(P_Container.Width) - 80), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(P_Container.Height) - 40))
            P_Container.Visible = True
            P_Nbox.Visible = True
            P_Nbox.Focus()
        End If
        c = 0
        R = 0
    End Function

    ''' <summary>
    ''' Returns True when another row has the same trimmed P_RName under a different numeric
    ''' P_Intfield, so a record being edited does not clash with its own name. Example: editing code
    ''' 5 as "ABC" while code 7 holds "ABC" gives True; if only code 5 holds it, the result is
    ''' False.
    ''' </summary>
    Public Function SK_DplRecord(ByRef P_Intfield As String, ByRef P_RName As String, ByRef P_Tbl As String, ByRef P_Intvalue As String, ByRef P_Rvalue As String, ByRef P_Cnn1 As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim RS_N As New ADODB.Recordset
        Dim RAcno As String
        Dim P_Rcn As Integer
        SK_DplRecord = False
        ' A blank name is matched against rows whose trimmed name is Null. Only the first returned
        ' row is compared with P_Intvalue.
        If LTrim(RTrim(P_Rvalue)) = "" Then
            RS_N.Open("Select " & P_Intfield & " from " & P_Tbl & " Where ltrim(rtrim(" & P_RName & ")) is Null", P_Cnn1, ADODB.CursorTypeEnum.adOpenDynamic)
        Else
            RS_N.Open("Select " & P_Intfield & " from " & P_Tbl & " Where ltrim(rtrim(" & P_RName & ")) = '" & Replace(LTrim(RTrim(P_Rvalue)), "'", "''") & "'", P_Cnn1, ADODB.CursorTypeEnum.adOpenDynamic)
        End If
        P_Rcn = RS_N.RecordCount
        ' checking If Record exist or Not for getting serial no not exist
        If P_Rcn > 0 Then
            RAcno = RS_N.Fields(0).Value
            If Val(RAcno) <> Val(P_Intvalue) Then
                SK_DplRecord = True
            End If
        End If
        If Not RS_N Is Nothing Then
            RS_N.Close()
        End If
        RAcno = Nothing
        P_Rcn = 0
        RS_N = Nothing
    End Function

    ''' <summary>
    ''' Prefixed-series form of SK_MissingIntSno. Only values starting with P_Prf count, and the
    ''' numeric part is read from the character after the prefix. Example: prefix "S/" gives Posi 3,
    ''' so "S/12" yields 12. Returns the full missing value such as "S/7", or nothing when the day
    ''' has no rows or no gap.
    ''' </summary>
    Public Function SK_MissingStrSno(ByRef P_Date As Object, ByRef DFd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As String
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Cnt As Integer
        Dim Vno As String
        Dim RecStart As Double
        Dim RecEnd As Double
        Dim Movestep As Double
        Dim VCount As Integer
        Dim Vno1 As Double
        Dim Vno2 As Double
        Dim Posi As Integer
        Dim Prfs As String
        Prfs = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "%"
        Posi = Len(Trim(P_Prf))
        Posi = Posi + 1
        Rs.Open("Select Min(Val(Mid(" & Fd & "," & Posi & "))) as sv,Max(Val(Mid(" & Fd & "," & Posi & "))) as sv1 From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)

        If Rs.Fields(0).Value <> "" Then
            Vno1 = Rs.Fields(0).Value
            Vno2 = Rs.Fields(1).Value
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Exit Function
        End If

        If Not Rs Is Nothing Then
            Rs.Close()
        End If

        Movestep = Val(Vno2) - Val(Vno1) + 1
        Rs.Open("Select * From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Prfs & "' And Val(Mid(" & Fd & "," & Posi & ")) Between " & Vno1 & " And " & Vno2 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)

        VCount = Rs.RecordCount

        If Not Rs Is Nothing Then
            Rs.Close()
        End If

        ' Same counting rule as the integer version: equal count and span means no gap, and
        ' duplicate values can hide one.
        If Val(VCount) = Val(Movestep) Then
            Exit Function

        Else
            ' Same halving as in SK_MissingIntSno, applied to the numeric part after the prefix.
            While Movestep >= 5

                RecStart = Vno1
                RecEnd = Movestep / 2
                RecEnd = Fix(Val(RecEnd))
                RecEnd = Val(Vno1) + Val(RecEnd)
                Movestep = Val(RecEnd) - Val(RecStart) + 1

                Rs.Open("Select * From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & Prfs & "' And Val(Mid(" & Fd & "," & Posi & ")) Between " & RecStart & " And " & RecEnd & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                VCount = Rs.RecordCount

                If Not Rs Is Nothing Then
                    Rs.Close()
                End If

                If Val(VCount) = Val(Movestep) Then
                    Vno1 = RecEnd
                    Movestep = Val(Vno2) - Val(Vno1) + 1
                Else
                    Vno1 = RecStart
                    Vno2 = RecEnd
                    Movestep = Val(Vno2) - Val(Vno1) + 1
                End If

            End While

            ' This scan includes Vno2 and tests the exact text P_Prf & number. Numbers are
            ' therefore assumed stored without leading zeros: "S/07" counts for 7 in the halving
            ' above but not here.
            While Val(Vno1) <> Val(Vno2) + 1
                Vno = P_Prf & Vno1
                Rs.Open("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(Vno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Cnt = Rs.RecordCount
                If Cnt = 0 Then
                    SK_MissingStrSno = Vno
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    Exit Function
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Vno1 = Vno1 + 1
            End While
        End If
        Cnt = 0
        Vno = Nothing
        RecStart = 0
        VCount = 0
        Movestep = 0
        Vno2 = 0
        Vno1 = 0
        Posi = 0
        Prfs = Nothing
        Rs = Nothing
    End Function

    ''' <summary>
    ''' True when a row has Fd equal to P_No as exact text. A failing query leaves Count at 0 and
    ''' reads as not found.
    ''' </summary>
    Public Function SK_StrSnoExist(ByRef P_No As Object, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        ' To check if record is exist
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        Rs.Open("Select *  from " & Tbl & " Where " & Fd & " = '" & Replace(P_No, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        Count = Rs.RecordCount
        If Count > 0 Then
            SK_StrSnoExist = True
        Else
            SK_StrSnoExist = False
        End If
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        Count = 0
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Issues the next integer number for Tbl and reserves it in XXX under the key Tbl &amp;
    ''' number, so a second workstation asking at the same moment gets a different number. A gap on
    ''' the latest date is reused before max + 1 is taken. Returns the number.
    ''' </summary>
    Public Function SK_NewMultiIntSNo(ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Object = Nothing, Optional ByRef DFd As String = "")
        On Error Resume Next
        Dim Count As Integer
        Dim RCount As Integer
        Dim ScreateDate As Object
        Dim VNum As Integer
        Dim Sno As String
        Dim Uid As String
        Dim Tdate As Object
        Dim Nw As New IWshRuntimeLibrary.WshNetwork
        Dim Ct As Integer
        On Error Resume Next
        Uid = Nw.ComputerName
        Dim Rs As New ADODB.Recordset
        If LTrim(RTrim(DFd)) <> "" Then
            If IsDate(P_Date) = True Then
                ' Gaps are only looked for on the latest date already held in Tbl. When the table
                ' has a date later than P_Date, P_Date is replaced by it, and the caller sees the
                ' change because the argument is ByRef. The stored date is formatted
                ' day/month/year to match the text comparison inside SK_MissingIntSno.
                Rs.Open("Select Max(" & DFd & ") as Sdate From " & Tbl & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                If IsDBNull(Rs.Fields("Sdate").Value) = False Then
                    If Rs.Fields("Sdate").Value <> "" Then
                        ScreateDate = Format(Rs.Fields("Sdate").Value, "dd/MM/yyyy")
                    End If
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                If IsDate(ScreateDate) = True Then
                    If CDate(ScreateDate) > CDate(P_Date) Then
                        P_Date = ScreateDate
                    End If
                End If
                If Val(VNum) = 0 Then
                    ' VNum is always 0 on this line, so the gap search runs whenever a valid date
                    ' and date field are given. A result of 0 means no gap was found, and the max
                    ' + 1 path below takes over.
                    VNum = SK_MissingIntSno(P_Date, DFd, Fd, Tbl, P_Cnn)
                End If
            End If
        End If
        If VNum = 0 Then
            ' A Null max from an empty table leaves VNum at 0, so the first number issued is 1. Ct
            ' = 1 records that max + 1 has been used, which changes how a later conflict is
            ' retried.
            Rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            If IsDBNull(Rs.Fields(0).Value) = False Then
                If Rs.Fields(0).Value <> 0 Then
                    VNum = Rs.Fields(0).Value
                Else
                    VNum = 0
                End If
            End If
            VNum = VNum + 1
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Ct = 1
        End If

        Sno = Tbl & VNum
        Rs.Open("Select * from XXX Where Sno = '" & Sno & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        RCount = Rs.RecordCount
        If RCount = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = VNum
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Uid
            Tdate = ""
            ' Fields("Date").Name raises when XXX has no Date column. Under Resume Next, Tdate
            ' then stays empty and Date and Time are skipped, so the routine works with or without
            ' those columns.
            Tdate = Rs.Fields("Date").Name
            If LTrim(RTrim(Tdate)) <> "" Then
                Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
            End If
            ' The key is read again right before Update, so a reservation made by another
            ' workstation after the count above is caught here instead of at Update.
            If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                ' Error handling switches to Err1 only around the Update, so a failed insert goes
                ' to the retry block instead of being skipped.
                On Error GoTo Err1
                Rs.Update()
                SK_NewMultiIntSNo = VNum
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Exit Function
            Else
                Rs.CancelUpdate()
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
            End If
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        End If

' Retry point. If the number that just failed came from the gap search (Ct = 0), switch to max +
' 1. If max + 1 was already used, walk upward from the failed number to the first key not present
' in XXX.
Int_New:
        If Val(Ct) = 0 Then
            Rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            If IsDBNull(Rs.Fields(0).Value) = False Then
                If Rs.Fields(0).Value <> 0 Then
                    VNum = Rs.Fields(0).Value
                Else
                    VNum = 0
                End If
            End If
            VNum = VNum + 1
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Ct = 1
        Else
            ' Count is only a loop flag: the walk has no limit of five and stops at the first free
            ' key. Example: Tbl "Inv", 12 failed, Inv13 and Inv14 already held, so the result is
            ' 15.
            Count = 5
            VNum = VNum + 1
            While Count <> 0
                Sno = Tbl & VNum
                'For Existing voucherNo
                If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                    Count = 0
                Else
                    VNum = VNum + 1
                End If
            End While
        End If
        Sno = Tbl & VNum
        Rs.Open("Select * from XXX Where Sno = '" & Sno & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        RCount = Rs.RecordCount
        If RCount = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = VNum
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Uid
            Tdate = ""
            Tdate = Rs.Fields("Date").Name
            If LTrim(RTrim(Tdate)) <> "" Then
                Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
            End If
            If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                On Error GoTo Err1
                Rs.Update()
                SK_NewMultiIntSNo = VNum
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Exit Function
            Else
                Rs.CancelUpdate()
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                GoTo Int_New
            End If
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            GoTo Int_New
        End If
Err1:
        ' Only this error number is retried, by the same rule as Int_New. Any other error is raised
        ' to the caller unless the number has already been reserved.
        If Err.Number = "-2147217887" Then
            On Error GoTo -1
            On Error Resume Next
            Rs.CancelUpdate()
            Rs.Close()
            If Val(Ct) = 0 Then
                Rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                If Rs.Fields(0).Value <> 0 Then
                    VNum = Rs.Fields(0).Value
                Else
                    VNum = 0
                End If
                VNum = VNum + 1
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Ct = 1
            Else
                Count = 5
                While Count <> 0
                    Sno = Tbl & VNum
                    'For Existing voucherNo
                    If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                        Count = 0
                    Else
                        VNum = VNum + 1
                    End If
                End While
            End If
            Sno = Tbl & VNum
            Rs.Open("Select * from XXX Where Sno = '" & Sno & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            RCount = Rs.RecordCount
            If RCount = 0 Then
                Rs.AddNew()
                Rs.Fields("Sno").Value = Sno
                Rs.Fields("No").Value = VNum
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = Uid
                Tdate = ""
                Tdate = Rs.Fields("Date").Name
                If LTrim(RTrim(Tdate)) <> "" Then
                    Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                    Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
                End If
                If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                    On Error GoTo Err1
                    Rs.Update()
                    SK_NewMultiIntSNo = VNum
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    Exit Function
                Else
                    Rs.CancelUpdate()
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    GoTo Int_New
                End If
            Else
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                GoTo Int_New
            End If
        Else
            If IsNothing(SK_NewMultiIntSNo) Then Err.Raise(Err.Number, Err.Source, Err.Description)
            Resume Next
        End If
        Count = 0
        Tdate = Nothing
        RCount = 0
        Sno = Nothing
        Ct = 0
        VNum = 0
        ScreateDate = Nothing
        Uid = Nothing
        Nw = Nothing
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Returns the lowest number missing between the smallest and largest Fd values stored for
    ''' P_Date. Returns 0 when the day has no rows or no gap. P_Date must be text in dd/mm/yyyy
    ''' form, because rows are matched by Format(DFd,'dd/mm/yyyy') as text.
    ''' </summary>
    Public Function SK_MissingIntSno(ByRef P_Date As Object, ByRef DFd As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Integer
        ' to Check missing vouchers and save entry in missing place
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Cnt As Integer
        Dim RecStart As Double
        Dim RecEnd As Double
        Dim Movestep As Double
        Dim VCount As Integer
        Dim Vno1 As Double
        Dim Vno2 As Double
        Rs = New ADODB.Recordset
        Rs.Open("Select Min(val(" & Fd & ")) as sv,Max(val(" & Fd & ")) as sv1 From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        If Rs.Fields(0).Value <> "" Then
            Vno1 = Rs.Fields(0).Value
            Vno2 = Rs.Fields(1).Value
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Exit Function
        End If
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        Movestep = Val(Vno2) - Val(Vno1) + 1
        Rs.Open("Select * From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "' And Val(" & Fd & ") Between " & Vno1 & " And " & Vno2 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        VCount = Rs.RecordCount
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        ' A row count equal to the span means the day has no gap. This rule relies on each number
        ' appearing once: a duplicated number adds to the count and can hide a gap.
        If Val(VCount) = Val(Movestep) Then
            Exit Function
        Else
            ' Halving search: the lower half is counted. If it is full the gap lies above it,
            ' otherwise inside it. Example with 1..20 and 7 missing: 1..11 holds 10 of 11, so the
            ' range becomes 1..11. Then 1..6 is full, so the range is 6..11. Then 6..9 holds 3 of
            ' 4, giving range 6..9 with span 4, and the loop stops.
            While Movestep >= 5
                RecStart = Vno1
                RecEnd = Movestep / 2
                RecEnd = Fix(Val(RecEnd))
                RecEnd = Val(Vno1) + Val(RecEnd)
                Movestep = Val(RecEnd) - Val(RecStart) + 1
                Rs.Open("Select * From " & Tbl & " Where Format(" & DFd & ",'dd/mm/yyyy') = '" & Replace(P_Date, "'", "''") & "' And Val(" & Fd & ") Between " & RecStart & " And " & RecEnd & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                VCount = Rs.RecordCount
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                If Val(VCount) = Val(Movestep) Then
                    Vno1 = RecEnd
                    Movestep = Val(Vno2) - Val(Vno1) + 1
                Else
                    Vno1 = RecStart
                    Vno2 = RecEnd
                    Movestep = Val(Vno2) - Val(Vno1) + 1
                End If
            End While
            ' A final linear scan of the narrowed range checks Vno1 up to and including Vno2.
            While Val(Vno1) <= Val(Vno2)
                Rs.Open("Select * From " & Tbl & " Where Val(" & Fd & ") = '" & Vno1 & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Cnt = Rs.RecordCount
                If Cnt = 0 Then
                    SK_MissingIntSno = Vno1
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    Exit Function
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Vno1 = Vno1 + 1
            End While
        End If

        Cnt = 0
        RecStart = 0
        VCount = 0
        RecEnd = 0
        Movestep = 0
        Vno1 = 0
        Vno2 = 0
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Matches on the numeric value of Fd. A failing query reads as not found.
    ''' </summary>
    Public Function SK_IntSnoExist(ByRef P_No As Object, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As Boolean
        ' To check if record is exist
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Dim Count As Integer
        Rs.Open("Select *  from " & Tbl & " Where Val(" & Fd & ") = '" & Replace(P_No, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
        Count = Rs.RecordCount
        If Count > 0 Then
            SK_IntSnoExist = True
        Else
            SK_IntSnoExist = False
        End If
        If Not Rs Is Nothing Then
            Rs.Close()
        End If
        Count = 0
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Integer counterpart of SK_PrevMultiStrSno. Fd1 is compared with a bare number, so it must be
    ''' a numeric column. Example with numbers 1..50, no date field and box 30: 38 gives 29, 33
    ''' gives 20, 40 gives 31 and 34 gives 40.
    ''' </summary>
    Public Function SK_PrevMultiIntSno(ByRef KeyCode As Short, ByRef P_Nbox As Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Date = Nothing, Optional ByRef DFd As String = "", Optional ByRef P_Insert As Integer = 0)
        ' To Setvalue For Next Number In Textbox
        On Error Resume Next
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False, "")
        On Error Resume Next
        Dim Count As Integer
        Dim RS_p As ADODB.Recordset
        Dim T_Str As String
        RS_p = New ADODB.Recordset
        T_Str = P_Nbox.Text

        If KeyCode = 33 Or KeyCode = 38 Then
            ' To Setvalue For Next Number In Textbox

            Cursor.Current = Cursors.WaitCursor
            RS_p = New ADODB.Recordset
            If LTrim(RTrim(DFd)) <> "" Then
                RS_p.Open("Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] < (" & Val(T_Str) & ") Order By " & DFd & " DESC,[" & Fd1 & "] DESC", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            Else
                RS_p.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] < (" & Val(T_Str) & ") Order By [" & Fd1 & "] DESC", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            End If
            If KeyCode = 33 Then
                RS_p.MoveLast()
            End If
            If LTrim(RTrim(DFd)) <> "" Then
                If Sk_DateWiseRights(LoginOperator, Tbl, DFd, RS_p.Fields(DFd), P_Nbox.FindForm, P_Cnn) = True Then
                    If RS_p.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = RS_p.Fields(Fd1).Value
                    End If

                End If
            Else
                If RS_p.Fields(Fd1).Value.ToString <> "" Then
                    P_Nbox.Text = RS_p.Fields(Fd1).Value
                End If
            End If
            If Not RS_p Is Nothing Then
                RS_p.Close()
            End If
            Cursor.Current = Cursors.Default
        ElseIf KeyCode = 34 Or KeyCode = 40 Then
            Cursor.Current = Cursors.WaitCursor
            RS_p = New ADODB.Recordset
            If LTrim(RTrim(DFd)) <> "" Then
                RS_p.Open("Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] > (" & Val(T_Str) & ") Order By " & DFd & ",[" & Fd1 & "]", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            Else
                RS_p.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] > (" & Val(T_Str) & ") Order By [" & Fd1 & "]", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            End If
            If KeyCode = 34 Then
                RS_p.MoveLast()
            End If
            If LTrim(RTrim(DFd)) <> "" Then
                If Sk_DateWiseRights(LoginOperator, Tbl, DFd, RS_p.Fields(DFd), P_Nbox.FindForm, P_Cnn) = True Then
                    If RS_p.Fields(Fd1).Value.ToString <> "" Then
                        P_Nbox.Text = RS_p.Fields(Fd1).Value
                    End If

                End If
            Else
                If RS_p.Fields(Fd1).Value.ToString <> "" Then
                    P_Nbox.Text = RS_p.Fields(Fd1).Value
                End If
            End If
            If Not RS_p Is Nothing Then
                RS_p.Close()
            End If
            Cursor.Current = Cursors.Default
        ElseIf KeyCode = 45 Then
            ' A P_Insert other than 0 stops this key from issuing a new number.
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiIntSNo(Fd1, Tbl, P_Cnn, P_Date, DFd)
                Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
            End If
        Else
            RS_p = New ADODB.Recordset
            If LTrim(RTrim(DFd)) <> "" Then
                RS_p.Open("Select * From " & Tbl & " Where [" & Fd1 & "] = (" & Val(P_Nbox.Text) & ")", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Count = RS_p.RecordCount
                If Count > 0 Then
                    If Sk_DateWiseRights(LoginOperator, Tbl, DFd, RS_p.Fields(DFd), P_Nbox.FindForm, P_Cnn) = False Then
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Date.MinValue, "", "")
                    Else
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                    End If
                Else
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                End If
                If Not RS_p Is Nothing Then
                    RS_p.Close()
                End If
            End If
        End If
        Count = 0
        T_Str = Nothing
    End Function

    ''' <summary>
    ''' Browses a prefixed text series: codes 33 and 38 go to lower numbers, 34 and 40 to higher
    ''' ones, and 45 issues a new number. Any other code sets modify rights for the typed value.
    ''' KeyCode first passes through Sk_RightsKeyValidate, and because it is ByRef the caller sees
    ''' the result.
    ''' </summary>
    Public Function SK_PrevMultiStrSno(ByRef KeyCode As Short, ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef P_Date As Date = Nothing, Optional ByRef DFd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0)
        ' To Setvalue For Next Number In Textbox
        On Error Resume Next
        Dim Count As Integer
        Dim ctr As Integer
        Dim Rs As ADODB.Recordset
        Dim SPOS As Integer
        Dim NLen As Integer
        Dim SVNo As String
        Dim Posi As Integer
        Dim Prfs As String
        Dim T_Str As String
        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, False, "")
        Rs = New ADODB.Recordset

        SPOS = Len(Trim(P_Prf))
        Prfs = Replace(P_Prf, "'", "''") & "%"
        Posi = Len(Trim(P_Prf)) + 1
        NLen = Len(Trim(P_Nbox.Text))
        ' SVNo is the numeric tail after the prefix. Example: prefix "INV" and box "INV25" give
        ' SPOS 3, NLen 5 and SVNo "25".
        SVNo = Right(P_Nbox.Text, NLen - SPOS)

        If KeyCode = 33 Or KeyCode = 38 Then
            ' To Setvalue For Next Number In Textbox

            Cursor.Current = Cursors.WaitCursor
            ' Ordering by length before text puts "INV9" ahead of "INV10", so the ten rows come in
            ' numeric order without zero padding. 38 takes the nearest row; 33 takes the tenth
            ' nearest, or the farthest when fewer than ten exist. With DFd given, date is the
            ' first sort key.
            If LTrim(RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then
                If LTrim(RTrim(DFd)) <> "" Then
                    Rs.Open("Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & Prfs & "' And Val(mid([" & Fd1 & "]," & Posi & ")) < (" & Val(SVNo) & ") And [" & Fd1 & "] is not null Order By " & DFd & " DESC,len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    Rs.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & Prfs & "' And Val(mid([" & Fd1 & "]," & Posi & ")) < (" & Val(SVNo) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]) DESC,[" & Fd1 & "] DESC", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
                If KeyCode = 33 Then
                    Rs.MoveLast()
                End If
            Else
                If LTrim(RTrim(DFd)) <> "" Then
                    Rs.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Prfs & "' Order By " & DFd & ",len(" & Fd1 & ")," & Fd1 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    Rs.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Prfs & "' Order By len(" & Fd1 & ")," & Fd1 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
                T_Str = Replace(P_Nbox.Text, "'", "''") & "%"
                Rs.Find(Fd1 & " Like '" & T_Str & "'", 0, ADODB.SearchDirectionEnum.adSearchForward)
                If KeyCode = 33 Then
                    While Not Rs.BOF
                        ctr = ctr + 1
                        Rs.MovePrevious()
                        If ctr = 10 Then
                            Exit While
                        End If
                    End While

                Else
                    Rs.MovePrevious()
                End If

            End If

            If LTrim(RTrim(DFd)) <> "" Then
                ' The box changes only if Sk_DateWiseRights allows this row's date for
                ' LoginOperator; otherwise the current value stays.
                If Sk_DateWiseRights(LoginOperator, Tbl, DFd, Rs.Fields(DFd), P_Nbox.FindForm, P_Cnn) = True Then
                    If Rs.Fields(Fd1).Value <> "" Then
                        ' Like treats % and _ in the prefix as wildcards, so the prefix is
                        ' re-checked here as literal text, ignoring case. With a blank prefix SPOS
                        ' is 0 and every row passes.
                        If UCase(Left(Rs.Fields(Fd1).Value, SPOS)) = UCase(P_Prf) Then
                            P_Nbox.Text = Rs.Fields(Fd1).Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                End If
            Else
                If Rs.Fields(Fd1).Value <> "" Then
                    If UCase(Left(Rs.Fields(Fd1).Value, SPOS)) = UCase(P_Prf) Then
                        P_Nbox.Text = Rs.Fields(Fd1).Value
                    End If
                End If
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Cursor.Current = Cursors.Default
        ElseIf KeyCode = 34 Or KeyCode = 40 Then
            Cursor.Current = Cursors.WaitCursor
            If LTrim(RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then
                If LTrim(RTrim(DFd)) <> "" Then
                    Rs.Open("Select Top 10 [" & Fd1 & "]," & DFd & " From " & Tbl & " Where [" & Fd1 & "] Like '" & Prfs & "' And Val(mid([" & Fd1 & "]," & Posi & ")) > (" & Val(SVNo) & ") And [" & Fd1 & "] is not null Order By " & DFd & ",len([" & Fd1 & "]),[" & Fd1 & "]", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    Rs.Open("Select Top 10 [" & Fd1 & "] From " & Tbl & " Where [" & Fd1 & "] Like '" & Prfs & "' And Val(mid([" & Fd1 & "]," & Posi & ")) > (" & Val(SVNo) & ") And [" & Fd1 & "] is not null Order By len([" & Fd1 & "]),[" & Fd1 & "]", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
                If KeyCode = 34 Then
                    Rs.MoveLast()
                End If
            Else
                If LTrim(RTrim(DFd)) <> "" Then
                    Rs.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Prfs & "' Order By " & DFd & ",len(" & Fd1 & ")," & Fd1 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Else
                    Rs.Open("Select * From " & Tbl & " Where " & Fd1 & " Like '" & Prfs & "' Order By len(" & Fd1 & ")," & Fd1 & "", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                End If
                T_Str = Replace(P_Nbox.Text, "'", "''") & "%"
                Rs.Find(Fd1 & " Like '" & T_Str & "'", 0, ADODB.SearchDirectionEnum.adSearchForward)
                If KeyCode = 34 Then
                    While Not Rs.EOF
                        ctr = ctr + 1
                        Rs.MoveNext()
                        If Rs.EOF Then
                            Rs.MovePrevious()
                            Exit While
                        End If
                        If ctr = 10 Then
                            Exit While
                        End If
                    End While

                Else
                    Rs.MoveNext()
                End If
            End If
            If LTrim(RTrim(DFd)) <> "" Then
                If Sk_DateWiseRights(LoginOperator, Tbl, DFd, Rs.Fields(DFd), P_Nbox.FindForm, P_Cnn) = True Then
                    If Rs.Fields(Fd1).Value <> "" Then
                        If UCase(Left(Rs.Fields(Fd1).Value, SPOS)) = UCase(P_Prf) Then
                            P_Nbox.Text = Rs.Fields(Fd1).Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                End If
            Else
                If Rs.Fields(Fd1).Value <> "" Then
                    If UCase(Left(Rs.Fields(Fd1).Value, SPOS)) = UCase(P_Prf) Then
                        P_Nbox.Text = Rs.Fields(Fd1).Value
                    End If
                End If
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Cursor.Current = Cursors.Default
        ElseIf KeyCode = 45 Then
            ' To Setvalue For Next Number In Textbox
            If P_Insert = 0 Then
                P_Nbox.Text = SK_NewMultiSeriesNo(P_Prf, Fd1, Tbl, P_Cnn, P_Date, DFd, P_Startno)
                Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
            End If

        Else
            ' Other keys, only when DFd is given: a stored number whose date fails
            ' Sk_DateWiseRights gets modify rights 0. An allowed or not-yet-stored number gets 1.
            If LTrim(RTrim(DFd)) <> "" Then
                Rs.Open("Select * From " & Tbl & " Where [" & Fd1 & "] = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                Count = Rs.RecordCount
                If Count > 0 Then
                    If Sk_DateWiseRights(LoginOperator, Tbl, DFd, Rs.Fields(DFd), P_Nbox.FindForm, P_Cnn) = False Then
                        Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Date.MinValue, "", "")
                    Else
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                    End If
                Else
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "")
                End If
            End If
        End If
        Count = 0
        ctr = 0
        SVNo = Nothing
        NLen = 0
        Rs = Nothing
        SPOS = 0
        Prfs = Nothing
        T_Str = Nothing
        Posi = 0
    End Function

    ''' <summary>
    ''' Ticks P_Chk when the key is a letter, digit or listed symbol, ignoring case, so
    ''' SK_UnloadForm will ask before closing. Space, Backspace and keys not in the list leave it as
    ''' is.
    ''' </summary>
    Public Function RejectValidate(ByRef Intkeyvalue As Short, ByRef P_Chk As Windows.Forms.CheckBox)
        'to restrict charater in txtbox
        On Error Resume Next
        Dim chkstring As String
        Const Charvalidate As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789,./?';:]}=+\|-_)(*&^%$#@!`~0"
        chkstring = Charvalidate
        If InStr(chkstring, UCase(Chr(Intkeyvalue))) > 0 Then
            P_Chk.CheckState = Windows.Forms.CheckState.Checked
        End If
        chkstring = Nothing
    End Function

    ''' <summary>
    ''' Plain-value form of the number check. Returns False, with the holder's name in P_Cl, when
    ''' the number is not yet in P_Tbl and another workstation holds it in XXX. A number already
    ''' saved in P_Tbl returns True with no age check. Non-positive values return False.
    ''' </summary>
    Public Function Sk_MultiIntNoCreatable_No(ByRef P_Nb As Object, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Cl As Object) As Boolean
        ' To Check User_addition rights and Access rights
        On Error Resume Next
        Dim RS_N As ADODB.Recordset
        Dim RAcno As String
        Dim T_Rcn As Integer
        Dim Sno As String
        Dim UID As String
        Dim N As New IWshRuntimeLibrary.WshNetwork
        Dim UID1 As String
        UID1 = N.ComputerName
        Sk_MultiIntNoCreatable_No = True
        If Val(P_Nb) > 0 Then
            RS_N = New ADODB.Recordset
            'Checking Respective Table
            RS_N.Open("Select * From  " & P_Tbl & " Where VAl(" & P_Fd1 & ") = '" & Replace(P_Nb, "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
            T_Rcn = RS_N.RecordCount
            If Not RS_N Is Nothing Then RS_N.Close()

            If T_Rcn = 0 Then
                Sno = P_Tbl & P_Nb
                RS_N.Open("Select * From  XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
                T_Rcn = RS_N.RecordCount
                If T_Rcn > 0 Then
                    If IsDBNull(RS_N.Fields("CL").Value) = False Then
                        If RS_N.Fields("CL").Value <> "" Then UID = RS_N.Fields("CL").Value
                    End If
                    If LTrim(RTrim(UID)) <> LTrim(RTrim(UID1)) Then
                        P_Cl = UID
                        Sk_MultiIntNoCreatable_No = False
                    End If
                End If
                If Not RS_N Is Nothing Then RS_N.Close()
            End If
        Else
            Sk_MultiIntNoCreatable_No = False
        End If
        RAcno = Nothing
        UID = Nothing
        Sno = Nothing
        T_Rcn = 0
        UID1 = Nothing
    End Function

    ''' <summary>
    ''' Decides whether this workstation may use the number in P_Nbox. Returns False, with the other
    ''' workstation's name in P_Cl, while another workstation holds a current reservation for it;
    ''' otherwise returns True. Zero, negative or non-numeric text returns False.
    ''' </summary>
    Public Function Sk_MultiIntNoCreatable(ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        ' To Check User_addition rights and Access rights
        On Error Resume Next
        Dim RS_N As ADODB.Recordset
        Dim T_Sno As String
        Dim T_Rcn As Integer
        Dim Pre_Time As DateTime
        Dim Pre_Date As DateTime
        Dim Tr_Time, Tr_Date As DateTime
        Dim Sno As String = String.Empty
        Dim N As New IWshRuntimeLibrary.WshNetwork
        Dim UID1 As String
        UID1 = N.ComputerName
        Sk_MultiIntNoCreatable = True
        If Val(P_Nbox.Text) > 0 Then
            Err.Clear()
            RS_N = New ADODB.Recordset
            ' When P_MTbl is given, the saved record is looked for there, while the key in XXX is
            ' still built from P_Tbl. P_Fd1 is compared with a bare number, so it must be a
            ' numeric column.
            If LTrim(RTrim(P_MTbl)) <> "" Then
                'Checking Respective Table
                RS_N.Open("Select * From  " & P_MTbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            Else
                'Checking Respective Table
                RS_N.Open("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = (" & Val(P_Nbox.Text) & ")", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            End If
            T_Rcn = RS_N.RecordCount
            If Not RS_N Is Nothing Then RS_N.Close()
            If Err.Number <> 0 Then Return False

            ' Number not saved yet: a reservation by any other workstation blocks it, whatever its
            ' age.
            If T_Rcn = 0 Then
                T_Sno = P_Tbl & P_Nbox.Text
                RS_N.Open("Select * From  XXX Where Sno = '" & Replace(T_Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                If Err.Number <> 0 Then Return False
                T_Rcn = RS_N.RecordCount
                If T_Rcn > 0 Then
                    If RS_N.Fields("CL").Value.ToString <> "" Then
                        Sno = RS_N.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Sno)) <> LTrim(RTrim(UID1)) Then
                        P_Cl = Sno
                        Sk_MultiIntNoCreatable = False
                    End If
                End If
                If Not RS_N Is Nothing Then RS_N.Close()
            Else
                T_Sno = P_Tbl & P_Nbox.Text
                RS_N.Open("Select * From  XXX Where Sno = '" & Replace(T_Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Err.Number <> 0 Then Return False
                T_Rcn = RS_N.RecordCount
                If T_Rcn > 0 Then
                    If RS_N.Fields("CL").Value.ToString <> "" Then
                        Sno = RS_N.Fields("CL").Value
                    End If
                    If LTrim(RTrim(Sno)) <> LTrim(RTrim(UID1)) Then
                        Tr_Date = RS_N.Fields("Date").Value
                        Tr_Time = RS_N.Fields("Time").Value
                        Pre_Date = DateAdd(DateInterval.Hour, -2, Tr_Time)
                        Pre_Time = DateAdd(DateInterval.Hour, 2, Tr_Time)
                        If Tr_Date = Today Then
                            If TimeOfDay > Pre_Date And TimeOfDay < Pre_Time Then
                                P_Cl = Sno
                                Sk_MultiIntNoCreatable = False
                            Else
                                RS_N.Delete()
                                If SK_SavemultiIntSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                                    Sk_MultiIntNoCreatable = True
                                End If
                            End If
                        Else
                            RS_N.Delete()
                            If SK_SavemultiIntSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                                Sk_MultiIntNoCreatable = True
                            End If
                        End If
                    End If
                End If
                If Not RS_N Is Nothing Then RS_N.Close()
            End If
        Else
            Sk_MultiIntNoCreatable = False
        End If
        Tr_Time = Nothing
        Tr_Date = Nothing
        Pre_Time = Nothing
        Pre_Date = Nothing
        T_Sno = Nothing
        T_Rcn = 0
        RS_N = Nothing
        Sno = Nothing
        UID1 = Nothing
        N = Nothing
    End Function

    ''' <summary>
    ''' Same rules as Sk_MultiIntNoCreatable for text numbers. Values match by exact text, blank
    ''' text returns False, and a stale reservation on a saved number is taken over through
    ''' SK_SavemultiStrSno.
    ''' </summary>
    Public Function Sk_MultiStrNoCreatable(ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        ' To Check User_addition rights and Access rights
        On Error Resume Next
        Dim RS_N As ADODB.Recordset
        Dim T_Sno As String
        Dim T_Rcn As Integer
        Dim Pre_Time As DateTime
        Dim Pre_Date As DateTime
        Dim Tr_Time, Tr_Date As DateTime
        Dim UID As String
        Dim N As New IWshRuntimeLibrary.WshNetwork
        Dim UID1 As String
        UID1 = N.ComputerName
        Sk_MultiStrNoCreatable = True
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            RS_N = New ADODB.Recordset
            If LTrim(RTrim(P_MTbl)) <> "" Then
                RS_N.Open("Select * From  " & P_MTbl & " Where " & P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            Else
                RS_N.Open("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            End If
            T_Rcn = RS_N.RecordCount
            If Not RS_N Is Nothing Then RS_N.Close()
            If T_Rcn = 0 Then
                T_Sno = P_Tbl & P_Nbox.Text
                RS_N.Open("Select * From  XXX Where Sno = '" & Replace(T_Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                T_Rcn = RS_N.RecordCount
                If T_Rcn > 0 Then
                    If RS_N.Fields("CL").Value.ToString <> "" Then UID = RS_N.Fields("CL").Value
                    If LTrim(RTrim(UID)) <> LTrim(RTrim(UID1)) Then
                        P_Cl = UID
                        Sk_MultiStrNoCreatable = False
                    End If
                End If

                If Not RS_N Is Nothing Then RS_N.Close()
            Else
                T_Sno = P_Tbl & P_Nbox.Text
                RS_N.Open("Select * From  XXX Where Sno = '" & Replace(T_Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                T_Rcn = RS_N.RecordCount
                If T_Rcn > 0 Then
                    If RS_N.Fields("CL").Value <> "" Then UID = RS_N.Fields("CL").Value
                    If LTrim(RTrim(UID)) <> LTrim(RTrim(UID1)) Then
                        Tr_Date = RS_N.Fields("Date").Value
                        Tr_Time = RS_N.Fields("Time").Value
                        Pre_Date = DateAdd(DateInterval.Hour, -2, Tr_Time)
                        Pre_Time = DateAdd(DateInterval.Hour, 2, Tr_Time)
                        If Tr_Date = Today Then
                            If TimeOfDay > Pre_Date And TimeOfDay < Pre_Time Then
                                P_Cl = UID
                                Sk_MultiStrNoCreatable = False
                            Else
                                RS_N.Delete()
                                If SK_SavemultiStrSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                                    Sk_MultiStrNoCreatable = True
                                End If
                            End If
                        Else
                            RS_N.Delete()
                            If SK_SavemultiStrSno(P_Nbox, P_Fd1, P_Tbl, P_Cnn) = True Then
                                Sk_MultiStrNoCreatable = True
                            End If
                        End If
                    End If
                End If
                If Not RS_N Is Nothing Then RS_N.Close()
            End If
        Else
            Sk_MultiStrNoCreatable = False
        End If
        Tr_Time = Nothing
        Tr_Date = Nothing
        Pre_Time = Nothing
        Pre_Date = Nothing
        UID = Nothing
        T_Sno = Nothing
        T_Rcn = 0
        UID1 = Nothing
        N = Nothing
        RS_N = Nothing
    End Function

    ''' <summary>
    ''' Same rule as RejectValidate.
    ''' </summary>
    Public Function SK_SerialNoValidate(ByRef Intkeyvalue As Short, ByRef P_Chk As Windows.Forms.CheckBox)
        'to restrict charater in txtbox
        On Error Resume Next
        Dim chkstring As String
        Const Charvalidate As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789,./?';:]}=+\|-_)(*&^%$#@!`~0"
        chkstring = Charvalidate
        If InStr(chkstring, UCase(Chr(Intkeyvalue))) > 0 Then
            P_Chk.CheckState = Windows.Forms.CheckState.Checked
        End If
        chkstring = Nothing
    End Function

    ''' <summary>
    ''' Issues the next number of a prefixed series, such as "INV42" after "INV41", and reserves it
    ''' in XXX under Tbl &amp; value. Choices are tried in order: a gap on the latest date, then
    ''' P_Startno for a series with no rows yet, then the highest numeric tail + 1. Conflicts are
    ''' retried as in SK_NewMultiIntSNo.
    ''' </summary>
    Public Function SK_NewMultiSeriesNo(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, ByRef P_Date As Object, ByRef DFd As String, Optional ByRef P_Startno As Integer = 0)
        On Error Resume Next
        Dim Count As Integer
        Dim RCount As Integer
        Dim ScreateDate As Object
        Dim VNum As Object
        Dim Sno As String
        Dim StrSno As String
        Dim Tdate As String
        Dim Uid As String
        Dim Nw As New IWshRuntimeLibrary.WshNetwork
        Dim Ct As Integer
        Dim Prfs As String
        Dim Posi As Integer
        Uid = Nw.ComputerName
        Dim Rs As New ADODB.Recordset
        Prfs = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "%"
        Posi = Len(Trim(P_Prf))
        Posi = Posi + 1
        If LTrim(RTrim(DFd)) <> "" Then
            If IsDate(P_Date) = True Then
                ' The latest date is taken only among rows carrying this prefix, so each series
                ' looks for gaps on its own latest day.
                Rs.Open("Select Max(" & DFd & ") as Sdate From " & Tbl & " Where " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                If IsDBNull(Rs.Fields("Sdate").Value) = False Then
                    If Rs.Fields("Sdate").Value <> "" Then
                        ScreateDate = Format(Rs.Fields("Sdate").Value, "dd/MM/yyyy")
                    End If
                End If
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If

                If IsDate(ScreateDate) = True Then
                    If CDate(ScreateDate) > CDate(P_Date) Then
                        P_Date = ScreateDate
                    End If
                End If

                'Function of Missing Nos
                If LTrim(RTrim(StrSno)) = "" Then
                    StrSno = SK_MissingStrSno(P_Date, DFd, P_Prf, Fd, Tbl, P_Cnn)
                End If

            End If
        End If

        ' P_Startno applies only while no row with the prefix exists, and it is issued as is, not
        ' plus one. Example: prefix "A", start 100 and an empty series give "A100".
        If P_Startno > 0 Then

            Rs.Open("Select Max(Val(Mid(" & Fd & "," & Posi & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)

            If IsDBNull(Rs.Fields(0).Value) = False Then
                If Rs.Fields(0).Value <> "" Then
                    VNum = Rs.Fields(0).Value
                Else
                    VNum = 0
                End If
            Else
                VNum = 0
            End If
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            If VNum = 0 Then
                VNum = P_Startno
                StrSno = P_Prf & VNum
            End If
        End If

        If LTrim(RTrim(StrSno)) = "" Then
            Rs.Open("Select Max(Val(Mid(" & Fd & "," & Posi & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)

            If Rs.Fields(0).Value <> "" Then
                VNum = Rs.Fields(0).Value
            Else
                VNum = 0
            End If
            VNum = VNum + 1
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Ct = 1
            StrSno = P_Prf & VNum
        End If

        Sno = Tbl & StrSno
        Rs.Open("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        RCount = Rs.RecordCount
        If RCount = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = StrSno
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Uid
            Tdate = ""
            Tdate = Rs.Fields("Date").Name
            If LTrim(RTrim(Tdate)) <> "" Then
                Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
            End If
            If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                On Error GoTo Err
                Rs.Update()
                SK_NewMultiSeriesNo = StrSno
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Exit Function
            Else
                Rs.CancelUpdate()
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
            End If
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
        End If

' Retry point, with the same rule as Int_New in SK_NewMultiIntSNo: after a failed gap or start
' number switch to max + 1 (the start number while the series is empty), otherwise walk up to the
' first free key.
Int_Retry:
        If Val(Ct) = 0 Then
            Rs.Open("Select Max(Val(Mid(" & Fd & "," & Posi & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
            If IsDBNull(Rs.Fields(0).Value) = False Then
                If Rs.Fields(0).Value <> "" Then
                    VNum = Rs.Fields(0).Value
                Else
                    VNum = 0
                End If
            End If
            VNum = VNum + 1
            If VNum = 1 And P_Startno > 0 Then VNum = P_Startno
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            Ct = 1
        Else
            Count = 5
            VNum = VNum + 1
            While Count <> 0
                StrSno = P_Prf & VNum
                Sno = Tbl & StrSno
                'For Existing voucherNo
                If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                    Count = 0
                Else
                    VNum = VNum + 1
                End If
            End While
        End If
        StrSno = P_Prf & VNum
        Sno = Tbl & StrSno
        Rs.Open("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        RCount = Rs.RecordCount
        If RCount = 0 Then
            Rs.AddNew()
            Rs.Fields("Sno").Value = Sno
            Rs.Fields("No").Value = StrSno
            Rs.Fields("Name").Value = Tbl
            Rs.Fields("CL").Value = Uid
            Tdate = ""
            Tdate = Rs.Fields("Date").Name
            If LTrim(RTrim(Tdate)) <> "" Then
                Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
            End If
            If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                On Error GoTo Err
                Rs.Update()
                SK_NewMultiSeriesNo = StrSno
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Exit Function
            Else
                Rs.CancelUpdate()
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                GoTo Int_Retry
            End If
        Else
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            GoTo Int_Retry
        End If
Err:
        If Err.Number = "-2147217887" Then
            On Error GoTo -1
            On Error Resume Next
            Rs.CancelUpdate()
            If Not Rs Is Nothing Then
                Rs.Close()
            End If
            If Val(Ct) = 0 Then
                Rs.Open("Select Max(Val(Mid(" & Fd & "," & Posi & "))) as sv From " & Tbl & " Where " & Fd & " Like '" & Prfs & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic)
                If IsDBNull(Rs.Fields(0).Value) = False Then
                    If Rs.Fields(0).Value <> "" Then
                        VNum = Rs.Fields(0).Value
                    Else
                        VNum = 0
                    End If
                Else
                    VNum = 0
                End If
                VNum = VNum + 1
                If VNum = 1 And P_Startno > 0 Then VNum = P_Startno
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                Ct = 1
            Else
                Count = 5
                While Count <> 0
                    StrSno = P_Prf & VNum
                    Sno = Tbl & StrSno
                    'For Existing voucherNo
                    If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                        Count = 0
                    Else
                        VNum = VNum + 1
                    End If
                End While
            End If
            StrSno = P_Prf & VNum
            Sno = Tbl & StrSno
            Rs.Open("Select * from XXX Where Sno = '" & Replace(Sno, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            RCount = Rs.RecordCount
            If RCount = 0 Then
                Rs.AddNew()
                Rs.Fields("Sno").Value = Sno
                Rs.Fields("No").Value = StrSno
                Rs.Fields("Name").Value = Tbl
                Rs.Fields("CL").Value = Uid
                Tdate = ""
                Tdate = Rs.Fields("Date").Name
                If LTrim(RTrim(Tdate)) <> "" Then
                    Rs.Fields("Date").Value = Format(Today, "dd/MM/yyyy")
                    Rs.Fields("Time").Value = Format(TimeOfDay, "hh:mm:ss tt")
                End If
                If SK_StrSnoExist(Sno, "Sno", "XXX", P_Cnn) = False Then
                    On Error GoTo Err
                    Rs.Update()
                    SK_NewMultiSeriesNo = StrSno
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    Exit Function
                Else
                    Rs.CancelUpdate()
                    If Not Rs Is Nothing Then
                        Rs.Close()
                    End If
                    GoTo Int_Retry
                End If
            Else
                If Not Rs Is Nothing Then
                    Rs.Close()
                End If
                GoTo Int_Retry
            End If
        Else
            If IsNothing(SK_NewMultiSeriesNo) Then Err.Raise(Err.Number, Err.Source, Err.Description)
            Resume Next
        End If
        Count = 0
        Tdate = Nothing
        RCount = 0
        Sno = Nothing
        Ct = 0
        VNum = Nothing
        StrSno = Nothing
        ScreateDate = Nothing
        Posi = 0
        Prfs = Nothing
        Uid = Nothing
        Nw = Nothing
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Returns True when the name is already used in P_Tbl or the box is blank, and False when it
    ''' is free.
    ''' </summary>
    Public Function SK_SNamevalidate(ByRef P_Nbox As Windows.Forms.TextBox, ByRef P_Strfield As Object, ByRef P_Tbl As Object, ByRef ConS As ADODB.Connection) As Boolean
        ' To check if ScrnName is already Exist or Not
        On Error Resume Next
        Dim RCount As Integer
        Dim RS_v As ADODB.Recordset
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            RS_v = New ADODB.Recordset
            SK_SNamevalidate = False
            RS_v.Open("Select * From " & P_Tbl & " Where " & P_Strfield & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", ConS, ADODB.CursorTypeEnum.adOpenDynamic)
            RCount = RS_v.RecordCount
            If RCount > 0 Then
                SK_SNamevalidate = True
            End If
            If Not RS_v Is Nothing Then RS_v.Close()
        Else
            SK_SNamevalidate = True
        End If
        RCount = 0
        RS_v = Nothing
    End Function

    ''' <summary>
    ''' Returns 0 for an apostrophe and the key unchanged otherwise; the ByRef argument is set as
    ''' well. The apostrophe is the delimiter of the SQL text literals built in this module.
    ''' </summary>
    Public Function KeyValidateSpecialChar(ByRef Intkeyvalue As Short) As Short
        ' restricting letter of string apostrophy
        On Error Resume Next
        Dim Charvalidate As String
        Dim chkstring As String
        Charvalidate = "'"
        chkstring = Charvalidate
        If InStr(chkstring, Chr(Intkeyvalue)) > 0 Then
            Intkeyvalue = 0
        End If
        KeyValidateSpecialChar = Intkeyvalue
        chkstring = Nothing
    End Function
    ''' <summary>
    ''' Keeps digits, '.', Backspace and Enter and turns every other key into 0, the argument
    ''' included. A second '.' is let through; a minus sign is not.
    ''' </summary>
    Public Function KeyValidate(ByRef Intkeyvalue As Short) As Short
        'allowing only numbers
        On Error Resume Next
        Dim Charvalidate As String
        Dim chkstring As String
        Charvalidate = "0123456789." & vbBack & vbCr
        chkstring = Charvalidate
        If InStr(chkstring, Chr(Intkeyvalue)) = 0 Then
            Intkeyvalue = 0
        End If
        KeyValidate = Intkeyvalue
        chkstring = Nothing
    End Function

    ''' <summary>
    ''' Stores the name from WshNetwork, the same source most routines here use when writing and
    ''' comparing CL.
    ''' </summary>
    Public Sub asGetComputerName()
        ' To Get ComputerName
        On Error Resume Next
        Dim N As New IWshRuntimeLibrary.WshNetwork
        ComputerName = N.ComputerName
        N = Nothing
    End Sub
End Module
