''' <summary>
''' All six fields are String and stay Nothing until assigned.
''' </summary>
Public Class clsLogin
    'LicNo, GSTIN, UserName, Passwd, AspUserId, AspPassword
    Public LicNo, GSTIN, UserName, Passwd, AspUserId, AspPassword As String
End Class
