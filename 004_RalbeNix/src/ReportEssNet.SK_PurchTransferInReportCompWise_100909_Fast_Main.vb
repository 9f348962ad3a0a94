Imports System.Runtime.InteropServices
Imports ADODB, MSHierarchicalFlexGridLib
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Same report as the main entry, but always passes True for pmsUseFastMode.
    ''' </summary>
    Public Function SK_PurchTransferInReportCompWise_100909_Fast_Main(myform As Object, constring As String, UseReportDateUniv As Boolean, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord(,) As Object, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)

        Return SK_PurchTransferInReportCompWise_100909_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)

    End Function

    Public Function SK_PurchTransferInReportCompWise_100909_Main(myform As Object, constring As String, UseReportDateUniv As Boolean, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord(,) As Object, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0, Optional pmsUseFastMode As Boolean = False)
        ' With On Error Resume Next a failing statement is skipped and the next one runs, so
        ' errors never stop this function.
        On Error Resume Next

        Dim sk_errorLog As New clsPmsErrorLog
        Dim cn2 As New ADODB.Connection
        cn2.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim rsdisp As ADODB.Recordset

        Dim frmdate, todate As Date
        Dim tempdate As Date
        Dim invTypestr, qrystring As String
        If UseReportDateUniv = False Then
            rsdisp = New ADODB.Recordset
            Dim strcr1 As String
            strcr1 = "SELECT yearfrom, yearto,prefix From company"
            rsdisp.Open(strcr1, cn2, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A date that is invalid or holds only the default midnight value is replaced by the
            ' first company row's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsdisp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsdisp.Fields("yearto").Value
                cdt1.AddDays(1)
                tempdate = rsdisp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rsdisp.Close()
            ' A dialog result of 5 ends the report before anything is built.
            Dim calldial As Integer = Sk_CallDateDialog(constring, 0)
            If calldial = 5 Then
                cn2.Close()
                Exit Function
            End If

        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim calldial As Integer = Sk_CallDateDialog(constring, 0)
                If calldial = 5 Then
                    cn2.Close()
                    Exit Function
                End If
            End If
        End If

        Dim cdtfrom, cdtto As String
        ' Month-first text is used inside the #...# date literals of the query below.
        cdtfrom = Format(cdt1, "MM/dd/yyyy")
        cdtto = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        frmdate = CDate(cdt1).Date
        todate = CDate(cdt2).Date

        invTypestr = "|SL|Purchase, TransferIn"

        Dim rowlabel1, rowid1, rowdefault1, rowLabel2, rowLabel3 As String
        rowlabel1 = "Select type"
        rowid1 = "2000"
        rowdefault1 = "1"


        ' UNION drops duplicates, so a company found in both purchases and transfers-in is listed
        ' once. Order By sorts the whole union.
        qrystring = "SELECT Distinct party.pname As Company,party.pcode FROM " _
                        & "((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) " _
                        & "INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purchase.Sdate between #" & cdtfrom & "# And #" & cdtto & "# and party.accounttype=2 " _
                        & "UNION SELECT Distinct party.pname As Company,party.pcode FROM " _
                        & "((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) " _
                        & "INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferin.Sdate between #" & cdtfrom & "# And #" & cdtto & "# and party.accounttype=2 Order By Company"

        rowLabel2 = "Comapny Name, Company code"
        rowLabel3 = "Select Invoice Type Company Wise Report"

        Sk_LoadCusparty(invTypestr, 1, rowlabel1, rowid1, rowdefault1, 1, cn2, 0, "", "", qrystring, 0, rowLabel2, rowid1,
                        rowdefault1, 1, cn2, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rowLabel3, "", "", False)

        Dim Strcompcode As String
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn2.Close()
            Exit Function
        End If

        Dim ainvchecked, totaccchecked As Integer
        Dim j As Object
        totaccchecked = 0
        ainvchecked = 0
        ' A single row is only the header, meaning no company matched the date range.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn2.Close()
            Exit Function
        End If
        ' Column 1 holds the tick flag and column 3 the company code. Ticked codes are joined with
        ' commas, e.g. "12,45".
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                If Strcompcode = "" Then
                    Strcompcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    Strcompcode = Strcompcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                ainvchecked = ainvchecked + 1
                totaccchecked = totaccchecked + 1
            End If
        Next
        ' When nothing is ticked, every listed company is used.
        If totaccchecked = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Strcompcode = "" Then
                    Strcompcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    Strcompcode = Strcompcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                ainvchecked = ainvchecked + 1
            Next
        End If

        Dim plf As Integer
        ' Both type rows ticked or both unticked gives 3, only row 1 gives 1, and only row 2 gives
        ' 2.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            plf = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                plf = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    plf = 2
                End If
            End If
        End If
        ' Both grids are read before the form is closed.
        SK_FrmCusparty.Close()

        If Strcompcode = "" Then
            MsgBox("Company Not Found...Exiting...!!!")
            cn2.Close()
            Exit Function
        End If

        ' The stack top is raised before writing. DispRecord needs a row at the new index and
        ' columns 0 to 11, which hold everything needed to run the report again.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report, Product Wise Company Wise|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cdtfrom
        DispRecord(DispStack, 4) = cdtto
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = Strcompcode
        DispRecord(DispStack, 8) = CStr(plf)
        DispRecord(DispStack, 9) = CStr(frmdate)
        DispRecord(DispStack, 10) = CStr(todate)
        DispRecord(DispStack, 11) = CStr(tempdate)

        SK_PurchTransferInReportCompWise_100909(myform, constring, cdtfrom, cdtto, cdt1, cdt2, Strcompcode, plf, frmdate, todate,
                                           tempdate, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

        ' Key "1" returns the new stack position and key "2" returns the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn2.Close()
        Return retval11
    End Function

End Class
