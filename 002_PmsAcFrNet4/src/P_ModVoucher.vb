Partial Module P_ModVoucher
    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Public pmsGSTActive As Boolean

    ''' <summary>
    ''' Module fields exist once per program, so every caller shares this form and its state.
    ''' </summary>
    Public PrintDialog As New PrintDialogJK
    Public Form11 As New Form11JK
    ''' <summary>
    ''' Declared without New, so this and the fields below stay Nothing until assigned; using them
    ''' first throws NullReferenceException.
    ''' </summary>
    Public Form7 As Form7JK
    Public SK_FrmMulticolSelection As SK_FrmMulticolSelectionJK
    Public SK_FrmSelection As SK_FrmSelectionJK
    Public Sk_FrmAdjustBill As Sk_FrmAdjustBillJK
    Public Sk_FrmRecycleBin As Sk_FrmRecycleBinJK
    Public SK_FrmMultiVchType As SK_FrmMultiVchTypeJK
    Public Preview As PreviewJK
    Public Sk_FrmReport As Sk_FrmReportJK
    Public jkfrmAdvPaymentVoucher As New frmMoneyDetailJK
    Public pmsFrmRevChargVhrobjControl As New pmsFrmRevChargeVhrObjJK
    Public pmsFrmProductServeMaster As PmsproductserveMaster
    Public Sk_FrmNmaster As Sk_FrmNmasterJK
    Public Sk_Frmcreteria As Sk_FrmcreteriaJK
    Public jkproductname As New TextBox

End Module
