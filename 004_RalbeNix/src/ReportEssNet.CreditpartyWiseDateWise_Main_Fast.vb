Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Grid redraw is switched off while the report fills the grid and switched back on afterwards.
    ''' Under Resume Next, redraw is restored even if the inner call raises an error.
    ''' </summary>
    Function CreditpartyWiseDateWise_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next

        myform.MSHFlexGrid1.Redraw = False

        CreditpartyWiseDateWise_Main_Fast = CreditpartyWiseDateWise_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)

        myform.MSHFlexGrid1.Redraw = True
    End Function
    ''' <summary>
    ''' Collects the date range, parties, bill series and credit-note types through the selection
    ''' dialog. It then records the run on DispStack and builds the report. It returns retval11, or
    ''' Nothing on any cancel or empty list.
    ''' </summary>
    Function CreditpartyWiseDateWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim i As Object
        Dim j As Object
        Dim PmsErrorLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim Searchcity As String = ""
        Dim cSalepartyname As String = ""
        Dim cSalepartycode As String = ""
        Dim cSalepartycity As String = ""
        Dim BillExists As Boolean = False
        Dim cSaleBilllength As Double = 0
        Dim cSalepartyname_names As String = ""
        Dim salepartychoosen As Integer = 0
        Dim salepartyuseselection As Integer = 0
        Dim salepartychoosencount As Integer = 0
        Dim OtherTDSlength As Double = 0
        Dim CrAdjflds As String = ""
        Dim typeofbillstring As String = ""
        Dim initialdate As Date
        Dim retval12 As Integer
        Dim fromdate As String
        Dim todate As String
        Dim column As String
        Dim Caption As String
        Dim colwidth As String
        Dim allign As String
        Dim orderstring As String = ""
        Dim Headcaption1 As String
        Dim tbsale As String
        Dim typeofbillwhere As String
        Dim tbqcbillwhere As String
        Dim tbqty As String
        Dim tbitem As String
        Dim tbcom As String
        Dim FldtoTotal As String = ""
        Dim billseries As String
        Dim billseriesselect As String = ""
        Dim RstBillSeries As Recordset = New Recordset
        Dim BillExistsMode As String = ""
        Dim cAccept_Bill_Clm As String = ""
        Dim CRWhere As String = ""
        Dim BillWhere As String = ""
        Dim StockJournalWhere As String = ""
        Dim TransferOutWhere As String = ""
        Dim DateJoinStr As String
        Dim BillWhereYes, BillWhereNo, TransferOutWhereYes, StockJournalWhereYes, SaleStockAdjustCompute As String
        Dim mst As String = ""
        Dim constr1 As Object
        constr1 = New ADODB.Connection
        constr1.Open(constring)
        ' The grid is emptied before any dialog, so a cancelled run leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim msgboxstyl As DialogResult
        Dim msgboxresult As DialogResult
        Dim RetMsg As String
        Dim RstCmpy As Recordset = New Recordset
        Dim Str1 As String
        Dim Str3 As String
        Dim Str9 As String
        Dim Str6 As String
        Dim getcity As Boolean
        Dim Str13 As String
        Dim Str10 As String
        Dim Str11_Renamed As String
        Dim Str12 As String
        Dim SelectionList As String = ""
        Dim SelectionListHdCap As String
        Dim SelectionListHdWid As String

        Dim SelectionListAllig As String
        Dim SelectionListSource As Integer
        Dim DataBaseName As String = ""

        Dim maxentries As Integer
        Dim narrationno As Integer
        Dim wherestr As String = ""
        Dim TranCondition1 As String = ""
        Dim CustomerWhere As String = ""
        Dim PartyStr As String = ""
        Dim Total1 As Double
        Dim Total2 As Double
        Dim billseriescnt As Integer

        Dim abc2 As Boolean
        Dim fromdt As Date

        Dim IsRawData As Boolean
        Dim tdono As String
        Dim FirstType As String

        Dim SecondType As String
        Dim ThirdType As String
        Dim saleheader, saleheaderwhere As String


        Dim Tran_MovementQty = UseReportDateUniv
        cdt1 = cddt1
        cdt2 = cddt2
        If Not UseReportDateUniv Then
            Dim RstCmpyMinMaxDate As Recordset = New Recordset
            fromdate = "SELECT yearfrom, yearto,prefix From company"
            RstCmpyMinMaxDate.Open(fromdate, constr1, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date left at its default value (#12:00:00 AM#) counts as unset. In that case the
            ' company's yearfrom and yearto are used as the range.
            If Not IsDate(cdt1) Or cdt1 = #12:00:00 AM# Or Not IsDate(cdt2) Or cdt2 = #12:00:00 AM# Then
                cdt1 = RstCmpyMinMaxDate.Fields("yearfrom").Value
                cdt1.AddDays(-(1))
                cdt2 = RstCmpyMinMaxDate.Fields("yearto").Value
                cdt1.AddDays(1)
                fromdt = RstCmpyMinMaxDate.Fields("yearfrom").Value
                cdt1.AddDays(-(1))
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RstCmpyMinMaxDate.Close()

            ' On this path the date dialog is always shown. A return of 5 ends the report with
            ' Nothing.
            retval12 = Sk_CallDateDialog(constring)
            If retval12 = 5 Then
                CreditpartyWiseDateWise_Main = Nothing
                constr1.Close()
                Exit Function
            End If
        Else
            ' With the universal report date, the dialog is shown only when a date is unset.
            If Not IsDate(cdt1) Or cdt1 = #12:00:00 AM# Or Not IsDate(cdt2) Or cdt2 = #12:00:00 AM# Then
                retval12 = Sk_CallDateDialog(constring)
                If retval12 = 5 Then
                    constr1.Close()
                    Exit Function
                End If
            End If
        End If
        ' The month-first format matches the #...# date literals in the queries. A day-first
        ' format would swap day and month for days up to 12.
        fromdate = Format$(cdt1, "MM/dd/yyyy")
        todate = Format$(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Str3 = "|SL|Party Wise, Date Wise"

        column = "Select type"
        Str12 = "2000"
        colwidth = "1"

        ' UNION removes duplicates, so a party with credit notes, sales and transfers in the range
        ' is listed once. The date test is on the joined table, so parties with no rows in the
        ' range drop out. Only accounttype 1 parties are listed.
        Str6 = "select distinct (party.pname), party.pcode,party.city from party left join credit on credit.pcode=party.pcode where party.accounttype=1 and credit.creditdate between # " & fromdate & "# and # " & todate & "#  union select distinct (party.pname), party.pcode,party.city from party left join sale on sale.pcode=party.pcode where party.accounttype=1 and sale.invdate between # " & fromdate & "# and # " & todate & "# union select distinct (party.pname), party.pcode,party.city from party left join transferout on transferout.pcode=party.pcode where party.accounttype=1 and transferout.invdate between # " & fromdate & "# and # " & todate & "# order by party.pname "

        getcity = True
        Str9 = "PName, PCode, City"
        Str13 = "3500,1000,2000"
        allign = "1,1,"
        ' The order here fixes the row order of the type grid read further down. Reordering it
        ' changes which code each row maps to.
        CrAdjflds = "EXPIRY, BREAKAGE,PRICEDIFF,SALES RETURN"

        Str10 = "SELECT seriesname FROM billseries WHERE BILLTYPE ='CDT'"
        RstBillSeries = Nothing
        RstBillSeries = New Recordset
        RstBillSeries.Open(Str10, constr1, ADODB.CursorTypeEnum.adOpenStatic)
        ' billseriescnt is a flag (1 or 0), not a count. It chooses the dialog layout and which
        ' grid holds the credit-note types.
        If RstBillSeries.RecordCount > 0 Then
            billseriescnt = 1
        Else
            billseriescnt = 0
        End If
        ' The series recordset is only used to decide the layout, so it is closed straight away.
        If IsNothing(RstBillSeries) = False Then
            If RstBillSeries.State = ADODB.ObjectStateEnum.adStateOpen Then
                RstBillSeries.Close()
            End If
            RstBillSeries = Nothing
        End If

        Str11_Renamed = "Select Bill Series Type"
        If billseriescnt = 1 Then
            Str1 = "Select Invoice Type Party Selection Wise"
            Sk_LoadCusparty(Str3, 1, column, Str12, colwidth, 2, constr1, 0, "", "", Str6, 0, _
            Str9, Str13, allign, 1, constr1, Str10, 0, _
            Str11_Renamed, Str12, colwidth, 1, constr1, _
            CrAdjflds, 1, column, Str12, colwidth, 1, constr1, _
            "", 0, 0, 0, 0, 0, 0, 0, False, Str1)
        Else
            Str1 = "Select Invoice Type/ Party/ Selection Wise"
            Sk_LoadCusparty(Str3, 1, column, Str12, colwidth, 2, constr1, 0, "", "", Str6, 0, _
            Str9, Str13, allign, 1, constr1, _
            CrAdjflds, 1, column, Str12, colwidth, 1, constr1, _
            "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Str1)

        End If

        ' A ticked reject box means the user cancelled the dialog, and the report returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            CreditpartyWiseDateWise_Main = Nothing
            constr1.Close()
            Exit Function
        End If

        If Not (SK_FrmCusparty.cbCheckReject.Checked) Then 'it it true it is already closed
        Else
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            Exit Function
        End If

        Dim itmclscolcnt As Integer
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            itmclscolcnt = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            itmclscolcnt = 2
        End If
        salepartychoosen = 0
        salepartychoosencount = 0

        ' Row 0 is the header, so one row means there are no entries to choose from.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            MsgBox("No cities available for selection!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Filter List")
            CreditpartyWiseDateWise_Main = Nothing
            constr1.Close()
            Exit Function
        End If

        ' Column 1 holds the tick (1 = selected) and column 2 the value, which is quoted and
        ' joined for an SQL IN list. For example, ticking two rows gives "'A','B'".
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 1) = 1 Then
                If Searchcity = "" Then
                    Searchcity = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    Searchcity = Searchcity & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If

                salepartychoosencount = salepartychoosencount + 1
                salepartychoosen = salepartychoosen + 1
            End If
        Next

        ' With nothing ticked, every row is used, so no selection means all.
        If salepartychoosen = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Searchcity = "" Then
                    Searchcity = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    Searchcity = Searchcity & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If
                salepartychoosencount = salepartychoosencount + 1
            Next
        End If
        Dim Bill_Series_searchin As Integer
        Dim cn_Used As Integer
        If billseriescnt = 1 Then


            ' Without a series to choose from, the report stops and returns Nothing.
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                constr1.Close()

                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    MsgBox("No Bill Series available for selection!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Filter List")

                End If



                CreditpartyWiseDateWise_Main = Nothing
                Exit Function
            End If
            For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 1) = 1 Then
                    If billseriesselect = "" Then
                        billseriesselect = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    Else
                        billseriesselect = billseriesselect & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    End If
                    ' salepartychoosen is not reset after the party loop and still holds the party
                    ' tick count. The select-all fallback below runs only when neither parties nor
                    ' series were ticked.
                    salepartychoosencount = salepartychoosencount + 1
                    salepartychoosen = salepartychoosen + 1
                End If
            Next
            If salepartychoosen = 0 Then
                For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If billseriesselect = "" Then
                        billseriesselect = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    Else
                        billseriesselect = billseriesselect & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    End If
                    salepartychoosencount = salepartychoosencount + 1
                Next
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then

                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    MsgBox("No Bill Series available for selection!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Filter List")
                End If
                CreditpartyWiseDateWise_Main = Nothing
                constr1.Close()
                Exit Function
            End If
            For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 1) = 1 Then
                    If billseriesselect = "" Then
                        billseriesselect = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    Else
                        billseriesselect = billseriesselect & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    End If
                    salepartychoosencount = salepartychoosencount + 1
                    salepartychoosen = salepartychoosen + 1
                End If
            Next
            If salepartychoosen = 0 Then
                For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If billseriesselect = "" Then
                        billseriesselect = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    Else
                        billseriesselect = billseriesselect & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 2) & "'"
                    End If
                    salepartychoosencount = salepartychoosencount + 1
                Next
            End If
        End If

        cSaleBilllength = 0
        cn_Used = 0
        FirstType = ""

        cn_Used = 1

        If billseriescnt = 1 Then
            ' Rows 1 to 4 follow the order of CrAdjflds and map to the codes 'E','B','P','F'. For
            ' example, ticking rows 2 and 4 gives "'B','F'".
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                cn_Used = 1
                FirstType = FirstType & "'E'"
            End If
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'B'"
                Else
                    FirstType = FirstType & ",'B'"
                End If

            End If

            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'P'"
                Else
                    FirstType = FirstType & ",'P'"
                End If
            End If

            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(4, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'F'"
                Else
                    FirstType = FirstType & ",'F'"
                End If
            End If
        Else
            ' When no CDT series exists, the dialog shows no series list, so the credit-note type
            ' ticks are read from MSHFlexGrid3.
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                cn_Used = 1
                FirstType = FirstType & "'E'"
            End If
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'B'"
                Else
                    FirstType = FirstType & ",'B'"
                End If

            End If

            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'P'"
                Else
                    FirstType = FirstType & ",'P'"
                End If
            End If

            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then

                cn_Used = 1
                If FirstType = "" Then
                    FirstType = FirstType & "'F'"
                Else
                    FirstType = FirstType & ",'F'"
                End If
            End If
        End If
        ' If no type is ticked, all four codes are used, so typeofbillstring is never empty.
        If FirstType = "" Then
            FirstType = "'E','B','P','F'"
        End If
        typeofbillstring = FirstType

        ' The dialog is closed only after every grid has been read, so this must stay after the
        ' last grid access.
        SK_FrmCusparty.Close()

        ' An empty party list ends the report with Nothing and pushes nothing onto DispStack.
        If Searchcity = "" Then
            CreditpartyWiseDateWise_Main = Nothing
            constr1.Close()
            Exit Function
        Else

            ' DispStack is passed ByVal, so this increment is local. Callers get the new depth
            ' only from retval11 key "1". Slots 1 to 12 mirror the argument order of
            ' CreditpartyWiseDateWise, so the report can be run again from this row. DispRecord
            ' needs a row at the new depth and at least 13 columns.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy Party / Date Wise|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fromdate
            DispRecord(DispStack, 4) = todate
            DispRecord(DispStack, 5) = cdt1
            DispRecord(DispStack, 6) = cdt2
            DispRecord(DispStack, 7) = Searchcity
            DispRecord(DispStack, 8) = cSaleBilllength
            DispRecord(DispStack, 9) = billseriescnt
            DispRecord(DispStack, 10) = billseriesselect
            DispRecord(DispStack, 11) = typeofbillstring
            DispRecord(DispStack, 12) = initialdate
            CreditpartyWiseDateWise(myform, constring, fromdate, todate, cdt1, cdt2, Searchcity, cSaleBilllength, billseriescnt, billseriesselect, typeofbillstring, initialdate, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' retval11 is a shared field that is cleared and refilled on every call. Each
            ' successful run returns the same object, so earlier callers see their contents
            ' replaced.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            constr1.Close()
            Return retval11

        End If
    End Function
End Class
