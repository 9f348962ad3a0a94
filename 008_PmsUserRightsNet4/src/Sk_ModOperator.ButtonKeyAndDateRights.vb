Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Reflection
Partial Public Module Sk_ModOperator
    Public Function Sk_ButtonRights(ByRef P_Frm As Form) As Object

        Dim Ip_Ctrl As Control
        Dim Ip_Para As Object
        Dim Ip_Cntl As Control

        For Each Ip_Ctrl In P_Frm.Controls
            If TypeOf Ip_Ctrl Is Panel Or TypeOf Ip_Ctrl Is GroupBox Then
                For Each Ip_Cntl In Ip_Ctrl.Controls
                    If TypeOf Ip_Cntl Is Button Then
                        Ip_Para = Ip_Cntl.Tag
                        If Ip_Cntl.Text = "&Accept" Or (Ip_Cntl.Text) = "Accept" Or LTrim(RTrim(UCase(Left(Ip_Cntl.Text, 6)))) = "ACCEPT" Then
                            If InStr(Ip_Para, "Entry") > 0 Then
                                Ip_Cntl.Enabled = False
                            End If
                        ElseIf Ip_Cntl.Text = "&Modify" Or (Ip_Cntl.Text) = "Modify" Or UCase(Left(Ip_Cntl.Text, 6)) = "MODIFY" Then
                            If InStr(Ip_Para, "Modify") > 0 Then
                                Ip_Cntl.Enabled = False
                            End If
                        ElseIf Ip_Cntl.Text = "&Delete" Or (Ip_Cntl.Text) = "Delete" Then
                            If InStr(Ip_Para, "Delete") > 0 Then
                                Ip_Cntl.Enabled = False
                            Else
                                Ip_Cntl.Enabled = True
                            End If
                        End If
                    End If
                Next
            End If
            If Not IsNothing(Ip_Para) Then Exit For
        Next

        Ip_Para = Nothing
        Ip_Cntl = Nothing
        Ip_Ctrl = Nothing
    End Function

    Public Function Sk_RightsKeyValidateReport(ByRef P_Frm As Form, Optional ByRef KeyCode As Object = Nothing, Optional ByRef P_LastModify As Boolean = False) As Object
        'P_LastModify means after modifying so that no further modication in future
        On Error Resume Next

        Dim Ip_Ctrl As Control
        Dim Ip_Para As String
        Dim R_Rst As ADODB.Recordset

        For Each Ip_Ctrl In P_Frm.Controls

            If TypeOf Ip_Ctrl Is Button Then

                If Ip_Ctrl.Text = "&Accept" Or Ip_Ctrl.Text = "&Modify" Or (Ip_Ctrl.Text) = "&Delete" Or (Ip_Ctrl.Text) = "Accept" Or (Ip_Ctrl.Text) = "Modify" Or (Ip_Ctrl.Text) = "Delete" Then
                    Ip_Para = Ip_Ctrl.Tag
                End If
            End If
        Next

        Sk_RightsKeyValidateReport = KeyCode
        R_Rst = New ADODB.Recordset
        R_Rst.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(LoginOperator)), "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic)

        If R_Rst.Fields("ViewRecords").Value = False Then
            If InStr(Ip_Para, "Modify") > 0 Then
                If KeyCode = Keys.PageUp Then Sk_RightsKeyValidateReport = 0
                If KeyCode = Keys.PageDown Then Sk_RightsKeyValidateReport = 0
                If KeyCode = Keys.F2 Then Sk_RightsKeyValidateReport = 0
                If KeyCode = Keys.Up Then Sk_RightsKeyValidateReport = 0
                If KeyCode = Keys.Down Then Sk_RightsKeyValidateReport = 0
            End If
        End If

        If R_Rst.Fields("Lastmodify").Value = True Then
            If KeyCode = Keys.F2 Then Sk_RightsKeyValidateReport = 0
            P_LastModify = True
        End If

        If InStr(Ip_Para, "Entry") > 0 Then
            If KeyCode = Keys.Insert Then Sk_RightsKeyValidateReport = 0
        End If

        If Not R_Rst Is Nothing Then R_Rst.Close()

        Ip_Para = Nothing
        Ip_Ctrl = Nothing
        R_Rst = Nothing

    End Function

    Public Function Sk_RightsKeyValidate(ByRef P_Frm As Form, ByRef KeyCode As Object, Optional ByRef P_LastModify As Boolean = False, Optional ByRef Rk_right As String = "") As Object
        'P_LastModify means after modifying so that no further modication in future
        On Error Resume Next

        Dim Ip_Ctrl As Control
        Dim Ip_Cntl As Control
        Dim Ip_Para As String = Nothing
        Dim R_Rst As ADODB.Recordset

        For Each Ip_Ctrl In P_Frm.Controls
            If TypeOf Ip_Ctrl Is Panel Or TypeOf Ip_Ctrl Is GroupBox Then
                For Each Ip_Cntl In Ip_Ctrl.Controls
                    If TypeOf Ip_Cntl Is Button Then
                        If Ip_Cntl.Text = "&Accept" Or Ip_Cntl.Text = "&Modify" Or (Ip_Cntl.Text) = "&Delete" Or (Ip_Cntl.Text) = "Accept" Or (Ip_Cntl.Text) = "Modify" Or (Ip_Cntl.Text) = "Delete" Then
                            Ip_Para = Ip_Cntl.Tag
                            Exit For
                        End If
                    End If
                Next
            End If
            If Ip_Para <> Nothing Then Exit For
        Next

        Rk_right = Ip_Para
        Sk_RightsKeyValidate = KeyCode
        R_Rst = New ADODB.Recordset
        R_Rst.Open("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(LoginOperator)), "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic)

        If R_Rst.Fields("ViewRecords").Value = False Then
            If InStr(Ip_Para, "Modify") > 0 Then
                If KeyCode = Keys.PageUp Then Sk_RightsKeyValidate = 0
                If KeyCode = Keys.PageDown Then Sk_RightsKeyValidate = 0
                If KeyCode = Keys.F2 Then Sk_RightsKeyValidate = 0
                If KeyCode = Keys.Up Then Sk_RightsKeyValidate = 0
                If KeyCode = Keys.Down Then Sk_RightsKeyValidate = 0
            End If
        End If

        If R_Rst.Fields("Lastmodify").Value = True Then
            If KeyCode = Keys.F2 Then Sk_RightsKeyValidate = 0
            P_LastModify = True
        End If

        If InStr(Ip_Para, "Entry") > 0 Then
            If KeyCode = Keys.Insert Then Sk_RightsKeyValidate = 0
        End If

        If Not R_Rst Is Nothing Then R_Rst.Close()

        Ip_Para = Nothing
        Ip_Ctrl = Nothing
        Ip_Cntl = Nothing
        R_Rst = Nothing

    End Function

    Public Function Sk_RightsKeyValidate_DAO(ByRef P_Frm As Form, ByRef KeyCode As Object, ByRef R_Db As Database, Optional ByRef P_LastModify As Boolean = False) As Object
        'P_LastModify means after modifying so that no further modication in future
        On Error Resume Next

        Dim Ip_Ctrl As Control
        Dim Ip_Cntl As Control
        Dim Ip_Para As String = Nothing
        Dim R_Rst As Microsoft.Office.Interop.Access.Dao.Recordset

        For Each Ip_Ctrl In P_Frm.Controls

            If TypeOf Ip_Ctrl Is Panel Or TypeOf Ip_Ctrl Is GroupBox Then

                For Each Ip_Cntl In Ip_Ctrl.Controls
                    If TypeOf Ip_Cntl Is Button Then
                        If Ip_Cntl.Text = "&Accept" Or Ip_Cntl.Text = "&Modify" Or (Ip_Cntl.Text) = "&Delete" Or (Ip_Cntl.Text) = "Accept" Or (Ip_Cntl.Text) = "Modify" Or (Ip_Cntl.Text) = "Delete" Then
                            Ip_Para = Ip_Cntl.Tag
                            Exit For
                        End If
                    End If
                Next
            End If


            If Ip_Para <> Nothing Then Exit For

        Next

        Sk_RightsKeyValidate_DAO = KeyCode
        R_Rst = R_Db.OpenRecordset("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(LoginOperator)), "'", "''") & "'")

        If R_Rst.Fields("ViewRecords").Value = False Then
            If InStr(Ip_Para, "Modify") > 0 Then
                If KeyCode = Keys.PageUp Then Sk_RightsKeyValidate_DAO = 0
                If KeyCode = Keys.PageDown Then Sk_RightsKeyValidate_DAO = 0
                If KeyCode = Keys.F2 Then Sk_RightsKeyValidate_DAO = 0
                If KeyCode = Keys.Up Then Sk_RightsKeyValidate_DAO = 0
                If KeyCode = Keys.Down Then Sk_RightsKeyValidate_DAO = 0
            End If
        End If

        If R_Rst.Fields("Lastmodify").Value = True Then
            If KeyCode = Keys.F2 Then Sk_RightsKeyValidate_DAO = 0
            P_LastModify = True
        End If

        If InStr(Ip_Para, "Entry") > 0 Then
            If KeyCode = Keys.Insert Then Sk_RightsKeyValidate_DAO = 0
        End If

        If Not R_Rst Is Nothing Then R_Rst.Close()

        Ip_Ctrl = Nothing
        Ip_Cntl = Nothing
        R_Rst = Nothing

    End Function
    Public Function Sk_DateWiseRights(ByRef P_Operator As Object, ByRef P_Tbl As Object, ByRef P_Dfd As Object, ByRef P_Date As Object, ByRef P_Frm As Object, ByRef P_Con As ADODB.Connection) As Boolean

        On Error Resume Next

        Dim P_Rst As New ADODB.Recordset
        Dim P_Count As Integer
        Dim P_Mdt As String
        Sk_DateWiseRights = False

        P_Rst.Open("Select Max(" & P_Dfd & ") As Mdt From " & P_Tbl & "", P_Con, CursorTypeEnum.adOpenDynamic)
        If Not IsDBNull(P_Rst.Fields("Mdt").Value) Then
            If P_Rst.Fields("Mdt").Value <> "" Then
                P_Mdt = P_Rst.Fields("Mdt").Value
            Else
                P_Mdt = ""
            End If
        Else
            P_Mdt = ""
        End If
        If Not P_Rst Is Nothing Then P_Rst.Close()


        If LTrim(RTrim(P_Date)) <> "" Then
            P_Rst.Open("Select * From Operator Where Ltrim(Rtrim(Username)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "'", P_Con, CursorTypeEnum.adOpenStatic)
            P_Count = P_Rst.RecordCount


            If P_Count > 0 Then
                If P_Rst.Fields("Lastmodify").Value = True Then
                    If IsDate(P_Mdt) Then
                        If CDate(P_Date) = CDate(P_Mdt) Then
                            Sk_DateWiseRights = True
                        End If
                    End If
                End If
                If P_Rst.Fields("Lastmodify").Value = False Then
                    Sk_DateWiseRights = True
                End If
            End If

            If Not P_Rst Is Nothing Then P_Rst.Close()
        End If

        P_Count = Nothing
        P_Mdt = Nothing
        P_Rst = Nothing

    End Function

    Public Function Sk_DateWiseRightsDAO(ByRef P_Operator As Object, ByRef P_Tbl As Object, ByRef P_Dfd As Object, ByRef P_Date As Object, ByRef P_Frm As Object, ByRef P_Db As Database) As Boolean

        On Error Resume Next

        Dim P_Rst As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim P_Count As Integer
        Dim P_Mdt As String
        Sk_DateWiseRightsDAO = False

        P_Rst = P_Db.OpenRecordset("Select Max(" & P_Dfd & ") As Mdt From " & P_Tbl & "")
        If Not IsDBNull(P_Rst.Fields("Mdt").Value) Then
            If P_Rst.Fields("Mdt").Value <> "" Then
                P_Mdt = P_Rst.Fields("Mdt").Value
            Else
                P_Mdt = ""
            End If
        Else
            P_Mdt = ""
        End If
        If Not P_Rst Is Nothing Then P_Rst.Close()


        If LTrim(RTrim(P_Date)) <> "" Then
            P_Rst = P_Db.OpenRecordset("Select * From Operator Where Ltrim(Rtrim(Username)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "'")
            P_Count = P_Rst.RecordCount


            If P_Count > 0 Then
                If P_Rst.Fields("Lastmodify").Value = True Then
                    If IsDate(P_Mdt) Then
                        If CDate(P_Date) = CDate(P_Mdt) Then
                            Sk_DateWiseRightsDAO = True
                        End If
                    End If
                End If
                If P_Rst.Fields("Lastmodify").Value = False Then
                    Sk_DateWiseRightsDAO = True
                End If
            End If

            If Not P_Rst Is Nothing Then P_Rst.Close()
        End If

        P_Count = Nothing
        P_Mdt = Nothing
        P_Rst = Nothing

    End Function

    Public Function Sk_ReturnSavePassword(ByRef P_Operator As Object)

        On Error Resume Next

        Dim P_Rst As New ADODB.Recordset
        Dim P_Count As Integer

        P_Rst.Open("Select * From Operator Where Ltrim(Rtrim(Username)) = '" & Replace(LTrim(RTrim(P_Operator)), "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic)
        P_Count = P_Rst.RecordCount

        If P_Count > 0 Then
            If P_Rst.Fields("Savepassword").Value = True Then
                Sk_ReturnSavePassword = P_Rst.Fields("Password").Value
            End If
        End If

        If Not P_Rst Is Nothing Then P_Rst.Close()

        P_Count = Nothing
        P_Rst = Nothing

    End Function

    Public Function KeyValidateOperator(ByRef Intkeyvalue As Short) As Short

        On Error Resume Next

        Dim KeyValidate As String

        KeyValidate = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789." & Chr(8) & Chr(13)

        If InStr(KeyValidate, Chr(Intkeyvalue)) = 0 Then
            Intkeyvalue = 0
        End If

        KeyValidateOperator = Intkeyvalue

        KeyValidate = Nothing

    End Function


End Module
