#Region "Imports"
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports ADODB
#End Region
Partial Public Class ReportEssNet
#Region "Profit CompanyWise "
    ''' <summary>
    ''' Gathers the report options through selection forms, runs the salesman-wise or plain
    ''' company-wise profit report, and pushes its settings onto DispRecord so it can be shown
    ''' again. Returns retval11 after a report runs, and Nothing on any early exit or when no
    ''' company codes are found.
    ''' </summary>
    Public Function ProfitCompanyWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object,
                        ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "",
                        Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution goes on with the next one, so a failed
        ' query or grid read does not stop the report.
        On Error Resume Next
        ProfitCompanyWise_Main = Nothing
        Dim obj As New clsPmsErrorLog
        Dim SK_dbconn As New ADODB.Connection
        SK_dbconn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim SK_counter, tit, rowno, header, alignment As String
        Dim colalign, header2, alignment2, bytBefore, rowno3, header3, alignment3, bytBefore3, formtitle, dt1, dt2 As String
        Dim cbstrdt As Date
        Dim trow As Integer, rctr As Integer, totcol As Integer, zzz As Integer, bytFixed As Integer, rowct As Integer, colno As Integer
        Dim RsCompany As ADODB.Recordset

        If UseReportDateUniv = False Then
            'select from to year
            RsCompany = New ADODB.Recordset
            tit = "SELECT yearfrom, yearto,prefix From company"
            RsCompany.Open(tit, SK_dbconn, 3, -1)
            cbstrdt = RsCompany.Fields("yearfrom").Value
            ' A missing date, or one holding only midnight, makes the company's yearfrom and
            ' yearto the default range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = RsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = RsCompany.Fields("yearto").Value
                cdt1.AddDays(+1)

                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RsCompany.Close()

            ' A dialog result of 5 ends the function before any selection form opens.
            If Not Sk_CallDateDialog(constring, 0) = 5 Then
            Else
                SK_dbconn.Close()
                Exit Function
            End If

        Else
            'used common dates of universal reports
            RsCompany = New ADODB.Recordset
            RsCompany.Open("SELECT yearfrom From company", SK_dbconn, 3, -1)
            cbstrdt = RsCompany.Fields("yearfrom").Value
            RsCompany.Close()
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Not Sk_CallDateDialog(constring, 0) = 5 Then
                Else
                    SK_dbconn.Close()
                    Exit Function
                End If
            Else
            End If
        End If

        ' The dates are written month first because they are embedded between # marks in the
        ' company query below.
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        tit = "|SL|Sale, Transferout"
        header = "Select type"
        alignment = "2000"
        colalign = "1"
        ' Lists only companies with sales or transfer-outs in the range. The union drops a company
        ' that appears in both.
        rowno = "select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join saledetail on saledetail.pno1=product.pno1)left join sale on sale.invno=saledetail.invno) where accounttype=2  and sale.invdate between # " & dt1 & "# and # " & dt2 & " # union select distinct(party.pname)as pname,party.pcode as pcode from (((party left join product on product.company=party.pcode) left join transferoutdetail on transferoutdetail.pno1=product.pno1)left join transferout on transferout.invno=transferoutdetail.invno) where accounttype=2 and transferout.invdate between # " & dt1 & "# and # " & dt2 & " # order by pname"
        header2 = "Company Name, Company No"
        alignment2 = "4000,1000"
        bytBefore = "1,1"
        rowno3 = "LESS CREDIT,WITH CR TAX AMT"
        header3 = "SELECT TYPE"
        alignment3 = "3500"
        bytBefore3 = "1"
        ' The margin option starts checked, so colno is 1 unless the user clears it.
        SK_FrmCusparty.Check1.Checked = True
        formtitle = "Select Invoice Type Company Wise"
        Sk_LoadCusparty(tit, 1, header, alignment, colalign, 1, SK_dbconn, 0, "", "Include Margin Column", rowno, 0, header2, _
                    alignment2, bytBefore, 1, SK_dbconn, rowno3, 1, header3, alignment3, bytBefore3, 1, SK_dbconn, "HQtr/SalesMan Wise", 1, "", "3000", "1", 1, _
                    SK_dbconn, "", 0, 0, 0, 0, 0, 0, 0, True, formtitle, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_dbconn.Close()
            Exit Function
        Else
        End If

        ' Grid rows 1 and 2 are the two credit options. Both or neither gives 1, only row 1 gives
        ' 2, and only row 2 gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            bytFixed = 1  'Both
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                bytFixed = 2 'party wise cr notes
                totcol = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    bytFixed = 3 'company wise cr notes
                    zzz = 1
                End If
            End If
        End If

        ' A single row is the header alone, which means there are no companies to choose from.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            SK_dbconn.Close()
            Exit Function
        End If

        ' Column 1 holds 1 for a checked row, and column 3 holds the code. Codes are joined with
        ' commas, e.g. "12,40,7".
        For trow = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 1) = 1 Then
                If SK_counter = "" Then
                    SK_counter = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                Else
                    SK_counter = SK_counter & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                End If
                rctr = rctr + 1
                rowct = rowct + 1
            End If
        Next

        ' When nothing is checked, every listed company is used.
        If rowct = 0 Then 'if nothing is checked
            For trow = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_counter = "" Then
                    SK_counter = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                Else
                    SK_counter = SK_counter & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                End If
                rctr = rctr + 1
            Next
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            colno = 1
        Else
            colno = 0
        End If

        Dim aa As Boolean, bb As Boolean
        ' Rows 1 and 2 of this grid are the LESS CREDIT and WITH CR TAX AMT options.
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            aa = True
        Else
            aa = False
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            bb = True
        Else
            bb = False
        End If

        If SK_counter = "" Then
            MsgBox("No Data In Selected Period")
        Else
            'SalesMan Party
            Dim SK_manwise As Integer = 0
            Dim stempcounter, stempman As String
            ' When the HQtr/SalesMan option is set, the form is reloaded with the HQtr and
            ' salesman lists, so the first selections must be read before this point.
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                SK_FrmCusparty.Close()
                SK_manwise = 1
                tit = "select districtname,districtno FROM district"
                header = "HQtr Name, NO"
                alignment = "4000,1000"
                colalign = "1,1"
                rowno = "select pname,pcode FROM party WHERE accounttype=30"
                header2 = "SalesMan Name, PCODE"
                alignment2 = "4000,1000"
                bytBefore = "1,1"
                formtitle = "Select HQtr SalesMan Wise"
                Sk_LoadCusparty(tit, 0, header, alignment, colalign, 2, SK_dbconn, 1, "", "", rowno, 0, header2,
                                alignment2, bytBefore, 2, SK_dbconn, "", 0, "", "", "", 0, _
                                Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, formtitle, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    SK_dbconn.Close()
                    Exit Function
                End If

                stempcounter = ""
                rowct = 0
                For trow = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(trow, 1) = 1 Then
                        If stempcounter = "" Then
                            stempcounter = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(trow, 3)
                        Else
                            stempcounter = stempcounter & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(trow, 3)
                        End If
                        rowct = 1
                    End If
                Next
                ' No HQtr chosen is stored as "0", so the list is never empty.
                If stempcounter = "" Then stempcounter = "0"

                rowct = 0
                stempman = ""
                For trow = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 1) = 1 Then
                        If stempman = "" Then
                            stempman = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                        Else
                            stempman = stempman & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(trow, 3)
                        End If
                        rowct = rowct + 1
                    End If
                Next
                ' At least one salesman must be checked, otherwise the report does not run.
                If stempman = "" Then
                    MsgBox("No SalesMan", MsgBoxStyle.Information)
                    SK_dbconn.Close()
                    Exit Function
                End If
            End If

            SK_FrmCusparty.Close()
            If SK_manwise = 1 Then
                ' Each run takes the next row of DispRecord. Columns 0 to 12 match the plain
                ' report, and the salesman report adds columns 13 and 14.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Company Wise Salesman wise Profit Analysis|PMS|" & 5
                ' The array is passed by reference value, so these writes reach the caller's
                ' DispRecord. The new DispStack does not reach the caller, so it is returned in
                ' retval11 instead.
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(bytFixed)
                DispRecord(DispStack, 8) = SK_counter
                DispRecord(DispStack, 9) = CStr(colno)
                DispRecord(DispStack, 10) = CStr(aa)
                DispRecord(DispStack, 11) = CStr(bb)
                DispRecord(DispStack, 12) = CStr(cbstrdt)
                DispRecord(DispStack, 13) = stempcounter
                DispRecord(DispStack, 14) = stempman
                RG_ProfitCompanyWiseSalesManWise(myform, constring, dt1, dt2, cdt1, cdt2, bytFixed, SK_counter, colno, aa, bb, cbstrdt, _
                             stempcounter, stempman, LoginOperator)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Company Wise Profit Analysis|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(bytFixed)
                DispRecord(DispStack, 8) = SK_counter
                DispRecord(DispStack, 9) = CStr(colno)
                DispRecord(DispStack, 10) = CStr(aa)
                DispRecord(DispStack, 11) = CStr(bb)
                DispRecord(DispStack, 12) = CStr(cbstrdt)
                ProfitCompanyWise(myform, constring, dt1, dt2, cdt1, cdt2, bytFixed, SK_counter, colno, aa, bb, cbstrdt, _
                                  LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
            ' retval11 is reused on every call. Key "1" holds the stack depth and key "2" holds
            ' the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            SK_dbconn.Close()
            Return retval11
        End If

    End Function

#End Region

End Class
