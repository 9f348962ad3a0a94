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
        
        Private Sub OnmpReturnTableDetailsTransferinOperationCompleted(ByVal arg As Object)
            ' The field tested here is the backing store VB creates for the event. If no handler
            ' is attached when the call finishes, the result and any error are both dropped
            ' without notice. Attach the handler before calling the Async method.
            If (Not (Me.mpReturnTableDetailsTransferinCompletedEvent) Is Nothing) Then
                ' This cast holds because InvokeAsync always hands InvokeCompletedEventArgs to the
                ' callback it was given.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through unchanged. A handler should check them
                ' before reading the result, since Results may hold no value when either is set.
                RaiseEvent mpReturnTableDetailsTransferinCompleted(Me, New mpReturnTableDetailsTransferinCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsTransferout", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsTransferout(ByVal licno As String, ByVal tablename As String) As String
            ' Invoke runs on the calling thread and blocks until the reply arrives or the proxy's
            ' Timeout passes. On the Windows Forms UI thread, the form stops responding for that
            ' whole wait. The name string must match this .NET method's name exactly, because
            ' Invoke uses it to find the SOAP metadata declared on the method.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsTransferout", New Object() {licno, tablename})
            ' results(0) holds the one return value. If the response carries no value for it, the
            ' element is Nothing, and CType of Nothing to String stays Nothing. Callers should
            ' test for Nothing as well as for an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsTransferoutAsync(ByVal licno As String, ByVal tablename As String)
            ' This shorter overload passes Nothing as userState. Calls made through it cannot be
            ' told apart in the handler or cancelled one at a time.
            Me.mpReturnTableDetailsTransferoutAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsTransferoutAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsTransferoutOperationCompleted Is Nothing) Then
                ' The delegate is built on the first asynchronous call only and kept in a field.
                ' Every later call of this operation on the same proxy instance reuses it.
                Me.mpReturnTableDetailsTransferoutOperationCompleted = AddressOf Me.OnmpReturnTableDetailsTransferoutOperationCompleted
            End If
            ' InvokeAsync returns at once, and the result comes back later through the callback
            ' passed here. That callback is posted to the synchronization context captured at this
            ' call, so on a form's thread the Completed event runs on the UI thread.
            Me.InvokeAsync("mpReturnTableDetailsTransferout", New Object() {licno, tablename}, Me.mpReturnTableDetailsTransferoutOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This follows the same completion path as the Transferin handler. With no handler on the
        ''' Transferout event, the outcome of the call is lost.
        ''' </summary>
        Private Sub OnmpReturnTableDetailsTransferoutOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsTransferoutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsTransferoutCompleted(Me, New mpReturnTableDetailsTransferoutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsJournal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsJournal(ByVal licno As String, ByVal tablename As String) As String
            ' The Journal call has the same shape as the Transferout call. It sends licno then
            ' tablename and returns the first result element as a String, which may be Nothing.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsJournal", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsJournalAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsJournalAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsJournalAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsJournalOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsJournalOperationCompleted = AddressOf Me.OnmpReturnTableDetailsJournalOperationCompleted
            End If
            ' This reuses the Journal delegate cached in the field, so repeated calls do not
            ' allocate a new one.
            Me.InvokeAsync("mpReturnTableDetailsJournal", New Object() {licno, tablename}, Me.mpReturnTableDetailsJournalOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsJournalOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsJournalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsJournalCompleted(Me, New mpReturnTableDetailsJournalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsVoucher", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsVoucher(ByVal licno As String, ByVal tablename As String) As String
            ' This is synchronous and blocking, the same as the other table-detail calls. Prefer
            ' the Async form when calling from a form.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsVoucher", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsVoucherAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsVoucherAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsVoucherAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsVoucherOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsVoucherOperationCompleted = AddressOf Me.OnmpReturnTableDetailsVoucherOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsVoucher", New Object() {licno, tablename}, Me.mpReturnTableDetailsVoucherOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsVoucherOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsVoucherCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsVoucherCompleted(Me, New mpReturnTableDetailsVoucherCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsCredit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsCredit(ByVal licno As String, ByVal tablename As String) As String
            ' The Credit call sends the same two elements in the same order. Only the method name
            ' decides which service operation runs.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsCredit", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsCreditAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsCreditAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsCreditAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsCreditOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsCreditOperationCompleted = AddressOf Me.OnmpReturnTableDetailsCreditOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsCredit", New Object() {licno, tablename}, Me.mpReturnTableDetailsCreditOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsCreditOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsCreditCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsCreditCompleted(Me, New mpReturnTableDetailsCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsDebit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsDebit(ByVal licno As String, ByVal tablename As String) As String
            ' The Debit call returns results(0) as a String, and that value may be Nothing.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsDebit", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsDebitAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsDebitAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsDebitAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsDebitOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsDebitOperationCompleted = AddressOf Me.OnmpReturnTableDetailsDebitOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsDebit", New Object() {licno, tablename}, Me.mpReturnTableDetailsDebitOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsDebitOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsDebitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsDebitCompleted(Me, New mpReturnTableDetailsDebitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsStock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsStock(ByVal licno As String, ByVal tablename As String) As String
            ' The Stock call blocks until the reply arrives or the Timeout passes.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsStock", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsStockAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsStockAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsStockAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsStockOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsStockOperationCompleted = AddressOf Me.OnmpReturnTableDetailsStockOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsStock", New Object() {licno, tablename}, Me.mpReturnTableDetailsStockOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsStockOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsStockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsStockCompleted(Me, New mpReturnTableDetailsStockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsParty", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsParty(ByVal licno As String, ByVal tablename As String) As String
            ' The Party call keeps the same two-argument order as the other table-detail calls.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsParty", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsPartyAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsPartyAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsPartyAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsPartyOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsPartyOperationCompleted = AddressOf Me.OnmpReturnTableDetailsPartyOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsParty", New Object() {licno, tablename}, Me.mpReturnTableDetailsPartyOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsPartyOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsPartyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsPartyCompleted(Me, New mpReturnTableDetailsPartyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsProduct", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsProduct(ByVal licno As String, ByVal tablename As String) As String
            ' The Product call returns Nothing when the response carries no value.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsProduct", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsProductAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsProductAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsProductAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsProductOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsProductOperationCompleted = AddressOf Me.OnmpReturnTableDetailsProductOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsProduct", New Object() {licno, tablename}, Me.mpReturnTableDetailsProductOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsProductOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsProductCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsProductCompleted(Me, New mpReturnTableDetailsProductCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsOperator", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsOperator(ByVal licno As String, ByVal tablename As String) As String
            ' The Operator call passes SOAP faults to the caller as a SoapException.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsOperator", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsOperatorAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpReturnTableDetailsOperatorAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpReturnTableDetailsOperatorAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsOperatorOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsOperatorOperationCompleted = AddressOf Me.OnmpReturnTableDetailsOperatorOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsOperator", New Object() {licno, tablename}, Me.mpReturnTableDetailsOperatorOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsOperatorOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsOperatorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsOperatorCompleted(Me, New mpReturnTableDetailsOperatorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpMoveFileToProcessAfterDownload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpMoveFileToProcessAfterDownload(ByVal licno As String, ByVal tablename As String) As String
            ' The request for this call has the same two elements as the table-detail calls. Its
            ' operation name is what sets it apart on the service.
            Dim results() As Object = Me.Invoke("mpMoveFileToProcessAfterDownload", New Object() {licno, tablename})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpMoveFileToProcessAfterDownloadAsync(ByVal licno As String, ByVal tablename As String)
            Me.mpMoveFileToProcessAfterDownloadAsync(licno, tablename, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpMoveFileToProcessAfterDownloadAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpMoveFileToProcessAfterDownloadOperationCompleted Is Nothing) Then
                Me.mpMoveFileToProcessAfterDownloadOperationCompleted = AddressOf Me.OnmpMoveFileToProcessAfterDownloadOperationCompleted
            End If
            Me.InvokeAsync("mpMoveFileToProcessAfterDownload", New Object() {licno, tablename}, Me.mpMoveFileToProcessAfterDownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpMoveFileToProcessAfterDownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpMoveFileToProcessAfterDownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpMoveFileToProcessAfterDownloadCompleted(Me, New mpMoveFileToProcessAfterDownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpGetAdminAppPermission", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpGetAdminAppPermission(ByVal licno As String) As String
            ' This operation takes licno alone. Its array must therefore hold exactly one element,
            ' matching the single parameter.
            Dim results() As Object = Me.Invoke("mpGetAdminAppPermission", New Object() {licno})
            ' The permission comes back as a String, not a Boolean. Comparing it to an expected
            ' value, or to Nothing, is left to the caller.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpGetAdminAppPermissionAsync(ByVal licno As String)
            Me.mpGetAdminAppPermissionAsync(licno, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpGetAdminAppPermissionAsync(ByVal licno As String, ByVal userState As Object)
            If (Me.mpGetAdminAppPermissionOperationCompleted Is Nothing) Then
                Me.mpGetAdminAppPermissionOperationCompleted = AddressOf Me.OnmpGetAdminAppPermissionOperationCompleted
            End If
            ' The argument array here has one element, matching the synchronous call. Adding a
            ' value in only one of the two places makes them send different requests.
            Me.InvokeAsync("mpGetAdminAppPermission", New Object() {licno}, Me.mpGetAdminAppPermissionOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpGetAdminAppPermissionOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpGetAdminAppPermissionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpGetAdminAppPermissionCompleted(Me, New mpGetAdminAppPermissionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpUploadOrderToXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpUploadOrderToXML(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
            ' With Literal and Wrapped binding, each parameter name becomes an element name inside
            ' the request. Renaming orddetail or orddetail_ changes the message the service
            ' receives, even though the code still compiles.
            Dim results() As Object = Me.Invoke("mpUploadOrderToXML", New Object() {licno, orddetail, orddetail_})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpUploadOrderToXMLAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String)
            Me.mpUploadOrderToXMLAsync(licno, orddetail, orddetail_, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpUploadOrderToXMLAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String, ByVal userState As Object)
            If (Me.mpUploadOrderToXMLOperationCompleted Is Nothing) Then
                Me.mpUploadOrderToXMLOperationCompleted = AddressOf Me.OnmpUploadOrderToXMLOperationCompleted
            End If
            ' The three values must match the synchronous call in number and order. Otherwise the
            ' two paths send different requests for the same operation.
            Me.InvokeAsync("mpUploadOrderToXML", New Object() {licno, orddetail, orddetail_}, Me.mpUploadOrderToXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpUploadOrderToXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpUploadOrderToXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpUploadOrderToXMLCompleted(Me, New mpUploadOrderToXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpUploadOrderToDatabase", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpUploadOrderToDatabase(ByVal licno As String, ByVal constr As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
            ' The four values must stay in signature order: licno, constr, orddetail, orddetail_.
            ' A swap here is not caught at compile time, because every one of them is a String.
            Dim results() As Object = Me.Invoke("mpUploadOrderToDatabase", New Object() {licno, constr, orddetail, orddetail_})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpUploadOrderToDatabaseAsync(ByVal licno As String, ByVal constr As String, ByVal orddetail As String, ByVal orddetail_ As String)
            Me.mpUploadOrderToDatabaseAsync(licno, constr, orddetail, orddetail_, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub mpUploadOrderToDatabaseAsync(ByVal licno As String, ByVal constr As String, ByVal orddetail As String, ByVal orddetail_ As String, ByVal userState As Object)
            If (Me.mpUploadOrderToDatabaseOperationCompleted Is Nothing) Then
                Me.mpUploadOrderToDatabaseOperationCompleted = AddressOf Me.OnmpUploadOrderToDatabaseOperationCompleted
            End If
            ' The asynchronous database upload sends the same four elements in the same order as
            ' the synchronous one. The completion is raised through
            ' mpUploadOrderToDatabaseCompleted.
            Me.InvokeAsync("mpUploadOrderToDatabase", New Object() {licno, constr, orddetail, orddetail_}, Me.mpUploadOrderToDatabaseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' If no handler is attached to mpUploadOrderToDatabaseCompleted, the upload still runs on
        ''' the service. Its result and any error are then discarded here.
        ''' </summary>
        Private Sub OnmpUploadOrderToDatabaseOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpUploadOrderToDatabaseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpUploadOrderToDatabaseCompleted(Me, New mpUploadOrderToDatabaseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpConstr", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpConstr(ByVal licno As String) As String
            ' This operation takes licno alone and returns a single String, which is Nothing when
            ' the response has no value.
            Dim results() As Object = Me.Invoke("mpConstr", New Object() {licno})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub mpConstrAsync(ByVal licno As String)
            ' This forwards with Nothing as userState, the same as the other short overloads.
            Me.mpConstrAsync(licno, Nothing)
        End Sub
        
    End Class
    
End Namespace
