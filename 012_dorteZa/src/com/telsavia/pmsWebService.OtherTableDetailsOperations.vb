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
        ''' Starts mpConstr without blocking. The outcome arrives only through the mpConstrCompleted
        ''' event, and a failure comes back in that event's Error property instead of being thrown
        ''' here.
        ''' </summary>
        Public Overloads Sub mpConstrAsync(ByVal licno As String, ByVal userState As Object)
            ' The callback delegate is built on first use and then reused, so every pending
            ' mpConstr call shares one completion handler.
            If (Me.mpConstrOperationCompleted Is Nothing) Then
                Me.mpConstrOperationCompleted = AddressOf Me.OnmpConstrOperationCompleted
            End If
            ' The string must match the name of a method on this proxy, because the base class
            ' looks up the SOAP settings by that name. The array must list arguments in parameter
            ' order.
            Me.InvokeAsync("mpConstr", New Object() {licno}, Me.mpConstrOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the call finishes, on the synchronization context captured when it started. In
        ''' a Windows Forms app that is the UI thread, so handlers may touch controls directly.
        ''' </summary>
        Private Sub OnmpConstrOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the result is dropped silently, including any server
            ' fault.
            If (Not (Me.mpConstrCompletedEvent) Is Nothing) Then
                ' The base class passes InvokeCompletedEventArgs to this callback, so the cast
                ' holds.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpConstrCompleted(Me, New mpConstrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAP action and namespaces must match the service's description exactly. In wrapped
        ''' literal style the parameters sit inside an element named after the operation, with child
        ''' elements named after the VB parameters. Renaming licno or tablename therefore changes
        ''' the request the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsGroup", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsGroup(ByVal licno As String, ByVal tablename As String) As String
            ' Blocks until the reply arrives. A server fault surfaces as SoapException, and a
            ' transport failure or timeout as WebException, both thrown to the caller.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsGroup", New Object() {licno, tablename})
            ' The reply holds one value, the string return. A nil return element gives Nothing,
            ' not an empty string, so callers should test for both.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsGroupAsync(ByVal licno As String, ByVal tablename As String)
            ' Passes Nothing as user state, so a completed handler cannot tell this call apart
            ' from others started the same way.
            Me.mpReturnTableDetailsGroupAsync(licno, tablename, Nothing)
        End Sub
        
        ''' <summary>
        ''' Give each overlapping call its own userState so the completed handler can match results
        ''' to requests. The same object is what CancelAsync uses to pick a call.
        ''' </summary>
        Public Overloads Sub mpReturnTableDetailsGroupAsync(ByVal licno As String, ByVal tablename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsGroupOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsGroupOperationCompleted = AddressOf Me.OnmpReturnTableDetailsGroupOperationCompleted
            End If
            ' Same rules as the blocking call: the name must match the proxy method and the
            ' arguments must follow parameter order.
            Me.InvokeAsync("mpReturnTableDetailsGroup", New Object() {licno, tablename}, Me.mpReturnTableDetailsGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args carry the raw results array together with the error and cancel
                ' flags. When Error is set, do not expect a usable result.
                RaiseEvent mpReturnTableDetailsGroupCompleted(Me, New mpReturnTableDetailsGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The mixed casing "XMl" is part of the operation name on the wire. Changing the case in
        ''' the method name or the SOAP action would stop the server from matching the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsFromXMl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsFromXMl(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String
            ' tablename and filename are both strings, so swapping them compiles and serializes
            ' without complaint. Only parameter order keeps them apart.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsFromXMl", New Object() {licno, tablename, filename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsFromXMlAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String)
            Me.mpReturnTableDetailsFromXMlAsync(licno, tablename, filename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsFromXMlAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsFromXMlOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsFromXMlOperationCompleted = AddressOf Me.OnmpReturnTableDetailsFromXMlOperationCompleted
            End If
            ' The argument order here must stay identical to the blocking call above.
            Me.InvokeAsync("mpReturnTableDetailsFromXMl", New Object() {licno, tablename, filename}, Me.mpReturnTableDetailsFromXMlOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsFromXMlOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsFromXMlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsFromXMlCompleted(Me, New mpReturnTableDetailsFromXMlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same three strings as mpReturnTableDetailsFromXMl and differs only in
        ''' operation name and SOAP action. A call to the wrong one still compiles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsSalesOperator", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsSalesOperator(ByVal licno As String, ByVal tablename As String, ByVal filename As String) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsSalesOperator", New Object() {licno, tablename, filename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsSalesOperatorAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String)
            Me.mpReturnTableDetailsSalesOperatorAsync(licno, tablename, filename, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsSalesOperatorAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal userState As Object)
            If (Me.mpReturnTableDetailsSalesOperatorOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsSalesOperatorOperationCompleted = AddressOf Me.OnmpReturnTableDetailsSalesOperatorOperationCompleted
            End If
            ' A handler attached to mpReturnTableDetailsSalesOperatorCompleted sees only results
            ' from this operation, because each operation has its own delegate and event.
            Me.InvokeAsync("mpReturnTableDetailsSalesOperator", New Object() {licno, tablename, filename}, Me.mpReturnTableDetailsSalesOperatorOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsSalesOperatorOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsSalesOperatorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsSalesOperatorCompleted(Me, New mpReturnTableDetailsSalesOperatorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' fxfilename is an Integer and travels as an XML int, not as text. Changing its type
        ''' changes the request schema, and the server would no longer accept it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpMoveFileToProcessAfterDlnd", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpMoveFileToProcessAfterDlnd(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String
            ' Argument order is licno, filename, fxfilename. The server matches wrapped elements
            ' by name, but the proxy builds them from this array by position.
            Dim results() As Object = Me.Invoke("mpMoveFileToProcessAfterDlnd", New Object() {licno, filename, fxfilename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpMoveFileToProcessAfterDlndAsync(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer)
            Me.mpMoveFileToProcessAfterDlndAsync(licno, filename, fxfilename, Nothing)
        End Sub
        
        Public Overloads Sub mpMoveFileToProcessAfterDlndAsync(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer, ByVal userState As Object)
            If (Me.mpMoveFileToProcessAfterDlndOperationCompleted Is Nothing) Then
                Me.mpMoveFileToProcessAfterDlndOperationCompleted = AddressOf Me.OnmpMoveFileToProcessAfterDlndOperationCompleted
            End If
            Me.InvokeAsync("mpMoveFileToProcessAfterDlnd", New Object() {licno, filename, fxfilename}, Me.mpMoveFileToProcessAfterDlndOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpMoveFileToProcessAfterDlndOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpMoveFileToProcessAfterDlndCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpMoveFileToProcessAfterDlndCompleted(Me, New mpMoveFileToProcessAfterDlndCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same signature as mpMoveFileToProcessAfterDlnd. Only the operation name and SOAP action
        ''' select the server-side behaviour.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpMoveFileToProcessAfterDlndOrdapp", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpMoveFileToProcessAfterDlndOrdapp(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer) As String
            Dim results() As Object = Me.Invoke("mpMoveFileToProcessAfterDlndOrdapp", New Object() {licno, filename, fxfilename})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpMoveFileToProcessAfterDlndOrdappAsync(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer)
            Me.mpMoveFileToProcessAfterDlndOrdappAsync(licno, filename, fxfilename, Nothing)
        End Sub
        
        Public Overloads Sub mpMoveFileToProcessAfterDlndOrdappAsync(ByVal licno As String, ByVal filename As String, ByVal fxfilename As Integer, ByVal userState As Object)
            If (Me.mpMoveFileToProcessAfterDlndOrdappOperationCompleted Is Nothing) Then
                Me.mpMoveFileToProcessAfterDlndOrdappOperationCompleted = AddressOf Me.OnmpMoveFileToProcessAfterDlndOrdappOperationCompleted
            End If
            ' Uses its own completion delegate, so the Completed events of the two move operations
            ' never cross.
            Me.InvokeAsync("mpMoveFileToProcessAfterDlndOrdapp", New Object() {licno, filename, fxfilename}, Me.mpMoveFileToProcessAfterDlndOrdappOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpMoveFileToProcessAfterDlndOrdappOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpMoveFileToProcessAfterDlndOrdappCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpMoveFileToProcessAfterDlndOrdappCompleted(Me, New mpMoveFileToProcessAfterDlndOrdappCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only licno is sent, so the licence number alone selects what the server returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnCompanyDetails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnCompanyDetails(ByVal licno As String) As String
            ' With one argument the array still needs one element. An empty array would not match
            ' the parameter list.
            Dim results() As Object = Me.Invoke("mpReturnCompanyDetails", New Object() {licno})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnCompanyDetailsAsync(ByVal licno As String)
            Me.mpReturnCompanyDetailsAsync(licno, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnCompanyDetailsAsync(ByVal licno As String, ByVal userState As Object)
            If (Me.mpReturnCompanyDetailsOperationCompleted Is Nothing) Then
                Me.mpReturnCompanyDetailsOperationCompleted = AddressOf Me.OnmpReturnCompanyDetailsOperationCompleted
            End If
            Me.InvokeAsync("mpReturnCompanyDetails", New Object() {licno}, Me.mpReturnCompanyDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnCompanyDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnCompanyDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnCompanyDetailsCompleted(Me, New mpReturnCompanyDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' stind goes as an XML int. The four operations ending in Oth share this exact signature,
        ''' so a call to the wrong one compiles and serializes without error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsStockOth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsStockOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsStockOth", New Object() {licno, tablename, stind})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsStockOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer)
            Me.mpReturnTableDetailsStockOthAsync(licno, tablename, stind, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsStockOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsStockOthOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsStockOthOperationCompleted = AddressOf Me.OnmpReturnTableDetailsStockOthOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsStockOth", New Object() {licno, tablename, stind}, Me.mpReturnTableDetailsStockOthOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsStockOthOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsStockOthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsStockOthCompleted(Me, New mpReturnTableDetailsStockOthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as mpReturnTableDetailsStockOth: licno, tablename, then the Integer stind.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsProductOth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsProductOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsProductOth", New Object() {licno, tablename, stind})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsProductOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer)
            Me.mpReturnTableDetailsProductOthAsync(licno, tablename, stind, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsProductOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsProductOthOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsProductOthOperationCompleted = AddressOf Me.OnmpReturnTableDetailsProductOthOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsProductOth", New Object() {licno, tablename, stind}, Me.mpReturnTableDetailsProductOthOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsProductOthOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsProductOthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsProductOthCompleted(Me, New mpReturnTableDetailsProductOthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as the other Oth operations. Keep the Integer type for stind so the request
        ''' schema stays unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsPartyOth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsPartyOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsPartyOth", New Object() {licno, tablename, stind})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsPartyOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer)
            Me.mpReturnTableDetailsPartyOthAsync(licno, tablename, stind, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsPartyOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsPartyOthOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsPartyOthOperationCompleted = AddressOf Me.OnmpReturnTableDetailsPartyOthOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsPartyOth", New Object() {licno, tablename, stind}, Me.mpReturnTableDetailsPartyOthOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsPartyOthOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsPartyOthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsPartyOthCompleted(Me, New mpReturnTableDetailsPartyOthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as the other Oth operations, under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsGroupOth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsGroupOth(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer) As String
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsGroupOth", New Object() {licno, tablename, stind})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsGroupOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer)
            Me.mpReturnTableDetailsGroupOthAsync(licno, tablename, stind, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsGroupOthAsync(ByVal licno As String, ByVal tablename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsGroupOthOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsGroupOthOperationCompleted = AddressOf Me.OnmpReturnTableDetailsGroupOthOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsGroupOth", New Object() {licno, tablename, stind}, Me.mpReturnTableDetailsGroupOthOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsGroupOthOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsGroupOthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsGroupOthCompleted(Me, New mpReturnTableDetailsGroupOthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' orddetail and orddetail_ are both strings sent unchanged and in this order. Swapping
        ''' them raises no error on the client side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpUploadOrderToXMLWithBatch", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpUploadOrderToXMLWithBatch(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String) As String
            ' The return string is whatever the server reports for the upload. Nothing here
            ' inspects it, so callers must check it themselves.
            Dim results() As Object = Me.Invoke("mpUploadOrderToXMLWithBatch", New Object() {licno, orddetail, orddetail_})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpUploadOrderToXMLWithBatchAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String)
            Me.mpUploadOrderToXMLWithBatchAsync(licno, orddetail, orddetail_, Nothing)
        End Sub
        
        Public Overloads Sub mpUploadOrderToXMLWithBatchAsync(ByVal licno As String, ByVal orddetail As String, ByVal orddetail_ As String, ByVal userState As Object)
            If (Me.mpUploadOrderToXMLWithBatchOperationCompleted Is Nothing) Then
                Me.mpUploadOrderToXMLWithBatchOperationCompleted = AddressOf Me.OnmpUploadOrderToXMLWithBatchOperationCompleted
            End If
            ' Reusing a userState object for two uploads that are still pending at the same time
            ' keeps their completions from being told apart.
            Me.InvokeAsync("mpUploadOrderToXMLWithBatch", New Object() {licno, orddetail, orddetail_}, Me.mpUploadOrderToXMLWithBatchOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpUploadOrderToXMLWithBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpUploadOrderToXMLWithBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpUploadOrderToXMLWithBatchCompleted(Me, New mpUploadOrderToXMLWithBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the only operation with four arguments: three strings, then the Integer stind
        ''' last.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mpReturnTableDetailsFromXMlWithName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function mpReturnTableDetailsFromXMlWithName(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer) As String
            ' The array order must follow the parameter list exactly, with stind last.
            Dim results() As Object = Me.Invoke("mpReturnTableDetailsFromXMlWithName", New Object() {licno, tablename, filename, stind})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub mpReturnTableDetailsFromXMlWithNameAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer)
            Me.mpReturnTableDetailsFromXMlWithNameAsync(licno, tablename, filename, stind, Nothing)
        End Sub
        
        Public Overloads Sub mpReturnTableDetailsFromXMlWithNameAsync(ByVal licno As String, ByVal tablename As String, ByVal filename As String, ByVal stind As Integer, ByVal userState As Object)
            If (Me.mpReturnTableDetailsFromXMlWithNameOperationCompleted Is Nothing) Then
                Me.mpReturnTableDetailsFromXMlWithNameOperationCompleted = AddressOf Me.OnmpReturnTableDetailsFromXMlWithNameOperationCompleted
            End If
            Me.InvokeAsync("mpReturnTableDetailsFromXMlWithName", New Object() {licno, tablename, filename, stind}, Me.mpReturnTableDetailsFromXMlWithNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnmpReturnTableDetailsFromXMlWithNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.mpReturnTableDetailsFromXMlWithNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent mpReturnTableDetailsFromXMlWithNameCompleted(Me, New mpReturnTableDetailsFromXMlWithNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the pending call started with this userState. That call's completed event
        ''' still fires, with Cancelled set to True, so handlers must check the flag before using
        ''' results.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returning early on Nothing keeps the Uri constructor below from throwing on it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed url makes this constructor throw UriFormatException rather
            ' than return False.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
