Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telsavia
    
    Partial Public Class pmsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The two argument values are matched to the service's wrapped parameters by position.
        ''' Keep this order and count in step with the service method of the same name.
        ''' </summary>
        Public Overloads Sub asReturnMessageForClientAsync(ByVal asProductId As String, ByVal asDate As String, ByVal userState As Object)
            ' The completion delegate is created on the first async call and kept in a field for
            ' reuse. Every later call, whatever its userState, goes through the same handler.
            If (Me.asReturnMessageForClientOperationCompleted Is Nothing) Then
                Me.asReturnMessageForClientOperationCompleted = AddressOf Me.OnasReturnMessageForClientOperationCompleted
            End If
            ' InvokeAsync returns at once, and the completion delegate runs later. Under the
            ' event-based async pattern the completion is raised on the SynchronizationContext
            ' captured here, so a caller on a UI thread gets its event back on that thread. Errors
            ' and cancellation do not throw at this point; they travel in the event arguments.
            Me.InvokeAsync("asReturnMessageForClient", New Object() {asProductId, asDate}, Me.asReturnMessageForClientOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnMessageForClientOperationCompleted(ByVal arg As Object)
            ' If no handler is attached when the call finishes, the result and any error are
            ' dropped without notice. Subscribe to the Completed event before starting the call,
            ' not after.
            If (Not (Me.asReturnMessageForClientCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass straight through from the base
                ' class. When Error is set, treat the result slot as having no value and check
                ' Error before reading a result.
                RaiseEvent asReturnMessageForClientCompleted(Me, New asReturnMessageForClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAPAction URI, request namespace and response namespace must match the service's
        ''' binding exactly, or the server will not route the call. Wrapped style puts the
        ''' parameters inside an element named after the operation, so parameter names also take
        ''' part in the contract.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReadValidSMSGatewayLink", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReadValidSMSGatewayLink(ByVal filename As String) As String
            ' Invoke finds the method to call by the name given here, reads its SOAP attribute and
            ' parameter list, and blocks until a response or a timeout. If this method is renamed
            ' without changing the string, it breaks at run time, not at compile time. A SOAP
            ' fault comes back as a SoapException, and a transport failure as a WebException.
            Dim results() As Object = Me.Invoke("mpReadValidSMSGatewayLink", New Object() {filename})
            ' A Nothing result stays Nothing after this cast, so callers must handle a missing
            ' string as well as an empty one.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReadValidSMSGatewayLinkAsync(ByVal filename As String)
            ' This overload passes Nothing as userState, so the completed event cannot tell such
            ' calls apart by state. Use the other overload to correlate several outstanding calls.
            Me.mpReadValidSMSGatewayLinkAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub mpReadValidSMSGatewayLinkAsync(ByVal filename As String, ByVal userState As Object)
            If (Me.mpReadValidSMSGatewayLinkOperationCompleted Is Nothing) Then
                Me.mpReadValidSMSGatewayLinkOperationCompleted = AddressOf Me.OnmpReadValidSMSGatewayLinkOperationCompleted
            End If
            Me.InvokeAsync("mpReadValidSMSGatewayLink", New Object() {filename}, Me.mpReadValidSMSGatewayLinkOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReadValidSMSGatewayLinkOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReadValidSMSGatewayLinkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReadValidSMSGatewayLinkCompleted(Me, New mpReadValidSMSGatewayLinkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpSendSMSAndMailFromClient", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpSendSMSAndMailFromClient(ByVal mobile As String, ByVal smstext As String, ByVal sendSMS As Integer) As String
            ' Argument order must stay mobile, smstext, sendSMS to match the declared parameters
            ' that Invoke serializes against.
            Dim results() As Object = Me.Invoke("mpSendSMSAndMailFromClient", New Object() {mobile, smstext, sendSMS})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpSendSMSAndMailFromClientAsync(ByVal mobile As String, ByVal smstext As String, ByVal sendSMS As Integer)
            Me.mpSendSMSAndMailFromClientAsync(mobile, smstext, sendSMS, Nothing)
        End Sub
        
        Public Overloads Sub mpSendSMSAndMailFromClientAsync(ByVal mobile As String, ByVal smstext As String, ByVal sendSMS As Integer, ByVal userState As Object)
            If (Me.mpSendSMSAndMailFromClientOperationCompleted Is Nothing) Then
                Me.mpSendSMSAndMailFromClientOperationCompleted = AddressOf Me.OnmpSendSMSAndMailFromClientOperationCompleted
            End If
            Me.InvokeAsync("mpSendSMSAndMailFromClient", New Object() {mobile, smstext, sendSMS}, Me.mpSendSMSAndMailFromClientOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpSendSMSAndMailFromClientOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpSendSMSAndMailFromClientCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpSendSMSAndMailFromClientCompleted(Me, New mpSendSMSAndMailFromClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnOneSMSAllotmentDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnOneSMSAllotmentDetail(ByVal id As String) As String
            Dim results() As Object = Me.Invoke("mpReturnOneSMSAllotmentDetail", New Object() {id})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnOneSMSAllotmentDetailAsync(ByVal id As String)
            Me.mpReturnOneSMSAllotmentDetailAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnOneSMSAllotmentDetailAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnOneSMSAllotmentDetailOperationCompleted Is Nothing) Then
                Me.mpReturnOneSMSAllotmentDetailOperationCompleted = AddressOf Me.OnmpReturnOneSMSAllotmentDetailOperationCompleted
            End If
            Me.InvokeAsync("mpReturnOneSMSAllotmentDetail", New Object() {id}, Me.mpReturnOneSMSAllotmentDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnOneSMSAllotmentDetailOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnOneSMSAllotmentDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnOneSMSAllotmentDetailCompleted(Me, New mpReturnOneSMSAllotmentDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnAllSMSAllotmentDetail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnAllSMSAllotmentDetail(ByVal id As String) As Object
            Dim results() As Object = Me.Invoke("mpReturnAllSMSAllotmentDetail", New Object() {id})
            Return results(0)
        End Function
        
        Public Overloads Sub mpReturnAllSMSAllotmentDetailAsync(ByVal id As String)
            Me.mpReturnAllSMSAllotmentDetailAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnAllSMSAllotmentDetailAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnAllSMSAllotmentDetailOperationCompleted Is Nothing) Then
                Me.mpReturnAllSMSAllotmentDetailOperationCompleted = AddressOf Me.OnmpReturnAllSMSAllotmentDetailOperationCompleted
            End If
            Me.InvokeAsync("mpReturnAllSMSAllotmentDetail", New Object() {id}, Me.mpReturnAllSMSAllotmentDetailOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnAllSMSAllotmentDetailOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnAllSMSAllotmentDetailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnAllSMSAllotmentDetailCompleted(Me, New mpReturnAllSMSAllotmentDetailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTotalNoOfSmsRemain", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTotalNoOfSmsRemain(ByVal id As String) As Object
            Dim results() As Object = Me.Invoke("mpReturnTotalNoOfSmsRemain", New Object() {id})
            Return results(0)
        End Function
        
        Public Overloads Sub mpReturnTotalNoOfSmsRemainAsync(ByVal id As String)
            Me.mpReturnTotalNoOfSmsRemainAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTotalNoOfSmsRemainAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnTotalNoOfSmsRemainOperationCompleted Is Nothing) Then
                Me.mpReturnTotalNoOfSmsRemainOperationCompleted = AddressOf Me.OnmpReturnTotalNoOfSmsRemainOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTotalNoOfSmsRemain", New Object() {id}, Me.mpReturnTotalNoOfSmsRemainOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTotalNoOfSmsRemainOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTotalNoOfSmsRemainCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTotalNoOfSmsRemainCompleted(Me, New mpReturnTotalNoOfSmsRemainCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTotalNoOfSmsUsed", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTotalNoOfSmsUsed(ByVal id As String) As Object
            Dim results() As Object = Me.Invoke("mpReturnTotalNoOfSmsUsed", New Object() {id})
            Return results(0)
        End Function
        
        Public Overloads Sub mpReturnTotalNoOfSmsUsedAsync(ByVal id As String)
            Me.mpReturnTotalNoOfSmsUsedAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTotalNoOfSmsUsedAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnTotalNoOfSmsUsedOperationCompleted Is Nothing) Then
                Me.mpReturnTotalNoOfSmsUsedOperationCompleted = AddressOf Me.OnmpReturnTotalNoOfSmsUsedOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTotalNoOfSmsUsed", New Object() {id}, Me.mpReturnTotalNoOfSmsUsedOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTotalNoOfSmsUsedOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTotalNoOfSmsUsedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTotalNoOfSmsUsedCompleted(Me, New mpReturnTotalNoOfSmsUsedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTotalNoOfSmsAllocated", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTotalNoOfSmsAllocated(ByVal id As String) As Object
            Dim results() As Object = Me.Invoke("mpReturnTotalNoOfSmsAllocated", New Object() {id})
            Return results(0)
        End Function
        
        Public Overloads Sub mpReturnTotalNoOfSmsAllocatedAsync(ByVal id As String)
            Me.mpReturnTotalNoOfSmsAllocatedAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTotalNoOfSmsAllocatedAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnTotalNoOfSmsAllocatedOperationCompleted Is Nothing) Then
                Me.mpReturnTotalNoOfSmsAllocatedOperationCompleted = AddressOf Me.OnmpReturnTotalNoOfSmsAllocatedOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTotalNoOfSmsAllocated", New Object() {id}, Me.mpReturnTotalNoOfSmsAllocatedOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTotalNoOfSmsAllocatedOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTotalNoOfSmsAllocatedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTotalNoOfSmsAllocatedCompleted(Me, New mpReturnTotalNoOfSmsAllocatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTotalNoOfSmsConsumed", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTotalNoOfSmsConsumed(ByVal id As String) As Object
            Dim results() As Object = Me.Invoke("mpReturnTotalNoOfSmsConsumed", New Object() {id})
            Return results(0)
        End Function
        
        Public Overloads Sub mpReturnTotalNoOfSmsConsumedAsync(ByVal id As String)
            Me.mpReturnTotalNoOfSmsConsumedAsync(id, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTotalNoOfSmsConsumedAsync(ByVal id As String, ByVal userState As Object)
            If (Me.mpReturnTotalNoOfSmsConsumedOperationCompleted Is Nothing) Then
                Me.mpReturnTotalNoOfSmsConsumedOperationCompleted = AddressOf Me.OnmpReturnTotalNoOfSmsConsumedOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTotalNoOfSmsConsumed", New Object() {id}, Me.mpReturnTotalNoOfSmsConsumedOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTotalNoOfSmsConsumedOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTotalNoOfSmsConsumedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTotalNoOfSmsConsumedCompleted(Me, New mpReturnTotalNoOfSmsConsumedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asGetFileUploadInformationForDesktop", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asGetFileUploadInformationForDesktop() As String
            ' An array with upper bound -1 has zero elements. This is how a call with no
            ' parameters is sent; passing Nothing instead would not describe an empty parameter
            ' list.
            Dim results() As Object = Me.Invoke("asGetFileUploadInformationForDesktop", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asGetFileUploadInformationForDesktopAsync()
            Me.asGetFileUploadInformationForDesktopAsync(Nothing)
        End Sub
        
        Public Overloads Sub asGetFileUploadInformationForDesktopAsync(ByVal userState As Object)
            If (Me.asGetFileUploadInformationForDesktopOperationCompleted Is Nothing) Then
                Me.asGetFileUploadInformationForDesktopOperationCompleted = AddressOf Me.OnasGetFileUploadInformationForDesktopOperationCompleted
            End If
            ' Uses the same empty parameter array as the synchronous form, so the async and sync
            ' calls send identical requests.
            Me.InvokeAsync("asGetFileUploadInformationForDesktop", New Object(-1) {}, Me.asGetFileUploadInformationForDesktopOperationCompleted, userState)
        End Sub
        
        Private Sub OnasGetFileUploadInformationForDesktopOperationCompleted(ByVal arg As Object)
            If (Not (Me.asGetFileUploadInformationForDesktopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asGetFileUploadInformationForDesktopCompleted(Me, New asGetFileUploadInformationForDesktopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asSendMailFromClient", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asSendMailFromClient(ByVal Subject As String, ByVal Matter As String, ByVal ClientEmailId As String, ByVal PartyName As String) As Object
            ' The four values bind by position to Subject, Matter, ClientEmailId and PartyName.
            ' Reordering them here would send each value under the wrong element.
            Dim results() As Object = Me.Invoke("asSendMailFromClient", New Object() {Subject, Matter, ClientEmailId, PartyName})
            Return results(0)
        End Function
        
        Public Overloads Sub asSendMailFromClientAsync(ByVal Subject As String, ByVal Matter As String, ByVal ClientEmailId As String, ByVal PartyName As String)
            Me.asSendMailFromClientAsync(Subject, Matter, ClientEmailId, PartyName, Nothing)
        End Sub
        
        Public Overloads Sub asSendMailFromClientAsync(ByVal Subject As String, ByVal Matter As String, ByVal ClientEmailId As String, ByVal PartyName As String, ByVal userState As Object)
            If (Me.asSendMailFromClientOperationCompleted Is Nothing) Then
                Me.asSendMailFromClientOperationCompleted = AddressOf Me.OnasSendMailFromClientOperationCompleted
            End If
            Me.InvokeAsync("asSendMailFromClient", New Object() {Subject, Matter, ClientEmailId, PartyName}, Me.asSendMailFromClientOperationCompleted, userState)
        End Sub
        
        Private Sub OnasSendMailFromClientOperationCompleted(ByVal arg As Object)
            If (Not (Me.asSendMailFromClientCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asSendMailFromClientCompleted(Me, New asSendMailFromClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asUploadFileOnServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asUploadFileOnServer(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String) As String
            Dim results() As Object = Me.Invoke("asUploadFileOnServer", New Object() {asFileInBinaryFormat, asFileName})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asUploadFileOnServerAsync(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String)
            Me.asUploadFileOnServerAsync(asFileInBinaryFormat, asFileName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array is taken by reference and serialized only when the request is written.
        ''' Changing its contents before the call completes can change what is sent.
        ''' </summary>
        Public Overloads Sub asUploadFileOnServerAsync(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal userState As Object)
            If (Me.asUploadFileOnServerOperationCompleted Is Nothing) Then
                Me.asUploadFileOnServerOperationCompleted = AddressOf Me.OnasUploadFileOnServerOperationCompleted
            End If
            Me.InvokeAsync("asUploadFileOnServer", New Object() {asFileInBinaryFormat, asFileName}, Me.asUploadFileOnServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnasUploadFileOnServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.asUploadFileOnServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asUploadFileOnServerCompleted(Me, New asUploadFileOnServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asSendSMSFromClientInvoices", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asSendSMSFromClientInvoices(ByVal mobile As String, ByVal smstext As String) As String
            Dim results() As Object = Me.Invoke("asSendSMSFromClientInvoices", New Object() {mobile, smstext})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asSendSMSFromClientInvoicesAsync(ByVal mobile As String, ByVal smstext As String)
            Me.asSendSMSFromClientInvoicesAsync(mobile, smstext, Nothing)
        End Sub
        
        Public Overloads Sub asSendSMSFromClientInvoicesAsync(ByVal mobile As String, ByVal smstext As String, ByVal userState As Object)
            If (Me.asSendSMSFromClientInvoicesOperationCompleted Is Nothing) Then
                Me.asSendSMSFromClientInvoicesOperationCompleted = AddressOf Me.OnasSendSMSFromClientInvoicesOperationCompleted
            End If
            Me.InvokeAsync("asSendSMSFromClientInvoices", New Object() {mobile, smstext}, Me.asSendSMSFromClientInvoicesOperationCompleted, userState)
        End Sub
        
        Private Sub OnasSendSMSFromClientInvoicesOperationCompleted(ByVal arg As Object)
            If (Not (Me.asSendSMSFromClientInvoicesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asSendSMSFromClientInvoicesCompleted(Me, New asSendSMSFromClientInvoicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asGetMaxLimitOFSMSForCPanel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asGetMaxLimitOFSMSForCPanel() As Integer
            Dim results() As Object = Me.Invoke("asGetMaxLimitOFSMSForCPanel", New Object(-1) {})
            ' Option Strict Off allows this late conversion. A Nothing result converts to 0 under
            ' VB rules, so a zero limit cannot be told apart from no value here.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub asGetMaxLimitOFSMSForCPanelAsync()
            Me.asGetMaxLimitOFSMSForCPanelAsync(Nothing)
        End Sub
        
        Public Overloads Sub asGetMaxLimitOFSMSForCPanelAsync(ByVal userState As Object)
            If (Me.asGetMaxLimitOFSMSForCPanelOperationCompleted Is Nothing) Then
                Me.asGetMaxLimitOFSMSForCPanelOperationCompleted = AddressOf Me.OnasGetMaxLimitOFSMSForCPanelOperationCompleted
            End If
            Me.InvokeAsync("asGetMaxLimitOFSMSForCPanel", New Object(-1) {}, Me.asGetMaxLimitOFSMSForCPanelOperationCompleted, userState)
        End Sub
        
        Private Sub OnasGetMaxLimitOFSMSForCPanelOperationCompleted(ByVal arg As Object)
            If (Not (Me.asGetMaxLimitOFSMSForCPanelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asGetMaxLimitOFSMSForCPanelCompleted(Me, New asGetMaxLimitOFSMSForCPanelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asSaveSMSHistory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub asSaveSMSHistory(ByVal RegNo As String, ByVal MobileNo As String, ByVal SMSText As String, ByVal SMSFrom As String, ByVal FromComputer As String, ByVal OperatorName As String)
            ' The six values bind by position to RegNo, MobileNo, SMSText, SMSFrom, FromComputer
            ' and OperatorName. No async form of this call is declared here, so it always blocks
            ' the calling thread.
            Me.Invoke("asSaveSMSHistory", New Object() {RegNo, MobileNo, SMSText, SMSFrom, FromComputer, OperatorName})
        End Sub
        
    End Class
    
End Namespace
