Imports AxMSHierarchicalFlexGridLib
Imports Microsoft.VisualBasic.Compatibility

Partial Module SK_ModAdjustBill
    Public Function Sk_InValidAdjAmt(ByRef P_Tgt As AxMSHFlexGrid, ByRef P_AdjAmt As Object, ByRef P_RemAmt As Object) As Boolean
        Dim AdjAmt As Object, I As Object, Total As Object, BillAmt As Object
        Sk_InValidAdjAmt = False
        ' Row 0, the header, is skipped; column 6 holds the amounts, and Val counts blank or
        ' non-numeric cells as 0.
        For I = 1 To P_Tgt.Rows - 1
            AdjAmt = P_Tgt.get_TextMatrix(I, 6)
            Total = Val(Total) + Val(AdjAmt)
        Next
        BillAmt = Val(P_Tgt.Tag)
        ' The total minus P_AdjAmt is subtracted from the bill, e.g. bill 1000, total 700,
        ' P_AdjAmt 200 gives 500.
        P_RemAmt = Val(BillAmt) - (Val(Total) - Val(P_AdjAmt))
        ' A total equal to the bill is accepted.
        If Val(Total) > Val(BillAmt) Then
            Sk_InValidAdjAmt = True
        End If
    End Function

    Public Function Sk_TotalAdjAmt(ByRef P_Tgt As AxMSHFlexGrid) As Object
        Dim AdjAmt As Object, I As Object, Total As Object
        For I = 1 To P_Tgt.Rows - 1
            AdjAmt = P_Tgt.get_TextMatrix(I, 6)
            Total = Val(Total) + Val(AdjAmt)
        Next
        ' Returns text like "1234.50", without thousands separators.
        Sk_TotalAdjAmt = VB6.Format(Val(Total), "########0.00")
    End Function

    Public Enum ADJ_TYPE As Integer
        ADJ_SALE = 1
        ADJ_TOUT = 2
        ADJ_PUR = 3
        ADJ_TIN = 4
        ADJ_CDT = 5
        ADJ_DBT = 6
        ADJ_MRT = 7
        ADJ_VHR = 8
        ADJ_JRNCR = 9
        ADJ_JRNDR = 10
        ADJ_MJRNCR = 11
        ADJ_MJRNDR = 12
        ADJ_ORDERIN = 13
        ADJ_COMPANYORDER = 14
        ADJ_QUOTATION = 15
        ADJ_SALEIMPEXP = 16
        ADJ_PURIMPEXP = 17
        ADJ_ORDERIMPEXP = 18
        ADJ_DMWREPORT = 19
        ADJ_LMASTER = 20
        ADJ_DISPATCH = 21
        ADJ_EMI = 22
        ADJ_EMIALERT = 23
        ADJ_PACK = 24
    End Enum
End Module
