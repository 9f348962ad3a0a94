Imports ADODB

Partial Public Class ReportEssNet

   '================================================================================================
   Public Function RG_HSNPurcahseCopyDateWise_Main(ByVal myform As Object, ByVal constring As Object, ByVal UseReportDateUniv As Object, ByVal cddt1 As Object, ByVal cddt2 As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As Object) As Object
        On Error Resume Next

        Dim RegObj As New clsPmsErrorLog
        Dim Mycon As New Connection
        Dim SqlStr As String
        Dim dt1 As String, dt2 As String, ACYear As String

        Mycon.Open(constring)


        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0  'Setting 1 Causes a Column to Appear with lot of Spaces. If later changed that spaces remain

        cdt1 = cddt1 : cdt2 = cddt2

        If UseReportDateUniv = False Then

            Dim Rs As New Recordset

            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            Rs.Open(SqlStr, Mycon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A value that is not a date, or equals the bare midnight time value, counts as unset,
            ' so the company's year range is used instead.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = Rs.Fields("yearfrom").Value : cdt1.AddDays(-1) : cdt2 = Rs.Fields("yearto").Value : cdt1.AddDays(+1) : ACYear = Rs.Fields("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            Rs.Close()

            ' A dialog result of 5 ends without building the report.
            If Sk_CallDateDialog(constring, 0) = 5 Then Mycon.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then Mycon.Close() : Exit Function
            End If
        End If

        ' The SQL date strings are month-first.
        dt1 = Format(cdt1, "MM/dd/yyyy") : dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2

        Dim Cnt = "|SL|PURCHASE,TRANSERIN"
        Dim asa = "SELECT TYPE"
        Dim brr = "4000"
        Dim HcC = "1"

        Call Sk_LoadCusparty(Cnt, 1, asa, brr, HcC, 1, Mycon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then Mycon.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Mycon.Close() : Exit Function

        Dim OrdR As Integer
        ' Column 1 of rows 1 and 2 holds the order and stock flags; both set gives 3, and neither
        ' set leaves OrdR at 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            OrdR = 3 'Order wise with stock
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            OrdR = 1 'Order Wise
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            OrdR = 2 'Stock Wise
        End If


        SK_FrmCusparty.Close()

        Mycon.Close()

        ' Pushes this request onto the history stack, which the caller gets back under keys "1"
        ' and "2".
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "HSN BILL COPY|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = dt1
        DispRecord(DispStack, 4) = dt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(OrdR)
        Call RG_HSNPurcahseCopyDateWise(myform, constring, dt1, dt2, cdt1, cdt2, OrdR, LoginOperator)
        ' ListDictionary.Add throws on a duplicate key, so the entries left by an earlier call
        ' must be cleared first.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function

End Class
