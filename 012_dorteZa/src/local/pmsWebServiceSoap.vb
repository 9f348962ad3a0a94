Imports System
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace local
    
    ''' <summary>
    ''' Contract for the central web service, used through a WCF client proxy. The GeneratedCode
    ''' attribute marks this file as tool-made, so hand edits can be lost when the service reference
    ''' is updated. The client endpoint in configuration must name its contract
    ''' "local.pmsWebServiceSoap", the ConfigurationName below, not the CLR type name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="local.pmsWebServiceSoap")>  _
    Public Interface pmsWebServiceSoap
        
        ''' <summary>
        ''' Each operation is matched on the server by its Action URI, so that string must stay
        ''' exactly as written. No Name is set, so the method name is also the wire operation name,
        ''' and parameter names become the XML element names. Renaming either breaks the call even
        ''' though the code still compiles. ReplyAction "*" lets the client accept a reply whatever
        ''' its action header holds. XmlSerializerFormat with SupportFaults makes the XmlSerializer
        ''' handle both the messages and any declared faults. Filename comes before tablename here,
        ''' while mpReturnTableDetailsFromAllOth takes them the other way round. Both are strings,
        ''' so swapped arguments are not caught at compile time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsAllOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsAllOth(ByVal licno As String, ByVal filename As String, ByVal tablename As String, ByVal stind As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpAdminNotificationToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpAdminNotificationToXML(ByVal licno As String, ByVal notificationdetail As String) As String
        
        ''' <summary>
        ''' The orddetail and orddetail_ elements differ only by the trailing underscore and are
        ''' both strings, so passing them in the wrong order compiles and sends the values under
        ''' each other's names.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpOrderNotificationToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpOrderNotificationToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
        
        ''' <summary>
        ''' The DataTable reply is read by the XmlSerializer together with its schema, so the client
        ''' gets whatever columns the server sends.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/dmFetchUpdateInfo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function dmFetchUpdateInfo() As System.Data.DataTable
        
        ''' <summary>
        ''' The XmlSerializer cannot write a DataTable whose TableName is empty. Set TableName on dt
        ''' before the call, or serialization throws on the client side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/dmSetUpdateInfo", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function dmSetUpdateInfo(ByVal dt As System.Data.DataTable) As String
        
        ''' <summary>
        ''' The order is tablename then filename, the reverse of mpReturnTableDetailsAllOth. Only
        ''' the element names on the wire tell them apart, so keep the argument order aligned with
        ''' this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsFromAllOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsFromAllOth(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer, ByVal rtfilename As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/HelloWorld", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function HelloWorld() As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSGetRemainingSMS", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSGetRemainingSMS(ByVal asPartyReg As String) As String
        
        ''' <summary>
        ''' This and the two other asWSCheckServices operations share one signature but have
        ''' separate Action URIs. The server sends each to its own handler, and the suffix is part
        ''' of the wire name, so they are not overloads and cannot be merged on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSCheckServices_G290515", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSCheckServices_G290515(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSCheckServices", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSCheckServices(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSCheckServices_G180914", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSCheckServices_G180914(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
        
        ''' <summary>
        ''' As with the check operations, each asWSSendClientSMS variant has its own Action.
        ''' Choosing a variant chooses a different server operation, not a different overload.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSSendClientSMS_030715", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSSendClientSMS_030715(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSSendClientSMS", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSSendClientSMS(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSSendClientSMSPROMOTIONAL", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSSendClientSMSPROMOTIONAL(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSGetOnlineSMSLink", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSGetOnlineSMSLink() As String
        
        ''' <summary>
        ''' The shape of the returned table is set by the server. Read columns by name and check
        ''' that they exist, because the contract fixes no columns.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnMessageForClient", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnMessageForClient(ByVal asProductId As String, ByVal asDate As String) As System.Data.DataTable
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReadValidSMSGatewayLink", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReadValidSMSGatewayLink(ByVal filename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpSendSMSAndMailFromClient", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpSendSMSAndMailFromClient(ByVal mobile As String, ByVal smstext As String, ByVal sendSMS As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnOneSMSAllotmentDetail", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnOneSMSAllotmentDetail(ByVal id As String) As String
        
        ''' <summary>
        ''' The reply is typed Object because the contract fixes no concrete type here. The runtime
        ''' type depends on what the XmlSerializer reads, so callers must test it before any cast.
        ''' The same holds for the other Object-returning operations below.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnAllSMSAllotmentDetail", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnAllSMSAllotmentDetail(ByVal id As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTotalNoOfSmsRemain", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTotalNoOfSmsRemain(ByVal id As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTotalNoOfSmsUsed", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTotalNoOfSmsUsed(ByVal id As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTotalNoOfSmsAllocated", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTotalNoOfSmsAllocated(ByVal id As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTotalNoOfSmsConsumed", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTotalNoOfSmsConsumed(ByVal id As String) As Object
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asGetFileUploadInformationForDesktop", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asGetFileUploadInformationForDesktop() As String
        
        ''' <summary>
        ''' The result is Object as well. Check its runtime type before using it, instead of
        ''' assuming a string or a number.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asSendMailFromClient", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asSendMailFromClient(ByVal Subject As String, ByVal Matter As String, ByVal ClientEmailId As String, ByVal PartyName As String) As Object
        
        ''' <summary>
        ''' This operation takes a single request object and returns a single response object
        ''' instead of separate parameters. Arguments go in, and results come out, through the
        ''' members of those types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asUploadFileOnServer", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asUploadFileOnServer(ByVal request As dorteZa.local.asUploadFileOnServerRequest) As dorteZa.local.asUploadFileOnServerResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asSendSMSFromClientInvoices", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asSendSMSFromClientInvoices(ByVal mobile As String, ByVal smstext As String) As String
        
        ''' <summary>
        ''' Integer reply. The client cannot tell a real zero from any other failure that the server
        ''' also reports as zero.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asGetMaxLimitOFSMSForCPanel", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asGetMaxLimitOFSMSForCPanel() As Integer
        
        ''' <summary>
        ''' This Sub is not marked IsOneWay, so the call still waits for the server's empty reply,
        ''' and a fault from the server is raised here as an exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asSaveSMSHistory", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Sub asSaveSMSHistory(ByVal RegNo As String, ByVal MobileNo As String, ByVal SMSText As String, ByVal SMSFrom As String, ByVal FromComputer As String, ByVal OperatorName As String)
        
        ''' <summary>
        ''' The parameter is licenno, unlike licno elsewhere. The element name on the wire follows
        ''' this spelling, so keep it when editing the signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpCheckDuplicateLicence", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpCheckDuplicateLicence(ByVal licenno As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpCheckDuplicateUser", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpCheckDuplicateUser(ByVal userid As String) As String
        
        ''' <summary>
        ''' The Date parameters go out as xs:dateTime. The DateTime Kind decides whether an offset
        ''' is written, so Local and Unspecified values can be read differently by the server.
        ''' NoOfSMSHistory is a Long. Check any value larger than an Integer can hold before
        ''' narrowing it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asGetClientsSMSDetails", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asGetClientsSMSDetails(ByVal id As String, ByVal asReturnType As Integer, ByVal NoOfSMSHistory As Long, ByVal asOrderBy As Integer, ByVal FromDate As Date, ByVal ToDate As Date) As System.Data.DataTable
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnCurrentAllowment", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnCurrentAllowment(ByVal clientsno As String) As String
        
        ''' <summary>
        ''' This is request-reply too. The caller blocks until the server answers or the call times
        ''' out.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asSaveSMSDataIfSMSSent", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Sub asSaveSMSDataIfSMSSent(ByVal asPartyReg As String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asWSSendClientSMS_NEW", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asWSSendClientSMS_NEW(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
        
        ''' <summary>
        ''' This is a message-style operation, like asUploadFileOnServer. The payload and the result
        ''' travel inside the request and response objects.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asUploadFileOnPMSCLOUD", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asUploadFileOnPMSCLOUD(ByVal request As dorteZa.local.asUploadFileOnPMSCLOUDRequest) As dorteZa.local.asUploadFileOnPMSCLOUDResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnRegistrationListFromPMSCloud", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnRegistrationListFromPMSCloud() As System.Data.DataTable
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnRegistrationWiseFiles", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnRegistrationWiseFiles(ByVal asRegNo As String) As System.Data.DataTable
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnRegistrationAllWiseFiles", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnRegistrationAllWiseFiles() As System.Data.DataTable
        
        ''' <summary>
        ''' This is the partial-upload counterpart of asUploadFileOnPMSCLOUD, with its own request
        ''' and response types and its own Action. The two are not interchangeable.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asUploadPartialFileOnPMSCLOUD", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asUploadPartialFileOnPMSCLOUD(ByVal request As dorteZa.local.asUploadPartialFileOnPMSCLOUDRequest) As dorteZa.local.asUploadPartialFileOnPMSCLOUDResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnListOfFileToRestore", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnListOfFileToRestore(ByVal asRegNo As String, ByVal asFilePrefix As String) As String
        
        ''' <summary>
        ''' The _MultiReg suffix is part of the wire name, so this is a separate server operation
        ''' from asReturnListOfFileToRestore, not an overload.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnListOfFileToRestore_MultiReg", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnListOfFileToRestore_MultiReg(ByVal asRegNo As String, ByVal asFilePrefix As String) As String
        
        ''' <summary>
        ''' Boolean reply. Any transport failure comes as an exception, not as False, so handle
        ''' both.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asValidateGUIDFromSeverWithClientEnd", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asValidateGUIDFromSeverWithClientEnd(ByVal asLicNo As String, ByVal asGUID As String) As Boolean
        
        ''' <summary>
        ''' asType and asWhatToReturn are plain integers, and the contract gives them no range. The
        ''' server decides how each value is read, and the returned string must be read to match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asReturnValues", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asReturnValues(ByVal asLicenseNoORGUIDNo As String, ByVal asType As Integer, ByVal asWhatToReturn As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnLinkAndFileNameAccordintToPrjType", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnLinkAndFileNameAccordintToPrjType(ByVal prjtype As String) As System.Data.DataTable
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpCheckLicenceAndReturnPRjType", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpCheckLicenceAndReturnPRjType(ByVal licno As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnSMSAllot", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnSMSAllot(ByVal clientsno As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnEcomWebsite", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnEcomWebsite(ByVal mpLicenseNoORGUIDNo As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/asGetOTP", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function asGetOTP(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String) As String
        
        ''' <summary>
        ''' This is message-style, like the upload operations. Read the outcome from the response
        ''' object's members.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/dmUploadXMLFileToWeb", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function dmUploadXMLFileToWeb(ByVal request As dorteZa.local.dmUploadXMLFileToWebRequest) As dorteZa.local.dmUploadXMLFileToWebResponse
        
        ''' <summary>
        ''' This is message-style as well. The download result is carried in the response object,
        ''' not in a return value.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/dmAutoDownloadXmlFileToWnd", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function dmAutoDownloadXmlFileToWnd(ByVal request As dorteZa.local.dmAutoDownloadXmlFileToWndRequest) As dorteZa.local.dmAutoDownloadXmlFileToWndResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetails", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetails(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsMoney", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsMoney(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsPurchase", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsPurchase(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsTransferin", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsTransferin(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsTransferout", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsTransferout(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsJournal", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsJournal(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsVoucher", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsVoucher(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsCredit", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsCredit(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsDebit", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsDebit(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsStock", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsStock(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsParty", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsParty(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsProduct", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsProduct(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsOperator", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsOperator(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpMoveFileToProcessAfterDownload", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpMoveFileToProcessAfterDownload(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpGetAdminAppPermission", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpGetAdminAppPermission(ByVal licno As String) As String
        
        ''' <summary>
        ''' The orddetail and orddetail_ pair again: both are strings, so a swap compiles, and the
        ''' order must match this signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpUploadOrderToXML", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpUploadOrderToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
        
        ''' <summary>
        ''' Besides the two order strings, this takes constr as a third string. Four adjacent String
        ''' parameters make mix-ups easy, and none is caught at compile time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpUploadOrderToDatabase", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpUploadOrderToDatabase(ByVal licno As String, ByVal constr As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpConstr", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpConstr(ByVal licno As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsGroup", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsGroup(ByVal licno As String, ByVal tablename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsFromXMl", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsFromXMl(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsSalesOperator", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsSalesOperator(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String
        
        ''' <summary>
        ''' fxfilename is an Integer even though filename is a String. Both are sent under their own
        ''' element names, so keep the argument positions exactly as declared.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpMoveFileToProcessAfterDlnd", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpMoveFileToProcessAfterDlnd(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String
        
        ''' <summary>
        ''' The same signature as mpMoveFileToProcessAfterDlnd, with a distinct Action. The server
        ''' treats it as a separate operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpMoveFileToProcessAfterDlndOrdapp", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpMoveFileToProcessAfterDlndOrdapp(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnCompanyDetails", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnCompanyDetails(ByVal licno As String) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsStockOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsStockOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsProductOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsProductOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsPartyOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsPartyOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsGroupOth", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsGroupOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpUploadOrderToXMLWithBatch", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpUploadOrderToXMLWithBatch(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
        
        ''' <summary>
        ''' This adds stind to mpReturnTableDetailsFromXMl under a new Action. It is a separate
        ''' operation, so the three-argument form cannot call it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/mpReturnTableDetailsFromXMlWithName", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function mpReturnTableDetailsFromXMlWithName(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer) As String
        
    End Interface
    
End Namespace
