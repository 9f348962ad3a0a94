Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telsavia
    
    Partial Public Class pmsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsAllOth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsAllOth(ByVal licno As String, ByVal filename As String, ByVal tablename As String, ByVal stind As Integer) As String
            ' The name passed to Invoke must match this method's name, because the base class
            ' looks up the SOAP action and message layout by that name. The array must list the
            ' arguments in parameter order. Under the wrapped literal style the parameter names
            ' become the XML element names, so renaming licno, filename, tablename or stind
            ' changes the request the server receives.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsAllOth", New Object() {licno, filename, tablename, stind})
            ' The single return value sits in slot 0. With Option Strict Off, CType converts it to
            ' String, and a nil result element gives Nothing rather than an error.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsAllOthAsync(ByVal licno As String, ByVal filename As String, ByVal tablename As String, ByVal stind As Integer)
            ' Passing Nothing as userState puts this call on the instance-wide shared key, so only
            ' one such call can be pending on this proxy at a time, across all operations.
            Me.mpReturnTableDetailsAllOthAsync(licno, filename, tablename, stind, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsAllOthAsync(ByVal licno As String, ByVal filename As String, ByVal tablename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsAllOthOperationCompleted Is Nothing) Then
                ' The delegate is created on first use and cached in the field, so later
                ' background calls of this operation reuse it instead of allocating a new one.
                Me.mpReturnTableDetailsAllOthOperationCompleted = AddressOf Me.OnmpReturnTableDetailsAllOthOperationCompleted
            End If
            ' InvokeAsync returns at once. The base class tracks each pending call by its
            ' userState and treats Nothing as one shared key for every operation on this instance.
            ' Starting a second background call of any operation while another call with the same
            ' userState is still pending raises an exception. Callers that run calls side by side
            ' must therefore give each one its own userState. The same value is the key that
            ' CancelAsync takes to cancel this call.
            Me.InvokeAsync("mpReturnTableDetailsAllOth", New Object() {licno, filename, tablename, stind}, Me.mpReturnTableDetailsAllOthOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsAllOthOperationCompleted(ByVal arg As Object)
            ' This checks the event's backing field, so no event args are built when nobody
            ' listens. A finished call with no handler is dropped, and so is any error it carried.
            If (Not (Me.mpReturnTableDetailsAllOthCompletedEvent) Is Nothing) Then
                ' The base class hands the completion state back as Object. The cast holds only
                ' because InvokeAsync always passes InvokeCompletedEventArgs to this callback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation are not thrown on this path. They arrive in
                ' invokeArgs.Error and invokeArgs.Cancelled, so handlers must check them before
                ' using the result. The completion is posted through the synchronization context
                ' captured when the call started, which in a Windows Forms app is the UI thread.
                RaiseEvent mpReturnTableDetailsAllOthCompleted(Me, New mpReturnTableDetailsAllOthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpAdminNotificationToXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpAdminNotificationToXML(ByVal licno As String, ByVal notificationdetail As String) As String
            ' The blocking form waits until the server replies or the request fails. A SOAP fault
            ' surfaces here as SoapException and a transport failure as WebException, whereas the
            ' background form reports both through invokeArgs.Error.
            Dim results() As Object = Me.Invoke("mpAdminNotificationToXML", New Object() {licno, notificationdetail})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpAdminNotificationToXMLAsync(ByVal licno As String, ByVal notificationdetail As String)
            Me.mpAdminNotificationToXMLAsync(licno, notificationdetail, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpAdminNotificationToXMLAsync(ByVal licno As String, ByVal notificationdetail As String, ByVal userState As Object)
            If (Me.mpAdminNotificationToXMLOperationCompleted Is Nothing) Then
                Me.mpAdminNotificationToXMLOperationCompleted = AddressOf Me.OnmpAdminNotificationToXMLOperationCompleted
            End If
            Me.InvokeAsync("mpAdminNotificationToXML", New Object() {licno, notificationdetail}, Me.mpAdminNotificationToXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpAdminNotificationToXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpAdminNotificationToXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpAdminNotificationToXMLCompleted(Me, New mpAdminNotificationToXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpOrderNotificationToXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpOrderNotificationToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
            ' orddetail and orddetail_ differ only by the underscore. Because parameter names
            ' become element names, they go out as two distinct elements in this order, and
            ' swapping the arguments swaps which element each value lands in.
            Dim results() As Object = Me.Invoke("mpOrderNotificationToXML", New Object() {licno, orddetail, orddetail_})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpOrderNotificationToXMLAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String)
            Me.mpOrderNotificationToXMLAsync(licno, orddetail, orddetail_, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpOrderNotificationToXMLAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String, ByVal userState As Object)
            If (Me.mpOrderNotificationToXMLOperationCompleted Is Nothing) Then
                Me.mpOrderNotificationToXMLOperationCompleted = AddressOf Me.OnmpOrderNotificationToXMLOperationCompleted
            End If
            Me.InvokeAsync("mpOrderNotificationToXML", New Object() {licno, orddetail, orddetail_}, Me.mpOrderNotificationToXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpOrderNotificationToXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpOrderNotificationToXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpOrderNotificationToXMLCompleted(Me, New mpOrderNotificationToXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/dmFetchUpdateInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function dmFetchUpdateInfo() As DataTable
            ' New Object(-1) {} has an upper bound of -1, so it holds zero elements, which is the
            ' empty argument list for this operation.
            Dim results() As Object = Me.Invoke("dmFetchUpdateInfo", New Object(-1) {})
            ' The DataTable is read back from the schema and rows in the response. A nil result
            ' casts to Nothing, so callers must check it before reading Rows.
            Return CType(results(0),DataTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub dmFetchUpdateInfoAsync()
            Me.dmFetchUpdateInfoAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub dmFetchUpdateInfoAsync(ByVal userState As Object)
            If (Me.dmFetchUpdateInfoOperationCompleted Is Nothing) Then
                Me.dmFetchUpdateInfoOperationCompleted = AddressOf Me.OndmFetchUpdateInfoOperationCompleted
            End If
            ' Even with no arguments, the call uses the Nothing key when reached through the short
            ' overload, so it can clash with any other pending call on this instance.
            Me.InvokeAsync("dmFetchUpdateInfo", New Object(-1) {}, Me.dmFetchUpdateInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OndmFetchUpdateInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.dmFetchUpdateInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent dmFetchUpdateInfoCompleted(Me, New dmFetchUpdateInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSGetRemainingSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSGetRemainingSMS(ByVal asPartyReg As String) As String
            ' The answer comes back as a String, not a number, so a caller that parses it must
            ' cope with text that is not numeric.
            Dim results() As Object = Me.Invoke("asWSGetRemainingSMS", New Object() {asPartyReg})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSGetRemainingSMSAsync(ByVal asPartyReg As String)
            Me.asWSGetRemainingSMSAsync(asPartyReg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSGetRemainingSMSAsync(ByVal asPartyReg As String, ByVal userState As Object)
            If (Me.asWSGetRemainingSMSOperationCompleted Is Nothing) Then
                Me.asWSGetRemainingSMSOperationCompleted = AddressOf Me.OnasWSGetRemainingSMSOperationCompleted
            End If
            Me.InvokeAsync("asWSGetRemainingSMS", New Object() {asPartyReg}, Me.asWSGetRemainingSMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSGetRemainingSMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSGetRemainingSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSGetRemainingSMSCompleted(Me, New asWSGetRemainingSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSCheckServices_G290515", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSCheckServices_G290515(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
            ' This, asWSCheckServices and asWSCheckServices_G180914 take the same four arguments
            ' but name different server operations, both in the SOAP action and in the string
            ' passed to Invoke. Which one is called decides which server operation runs. The
            ' attribute and the Invoke name must stay in step.
            Dim results() As Object = Me.Invoke("asWSCheckServices_G290515", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity})
            ' asServiceType and asCheckRegistrationValidity are boxed into the array, and their
            ' Integer and Boolean types fix the XML types sent. asCurrentDate is plain text, so no
            ' date format is enforced on this side.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServices_G290515Async(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean)
            Me.asWSCheckServices_G290515Async(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServices_G290515Async(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean, ByVal userState As Object)
            If (Me.asWSCheckServices_G290515OperationCompleted Is Nothing) Then
                Me.asWSCheckServices_G290515OperationCompleted = AddressOf Me.OnasWSCheckServices_G290515OperationCompleted
            End If
            Me.InvokeAsync("asWSCheckServices_G290515", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity}, Me.asWSCheckServices_G290515OperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSCheckServices_G290515OperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSCheckServices_G290515CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSCheckServices_G290515Completed(Me, New asWSCheckServices_G290515CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSCheckServices", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSCheckServices(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
            ' This takes the same arguments as the suffixed variants. The rules on parameter
            ' names, order and the Invoke name apply here as well.
            Dim results() As Object = Me.Invoke("asWSCheckServices", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServicesAsync(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean)
            Me.asWSCheckServicesAsync(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServicesAsync(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean, ByVal userState As Object)
            If (Me.asWSCheckServicesOperationCompleted Is Nothing) Then
                Me.asWSCheckServicesOperationCompleted = AddressOf Me.OnasWSCheckServicesOperationCompleted
            End If
            Me.InvokeAsync("asWSCheckServices", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity}, Me.asWSCheckServicesOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSCheckServicesOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSCheckServicesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSCheckServicesCompleted(Me, New asWSCheckServicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSCheckServices_G180914", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSCheckServices_G180914(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean) As String
            Dim results() As Object = Me.Invoke("asWSCheckServices_G180914", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServices_G180914Async(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean)
            Me.asWSCheckServices_G180914Async(asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSCheckServices_G180914Async(ByVal asServiceType As Integer, ByVal asPartyReg As String, ByVal asCurrentDate As String, ByVal asCheckRegistrationValidity As Boolean, ByVal userState As Object)
            If (Me.asWSCheckServices_G180914OperationCompleted Is Nothing) Then
                Me.asWSCheckServices_G180914OperationCompleted = AddressOf Me.OnasWSCheckServices_G180914OperationCompleted
            End If
            Me.InvokeAsync("asWSCheckServices_G180914", New Object() {asServiceType, asPartyReg, asCurrentDate, asCheckRegistrationValidity}, Me.asWSCheckServices_G180914OperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSCheckServices_G180914OperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSCheckServices_G180914CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSCheckServices_G180914Completed(Me, New asWSCheckServices_G180914CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSSendClientSMS_030715", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSSendClientSMS_030715(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
            ' This, asWSSendClientSMS and asWSSendClientSMSPROMOTIONAL share one signature but are
            ' separate server operations. asMobileNo, asMessageToSend and asClientURL are sent
            ' exactly as given, with no checking or trimming on this side.
            Dim results() As Object = Me.Invoke("asWSSendClientSMS_030715", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMS_030715Async(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String)
            Me.asWSSendClientSMS_030715Async(asPartyReg, asMobileNo, asMessageToSend, asClientURL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMS_030715Async(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String, ByVal userState As Object)
            If (Me.asWSSendClientSMS_030715OperationCompleted Is Nothing) Then
                Me.asWSSendClientSMS_030715OperationCompleted = AddressOf Me.OnasWSSendClientSMS_030715OperationCompleted
            End If
            Me.InvokeAsync("asWSSendClientSMS_030715", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL}, Me.asWSSendClientSMS_030715OperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSSendClientSMS_030715OperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSSendClientSMS_030715CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSSendClientSMS_030715Completed(Me, New asWSSendClientSMS_030715CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSSendClientSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSSendClientSMS(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
            Dim results() As Object = Me.Invoke("asWSSendClientSMS", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMSAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String)
            Me.asWSSendClientSMSAsync(asPartyReg, asMobileNo, asMessageToSend, asClientURL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMSAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String, ByVal userState As Object)
            If (Me.asWSSendClientSMSOperationCompleted Is Nothing) Then
                Me.asWSSendClientSMSOperationCompleted = AddressOf Me.OnasWSSendClientSMSOperationCompleted
            End If
            Me.InvokeAsync("asWSSendClientSMS", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL}, Me.asWSSendClientSMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSSendClientSMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSSendClientSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSSendClientSMSCompleted(Me, New asWSSendClientSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSSendClientSMSPROMOTIONAL", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSSendClientSMSPROMOTIONAL(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
            Dim results() As Object = Me.Invoke("asWSSendClientSMSPROMOTIONAL", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL})
            ' The cast has the same nil rule as the other string results: a missing value becomes
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMSPROMOTIONALAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String)
            Me.asWSSendClientSMSPROMOTIONALAsync(asPartyReg, asMobileNo, asMessageToSend, asClientURL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSSendClientSMSPROMOTIONALAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String, ByVal userState As Object)
            If (Me.asWSSendClientSMSPROMOTIONALOperationCompleted Is Nothing) Then
                Me.asWSSendClientSMSPROMOTIONALOperationCompleted = AddressOf Me.OnasWSSendClientSMSPROMOTIONALOperationCompleted
            End If
            Me.InvokeAsync("asWSSendClientSMSPROMOTIONAL", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL}, Me.asWSSendClientSMSPROMOTIONALOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSSendClientSMSPROMOTIONALOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSSendClientSMSPROMOTIONALCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSSendClientSMSPROMOTIONALCompleted(Me, New asWSSendClientSMSPROMOTIONALCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSGetOnlineSMSLink", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSGetOnlineSMSLink() As String
            ' The returned text is passed through unchanged. Callers that use it as an address
            ' must check it themselves.
            Dim results() As Object = Me.Invoke("asWSGetOnlineSMSLink", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asWSGetOnlineSMSLinkAsync()
            Me.asWSGetOnlineSMSLinkAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub asWSGetOnlineSMSLinkAsync(ByVal userState As Object)
            If (Me.asWSGetOnlineSMSLinkOperationCompleted Is Nothing) Then
                Me.asWSGetOnlineSMSLinkOperationCompleted = AddressOf Me.OnasWSGetOnlineSMSLinkOperationCompleted
            End If
            Me.InvokeAsync("asWSGetOnlineSMSLink", New Object(-1) {}, Me.asWSGetOnlineSMSLinkOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSGetOnlineSMSLinkOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSGetOnlineSMSLinkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSGetOnlineSMSLinkCompleted(Me, New asWSGetOnlineSMSLinkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnMessageForClient", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnMessageForClient(ByVal asProductId As String, ByVal asDate As String) As DataTable
            ' asDate is sent as plain text with no format check. The returned table can be
            ' Nothing, as with dmFetchUpdateInfo.
            Dim results() As Object = Me.Invoke("asReturnMessageForClient", New Object() {asProductId, asDate})
            Return CType(results(0),DataTable)
        End Function
        
        '''<remarks/>
        Public Overloads Sub asReturnMessageForClientAsync(ByVal asProductId As String, ByVal asDate As String)
            ' This forwards with Nothing as userState, like the other short overloads, so it falls
            ' under the shared-key rule.
            Me.asReturnMessageForClientAsync(asProductId, asDate, Nothing)
        End Sub
        
    End Class
    
End Namespace
