Imports ADODB

Partial Public Class ReportEssNet

    Public Function SK_PartyOutStandingReportHQRArea_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' This is the same entry point with fast mode switched on.
        Return SK_PartyOutStandingReportHQRArea_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Public Function SK_PartyOutStandingReportHQRArea_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' Any statement that raises an error ends the function, which then returns Nothing.
        ' A returned Nothing must not be taken as a produced report.
        On Error GoTo ErrHandler
        Dim SelCount, i, TotCount As Object
        Dim ErrLog As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        ' The display grid is emptied first, so an earlier report no longer shows even if the user
        ' cancels.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim StartDate As Date
        Dim AllParty As Boolean = False
        Dim AddlDetail As Boolean = False
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        Dim ReportTitle, NameList, SeriesList, Grid1Align, SqlStr, Grid2Items, Grid2Header, DialogCaption, Grid2Widths, Grid2Align, Grid3Items, Grid3Header, Grid3Widths, Grid3Align, Grid4Items, Grid4Header, Grid4Widths, Grid4Align, Grid1Widths, Grid1Header, Grid1Items, DateFrom, DateTo As String
        Dim InvoiceType, GroupType, OneLineSpace, IncludeJournal, SeriesLen, IncludeOpening, ExtraOpt, LedgerTotal As Integer
        Dim Rs As ADODB.Recordset
        If UseReportDateUniv = False Then
            Rs = New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            Rs.Open(SqlStr, Cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' Comparing with CDate("12:00:00 AM") detects a Date still holding its default value.
            ' If either bound is unset, the company's yearfrom and yearto are used instead.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                Module1.cdt1 = CDate(Rs.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = CDate(Rs.Fields("yearto").Value)
                Module1.cdt1.AddDays(1)
                StartDate = CDate(Rs.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            Rs.Close()
            ' A return value of 5 from the date dialog ends the function without running the
            ' report.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                Exit Function
            End If
        Else
            ' When report-wide dates are in use, the date dialog is shown only if a bound is still
            ' unset.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    Exit Function
                End If
            End If
        End If
        ' Both bounds are formatted month first with a four-digit year, as MM/dd/yyyy.
        DateFrom = Format(Module1.cdt1, "MM/dd/yyyy")
        DateTo = Format(Module1.cdt2, "MM/dd/yyyy")
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2
        Grid1Items = "|SL|HQtr WISE,|CURP|AREA WISE"
        Grid1Header = "SELECT"
        Grid1Widths = "3000"
        Grid1Align = "1"
        Grid2Items = "All Party,Additional Party Detail"
        Grid2Header = "SELECT"
        Grid2Widths = "3000"
        Grid2Align = "1"
        DialogCaption = "Select HQtr OR Area Wise"
        Sk_ModCusparty.Sk_LoadCusparty(Grid1Items, 1, Grid1Header, Grid1Widths, Grid1Align, 2, Cn, 0, "", "", Grid2Items, 1, Grid2Header, Grid2Widths, Grid2Align, 1, Cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, DialogCaption, "", "", False)
        ' If the first dialog is rejected, nothing below runs and the function returns Nothing.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked Then
        Else
            ' A grid with one row holds only its header, so there is no choice to read.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            ' A cell value of 1 in column 1 marks that row as ticked. GroupType 1 means grouping
            ' by HQtr and 2 means grouping by area.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                GroupType = 1
            Else
                GroupType = 2
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                AllParty = True
            Else
                AllParty = False
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                AddlDetail = True
            Else
                AddlDetail = False
            End If
            ' All choices are read before Close, because the next Sk_LoadCusparty call reuses the
            ' same SK_FrmCusparty form and its grids.
            Sk_ModCusparty.SK_FrmCusparty.Close()
            Grid1Items = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
            Grid1Header = "SELECT"
            Grid1Widths = "3000"
            Grid1Align = "1"
            ' The names offered in the second dialog come from the district table for HQtr
            ' grouping and from the area table otherwise.
            If GroupType = 1 Then
                Grid2Items = "SELECT districtname As Name FROM district Order By districtname"
                Grid2Header = "HQtr Name"
                Grid2Widths = "3000,1,1"
                Grid2Align = "1,1,1"
            Else
                Grid2Items = "SELECT areaname As Name FROM area Order By areaname"
                Grid2Header = "AREA NAME"
                Grid2Widths = "3000,1,1"
                Grid2Align = "1,1,1"
            End If
            Grid3Items = "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDING JOURNAL,LEDGER & TOTAL FOR ONE RECORD"
            Grid3Header = "SELECT"
            Grid3Widths = "7000"
            Grid3Align = "1"
            Grid4Items = "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries ORDER BY SeriesName "
            Grid4Header = "BILL-SERIES"
            Grid4Widths = "3000"
            Grid4Align = "1"
            DialogCaption = "Select Invoice type HQtr/Area Wise Bill-Series"
            Sk_ModCusparty.Sk_LoadCusparty(Grid1Items, 1, Grid1Header, Grid1Widths, Grid1Align, 1, Cn, 0, "", "", Grid2Items, 0, Grid2Header, Grid2Widths, Grid2Align, 1, Cn, Grid3Items, 1, Grid3Header, Grid3Widths, Grid3Align, 1, Cn, Grid4Items, 0, Grid4Header, Grid4Widths, Grid4Align, 1, Cn, "Area/Hqr/Party Wise Bill-Outstandings", 2, 1, 0, 1, 0, 0, 0, False, DialogCaption, "", "", False)
            If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked Then
                Exit Function
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                Exit Function
            End If
            If GroupType = 1 Then
                ReportTitle = "HQtr/Party Wise Bill-Outstandings"
            Else
                ReportTitle = "Area/HQtr/Party Wise Bill-Outstandings"
            End If
            ' The second dialog's first grid lists DISTRIBUTION then TRANSFEROUT. Only
            ' DISTRIBUTION ticked gives 1, only TRANSFEROUT gives 2, and both or neither give 3.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    InvoiceType = 3
                Else
                    InvoiceType = 1
                End If
            Else
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    InvoiceType = 2
                Else
                    InvoiceType = 3
                End If
            End If
            SelCount = 0
            ' Row 0 is the header, so scanning starts at row 1.
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    ' This builds a quoted, comma-separated list such as 'North','South' from the
                    ' trimmed names in column 2.
                    If NameList = "" Then
                        NameList = "'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2))) & "'"
                    Else
                        NameList = NameList & ",'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2))) & "'"
                    End If
                    TotCount = TotCount + 1
                    SelCount = SelCount + 1
                End If
            Next
            ' When no HQtr or area is ticked, every listed name is used, so an empty selection
            ' means all rather than none.
            If SelCount = 0 Then
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If NameList = "" Then
                        NameList = "'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2))) & "'"
                    Else
                        NameList = NameList & ",'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2))) & "'"
                    End If
                    TotCount = TotCount + 1
                Next
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                OneLineSpace = 1
            Else
                OneLineSpace = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
                IncludeOpening = 1
            Else
                IncludeOpening = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                IncludeJournal = 1
            Else
                IncludeJournal = 0
            End If
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
                LedgerTotal = 1
            Else
                LedgerTotal = 0
            End If
            SeriesList = ""
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 1) = 1 Then
                    ' SeriesLen is the untrimmed length of the last ticked series name, for
                    ' example 2 for "SB". It stays 0 when none is ticked, and SeriesList then
                    ' stays empty.
                    SeriesLen = Len(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2))
                    If SeriesList = "" Then
                        SeriesList = "'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2))) & "'"
                    Else
                        SeriesList = SeriesList & ",'" & LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2))) & "'"
                    End If
                End If
            Next
            Sk_ModCusparty.SK_FrmCusparty.Close()
            ' DispStack is passed ByVal, so the caller sees the new depth only through
            ' retval11("1"). DispRecord must already have row DispStack + 1 and at least 18
            ' columns.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Outstanding HQtr/Area Wise|PMS|" & CStr(14)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = CStr(SeriesLen)
            DispRecord(DispStack, 3) = CStr(GroupType)
            DispRecord(DispStack, 4) = CStr(OneLineSpace)
            DispRecord(DispStack, 5) = CStr(IncludeOpening)
            DispRecord(DispStack, 6) = CStr(IncludeJournal)
            DispRecord(DispStack, 7) = ReportTitle
            DispRecord(DispStack, 8) = CStr(InvoiceType)
            DispRecord(DispStack, 9) = NameList
            DispRecord(DispStack, 10) = SeriesList
            DispRecord(DispStack, 11) = constring
            DispRecord(DispStack, 12) = DateFrom
            DispRecord(DispStack, 13) = DateTo
            DispRecord(DispStack, 14) = CStr(Module1.cdt1)
            DispRecord(DispStack, 15) = CStr(Module1.cdt2)
            DispRecord(DispStack, 16) = AllParty
            DispRecord(DispStack, 17) = AddlDetail
            ' The arguments match the values just stored in DispRecord, apart from LoginOperator,
            ' the menu path, legend, ExtraOpt, LedgerTotal and the fast-mode flag.
            SK_PartyOutStandingReportHQRArea(myform, CStr(SeriesLen), GroupType, OneLineSpace, IncludeOpening, IncludeJournal, ReportTitle, InvoiceType, NameList, SeriesList, constring, DateFrom, DateTo, Module1.cdt1, Module1.cdt2, AllParty, AddlDetail, LoginOperator, RptMenuPath, RptLegend, ExtraOpt, LedgerTotal, pmsUseFastMode)
            ' retval11 is cleared and reused, so every call returns the same ListDictionary
            ' object, with "1" holding the stack depth and "2" holding the records.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Cn.Close()
            Return retval11
        End If
        Exit Function
ErrHandler:
        If Cn.State <> ADODB.ObjectStateEnum.adStateClosed Then Cn.Close()
        Return Nothing
    End Function
End Class
