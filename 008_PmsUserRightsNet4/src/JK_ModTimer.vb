Module JK_ModTimer
    Public Function JK_ValidateDateTime(DateTimeMaskedTextBox As MaskedTextBox) As Boolean

        On Error Resume Next
        Dim Resp As Boolean
        Dim Mask As String
        Dim FigA As Integer
        Dim strA, strB As String
        Dim dtNULL As Date = ""
        Dim strNULL As String = ""
        Dim strNULL1 As String = ""
        Dim Valid As Boolean = True
        If TypeOf DateTimeMaskedTextBox Is MaskedTextBox Then
            Mask = DateTimeMaskedTextBox.Mask
        End If

        If DateTimeMaskedTextBox.Mask = "##/##/####" Then
            FigA = CShort(Left(DateTimeMaskedTextBox.Text, 2))
            If FigA > 0 And FigA <= 31 Then
            Else
                MsgBox("Please Enter Valid Date(Between 1-31).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                Valid = False
                GoTo ExitValidate
            End If

            FigA = CShort(Mid(DateTimeMaskedTextBox.Text, 4, 2))
            If FigA > 0 And FigA <= 12 Then
            Else
                MsgBox("Please Enter Valid Month(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                Valid = False
                GoTo ExitValidate
            End If
            If JK_MskDateValidate(DateTimeMaskedTextBox, 1) = False Then
                DateTimeMaskedTextBox.Focus()
                Valid = False
            Else
                If JK_IsNullMskDate(DateTimeMaskedTextBox) = False Then

                End If
            End If
        ElseIf DateTimeMaskedTextBox.Mask = "##:## >??" Or DateTimeMaskedTextBox.Mask = "##:##:## >??" Then
            If DateTimeMaskedTextBox.Text = "  :  :     " Or DateTimeMaskedTextBox.Text = "  :     " Then
                GoTo ExitValidate
            End If

            FigA = CInt(Val(Left(DateTimeMaskedTextBox.Text, 2)))
            If FigA > 0 And FigA <= 12 Then
            Else
                MsgBox("Please Enter Valid Hour(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                Valid = False
                GoTo ExitValidate
            End If

            FigA = CInt(Val(Mid(DateTimeMaskedTextBox.Text, 4, 2)))
            If FigA >= 0 And FigA < 60 Then
            Else
                MsgBox("Please Enter Valid Minute(Between 0-59).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                Valid = False
                GoTo ExitValidate
            End If

            If DateTimeMaskedTextBox.Mask = "##:## >??" Then
                strA = Trim(Mid(DateTimeMaskedTextBox.Text, 7, 2))
                If strA = "AM" Or strA = "PM" Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    Valid = False
                End If
            ElseIf DateTimeMaskedTextBox.Mask = "##:##:## >??" Then
                FigA = CInt(Val(Mid(DateTimeMaskedTextBox.Text, 7, 2)))
                If FigA >= 0 And FigA < 60 Then
                Else
                    MsgBox("Please Enter Valid Second(Between 0-59).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    Valid = False
                    GoTo ExitValidate
                End If

                strA = Trim(Mid(DateTimeMaskedTextBox.Text, 10, 2))
                If strA = "AM" Or strA = "PM" Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    Valid = False
                End If
            End If
        End If
ExitValidate:
        Resp = Valid
        JK_ValidateDateTime = Resp
        Resp = False
        Mask = Nothing
        FigA = 0
        strA = Nothing
        strB = Nothing
        dtNULL = Nothing
        strNULL = Nothing
        strNULL1 = Nothing
        Valid = False

    End Function

    Public Function JK_MskDateValidate(P_Msk As MaskedTextBox, Optional P_Type As Integer = 0) As Boolean
        'DATE M/K VALIDATE
        On Error Resume Next
        JK_MskDateValidate = True
        Dim strTo, strFrom As String
        Dim RecCount As Integer
        Dim StrTmp As String
        Dim RsTmp As ADODB.Recordset
        If JK_IsNullMskDate(P_Msk) = False Then
            If IsDate(P_Msk.Text) = False Then
                MsgBox("Not A Valid Date ???", MsgBoxStyle.Information)
                JK_MskDateValidate = False
            Else
                '
                ' SECOND PARAMETER VALUE INDICATES MASKEDTEXTBOX IS "DATE" TYPE'
                ' VALUE = 0 MEANS MASKEDTEXTBOX IS "TIME" TYPE(NOW IS NOT IMPLIMENTED)'
                ' VALUE = 1 MEANS MASKEDTEXTBOX IS "DATE" TYPE'
                '
                'ONLY FOR DATE MASKEDTEXTBOX CHECK DATE RANGE'
                If P_Type = 1 Then
                    RsTmp = New ADODB.Recordset
                    StrTmp = "Select * From Company"
                    Err.Clear()
                    RsTmp.Open(StrTmp, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Information)
                        JK_MskDateValidate = False
                    End If
                    RecCount = RsTmp.RecordCount
                    If RecCount > 0 Then
                        If IsDBNull(RsTmp.Fields("YearFrom").Value) = True Then
                            strFrom = ""
                        Else
                            strFrom = Format(RsTmp.Fields("YearFrom").Value, "dd/MM/yyyy")
                        End If
                        If IsDBNull(RsTmp.Fields("Yearto").Value) = True Then
                            strTo = ""
                        Else
                            strTo = Format(RsTmp.Fields("Yearto").Value, "dd/MM/yyyy")
                        End If
                        If CDate(P_Msk.Text) < CDate(strFrom) Or CDate(P_Msk.Text) > CDate(strTo) Then
                            MsgBox("PLEASE !!!" & vbCr & "Date In Range of Financial Year.", vbOKOnly)
                            JK_MskDateValidate = False
                        End If
                    End If
                    If RsTmp Is Nothing = False Then
                        RsTmp.Close()
                    End If
                End If
            End If
        End If
        strTo = Nothing
        strFrom = Nothing
        RecCount = 0
        RsTmp = Nothing
        StrTmp = Nothing
    End Function

    Public Function JK_IsNullMskDate(P_Msk As MaskedTextBox, Optional ByVal P_Type As Integer = 0) As Boolean

        On Error Resume Next
        JK_IsNullMskDate = False
        Dim Str1, Str2 As String

        If P_Type = 1 Then
            Str1 = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##:## >??"
            Str2 = P_Msk.Text
            P_Msk.Text = Str1
            If Str1 = Str2 Then
                JK_IsNullMskDate = True
            End If
        Else
            Str1 = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##/##/####"
            Str2 = P_Msk.Text
            P_Msk.Text = Str1
            If Str1 = Str2 Then
                JK_IsNullMskDate = True
            End If
        End If

        Str2 = Nothing
        Str1 = Nothing
    End Function
    Public Function JK_GetIdleLogOutTime(LoginOperator As String) As String

        On Error Resume Next
        Dim IdleTime As String = ""
        Dim LoginOperatorRs As New ADODB.Recordset
        Dim StrLoginOperator As String = "Select * from Operator where UserName = '" & Replace(LoginOperator, "'", "''") & "'"
        LoginOperatorRs.Open(StrLoginOperator, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        If LoginOperatorRs.RecordCount > 0 Then
            If IsDBNull(LoginOperatorRs.Fields("IdleOutTime").Value) = False Then
                IdleTime = LoginOperatorRs.Fields("IdleOutTime").Value
            End If
        End If
        If LoginOperatorRs Is Nothing = False Then
            LoginOperatorRs.Close()
        End If
        JK_GetIdleLogOutTime = IdleTime
        IdleTime = Nothing
        LoginOperatorRs = Nothing
        StrLoginOperator = Nothing
    End Function

    Public Function JK_LoginAccept(UserName As String, Pwd As String) As String
        'Please Note That Can Not Retun from with in a on error resume next statment.
        On Error Resume Next
        Dim JK_Resp As String = ""
        Dim RsLoginCheck As New ADODB.Recordset
        Dim StrUserPwdCheck As String
        Dim UserFound As Boolean = False
        StrUserPwdCheck = "Select * from Operator where UserName = '" & Replace(UserName, "'", "''") & "' And password = '" & Replace(Pwd, "'", "''") & "'"
        RsLoginCheck.Open(StrUserPwdCheck, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        UserFound = (RsLoginCheck.RecordCount > 0)
        If UserFound Then
            JK_Resp = ""
        Else
            JK_Resp = "Invalid Password ???"
        End If
        If RsLoginCheck Is Nothing = False Then
            RsLoginCheck.Close()
        End If
        JK_LoginAccept = JK_Resp
        JK_Resp = Nothing
        RsLoginCheck = Nothing
        StrUserPwdCheck = Nothing
    End Function

End Module
