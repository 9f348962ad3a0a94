Imports System
Imports System.Web.Script.Serialization
Imports RestSharp
Imports Newtonsoft.Json

''' <summary>
''' Cancellation response shape, holding the registration number and its cancellation date, both as
''' text.
''' </summary>
Public Class RespPlCancelIRN
    Private _Irn As String
    Public Property Irn() As String
        Get
            Return _Irn
        End Get
        Set(ByVal value As String)
            _Irn = value
        End Set
    End Property
    Private _CancelDate As String
    Public Property CancelDate() As String
        Get
            Return _CancelDate
        End Get
        Set(ByVal value As String)
            _CancelDate = value
        End Set
    End Property
End Class
''' <summary>
''' Cancellation request body. JsonConvert uses these property names as the JSON keys, so renaming
''' Irn, CnlRsn or CnlRem changes the request sent.
''' </summary>
Public Class ReqPlCancelIRN
    Private _Irn As String
    Public Property Irn() As String
        Get
            Return _Irn
        End Get
        Set(ByVal value As String)
            _Irn = value
        End Set
    End Property
    Private _CnlRsn As String
    Public Property CnlRsn() As String
        Get
            Return _CnlRsn
        End Get
        Set(ByVal value As String)
            _CnlRsn = value
        End Set
    End Property
    Private _CnlRem As String
    Public Property CnlRem() As String
        Get
            Return _CnlRem
        End Get
        Set(ByVal value As String)
            _CnlRem = value
        End Set
    End Property
 End Class
