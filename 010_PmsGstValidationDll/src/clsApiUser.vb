''' <summary>
''' Each property stores and returns its value unchanged; no setter checks or trims input, so
''' Nothing and empty strings pass through. RememberMe is a String, not a Boolean, so callers
''' compare text.
''' </summary>
Public Class clsApiUser
    Private _username As String
    Private _password As String
    Private _operatorCode As String
    Private _RegistrationNo As String
    Private _RememberMe As String
    Public Property username() As String
        Get
            Return _username
        End Get
        Set(ByVal value As String)
            _username = value
        End Set
    End Property
    Public Property password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property
    Public Property operatorCode() As String
        Get
            Return _operatorCode
        End Get
        Set(ByVal value As String)
            _operatorCode = value
        End Set
    End Property
    Public Property RegistrationNo() As String
        Get
            Return _RegistrationNo
        End Get
        Set(ByVal value As String)
            _RegistrationNo = value
        End Set
    End Property
    Public Property RememberMe() As String
        Get
            Return _RememberMe
        End Get
        Set(ByVal value As String)
            _RememberMe = value
        End Set
    End Property
End Class
