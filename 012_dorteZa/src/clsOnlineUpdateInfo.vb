Imports Microsoft.Win32

Public Class clsOnlineUpdateInfo
    ''' <summary>
    ''' Returns "DSTAT,DSTATDT", or just the DSTAT value when the date is absent, or "" when DSTAT
    ''' is absent. DSTATDT is ignored without DSTAT.
    ''' </summary>
    Function mpReturnDSTATValueFromRegistry() As String
        Dim mlReturnDSTATValueFromRegistry As String = ""
        '''Find the value For Key ShowUpdateAlert (DSTAT)
        Dim mlDSTAT As String = ""
        If IsNothing(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\DSTAT", "DSTAT", Nothing)) = False Then
            mlDSTAT = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\DSTAT", "DSTAT", Nothing).ToString
            If IsNothing(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\DSTAT", "DSTATDT", Nothing)) = False Then
                mlDSTAT = mlDSTAT & "," & My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\DSTAT", "DSTATDT", Nothing).ToString
            End If
        End If
        Return mlDSTAT

    End Function
    ''' <summary>
    ''' Joins SHOWUPDATEALERT, RMDAFT and RMDCURDATE with commas and skips absent ones. When RMDAFT
    ''' is missing, RMDCURDATE moves into the second position.
    ''' </summary>
    Function mpReturnShowUpdateAlertValueFromRegistry() As String
        Dim mlReturnShowUpdateAlertValueFromRegistry As String = ""
        '''Find the value For Key ShowUpdateAlert
        Dim mlShowUpdateAlert As String = ""
        If IsNothing(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "SHOWUPDATEALERT", Nothing)) = False Then
            mlShowUpdateAlert = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "SHOWUPDATEALERT", Nothing).ToString
            If IsNothing(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "RMDAFT", Nothing)) = False Then
                mlShowUpdateAlert = mlShowUpdateAlert & "," & My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "RMDAFT", Nothing).ToString
            End If
            If IsNothing(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "RMDCURDATE", Nothing)) = False Then
                mlShowUpdateAlert = mlShowUpdateAlert & "," & My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SHOWUPDATEALERT", "RMDCURDATE", Nothing).ToString
            End If
        End If
        Return mlShowUpdateAlert
    End Function
    Public Function asGetRefreshDays() As Integer
        Try
            Dim asShowUpdateAlert As String = ""
            asShowUpdateAlert = mpReturnDSTATValueFromRegistry()

            ' Splitting an empty string still yields one element, so the length test always
            ' passes. A missing date then fails on index 1, and -1 is returned.
            Dim asShowUpdateAlertStr() = Split(asShowUpdateAlert, ",")
            Dim asGetdiff As Integer = -1
            If asShowUpdateAlertStr.Length > 0 Then
                Dim asChkDate As Date = CDate(asShowUpdateAlertStr(1)).Date
                Dim asDateToday As Date = Now.Date
                ' Counts whole days from the stored date to today, using the current culture to
                ' parse it. For example, 1 March to 11 March gives 10, and a future date gives a
                ' negative count.
                asGetdiff = DateDiff(DateInterval.Day, asChkDate, asDateToday)
            End If
            asGetRefreshDays = asGetdiff
        Catch ex As Exception
            asGetRefreshDays = -1
        End Try
    End Function

End Class
