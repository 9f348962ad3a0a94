Imports ADODB
Imports System.Reflection
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility

Partial Module PMSModMailSMS

    Public Function SMSFromMenu(ByRef SMS_Mobileno, ByRef Sms_Message, ByRef SMS_Port, ByRef SMS_Type, Optional ByRef SMSFOR = Nothing)
        On Error Resume Next
        Dim Temp As Object
        Dim X As Object
        Dim SmsCommand As Object
        Dim RsFldsDet As New ADODB.Recordset
        Dim RsPh As New ADODB.Recordset
        Dim AAMV As Object
        Dim Ahmv As Object
        Dim MobFIeld As Object
        Dim SMS_Str As Object
        Dim SMS_Ph As Object
        Dim K As Object
        Dim J As Object
        Dim Mobno As Object
        Dim SMS_URL As Object
        Dim SendUrl As Object
        Dim SendMobile As Object
        Dim TotLimit As Object
        Dim SendMsg As Object

        Ahmv = InStr(SMS_Mobileno, ",")

        If SMSFOR = "SALES OUTSTANDING" Then


            If Ahmv > 0 Then
                Dim Rs2 As Object
                Rs2 = Split(SMS_Mobileno, ",")
                RsFldsDet.Open("Select * From mailsms", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                K = RsFldsDet.RecordCount
                If K > 0 Then
                    MobFIeld = RsFldsDet.Fields("smsfield").Value
                    SMS_Str = RsFldsDet.Fields("SMS_SText").Value
                    SMS_Ph = RsFldsDet.Fields("SMS_Sender").Value
                    SMS_URL = RsFldsDet.Fields("SMSURL").Value
                    If MobFIeld <> "" Then AAMV = MobFIeld


                    For X = 0 To UBound(Rs2)
                        SmsCommand = Rs2(X)
                        RsPh.Open("Select PName,PCODE," & AAMV & "  FROM PARTY WHERE PCODE =" & LTrim(Str(Val(SmsCommand))) & "", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                        Temp = 0
                        Temp = RsPh.RecordCount
                        If Temp > 0 Then
                            RsPh.MoveFirst()
                            Do While RsPh.EOF = False

                                J = 0
                                Mobno = RsPh.Fields(MobFIeld).Value
                                If J > 0 Then
                                    SendMsg = Sms_Message & " " & LTrim(RTrim(RsPh.Fields("pname").Value)) & " Amount " & VB6.Format(J, "#####0.00") _
                                    & " Due on Dt.:" & VB6.Format(Today, "DD/MM/YY") & ". " & SMS_Ph
                                    If SMS_Type = "SMSURL" Then
                                        SendUrl = "|PMS|SMSURL" & ">>" & "01" & Mobno & ">>" & "02" & SendMsg & ">>" & LTrim(SMS_URL)
                                        TotLimit = " ," & SendUrl
                                        Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                                    Else
                                        SendMobile = "|PMS|SMSMOB" & ">>" & "01" & Mobno & ">>" & "02" & SendMsg
                                        TotLimit = " ," & SendMobile
                                        Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                                    End If
                                End If

                                RsPh.MoveNext()
                            Loop
                        End If
                        RsPh.Close()

                    Next
                    RsFldsDet.Close()
                End If
            End If
            Exit Function
        End If


        If SMS_Mobileno <> "" Then

            If SMS_Type = "SMSURL" Then
                RsFldsDet.Open("Select * From mailsms", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                If RsFldsDet.RecordCount > 0 Then SMS_URL = RsFldsDet.Fields("SMSURL").Value
                RsFldsDet.Close()
            End If

            If Ahmv > 0 Then
                Dim Rs1 As Object
                Rs1 = Split(SMS_Mobileno, ",")
                For X = 0 To UBound(Rs1)
                    SmsCommand = Rs1(X)
                    If SMS_Type = "SMSURL" Then
                        SendUrl = "|PMS|SMSURL" & ">>" & "01" & SmsCommand & ">>" & "02" & Sms_Message & ">>" & LTrim(SMS_URL)
                        TotLimit = " ," & SendUrl
                        Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                    Else
                        SendMobile = "|PMS|SMSMOB" & ">>" & "01" & SmsCommand & ">>" & "02" & Sms_Message
                        TotLimit = " ," & SendMobile
                        Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                    End If
                Next
            Else
                If SMS_Type = "SMSURL" Then
                    SendUrl = "|PMS|SMSURL" & ">>" & "01" & SMS_Mobileno & ">>" & "02" & Sms_Message & ">>" & LTrim(SMS_URL)
                    TotLimit = " ," & SendUrl
                    Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                Else
                    SendMobile = "|PMS|SMSMOB" & ">>" & "01" & SMS_Mobileno & ">>" & "02" & Sms_Message
                    TotLimit = " ," & SendMobile
                    Shell(WArea & "\download.exe " & TotLimit, vbMinimizedNoFocus)
                End If
            End If

        End If

    End Function

End Module
