Imports ADODB
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet
     
    ''' <summary>
    ''' Asks for dates, invoice types and filters, then runs either the batch-wise or the bill-copy
    ''' report. Returns retval11 holding the new DispStack under "1" and DispRecord under "2".
    ''' </summary>
    Function ProductWiseSaleReport_Main_RunningWithTaxdetail19032020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)
        On Error Resume Next
        Dim errstr As clsPmsErrorLog = New clsPmsErrorLog()
        Dim conn As ADODB.Connection = New ADODB.Connection
        conn.Open(constring)

        ' The target grid and caption are emptied first, so an early exit leaves a blank form
        ' rather than the last report.
        myform.mshflexgrid1.rows = 0
        Call myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        'for batchwise tax,taxable
        Call SK_FrmCusparty.MSHFlexGrid2.Clear()
        ' Both dialog grids are cleared so selection flags from an earlier run are not read as the
        ' current choice.
        Call SK_FrmCusparty.MSHFlexGrid1.Clear()
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim sqlstr
            sqlstr = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sqlstr, conn, 3, -1)

            ' An unset Date shows as "12:00:00 AM", so either date being missing falls back to the
            ' company year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").value
                cdt1.AddDays(-1)
                cdt2 = rs("yearto").value
                cdt1.AddDays(+1)

                h_cdt1 = rs("yearfrom").value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()

            ' A result of 5 from the date dialog ends the function with no report and no display
            ' entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
            End If
           
        End If

        Dim Checkcdt2, Checkcdt3
        ' Dates go on as MM/dd/yyyy text, e.g. 19 March 2020 becomes "03/19/2020".
        Checkcdt2 = VB.Format(cdt1, "MM/dd/yyyy")
        Checkcdt3 = VB.Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2


        Dim cusstr, Selstr, Firstr, Secstr
        Dim headerline As String
        cusstr = "|SL|Sale, TransferOut,Sales Return (F5),TOut Return (F5)"
        Selstr = "SELECT TYPE"
        Firstr = "4000"
        Secstr = "1"
        headerline = "Select Invoice Type Batch Wise Product Report"


        Call Sk_LoadCusparty(cusstr, 1, Selstr, Firstr, Secstr, 1, conn, 0, "AMT Is Greater/Less Than" & Environment.NewLine & "ie. [>500/<500]", "Batch Wise", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, headerline, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conn.Close()
            Exit Function
        End If

        Dim amtstr As String
        ' A single row means the dialog returned no choice rows, so there is nothing to run.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            conn.Close()
            Exit Function
        End If

        amtstr = ""
        ' The amount filter is kept only if it contains "<" or ">", e.g. ">500"; any other text is
        ' dropped.
        If InStr(SK_FrmCusparty.Text1.Text, "<") > 0 Then amtstr = SK_FrmCusparty.Text1.Text
        If InStr(SK_FrmCusparty.Text1.Text, ">") > 0 Then amtstr = SK_FrmCusparty.Text1.Text

        Dim udbillprint As Boolean
        udbillprint = False
        If SK_FrmCusparty.Check1.Checked = True Then udbillprint = True

        Dim Selectiontype, Locationsel, Customersel, Extrasel1, Extrasel2
        ' Rows 1 and 2 are the two invoice-type flags. Both on or both off gives 3; otherwise 1 or
        ' 2 for whichever flag is set.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            Selectiontype = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Selectiontype = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    Selectiontype = 2
                End If
            End If
        End If

        Locationsel = 0
        Customersel = 0
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then Locationsel = 1
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(4, 1) = 1 Then Customersel = 1


        Dim Commisionpaid
        Commisionpaid = False

        SK_FrmCusparty.Close()

        Call conn.Close()

        ' Each run pushes one entry at the next DispStack index, so DispRecord must have room for
        ' it and at least 12 columns.
        If udbillprint = True Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(Checkcdt2)
            DispRecord(DispStack, 4) = CStr(Checkcdt3)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(Extrasel1)
            DispRecord(DispStack, 8) = CStr(Extrasel2)

            DispRecord(DispStack, 9) = CStr(Selectiontype)
            DispRecord(DispStack, 10) = CStr(Locationsel)
            DispRecord(DispStack, 11) = CStr(Customersel)
            Call ProductWiseSaleReport_BatchWise_Original210220(myform, constring, CStr(Checkcdt2), CStr(Checkcdt3), cdt1, cdt2, Selectiontype, CInt(Locationsel), CInt(Customersel), LoginOperator, RptMenuPath, RptLegend)

        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(Checkcdt2)
            DispRecord(DispStack, 4) = CStr(Checkcdt3)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(Selectiontype)


            DispRecord(DispStack, 8) = CStr(Locationsel)
            DispRecord(DispStack, 9) = CStr(Customersel)
            DispRecord(DispStack, 10) = amtstr

            Call ProductWiseSaleReport_g25032019(myform, constring, CStr(Checkcdt2), CStr(Checkcdt3), cdt1, cdt2, Selectiontype, CInt(Locationsel), CInt(Customersel), amtstr, LoginOperator, RptMenuPath, RptLegend)
        End If
        ' retval11 must already exist. It is cleared and refilled on every call.
        Call retval11.Clear()
        Call retval11.Add("1", DispStack)
        Call retval11.Add("2", DispRecord)
        ProductWiseSaleReport_Main_RunningWithTaxdetail19032020 = retval11

    End Function

End Class
