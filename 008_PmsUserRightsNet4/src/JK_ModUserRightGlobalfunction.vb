Option Strict Off
Option Explicit On
Module JK_ModUserRightGlobalfunction
    '================================================================================
    '**                  Write code which is common to all the pages                **
    '================================================================================
    Public Const SW_SHOWMAXIMIZED As Short = 3
    Public Const MF_BYPOSITION As Integer = &H400
    Public P_Mrow, P_Mcol As Object
    Public Key_g1 As Integer
    Public Key_g2 As Short

    ''' <summary>
    ''' GetWindowRect fills this by position, so the fields must stay in Left, Top, Right, Bottom
    ''' order as 32-bit integers.
    ''' </summary>
    Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim bottom As Integer
    End Structure
    '========================For Api For Menu============================
    Declare Function GetMenu Lib "user32" (ByVal hwnd As Integer) As Integer
    Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    Declare Function DeleteMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' lpString must already hold nMaxCount characters of space; the text is written into that
    ''' buffer.
    ''' </summary>
    Declare Function GetMenuString Lib "user32" Alias "GetMenuStringA" (ByVal hMenu As Integer, ByVal wIDItem As Integer, ByVal lpString As String, ByVal nMaxCount As Integer, ByVal wFlag As Integer) As Integer
    Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' lpBuffer must be pre-sized, and nSize passes in its length and comes back as the length
    ''' written.
    ''' </summary>
    Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Declare Function GetComputerNameW Lib "kernel32" (ByRef lpBuffer As Object, ByRef nSize As Integer) As Integer
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Declare Function SetWindowsHook Lib "user32" Alias "SetWindowsHookA" (ByVal nFilterType As Integer, ByVal pfnFilterProc As Integer) As Integer
    Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As Integer, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
    Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short
    Public Function JK_CodeInt(ByRef P_Strfield As String, ByRef P_Intfield As String, ByRef P_STRvalue As String, ByRef P_Tblname As String, ByRef P_Cnn As ADODB.Connection) As Object
        '========================================================================================================================================
        '* Function Name           : JK_CodeInt
        '* Purpose                 : Returns the intfield value for the given strfield value.
        '* Inputs                  : Passing five   Parameters            >>
        '*                                Strfield Name                    
        '*                                intfield Name                     
        '*                                strfield Value                 
        '*                                table Name                 
        '*                                opned connection name
        '* outputs                 : Returns The Intfield number   OR BLANK 
        '* How to Call             : JK_CodeInt("xVchType", "xVch", , "VchType", pms.G_Con)
        '=========================================================================================================================================

        Dim Rs As New ADODB.Recordset
        Dim Rs_temp As Integer

        ' Any failure (bad column, no row, closed connection) leaves the result as Nothing instead
        ' of raising, so callers must test for an empty result.
        On Error Resume Next
        ' Cursor type 3 is a static cursor, which is what makes RecordCount a real count here; a
        ' forward-only cursor would report -1 and the value would never be returned. Only the
        ' value is escaped, so field and table names must come from code, not from user input.
        Rs.Open("Select " & P_Intfield & " , " & P_Strfield & " from " & P_Tblname & " Where  " & P_Strfield & "  = '" & Replace(P_STRvalue, "'", "''") & "' ", P_Cnn, 3, -1)
        Rs_temp = Rs.RecordCount
        If Rs_temp > 0 Then
            JK_CodeInt = Rs.Fields(0).Value
        End If
        Rs.Close()

    End Function
    Public Function JK_NewIntTempNo(ByRef Fd As String, ByRef Tbl As String) As Object
        '=====================================================================================
        '* Function Name           : JK_NewIntTempNo
        '* Purpose                 : Returns the next  code no 
        '* from the respective table
        '* Inputs                  : Passing Two Parameters            >>
        '*                                Field Name
        '*                                table Name                
        '* Inputs                  : global variable pms.ADOStrcnn
        '*
        '* outputs                 : Returns The Next number
        '* How to Call             : JK_NewIntTempNo("Code", "constitution m")
        '=========================================================================================
        Dim Rs As New ADODB.Recordset
        Dim SV As Integer
        On Error Resume Next
        Dim JK_Con As New ADODB.Connection
        ' Opens its own connection from pms.ADOStrcnn on every call and closes it afterwards, so
        ' it does not depend on pms.G_Con being open.
        JK_Con.Open(pms.ADOStrcnn)
        Rs.Open("Select max(val(" & Fd & ")) as sv From " & Tbl & " ", JK_Con, 3, -1)

        ' On an empty table the maximum is Null, the assignment fails under Resume Next and SV
        ' keeps 0, so the first number handed out is 1. Example: a largest stored value of 41
        ' gives 42.
        SV = Rs.Fields(0).Value

        SV = SV + 1
        ' A largest value of zero or below also falls back to 1, so the result is always at least
        ' 1.
        If SV > 0 Then
            JK_NewIntTempNo = SV
        Else
            SV = 1
            JK_NewIntTempNo = SV
        End If
        Rs.Close()
        JK_Con.Close()
    End Function
    Public Function JK_RightsKeyValidate(ByRef P_Frm As System.Windows.Forms.Form, ByRef KeyCode As Object, Optional ByRef P_LastModify As Boolean = False, Optional ByRef Rk_right As String = "") As Object
        '=========================================================================================
        '* Function Name           : JK_RightsKeyValidate
        '* Purpose                 : To control form control key validate......etc
        '* Inputs                  : formname,key code,last modify flag,rights
        '* outputs                 : the key code, or 0 when the key is not allowed
        '* How to Call             : JK_RightsKeyValidate(Form1, KeyCode)
        '=========================================================================================
        Dim ctl, ctl1 As System.Windows.Forms.Control
        Dim rs1 As ADODB.Recordset
        Dim Ky As Object
        Dim JK_Rights As Object
        JK_Rights = Nothing
        On Error Resume Next
        ' Takes the Tag of the first Accept, Modify or Delete button found inside a Panel or
        ' GroupBox and stops at the first container that yields one. The Tag is also handed back
        ' through Rk_right.
        For Each ctl In P_Frm.Controls
            If TypeOf ctl Is System.Windows.Forms.Panel Or TypeOf ctl Is System.Windows.Forms.GroupBox Then
                For Each ctl1 In ctl.Controls
                    If TypeOf ctl1 Is System.Windows.Forms.Button Then
                        If ctl1.Text = "&Accept" Or ctl1.Text = "&Modify" Or ctl1.Text = "&Delete" Or ctl1.Text = "Accept" Or ctl1.Text = "Modify" Or ctl1.Text = "Delete" Then
                            JK_Rights = ctl1.Tag
                            Exit For
                        End If
                    End If
                Next
            End If
            If JK_Rights <> Nothing Then
                Exit For
            End If
        Next
        Rk_right = JK_Rights
        Ky = KeyCode
        rs1 = New ADODB.Recordset
        rs1.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(pms.LoginOperator)), "'", "''") & "'", pms.G_Con, 3, -1)
        ' Operators without ViewRecords lose record navigation keys, but only on screens whose Tag
        ' names Modify.
        If rs1.Fields("ViewRecords").Value = False Then
            If InStr(JK_Rights, "Modify") > 0 Then
                '18/12/04
                If KeyCode = System.Windows.Forms.Keys.PageUp Then Ky = 0
                If KeyCode = System.Windows.Forms.Keys.PageDown Then Ky = 0
                If KeyCode = System.Windows.Forms.Keys.F2 Then Ky = 0
                If KeyCode = System.Windows.Forms.Keys.Up Then Ky = 0
                If KeyCode = System.Windows.Forms.Keys.Down Then Ky = 0
            End If
        End If
        ' P_LastModify is only ever set to True here, so the caller's own value stays when the
        ' operator lacks Lastmodify.
        If rs1.Fields("Lastmodify").Value = True Then
            If KeyCode = System.Windows.Forms.Keys.F2 Then Ky = 0

            P_LastModify = True
        End If
        ' A Tag naming Entry blocks Insert; a blocked key is returned as 0.
        If InStr(JK_Rights, "Entry") > 0 Then
            If KeyCode = System.Windows.Forms.Keys.Insert Then
                Ky = 0
            End If
        End If
        rs1.Close()
        JK_RightsKeyValidate = Ky
    End Function
    Public Function JK_DateWiseRights(ByRef P_Operator As Object, ByRef P_Tbl As Object, ByRef P_Dfd As Object, ByRef P_Date As Object, ByRef P_Frm As Object, ByRef P_Con As ADODB.Connection) As Boolean
        '=========================================================================================
        '* Function Name           : JK_DateWiseRights
        '* Purpose                 : Checks whether the operator may modify a record of the given date
        '* Inputs                  : operator,table name,date field,date,form,connection
        '* outputs                 : True when the modification is allowed
        '* How to Call             : JK_DateWiseRights(Operator, Table, DateField, Date, Form1, pms.G_Con)
        '=========================================================================================
        On Error Resume Next
        Dim rs1 As ADODB.Recordset
        Dim JK_LastModify As Boolean
        Dim JK_rec As Object
        Dim P_Mdt As Object
        rs1 = New ADODB.Recordset
        JK_LastModify = False
        rs1.Open("Select Max(" & P_Dfd & ") As Mdt From " & P_Tbl & "", P_Con, 3, -1)
        If rs1.Fields("Mdt").Value <> "" Then
            P_Mdt = rs1.Fields("Mdt").Value
        Else
            P_Mdt = ""
        End If
        rs1.Close()
        ' An empty date, or an operator name with no row in Operator, returns False.
        If LTrim(RTrim(P_Date)) <> "" Then
            rs1.Open("Select * From Operator Where Ltrim(Rtrim(Username)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "'", P_Con, 3, -1)

            JK_rec = rs1.RecordCount
            If JK_rec > 0 Then
                If rs1.Fields("Lastmodify").Value = True Then
                    ' With Lastmodify set, only records carrying the latest date stored in the
                    ' table may be changed; without it any date is allowed.
                    If CDate(P_Date) = CDate(P_Mdt) Then JK_LastModify = True
                End If
                If rs1.Fields("Lastmodify").Value = False Then JK_LastModify = True
            End If
            rs1.Close()
        End If

        JK_DateWiseRights = JK_LastModify

        Exit Function

    End Function

    ''' <summary>
    ''' With P_Type 0, a right named in a button's Tag disables that button; any other P_Type
    ''' enables it. Invdate left at its default means no invoice date was given.
    ''' </summary>
    Public Function JK_SetModifyRights(ByRef P_Frm As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef R_LastModify As Object = False, Optional ByVal Invdate As Date = #12:00:00 AM#, Optional ByVal Dfd As String = "", Optional ByVal Tbl As String = "") As Object

        On Error Resume Next
        Dim ctl, ctl1 As Object
        Dim ctl2 As Object
        Dim JK_Rights_b As Object
        For Each ctl In P_Frm.Controls
            ' Cleared per top-level control so one container's rights never carry into the next.
            JK_Rights_b = Nothing
            If TypeOf ctl Is System.Windows.Forms.Panel Or TypeOf ctl Is System.Windows.Forms.GroupBox Then
                For Each ctl1 In ctl.Controls
                    If TypeOf ctl1 Is System.Windows.Forms.Button Then
                        ' The Tag is taken from every button in the container, and the rights word
                        ' checks below read this button's own Tag.
                        JK_Rights_b = ctl1.Tag
                        If ctl1.text = "&Accept" Or ctl1.text = "Accept" Or _
                            LTrim(RTrim(UCase(Left(ctl1.text, 6)))) = "ACCEPT" Then
                            If InStr(JK_Rights_b, "Entry") > 0 Then
                                If P_Type = 0 Then
                                    ctl1.Enabled = False
                                Else
                                    ctl1.Enabled = True
                                End If
                            Else
                                ctl1.Enabled = True
                            End If

                            ' The search runs over the form's top-level controls only and stops at
                            ' the first match. "Print" also matches "Q Print", so whichever comes
                            ' first in control order follows Accept.
                            If InStr(ctl1.text, "Accept") > 0 Then
                                For Each ctl2 In P_Frm.Controls
                                    If TypeOf ctl2 Is System.Windows.Forms.Button Then
                                        If InStr(ctl2.text, "Print") > 0 Then
                                            If ctl1.Enabled = True Then
                                                ctl2.Enabled = True
                                            Else
                                                ctl2.Enabled = False
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            If InStr(ctl1.text, "Accept") > 0 Then
                                For Each ctl2 In P_Frm.Controls
                                    If TypeOf ctl2 Is System.Windows.Forms.Button Then
                                        If InStr(ctl2.text, "Q Print") > 0 Then
                                            If ctl1.Enabled = True Then
                                                ctl2.Enabled = True
                                            Else
                                                ctl2.Enabled = False
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        ElseIf ctl1.text = "&Modify" Or ctl1.text = "Modify" Or ctl1.text = "&Ok" Or _
                            ctl1.text = "Ok" Or UCase(Left(ctl1.text, 6)) = "MODIFY" Or _
                            InStr(UCase(ctl1.text), "PRINT") > 0 Or InStr(ctl1.text, "PRINT") > 0 Or InStr(UCase(ctl1.text), "DELETE") > 0 Then
                            '18/12/04
                            If InStr(JK_Rights_b, "Modify") > 0 And InStr(ctl1.text, "Modify") > 0 Then
                                If InStr(JK_Rights_b, "Modify") > 0 Then
                                    If P_Type = 0 Then
                                        ctl1.Enabled = False
                                    Else
                                        ctl1.Enabled = True
                                    End If
                                Else
                                    ctl1.Enabled = True
                                End If
                            End If
                            If InStr(JK_Rights_b, "Modify") > 0 And InStr(ctl1.text, "Q Print") > 0 Then
                                If InStr(JK_Rights_b, "Modify") > 0 Then
                                    If P_Type = 0 Then
                                        ctl1.Enabled = False
                                    Else
                                        ctl1.Enabled = True
                                    End If
                                Else
                                    ctl1.Enabled = True
                                End If
                            End If
                            ' When the Tag names Delete, the Delete button ends up disabled for
                            ' every P_Type value.
                            If InStr(JK_Rights_b, "Delete") > 0 And InStr(ctl1.text, "Delete") > 0 Then
                                If InStr(JK_Rights_b, "Delete") > 0 Then
                                    If P_Type = 0 Then
                                        ctl1.Enabled = False
                                    Else
                                        ctl1.Enabled = False
                                    End If
                                Else
                                    ctl1.Enabled = True
                                End If
                            End If

                            ' The Tag must hold a lowercase "ok"; the caption matches in any
                            ' case, so "Ok" and "&Ok" take part.
                            If InStr(JK_Rights_b, "ok") > 0 And InStr(1, ctl1.text, "ok", CompareMethod.Text) > 0 Then
                                If InStr(JK_Rights_b, "ok") > 0 Then
                                    If P_Type = 0 Then
                                        ctl1.Enabled = False
                                    Else
                                        ctl1.Enabled = True
                                    End If
                                Else
                                    ctl1.Enabled = True
                                End If
                            End If

                            ' This runs after the P_Type step above and decides Modify's final
                            ' state: it is enabled only when R_LastModify is True and the Tag does
                            ' not name Modify.
                            If InStr(ctl1.text, "Modify") > 0 Then
                                If R_LastModify = True And InStr(JK_Rights_b, "Modify") = 0 Then
                                    ctl1.Enabled = True
                                Else
                                    ctl1.Enabled = False
                                End If
                            End If

                            If InStr(ctl1.text, "Modify") > 0 Then
                                For Each ctl2 In P_Frm.Controls
                                    If TypeOf ctl2 Is System.Windows.Forms.Button Then
                                        If InStr(ctl2.text, "Q Print") > 0 Then
                                            If ctl1.Enabled = True Then
                                                ctl2.Enabled = True
                                            Else
                                                ctl2.Enabled = False
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            If InStr(ctl1.text, "Modify") > 0 Then
                                For Each ctl2 In P_Frm.Controls
                                    If TypeOf ctl2 Is System.Windows.Forms.Button Then
                                        If InStr(ctl2.text, "Print") > 0 Then
                                            If ctl1.Enabled = True Then
                                                ctl2.Enabled = True
                                            Else
                                                ctl2.Enabled = False
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' The day limit only applies when a date field is given and the Tag
                            ' does not restrict Modify. It runs after the Print buttons have taken
                            ' their state from Modify.
                            If InStr(ctl1.text, "Modify") > 0 And Len(LTrim(RTrim(Dfd))) > 0 And InStr(JK_Rights_b, "Modify") = 0 Then
                                Dim rs As New ADODB.Recordset
                                rs.Open("select * from Operator where UserName ='" & Replace(pms.LoginOperator, "'", "''") & "'", pms.G_Con, 3, -1)
                                If rs.RecordCount > 0 Then
                                    If rs.Fields("LastDaysmodify").Value = True Then
                                        Dim Rs1 As New ADODB.Recordset
                                        Dim Maxdate As String
                                        Dim P_Date As Date
                                        Dim No_Diff, NoOfDays As Integer
                                        NoOfDays = rs.Fields("NoOfDays").Value

                                        Rs1.Open("select max(" & Dfd & ") from " & Tbl, pms.G_Con, 3, -1)
                                        Maxdate = Rs1.Fields(0).Value
                                        Rs1.Close()
                                        If IsDate(Maxdate) Then
                                            ' A default Invdate or NoOfDays of 0 leaves the button
                                            ' as the earlier steps set it.
                                            If Invdate <> #12:00:00 AM# And IsDate(Invdate) And NoOfDays > 0 Then
                                                ' ActiveFromInvDate is tested first, so when both
                                                ' flags are set the window is measured against the
                                                ' latest stored date, not today.
                                                If rs.Fields("ActiveFromInvDate").Value = True Then
                                                    P_Date = CDate(Maxdate)
                                                    ' Example: with NoOfDays 5 and an invoice dated two
                                                    ' days before the latest stored date, No_Diff is 3,
                                                    ' which is within the limit, so Modify stays
                                                    ' enabled. The count includes both end days.
                                                    No_Diff = DateDiff(DateInterval.Day, Invdate, P_Date) + 1
                                                    If NoOfDays >= No_Diff Then
                                                        ctl1.Enabled = True
                                                    Else
                                                        ctl1.Enabled = False
                                                    End If
                                                ElseIf rs.Fields("ActiveFromCurDate").Value = True Then
                                                    P_Date = CDate(Maxdate)
                                                    No_Diff = DateDiff(DateInterval.Day, Invdate, System.DateTime.Now) + 1
                                                    If NoOfDays >= No_Diff Then
                                                        ctl1.Enabled = True
                                                    Else
                                                        ctl1.Enabled = False
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                rs.Close()
                            End If
                        End If
                    Else
                        ' A grid is locked with P_Type 0 when its Tag names either Entry or
                        ' Modify; otherwise it is always enabled.
                        If TypeOf ctl1 Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then

                            JK_Rights_b = ctl1.Tag
                            If InStr(JK_Rights_b, "Entry") > 0 Or InStr(JK_Rights_b, "Modify") > 0 Then
                                If P_Type = 0 Then
                                    ctl1.Enabled = False
                                Else
                                    ctl1.Enabled = True
                                End If
                            Else
                                ctl1.Enabled = True
                            End If
                        End If
                    End If
                Next
            End If
        Next

    End Function

End Module
