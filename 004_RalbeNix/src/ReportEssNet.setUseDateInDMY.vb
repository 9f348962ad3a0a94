Partial Public Class ReportEssNet


    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Public Function setUseDateInDMY(ByVal dFormateType As Boolean) As Integer
        UseDateInDMY = dFormateType
        Return 0
    End Function
    Function FillTable(ByVal query As String, ByVal constr As String) As DataTable
        ' A failing query gives back an empty or partly filled table instead of raising an error.
        On Error Resume Next
        Dim retval As New DataTable

        Using adapter As New System.Data.OleDb.OleDbDataAdapter(query, constr)
            adapter.Fill(retval)
        End Using
        Return retval

    End Function

    Public Function EInvoiceSaleBillAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing step is skipped silently, and the method carries on to later steps.
        On Error Resume Next

        Dim clsPmsErrorLog As New clsPmsErrorLog
        Dim mycnadoe As New ADODB.Connection


        mycnadoe.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.text = ""
        myform.text = ""
        Dim CddtFrom As String, CddtTo As String
        Dim dateTo As Date = Nothing

        cdt1 = cddt1
        cdt2 = cddt2


        If UseReportDateUniv = False Then
            Dim dfstr As String, rsdate As New ADODB.Recordset
            dfstr = "SELECT yearfrom, yearto,prefix From company"
            rsdate.Open(dfstr, mycnadoe, 3)

            ' A value of midnight with no date part counts as missing, the same as an invalid
            ' date.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsdate.Fields("yearto").Value
                cdt1.AddDays(1)
                ' dateTo is set only on this path. Everywhere else it stays Nothing when stored
                ' and passed on.
                dateTo = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else

                cdt1 = cddt1
                cdt2 = cddt2

            End If
            rsdate.Close()

            ' A dialog result of 5 stops the report before any selection is shown.
            If Sk_CallDateDialog(constring, 0) = 5 Then

                mycnadoe.Close()
                Exit Function
            End If
        Else

            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    mycnadoe.Close()
                    Exit Function
                End If
            End If

        End If


        ' Dates are always passed month first, whatever setUseDateInDMY set.
        CddtFrom = Format(cdt1, "MM/dd/yyyy")
        CddtTo = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        SK_FrmCusparty.MSHFlexGrid1.Clear()
        Dim Chkrejected As Double = 0
        Dim fststr As String = "|SL|Sale,Transferout", snmsg1 As String = "Select Sale Type"
        Dim scol1 As String = "1"
        Dim wcol1 As String = "2000"
        Dim scol2 As String = "Day Total,TaxDetail,Show Collection Detail,Only Cash Bill,Only Credit Bill"
        Dim fststr2 As String = "|SL|Display Only E-Invoice Wise", snmsg2 As String = "Select Type"
        Dim wcol2 As String = "3000"
        Dim snmsg3 As String

        Sk_LoadCusparty(fststr, 1, snmsg1, wcol1, scol1, 1, mycnadoe, 0, "", "", scol2, 1, Nothing, Nothing, scol1, 1, mycnadoe, fststr2, 1, snmsg2, wcol2, snmsg3, 1, mycnadoe, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select E-Invoice Type Party Wise Report", "", "", False)
        ' A ticked cbCheckReject means the selection dialog was cancelled.
        If sk_FrmCusparty.cbCheckReject.Checked = True Then
            mycnadoe.Close()
            Exit Function
        End If
        ' A grid left with only its header row means nothing was chosen, so no report runs.
        If sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            mycnadoe.Close()
            Exit Function
        End If
        Dim StDate2 As Boolean = False
        Dim StType6 As Boolean = False
        Dim scol3 As Integer

        ' Ticking both sale-type rows, or neither, gives 3, meaning both types. A single ticked
        ' row gives its row number, 1 or 2.
        If (sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            scol3 = 3
        Else
            If sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                scol3 = 1
            ElseIf sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                scol3 = 2
            End If
        End If


        Dim EInvoiceDetail As Integer = 0
        ' Val reads a blank cell as 0, so unset rows count as unticked.
        If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1)) = 1 Then
            EInvoiceDetail = 1
        Else
            EInvoiceDetail = 0
        End If

        If Val(sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1)) = 1 Then
            Chkrejected = 1
        Else
            Chkrejected = 0
        End If

        Dim StChk1 As Boolean = False
        Dim StNChk2 As Boolean = False
        Dim StNChk3 As Boolean = False

        Dim StNChk4 As Boolean = False

        If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1)) = 1 Then
            StChk1 = True
        Else
            StChk1 = False
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(4, 1)) = 1 Then
            StNChk2 = True
        Else
            StNChk2 = False
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1)) = 1 Then
            StNChk3 = True
        Else
            StNChk3 = False
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1)) = 1 Then
            StNChk4 = True
        Else
            StNChk4 = False
        End If


        Dim UseOnlyPrintToPDF As Integer = 0
        If SK_FrmCusparty.Check1.Checked Then
            UseOnlyPrintToPDF = 1
        Else
            UseOnlyPrintToPDF = 0
        End If

        ' The selection form is closed only after every grid row and the PDF checkbox have been
        ' read. Reading them after Close would fail.
        SK_FrmCusparty.Close()

        Dim RaiseJournalInSale As Boolean = False

        Dim mrs As New ADODB.Recordset, mqry As String
        mqry = "select * from parameter2 where FieldName1='RAISEJOURNALINSALE' and FieldValue1=1"
        mrs = Nothing
        mrs = New ADODB.Recordset
        mrs.Open(mqry, mycnadoe, 3)
        ' Any matching parameter2 row turns journal raising on.
        If mrs.recordcount > 0 Then RaiseJournalInSale = True


        If EInvoiceDetail = 1 Then

            ' The stack index is raised before writing. DispRecord must have a row for the new
            ' index and columns 0 to 17.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "E-Invoice Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CddtFrom
            DispRecord(DispStack, 4) = CddtTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(scol3)
            DispRecord(DispStack, 8) = CStr(EInvoiceDetail)
            DispRecord(DispStack, 9) = CStr(UseOnlyPrintToPDF)
            DispRecord(DispStack, 10) = CStr(Chkrejected)
            DispRecord(DispStack, 11) = CStr(dateTo)
            DispRecord(DispStack, 12) = CStr(StChk1)
            DispRecord(DispStack, 13) = (StDate2)
            DispRecord(DispStack, 14) = (StType6)
            DispRecord(DispStack, 15) = (StNChk2)
            DispRecord(DispStack, 16) = (StNChk3)
            DispRecord(DispStack, 17) = (StNChk4)
            EInvoiceSaleBillAll(myform, constring, CddtFrom, CddtTo, cdt1, cdt2, scol3, EInvoiceDetail, UseOnlyPrintToPDF, Chkrejected, dateTo, StChk1, StNChk2, StNChk3, LoginOperator, RptMenuPath, RptLegend, RaiseJournalInSale)
        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "E-Invoice Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CddtFrom
            DispRecord(DispStack, 4) = CddtTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            ' The summary layout puts RaiseJournalInSale in slot 13 and shifts the later flags up
            ' by one. Code that reads this record back must use the layout that matches slot 8.
            DispRecord(DispStack, 7) = CStr(scol3)
            DispRecord(DispStack, 8) = CStr(EInvoiceDetail)
            DispRecord(DispStack, 9) = CStr(UseOnlyPrintToPDF)
            DispRecord(DispStack, 10) = CStr(Chkrejected)
            DispRecord(DispStack, 11) = CStr(dateTo)
            DispRecord(DispStack, 12) = CStr(StChk1)
            DispRecord(DispStack, 13) = (RaiseJournalInSale)
            DispRecord(DispStack, 14) = (StDate2)
            DispRecord(DispStack, 15) = (StType6)
            DispRecord(DispStack, 16) = (StNChk2)
            DispRecord(DispStack, 17) = (StNChk3)
            DispRecord(DispStack, 17) = (StNChk4)

            MR_EInvoiceSaleReportBillAll(myform, constring, CddtFrom, CddtTo, cdt1, cdt2, scol3, EInvoiceDetail, UseOnlyPrintToPDF, Chkrejected, dateTo, StChk1, RaiseJournalInSale, StNChk2, StNChk3, StNChk4, LoginOperator, RptMenuPath, RptLegend, 0)
        End If


        mycnadoe.Close()

        ' DispStack and DispRecord are passed ByVal, so the caller cannot see the new stack depth.
        ' Both go back through this shared dictionary under keys "1" and "2". It is cleared first,
        ' so every call returns the same object with only the latest pair.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11


    End Function


End Class
