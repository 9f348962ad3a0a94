Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports AxMSHierarchicalFlexGridLib
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with one row of aged outstanding per headquarters and an area
    ''' total row, then logs the run. myform is late bound, which Option Strict Off allows, and it
    ''' must expose MSHFlexGrid1, Label3, Text and Show. Hqtr is a comma list of district numbers.
    ''' SrName is a comma list of series names, either bare or in single quotes, and an empty SrName
    ''' means every series. The progress window is used only when letterformat is 0.
    ''' </summary>
    Public Sub AgeOutAreaSummaryAllHeadQtrSeriesWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, ByVal rPtype As Integer, ByVal Hqtr As String, ByVal SrName As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any statement that fails is skipped and execution goes on with the next one. A failed
        ' query or field read leaves the earlier value in place instead of stopping the report;
        ' only a failed connection open or headquarters query is shown and ends the report.
        On Error Resume Next
        Dim clsErrLog As New clsPmsErrorLog 'pms error log
        Dim ADOCn As New ADODB.Connection 'pms error log
        ADOCn.Open(constring) 'pms error log
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        ' Clearing rows and columns first drops anything left in the grid from an earlier report
        ' before it is resized.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        '*** OutStandingAge Wise - Pending Bills Report ***
        Dim DbResult As Object
        Dim query As String
        Dim dt As String
        Dim accHead As String
        Dim sale_amount As Double
        Dim subSMno As String
        Dim subSIncRate As String
        Dim sub_amount As Double
        Dim subAIncRate As String
        Dim subRate As Double
        Dim Amount As Double
        Dim SlNo As Double
        Dim TotalAmount As Double
        Dim OtherAmount As Double
        Dim recovery As Double
        Dim advance As Double
        Dim credit As Double
        Dim TotalRecovery As Double
        Dim TotalAdvance As Double
        Dim GtCodeR As Double
        Dim GtCodeA As Double
        Dim GtItemR As Double
        Dim GtItemA As Double
        Dim AmountR As Double
        Dim AmountA As Double
        Dim myDate As Date
        Dim myDate1 As Date
        Dim TransDate As Date
        Dim TransBillNo As String
        Dim TransPcode As Double
        Dim tDate As Date
        Dim tBillNo As String
        Dim tPCode As Double
        Dim pcode As Integer
        Dim pcodeold As Double
        Dim pcoderatio As Double
        Dim size As String
        Dim iCol As Double
        Dim loadForm As Double
        Dim iRow As Integer
        Dim msgCell1, msgCell20, msgCell21, msgCell22, msgCell23, msgCell24, msgCell25, msgCell5, msgCell6, msgCell7, msgCell8, msgCell9, msgCell10, msgCell11 As String
        Dim CheckAmt, CheckAlloc As String
        Dim msgCell51 As String
        Dim msgcell15 As Double
        Dim pname As String
        Dim query1 As String
        Dim chDate As Date
        Dim chMno As String
        Dim chAmount, chAmount1 As Double
        Dim chMdate As Date
        Dim chPcode As Double
        Dim chAcode As Double
        Dim chType As String
        Dim password As String
        Dim username As String
        Dim PrintLegend As String
        Dim rebateon1 As String
        Dim rebateon2 As String
        Dim rebateon3 As String
        Dim trebateon1 As String
        Dim trebateon2 As String
        Dim trebateon3 As String
        Dim RowMod As Double
        Dim ig As Integer
        Dim creditdate As Date
        Dim creditno As String
        Dim RsSale As New ADODB.Recordset
        Dim RsCredit As New ADODB.Recordset
        Dim RsOpeningCredit As New ADODB.Recordset
        Dim RsMoneyDetail As New ADODB.Recordset
        Dim RsJournaldetail As New ADODB.Recordset
        Dim RsMJournaldetail As New ADODB.Recordset
        Dim RsParameter As New ADODB.Recordset
        Dim RsOpeningBalance As New ADODB.Recordset
        Dim RsTransferOut As New ADODB.Recordset
        Dim RsDistrict As New ADODB.Recordset
        Dim RsParty As New ADODB.Recordset
        RsParameter = Nothing
        RsParameter = New ADODB.Recordset
        ' Only the current row, which is the first one after opening, supplies the age limits.
        RsParameter.Open("select * from parameter", ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
        recovery = 0
        credit = 0
        TotalAmount = 0
        With myform
            ' The grid starts with a header row and three body rows, and it grows by one row for
            ' each headquarters.
            .MSHFlexGrid1.Rows = 4
            .MSHFlexGrid1.set_Cols(6)
            .mshflexgrid1.fixedrows = 1
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
        End With
        myform.Text = "|| OutstandingAge Wise, All HQtr ||"
        myform.Label3.Text = "OutStandingAge Wise All HQtr" + dt + " From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy") + " As On: " + Format(Date.Today, "dd/MM/yy")
        '**** Write Header
        Dim outstandingage1 As String
        Dim outstandingage2 As String
        Dim outstandingage3 As String
        ' The three limits go into the column headers and into the age bands. For
        ' example, limits of 30, 45 and 60 give "30 DAYS", "30-45 DAYS", "45-60 DAYS" and "> 60
        ' DAYS".
        outstandingage1 = RsParameter.Fields("outstandingage1").Value
        outstandingage2 = RsParameter.Fields("outstandingage2").Value
        outstandingage3 = RsParameter.Fields("outstandingage3").Value
        ' Only indexes 1 to 6 are filled; the loop below writes arrHead(ig + 1) into column ig.
        Dim arrHead(7) As String
        arrHead(1) = "HQtr"
        ' Str puts a leading space before a non-negative number, which the trimming removes.
        arrHead(2) = LTrim(RTrim(Str(outstandingage1))) + " DAYS"
        arrHead(3) = LTrim(RTrim(Str(outstandingage1))) + "-" + LTrim(RTrim(Str(outstandingage2))) + " DAYS"
        arrHead(4) = LTrim(RTrim(Str(outstandingage2))) + "-" + LTrim(RTrim(Str(outstandingage3))) + " DAYS"
        arrHead(5) = "> " + LTrim(RTrim(Str(outstandingage3))) + " DAYS"
        arrHead(6) = "TOTAL"
        For ig = 0 To 5
            myform.MSHFlexGrid1.set_TextMatrix(0, ig, arrHead(ig + 1))
        Next ig
        ' In MSHFlexGrid alignment 1 is left-center, used for the name column, and 7 is
        ' right-center, used for the amount columns.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 7)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        ' Widths are in twips.
        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColWidth(1, 1400)
        myform.MSHFlexGrid1.set_ColWidth(2, 1400)
        myform.MSHFlexGrid1.set_ColWidth(3, 1400)
        myform.MSHFlexGrid1.set_ColWidth(4, 1400)
        myform.MSHFlexGrid1.set_ColWidth(5, 1400)
        myform.Show()
        iRow = 1
        If SrName <> "" Then
            ' Single quotes are removed only for display; the query uses the list built by
            ' TextInList.
            myform.MSHFlexGrid1.set_TextMatrix(iRow, 0, "BILL SERIES :" + SrName.Replace("'", ""))
            iRow = iRow + 1
        End If
        Dim ao1 As Double
        Dim ao2 As Double
        Dim ao3 As Double
        Dim ao4 As Double
        Dim ao5 As Double
        Dim HqAmt1 As Double
        Dim HqAmt2 As Double
        Dim HqAmt3 As Double
        Dim HqAmt4 As Double
        Dim HqTotal As Double
        GtCodeA = 0
        GtItemA = 0
        AmountR = 0
        AmountA = 0
        TotalAmount = 0
        HqAmt1 = 0
        HqAmt2 = 0
        HqAmt3 = 0
        HqAmt4 = 0
        HqTotal = 0
        Dim district As String
        Dim districtno As Double
        'RsDistrict open
        query = "select district.* from district where districtno in(" + NumericInList(Hqtr) + ") order by districtname"
        ' Built once here and reused in every party's sale query. It is used only when SrName is
        ' not empty.
        Dim seriesInList As String = TextInList(SrName)
        RsDistrict = Nothing
        RsDistrict = New ADODB.Recordset
        Err.Clear()
        RsDistrict.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            ADOCn.Close()
            Exit Sub
        End If
        ' Static cursors give an accurate RecordCount, which the empty checks and AbsolutePosition
        ' rely on.
        If RsDistrict.RecordCount > 0 Then RsDistrict.MoveFirst()
        Dim npcno As String
        Dim Msg7 As String
        Dim FromPercentage As Double
        Dim ToPercentage As Double
        Dim totalrowcount As Long = RsDistrict.RecordCount
        Dim MyProcess As Integer
        Dim Msg As String
        Dim rno1 As Integer
        Dim rno11 As Integer
        Dim counter As Long
        While RsDistrict.EOF = False
            If letterformat = 0 Then
                ' AbsolutePosition starts at 1, so the first headquarters opens the progress
                ' window and each later one checks it for a cancel.
                rno11 = RsDistrict.AbsolutePosition
                counter = rno11
                Msg = "OutStandingAge Wise, ALL HQtr From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(counter) = 1 Then
                    MyProcess = pmsSetProcess("Please Wait !!! Preparing Report.....", Msg)
                Else
                    ' A cancel ends the report at once, with no area total row and no log entry.
                    If pmsProcessStatus(MyProcess, "") = True Then
                        ADOCn.Close()
                        Exit Sub
                    End If
                End If
                Dim statusText As String = "Gathering Information....."
            End If
            district = RsDistrict.Fields("districtno").Value
            query = "select party.* from party " + " where partydistrict=" + LTrim(RTrim(Str(district))) + " order by pname,city"
            ' Writing the name first means a headquarters with no open items still gets a row
            ' showing zero totals.
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(0), "HQtr :" + RsDistrict.Fields("districtname").Value)
            RsParty = Nothing
            RsParty = New ADODB.Recordset
            RsParty.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
            If RsParty.RecordCount > 0 Then RsParty.MoveFirst()
            While RsParty.EOF = False
                Dim rechecks As Double
                rechecks = 0
                pcode = RsParty.Fields("pcode").Value
                query = "select openingbalance.* from openingbalance " + _
                        "where paid < dramount and type = 'Distribution' and pcode = " + LTrim(Str(pcode)) + " order by [no1]"
                If Not IsNothing(RsOpeningBalance) AndAlso RsOpeningBalance.State = 1 Then RsOpeningBalance.Close()
                RsOpeningBalance = Nothing
                RsOpeningBalance = New ADODB.Recordset
                RsOpeningBalance.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                ' On a single-line If, both statements after Then run only when the count is
                ' positive. Calling MoveFirst on an empty recordset raises an error.
                If RsOpeningBalance.RecordCount > 0 Then rechecks = rechecks + 1 : RsOpeningBalance.MoveFirst()
                query = "select openingbalance.* from openingbalance " + _
                        "where paid < cramount and type = 'Credit' and pcode = " + LTrim(Str(pcode)) + " order by date,no1"
                If Not IsNothing(RsOpeningCredit) AndAlso RsOpeningCredit.State = 1 Then RsOpeningCredit.Close()
                RsOpeningCredit = Nothing
                RsOpeningCredit = New ADODB.Recordset
                RsOpeningCredit.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsOpeningCredit.RecordCount > 0 Then rechecks = rechecks + 1 : RsOpeningCredit.MoveFirst()
                'Sale
                If rPtype = 1 Then
                    If SrName = "" Then
                        query = "select sale.* from sale " + _
                                 "where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " + LTrim(Str(pcode)) + " order by [invdate],autoinc"
                    Else
                        query = "select sale.* from sale " + _
                               "where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " + LTrim(Str(pcode)) + " and SeriesName in (" + seriesInList + ") order by [invdate],autoinc"
                    End If
                ElseIf rPtype = 3 Then
                    If SrName = "" Then
                        query = "select sale.* from sale " + _
                                 "where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " + LTrim(Str(pcode)) + " order by [invdate],autoinc"
                    Else
                        query = "select sale.* from sale " + _
                               "where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " + LTrim(Str(pcode)) + " and SeriesName in (" + seriesInList + ") order by [invdate],autoinc"
                    End If
                ElseIf rPtype = 2 Then
                    ' Transfer out alone ages no sale.
                    query = "select sale.* from sale where 1 = 0"
                End If
                If Not IsNothing(RsSale) AndAlso RsSale.State = 1 Then RsSale.Close()
                RsSale = Nothing
                RsSale = New ADODB.Recordset
                RsSale.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsSale.RecordCount > 0 Then rechecks = rechecks + 1 : RsSale.MoveFirst()
                'Creditcheck here
                query = "select credit.* from credit " + _
                          "where paid <> gross and pcode = " + LTrim(Str(pcode)) + " order by [creditdate],val(creditno)"
                If Not IsNothing(RsCredit) AndAlso RsCredit.State = 1 Then RsCredit.Close()
                RsCredit = Nothing
                RsCredit = New ADODB.Recordset
                RsCredit.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsCredit.RecordCount > 0 Then rechecks = rechecks + 1 : RsCredit.MoveFirst()
                'sale end
                If rPtype = 1 Then
                    query = "select transferout.* from transferout " + _
                              "where paid < gross and pcode = " + LTrim(Str(pcode)) + " Order by [invdate],val(invno)"
                Else
                    query = "select transferout.* from transferout " + _
                                "where paid < gross and pcode = " + LTrim(Str(pcode)) + " Order by [invdate],val(invno)"
                End If
                If Not IsNothing(RsTransferOut) AndAlso RsTransferOut.State = 1 Then RsTransferOut.Close()
                RsTransferOut = Nothing
                RsTransferOut = New ADODB.Recordset
                RsTransferOut.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsTransferOut.RecordCount > 0 Then rechecks = rechecks + 1 : RsTransferOut.MoveFirst()
                'MoneyDetail Check
                query = "select moneydetail.* from moneydetail " + _
                        "where paid < cramount and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                If Not IsNothing(RsMoneyDetail) AndAlso RsMoneyDetail.State = 1 Then RsMoneyDetail.Close()
                RsMoneyDetail = Nothing
                RsMoneyDetail = New ADODB.Recordset
                RsMoneyDetail.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsMoneyDetail.RecordCount > 0 Then rechecks = rechecks + 1 : RsMoneyDetail.MoveFirst()
                query = "select journaldetail.* from journaldetail " + _
                        "where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                If Not IsNothing(RsJournaldetail) AndAlso RsJournaldetail.State = 1 Then RsJournaldetail.Close()
                RsJournaldetail = Nothing
                RsJournaldetail = New ADODB.Recordset
                RsJournaldetail.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsJournaldetail.RecordCount > 0 Then rechecks = rechecks + 1 : RsJournaldetail.MoveFirst()
                query = "select mjournaldetail.* from mjournaldetail " + _
                        "where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(pcode)) + " order by [mdate],val(mno)"
                If Not IsNothing(RsMJournaldetail) AndAlso RsMJournaldetail.State = 1 Then RsMJournaldetail.Close()
                RsMJournaldetail = Nothing
                RsMJournaldetail = New ADODB.Recordset
                RsMJournaldetail.Open(query, ADOCn, ADODB.CursorTypeEnum.adOpenStatic)
                If RsMJournaldetail.RecordCount > 0 Then rechecks = rechecks + 1 : RsMJournaldetail.MoveFirst()
                '**** Checking Part End
                If rechecks > 0 Then
                    If RsSale.RecordCount > 0 Then RsSale.MoveFirst()
                    If RsMoneyDetail.RecordCount > 0 Then RsMoneyDetail.MoveFirst()
                    ' Each pass of this loop walks one day from cdt1 to cdt2 inclusive and rescans
                    ' every open item of the party, so only items dated inside that range are
                    ' counted, and the work grows with days times rows. A 31-day range makes 31
                    ' full passes over each recordset.
                    tDate = cdt1
                    ao1 = 0
                    ao2 = 0
                    ao3 = 0
                    ao4 = 0
                    ao5 = 0
                    RowMod = 0
                    pname = ""
                    pname = RsParty.Fields("pname").Value
                    If VB.Len(LTrim(RTrim(RsParty.Fields("city").Value))) > 0 Then pname = pname + ", " + RsParty.Fields("city").Value
                    myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(0), pname)
                    myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(0), RsDistrict.Fields("districtname").Value)
                    'AreaWise Data Here
                    If RsOpeningBalance.RecordCount > 0 Then RsOpeningBalance.MoveFirst()
                    ' Opening balances and opening credits are counted once, whatever their date,
                    ' and sit outside the day walk that limits the other sources to cdt1 through
                    ' cdt2.
                    Do While RsOpeningBalance.EOF = False
                        'chkage
                        sale_amount = 0
                        ' sale_amount here holds the age in days, measured to today's date rather
                        ' than to cdt2, so the same data lands in older bands on later days.
                        sale_amount = DateDiff(DateInterval.Day, RsOpeningBalance.Fields("date").Value, Date.Today)
                        'Writing Heads
                        If sale_amount <= CDbl(outstandingage1) Then
                            ao2 = ao2 + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                            GtCodeA = GtCodeA + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        ElseIf sale_amount > CDbl(outstandingage1) And sale_amount <= CDbl(outstandingage2) Then
                            ao3 = ao3 + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                            GtItemA = GtItemA + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        ElseIf sale_amount > CDbl(outstandingage2) And sale_amount <= CDbl(outstandingage3) Then
                            ao4 = ao4 + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                            AmountR = AmountR + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        Else
                            ao5 = ao5 + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                            AmountA = AmountA + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        End If
                        ao1 = ao1 + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        TotalAmount = TotalAmount + (RsOpeningBalance.Fields("dramount").Value - RsOpeningBalance.Fields("paid").Value)
                        RsOpeningBalance.MoveNext()
                    Loop
                    If RsOpeningCredit.RecordCount > 0 Then RsOpeningCredit.MoveFirst()
                    Do While RsOpeningCredit.EOF = False
                        'chkage
                        sale_amount = 0
                        sale_amount = DateDiff(DateInterval.Day, RsOpeningCredit.Fields("date").Value, Date.Today)
                        'Writing Heads
                        If sale_amount <= CDbl(outstandingage1) Then
                            ao2 = ao2 - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                            GtCodeA = GtCodeA - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        ElseIf sale_amount > CDbl(outstandingage1) And sale_amount <= CDbl(outstandingage2) Then
                            ao3 = ao3 - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                            GtItemA = GtItemA - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        ElseIf sale_amount > CDbl(outstandingage2) And sale_amount <= CDbl(outstandingage3) Then
                            ao4 = ao4 - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                            AmountR = AmountR - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        Else
                            ao5 = ao5 - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                            AmountA = AmountA - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        End If
                        ao1 = ao1 - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        TotalAmount = TotalAmount - (RsOpeningCredit.Fields("cramount").Value - RsOpeningCredit.Fields("paid").Value)
                        RsOpeningCredit.MoveNext()
                    Loop
                    Do While CDate(tDate) <= CDate(cdt2)
                        If RsSale.RecordCount > 0 Then RsSale.MoveFirst()
                        Do While RsSale.EOF = False
                            ' The match is on the whole date value, so an item counts only when
                            ' its stored value equals the walked day exactly.
                            If RsSale.Fields("invdate").Value = tDate Then
                                sale_amount = 0
                                sale_amount = DateDiff(DateInterval.Day, RsSale.Fields("invdate").Value, Date.Today)
                                If sale_amount <= CDbl(outstandingage1) Then
                                    ao2 = ao2 + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                    GtCodeA = GtCodeA + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                ElseIf sale_amount > CDbl(outstandingage1) And sale_amount <= CDbl(outstandingage2) Then
                                    ao3 = ao3 + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                    GtItemA = GtItemA + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                ElseIf sale_amount > CDbl(outstandingage2) And sale_amount <= CDbl(outstandingage3) Then
                                    ao4 = ao4 + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                    AmountR = AmountR + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                Else
                                    ao5 = ao5 + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                    AmountA = AmountA + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                End If
                                ao1 = ao1 + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                                TotalAmount = TotalAmount + RsSale.Fields("gross").Value - RsSale.Fields("paid").Value
                            End If
                            RsSale.MoveNext()
                        Loop
                        'For this transferout begin
                        If RsTransferOut.RecordCount > 0 Then RsTransferOut.MoveFirst()
                        Do While RsTransferOut.EOF = False
                            If RsTransferOut.Fields("invdate").Value = tDate Then
                                sale_amount = 0
                                sale_amount = DateDiff(DateInterval.Day, RsTransferOut.Fields("invdate").Value, Date.Today)
                                If sale_amount <= CDbl(outstandingage1) Then
                                    ao2 = ao2 + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                    GtCodeA = GtCodeA + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                ElseIf sale_amount > CDbl(outstandingage1) And sale_amount <= CDbl(outstandingage2) Then
                                    ao3 = ao3 + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                    GtItemA = GtItemA + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                ElseIf sale_amount > CDbl(outstandingage2) And sale_amount <= CDbl(outstandingage3) Then
                                    ao4 = ao4 + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                    AmountR = AmountR + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                Else
                                    ao5 = ao5 + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                    AmountA = AmountA + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                End If
                                ao1 = ao1 + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                                TotalAmount = TotalAmount + RsTransferOut.Fields("gross").Value - RsTransferOut.Fields("paid").Value
                            End If
                            RsTransferOut.MoveNext()
                        Loop
                        'For this transferout end
                        If RsCredit.RecordCount > 0 Then RsCredit.MoveFirst()
                        Do While RsCredit.EOF = False
                            If RsCredit.Fields("creditdate").Value = tDate Then
                                ' Unpaid credit notes reduce the first band and the total whatever
                                ' their age; they are never spread over the older bands.
                                ao2 = ao2 - (RsCredit.Fields("gross").Value - RsCredit.Fields("paid").Value)
                                GtCodeA = GtCodeA - (RsCredit.Fields("gross").Value - RsCredit.Fields("paid").Value)
                                ao1 = ao1 - (RsCredit.Fields("gross").Value - RsCredit.Fields("paid").Value)
                                TotalAmount = TotalAmount - (RsCredit.Fields("gross").Value - RsCredit.Fields("paid").Value)
                            End If
                            RsCredit.MoveNext()
                        Loop
                        'RsMoneydetail
                        If RsMoneyDetail.RecordCount > 0 Then RsMoneyDetail.MoveFirst()
                        Do While RsMoneyDetail.EOF = False
                            If RsMoneyDetail.Fields("mdate").Value = tDate Then
                                'Checking If pcode Same
                                If RsMoneyDetail.Fields("pcode").Value = pcode Then
                                    ' Unpaid receipts reduce the first band and the total whatever
                                    ' their age.
                                    ao2 = ao2 - (RsMoneyDetail.Fields("cramount").Value - RsMoneyDetail.Fields("paid").Value)
                                    GtCodeA = GtCodeA - (RsMoneyDetail.Fields("cramount").Value - RsMoneyDetail.Fields("paid").Value)
                                    ao1 = ao1 - (RsMoneyDetail.Fields("cramount").Value - RsMoneyDetail.Fields("paid").Value)
                                    TotalAmount = TotalAmount - (RsMoneyDetail.Fields("cramount").Value - RsMoneyDetail.Fields("paid").Value)
                                End If
                            End If
                            RsMoneyDetail.MoveNext()
                        Loop
                        'For this Check Journaldetail Starts
                        ig = 0
                        If RsJournaldetail.RecordCount > 0 Then RsJournaldetail.MoveFirst()
                        Do While RsJournaldetail.EOF = False
                            TransDate = RsJournaldetail.Fields("mdate").Value
                            If RsJournaldetail.Fields("mdate").Value = tDate Then
                                If RsJournaldetail.Fields("pcode").Value = pcode Then
                                    TransBillNo = RsJournaldetail.Fields("mno").Value
                                    If Val(RsJournaldetail.Fields("cramount").Value) > 0 Then
                                        Amount = RsJournaldetail.Fields("cramount").Value * -1
                                    Else
                                        Amount = RsJournaldetail.Fields("dramount").Value
                                    End If
                                    OtherAmount = 0
                                    advance = Val(RsJournaldetail.Fields("paid").Value)
                                    ' A row with a positive cramount counts as an unpaid credit
                                    ' and is subtracted; otherwise the unpaid debit is added. For
                                    ' example, cramount 500 with paid 200 gives -300, and dramount
                                    ' 400 with paid 100 gives +300. Either way it lands in the
                                    ' first band.
                                    If Val(RsJournaldetail.Fields("cramount").Value) > 0 Then
                                        Amount = (RsJournaldetail.Fields("cramount").Value - advance) * -1
                                    Else
                                        Amount = (RsJournaldetail.Fields("dramount").Value - advance)
                                    End If
                                    OtherAmount = OtherAmount + Amount
                                    ao2 = ao2 + Amount
                                    GtCodeA = GtCodeA + Amount
                                    ao1 = ao1 + Amount
                                    TotalAmount = TotalAmount + Amount
                                End If
                            End If
                            RsJournaldetail.MoveNext()
                        Loop
                        'For this Check Journaldetail Ends
                        'For this Check Mjournaldetail Starts
                        ig = 0
                        If RsMJournaldetail.RecordCount > 0 Then RsMJournaldetail.MoveFirst()
                        Do While RsMJournaldetail.EOF = False
                            TransDate = RsMJournaldetail.Fields("mdate").Value
                            If RsMJournaldetail.Fields("mdate").Value = tDate Then
                                If RsMJournaldetail.Fields("pcode").Value = pcode Then
                                    TransBillNo = RsMJournaldetail.Fields("mno").Value
                                    If Val(RsMJournaldetail.Fields("cramount").Value) > 0 Then
                                        Amount = RsMJournaldetail.Fields("cramount").Value * -1
                                    Else
                                        Amount = RsMJournaldetail.Fields("dramount").Value
                                    End If
                                    OtherAmount = 0
                                    advance = Val(RsMJournaldetail.Fields("paid").Value)
                                    If Val(RsMJournaldetail.Fields("cramount").Value) > 0 Then
                                        Amount = (RsMJournaldetail.Fields("cramount").Value - advance) * -1
                                    Else
                                        Amount = (RsMJournaldetail.Fields("dramount").Value - advance)
                                    End If
                                    OtherAmount = OtherAmount + Amount
                                    ao2 = ao2 + Amount
                                    GtCodeA = GtCodeA + Amount
                                    ao1 = ao1 + Amount
                                    TotalAmount = TotalAmount + Amount
                                End If
                            End If
                            RsMJournaldetail.MoveNext()
                        Loop
                        'For this Check Mjournaldetail Ends
                        tDate = tDate.AddDays(1)
                    Loop
                    ' ao1 is the sum of the four bands for the party. The HqAmt values reset after
                    ' each headquarters row, while GtCodeA, GtItemA, AmountR, AmountA and
                    ' TotalAmount keep running across all headquarters for the area total row.
                    HqAmt1 = HqAmt1 + ao2
                    HqAmt2 = HqAmt2 + ao3
                    HqAmt3 = HqAmt3 + ao4
                    HqAmt4 = HqAmt4 + ao5
                    HqTotal = HqTotal + ao1
                End If
                RsParty.MoveNext()
            End While
            ' The two journal recordsets are closed after each headquarters. The other recordsets
            ' are reopened for each party and closed only after the loop.
            If Not IsNothing(RsJournaldetail) Then
                If RsJournaldetail.State = 1 Then RsJournaldetail.Close()
                RsJournaldetail = Nothing
            End If
            If Not IsNothing(RsMJournaldetail) Then
                If RsMJournaldetail.State = 1 Then RsMJournaldetail.Close()
                RsMJournaldetail = Nothing
            End If
            ' The format always shows at least one whole digit, exactly two decimals and no
            ' grouping. For example, 1234.5 shows as "1234.50" and -12 as "-12.00".
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(1), Format(HqAmt1, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(2), Format(HqAmt2, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(3), Format(HqAmt3, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(4), Format(HqAmt4, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(5), Format(HqTotal, "########0.00"))
            ' One new row is added per headquarters, so the next headquarters always has a row to
            ' write into.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            iRow = iRow + 1
            HqAmt1 = 0
            HqAmt2 = 0
            HqAmt3 = 0
            HqAmt4 = 0
            HqTotal = 0
            RsDistrict.MoveNext()
        End While
        If Not IsNothing(RsSale) Then
            If RsSale.State = 1 Then RsSale.Close()
            RsSale = Nothing
        End If
        If Not IsNothing(RsParty) Then
            If RsParty.State = 1 Then RsParty.Close()
            RsParty = Nothing
        End If
        If Not IsNothing(RsDistrict) Then
            If RsDistrict.State = 1 Then RsDistrict.Close()
            RsDistrict = Nothing
        End If
        If Not IsNothing(RsMoneyDetail) Then
            If RsMoneyDetail.State = 1 Then RsMoneyDetail.Close()
            RsMoneyDetail = Nothing
        End If
        If Not IsNothing(RsOpeningBalance) Then
            If RsOpeningBalance.State = 1 Then RsOpeningBalance.Close()
            RsOpeningBalance = Nothing
        End If
        If Not IsNothing(RsTransferOut) Then
            If RsTransferOut.State = 1 Then RsTransferOut.Close()
            RsTransferOut = Nothing
        End If
        If Not IsNothing(RsCredit) Then
            If RsCredit.State = 1 Then RsCredit.Close()
            RsCredit = Nothing
        End If
        If Not IsNothing(RsOpeningCredit) Then
            If RsOpeningCredit.State = 1 Then RsOpeningCredit.Close()
            RsOpeningCredit = Nothing
        End If
        ' The added row and the step in iRow leave one blank row between the last headquarters and
        ' the area total.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        iRow = iRow + 1
        ' CellBackColor applies to the current cell, so Row and Col must be set before each colour
        ' is applied.
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(0), "AREA TOTAL :")
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(1), Format(GtCodeA, "########0.00"))
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(2), Format(GtItemA, "########0.00"))
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(3), Format(AmountR, "########0.00"))
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 4
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(4), Format(AmountA, "########0.00"))
        myform.MSHFlexGrid1.row = iRow
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iRow, CInt(5), Format(TotalAmount, "########0.00"))
        GtCodeA = 0
        GtItemA = 0
        AmountR = 0
        AmountA = 0
        TotalAmount = 0
        pmsCloseProcess(MyProcess)
        ' Mid keeps the first 200 characters of the heading for the log entry.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If Not IsNothing(RsParameter) Then
            If RsParameter.State = 1 Then RsParameter.Close()
            RsParameter = Nothing
        End If
        ADOCn.Close() 'pms error log
        RsParameter = Nothing
        RsParty = Nothing
        RsOpeningBalance = Nothing
        RsCredit = Nothing
        RsSale = Nothing
        RsJournaldetail = Nothing
        RsMJournaldetail = Nothing
        RsMoneyDetail = Nothing
        RsDistrict = Nothing
        RsTransferOut = Nothing
        RsOpeningCredit = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Turns a comma list into a numeric SQL IN list. Spaces and single quotes around each part are
    ''' trimmed, parts that do not parse as numbers in the invariant culture are dropped, and each
    ''' kept number is written back in invariant form. For example, "3, '7',x,1e3" gives "3,7,1000".
    ''' A list with no numbers gives "NULL", so the IN matches no rows.
    ''' </summary>
    Private Shared Function NumericInList(ByVal list As String) As String
        Dim items As New System.Collections.Generic.List(Of String)
        Dim n As Double
        For Each part As String In Split(If(list, ""), ",")
            If Double.TryParse(part.Trim().Trim("'"c), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, n) Then
                items.Add(n.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        If items.Count = 0 Then Return "NULL"
        Return String.Join(",", items.ToArray())
    End Function

    ''' <summary>
    ''' Turns a comma list into a quoted SQL IN list. An item in single quotes runs to its closing
    ''' quote, and a doubled quote inside it stands for one quote. A bare item runs to the next
    ''' comma and is trimmed. For example, "'A''B', C" gives "'A''B','C'". An empty list gives
    ''' "NULL".
    ''' </summary>
    Private Shared Function TextInList(ByVal list As String) As String
        Dim items As New System.Collections.Generic.List(Of String)
        Dim s As String = If(list, "")
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            If c = "'"c Then
                Dim sb As New System.Text.StringBuilder
                i += 1
                While i < s.Length
                    If s(i) = "'"c Then
                        ' Two quotes in a row inside a quoted item are one literal quote and do
                        ' not end the item. A quote with no closing partner runs the item to the
                        ' end of the text.
                        If i + 1 < s.Length AndAlso s(i + 1) = "'"c Then
                            sb.Append("'"c)
                            i += 2
                        Else
                            Exit While
                        End If
                    Else
                        sb.Append(s(i))
                        i += 1
                    End If
                End While
                ' Steps past the closing quote. Any text between that quote and the next comma is
                ' read as a separate bare item.
                i += 1
                ' Quotes are doubled again so that each item stays a single SQL string literal.
                items.Add("'" + sb.ToString().Replace("'", "''") + "'")
            ElseIf c = ","c OrElse Char.IsWhiteSpace(c) Then
                i += 1
            Else
                Dim j As Integer = s.IndexOf(","c, i)
                If j < 0 Then j = s.Length
                items.Add("'" + s.Substring(i, j - i).Trim().Replace("'", "''") + "'")
                i = j
            End If
        End While
        If items.Count = 0 Then Return "NULL"
        Return String.Join(",", items.ToArray())
    End Function

End Class
