Imports ADODB
Partial Public Class ReportEssNet

    Function ProductWiseSaleReport_Main_OPTIMIZED03102019(ByVal Form11 As Object, ByVal constring As String, _
    ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), _
    ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", _
    Optional ByVal letterformat As Integer = 0) ' Batch Wise

        ' Any runtime error skips to the next statement, so a failing query, dialog or grid read
        ' does not stop the report.
        On Error Resume Next
        Dim sno As Object
        Dim sno1 As Object
        Dim sno2 As Object
        Dim sno3 As Object
        Dim strFin As String
        Dim strOrder As String
        Dim choice2 As Object
        Dim g_Freshaipage As Object
        Dim g_TaxWise As Object
        Dim datefrom As Object
        Dim dateto As Object
        Dim country As Object
        Dim state As Object
        Dim retval As Object
        Dim ss As ADODB.Connection
        ss = New ADODB.Connection
        ss.Open(constring)

        Form11.mshflexgrid1.rows = 0
        Form11.mshflexgrid1.cols = 0
        Form11.label3.text = ""
        Form11.text = ""

        SK_FrmCusparty.MSHFlexGrid2.Clear()
        SK_FrmCusparty.MSHFlexGrid1.Clear()

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            Dim rs As Recordset
            rs = New Recordset
            strFin = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strFin, ss, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A Date that was never set equals CDate("12:00:00 AM"), which is 1/1/0001 at
            ' midnight. If either end is unset, the company's yearfrom and yearto are used
            ' instead.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or _
                    Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = CDate(rs!yearfrom)
                cdt1.AddDays(-1)
                cdt2 = CDate(rs!yearto)
                cdt1.AddDays(1)
                h_cdt1 = CDate(rs!yearfrom)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A return of 5 ends the function, returning Nothing, with no report run and nothing
            ' pushed on the stack.
            retval = Sk_CallDateDialog(constring, 0)
            If retval = 5 Then
                ss.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or _
            Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                retval = Sk_CallDateDialog(constring, 0)
                If retval = 5 Then
                    ss.Close()
                    Exit Function
                End If
            End If
        End If

        ' For example, 1 April 2019 becomes "04/01/2019".
        datefrom = Format(cdt1, "MM/dd/yyyy")
        dateto = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        sno = "|SL|"
        sno = sno + "Sale, TransferOut,Sales Return (F5),TOut Return (F5)"
        sno1 = "SELECT TYPE"
        sno2 = "4000"
        sno3 = "1"

        strOrder = "Select Invoice Type Batch Wise Product Report"


        Sk_LoadCusparty(sno, 1, sno1, sno2, sno3, 1, ss, 0, _
            "AMT Is Greater/Less Than" & vbCrLf & "ie. [>500/<500]", "Batch Wise", "", 0, _
            "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, _
             Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, strOrder, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            ss.Close()
            Exit Function
        End If

        ' A grid holding only row 0 has no option rows, so the reads of rows 1 to 4 below cannot
        ' be made.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            ss.Close()
            Exit Function
        End If

        Dim amtoper As String, amtoper1 As Boolean
        amtoper = ""

        ' The amount text is kept only when it holds "<" or ">", such as ">500". Otherwise amtoper
        ' stays "", which means no amount filter.
        If InStr(SK_FrmCusparty.Text1.Text, "<") > 0 Then amtoper = SK_FrmCusparty.Text1.Text
        If InStr(SK_FrmCusparty.Text1.Text, ">") > 0 Then amtoper = SK_FrmCusparty.Text1.Text

        amtoper1 = False
        If SK_FrmCusparty.Check1.Checked Then amtoper1 = True


        ' And binds tighter than Or here. If rows 1 and 2 are both 1 or both 0, choice2 is 3; if
        ' only row 1 is 1, it is 1; if only row 2 is 1, it is 2.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or _
              SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
            choice2 = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                choice2 = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                choice2 = 2
            End If
        End If

        g_Freshaipage = 0
        g_TaxWise = 0
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
            g_Freshaipage = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then
            g_TaxWise = 1
        End If
        ' The dialog is closed only after every value on it has been read.
        SK_FrmCusparty.Close()
        ss.Close()


        ' With Batch Wise ticked, the batch report runs and the amount filter is not passed on.
        If amtoper1 Then
            ' The stack is pushed before its row is filled. DispRecord must have a row at the new
            ' DispStack and columns up to 11.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]" + "|PMS|" + CStr(5)
            DispRecord(DispStack, 1) = Form11
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(datefrom)
            DispRecord(DispStack, 4) = CStr(dateto)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(country)
            DispRecord(DispStack, 8) = CStr(state)
            DispRecord(DispStack, 9) = CStr(choice2)
            DispRecord(DispStack, 10) = CStr(g_Freshaipage)
            DispRecord(DispStack, 11) = CStr(g_TaxWise)

            ProductWiseSaleReport_BatchWise_OPTIMIZED03102019(Form11, constring, CStr(datefrom), CStr(dateto), cdt1, cdt2, choice2, g_Freshaipage, g_TaxWise, LoginOperator, RptMenuPath, RptLegend)

        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]" + "|PMS|" + CStr(5)
            DispRecord(DispStack, 1) = Form11
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(datefrom)
            DispRecord(DispStack, 4) = CStr(dateto)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(choice2)
            DispRecord(DispStack, 8) = CStr(g_Freshaipage)
            DispRecord(DispStack, 9) = CStr(g_TaxWise)
            ' Column 10 carries the amount filter in this branch only.
            DispRecord(DispStack, 10) = amtoper

            ProductWiseSaleReport_g25032019(Form11, constring, CStr(datefrom), CStr(dateto), cdt1, cdt2, choice2, g_Freshaipage, g_TaxWise, amtoper, LoginOperator, RptMenuPath, RptLegend)
        End If

        ' retval11 is a shared field, cleared and refilled on each call. Key "1" holds the new
        ' stack depth and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function


End Class
