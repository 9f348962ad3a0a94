' Gathers the options for a company, party and product comparative report and passes them to
' SK_CompPartyProductReport. The steps run in order: open an ADODB connection, settle the date
' range, show a first SK_FrmCusparty dialog for the option, companies, sales parties and grouping,
' then show a second dialog listing the products of the chosen companies. The tick columns of each
' dialog's grids are read into quoted name lists, a mode number, a group number and a product-code
' list. These inputs are also pushed onto the DispRecord stack, which is returned with its new
' depth in retval11.
Imports System.Data.SqlClient
Imports SK_ExceptionLogClass
Imports ADODB
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Imports MSHierarchicalFlexGridLib


Partial Public Class ReportEssNet

    ''' <summary>
    ''' DispStack and DispRecord come in by value, so the caller sees the updated stack only through
    ''' the returned collection.
    ''' </summary>
    Function SK_CompPartyProductReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                  ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object
        ' Any failing step is passed over and the next line runs, so a failed query gives an
        ' empty or partial report rather than an error; a failed connection open is shown and ends it.
        On Error Resume Next
        ' Loop counter for every grid scan below, declared as Object.
        Dim K As Object
        Dim myErrorLog As New clsPmsErrorLog
        Dim mycon1 As New ADODB.Connection
        mycon1.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' Empties the caller's grid, record-count label and caption before any selection is made.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""     'TOTAL RECORD

        myform.Text = ""
        Dim tbltemp1 As New ADODB.Recordset
        Dim tbltemp2 As New ADODB.Recordset
        Dim tbltemp3 As New ADODB.Recordset
        Dim tbltemp4 As New ADODB.Recordset

        ' From here on, the method reads the dates from the class-level cdt1 and cdt2, not from
        ' the parameters.
        cdt1 = cddt1
        cdt2 = cddt2

        Dim cdate1 As String
        Dim cdate2 As String
        Dim Query As String
        Dim Colname As String
        Dim vcolsize As String
        Dim Align As String
        Dim vcolsize2 As String
        Dim Align2 As String
        Dim vcolsize3 As String
        Dim Align3 As String
        Dim vcolsize4 As String
        Dim Align4 As String
        Dim ReportTitle1 As String
        Dim GrouptagName1 As String
        Dim GrouptagName5 As String
        Dim FrmTitle As String
        Dim FirstRecord As String
        Dim SecondRecord As String
        Dim FifthRecord As String
        Dim MStrname1 As String

        If UseReportDateUniv = False Then
            Dim CP As New ADODB.Recordset
            Dim SqlStr As String
            SqlStr = "SELECT yearfrom, yearto,prefix From company"

            CP.Open(SqlStr, mycon1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' When either date is not a date or equals the bare midnight value, the company
            ' table's yearfrom and yearto become the range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = CP("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = CP("yearto").Value
                cdt1.AddDays(1)
                Dim K1 As Integer
                K1 = CInt(CP("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            CP.Close()
            ' A return of 5 from the date dialog closes the connection and ends the function
            ' without a result.
            If Sk_CallDateDialog(constring, 0) = 5 Then mycon1.Close() : Exit Function
        Else
            ' With UseReportDateUniv set, the company year is not read, and the dialog is shown
            ' only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then mycon1.Close() : Exit Function
            End If
        End If
        ' Both dates are turned into month-first text, with a two-digit month and day and a
        ' four-digit year, for the report call.
        cdate1 = Format(cdt1, "MM/dd/yyyy")
        cdate2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim myStr As String
        ' First dialog: a two-item option list, companies that own products, parties with
        ' accounttype 1, and a party-wise or product-wise grouping choice.
        myStr = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        GrouptagName5 = "SELECT"
        vcolsize = "3000"
        Align = "1"
        FifthRecord = "Select Distinct Party.Pname From Party INNER JOIN Product On Product.Company = Party.Pcode Order By Party.Pname"
        ReportTitle1 = "COMPANY"
        vcolsize2 = "3500"
        Align2 = "1"
        FirstRecord = "Select Party.Pname From Party Where Party.accounttype = (1) Order By Party.Pname"
        GrouptagName1 = "SALES PARTY"
        vcolsize3 = "3500"
        Align3 = "1"
        SecondRecord = "|SL|PARTY WISE,PRODUCT WISE"
        MStrname1 = "GROUP OPTION"
        vcolsize4 = "3000"
        Align4 = "1"
        FrmTitle = "Select Invoice/ Company Party Product Wise"
        Call Sk_LoadCusparty(myStr, 1, GrouptagName5, vcolsize, Align, 1, mycon1, 0, "", "", FifthRecord, 0, ReportTitle1, vcolsize2, Align2, 1, mycon1, FirstRecord, 0, GrouptagName1, vcolsize3, Align3, 1, mycon1, SecondRecord, 1, MStrname1, vcolsize4, Align4, 2, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FrmTitle)
        ' Ticking the reject box in the dialog closes the connection and ends the report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then mycon1.Close() : Exit Function
        Dim MSHFLXID As Integer
        Dim CompanyParameter As String
        ' Rows 1 and 2 of the option grid give the mode: only row 1 gives 1, only row 2 gives 2,
        ' and both or neither give 3.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                MSHFLXID = 3
            Else
                MSHFLXID = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                MSHFLXID = 2
            Else
                MSHFLXID = 3
            End If

        End If
        Dim PCount As Integer
        PCount = 0
        ' PCount turns to 5 when any company row is ticked. Then only ticked rows are used, and
        ' with no tick every row is taken.
        For K = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(K, 1) = 1 Then
                PCount = 5
                Exit For
            End If
        Next
        For K = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If PCount = 0 Or SK_FrmCusparty.MSHFlexGrid2.TextMatrix(K, 1) = 1 Then
                If CompanyParameter = "" Then
                    ' Each name is quoted with its single quotes doubled, so A'B becomes 'A''B',
                    ' ready for an SQL IN list.
                    CompanyParameter = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(K, 2), "'", "''") & "'"
                Else
                    CompanyParameter = CompanyParameter & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(K, 2), "'", "''") & "'"

                End If
            End If
        Next
        PCount = 0
        For K = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(K, 1) = 1 Then
                PCount = 5
                Exit For
            End If
        Next
        Dim PartyParameter As String
        For K = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If PCount = 0 Or SK_FrmCusparty.MSHFlexGrid3.TextMatrix(K, 1) = 1 Then
                If PartyParameter = "" Then
                    PartyParameter = "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(K, 2), "'", "''") & "'"
                Else
                    PartyParameter = PartyParameter & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(K, 2), "'", "''") & "'"
                End If
            End If
        Next
        Dim GrpID As Integer
        ' Row 2 is checked after row 1, so it wins when both are ticked. With neither ticked,
        ' GrpID stays 0.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            GrpID = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            GrpID = 2
        End If
        ' The product list is limited to the companies gathered above.
        Query = "SELECT Product.Pno1 , Product.Pno ,Product.Pname, Product.Groupname,Party.Pname From Product INNER JOIN Party On Product.Company = Party.Pcode Where Party.Pname In (" + CompanyParameter + ") Order By Product.Pname"

        Colname = "NO,CODE,PRODUCT NAME,GROUP NAME,COMPANY"
        vcolsize = "1000,1200,3000,2000,3000"
        Align = "1,1,1,1,1"
        FrmTitle = "Product Company Wise"

        ' The second dialog shows those products, with one tick column.
        Sk_LoadCusparty(Query, 0, Colname, vcolsize, Align, 1, mycon1, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FrmTitle)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then mycon1.Close() : Exit Function
        Dim PrdCount As Integer

        PrdCount = 0

        ' The same rule applies as for the companies: ticked products only, or all of them when
        ' none is ticked.
        For K = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(K, 1) = 1 Then
                PrdCount = 5
                Exit For
            End If
        Next
        Dim prodcode As String
        For K = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If PrdCount = 0 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(K, 1) = 1 Then
                If prodcode = "" Then
                    ' Codes pass through Val and are joined with commas, so the texts 12 and 15
                    ' give 12,15 for a numeric IN list.
                    prodcode = Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(K, 2))
                Else
                    prodcode = prodcode & "," & Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(K, 2))
                End If
            End If
        Next
        ' The inputs go into the next stack slot, under a caption tagged with PMS and 5, so the
        ' caller keeps every value this run used.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Company/Party Wise Comparative Analysis" + "|PMS|" + CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cdate1
        DispRecord(DispStack, 4) = cdate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(MSHFLXID)
        DispRecord(DispStack, 8) = CompanyParameter
        DispRecord(DispStack, 9) = PartyParameter
        DispRecord(DispStack, 10) = CStr(GrpID)
        DispRecord(DispStack, 11) = prodcode
        ' The report is built from the collected values, with the formatted dates and the raw
        ' dates passed separately.
        Call SK_CompPartyProductReport(myform, constring, cdate1, cdate2, cdt1, cdt2, MSHFLXID, CompanyParameter, PartyParameter, GrpID, prodcode, LoginOperator)

        ' retval11 is reused between calls. It is cleared, then holds the stack depth under key 1
        ' and the record array under key 2.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mycon1.Close()
        Return retval11

    End Function

End Class
