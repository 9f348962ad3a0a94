Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telsavia
    
    Partial Public Class pmsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Overloads Sub asReturnListOfFileToRestore_MultiRegAsync(ByVal asRegNo As String, ByVal asFilePrefix As String, ByVal userState As Object)
            ' The completion delegate is created on the first background call and cached in this
            ' field, so later calls reuse one delegate rather than building a new one each time.
            If (Me.asReturnListOfFileToRestore_MultiRegOperationCompleted Is Nothing) Then
                Me.asReturnListOfFileToRestore_MultiRegOperationCompleted = AddressOf Me.OnasReturnListOfFileToRestore_MultiRegOperationCompleted
            End If
            ' InvokeAsync returns at once. Completion is posted through the synchronization
            ' context captured at this call, so a call made on a UI thread reports back on that
            ' thread. userState comes back unchanged in the event args, and CancelAsync takes the
            ' same object to cancel this call.
            Me.InvokeAsync("asReturnListOfFileToRestore_MultiReg", New Object() {asRegNo, asFilePrefix}, Me.asReturnListOfFileToRestore_MultiRegOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs on the context captured when the call was started, not on the network thread
        ''' that received the reply.
        ''' </summary>
        Private Sub OnasReturnListOfFileToRestore_MultiRegOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completion is dropped along with any error, so a
            ' failed background call goes unnoticed. Subscribe before calling.
            If (Not (Me.asReturnListOfFileToRestore_MultiRegCompletedEvent) Is Nothing) Then
                ' The framework passes InvokeCompletedEventArgs here. Results is the same array
                ' the blocking call indexes. When Error is set or Cancelled is true, Results
                ' should not be relied on.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnListOfFileToRestore_MultiRegCompleted(Me, New asReturnListOfFileToRestore_MultiRegCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' In document/literal wrapped style each argument travels as a child element named after
        ''' its parameter, wrapped in an element named after the method in the tempuri.org
        ''' namespace. Renaming the method or a parameter, or editing the action or namespaces,
        ''' changes the message, and the service will stop recognising it. This holds for every
        ''' method in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asValidateGUIDFromSeverWithClientEnd", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asValidateGUIDFromSeverWithClientEnd(ByVal asLicNo As String, ByVal asGUID As String) As Boolean
            ' Invoke finds this method's SOAP settings by the name string, so the string must
            ' equal the method's own name. The array must list the arguments in declared parameter
            ' order. The call blocks until a reply arrives or the timeout runs out, and a SOAP
            ' fault is raised here as an exception.
            Dim results() As Object = Me.Invoke("asValidateGUIDFromSeverWithClientEnd", New Object() {asLicNo, asGUID})
            ' results(0) holds the deserialized return value. The cast assumes the service answers
            ' with a Boolean element.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub asValidateGUIDFromSeverWithClientEndAsync(ByVal asLicNo As String, ByVal asGUID As String)
            ' This passes Nothing as userState, so completions of calls started this way cannot be
            ' told apart by their state object.
            Me.asValidateGUIDFromSeverWithClientEndAsync(asLicNo, asGUID, Nothing)
        End Sub
        
        Public Overloads Sub asValidateGUIDFromSeverWithClientEndAsync(ByVal asLicNo As String, ByVal asGUID As String, ByVal userState As Object)
            ' The same lazy caching applies here: one delegate per operation for the life of this
            ' client.
            If (Me.asValidateGUIDFromSeverWithClientEndOperationCompleted Is Nothing) Then
                Me.asValidateGUIDFromSeverWithClientEndOperationCompleted = AddressOf Me.OnasValidateGUIDFromSeverWithClientEndOperationCompleted
            End If
            Me.InvokeAsync("asValidateGUIDFromSeverWithClientEnd", New Object() {asLicNo, asGUID}, Me.asValidateGUIDFromSeverWithClientEndOperationCompleted, userState)
        End Sub
        
        Private Sub OnasValidateGUIDFromSeverWithClientEndOperationCompleted(ByVal arg As Object)
            ' A validation answer that arrives with no subscriber is discarded, and a failure is
            ' discarded the same way.
            If (Not (Me.asValidateGUIDFromSeverWithClientEndCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asValidateGUIDFromSeverWithClientEndCompleted(Me, New asValidateGUIDFromSeverWithClientEndCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both integers are sent as XML int values next to the licence or identifier string. The
        ''' three values go in the order listed in the Invoke array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnValues", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnValues(ByVal asLicenseNoORGUIDNo As String, ByVal asType As Integer, ByVal asWhatToReturn As Integer) As String
            ' The reply is handed back as a plain string, and this client does not parse it.
            Dim results() As Object = Me.Invoke("asReturnValues", New Object() {asLicenseNoORGUIDNo, asType, asWhatToReturn})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asReturnValuesAsync(ByVal asLicenseNoORGUIDNo As String, ByVal asType As Integer, ByVal asWhatToReturn As Integer)
            Me.asReturnValuesAsync(asLicenseNoORGUIDNo, asType, asWhatToReturn, Nothing)
        End Sub
        
        Public Overloads Sub asReturnValuesAsync(ByVal asLicenseNoORGUIDNo As String, ByVal asType As Integer, ByVal asWhatToReturn As Integer, ByVal userState As Object)
            If (Me.asReturnValuesOperationCompleted Is Nothing) Then
                Me.asReturnValuesOperationCompleted = AddressOf Me.OnasReturnValuesOperationCompleted
            End If
            Me.InvokeAsync("asReturnValues", New Object() {asLicenseNoORGUIDNo, asType, asWhatToReturn}, Me.asReturnValuesOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnValuesOperationCompleted(ByVal arg As Object)
            If (Not (Me.asReturnValuesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnValuesCompleted(Me, New asReturnValuesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The service returns a serialized DataTable that carries its own schema. Column names and
        ''' types are therefore set by the server, not by this client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnLinkAndFileNameAccordintToPrjType", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnLinkAndFileNameAccordintToPrjType(ByVal prjtype As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("mpReturnLinkAndFileNameAccordintToPrjType", New Object() {prjtype})
            ' The cast needs the deserialized result to be a DataTable. Any other reply type fails
            ' here with an exception.
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub mpReturnLinkAndFileNameAccordintToPrjTypeAsync(ByVal prjtype As String)
            Me.mpReturnLinkAndFileNameAccordintToPrjTypeAsync(prjtype, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnLinkAndFileNameAccordintToPrjTypeAsync(ByVal prjtype As String, ByVal userState As Object)
            If (Me.mpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted Is Nothing) Then
                Me.mpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted = AddressOf Me.OnmpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted
            End If
            Me.InvokeAsync("mpReturnLinkAndFileNameAccordintToPrjType", New Object() {prjtype}, Me.mpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnLinkAndFileNameAccordintToPrjTypeCompleted(Me, New mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The answer is a single string, and telling a valid licence from an invalid one is left
        ''' to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpCheckLicenceAndReturnPRjType", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpCheckLicenceAndReturnPRjType(ByVal licno As String) As String
            Dim results() As Object = Me.Invoke("mpCheckLicenceAndReturnPRjType", New Object() {licno})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpCheckLicenceAndReturnPRjTypeAsync(ByVal licno As String)
            Me.mpCheckLicenceAndReturnPRjTypeAsync(licno, Nothing)
        End Sub
        
        Public Overloads Sub mpCheckLicenceAndReturnPRjTypeAsync(ByVal licno As String, ByVal userState As Object)
            If (Me.mpCheckLicenceAndReturnPRjTypeOperationCompleted Is Nothing) Then
                Me.mpCheckLicenceAndReturnPRjTypeOperationCompleted = AddressOf Me.OnmpCheckLicenceAndReturnPRjTypeOperationCompleted
            End If
            Me.InvokeAsync("mpCheckLicenceAndReturnPRjType", New Object() {licno}, Me.mpCheckLicenceAndReturnPRjTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpCheckLicenceAndReturnPRjTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpCheckLicenceAndReturnPRjTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpCheckLicenceAndReturnPRjTypeCompleted(Me, New mpCheckLicenceAndReturnPRjTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The allowance comes back as a string, so any numeric use needs a conversion that handles
        ''' unexpected text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnSMSAllot", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnSMSAllot(ByVal clientsno As String) As String
            Dim results() As Object = Me.Invoke("mpReturnSMSAllot", New Object() {clientsno})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnSMSAllotAsync(ByVal clientsno As String)
            Me.mpReturnSMSAllotAsync(clientsno, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnSMSAllotAsync(ByVal clientsno As String, ByVal userState As Object)
            If (Me.mpReturnSMSAllotOperationCompleted Is Nothing) Then
                Me.mpReturnSMSAllotOperationCompleted = AddressOf Me.OnmpReturnSMSAllotOperationCompleted
            End If
            Me.InvokeAsync("mpReturnSMSAllot", New Object() {clientsno}, Me.mpReturnSMSAllotOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnSMSAllotOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnSMSAllotCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnSMSAllotCompleted(Me, New mpReturnSMSAllotCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The same wrapped-element rules apply. The argument is sent under the element name
        ''' mpLicenseNoORGUIDNo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnEcomWebsite", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnEcomWebsite(ByVal mpLicenseNoORGUIDNo As String) As String
            Dim results() As Object = Me.Invoke("mpReturnEcomWebsite", New Object() {mpLicenseNoORGUIDNo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnEcomWebsiteAsync(ByVal mpLicenseNoORGUIDNo As String)
            Me.mpReturnEcomWebsiteAsync(mpLicenseNoORGUIDNo, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnEcomWebsiteAsync(ByVal mpLicenseNoORGUIDNo As String, ByVal userState As Object)
            If (Me.mpReturnEcomWebsiteOperationCompleted Is Nothing) Then
                Me.mpReturnEcomWebsiteOperationCompleted = AddressOf Me.OnmpReturnEcomWebsiteOperationCompleted
            End If
            Me.InvokeAsync("mpReturnEcomWebsite", New Object() {mpLicenseNoORGUIDNo}, Me.mpReturnEcomWebsiteOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnEcomWebsiteOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnEcomWebsiteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnEcomWebsiteCompleted(Me, New mpReturnEcomWebsiteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five string arguments go out as five child elements named after the parameters below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asGetOTP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asGetOTP(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String) As String
            ' All five arguments are strings, so an order slip here compiles cleanly. Each value
            ' would then be sent under the wrong element, and the service would read it as a
            ' different field.
            Dim results() As Object = Me.Invoke("asGetOTP", New Object() {asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asGetOTPAsync(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String)
            Me.asGetOTPAsync(asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator, Nothing)
        End Sub
        
        Public Overloads Sub asGetOTPAsync(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String, ByVal userState As Object)
            If (Me.asGetOTPOperationCompleted Is Nothing) Then
                Me.asGetOTPOperationCompleted = AddressOf Me.OnasGetOTPOperationCompleted
            End If
            Me.InvokeAsync("asGetOTP", New Object() {asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator}, Me.asGetOTPOperationCompleted, userState)
        End Sub
        
        Private Sub OnasGetOTPOperationCompleted(ByVal arg As Object)
            ' An OTP reply with no subscriber is lost, and this client keeps no copy of it.
            If (Not (Me.asGetOTPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asGetOTPCompleted(Me, New asGetOTPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The byte array is sent as base64 text inside the SOAP body, so the request grows to
        ''' about four thirds of the file size. For example, a 3,000,000-byte file becomes 4,000,000
        ''' characters before the envelope is added. The whole file is built into one request rather
        ''' than streamed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/dmUploadXMLFileToWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function dmUploadXMLFileToWeb(ByVal fileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal fileByte() As Byte, ByVal licNo As String) As String
            ' Values are matched to parameters by position. Swapping fileName and licNo here would
            ' still compile, but each value would go out under the other's element name.
            Dim results() As Object = Me.Invoke("dmUploadXMLFileToWeb", New Object() {fileName, fileByte, licNo})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This passes Nothing as userState. Several uploads started this way cannot be matched to
        ''' their completions by state object.
        ''' </summary>
        Public Overloads Sub dmUploadXMLFileToWebAsync(ByVal fileName As String, ByVal fileByte() As Byte, ByVal licNo As String)
            Me.dmUploadXMLFileToWebAsync(fileName, fileByte, licNo, Nothing)
        End Sub
        
        ''' <summary>
        ''' The same encoding growth as the blocking upload applies.
        ''' </summary>
        Public Overloads Sub dmUploadXMLFileToWebAsync(ByVal fileName As String, ByVal fileByte() As Byte, ByVal licNo As String, ByVal userState As Object)
            If (Me.dmUploadXMLFileToWebOperationCompleted Is Nothing) Then
                Me.dmUploadXMLFileToWebOperationCompleted = AddressOf Me.OndmUploadXMLFileToWebOperationCompleted
            End If
            Me.InvokeAsync("dmUploadXMLFileToWeb", New Object() {fileName, fileByte, licNo}, Me.dmUploadXMLFileToWebOperationCompleted, userState)
        End Sub
        
        Private Sub OndmUploadXMLFileToWebOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the upload's outcome, success text or error alike, is dropped.
            If (Not (Me.dmUploadXMLFileToWebCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent dmUploadXMLFileToWebCompleted(Me, New dmUploadXMLFileToWebCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply arrives as base64 text and is decoded into a single array, so the whole file
        ''' sits in memory once this returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/dmAutoDownloadXmlFileToWnd", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function dmAutoDownloadXmlFileToWnd(ByVal licno As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Invoke looks up the method by this string, so it must match the function name
            ' exactly.
            Dim results() As Object = Me.Invoke("dmAutoDownloadXmlFileToWnd", New Object() {licno})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub dmAutoDownloadXmlFileToWndAsync(ByVal licno As String)
            Me.dmAutoDownloadXmlFileToWndAsync(licno, Nothing)
        End Sub
        
        Public Overloads Sub dmAutoDownloadXmlFileToWndAsync(ByVal licno As String, ByVal userState As Object)
            If (Me.dmAutoDownloadXmlFileToWndOperationCompleted Is Nothing) Then
                Me.dmAutoDownloadXmlFileToWndOperationCompleted = AddressOf Me.OndmAutoDownloadXmlFileToWndOperationCompleted
            End If
            Me.InvokeAsync("dmAutoDownloadXmlFileToWnd", New Object() {licno}, Me.dmAutoDownloadXmlFileToWndOperationCompleted, userState)
        End Sub
        
        Private Sub OndmAutoDownloadXmlFileToWndOperationCompleted(ByVal arg As Object)
            ' With no handler, the downloaded bytes and any error are discarded.
            If (Not (Me.dmAutoDownloadXmlFileToWndCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent dmAutoDownloadXmlFileToWndCompleted(Me, New dmAutoDownloadXmlFileToWndCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This and the three table-detail calls that follow share one signature but are separate
        ''' service operations. The method name alone picks which one runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetails(ByVal licno As String, ByVal tablename As String) As String
            ' licno and tablename go out in this order under their own element names.
            Dim results() As Object = Me.Invoke("mpReturnTableDetails", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsAsync(licno, tablename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsOperationCompleted = AddressOf Me.OnmpReturnTableDetailsOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetails", New Object() {licno, tablename}, Me.mpReturnTableDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsCompleted(Me, New mpReturnTableDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A separate operation with the same arguments as mpReturnTableDetails. Only the method
        ''' name and action differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsMoney", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsMoney(ByVal licno As String, ByVal tablename As String) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsMoney", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsMoneyAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsMoneyAsync(licno, tablename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsMoneyAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsMoneyOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsMoneyOperationCompleted = AddressOf Me.OnmpReturnTableDetailsMoneyOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsMoney", New Object() {licno, tablename}, Me.mpReturnTableDetailsMoneyOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsMoneyOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsMoneyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsMoneyCompleted(Me, New mpReturnTableDetailsMoneyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A separate operation again, reached only through its own action and method name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsPurchase", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsPurchase(ByVal licno As String, ByVal tablename As String) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsPurchase", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsPurchaseAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsPurchaseAsync(licno, tablename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsPurchaseAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsPurchaseOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsPurchaseOperationCompleted = AddressOf Me.OnmpReturnTableDetailsPurchaseOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsPurchase", New Object() {licno, tablename}, Me.mpReturnTableDetailsPurchaseOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsPurchaseOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsPurchaseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsPurchaseCompleted(Me, New mpReturnTableDetailsPurchaseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The same two arguments and the same wrapped layout, sent to a fourth distinct operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsTransferin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsTransferin(ByVal licno As String, ByVal tablename As String) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsTransferin", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsTransferinAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsTransferinAsync(licno, tablename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsTransferinAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsTransferinOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsTransferinOperationCompleted = AddressOf Me.OnmpReturnTableDetailsTransferinOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsTransferin", New Object() {licno, tablename}, Me.mpReturnTableDetailsTransferinOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
