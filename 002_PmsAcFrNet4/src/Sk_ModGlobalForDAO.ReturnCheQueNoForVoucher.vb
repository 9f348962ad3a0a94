Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Partial Module Sk_ModGlobalForDAO

    Function ReturnCheQueNoForVoucher(Optional ByRef pname As Object = Nothing, Optional ByRef pcode As Object = 0) As Object
        ' Any failed lookup or query leaves the result at zero, which callers read as "nothing
        ' found".
        On Error Resume Next
        ReturnCheQueNoForVoucher = 0
        Dim Rs1 As Recordset
        Dim varb As Object
        Dim value As Object
        If pcode <> 0 Then
            value = pcode
        ElseIf pname <> "" Then
            ' Both sides are trimmed and uppercased so spacing and case don't matter; doubling
            ' quotes keeps names like O'Neil valid.
            Rs1 = Db.OpenRecordset("select pcode from party where ucase(ltrim(rtrim(pname))) = '" & Replace(UCase(LTrim(RTrim(pname))), "'", "''") & "'", 2)
            varb = 0
            varb = Rs1.RecordCount
            If varb > 0 Then
                value = Rs1.Fields("pcode").Value
            End If
            Rs1.Close()
        End If
        If Not IsNothing(value) Then
            ' val() compares numerically, so "10" beats "9".
            Rs1 = Db.OpenRecordset("SELECT max(val(mopno))as MN FROM voucher INNER JOIN voucherdetail ON voucher.mno = voucherdetail.mno WHERE voucherdetail.pcode = " & LTrim(Str(Val(value))) & " and acctype = 'Cr'", 2)
            varb = 0
            varb = Rs1.RecordCount
            If varb > 0 Then
                ' For example, a highest cheque of 105 returns 106.
                ReturnCheQueNoForVoucher = Val(Rs1.Fields("Mn").Value)
                ReturnCheQueNoForVoucher = ReturnCheQueNoForVoucher + 1
            End If
            Rs1.Close()
        End If
    End Function
End Module
