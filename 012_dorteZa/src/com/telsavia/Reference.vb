Namespace com.telsavia

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="pmsWebServiceSoap", [Namespace]:="http://tempuri.org/")> _
    Partial Public Class pmsWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each callback field is named after one web method and pairs with the Completed event of
        ''' the same name declared below; keep the names in step when adding or removing an
        ''' operation.
        ''' </summary>
        Private mpReturnTableDetailsAllOthOperationCompleted As System.Threading.SendOrPostCallback

        Private mpAdminNotificationToXMLOperationCompleted As System.Threading.SendOrPostCallback

        Private mpOrderNotificationToXMLOperationCompleted As System.Threading.SendOrPostCallback

        Private dmFetchUpdateInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback

        Private asWSGetRemainingSMSOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The suffixed variants here and below sit alongside the unsuffixed method of the same
        ''' name as separate operations, each with its own callback and event.
        ''' </summary>
        Private asWSCheckServices_G290515OperationCompleted As System.Threading.SendOrPostCallback

        Private asWSCheckServicesOperationCompleted As System.Threading.SendOrPostCallback

        Private asWSCheckServices_G180914OperationCompleted As System.Threading.SendOrPostCallback

        Private asWSSendClientSMS_030715OperationCompleted As System.Threading.SendOrPostCallback

        Private asWSSendClientSMSOperationCompleted As System.Threading.SendOrPostCallback

        Private asWSSendClientSMSPROMOTIONALOperationCompleted As System.Threading.SendOrPostCallback

        Private asWSGetOnlineSMSLinkOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnMessageForClientOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReadValidSMSGatewayLinkOperationCompleted As System.Threading.SendOrPostCallback

        Private mpSendSMSAndMailFromClientOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnOneSMSAllotmentDetailOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnAllSMSAllotmentDetailOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTotalNoOfSmsRemainOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTotalNoOfSmsUsedOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTotalNoOfSmsAllocatedOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTotalNoOfSmsConsumedOperationCompleted As System.Threading.SendOrPostCallback

        Private asGetFileUploadInformationForDesktopOperationCompleted As System.Threading.SendOrPostCallback

        Private asSendMailFromClientOperationCompleted As System.Threading.SendOrPostCallback

        Private asUploadFileOnServerOperationCompleted As System.Threading.SendOrPostCallback

        Private asSendSMSFromClientInvoicesOperationCompleted As System.Threading.SendOrPostCallback

        Private asGetMaxLimitOFSMSForCPanelOperationCompleted As System.Threading.SendOrPostCallback

        Private asSaveSMSHistoryOperationCompleted As System.Threading.SendOrPostCallback

        Private mpCheckDuplicateLicenceOperationCompleted As System.Threading.SendOrPostCallback

        Private mpCheckDuplicateUserOperationCompleted As System.Threading.SendOrPostCallback

        Private asGetClientsSMSDetailsOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnCurrentAllowmentOperationCompleted As System.Threading.SendOrPostCallback

        Private asSaveSMSDataIfSMSSentOperationCompleted As System.Threading.SendOrPostCallback

        Private asWSSendClientSMS_NEWOperationCompleted As System.Threading.SendOrPostCallback

        Private asUploadFileOnPMSCLOUDOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnRegistrationListFromPMSCloudOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnRegistrationWiseFilesOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnRegistrationAllWiseFilesOperationCompleted As System.Threading.SendOrPostCallback

        Private asUploadPartialFileOnPMSCLOUDOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnListOfFileToRestoreOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnListOfFileToRestore_MultiRegOperationCompleted As System.Threading.SendOrPostCallback

        Private asValidateGUIDFromSeverWithClientEndOperationCompleted As System.Threading.SendOrPostCallback

        Private asReturnValuesOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnLinkAndFileNameAccordintToPrjTypeOperationCompleted As System.Threading.SendOrPostCallback

        Private mpCheckLicenceAndReturnPRjTypeOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnSMSAllotOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnEcomWebsiteOperationCompleted As System.Threading.SendOrPostCallback

        Private asGetOTPOperationCompleted As System.Threading.SendOrPostCallback

        Private dmUploadXMLFileToWebOperationCompleted As System.Threading.SendOrPostCallback

        Private dmAutoDownloadXmlFileToWndOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsMoneyOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsPurchaseOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsTransferinOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsTransferoutOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsJournalOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsVoucherOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsCreditOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsDebitOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsStockOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsPartyOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsProductOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsOperatorOperationCompleted As System.Threading.SendOrPostCallback

        Private mpMoveFileToProcessAfterDownloadOperationCompleted As System.Threading.SendOrPostCallback

        Private mpGetAdminAppPermissionOperationCompleted As System.Threading.SendOrPostCallback

        Private mpUploadOrderToXMLOperationCompleted As System.Threading.SendOrPostCallback

        Private mpUploadOrderToDatabaseOperationCompleted As System.Threading.SendOrPostCallback

        Private mpConstrOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsGroupOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsFromXMlOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsSalesOperatorOperationCompleted As System.Threading.SendOrPostCallback

        Private mpMoveFileToProcessAfterDlndOperationCompleted As System.Threading.SendOrPostCallback

        Private mpMoveFileToProcessAfterDlndOrdappOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnCompanyDetailsOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsStockOthOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsProductOthOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsPartyOthOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsGroupOthOperationCompleted As System.Threading.SendOrPostCallback

        Private mpUploadOrderToXMLWithBatchOperationCompleted As System.Threading.SendOrPostCallback

        Private mpReturnTableDetailsFromXMlWithNameOperationCompleted As System.Threading.SendOrPostCallback

        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings, so the service address is changed in
            ' configuration rather than in this class.
            Me.Url = My.MySettings.Default.dorteZa_com_telsavia_pmsWebService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' A local endpoint gets the current user's credentials without the caller asking
                ' for them.
                Me.UseDefaultCredentials = true
                ' False means "credentials were switched on by the constructor", which lets a
                ' later Url change to a remote address switch them off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the current credential choice is treated as final, so
                ' later Url changes never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows hides the base member instead of overriding it: code holding this object through
        ''' a SoapHttpClientProtocol or base-class reference sets the base Url directly and skips
        ''' the credential check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' MyBase.Url is still the old address here, so the test reads "moving from local
                ' to non-local". Example: built with a local URL, UseDefaultCredentials is True
                ' and the flag False; setting a remote URL turns UseDefaultCredentials to False.
                ' Had the caller set UseDefaultCredentials itself, it would stay True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is used so the explicit-choice flag is not set by this automatic
                    ' change; a later switch back to a local URL does not turn credentials back
                    ' on.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the credential decision, which needs the
                ' old value.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Also declared Shadows, so only assignments made through this class's type record an
        ''' explicit choice; assigning through a base-type reference leaves the flag unchanged.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, True or False, counts as explicit and stops the Url setter from
                ' changing credentials afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Each Completed event carries the outcome of the matching asynchronous call; a handler
        ''' must be attached before that call starts, or the outcome is not seen by it.
        ''' </summary>
        Public Event mpReturnTableDetailsAllOthCompleted As mpReturnTableDetailsAllOthCompletedEventHandler

        Public Event mpAdminNotificationToXMLCompleted As mpAdminNotificationToXMLCompletedEventHandler

        Public Event mpOrderNotificationToXMLCompleted As mpOrderNotificationToXMLCompletedEventHandler

        Public Event dmFetchUpdateInfoCompleted As dmFetchUpdateInfoCompletedEventHandler

        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler

        Public Event asWSGetRemainingSMSCompleted As asWSGetRemainingSMSCompletedEventHandler

        Public Event asWSCheckServices_G290515Completed As asWSCheckServices_G290515CompletedEventHandler

        Public Event asWSCheckServicesCompleted As asWSCheckServicesCompletedEventHandler

        Public Event asWSCheckServices_G180914Completed As asWSCheckServices_G180914CompletedEventHandler

        Public Event asWSSendClientSMS_030715Completed As asWSSendClientSMS_030715CompletedEventHandler

        Public Event asWSSendClientSMSCompleted As asWSSendClientSMSCompletedEventHandler

        Public Event asWSSendClientSMSPROMOTIONALCompleted As asWSSendClientSMSPROMOTIONALCompletedEventHandler

        Public Event asWSGetOnlineSMSLinkCompleted As asWSGetOnlineSMSLinkCompletedEventHandler

        Public Event asReturnMessageForClientCompleted As asReturnMessageForClientCompletedEventHandler

        Public Event mpReadValidSMSGatewayLinkCompleted As mpReadValidSMSGatewayLinkCompletedEventHandler

        Public Event mpSendSMSAndMailFromClientCompleted As mpSendSMSAndMailFromClientCompletedEventHandler

        Public Event mpReturnOneSMSAllotmentDetailCompleted As mpReturnOneSMSAllotmentDetailCompletedEventHandler

        Public Event mpReturnAllSMSAllotmentDetailCompleted As mpReturnAllSMSAllotmentDetailCompletedEventHandler

        Public Event mpReturnTotalNoOfSmsRemainCompleted As mpReturnTotalNoOfSmsRemainCompletedEventHandler

        Public Event mpReturnTotalNoOfSmsUsedCompleted As mpReturnTotalNoOfSmsUsedCompletedEventHandler

        Public Event mpReturnTotalNoOfSmsAllocatedCompleted As mpReturnTotalNoOfSmsAllocatedCompletedEventHandler

        Public Event mpReturnTotalNoOfSmsConsumedCompleted As mpReturnTotalNoOfSmsConsumedCompletedEventHandler

        Public Event asGetFileUploadInformationForDesktopCompleted As asGetFileUploadInformationForDesktopCompletedEventHandler

        Public Event asSendMailFromClientCompleted As asSendMailFromClientCompletedEventHandler

    End Class

End Namespace
