Imports System.Data.OleDb
Imports System.Math
Imports System.Collections.Specialized
Imports ADODB

Partial Public Class ReportEssNet

    Public Function SalesStockStatementGroupCompanyDateWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal WArea As String = "") As Object
        ' Any runtime error is skipped and the next line runs, so a failed query or dialog leaves
        ' its variables at their defaults instead of stopping the report.
        On Error Resume Next
        Dim clsError As New clsPmsErrorLog
        Dim Myconn As New ADODB.Connection
        Myconn.Open(constring)
        ' The grid and captions are cleared first, so a cancelled run leaves a blank form rather
        ' than the previous report.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim SqlStr As String
        Dim SQLSTR1 As String
        Dim SQLSTR2 As String
        Dim SQLSTR3 As String
        Dim StrBetween As String
        Dim recobj As ADODB.Recordset
        Dim StartStr, FrmStr, FrmCNCQStr, GroupStr, WhereClause, JoinStr, WhereClause1, ORderstr As String
        Dim StartStrft, CalcStrft As String
        Dim i As Object
        Dim cndt1, cndt2 As String
        Dim Willwellst As String
        Dim Salesrate As String
        Dim FirstDate As Date
        Dim WillwithoutFree As Boolean
        Dim SelCount As Integer

        Dim WillwiseVar As Integer
        Dim WillVatWise As Integer
        If UseReportDateUniv = False Then
            recobj = New ADODB.Recordset

            StartStr = "SELECT yearfrom, yearto,prefix From company"
            ' Cursor type 3 is a static cursor; only the first company row supplies the year
            ' bounds.
            recobj.Open(StartStr, Myconn, 3)

            ' A Date that holds its default value compares equal to "12:00:00 AM", so an unset
            ' date falls back to the company's year from and year to.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = recobj!yearfrom
                cdt1.AddDays(-1)
                cdt2 = recobj!yearto
                cdt1.AddDays(1)
                FirstDate = recobj!yearfrom
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            recobj.Close()

            ' A dialog result of 5 ends the function, returning Nothing with no report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                Myconn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    Myconn.Close()
                    Exit Function
                End If
            End If
        End If
        ' These MM/dd/yyyy strings are what the report routine and the redisplay record receive.
        cndt1 = Format(cdt1, "MM/dd/yyyy")
        cndt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        SqlStr = "|SL|COMPANY WISE,GROUP WISE"
        SQLSTR2 = "SELECT TYPE"
        SQLSTR1 = "3000"
        SQLSTR3 = "1"
        StrBetween = "Select Company or Group Wise Report"

        Sk_LoadCusparty(SqlStr, 1, SQLSTR2, SQLSTR1, SQLSTR3, 2, Myconn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, StrBetween, "", "", False)

        ' A ticked reject box or a grid with only its header row means nothing was chosen, so the
        ' function exits.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Myconn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Myconn.Close()
            Exit Function
        End If
        Dim WillwiseType As Integer
        ' Row 1 is COMPANY WISE; when it is ticked, the next dialog lists companies (ACCOUNTTYPE
        ' 2). Otherwise it lists groups.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            WillwiseType = 1
            SqlStr = "SELECT PARTY.PNAME, PARTY.PCODE From Party Where Party.ACCOUNTTYPE = 2 ORDER BY PNAME"
            SQLSTR2 = "SELECT COMPANY NAME,PCODE"
        Else
            WillwiseType = 2
            SqlStr = "SELECT group.groupname, group.gno FROM [group] ORDER BY GROUPNAME"
            SQLSTR2 = "SELECT GROUP NAME, GNO"

        End If
        SK_FrmCusparty.Close()

        SQLSTR1 = "3000,1000"
        SQLSTR3 = "1,1"
        StartStr = "|SL|PURCHASERATE,SALERATE,TRADERATE,INSTRATE,NETRATE, MRP"
        StartStrft = "SELECT TYPE"
        CalcStrft = "3000"
        Willwellst = "1"

        FrmCNCQStr = "SELECT PARTY.PNAME, PARTY.PCODE From Party Where Party.ACCOUNTTYPE = 20 ORDER BY PNAME"
        FrmStr = "SELECT TAX NAME,PCODE"
        StrBetween = "Select Rate Wise/ Company/ Tax Report "

        ' This dialog fills four grids: grid 1 holds the rates, grid 2 the companies or groups,
        ' grid 3 the tax entries (ACCOUNTTYPE 20), and grid 4 the WITH FREE and VAT WISE options.
        Sk_LoadCusparty(StartStr, 1, StartStrft, CalcStrft, Willwellst, 2, Myconn, 0, "", "Do Not Display Row For Total Column", SqlStr, 0, SQLSTR2, SQLSTR1, SQLSTR3, 1, Myconn, FrmCNCQStr, 0, FrmStr, GroupStr, ORderstr, 1, Myconn, "|SL|WITH FREE,VAT WISE STOCK REPORT", 1, "SELECT TYPE", "3000", "1", 1, Myconn, "", 0, 0, 0, 0, 0, 0, 0, False, StrBetween, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Myconn.Close()
            Exit Function
        End If


        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Myconn.Close()
            Exit Function
        End If
        ' The first ticked rate row wins. If none is ticked, Salesrate stays empty.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 2)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 2)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 2)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 2)
            ' Only INSTRATE runs as_StockUpdate before the report.
            as_StockUpdate(constring, "", "")

        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(5, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(5, 2)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(6, 1) = 1 Then
            Salesrate = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(6, 2)

        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            WillwithoutFree = True
        End If


        'group records
        Dim SKINK As Integer
        SKINK = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            Myconn.Close()
            Exit Function
        Else
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                ' Column 2 (the name) is quoted and column 3 (the code) is not. Ticking A with
                ' code 5 and B with code 7 gives WhereClause1 = 'A','B' and WhereClause = 5,7.
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If WhereClause1 = "" Then
                        WhereClause1 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    Else
                        WhereClause1 = WhereClause1 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    End If
                    SelCount = SelCount + 1
                    SKINK = SKINK + 1
                End If
            Next
        End If
        ' When nothing is ticked, every listed row is included.
        If SKINK = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If WhereClause1 = "" Then
                    WhereClause1 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                Else
                    WhereClause1 = WhereClause1 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                End If
                SelCount = SelCount + 1
            Next
        End If
        SKINK = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            Myconn.Close()
            Exit Function
        Else
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If WhereClause = "" Then
                        WhereClause = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        WhereClause = WhereClause & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    SelCount = SelCount + 1
                    SKINK = SKINK + 1
                End If

            Next
        End If
        If SKINK = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If WhereClause = "" Then
                    WhereClause = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                Else
                    WhereClause = WhereClause & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                End If
                SelCount = SelCount + 1
            Next
        End If

        'Party
        SKINK = 0
        If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
            Myconn.Close()
            Exit Function
        Else
            ' Tax codes come from column 3, unquoted, and follow the same rule: an empty choice
            ' means all rows.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                    If JoinStr = "" Then
                        JoinStr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    Else
                        JoinStr = JoinStr & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    End If
                    SelCount = SelCount + 1
                    SKINK = SKINK + 1
                End If
            Next
        End If
        If SKINK = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If JoinStr = "" Then
                    JoinStr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                Else
                    JoinStr = JoinStr & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                End If
                SelCount = SelCount + 1
            Next
        End If

        ' Grid 4 row 1 is WITH FREE and row 2 is VAT WISE.
        If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
            WillwiseVar = 1
        End If
        WillVatWise = 0
        If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 Then
            WillVatWise = 1
        End If

        SK_FrmCusparty.Close()

        ' Slots 0 to 15 of this row hold everything needed to rerun the report. Their order must
        ' match whatever reads them back.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Stock Report Bank Report" & "|PMS|" & CStr(14)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cndt1
        DispRecord(DispStack, 4) = cndt2
        DispRecord(DispStack, 5) = WArea
        DispRecord(DispStack, 6) = CStr(WillwiseVar)
        DispRecord(DispStack, 7) = Salesrate
        DispRecord(DispStack, 8) = WhereClause1
        DispRecord(DispStack, 9) = WhereClause
        DispRecord(DispStack, 10) = JoinStr

        DispRecord(DispStack, 11) = CStr(WillwiseType)
        DispRecord(DispStack, 12) = CStr(WillwithoutFree)

        DispRecord(DispStack, 13) = CStr(WillVatWise)

        DispRecord(DispStack, 14) = CStr(cdt1)
        DispRecord(DispStack, 15) = CStr(cdt2)

        ' The worker has no operator argument; it logs the run under Module1.LoginOperator.
        Module1.LoginOperator = LoginOperator
        StockLedgerProductDateWiseGroupCompany(myform, constring, cndt1, cndt2, WArea, WillwiseVar, Salesrate, WhereClause1, WhereClause, JoinStr, WillwiseType, WillwithoutFree, WillVatWise, letterformat)

        ' retval11 must already exist. Key "1" returns the new stack depth, because DispStack is
        ' passed ByVal and its increment does not otherwise reach the caller.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Myconn.Close()
        Return retval11

    End Function
End Class
