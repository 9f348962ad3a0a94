Option Explicit On
Partial Module PMSModMailSMS
    Public Function dmCreateSaleInvoiceFile(ByVal invno As String, ByVal Constr As String) As String
        On Error Resume Next
        ' Empty result stays if the late-bound call below raises an error.
        dmCreateSaleInvoiceFile = ""
        Dim Ccy As Object
        dmCreateSaleInvoiceFile = Ccy.dm_CreateInvoiceFile(invno, Constr)
    End Function
End Module
