Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace local
    
    ''' <summary>
    ''' The wrapper name, wrapper namespace and IsWrapped setting make the SOAP body a single
    ''' asUploadFileOnServer element in that namespace. They must match what the service expects,
    ''' and a mismatch compiles cleanly but fails at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadFileOnServer", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadFileOnServerRequest
        
        ''' <summary>
        ''' Order fixes the element sequence inside the wrapper: the bytes come first, then the file
        ''' name. Byte arrays travel as base64 text, about four characters for every three bytes.
        ''' For example, a 3,000,000-byte file becomes 4,000,000 characters, and that larger size is
        ''' what counts against the binding's message size limits.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0), _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public asFileInBinaryFormat() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public asFileName As String
        
        ''' <summary>
        ''' Leaves every field Nothing. Nothing in this type checks the fields before the message is
        ''' built.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The array reference is stored, not a copy. Any change the caller makes to the array
        ''' before the call goes out shows up in the message.
        ''' </summary>
        Public Sub New(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String)
            MyBase.New
            Me.asFileInBinaryFormat = asFileInBinaryFormat
            Me.asFileName = asFileName
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper for asUploadFileOnServer. Its one String field is read by the convenience
    ''' overload and stays Nothing if the reply omits it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadFileOnServerResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadFileOnServerResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public asUploadFileOnServerResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal asUploadFileOnServerResult As String)
            MyBase.New
            Me.asUploadFileOnServerResult = asUploadFileOnServerResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as the server upload request, with asRegNo added as a third body element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadFileOnPMSCLOUD", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadFileOnPMSCLOUDRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public asFileInBinaryFormat() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1)>  _
        Public asFileName As String
        
        ''' <summary>
        ''' asRegNo is Order 2, after the bytes and the file name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public asRegNo As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal asRegNo As String)
            MyBase.New
            Me.asFileInBinaryFormat = asFileInBinaryFormat
            Me.asFileName = asFileName
            Me.asRegNo = asRegNo
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper for asUploadFileOnPMSCLOUD, holding a single String result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadFileOnPMSCLOUDResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadFileOnPMSCLOUDResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public asUploadFileOnPMSCLOUDResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal asUploadFileOnPMSCLOUDResult As String)
            MyBase.New
            Me.asUploadFileOnPMSCLOUDResult = asUploadFileOnPMSCLOUDResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Unlike the whole-file uploads, this request puts the file name at Order 0 and the bytes at
    ''' Order 1. Each request type keeps its own element order, and the service reads them in that
    ''' order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadPartialFileOnPMSCLOUD", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadPartialFileOnPMSCLOUDRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public asFileName As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public buffer() As Byte
        
        ''' <summary>
        ''' Offset is a Long, so it can hold values beyond Integer.MaxValue (2,147,483,647), which a
        ''' byte position in a file larger than 2 GB needs.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public Offset As Long
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=3)>  _
        Public asRegNo As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal asFileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal asRegNo As String)
            MyBase.New
            Me.asFileName = asFileName
            Me.buffer = buffer
            Me.Offset = Offset
            Me.asRegNo = asRegNo
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for one piece upload. Each piece sent gets its own String result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="asUploadPartialFileOnPMSCLOUDResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class asUploadPartialFileOnPMSCLOUDResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public asUploadPartialFileOnPMSCLOUDResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal asUploadPartialFileOnPMSCLOUDResult As String)
            MyBase.New
            Me.asUploadPartialFileOnPMSCLOUDResult = asUploadPartialFileOnPMSCLOUDResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Body elements go in this order: file name, then base64 bytes, then licNo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dmUploadXMLFileToWeb", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class dmUploadXMLFileToWebRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public fileName As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public fileByte() As Byte
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=2)>  _
        Public licNo As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fileName As String, ByVal fileByte() As Byte, ByVal licNo As String)
            MyBase.New
            Me.fileName = fileName
            Me.fileByte = fileByte
            Me.licNo = licNo
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper holding a single String result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dmUploadXMLFileToWebResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class dmUploadXMLFileToWebResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public dmUploadXMLFileToWebResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal dmUploadXMLFileToWebResult As String)
            MyBase.New
            Me.dmUploadXMLFileToWebResult = dmUploadXMLFileToWebResult
        End Sub
    End Class
    
    ''' <summary>
    ''' The only body element is licno, in lower case. Without an explicit Name, a body element is
    ''' named after its field, so renaming a field in any of these contracts changes the XML on the
    ''' wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dmAutoDownloadXmlFileToWnd", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class dmAutoDownloadXmlFileToWndRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0)>  _
        Public licno As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal licno As String)
            MyBase.New
            Me.licno = licno
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply's base64 text is decoded back into a Byte array. If the element is absent, the
    ''' field stays Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dmAutoDownloadXmlFileToWndResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Public Class dmAutoDownloadXmlFileToWndResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public dmAutoDownloadXmlFileToWndResult() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal dmAutoDownloadXmlFileToWndResult() As Byte)
            MyBase.New
            Me.dmAutoDownloadXmlFileToWndResult = dmAutoDownloadXmlFileToWndResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Every operation here forwards synchronously through MyBase.Channel and blocks until the
    ''' reply arrives or the binding's timeout expires. Communication, timeout and fault exceptions
    ''' are not caught in this class and reach the caller. Once a call has thrown, the channel is
    ''' faulted: Close then throws as well, so Abort is the way to release it, and that instance
    ''' cannot make further calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class pmsWebServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of dorteZa.local.pmsWebServiceSoap)
        Implements dorteZa.local.pmsWebServiceSoap
        
        ''' <summary>
        ''' Reads the default client endpoint for pmsWebServiceSoap from the application config.
        ''' Construction throws InvalidOperationException if there is no such endpoint, or if more
        ''' than one is configured without a name being given.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Uses the endpoint element with this name from the config. The name must exist there, or
        ''' construction throws.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and behaviours from the named config endpoint but sends to
        ''' remoteAddress instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no config entry. Binding and address come entirely from the caller, so message
        ''' size and timeout limits are whatever this binding sets.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function mpReturnTableDetailsAllOth(ByVal licno As String, ByVal filename As String, ByVal tablename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsAllOth
            Return MyBase.Channel.mpReturnTableDetailsAllOth(licno, filename, tablename, stind)
        End Function
        
        Public Function mpAdminNotificationToXML(ByVal licno As String, ByVal notificationdetail As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpAdminNotificationToXML
            Return MyBase.Channel.mpAdminNotificationToXML(licno, notificationdetail)
        End Function
        
        Public Function mpOrderNotificationToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpOrderNotificationToXML
            Return MyBase.Channel.mpOrderNotificationToXML(licno, orddetail, orddetail_)
        End Function
        
        ''' <summary>
        ''' The table is rebuilt from the XML reply. Each call yields a new DataTable instance that
        ''' shares nothing with earlier results.
        ''' </summary>
        Public Function dmFetchUpdateInfo() As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.dmFetchUpdateInfo
            Return MyBase.Channel.dmFetchUpdateInfo
        End Function
        
        ''' <summary>
        ''' dt is serialized as XML together with its schema. A table whose TableName is empty
        ''' cannot be serialized, so the call fails before anything is sent.
        ''' </summary>
        Public Function dmSetUpdateInfo(ByVal dt As System.Data.DataTable) As String Implements dorteZa.local.pmsWebServiceSoap.dmSetUpdateInfo
            Return MyBase.Channel.dmSetUpdateInfo(dt)
        End Function
        
        Public Function mpReturnTableDetailsFromAllOth(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer, ByVal rtfilename As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsFromAllOth
            Return MyBase.Channel.mpReturnTableDetailsFromAllOth(licno, tablename, filename, stind, rtfilename)
        End Function
        
        Public Function HelloWorld() As String Implements dorteZa.local.pmsWebServiceSoap.HelloWorld
            Return MyBase.Channel.HelloWorld
        End Function
        
        Public Function asWSGetRemainingSMS(ByVal asPartyReg As String) As String Implements dorteZa.local.pmsWebServiceSoap.asWSGetRemainingSMS
            Return MyBase.Channel.asWSGetRemainingSMS(asPartyReg)
        End Function
        
        ''' <summary>
        ''' asCurrentDate is a plain string. Its format is not checked here and must be one the
        ''' service can parse.
        ''' </summary>
        Public Function asWSCheckServices_G290515(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String Implements dorteZa.local.pmsWebServiceSoap.asWSCheckServices_G290515
            Return MyBase.Channel.asWSCheckServices_G290515(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity)
        End Function
        
        ''' <summary>
        ''' This operation and its two suffixed variants share one signature but are separate
        ''' service operations. Switching between them changes which operation runs, not the
        ''' arguments sent.
        ''' </summary>
        Public Function asWSCheckServices(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String Implements dorteZa.local.pmsWebServiceSoap.asWSCheckServices
            Return MyBase.Channel.asWSCheckServices(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity)
        End Function
        
        Public Function asWSCheckServices_G180914(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String Implements dorteZa.local.pmsWebServiceSoap.asWSCheckServices_G180914
            Return MyBase.Channel.asWSCheckServices_G180914(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity)
        End Function
        
        ''' <summary>
        ''' Same situation as the check operations: the suffixed and unsuffixed SMS sends are
        ''' distinct operations with identical parameters.
        ''' </summary>
        Public Function asWSSendClientSMS_030715(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String Implements dorteZa.local.pmsWebServiceSoap.asWSSendClientSMS_030715
            Return MyBase.Channel.asWSSendClientSMS_030715(asPartyReg, asMobileNo, asMessageToSend, asClientURL)
        End Function
        
        Public Function asWSSendClientSMS(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String Implements dorteZa.local.pmsWebServiceSoap.asWSSendClientSMS
            Return MyBase.Channel.asWSSendClientSMS(asPartyReg, asMobileNo, asMessageToSend, asClientURL)
        End Function
        
        Public Function asWSSendClientSMSPROMOTIONAL(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String Implements dorteZa.local.pmsWebServiceSoap.asWSSendClientSMSPROMOTIONAL
            Return MyBase.Channel.asWSSendClientSMSPROMOTIONAL(asPartyReg, asMobileNo, asMessageToSend, asClientURL)
        End Function
        
        Public Function asWSGetOnlineSMSLink() As String Implements dorteZa.local.pmsWebServiceSoap.asWSGetOnlineSMSLink
            Return MyBase.Channel.asWSGetOnlineSMSLink
        End Function
        
        ''' <summary>
        ''' asDate is sent as text, not as a Date, so formatting is the caller's job.
        ''' </summary>
        Public Function asReturnMessageForClient(ByVal asProductId As String, ByVal asDate As String) As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.asReturnMessageForClient
            Return MyBase.Channel.asReturnMessageForClient(asProductId, asDate)
        End Function
        
        Public Function mpReadValidSMSGatewayLink(ByVal filename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReadValidSMSGatewayLink
            Return MyBase.Channel.mpReadValidSMSGatewayLink(filename)
        End Function
        
        Public Function mpSendSMSAndMailFromClient(ByVal mobile As String, ByVal smstext As String, ByVal sendSMS As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpSendSMSAndMailFromClient
            Return MyBase.Channel.mpSendSMSAndMailFromClient(mobile, smstext, sendSMS)
        End Function
        
        Public Function mpReturnOneSMSAllotmentDetail(ByVal id As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnOneSMSAllotmentDetail
            Return MyBase.Channel.mpReturnOneSMSAllotmentDetail(id)
        End Function
        
        ''' <summary>
        ''' Returns Object, so the caller gets whatever the serializer built from the reply. It is
        ''' not guaranteed to be a String or a number and must be converted before use.
        ''' </summary>
        Public Function mpReturnAllSMSAllotmentDetail(ByVal id As String) As Object Implements dorteZa.local.pmsWebServiceSoap.mpReturnAllSMSAllotmentDetail
            Return MyBase.Channel.mpReturnAllSMSAllotmentDetail(id)
        End Function
        
        ''' <summary>
        ''' Same Object return as mpReturnAllSMSAllotmentDetail. Convert it before using it as a
        ''' count.
        ''' </summary>
        Public Function mpReturnTotalNoOfSmsRemain(ByVal id As String) As Object Implements dorteZa.local.pmsWebServiceSoap.mpReturnTotalNoOfSmsRemain
            Return MyBase.Channel.mpReturnTotalNoOfSmsRemain(id)
        End Function
        
        Public Function mpReturnTotalNoOfSmsUsed(ByVal id As String) As Object Implements dorteZa.local.pmsWebServiceSoap.mpReturnTotalNoOfSmsUsed
            Return MyBase.Channel.mpReturnTotalNoOfSmsUsed(id)
        End Function
        
        Public Function mpReturnTotalNoOfSmsAllocated(ByVal id As String) As Object Implements dorteZa.local.pmsWebServiceSoap.mpReturnTotalNoOfSmsAllocated
            Return MyBase.Channel.mpReturnTotalNoOfSmsAllocated(id)
        End Function
        
        Public Function mpReturnTotalNoOfSmsConsumed(ByVal id As String) As Object Implements dorteZa.local.pmsWebServiceSoap.mpReturnTotalNoOfSmsConsumed
            Return MyBase.Channel.mpReturnTotalNoOfSmsConsumed(id)
        End Function
        
        Public Function asGetFileUploadInformationForDesktop() As String Implements dorteZa.local.pmsWebServiceSoap.asGetFileUploadInformationForDesktop
            Return MyBase.Channel.asGetFileUploadInformationForDesktop
        End Function
        
        ''' <summary>
        ''' Also returns Object, so check the result's type before reading it.
        ''' </summary>
        Public Function asSendMailFromClient(ByVal Subject As String, ByVal Matter As String, ByVal ClientEmailId As String, ByVal PartyName As String) As Object Implements dorteZa.local.pmsWebServiceSoap.asSendMailFromClient
            Return MyBase.Channel.asSendMailFromClient(Subject, Matter, ClientEmailId, PartyName)
        End Function
        
        ''' <summary>
        ''' This request/response form is what implements the interface member. EditorBrowsable
        ''' Advanced hides it from IntelliSense by default, so callers see the simpler overload
        ''' below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function asUploadFileOnServer(ByVal request As dorteZa.local.asUploadFileOnServerRequest) As dorteZa.local.asUploadFileOnServerResponse Implements dorteZa.local.pmsWebServiceSoap.asUploadFileOnServer
            Return MyBase.Channel.asUploadFileOnServer(request)
        End Function
        
        ''' <summary>
        ''' Builds the request wrapper, calls the request/response member through the interface, and
        ''' returns the String result. If the reply has no result element, the field stays Nothing
        ''' and Nothing is returned.
        ''' </summary>
        Public Function asUploadFileOnServer(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String) As String
            Dim inValue As dorteZa.local.asUploadFileOnServerRequest = New dorteZa.local.asUploadFileOnServerRequest()
            inValue.asFileInBinaryFormat = asFileInBinaryFormat
            inValue.asFileName = asFileName
            Dim retVal As dorteZa.local.asUploadFileOnServerResponse = CType(Me,dorteZa.local.pmsWebServiceSoap).asUploadFileOnServer(inValue)
            Return retVal.asUploadFileOnServerResult
        End Function
        
        Public Function asSendSMSFromClientInvoices(ByVal mobile As String, ByVal smstext As String) As String Implements dorteZa.local.pmsWebServiceSoap.asSendSMSFromClientInvoices
            Return MyBase.Channel.asSendSMSFromClientInvoices(mobile, smstext)
        End Function
        
        Public Function asGetMaxLimitOFSMSForCPanel() As Integer Implements dorteZa.local.pmsWebServiceSoap.asGetMaxLimitOFSMSForCPanel
            Return MyBase.Channel.asGetMaxLimitOFSMSForCPanel
        End Function
        
        Public Sub asSaveSMSHistory(ByVal RegNo As String, ByVal MobileNo As String, ByVal SMSText As String, ByVal SMSFrom As String, ByVal FromComputer As String, ByVal OperatorName As String) Implements dorteZa.local.pmsWebServiceSoap.asSaveSMSHistory
            MyBase.Channel.asSaveSMSHistory(RegNo, MobileNo, SMSText, SMSFrom, FromComputer, OperatorName)
        End Sub
        
        Public Function mpCheckDuplicateLicence(ByVal licenno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpCheckDuplicateLicence
            Return MyBase.Channel.mpCheckDuplicateLicence(licenno)
        End Function
        
        Public Function mpCheckDuplicateUser(ByVal userid As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpCheckDuplicateUser
            Return MyBase.Channel.mpCheckDuplicateUser(userid)
        End Function
        
        ''' <summary>
        ''' FromDate and ToDate are written as xs:dateTime, and each Date's Kind decides whether an
        ''' offset is included. Local, UTC and unspecified values can therefore reach the service as
        ''' different instants.
        ''' </summary>
        Public Function asGetClientsSMSDetails(ByVal id As String, ByVal asReturnType As Integer, ByVal NoOfSMSHistory As Long, ByVal asOrderBy As Integer, ByVal FromDate As Date, ByVal ToDate As Date) As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.asGetClientsSMSDetails
            Return MyBase.Channel.asGetClientsSMSDetails(id, asReturnType, NoOfSMSHistory, asOrderBy, FromDate, ToDate)
        End Function
        
        Public Function mpReturnCurrentAllowment(ByVal clientsno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnCurrentAllowment
            Return MyBase.Channel.mpReturnCurrentAllowment(clientsno)
        End Function
        
        Public Sub asSaveSMSDataIfSMSSent(ByVal asPartyReg As String) Implements dorteZa.local.pmsWebServiceSoap.asSaveSMSDataIfSMSSent
            MyBase.Channel.asSaveSMSDataIfSMSSent(asPartyReg)
        End Sub
        
        Public Function asWSSendClientSMS_NEW(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String Implements dorteZa.local.pmsWebServiceSoap.asWSSendClientSMS_NEW
            Return MyBase.Channel.asWSSendClientSMS_NEW(asPartyReg, asMobileNo, asMessageToSend, asClientURL)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function asUploadFileOnPMSCLOUD(ByVal request As dorteZa.local.asUploadFileOnPMSCLOUDRequest) As dorteZa.local.asUploadFileOnPMSCLOUDResponse Implements dorteZa.local.pmsWebServiceSoap.asUploadFileOnPMSCLOUD
            Return MyBase.Channel.asUploadFileOnPMSCLOUD(request)
        End Function
        
        ''' <summary>
        ''' The convenience overload takes its arguments in the same order as the request's body
        ''' elements: bytes, file name, then asRegNo.
        ''' </summary>
        Public Function asUploadFileOnPMSCLOUD(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal asRegNo As String) As String
            Dim inValue As dorteZa.local.asUploadFileOnPMSCLOUDRequest = New dorteZa.local.asUploadFileOnPMSCLOUDRequest()
            inValue.asFileInBinaryFormat = asFileInBinaryFormat
            inValue.asFileName = asFileName
            inValue.asRegNo = asRegNo
            Dim retVal As dorteZa.local.asUploadFileOnPMSCLOUDResponse = CType(Me,dorteZa.local.pmsWebServiceSoap).asUploadFileOnPMSCLOUD(inValue)
            Return retVal.asUploadFileOnPMSCLOUDResult
        End Function
        
        Public Function asReturnRegistrationListFromPMSCloud() As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.asReturnRegistrationListFromPMSCloud
            Return MyBase.Channel.asReturnRegistrationListFromPMSCloud
        End Function
        
        Public Function asReturnRegistrationWiseFiles(ByVal asRegNo As String) As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.asReturnRegistrationWiseFiles
            Return MyBase.Channel.asReturnRegistrationWiseFiles(asRegNo)
        End Function
        
        Public Function asReturnRegistrationAllWiseFiles() As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.asReturnRegistrationAllWiseFiles
            Return MyBase.Channel.asReturnRegistrationAllWiseFiles
        End Function
        
        ''' <summary>
        ''' Request/response form for piece uploads, hidden from IntelliSense. Callers normally use
        ''' the overload below, once per piece.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function asUploadPartialFileOnPMSCLOUD(ByVal request As dorteZa.local.asUploadPartialFileOnPMSCLOUDRequest) As dorteZa.local.asUploadPartialFileOnPMSCLOUDResponse Implements dorteZa.local.pmsWebServiceSoap.asUploadPartialFileOnPMSCLOUD
            Return MyBase.Channel.asUploadPartialFileOnPMSCLOUD(request)
        End Function
        
        ''' <summary>
        ''' Each call sends one buffer at the given Offset. Nothing here splits a file, tracks
        ''' offsets or retries, so the caller owns the sequence of pieces and must handle any piece
        ''' that fails.
        ''' </summary>
        Public Function asUploadPartialFileOnPMSCLOUD(ByVal asFileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal asRegNo As String) As String
            Dim inValue As dorteZa.local.asUploadPartialFileOnPMSCLOUDRequest = New dorteZa.local.asUploadPartialFileOnPMSCLOUDRequest()
            inValue.asFileName = asFileName
            inValue.buffer = buffer
            inValue.Offset = Offset
            inValue.asRegNo = asRegNo
            Dim retVal As dorteZa.local.asUploadPartialFileOnPMSCLOUDResponse = CType(Me,dorteZa.local.pmsWebServiceSoap).asUploadPartialFileOnPMSCLOUD(inValue)
            Return retVal.asUploadPartialFileOnPMSCLOUDResult
        End Function
        
        ''' <summary>
        ''' The file list comes back as a single String, and any splitting is left to the caller.
        ''' </summary>
        Public Function asReturnListOfFileToRestore(ByVal asRegNo As String, ByVal asFilePrefix As String) As String Implements dorteZa.local.pmsWebServiceSoap.asReturnListOfFileToRestore
            Return MyBase.Channel.asReturnListOfFileToRestore(asRegNo, asFilePrefix)
        End Function
        
        Public Function asReturnListOfFileToRestore_MultiReg(ByVal asRegNo As String, ByVal asFilePrefix As String) As String Implements dorteZa.local.pmsWebServiceSoap.asReturnListOfFileToRestore_MultiReg
            Return MyBase.Channel.asReturnListOfFileToRestore_MultiReg(asRegNo, asFilePrefix)
        End Function
        
        ''' <summary>
        ''' The Boolean comes from the service. No comparison is made locally.
        ''' </summary>
        Public Function asValidateGUIDFromSeverWithClientEnd(ByVal asLicNo As String, ByVal asGUID As String) As Boolean Implements dorteZa.local.pmsWebServiceSoap.asValidateGUIDFromSeverWithClientEnd
            Return MyBase.Channel.asValidateGUIDFromSeverWithClientEnd(asLicNo, asGUID)
        End Function
        
        ''' <summary>
        ''' asType and asWhatToReturn are forwarded unchanged. Their valid values are set by the
        ''' service, not checked here.
        ''' </summary>
        Public Function asReturnValues(ByVal asLicenseNoORGUIDNo As String, ByVal asType As Integer, ByVal asWhatToReturn As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.asReturnValues
            Return MyBase.Channel.asReturnValues(asLicenseNoORGUIDNo, asType, asWhatToReturn)
        End Function
        
        Public Function mpReturnLinkAndFileNameAccordintToPrjType(ByVal prjtype As String) As System.Data.DataTable Implements dorteZa.local.pmsWebServiceSoap.mpReturnLinkAndFileNameAccordintToPrjType
            Return MyBase.Channel.mpReturnLinkAndFileNameAccordintToPrjType(prjtype)
        End Function
        
        Public Function mpCheckLicenceAndReturnPRjType(ByVal licno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpCheckLicenceAndReturnPRjType
            Return MyBase.Channel.mpCheckLicenceAndReturnPRjType(licno)
        End Function
        
        Public Function mpReturnSMSAllot(ByVal clientsno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnSMSAllot
            Return MyBase.Channel.mpReturnSMSAllot(clientsno)
        End Function
        
        Public Function mpReturnEcomWebsite(ByVal mpLicenseNoORGUIDNo As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnEcomWebsite
            Return MyBase.Channel.mpReturnEcomWebsite(mpLicenseNoORGUIDNo)
        End Function
        
        Public Function asGetOTP(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String) As String Implements dorteZa.local.pmsWebServiceSoap.asGetOTP
            Return MyBase.Channel.asGetOTP(asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function dmUploadXMLFileToWeb(ByVal request As dorteZa.local.dmUploadXMLFileToWebRequest) As dorteZa.local.dmUploadXMLFileToWebResponse Implements dorteZa.local.pmsWebServiceSoap.dmUploadXMLFileToWeb
            Return MyBase.Channel.dmUploadXMLFileToWeb(request)
        End Function
        
        ''' <summary>
        ''' Wraps fileName, fileByte and licNo in body order and returns the service's String. The
        ''' whole byte array goes in one message, so its base64 size must fit the binding's limits.
        ''' </summary>
        Public Function dmUploadXMLFileToWeb(ByVal fileName As String, ByVal fileByte() As Byte, ByVal licNo As String) As String
            Dim inValue As dorteZa.local.dmUploadXMLFileToWebRequest = New dorteZa.local.dmUploadXMLFileToWebRequest()
            inValue.fileName = fileName
            inValue.fileByte = fileByte
            inValue.licNo = licNo
            Dim retVal As dorteZa.local.dmUploadXMLFileToWebResponse = CType(Me,dorteZa.local.pmsWebServiceSoap).dmUploadXMLFileToWeb(inValue)
            Return retVal.dmUploadXMLFileToWebResult
        End Function
        
        ''' <summary>
        ''' This implementation of the interface's dmAutoDownloadXmlFileToWnd has its own public
        ''' name. That leaves the plain name free for the String overload below, which returns
        ''' Byte().
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function local_pmsWebServiceSoap_dmAutoDownloadXmlFileToWnd(ByVal request As dorteZa.local.dmAutoDownloadXmlFileToWndRequest) As dorteZa.local.dmAutoDownloadXmlFileToWndResponse Implements dorteZa.local.pmsWebServiceSoap.dmAutoDownloadXmlFileToWnd
            Return MyBase.Channel.dmAutoDownloadXmlFileToWnd(request)
        End Function
        
        ''' <summary>
        ''' Returns Nothing when the reply holds no result element. That is a different case from a
        ''' zero-length array, and callers that read the length should check for both.
        ''' </summary>
        Public Function dmAutoDownloadXmlFileToWnd(ByVal licno As String) As Byte()
            Dim inValue As dorteZa.local.dmAutoDownloadXmlFileToWndRequest = New dorteZa.local.dmAutoDownloadXmlFileToWndRequest()
            inValue.licno = licno
            ' This cast is required. Me has no dmAutoDownloadXmlFileToWnd member that accepts the
            ' request type, only the renamed one above, so the call has to go through the
            ' interface.
            Dim retVal As dorteZa.local.dmAutoDownloadXmlFileToWndResponse = CType(Me,dorteZa.local.pmsWebServiceSoap).dmAutoDownloadXmlFileToWnd(inValue)
            Return retVal.dmAutoDownloadXmlFileToWndResult
        End Function
        
        ''' <summary>
        ''' Each table-detail call returns its table as one String, in whatever format the service
        ''' produces.
        ''' </summary>
        Public Function mpReturnTableDetails(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetails
            Return MyBase.Channel.mpReturnTableDetails(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsMoney(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsMoney
            Return MyBase.Channel.mpReturnTableDetailsMoney(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsPurchase(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsPurchase
            Return MyBase.Channel.mpReturnTableDetailsPurchase(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsTransferin(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsTransferin
            Return MyBase.Channel.mpReturnTableDetailsTransferin(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsTransferout(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsTransferout
            Return MyBase.Channel.mpReturnTableDetailsTransferout(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsJournal(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsJournal
            Return MyBase.Channel.mpReturnTableDetailsJournal(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsVoucher(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsVoucher
            Return MyBase.Channel.mpReturnTableDetailsVoucher(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsCredit(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsCredit
            Return MyBase.Channel.mpReturnTableDetailsCredit(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsDebit(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsDebit
            Return MyBase.Channel.mpReturnTableDetailsDebit(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsStock(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsStock
            Return MyBase.Channel.mpReturnTableDetailsStock(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsParty(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsParty
            Return MyBase.Channel.mpReturnTableDetailsParty(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsProduct(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsProduct
            Return MyBase.Channel.mpReturnTableDetailsProduct(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsOperator(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsOperator
            Return MyBase.Channel.mpReturnTableDetailsOperator(licno, tablename)
        End Function
        
        Public Function mpMoveFileToProcessAfterDownload(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpMoveFileToProcessAfterDownload
            Return MyBase.Channel.mpMoveFileToProcessAfterDownload(licno, tablename)
        End Function
        
        Public Function mpGetAdminAppPermission(ByVal licno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpGetAdminAppPermission
            Return MyBase.Channel.mpGetAdminAppPermission(licno)
        End Function
        
        Public Function mpUploadOrderToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpUploadOrderToXML
            Return MyBase.Channel.mpUploadOrderToXML(licno, orddetail, orddetail_)
        End Function
        
        Public Function mpUploadOrderToDatabase(ByVal licno As String, ByVal constr As String, ByVal orddetail As String, ByVal orddetail_ As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpUploadOrderToDatabase
            Return MyBase.Channel.mpUploadOrderToDatabase(licno, constr, orddetail, orddetail_)
        End Function
        
        Public Function mpConstr(ByVal licno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpConstr
            Return MyBase.Channel.mpConstr(licno)
        End Function
        
        Public Function mpReturnTableDetailsGroup(ByVal licno As String, ByVal tablename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsGroup
            Return MyBase.Channel.mpReturnTableDetailsGroup(licno, tablename)
        End Function
        
        Public Function mpReturnTableDetailsFromXMl(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsFromXMl
            Return MyBase.Channel.mpReturnTableDetailsFromXMl(licno, tablename, filename)
        End Function
        
        Public Function mpReturnTableDetailsSalesOperator(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsSalesOperator
            Return MyBase.Channel.mpReturnTableDetailsSalesOperator(licno, tablename, filename)
        End Function
        
        Public Function mpMoveFileToProcessAfterDlnd(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpMoveFileToProcessAfterDlnd
            Return MyBase.Channel.mpMoveFileToProcessAfterDlnd(licno, filename, fxfilename)
        End Function
        
        Public Function mpMoveFileToProcessAfterDlndOrdapp(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpMoveFileToProcessAfterDlndOrdapp
            Return MyBase.Channel.mpMoveFileToProcessAfterDlndOrdapp(licno, filename, fxfilename)
        End Function
        
        Public Function mpReturnCompanyDetails(ByVal licno As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnCompanyDetails
            Return MyBase.Channel.mpReturnCompanyDetails(licno)
        End Function
        
        ''' <summary>
        ''' stind is forwarded as is. Nothing here bounds it.
        ''' </summary>
        Public Function mpReturnTableDetailsStockOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsStockOth
            Return MyBase.Channel.mpReturnTableDetailsStockOth(licno, tablename, stind)
        End Function
        
        Public Function mpReturnTableDetailsProductOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsProductOth
            Return MyBase.Channel.mpReturnTableDetailsProductOth(licno, tablename, stind)
        End Function
        
        Public Function mpReturnTableDetailsPartyOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsPartyOth
            Return MyBase.Channel.mpReturnTableDetailsPartyOth(licno, tablename, stind)
        End Function
        
        Public Function mpReturnTableDetailsGroupOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsGroupOth
            Return MyBase.Channel.mpReturnTableDetailsGroupOth(licno, tablename, stind)
        End Function
        
        Public Function mpUploadOrderToXMLWithBatch(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String Implements dorteZa.local.pmsWebServiceSoap.mpUploadOrderToXMLWithBatch
            Return MyBase.Channel.mpUploadOrderToXMLWithBatch(licno, orddetail, orddetail_)
        End Function
        
        Public Function mpReturnTableDetailsFromXMlWithName(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer) As String Implements dorteZa.local.pmsWebServiceSoap.mpReturnTableDetailsFromXMlWithName
            Return MyBase.Channel.mpReturnTableDetailsFromXMlWithName(licno, tablename, filename, stind)
        End Function
    End Class
End Namespace
