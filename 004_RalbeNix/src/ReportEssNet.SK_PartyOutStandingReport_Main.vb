Imports System.Data.OleDb
Imports ADODB
Imports System.Collections.Specialized
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Wraps the value in single quotes and doubles any quote inside it, so a series or party name
    ''' becomes a SQL literal. Example: O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Shared Function SqlQuotedText(ByVal value As String) As String
        Return "'" & value.Replace("'", "''") & "'"
    End Function
    ''' <summary>
    ''' Same report with the fast-mode flag set to True.
    ''' </summary>
    Public Function SK_PartyOutStandingReport_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return SK_PartyOutStandingReport_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    ''' <summary>
    ''' Every early Exit Function returns Nothing, so callers must check the result before reading
    ''' the returned dictionary.
    ''' </summary>
    Public Function SK_PartyOutStandingReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        On Error GoTo ErrorExit
        Dim i As Object
        Dim pmsMessageReturn As Object
        Dim ErrLog As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring, "", "", -1)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim cmdmqry1 As String
        Dim Pcaption1, Pstr1, Pstr2, Pstr3, Pstr4, Pstr5, Pstr6 As String
        Dim strSeries, bp, bj, cst, qid, m, mj As String
        Dim DATE1, date2 As String
        Dim Tdate1 As Date
        Dim q, mq, ms, SeriesLen, partycount, EntPaidAmt As Integer
        Dim rstxt As New ADODB.Recordset
        ' The steps below read and update the Module1 date fields rather than the parameters.
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        Dim mr As Integer
        Dim rscomp As ADODB.Recordset
        If Not UseReportDateUniv Then
            rscomp = New ADODB.Recordset
            cmdmqry1 = "SELECT yearfrom, yearto,prefix From company"
            rscomp.Open(cmdmqry1, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, -1)
            ' A date equal to CDate("12:00:00 AM") counts as unset, and the company year start and
            ' end are used instead.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                Module1.cdt1 = CDate(rscomp.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = CDate(rscomp.Fields("yearto").Value)
                Module1.cdt1.AddDays(1)
                Tdate1 = CDate(rscomp.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            rscomp.Close()
            ' A dialog result of 5 stops the report before any options are shown.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                conn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    conn.Close()
                    Exit Function
                End If
            End If
        End If
        ' Formatted only after the date dialog step, so these hold whatever Module1.cdt1 and cdt2
        ' contain at this point.
        DATE1 = Format(Module1.cdt1, "MM/dd/yyyy")
        date2 = Format(Module1.cdt2, "MM/dd/yyyy")
        ' cddt1 and cddt2 are passed ByVal, so the caller's values stay as they were.
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2
        Pstr1 = "|SL|SALE,|CURP|TRANSFEROUT"
        Pstr2 = "SELECT"
        Pstr3 = "3000"
        Pstr4 = "1"
        Pstr5 = "Select Pname,pcode,city From Party Where accounttype = (1) Order By pname"
        Pstr6 = "M.S.R NAME,PCODE,CITY"
        Pcaption1 = "2700,1,2000"
        Dim pcaption2, pstr8, pstr9, pstr10, pstr11 As String
        pcaption2 = "1,1,1"
        ' The option rows of MSHFlexGrid3 are read below by fixed index (row 5 is penalty, row 6
        ' is paid till date). If this list is reordered, those reads must move with it.
        pstr8 = "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDE JOURNAL,INCLUDE CREDIT NOTE,INCLUDE PENALTY/DAY ON DUEDATE,OUTSTANDING PARTY PAID TILL DATE"
        pstr9 = "SELECT"
        pstr10 = "3500"
        pstr11 = "1"
        ' UNION drops duplicate names. The blank-name filter applies only to the BillSeries part,
        ' so a blank series from OPENINGBALANCE can still appear.
        mj = "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries WHERE SERIESNAME<>'' ORDER BY SeriesName"
        cst = "BILL-SERIES"
        qid = "3000"
        m = "1"
        bj = "Select Invoice Type/ MSR Name/ Bill Series"

        ' Supplies the default penalty per day. A missing, zero or negative stored value shows as
        ' "0".
        cmdmqry1 = "Select Textvalue from cusparty where ReportName='Sale Outstandings Party Wise Report' and cuspartyno=1"

        rstxt = Nothing
        rstxt = New Recordset
        rstxt.Open(cmdmqry1, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, -1)
        If rstxt.State = 1 Then
            If rstxt.RecordCount > 0 Then
                If Val(rstxt.Fields("Textvalue").Value.ToString()) > 0 Then
                    SK_FrmCusparty.Text1.Text = rstxt.Fields("Textvalue").Value
                Else
                    SK_FrmCusparty.Text1.Text = "0"
                End If
            Else
                SK_FrmCusparty.Text1.Text = "0"
            End If
            rstxt.Close()
        Else
            SK_FrmCusparty.Text1.Text = "0"
        End If

        Call Sk_LoadCusparty(Pstr1, 1, Pstr2, Pstr3, Pstr4, 1, conn, 0, "PENALTY AMT / DAY:", "", Pstr5, 0, Pstr6, Pcaption1, pcaption2, 1, conn, pstr8, 1, pstr9, pstr10, pstr11, 1, conn, mj, 0, cst, qid, m, 1, conn, "Sale Outstandings Party Wise Report", 1, 1, 0, 1, 0, 1, 0, False, bj, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conn.Close()
            Exit Function
        End If

        ' One row is only the header row, so there is nothing to report on.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            conn.Close()
            Exit Function
        End If
        bp = ""
        Dim pid As String
        pid = ""
        Dim Penalty As Double
        Dim Penaltypd As Integer
        Penalty = 0
        ' When penalty per day is ticked, the amount must be positive. Val turns text such as
        ' "abc" into 0, which is rejected here.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            Penaltypd = 1
            If Val(SK_FrmCusparty.Text1.Text) > 0 Then
                Penalty = Val(SK_FrmCusparty.Text1.Text)
            Else
                MsgBox("Penalty Amount Should Be Greater Than Zero.!!")
                conn.Close()
                Exit Function
            End If
        Else
            Penaltypd = 0
        End If
        Dim settle As Integer
        ' Row 1 alone gives 1 and row 2 alone gives 2. Both ticked or neither ticked both give 3.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                settle = 3

            Else
                settle = 1

            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                settle = 2

            Else
                settle = 3

            End If

        End If
        Dim cselect As Integer
        cselect = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            conn.Close()
            Exit Function
        End If

        ' bp becomes a quoted, comma-separated list for a SQL IN clause, for example 'A','B''S'.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If bp = "" Then
                    bp = SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))))
                Else
                    bp = bp & "," & SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))))
                End If
                If pid = "" Then
                    pid = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    pid = pid & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                partycount = partycount + 1
                cselect = cselect + 1
            End If
        Next
        ' When no party is ticked, every party row is taken.
        If cselect = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If bp = "" Then
                    bp = SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))))
                Else
                    bp = bp & "," & SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))))
                End If
                If pid = "" Then
                    pid = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    pid = pid & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                partycount = partycount + 1
            Next
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            q = 1
        Else
            q = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            mq = 1
        Else
            mq = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            ms = 1
        Else
            ms = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            mr = 1
        Else
            mr = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            EntPaidAmt = 1
        Else
            EntPaidAmt = 0
        End If
        strSeries = ""
        For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 1) = 1 Then
                ' Holds the untrimmed length of the last ticked series name only. Example: "S1 "
                ' gives 3.
                SeriesLen = Len(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2))
                If strSeries = "" Then
                    strSeries = SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2))))
                Else
                    strSeries = strSeries & "," & SqlQuotedText(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2))))
                End If
            End If
        Next
        ' All grid reads must come before this Close.
        SK_FrmCusparty.Close()

        ' The opening-bill check runs only when at least one series was chosen.
        If strSeries.Trim() <> "" Then
            Dim SdMessage As String = String.Empty
            Dim ldMessage As String = String.Empty
            Dim rsdtaMessage As New DataTable
            Dim rsdtaBillseries As New DataTable
            Dim cm1 As New System.Data.OleDb.OleDbCommand
            Dim Sc1 As New System.Data.OleDb.OleDbConnection
            Sc1.ConnectionString = constring

            ' Once this flag row exists, the warning below is never shown again.
            SdMessage = "select FieldValue1 from InTernalPara where fieldname1= 'RptSaleOutStandingStopMsg' and FieldValue1=1"
            Dim adinf As New System.Data.OleDb.OleDbDataAdapter(SdMessage, constring)
            adinf.Fill(rsdtaMessage)
            If rsdtaMessage.Rows.Count = 0 Then

                SdMessage = "select SeriesName from openingbalance where SeriesName = '' or SeriesName is null"
                adinf = New System.Data.OleDb.OleDbDataAdapter(SdMessage, constring)
                adinf.Fill(rsdtaBillseries)
                If rsdtaBillseries.Rows.Count > 0 Then
                    'Pms-Message-MSG1
                    ldMessage = "Some Opening Bills Have Not Bill Series, Do You Want To Proceed To Display Report?" &
                              System.Environment.NewLine & System.Environment.NewLine &
                                "If Yes - Report Will Ignore Opening Bill Without Series." & System.Environment.NewLine & System.Environment.NewLine &
                                "If 'I Know' - It Will Not Ask Again."
                    ' A result of 3 cancels, 2 stores the stop flag and goes on, and 1 goes on
                    ' without storing anything.
                    pmsMessageReturn = ShowCustomeMsgBoxJK(ldMessage, "&Yes,&I Know,&Cancel", ("Bill Series Not Found In Opening."), "", ("1"), JK_ModCustomeMsgBox.enmMsgBoxStyle.MsgInfo, 0, Nothing, Nothing)

                    If pmsMessageReturn = 3 Then
                        conn.Close()
                        Exit Function
                    Else
                        If pmsMessageReturn = 2 Then
                            SdMessage = "insert into InTernalPara (fieldname1,FieldValue1)values('RptSaleOutStandingStopMsg',1)"
                            cm1 = New System.Data.OleDb.OleDbCommand(SdMessage, Sc1)
                            ' A separate OleDb connection is opened just for this insert and
                            ' closed right after.
                            Sc1.Open()
                            cm1.ExecuteNonQuery()
                            Sc1.Close()
                        Else
                            If pmsMessageReturn = 1 Then
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The log entry is written before the report runs. Slot 0 holds the caption, and slots
        ' 1-16 hold the arguments needed to show it again.
        DispStack = DispStack + 1
        'add caption and form name left part in grid after connstring
        DispRecord(DispStack, 0) = "Outstandings Party Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = DATE1
        DispRecord(DispStack, 4) = date2
        ' CStr uses the current culture, whereas DATE1 and date2 use the fixed MM/dd/yyyy format.
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)
        DispRecord(DispStack, 7) = CStr(q)
        DispRecord(DispStack, 8) = CStr(mq)
        DispRecord(DispStack, 9) = CStr(ms)
        DispRecord(DispStack, 10) = strSeries
        DispRecord(DispStack, 11) = bp
        DispRecord(DispStack, 12) = CStr(settle)
        DispRecord(DispStack, 13) = CStr(mr)
        DispRecord(DispStack, 14) = CStr(SeriesLen)
        DispRecord(DispStack, 15) = CStr(Penaltypd)
        DispRecord(DispStack, 16) = CStr(Penalty)


        Call SK_PartyOutStandingReport_g01032019(myform, constring, DATE1, date2, Module1.cdt1, Module1.cdt2, q, mq, ms, strSeries, bp, settle, mr, SeriesLen, LoginOperator, RptMenuPath, RptLegend, letterformat)
        '--Report Form and param for Print Header,Legend & login and menu path.---

        retval11.Clear()
        ' DispStack is passed ByVal, so the caller gets the new count only through key "1".
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        conn.Close()
        Return retval11
ErrorExit:
        If conn.State = 1 Then
            conn.Close()
        End If
        Return Nothing
    End Function
End Class
