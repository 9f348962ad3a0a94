Imports System.Math
Imports PMSPrinting8
Imports PmsPrinting4
Imports System.Security.Cryptography
Imports System.Net.Mail
Partial Public Class ReportEssNet

    Public Function SaleReportBillCopyByProductDatewise_Main_OriginalRunning31032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                                                    , ByVal DispStack As Integer, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Errors do not stop this function; a failing step is skipped and the next line runs.
        ' Only a connection that fails to open ends it, returning Nothing.
        On Error Resume Next
        Dim i As Object, j As Integer
        Dim Objerr As New clsPmsErrorLog

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        If cn.State = 0 Then Exit Function

        Dim rs As ADODB.Recordset
        Dim strsql As String

        Dim sstartdate As Date

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strsql, cn, 3, -1)

            ' A zero date counts as not supplied, so the company's yearfrom/yearto are used
            ' instead.
            If Not IsDate(cdt1) Or cdt1 = #12:00:00 AM# Or _
              Not IsDate(cdt2) Or cdt2 = #12:00:00 AM# Then

                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' sstartdate is only set on this fallback path; otherwise it keeps the default
                ' Date and is stored that way in slot 10.
                sstartdate = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()

            ' A dialog result of 5 ends the function early, returning Nothing and leaving the
            ' history untouched.
            If SK_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = #12:00:00 AM# Or _
              Not IsDate(cdt2) Or cdt2 = #12:00:00 AM# Then

                If SK_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The query dates are fixed to MM/dd/yyyy, whatever the machine's locale.
        Dim cntdt1 As String = cdt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Dim cntdt2 As String = cdt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        cddt1 = cdt1
        cddt2 = cdt2

        Dim strPartyType As String = "Sale, Transferout"
        strPartyType = "|SL|" & strPartyType


        Dim k As Integer
        Dim bbilltypeselect As String = "Select type"
        Dim bbilltypeselectwidth As String = "2000"
        Dim bbilltypetoolfalg As String = "1"

        Dim bSeriestypeselect As String = "SELECT seriesname FROM billseries"
        Dim bSeriestypeselectwidth As String = "Select Bill Series Type"
        Dim bSeriestypeselectlable As String = "2000"
        Dim bSeriestypetoolflag As String = "1"

        Dim partyselect As String = "select party.pname,party.pcode from party WHERE party.accounttype=2 order by pname"
        Dim partyselectwidth As String = "Company Name, Company Code"
        Dim partyselectlable As String = "4000,2000"
        Dim partytoolflag As String = "1,1"

        Dim partyplacesel As String = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"
        Dim partyplaceselwidth As String = "Select Tax,Code"
        Dim partyplaceselectlable As String = "4000,1000"
        Dim partyplacetoolflag As String = "1,1"


        Dim frmtitle1 As String = "Select Invoice / Bill Series/ Company/ Tax Wise"
        Call Sk_LoadCusparty(strPartyType _
        , 1 _
        , bbilltypeselect, bbilltypeselectwidth, bbilltypetoolfalg, 1 _
        , cn, 0, "", "Show Tax Detail" _
        , bSeriestypeselect, 0, bSeriestypeselectwidth, bSeriestypeselectlable, bSeriestypetoolflag, 1 _
        , cn, partyselect, 0, partyselectwidth, partyselectlable, partytoolflag, 1 _
        , cn, partyplacesel, 0, partyplaceselwidth, partyplaceselectlable, partyplacetoolflag, 1 _
        , cn, "", 0, 0, 0, 0, 0, 0, 0, False, frmtitle1)

        Dim billtype As Integer = 0
        Dim objec As String

        ' A ticked reject box means the user cancelled the picker.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            ' A single row is only the header, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or _
            SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then

                ' And binds tighter than Or, so both bill-type rows ticked or neither gives 1;
                ' only row 1 gives 2; only row 2 gives 3.
                billtype = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                billtype = 2
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                billtype = 3
            End If

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                cn.Close()
                Exit Function
            Else

                ' Ticked series names are quoted and joined, e.g. A and B give 'A','B'. If none is
                ' ticked, every row is used.
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                        If objec = "" Then
                            objec = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                        Else
                            objec = objec & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                        End If
                        k = k + 1
                        j = j + 1
                    End If
                Next

                If j = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If objec = "" Then
                            objec = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                        Else
                            objec = objec & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                        End If
                        k = k + 1
                    Next
                End If

            End If
            ' Starting at "0" means the list always leads with 0, e.g. ticked codes 12 and 15 give
            ' "0,12,15". With nothing ticked, all rows are taken.
            Dim invoice As String = "0"
            j = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                    If invoice = "" Then
                        invoice = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        invoice = invoice & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                    k = k + 1
                    j = j + 1
                End If
            Next

            If j = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If invoice = "" Then
                        invoice = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        invoice = invoice & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                    k = k + 1
                Next
            End If
            ' Built the same way as the invoice list, including the leading 0.
            Dim tax As String = "0"
            j = 0

            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 1) = 1 Then
                    If tax = "" Then
                        tax = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                    Else
                        tax = tax & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                    End If
                    j = j + 1
                End If
            Next

            If j = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

                    If tax = "" Then
                        tax = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                    Else
                        tax = tax & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                    End If
                Next
            End If

            Dim taxdetail As Integer = 0
            ' taxdetail is 1 only when Check1 is ticked.
            If SK_FrmCusparty.Check1.Checked = True Then
                taxdetail = 1
            Else
                taxdetail = 0
            End If


            ' All picker grids must be read before the form is closed.
            SK_FrmCusparty.Close()
            cn.Close()
            ' The new history slot holds every choice, so the report can be run again. Readers
            ' depend on the order of indexes 0 to 12.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy, Bill By Product [DateWise]|PMS|" & PMS.Sale_Report
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cntdt1
            DispRecord(DispStack, 4) = cntdt2
            ' Slots 3 and 4 hold the query-format dates, and slots 5 and 6 hold the same dates in
            ' the current culture's format.
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(billtype)
            DispRecord(DispStack, 8) = objec
            DispRecord(DispStack, 9) = invoice
            DispRecord(DispStack, 10) = CStr(sstartdate)

            DispRecord(DispStack, 11) = tax

            DispRecord(DispStack, 12) = taxdetail

            Call SaleReportBillCopyByProductDatewise(myform, constring, cntdt1, cntdt2 _
                            , cdt1, cdt2, billtype, objec, invoice, sstartdate, tax, taxdetail _
                            , LoginOperator, RptMenuPath, RptLegend, letterformat)
        End If
        ' The dictionary is a shared public field and must exist before the call. Clearing it
        ' means a reference returned by an earlier call now shows these values.
        retval11.Clear()
        ' DispStack is passed ByVal, so its new value reaches the caller only through key "1".
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11
    End Function

End Class
