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
        
        ''' <summary>
        ''' Passes Nothing as userState, so CancelAsync has no distinct key for singling out this
        ''' call, and the completed handler cannot tell it apart from other pending calls.
        ''' </summary>
        Public Overloads Sub asSaveSMSHistoryAsync(ByVal RegNo As String, ByVal MobileNo As String, ByVal SMSText As String, ByVal SMSFrom As String, ByVal FromComputer As String, ByVal OperatorName As String)
            Me.asSaveSMSHistoryAsync(RegNo, MobileNo, SMSText, SMSFrom, FromComputer, OperatorName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The outcome arrives only through asSaveSMSHistoryCompleted, which is
        ''' raised on the synchronization context captured here (the UI thread in a Windows Forms
        ''' app). The operation returns no value, so the event carries only Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Public Overloads Sub asSaveSMSHistoryAsync(ByVal RegNo As String, ByVal MobileNo As String, ByVal SMSText As String, ByVal SMSFrom As String, ByVal FromComputer As String, ByVal OperatorName As String, ByVal userState As Object)
            ' The callback delegate is built on first use and then shared by every later call,
            ' whatever its userState. The handler therefore has to tell concurrent calls apart
            ' through UserState.
            If (Me.asSaveSMSHistoryOperationCompleted Is Nothing) Then
                Me.asSaveSMSHistoryOperationCompleted = AddressOf Me.OnasSaveSMSHistoryOperationCompleted
            End If
            ' This string must match the name of the proxy method that carries the SOAP attribute
            ' for the operation. Invoke and InvokeAsync look the metadata up by that name at run
            ' time, so renaming one without the other fails only when the call is made.
            Me.InvokeAsync("asSaveSMSHistory", New Object() {RegNo, MobileNo, SMSText, SMSFrom, FromComputer, OperatorName}, Me.asSaveSMSHistoryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for every finished call, successful or not. If no handler is attached, the
        ''' outcome is dropped without trace, including any SOAP fault or transport error.
        ''' </summary>
        Private Sub OnasSaveSMSHistoryOperationCompleted(ByVal arg As Object)
            If (Not (Me.asSaveSMSHistoryCompletedEvent) Is Nothing) Then
                ' The base class always hands its callback an InvokeCompletedEventArgs, and this
                ' cast relies on that.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asSaveSMSHistoryCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAPAction and the tempuri.org namespaces must match what the service declares. With
        ''' Literal/Wrapped, the body is one element named after the operation, holding one child
        ''' per parameter under the parameter's own name. Renaming licenno therefore changes the
        ''' message on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpCheckDuplicateLicence", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpCheckDuplicateLicence(ByVal licenno As String) As String
            ' Blocks the calling thread until the response arrives or Timeout elapses (100 seconds
            ' unless it is changed). A server fault surfaces here as a SoapException.
            Dim results() As Object = Me.Invoke("mpCheckDuplicateLicence", New Object() {licenno})
            ' The single return value is always at index 0. If the response holds no result
            ' element this is Nothing rather than an empty string, so test for both.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpCheckDuplicateLicenceAsync(ByVal licenno As String)
            Me.mpCheckDuplicateLicenceAsync(licenno, Nothing)
        End Sub
        
        Public Overloads Sub mpCheckDuplicateLicenceAsync(ByVal licenno As String, ByVal userState As Object)
            If (Me.mpCheckDuplicateLicenceOperationCompleted Is Nothing) Then
                Me.mpCheckDuplicateLicenceOperationCompleted = AddressOf Me.OnmpCheckDuplicateLicenceOperationCompleted
            End If
            Me.InvokeAsync("mpCheckDuplicateLicence", New Object() {licenno}, Me.mpCheckDuplicateLicenceOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpCheckDuplicateLicenceOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpCheckDuplicateLicenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Unlike the save operations, this passes invokeArgs.Results so the handler can
                ' read the returned string. Check Error and Cancelled before reading it.
                RaiseEvent mpCheckDuplicateLicenceCompleted(Me, New mpCheckDuplicateLicenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpCheckDuplicateUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpCheckDuplicateUser(ByVal userid As String) As String
            Dim results() As Object = Me.Invoke("mpCheckDuplicateUser", New Object() {userid})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpCheckDuplicateUserAsync(ByVal userid As String)
            Me.mpCheckDuplicateUserAsync(userid, Nothing)
        End Sub
        
        Public Overloads Sub mpCheckDuplicateUserAsync(ByVal userid As String, ByVal userState As Object)
            If (Me.mpCheckDuplicateUserOperationCompleted Is Nothing) Then
                Me.mpCheckDuplicateUserOperationCompleted = AddressOf Me.OnmpCheckDuplicateUserOperationCompleted
            End If
            Me.InvokeAsync("mpCheckDuplicateUser", New Object() {userid}, Me.mpCheckDuplicateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpCheckDuplicateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpCheckDuplicateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpCheckDuplicateUserCompleted(Me, New mpCheckDuplicateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asGetClientsSMSDetails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asGetClientsSMSDetails(ByVal id As String, ByVal asReturnType As Integer, ByVal NoOfSMSHistory As Long, ByVal asOrderBy As Integer, ByVal FromDate As Date, ByVal ToDate As Date) As System.Data.DataTable
            ' The argument array must follow the parameter order of the declaration. Reordering
            ' the parameters without reordering this array sends values under the wrong element
            ' names.
            Dim results() As Object = Me.Invoke("asGetClientsSMSDetails", New Object() {id, asReturnType, NoOfSMSHistory, asOrderBy, FromDate, ToDate})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub asGetClientsSMSDetailsAsync(ByVal id As String, ByVal asReturnType As Integer, ByVal NoOfSMSHistory As Long, ByVal asOrderBy As Integer, ByVal FromDate As Date, ByVal ToDate As Date)
            Me.asGetClientsSMSDetailsAsync(id, asReturnType, NoOfSMSHistory, asOrderBy, FromDate, ToDate, Nothing)
        End Sub
        
        Public Overloads Sub asGetClientsSMSDetailsAsync(ByVal id As String, ByVal asReturnType As Integer, ByVal NoOfSMSHistory As Long, ByVal asOrderBy As Integer, ByVal FromDate As Date, ByVal ToDate As Date, ByVal userState As Object)
            If (Me.asGetClientsSMSDetailsOperationCompleted Is Nothing) Then
                Me.asGetClientsSMSDetailsOperationCompleted = AddressOf Me.OnasGetClientsSMSDetailsOperationCompleted
            End If
            Me.InvokeAsync("asGetClientsSMSDetails", New Object() {id, asReturnType, NoOfSMSHistory, asOrderBy, FromDate, ToDate}, Me.asGetClientsSMSDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnasGetClientsSMSDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.asGetClientsSMSDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asGetClientsSMSDetailsCompleted(Me, New asGetClientsSMSDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnCurrentAllowment", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnCurrentAllowment(ByVal clientsno As String) As String
            Dim results() As Object = Me.Invoke("mpReturnCurrentAllowment", New Object() {clientsno})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnCurrentAllowmentAsync(ByVal clientsno As String)
            Me.mpReturnCurrentAllowmentAsync(clientsno, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnCurrentAllowmentAsync(ByVal clientsno As String, ByVal userState As Object)
            If (Me.mpReturnCurrentAllowmentOperationCompleted Is Nothing) Then
                Me.mpReturnCurrentAllowmentOperationCompleted = AddressOf Me.OnmpReturnCurrentAllowmentOperationCompleted
            End If
            Me.InvokeAsync("mpReturnCurrentAllowment", New Object() {clientsno}, Me.mpReturnCurrentAllowmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnCurrentAllowmentOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnCurrentAllowmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnCurrentAllowmentCompleted(Me, New mpReturnCurrentAllowmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asSaveSMSDataIfSMSSent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub asSaveSMSDataIfSMSSent(ByVal asPartyReg As String)
            ' The array Invoke returns is empty here and is deliberately not read.
            Me.Invoke("asSaveSMSDataIfSMSSent", New Object() {asPartyReg})
        End Sub
        
        Public Overloads Sub asSaveSMSDataIfSMSSentAsync(ByVal asPartyReg As String)
            Me.asSaveSMSDataIfSMSSentAsync(asPartyReg, Nothing)
        End Sub
        
        Public Overloads Sub asSaveSMSDataIfSMSSentAsync(ByVal asPartyReg As String, ByVal userState As Object)
            If (Me.asSaveSMSDataIfSMSSentOperationCompleted Is Nothing) Then
                Me.asSaveSMSDataIfSMSSentOperationCompleted = AddressOf Me.OnasSaveSMSDataIfSMSSentOperationCompleted
            End If
            Me.InvokeAsync("asSaveSMSDataIfSMSSent", New Object() {asPartyReg}, Me.asSaveSMSDataIfSMSSentOperationCompleted, userState)
        End Sub
        
        Private Sub OnasSaveSMSDataIfSMSSentOperationCompleted(ByVal arg As Object)
            If (Not (Me.asSaveSMSDataIfSMSSentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs, because there is no result to carry. Only Error
                ' tells the handler whether the save went through.
                RaiseEvent asSaveSMSDataIfSMSSentCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asWSSendClientSMS_NEW", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asWSSendClientSMS_NEW(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String) As String
            Dim results() As Object = Me.Invoke("asWSSendClientSMS_NEW", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asWSSendClientSMS_NEWAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String)
            Me.asWSSendClientSMS_NEWAsync(asPartyReg, asMobileNo, asMessageToSend, asClientURL, Nothing)
        End Sub
        
        Public Overloads Sub asWSSendClientSMS_NEWAsync(ByVal asPartyReg As String, ByVal asMobileNo As String, ByVal asMessageToSend As String, ByVal asClientURL As String, ByVal userState As Object)
            If (Me.asWSSendClientSMS_NEWOperationCompleted Is Nothing) Then
                Me.asWSSendClientSMS_NEWOperationCompleted = AddressOf Me.OnasWSSendClientSMS_NEWOperationCompleted
            End If
            ' Several sends may be in flight on one proxy. Give each a distinct userState so that
            ' its completion can be matched to its message.
            Me.InvokeAsync("asWSSendClientSMS_NEW", New Object() {asPartyReg, asMobileNo, asMessageToSend, asClientURL}, Me.asWSSendClientSMS_NEWOperationCompleted, userState)
        End Sub
        
        Private Sub OnasWSSendClientSMS_NEWOperationCompleted(ByVal arg As Object)
            If (Not (Me.asWSSendClientSMS_NEWCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asWSSendClientSMS_NEWCompleted(Me, New asWSSendClientSMS_NEWCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asUploadFileOnPMSCLOUD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asUploadFileOnPMSCLOUD(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal asRegNo As String) As String
            Dim results() As Object = Me.Invoke("asUploadFileOnPMSCLOUD", New Object() {asFileInBinaryFormat, asFileName, asRegNo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asUploadFileOnPMSCLOUDAsync(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal asRegNo As String)
            Me.asUploadFileOnPMSCLOUDAsync(asFileInBinaryFormat, asFileName, asRegNo, Nothing)
        End Sub
        
        Public Overloads Sub asUploadFileOnPMSCLOUDAsync(ByVal asFileInBinaryFormat() As Byte, ByVal asFileName As String, ByVal asRegNo As String, ByVal userState As Object)
            If (Me.asUploadFileOnPMSCLOUDOperationCompleted Is Nothing) Then
                Me.asUploadFileOnPMSCLOUDOperationCompleted = AddressOf Me.OnasUploadFileOnPMSCLOUDOperationCompleted
            End If
            ' The array is only referenced by the argument list until serialization happens on the
            ' worker thread. Changing its contents before the completed event fires can alter what
            ' is sent.
            Me.InvokeAsync("asUploadFileOnPMSCLOUD", New Object() {asFileInBinaryFormat, asFileName, asRegNo}, Me.asUploadFileOnPMSCLOUDOperationCompleted, userState)
        End Sub
        
        Private Sub OnasUploadFileOnPMSCLOUDOperationCompleted(ByVal arg As Object)
            If (Not (Me.asUploadFileOnPMSCLOUDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asUploadFileOnPMSCLOUDCompleted(Me, New asUploadFileOnPMSCLOUDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnRegistrationListFromPMSCloud", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnRegistrationListFromPMSCloud() As System.Data.DataTable
            ' New Object(-1) {} is an empty argument array, because an upper bound of -1 gives
            ' zero elements. This matches the parameterless operation, and adding an element would
            ' break the call.
            Dim results() As Object = Me.Invoke("asReturnRegistrationListFromPMSCloud", New Object(-1) {})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub asReturnRegistrationListFromPMSCloudAsync()
            Me.asReturnRegistrationListFromPMSCloudAsync(Nothing)
        End Sub
        
        Public Overloads Sub asReturnRegistrationListFromPMSCloudAsync(ByVal userState As Object)
            If (Me.asReturnRegistrationListFromPMSCloudOperationCompleted Is Nothing) Then
                Me.asReturnRegistrationListFromPMSCloudOperationCompleted = AddressOf Me.OnasReturnRegistrationListFromPMSCloudOperationCompleted
            End If
            ' Has no arguments, so userState is the only thing that tells overlapping list
            ' requests apart.
            Me.InvokeAsync("asReturnRegistrationListFromPMSCloud", New Object(-1) {}, Me.asReturnRegistrationListFromPMSCloudOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnRegistrationListFromPMSCloudOperationCompleted(ByVal arg As Object)
            If (Not (Me.asReturnRegistrationListFromPMSCloudCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnRegistrationListFromPMSCloudCompleted(Me, New asReturnRegistrationListFromPMSCloudCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnRegistrationWiseFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnRegistrationWiseFiles(ByVal asRegNo As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("asReturnRegistrationWiseFiles", New Object() {asRegNo})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub asReturnRegistrationWiseFilesAsync(ByVal asRegNo As String)
            Me.asReturnRegistrationWiseFilesAsync(asRegNo, Nothing)
        End Sub
        
        Public Overloads Sub asReturnRegistrationWiseFilesAsync(ByVal asRegNo As String, ByVal userState As Object)
            If (Me.asReturnRegistrationWiseFilesOperationCompleted Is Nothing) Then
                Me.asReturnRegistrationWiseFilesOperationCompleted = AddressOf Me.OnasReturnRegistrationWiseFilesOperationCompleted
            End If
            Me.InvokeAsync("asReturnRegistrationWiseFiles", New Object() {asRegNo}, Me.asReturnRegistrationWiseFilesOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnRegistrationWiseFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.asReturnRegistrationWiseFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnRegistrationWiseFilesCompleted(Me, New asReturnRegistrationWiseFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnRegistrationAllWiseFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnRegistrationAllWiseFiles() As System.Data.DataTable
            Dim results() As Object = Me.Invoke("asReturnRegistrationAllWiseFiles", New Object(-1) {})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub asReturnRegistrationAllWiseFilesAsync()
            Me.asReturnRegistrationAllWiseFilesAsync(Nothing)
        End Sub
        
        Public Overloads Sub asReturnRegistrationAllWiseFilesAsync(ByVal userState As Object)
            If (Me.asReturnRegistrationAllWiseFilesOperationCompleted Is Nothing) Then
                Me.asReturnRegistrationAllWiseFilesOperationCompleted = AddressOf Me.OnasReturnRegistrationAllWiseFilesOperationCompleted
            End If
            Me.InvokeAsync("asReturnRegistrationAllWiseFiles", New Object(-1) {}, Me.asReturnRegistrationAllWiseFilesOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnRegistrationAllWiseFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.asReturnRegistrationAllWiseFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnRegistrationAllWiseFilesCompleted(Me, New asReturnRegistrationAllWiseFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asUploadPartialFileOnPMSCLOUD", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asUploadPartialFileOnPMSCLOUD(ByVal asFileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal buffer() As Byte, ByVal Offset As Long, ByVal asRegNo As String) As String
            ' The order is fileName, buffer, Offset, regNo, which differs from the full upload's
            ' order of bytes, fileName, regNo. Keep each array in step with its own declaration.
            Dim results() As Object = Me.Invoke("asUploadPartialFileOnPMSCLOUD", New Object() {asFileName, buffer, Offset, asRegNo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asUploadPartialFileOnPMSCLOUDAsync(ByVal asFileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal asRegNo As String)
            Me.asUploadPartialFileOnPMSCLOUDAsync(asFileName, buffer, Offset, asRegNo, Nothing)
        End Sub
        
        Public Overloads Sub asUploadPartialFileOnPMSCLOUDAsync(ByVal asFileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal asRegNo As String, ByVal userState As Object)
            If (Me.asUploadPartialFileOnPMSCLOUDOperationCompleted Is Nothing) Then
                Me.asUploadPartialFileOnPMSCLOUDOperationCompleted = AddressOf Me.OnasUploadPartialFileOnPMSCLOUDOperationCompleted
            End If
            ' Chunks sent this way may complete in any order, because each is a separate request.
            ' If the order matters to the caller, send the next piece from the completed handler
            ' of the previous one.
            Me.InvokeAsync("asUploadPartialFileOnPMSCLOUD", New Object() {asFileName, buffer, Offset, asRegNo}, Me.asUploadPartialFileOnPMSCLOUDOperationCompleted, userState)
        End Sub
        
        Private Sub OnasUploadPartialFileOnPMSCLOUDOperationCompleted(ByVal arg As Object)
            If (Not (Me.asUploadPartialFileOnPMSCLOUDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler should check Error before sending more pieces, since a failed piece
                ' is reported only here.
                RaiseEvent asUploadPartialFileOnPMSCLOUDCompleted(Me, New asUploadPartialFileOnPMSCLOUDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnListOfFileToRestore", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnListOfFileToRestore(ByVal asRegNo As String, ByVal asFilePrefix As String) As String
            Dim results() As Object = Me.Invoke("asReturnListOfFileToRestore", New Object() {asRegNo, asFilePrefix})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asReturnListOfFileToRestoreAsync(ByVal asRegNo As String, ByVal asFilePrefix As String)
            Me.asReturnListOfFileToRestoreAsync(asRegNo, asFilePrefix, Nothing)
        End Sub
        
        Public Overloads Sub asReturnListOfFileToRestoreAsync(ByVal asRegNo As String, ByVal asFilePrefix As String, ByVal userState As Object)
            If (Me.asReturnListOfFileToRestoreOperationCompleted Is Nothing) Then
                Me.asReturnListOfFileToRestoreOperationCompleted = AddressOf Me.OnasReturnListOfFileToRestoreOperationCompleted
            End If
            Me.InvokeAsync("asReturnListOfFileToRestore", New Object() {asRegNo, asFilePrefix}, Me.asReturnListOfFileToRestoreOperationCompleted, userState)
        End Sub
        
        Private Sub OnasReturnListOfFileToRestoreOperationCompleted(ByVal arg As Object)
            If (Not (Me.asReturnListOfFileToRestoreCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent asReturnListOfFileToRestoreCompleted(Me, New asReturnListOfFileToRestoreCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/asReturnListOfFileToRestore_MultiReg", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function asReturnListOfFileToRestore_MultiReg(ByVal asRegNo As String, ByVal asFilePrefix As String) As String
            Dim results() As Object = Me.Invoke("asReturnListOfFileToRestore_MultiReg", New Object() {asRegNo, asFilePrefix})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub asReturnListOfFileToRestore_MultiRegAsync(ByVal asRegNo As String, ByVal asFilePrefix As String)
            Me.asReturnListOfFileToRestore_MultiRegAsync(asRegNo, asFilePrefix, Nothing)
        End Sub
        
    End Class
    
End Namespace
