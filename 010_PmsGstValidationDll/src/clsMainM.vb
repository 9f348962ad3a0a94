''' <summary>
''' What the host hands this library before a GST job, and what the job hands back (returnData).
''' apiUrl is the GST API's base address, without a trailing slash; invno is an SQL IN-list of
''' sale numbers, e.g. 'A1','A2'.
''' </summary>
Public Module clsMainM
    Public apiUrl As String = ""
    Public invno As String = ""
    Public returnData As String = ""
    Public GstApiUser As clsApiUser
    Public LoginOperator As String = ""
    Public RegistrationNo As String = ""
End Module
