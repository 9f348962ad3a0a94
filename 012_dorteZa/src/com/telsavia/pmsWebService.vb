Option Strict Off

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telsavia
    
    Partial Public Class pmsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each event is its own member, so a handler attached to one is never called for another.
        ''' Raising an event with no handler attached does nothing, so a handler added after its
        ''' call completes misses that result and must be attached before the call starts.
        ''' </summary>
        Public Event asUploadFileOnServerCompleted As asUploadFileOnServerCompletedEventHandler
        
        Public Event asSendSMSFromClientInvoicesCompleted As asSendSMSFromClientInvoicesCompletedEventHandler
        
        Public Event asGetMaxLimitOFSMSForCPanelCompleted As asGetMaxLimitOFSMSForCPanelCompletedEventHandler
        
        Public Event asSaveSMSHistoryCompleted As asSaveSMSHistoryCompletedEventHandler
        
        Public Event mpCheckDuplicateLicenceCompleted As mpCheckDuplicateLicenceCompletedEventHandler
        
        Public Event mpCheckDuplicateUserCompleted As mpCheckDuplicateUserCompletedEventHandler
        
        Public Event asGetClientsSMSDetailsCompleted As asGetClientsSMSDetailsCompletedEventHandler
        
        Public Event mpReturnCurrentAllowmentCompleted As mpReturnCurrentAllowmentCompletedEventHandler
        
        Public Event asSaveSMSDataIfSMSSentCompleted As asSaveSMSDataIfSMSSentCompletedEventHandler
        
        Public Event asWSSendClientSMS_NEWCompleted As asWSSendClientSMS_NEWCompletedEventHandler
        
        Public Event asUploadFileOnPMSCLOUDCompleted As asUploadFileOnPMSCLOUDCompletedEventHandler
        
        Public Event asReturnRegistrationListFromPMSCloudCompleted As asReturnRegistrationListFromPMSCloudCompletedEventHandler
        
        Public Event asReturnRegistrationWiseFilesCompleted As asReturnRegistrationWiseFilesCompletedEventHandler
        
        Public Event asReturnRegistrationAllWiseFilesCompleted As asReturnRegistrationAllWiseFilesCompletedEventHandler
        
        Public Event asUploadPartialFileOnPMSCLOUDCompleted As asUploadPartialFileOnPMSCLOUDCompletedEventHandler
        
        Public Event asReturnListOfFileToRestoreCompleted As asReturnListOfFileToRestoreCompletedEventHandler
        
        Public Event asReturnListOfFileToRestore_MultiRegCompleted As asReturnListOfFileToRestore_MultiRegCompletedEventHandler
        
        Public Event asValidateGUIDFromSeverWithClientEndCompleted As asValidateGUIDFromSeverWithClientEndCompletedEventHandler
        
        Public Event asReturnValuesCompleted As asReturnValuesCompletedEventHandler
        
        Public Event mpReturnLinkAndFileNameAccordintToPrjTypeCompleted As mpReturnLinkAndFileNameAccordintToPrjTypeCompletedEventHandler
        
        Public Event mpCheckLicenceAndReturnPRjTypeCompleted As mpCheckLicenceAndReturnPRjTypeCompletedEventHandler
        
        Public Event mpReturnSMSAllotCompleted As mpReturnSMSAllotCompletedEventHandler
        
        Public Event mpReturnEcomWebsiteCompleted As mpReturnEcomWebsiteCompletedEventHandler
        
        Public Event asGetOTPCompleted As asGetOTPCompletedEventHandler
        
        Public Event dmUploadXMLFileToWebCompleted As dmUploadXMLFileToWebCompletedEventHandler
        
        Public Event dmAutoDownloadXmlFileToWndCompleted As dmAutoDownloadXmlFileToWndCompletedEventHandler
        
        Public Event mpReturnTableDetailsCompleted As mpReturnTableDetailsCompletedEventHandler
        
        Public Event mpReturnTableDetailsMoneyCompleted As mpReturnTableDetailsMoneyCompletedEventHandler
        
        Public Event mpReturnTableDetailsPurchaseCompleted As mpReturnTableDetailsPurchaseCompletedEventHandler
        
        Public Event mpReturnTableDetailsTransferinCompleted As mpReturnTableDetailsTransferinCompletedEventHandler
        
        Public Event mpReturnTableDetailsTransferoutCompleted As mpReturnTableDetailsTransferoutCompletedEventHandler
        
        Public Event mpReturnTableDetailsJournalCompleted As mpReturnTableDetailsJournalCompletedEventHandler
        
        Public Event mpReturnTableDetailsVoucherCompleted As mpReturnTableDetailsVoucherCompletedEventHandler
        
        Public Event mpReturnTableDetailsCreditCompleted As mpReturnTableDetailsCreditCompletedEventHandler
        
        Public Event mpReturnTableDetailsDebitCompleted As mpReturnTableDetailsDebitCompletedEventHandler
        
        Public Event mpReturnTableDetailsStockCompleted As mpReturnTableDetailsStockCompletedEventHandler
        
        Public Event mpReturnTableDetailsPartyCompleted As mpReturnTableDetailsPartyCompletedEventHandler
        
        Public Event mpReturnTableDetailsProductCompleted As mpReturnTableDetailsProductCompletedEventHandler
        
        Public Event mpReturnTableDetailsOperatorCompleted As mpReturnTableDetailsOperatorCompletedEventHandler
        
        ''' <summary>
        ''' This event, mpMoveFileToProcessAfterDlndCompleted and
        ''' mpMoveFileToProcessAfterDlndOrdappCompleted are three separate events, so subscribing to
        ''' one does not cover the other two.
        ''' </summary>
        Public Event mpMoveFileToProcessAfterDownloadCompleted As mpMoveFileToProcessAfterDownloadCompletedEventHandler
        
        Public Event mpGetAdminAppPermissionCompleted As mpGetAdminAppPermissionCompletedEventHandler
        
        ''' <summary>
        ''' This and mpUploadOrderToXMLWithBatchCompleted are separate events, and a handler here is
        ''' not called when the batch variant completes.
        ''' </summary>
        Public Event mpUploadOrderToXMLCompleted As mpUploadOrderToXMLCompletedEventHandler
        
        Public Event mpUploadOrderToDatabaseCompleted As mpUploadOrderToDatabaseCompletedEventHandler
        
        Public Event mpConstrCompleted As mpConstrCompletedEventHandler
        
        Public Event mpReturnTableDetailsGroupCompleted As mpReturnTableDetailsGroupCompletedEventHandler
        
        ''' <summary>
        ''' This and mpReturnTableDetailsFromXMlWithNameCompleted are separate events, so each needs
        ''' its own handler.
        ''' </summary>
        Public Event mpReturnTableDetailsFromXMlCompleted As mpReturnTableDetailsFromXMlCompletedEventHandler
        
        Public Event mpReturnTableDetailsSalesOperatorCompleted As mpReturnTableDetailsSalesOperatorCompletedEventHandler
        
        Public Event mpMoveFileToProcessAfterDlndCompleted As mpMoveFileToProcessAfterDlndCompletedEventHandler
        
        Public Event mpMoveFileToProcessAfterDlndOrdappCompleted As mpMoveFileToProcessAfterDlndOrdappCompletedEventHandler
        
        Public Event mpReturnCompanyDetailsCompleted As mpReturnCompanyDetailsCompletedEventHandler
        
        ''' <summary>
        ''' The Oth events for stock, product, party and group are separate from
        ''' mpReturnTableDetailsStockCompleted, mpReturnTableDetailsProductCompleted,
        ''' mpReturnTableDetailsPartyCompleted and mpReturnTableDetailsGroupCompleted, so handlers
        ''' for those never fire for these.
        ''' </summary>
        Public Event mpReturnTableDetailsStockOthCompleted As mpReturnTableDetailsStockOthCompletedEventHandler
        
        Public Event mpReturnTableDetailsProductOthCompleted As mpReturnTableDetailsProductOthCompletedEventHandler
        
        Public Event mpReturnTableDetailsPartyOthCompleted As mpReturnTableDetailsPartyOthCompletedEventHandler
        
        Public Event mpReturnTableDetailsGroupOthCompleted As mpReturnTableDetailsGroupOthCompletedEventHandler
        
        Public Event mpUploadOrderToXMLWithBatchCompleted As mpUploadOrderToXMLWithBatchCompletedEventHandler
        
        Public Event mpReturnTableDetailsFromXMlWithNameCompleted As mpReturnTableDetailsFromXMlWithNameCompletedEventHandler
        
    End Class
    
End Namespace
