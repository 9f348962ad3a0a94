' The completion delegates of the pmsWebService proxy, and the event-argument classes that
' Reference.2.vb lacks, written in the shape that the proxy generator gives them: each
' ...CompletedEventArgs hands back the call's results (Result, then any ByRef values).
Namespace com.telsavia
    '''<remarks/>
    Public Delegate Sub asUploadFileOnServerCompletedEventHandler(ByVal sender As Object, ByVal e As asUploadFileOnServerCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asSendSMSFromClientInvoicesCompletedEventHandler(ByVal sender As Object, ByVal e As asSendSMSFromClientInvoicesCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asGetMaxLimitOFSMSForCPanelCompletedEventHandler(ByVal sender As Object, ByVal e As asGetMaxLimitOFSMSForCPanelCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asSaveSMSHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpCheckDuplicateLicenceCompletedEventHandler(ByVal sender As Object, ByVal e As mpCheckDuplicateLicenceCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpCheckDuplicateUserCompletedEventHandler(ByVal sender As Object, ByVal e As mpCheckDuplicateUserCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asGetClientsSMSDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As asGetClientsSMSDetailsCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnCurrentAllowmentCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnCurrentAllowmentCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asSaveSMSDataIfSMSSentCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSSendClientSMS_NEWCompletedEventHandler(ByVal sender As Object, ByVal e As asWSSendClientSMS_NEWCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asUploadFileOnPMSCLOUDCompletedEventHandler(ByVal sender As Object, ByVal e As asUploadFileOnPMSCLOUDCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnRegistrationListFromPMSCloudCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnRegistrationListFromPMSCloudCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnRegistrationWiseFilesCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnRegistrationWiseFilesCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnRegistrationAllWiseFilesCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnRegistrationAllWiseFilesCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asUploadPartialFileOnPMSCLOUDCompletedEventHandler(ByVal sender As Object, ByVal e As asUploadPartialFileOnPMSCLOUDCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnListOfFileToRestoreCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnListOfFileToRestoreCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnListOfFileToRestore_MultiRegCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnListOfFileToRestore_MultiRegCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asValidateGUIDFromSeverWithClientEndCompletedEventHandler(ByVal sender As Object, ByVal e As asValidateGUIDFromSeverWithClientEndCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnValuesCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnValuesCompletedEventArgs)

    '''<remarks/>
    Public Class asReturnValuesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataTable
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), System.Data.DataTable)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpCheckLicenceAndReturnPRjTypeCompletedEventHandler(ByVal sender As Object, ByVal e As mpCheckLicenceAndReturnPRjTypeCompletedEventArgs)

    '''<remarks/>
    Public Class mpCheckLicenceAndReturnPRjTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnSMSAllotCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnSMSAllotCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnSMSAllotCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnEcomWebsiteCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnEcomWebsiteCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnEcomWebsiteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub asGetOTPCompletedEventHandler(ByVal sender As Object, ByVal e As asGetOTPCompletedEventArgs)

    '''<remarks/>
    Public Class asGetOTPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub dmUploadXMLFileToWebCompletedEventHandler(ByVal sender As Object, ByVal e As dmUploadXMLFileToWebCompletedEventArgs)

    '''<remarks/>
    Public Class dmUploadXMLFileToWebCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub dmAutoDownloadXmlFileToWndCompletedEventHandler(ByVal sender As Object, ByVal e As dmAutoDownloadXmlFileToWndCompletedEventArgs)

    '''<remarks/>
    Public Class dmAutoDownloadXmlFileToWndCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), Byte())
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsMoneyCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsMoneyCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsMoneyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsPurchaseCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsPurchaseCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsPurchaseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsTransferinCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsTransferinCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsTransferinCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsTransferoutCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsTransferoutCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsTransferoutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsJournalCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsJournalCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsJournalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsVoucherCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsVoucherCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsVoucherCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsCreditCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsCreditCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsDebitCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsDebitCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsDebitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsStockCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsStockCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsStockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsPartyCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsPartyCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsPartyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsProductCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsProductCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsProductCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsOperatorCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsOperatorCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsOperatorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpMoveFileToProcessAfterDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As mpMoveFileToProcessAfterDownloadCompletedEventArgs)

    '''<remarks/>
    Public Class mpMoveFileToProcessAfterDownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpGetAdminAppPermissionCompletedEventHandler(ByVal sender As Object, ByVal e As mpGetAdminAppPermissionCompletedEventArgs)

    '''<remarks/>
    Public Class mpGetAdminAppPermissionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpUploadOrderToXMLCompletedEventHandler(ByVal sender As Object, ByVal e As mpUploadOrderToXMLCompletedEventArgs)

    '''<remarks/>
    Public Class mpUploadOrderToXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpUploadOrderToDatabaseCompletedEventHandler(ByVal sender As Object, ByVal e As mpUploadOrderToDatabaseCompletedEventArgs)

    '''<remarks/>
    Public Class mpUploadOrderToDatabaseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpConstrCompletedEventHandler(ByVal sender As Object, ByVal e As mpConstrCompletedEventArgs)

    '''<remarks/>
    Public Class mpConstrCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsGroupCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsGroupCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsFromXMlCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsFromXMlCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsFromXMlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsSalesOperatorCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsSalesOperatorCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsSalesOperatorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpMoveFileToProcessAfterDlndCompletedEventHandler(ByVal sender As Object, ByVal e As mpMoveFileToProcessAfterDlndCompletedEventArgs)

    '''<remarks/>
    Public Class mpMoveFileToProcessAfterDlndCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpMoveFileToProcessAfterDlndOrdappCompletedEventHandler(ByVal sender As Object, ByVal e As mpMoveFileToProcessAfterDlndOrdappCompletedEventArgs)

    '''<remarks/>
    Public Class mpMoveFileToProcessAfterDlndOrdappCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnCompanyDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnCompanyDetailsCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnCompanyDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsStockOthCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsStockOthCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsStockOthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsProductOthCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsProductOthCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsProductOthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsPartyOthCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsPartyOthCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsPartyOthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsGroupOthCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsGroupOthCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsGroupOthCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpUploadOrderToXMLWithBatchCompletedEventHandler(ByVal sender As Object, ByVal e As mpUploadOrderToXMLWithBatchCompletedEventArgs)

    '''<remarks/>
    Public Class mpUploadOrderToXMLWithBatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsFromXMlWithNameCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsFromXMlWithNameCompletedEventArgs)

    '''<remarks/>
    Public Class mpReturnTableDetailsFromXMlWithNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
    '''<remarks/>
    Public Delegate Sub mpReturnTableDetailsAllOthCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTableDetailsAllOthCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpAdminNotificationToXMLCompletedEventHandler(ByVal sender As Object, ByVal e As mpAdminNotificationToXMLCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpOrderNotificationToXMLCompletedEventHandler(ByVal sender As Object, ByVal e As mpOrderNotificationToXMLCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub dmFetchUpdateInfoCompletedEventHandler(ByVal sender As Object, ByVal e As dmFetchUpdateInfoCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSGetRemainingSMSCompletedEventHandler(ByVal sender As Object, ByVal e As asWSGetRemainingSMSCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSCheckServices_G290515CompletedEventHandler(ByVal sender As Object, ByVal e As asWSCheckServices_G290515CompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSCheckServicesCompletedEventHandler(ByVal sender As Object, ByVal e As asWSCheckServicesCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSCheckServices_G180914CompletedEventHandler(ByVal sender As Object, ByVal e As asWSCheckServices_G180914CompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSSendClientSMS_030715CompletedEventHandler(ByVal sender As Object, ByVal e As asWSSendClientSMS_030715CompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSSendClientSMSCompletedEventHandler(ByVal sender As Object, ByVal e As asWSSendClientSMSCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSSendClientSMSPROMOTIONALCompletedEventHandler(ByVal sender As Object, ByVal e As asWSSendClientSMSPROMOTIONALCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asWSGetOnlineSMSLinkCompletedEventHandler(ByVal sender As Object, ByVal e As asWSGetOnlineSMSLinkCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asReturnMessageForClientCompletedEventHandler(ByVal sender As Object, ByVal e As asReturnMessageForClientCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReadValidSMSGatewayLinkCompletedEventHandler(ByVal sender As Object, ByVal e As mpReadValidSMSGatewayLinkCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpSendSMSAndMailFromClientCompletedEventHandler(ByVal sender As Object, ByVal e As mpSendSMSAndMailFromClientCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnOneSMSAllotmentDetailCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnOneSMSAllotmentDetailCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnAllSMSAllotmentDetailCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnAllSMSAllotmentDetailCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnTotalNoOfSmsRemainCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTotalNoOfSmsRemainCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnTotalNoOfSmsUsedCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTotalNoOfSmsUsedCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnTotalNoOfSmsAllocatedCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTotalNoOfSmsAllocatedCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub mpReturnTotalNoOfSmsConsumedCompletedEventHandler(ByVal sender As Object, ByVal e As mpReturnTotalNoOfSmsConsumedCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asGetFileUploadInformationForDesktopCompletedEventHandler(ByVal sender As Object, ByVal e As asGetFileUploadInformationForDesktopCompletedEventArgs)
    '''<remarks/>
    Public Delegate Sub asSendMailFromClientCompletedEventHandler(ByVal sender As Object, ByVal e As asSendMailFromClientCompletedEventArgs)
End Namespace
