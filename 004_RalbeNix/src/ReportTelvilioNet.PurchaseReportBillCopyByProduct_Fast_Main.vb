Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB

Partial Public Class ReportTelvilioNet

    ''' <summary>
    ''' Fast entry point. It runs the same launcher as below with pmsUseFastMode set to True, so
    ''' both entry points share one prompt and history flow.
    ''' </summary>
    Public Function PurchaseReportBillCopyByProduct_Fast_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return PurchaseReportBillCopyByProduct_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    ''' <summary>
    ''' Asks for a date range and an invoice type, pushes the request onto the report history and
    ''' runs the bill copy report by product. With On Error Resume Next, a failing statement is
    ''' skipped and the next one runs.
    ''' </summary>
    Public Function PurchaseReportBillCopyByProduct_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim Mode As Integer
        Dim cn As New ADODB.Connection
        cn.Open(constring)


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        Dim sSql As String
        Dim ccrdr As String
        Dim strcheck As String
        Dim condcheck As String

        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim pymayear As Date
            sSql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sSql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


            ' A Date compared with "12:00:00 AM" matches the default, unset Date, so unset dates
            ' fall back to the company year range before the dialog opens.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2)) Or Module1.cdt2 = "12:00:00 AM" Then
                Module1.cdt1 = rs.Fields("yearfrom").Value
                Call Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rs.Fields("yearto").Value
                Call Module1.cdt1.AddDays(1)
                pymayear = rs.Fields("yearfrom").Value
                Call Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If


            rs.Close()
            ' A dialog result of 5 ends the launcher before anything is recorded, and the function
            ' returns Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else 'UseReportDateUniv
            ' With the universal report date, the dialog opens only when no usable dates came in.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2)) Or Module1.cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If '  UseReportDateUniv = False Then

        Dim DateString1 As String
        Dim DateString2 As String

        '''''''''

        DateString1 = Format$(Module1.cdt1, "MM/dd/yyyy")
        ' The format puts the month first, so day 5 of month 3 becomes "03/05/" followed by the
        ' four-digit year.
        DateString2 = Format$(Module1.cdt2, "MM/dd/yyyy")

        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2


        '''
        sSql = "|SL|Purchase,TransferIn"
        ccrdr = "1"
        condcheck = "3000"
        strcheck = "Select Type"
        Dim frm2 As String
        frm2 = "Select Invoice Type Report"

        Call Sk_LoadCusparty(sSql, 1, strcheck, condcheck, ccrdr, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frm2, "", "", False)
        ' A ticked reject box jumps to the end, so no history is recorded, no report runs and the
        ' function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
            GoTo msh12
        End If
        ' A grid holding only its header row means there is nothing to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If

        ' Row 1 is purchase and row 2 is transfer-in. If both are ticked, this sets 1, the next
        ' check sets 2 and the combined check sets 3. Ticking neither row also gives 3, which
        ' means both types.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            Mode = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            Mode = 2
        End If
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            Mode = 3
        End If
        SK_FrmCusparty.Close()
        ' DispStack is passed by value, so the new depth reaches the caller only through key "1"
        ' of retval11. DispRecord must already have room for row DispStack and columns 0 to 7.
        DispStack = DispStack + 1
        ' Column 0 holds the title, the "PMS" tag and 5, separated by "|". Columns 3 to 7 hold the
        ' formatted dates, the raw dates as text and the mode.
        DispRecord(DispStack, 0) = "Purchase Report Bill Copy, Bill By Product|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring

        DispRecord(DispStack, 3) = DateString1
        DispRecord(DispStack, 4) = DateString2
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)
        DispRecord(DispStack, 7) = CStr(Mode)

        Call PurchaseReportBillCopyByProduct(myform, constring, DateString1, DateString2, Module1.cdt1, Module1.cdt2, Mode, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        ' ListDictionary.Add raises an error on a duplicate key, so the shared result is cleared
        ' before keys "1" and "2" are added again.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()

        Return retval11
msh12:
    End Function
    ''' <summary>
    ''' Same flow as the launcher above, but it also asks for products. The product list is in
    ''' MSHFlexGrid1 and the invoice type is in MSHFlexGrid2. The report runs without fast mode.
    ''' </summary>
    Public Function PurchaseReportBillCopyByProductSingle_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim Mode As Integer
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim SelectedProduct As String
        Dim SelectedCode As String
        Dim i As Object
        Dim m1 As Integer
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        Dim sSql As String
        Dim ccrdr As String
        Dim strcheck As String
        Dim condcheck As String
        Dim sSql2 As String
        Dim ccrdr2 As String
        Dim strcheck2 As String
        Dim condcheck2 As String

        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim pymayear As Date
            sSql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sSql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2)) Or Module1.cdt2 = "12:00:00 AM" Then
                Module1.cdt1 = rs.Fields("yearfrom").Value
                Call Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rs.Fields("yearto").Value
                Call Module1.cdt1.AddDays(1)
                pymayear = rs.Fields("yearfrom").Value
                Call Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If


            rs.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else 'UseReportDateUniv
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2)) Or Module1.cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If '  UseReportDateUniv = False Then


        ''''''''
        Dim DateString1 As String
        Dim DateString2 As String

        DateString1 = Format$(Module1.cdt1, "MM/dd/yyyy")
        DateString2 = Format$(Module1.cdt2, "MM/dd/yyyy")

        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        sSql = "SELECT pname,pno1 from product order by pname"
        ccrdr = "1,1"
        condcheck = "3000,1000"
        strcheck = "Product Name,Code"

        '''
        sSql2 = "|SL|Purchase,TransferIn"
        ccrdr2 = "1"
        condcheck2 = "3000"
        strcheck2 = "Select Type"
        Dim frm2 As String
        frm2 = "Select Invoice Type Product Wise Report"


        Call Sk_LoadCusparty(sSql, 0, strcheck, condcheck, ccrdr, 1, cn, 0, "", "", sSql2, 1, strcheck2, condcheck2, ccrdr2, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frm2, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            Mode = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            Mode = 2
        End If
        If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 0) Then
            Mode = 3
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Exit Function
        End If


        ' The column 3 values of the ticked rows are joined with commas. The column 2 value is
        ' kept only when exactly one row is ticked; with two or more ticked, SelectedCode ends up
        ' blank.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                If SelectedProduct = "" Then
                    SelectedProduct = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                Else
                    SelectedProduct = SelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)

                End If
                m1 = m1 + 1
                If m1 = 1 Then
                    SelectedCode = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2)
                Else
                    SelectedCode = ""
                End If

            End If
        Next i
        ' With no row ticked, every product in the list is used and SelectedCode stays blank.
        If m1 = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SelectedProduct = "" Then
                    SelectedProduct = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                Else
                    SelectedProduct = SelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                End If
            Next i

        End If

        SK_FrmCusparty.Close()
        DispStack = DispStack + 1
        ' This entry adds columns 8 and 9 for the products and the code, so DispRecord needs at
        ' least 10 columns.
        DispRecord(DispStack, 0) = "Purchase Report Bill Copy,Bill by Single Product |PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = DateString1
        DispRecord(DispStack, 4) = DateString2
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)
        DispRecord(DispStack, 7) = CStr(Mode)
        DispRecord(DispStack, 8) = SelectedProduct
        DispRecord(DispStack, 9) = SelectedCode


        Call PurchaseReportBillCopyByProductSingle(myform, constring, DateString1, DateString2, Module1.cdt1, Module1.cdt2, Mode, SelectedProduct, SelectedCode, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()

        Return retval11
    End Function

End Class
