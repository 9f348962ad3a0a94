Imports System.Drawing
Imports System.Windows.Forms

Partial Module pmsMdlGSTReports
    ''' <summary>
    ''' Fifteen characters: 2 digits, 5 alphanumerics, 4 digits, 1 letter, 1 character from 1-9 or
    ''' A-Z, 1 of Z/D/S/C/F/N/R/M, then 1 alphanumeric. The pattern has no ^ or $ anchors.
    ''' </summary>
    Public Const GSTIN_REGEX As String = "[0-9]{2}[0-9a-zA-Z]{5}[0-9]{4}[a-zA-Z]{1}[1-9A-Za-z]{1}[ZDSCFNRM]{1}[0-9a-zA-Z]{1}"
    Public Const GSTIN_13th As String = "[1-9A-Za-z]{1}"
    ''' <summary>
    ''' A character's position in this string is its value: 0-9 are 0-9, A is 10, Z is 35.
    ''' </summary>
    Public Const CHECKSUM_CHARS As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    ''' <summary>
    ''' Anchored, so the whole value must match. For example "AB1C123" is 2 letters, 1 digit, 1
    ''' letter and 3 digits.
    ''' </summary>
    Public Const VCHNUM_REGEX As String = "^[A-Za-z]{2}[0-9]{1,2}[A-Za-z]{1,2}[0-9]{1,4}$"
    ''' <summary>
    ''' Digits only, 10 to 12 of them. A leading + or any space or dash fails.
    ''' </summary>
    Public Const PHNUM_REGEX As String = "^[0-9]{10,12}$"
    Public gsthsn As New DataSet
    ''' <summary>The Form B workbook of the last build and its ten Yes/No options (the Form B sheet's dtMn).</summary>
    Public wbpath As String = "", TAX1 As DataTable
    Public gbool As Boolean = False
    Public MRV_SPD As New System.Collections.Specialized.ListDictionary
    Public vldhsn As String = ""
    Public HSNVLD As Boolean = False
    ''' <summary>
    ''' Blocks e-invoicing on before-discount tax plans or data exceptions, and otherwise builds the
    ''' e-invoice header and items. The outcome is passed back through clsMainM.returnData.
    ''' </summary>
    Public Function MRV_FormBEInvoiceSystem_20042021(ByVal frm1 As Object, ByVal dg As DataGridView, ByVal lbl As Label, ByVal FromDate As Date, ByVal ToDate As Date, Optional ByVal defval As Integer = 1, Optional ByVal prjname As String = "PMS", Optional invType As String = "Sale")
        ' Any failing statement stops the run; the handler at the end closes the connection and
        ' passes the error back through clsMainM.returnData.
        On Error GoTo ErrHandler
        gsthsn.Tables.Clear()
        If Not IO.Directory.Exists(Application.StartupPath & "\OPERATION\GSTUPDATE") Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\OPERATION\GSTUPDATE")
        End If
        ' Colons are stripped from a 12-hour "hh" time, so a name ends like
        ' ..._05Apr21031522.xlsm. Morning and afternoon runs can give the same name.
        wbpath = Application.StartupPath & "\OPERATION\GSTUPDATE" & "\" & LTrim(RTrim("FormB_Sheet_" & Format(cdt2, "ddMMMyy") & TimeOfDay.ToString("hh:mm:ss").Replace(":", ""))) + ".xlsm"
        P_Dt1 = Format(FromDate, "yyyy/MM/dd")
        P_Dt2 = Format(ToDate, "yyyy/MM/dd")
        Dim obji As Object, IsRecordPresent As Boolean, i As Integer, StrSQLQuery As String, Dtbl As New DataTable, dtrow As DataRow, Dtbl1 As New DataTable, ds As New DataSet, ws As Object, j As Integer, ws1 As Object, k As Integer
        Dim obj As Object, a As OleDb.OleDbConnection = New OleDb.OleDbConnection, r As Integer = 0, c2, b2 As Integer, Remark As String = "", Rowcount As Integer
        Call pmsOpenConnection(a)
        Dim str2 As String = ""
        Dim inv As String
        Dim EINV As String
        Dim Y11 As Boolean
        Dim Y22 As Boolean
        Dim Y2 As Boolean
        Dim YY1 As Boolean
        Dim YY2 As Boolean
        Dim YY3 As Boolean
        Dim YY4 As Boolean
        Dim YY5 As Boolean
        Dim YY6 As Boolean
        Dim dtrow1 As DataRow
        TAX1 = New DataTable
        Dim returnStr As String = ""
        Dim opdt As DataTable = New DataTable
        Dim IGST As DataTable = New DataTable
        Dim CGST As DataTable = New DataTable
        Dim UTGST As DataTable = New DataTable

        Call pmsFillTable("select Company.name,Company.address1,Company.address2,Company.city,Company.pincode,Company.statecode as STCODE,statemaster.statename,Company.Phone1,Company.Email,Company.bstno from Company left join statemaster on company.statecode=statemaster.statecode", a)

        'INVOICE SYSTEM


        If defval = 2 Then
            If prjname = "PMS" Then
                TAX1.Columns.Add(New DataColumn("SLNO", GetType(Object)))
                TAX1.Columns.Add(New DataColumn("VALUE", GetType(Object)))
                For x = 1 To 10
                    dtrow1 = TAX1.NewRow()
                    TAX1.Rows.Add(dtrow1)
                    dtrow1(0) = x
                    If x = 7 Or x = 8 Then
                        dtrow1(1) = "Yes"
                    Else
                        dtrow1(1) = "No"
                    End If

                Next

                If clsMainM.invno = "" Then
                    ' Jet reads # date literals as month/day/year, which is why every query here
                    ' formats dates as MM/dd/yyyy.
                    returnStr = "Select Invno,Invdate,party.pname as [Party],party.CITY,csno from sale left join party on sale.pcode=party.pcode where party.bstno <>'' and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# order by invdate,val(csno)"
                Else
                    str2 = clsMainM.invno
                End If
            End If
        End If


        ' str2 is filled only when defval is 2, prjname is PMS and clsMainM.invno is set. Every
        ' other call stops here.
        If str2 = "" Then
            MsgBox("No Transaction Found, For Current Date Period. Exiting!!")
            a.Close()
            Exit Function
        End If

        Dim Tdt As New DataTable
        Dim i1 = 0
        Dim tempTx As String = ""
        Dim mSysMsg As String = ""

        ' invType is trimmed and compared in upper case. Any value other than a credit or debit
        ' variant is treated as a sale.
        If UCase(Trim(invType)) = "CREDIT" Or UCase(Trim(invType)) = "CREDIT NOTE" Then
            ' clsMainM.invno is placed directly inside IN (...), so it must already be a
            ' comma-separated SQL list. Plans with afterbefore=2 are the before-discount ones
            ' reported below.
            inv = "SElect distinct taxplan.taxname from (Credit left join Creditdetail on Credit.creditno=Creditdetail.creditno) left join taxplan on Creditdetail.taxtype=taxplan.taxname where Credit.creditno in (" & clsMainM.invno & ") and  taxplan.afterbefore=2 and Credit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#"
        ElseIf UCase(Trim(invType)) = "DEBIT" Or UCase(Trim(invType)) = "DEBIT NOTE" Then
            ' The debit tables reuse the creditno and creditdate column names.
            inv = "SElect distinct taxplan.taxname from (Debit left join Debitdetail on Debit.creditno=Debitdetail.creditno) left join taxplan on Debitdetail.taxtype=taxplan.taxname where Debit.creditno in (" & clsMainM.invno & ") and  taxplan.afterbefore=2 and Debit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#"
        Else
            ' Sale lines join tax plans on taxper, but note lines join on taxtype.
            inv = "SElect distinct taxplan.taxname from (sale left join saledetail on sale.invno=saledetail.invno) left join taxplan on saledetail.taxper=taxplan.taxname where sale.invno in (" & clsMainM.invno & ") and  taxplan.afterbefore=2 and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#"
        End If
        Tdt = pmsFillTable(inv, a)
        ' Any match stops the run before validation. The names are listed quoted and comma-joined,
        ' like 'A','B'.
        If Tdt.Rows.Count > 0 Then
            Dim n = Tdt.Rows.Count - 1
            i1 = 0
            Do While i1 <= n
                If tempTx <> "" Then
                    tempTx = tempTx & ",'" & Tdt.Rows(i1)("taxname").ToString & "'"
                Else
                    tempTx = "'" & Tdt.Rows(i1)("taxname").ToString & "'"
                End If
                i1 = i1 + 1
            Loop
            mSysMsg = Space(3) & "Plz Verify These below Taxes:" & Chr(13) & Chr(10) & Space(3) & tempTx & Chr(13) & Chr(10) & Space(3) & "'Before Discount' is used in all These Taxplans." & Chr(13) & Chr(10) & Space(3) & "Which Is Not Valid In E-Invoicing System."

            clsMainM.returnData = mSysMsg
            a.Close()
            Exit Function
        End If

        If prjname = "PMS" Then
            Dim Result As Object = Nothing
            ' This is called with gstinout True and bgworkr False, so the tax-table check runs and
            ' the report headings are filled.
            Result = MRV_GstValidationReport_Main(dg, lbl, True, FromDate, ToDate, Nothing, Nothing, False, False, Nothing, "", "GST_VALIDATION", 1, frm1, True, str2, TAX1, invType)
            If Result = "EXITPMS" Then
                a.Close()
                Return 0
            End If
            ' The grid's new-row line counts as one row, so a count above 1 means at least one
            ' exception row was listed.
            If dg.RowCount > 1 Then
                ' frm1 is late-bound and must expose SplitContainer1. Hiding Panel2 lets the
                ' exception grid fill the form.
                frm1.SplitContainer1.Panel2.Visible = False
                frm1.SplitContainer1.Panel1.Dock = DockStyle.Fill
                clsMainM.returnData = "Exception Found In Data!! " & Chr(13) & Chr(10) & " Please Resolve That and Try again"
                a.Close()
                Return 0
            End If
        End If

        ' For defval 2 the e-invoice steps write into a new grid that is not on screen.
        If defval = 2 Then
            Dim dg1 As New DataGridView
            dg = Nothing : dg1 = New DataGridView : dg = New DataGridView : dg = dg1
        End If
        ' Header data is built before item data, and both receive the same flag table and options.
        MRV_EINVOICING_MAIN(dg, prjname, str2, TAX1, 1, Y11, Y22, Y2, YY1, YY2, YY3, YY4, YY5, YY6, False, "PMS")
        MRV_EINVOICINGITEMS_MAIN(dg, prjname, str2, TAX1, 1, Y11, Y22, Y2, YY1, YY2, YY3, YY4, YY5, YY6, False, "PMS")
        ' returnData is set to "Ok" only when no data rows remain. Otherwise it keeps whatever was
        ' set earlier.
        If dg.RowCount <= 1 Then
            clsMainM.returnData = "Ok"
        End If
        dg.DataSource = Nothing
        a.Close()
        prjname = Nothing : Y11 = Nothing : Y22 = Nothing : Y2 = Nothing : YY1 = Nothing : YY2 = Nothing : YY3 = Nothing : YY4 = Nothing : YY5 = Nothing : YY6 = Nothing
        Return ""
ErrHandler:
        If a IsNot Nothing Then a.Close()
        clsMainM.returnData = Err.Description
        Return 0

    End Function

    ''' <summary>
    ''' Fills the 40 numbered report headings in MRV_SPD and then runs the exception report for the
    ''' given dates.
    ''' </summary>
    Public Function MRV_GstValidationReport_Main(Optional ByVal dg As DataGridView = Nothing, Optional lbl As Label = Nothing, Optional ByVal gstinout As Boolean = False, Optional ByVal cdt1 As Date = Nothing, Optional ByVal cdt2 As Date = Nothing, Optional ByVal opdt1 As Date = Nothing, Optional ByVal opdt2 As Date = Nothing, Optional ByVal bgworkr As Boolean = False, Optional ByVal gridorexcel As Boolean = False, Optional ByVal pBar As ProgressBar = Nothing, Optional ByVal ConnectionString As String = "", Optional ByVal wbkname As String = "GST_VALIDATION", Optional ByVal RPTTYPE As Integer = 1, Optional ByVal frm2 As Object = Nothing, Optional ByVal EINVCETYPE As Boolean = False, Optional ByVal bill_no As String = "", Optional ByVal dtMn As DataTable = Nothing, Optional invType As String = "Sale")

        On Error Resume Next
        Dim ap As New OleDb.OleDbConnection : Dim cnMain As New OleDb.OleDbConnection : Dim uptdt As String : Dim uptdt1 As String
        ' cnMain is opened only when no connection string is passed, while ap is always opened.
        If ConnectionString = "" Then
            Call pmsOpenConnection(cnMain)
        End If

        Call pmsOpenConnection(ap)

        Dim V1 As String = "" : Dim V2 As String = "" : Dim V3 As String = "" : Dim V4 As String = "" : Dim V5 As String = "" : Dim V6 As String = "" : Dim V7 As String = "" : Dim V8 As String = "" : Dim V9 As String = "" : Dim V10 As String = "" : Dim V11 As String = "" : Dim V12 As String = "" : Dim V13 As String = "" : Dim V14 As String = "" : Dim V15 As String = "" : Dim V16 As String = "" : Dim V17 As String = "" : Dim V18 As String = "" : Dim V19 As String = "" : Dim V20 As String = "" : Dim V21 As String = "" : Dim V22 As String = "" : Dim V23 As String = "" : Dim V24 As String = "" : Dim V25 As String = "" : Dim V26 As String = "" : Dim V27 As String = "" : Dim V28 As String = "" : Dim V29 As String = "" : Dim V30 As String = "" : Dim V31 As String = "" : Dim V32 As String = "" : Dim V33 As String = "" : Dim V34 As String = "" : Dim V35 As String = "" : Dim V36 As String = "" : Dim V37 As String = "" : Dim V38 As String = "" : Dim V39 As String = "" : Dim V40 As String = ""
        Dim FDT1 As New Date : Dim FDT2 As New Date
        Dim Sllist As Integer = 0 : Dim Sllist1 As Integer = 0

        ' Only the foreground path runs the tax-table check first. There, if gstinout is False,
        ' every heading stays empty.
        If bgworkr = False Then
            Dim stHead As String = "DATA EXCEPTION REPORT"
            Dim normalFont As Font = New Font("Consolas", 13)
            Dim stFormat As Font = New Font("Consolas", 13, FontStyle.Bold)
            Call MRV_ValidationOfTaxTable(cdt1, cdt2, ap, frm2, invType)
            FDT1 = cdt1 : FDT2 = cdt2

            If gstinout = True Then
                FDT1 = cdt1 : FDT2 = cdt2
                V1 = "1. LIST OF PARTY HAVING WRONG GST NO"
                V3 = "3. LIST OF PRODUCT WHICH HSN CODE IS NOT DEFINED"
                V12 = "12. LIST OF PRODUCT WHOSE UNIT QUANTITY CODE(UQC) IS NOT DEFINED"
                V16 = "16. LIST OF PRODUCT HAVING WRONG HSN(HARMONIZED SYSTEM NOMENCLATURE)"
                V20 = "20. LIST OF PARTY WHOSE ADDRESS OR CITY OR PHONE OR STATE OR PINCODE IS NOT DEFINED"
                Sllist = Sllist + 22
                Sllist1 = Sllist + 1
            End If
        Else
            FDT1 = cdt1 : FDT2 = cdt2

            V1 = "1. LIST OF PARTY HAVING WRONG GST NO"
            V3 = "3. LIST OF PRODUCT WHICH HSN CODE IS NOT DEFINED"
            V12 = "12. LIST OF PRODUCT WHOSE UNIT QUANTITY CODE(UQC) IS NOT DEFINED"
            V16 = "16. LIST OF PRODUCT HAVING WRONG HSN(HARMONIZED SYSTEM NOMENCLATURE)"
            V20 = "20. LIST OF PARTY WHOSE ADDRESS OR CITY OR PHONE OR STATE OR PINCODE IS NOT DEFINED"
            Sllist = Sllist + 22
            Sllist1 = Sllist + 1

        End If

        ' MRV_SPD is module-level and ListDictionary.Add raises on an existing key, so it must be
        ' cleared before each run. Keys "1" to "40" always exist, and empty text marks a section
        ' that is not in use.
        MRV_SPD.Clear()
        MRV_SPD.Add("1", V1)
        MRV_SPD.Add("2", V2)
        MRV_SPD.Add("3", V3)
        MRV_SPD.Add("4", V4)
        MRV_SPD.Add("5", V5)
        MRV_SPD.Add("6", V6)
        MRV_SPD.Add("7", V7)
        MRV_SPD.Add("8", V8)
        MRV_SPD.Add("9", V9)
        MRV_SPD.Add("10", V10)
        MRV_SPD.Add("11", V11)
        MRV_SPD.Add("12", V12)
        MRV_SPD.Add("13", V13)
        MRV_SPD.Add("14", V14)
        MRV_SPD.Add("15", V15)
        MRV_SPD.Add("16", V16)
        MRV_SPD.Add("17", V17)
        MRV_SPD.Add("18", V18)
        MRV_SPD.Add("19", V19)
        MRV_SPD.Add("20", V20)
        MRV_SPD.Add("21", V21)
        MRV_SPD.Add("22", V22)
        MRV_SPD.Add("23", V23)
        MRV_SPD.Add("24", V24)
        MRV_SPD.Add("25", V25)
        MRV_SPD.Add("26", V26)
        MRV_SPD.Add("27", V27)
        MRV_SPD.Add("28", V28)
        MRV_SPD.Add("29", V29)
        MRV_SPD.Add("30", V30)
        MRV_SPD.Add("31", V31)
        MRV_SPD.Add("32", V32)
        MRV_SPD.Add("33", V33)
        MRV_SPD.Add("34", V34)
        MRV_SPD.Add("35", V35)
        MRV_SPD.Add("36", V36)
        MRV_SPD.Add("37", V37)
        MRV_SPD.Add("38", V38)
        MRV_SPD.Add("39", V39)
        MRV_SPD.Add("40", V40)
        ' The period is shown day-first, unlike the MM/dd/yyyy format used in the queries.
        lbl.Text = "DATA EXCEPTION REPORT[" & Format(FDT1, "dd/MM/yyyy") & " TO " & Format(FDT2, "dd/MM/yyyy") & "]"

        ' A failed step above ends the run here with its message. The check comes before the report
        ' because the report skips failing steps by design, and Err keeps the last of those after it.
        If Err.Number <> 0 Then clsMainM.returnData = Err.Description : ap.Close() : cnMain.Close() : Return "EXITPMS"
        Call MRV_GstValidationReport(dg, FDT1, FDT2, gridorexcel, pBar, ConnectionString, wbkname, RPTTYPE, frm2, EINVCETYPE, bill_no, dtMn)
        ap.Close() : cnMain.Close()

    End Function

End Module
