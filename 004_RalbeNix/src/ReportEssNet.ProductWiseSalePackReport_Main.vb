Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.OleDb
Partial Public Class ReportEssNet
#Region "ProductWiseSalePackReport"

    ''' <summary>
    ''' Runs the two-step filter dialog for the product-wise sales pack report, pushes the choices
    ''' onto the report stack and builds the report. It returns retval11, holding the stack pointer
    ''' under "1" and the record array under "2". Any cancel or empty grid ends it early with no
    ''' return value.
    ''' </summary>
    Function ProductWiseSalePackReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Every runtime error is skipped silently, so a failed open or query leaves the function
        ' running with whatever values it already has.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim sql As String
        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        With myform
            .mshflexgrid1.rows = 0
            .mshflexgrid1.set_cols(0)
            .Label3.Text = ""
            .Text = ""
        End With
        Dim i As Integer
        Dim pmsRsTemp As New ADODB.Recordset
        Dim d3 As Date
        ' The working range starts from the caller's dates. When UseReportDateUniv is False and no
        ' usable range was given, the company year bounds replace it.
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim pmsrsOpenYear As New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            pmsrsOpenYear.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)
            ' Comparing with "12:00:00 AM" treats an unset Date as missing, since the default Date
            ' is midnight with no day part.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = pmsrsOpenYear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = pmsrsOpenYear.Fields("yearto").Value
                cdt1.AddDays(1)
                d3 = pmsrsOpenYear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            pmsrsOpenYear.Close()
            ' A dialog result of 5 ends the function without building anything.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cnn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnn.Close()
                    Exit Function
                End If
            End If
        End If
        '********************* Date Condition
        Dim gcddt1$
        Dim gcddt2$
        ' The MM/dd/yyyy text goes inside # delimiters, and Access/Jet SQL reads those literals
        ' month first. Any other format would swap day and month for days up to 12.
        gcddt1 = Format(cdt1, "MM/dd/yyyy")
        gcddt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        '****************************************
        sql = "select party.pname as pname, party.pcode as pcode from party where party.accounttype=30 order by pname"
        Dim DispCol$, DispColWidth$, DispColString$
        DispCol = "Sales Person, Sales Person No"
        DispColWidth = "4000,2000"
        DispColString = "1,1"
        Dim lblstr$, wstr$
        Dim dispcaption$
        lblstr = "Show No. Bills Used"
        wstr = "4000"
        Dim SeriesSql As String
        SeriesSql = "select billseries.SeriesName from billseries where billtype='SALE' or billtype='TOUT' order by seriesname"
        dispcaption = "Select Bill Series Type"
        Dim msg As String = "Select Invoice Type HQtr Wise "
        Dim DistrictSql As String
        DistrictSql = "select district.districtname,district.districtno from district order by district.districtname "
        Dim displaycaption As String = "HQtr Name, HQtr No "
        ' One dialog collects salespeople (grid 1), the show-bills option (grid 2), head-quarter
        ' districts (grid 3) and bill series (grid 4).
        Sk_LoadCusparty(sql, 0, DispCol, DispColWidth, DispColString, 1, cnn, 0, "", "Load Wise Selection", lblstr, 1, "", wstr, DispColString, 1, cnn, DistrictSql, 0, displaycaption, DispColWidth, DispColString, 1, cnn, SeriesSql, 0, dispcaption, DispColWidth, DispColString, 1, cnn, "", 0, 0, 0, 0, 0, 0, 0, False, msg, "", "", False)
        ' A ticked reject box means the user cancelled, so nothing is built.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnn.Close()
        Else
            Dim k1 As Integer
            Dim GridCode$
            Dim GridLoop As Integer
            Dim AllCount As Integer
            Dim GridCaption As String
            Dim cond As String
            Dim DistrictCode As String
            Dim PmsPartyHqtr As String
            Dim StrBuilder As String
            Dim Ary_AllBillCode As String
            Dim Ary_OrderNo As String
            Dim Str_OrderNo As String
            Dim pmsrsChallanEssReport As String
            k1 = 0
            ' A 1 in grid 2's first data cell sends the user to a second dialog to pick single
            ' invoices. Otherwise every matching invoice is gathered automatically.
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                k1 = 1
            End If
            AllCount = 0
            ' The code list starts with 0, so each selected salesperson is appended after it, e.g.
            ' "0,12,15".
            GridCode = "0"
            ' The invoice list likewise starts with '0', and quoted invoice numbers are appended
            ' after it.
            cond = "'0'"
            ' Row 0 is the grid header, so a single row means there is nothing to pick from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnn.Close()
                Exit Function
            End If
            ' Column 1 holds the tick (1 = chosen), column 2 the name and column 3 the code.
            For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 1) = 1 Then
                    If GridCode = "" Then
                        GridCode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 3)
                    Else
                        GridCode = GridCode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 3)
                    End If
                    If GridCaption = "" Then
                        GridCaption = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2) & "'"
                    Else
                        GridCaption = GridCaption & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2) & "'"
                    End If
                    i = i + 1
                    AllCount = AllCount + 1
                End If
            Next
            ' When nothing is ticked, every row is taken, so an empty choice means "all".
            If AllCount = 0 Then
                For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If GridCode = "" Then
                        GridCode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 3)
                    Else
                        GridCode = GridCode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 3)
                    End If
                    If GridCaption = "" Then
                        GridCaption = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2) & "'"
                    Else
                        GridCaption = GridCaption & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2) & "'"
                    End If
                    i = i + 1
                Next
            End If
            '--------------------- Party HQTR
            AllCount = 0
            ' The head-quarter grid follows the same rules: exit on no rows, and no ticks means
            ' all districts.
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                cnn.Close()
                Exit Function
            End If
            For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(GridLoop, 1) = 1 Then
                    If DistrictCode = "" Then
                        DistrictCode = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(GridLoop, 3)
                    Else
                        DistrictCode = DistrictCode & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(GridLoop, 3)
                    End If
                    i = i + 1
                    AllCount = AllCount + 1
                End If
            Next
            If AllCount = 0 Then
                For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If DistrictCode = "" Then
                        DistrictCode = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(GridLoop, 3)
                    Else
                        DistrictCode = DistrictCode & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(GridLoop, 3)
                    End If
                    i = i + 1
                Next
            End If
            PmsPartyHqtr = DistrictCode
            '---------------------Invoice Type Filter
            AllCount = 0
            ' The series grid follows the same rules: exit on no rows, and no ticks means all
            ' series.
            If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
                cnn.Close()
                Exit Function
            End If
            For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 1) = 1 Then
                    If StrBuilder = "" Then
                        ' Each series becomes a prefix match on invno, with quotes doubled. For
                        ' example, ticking A and B gives "invno like 'A%' or invno like 'B%'".
                        StrBuilder = "invno like '" & Replace(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2), "'", "''") & "%'"
                    Else
                        StrBuilder = StrBuilder & " or invno like '" & Replace(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2), "'", "''") & "%'"
                    End If
                    If Ary_AllBillCode = "" Then
                        Ary_AllBillCode = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2)
                    Else
                        Ary_AllBillCode = Ary_AllBillCode & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2)
                    End If
                    i = i + 1
                    AllCount = AllCount + 1
                End If
            Next
            If AllCount = 0 Then
                For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If StrBuilder = "" Then
                        StrBuilder = "invno like '" & Replace(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2), "'", "''") & "%'"
                    Else
                        StrBuilder = StrBuilder & " or invno like '" & Replace(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2), "'", "''") & "%'"
                    End If
                    If Ary_AllBillCode = "" Then
                        Ary_AllBillCode = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2)
                    Else
                        Ary_AllBillCode = Ary_AllBillCode & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(GridLoop, 2)
                    End If
                    i = i + 1
                Next
            End If
            '------------------------------
            If SK_FrmCusparty.Check1.Checked = True Then
                If Ary_OrderNo = "" Then
                    GoTo sk1
                End If
                Dim InvCond As String
                InvCond = ""
                If Ary_OrderNo <> "" Then
                    InvCond = Sk_GetCompOrderBilldetails(Ary_OrderNo, constring, 2)
                End If
                Str_OrderNo = InvCond
                GoTo sk2
            End If
sk1:
            '-----------------------------------
            pmsrsChallanEssReport = "(" & StrBuilder & ")"
            ' The manual-pick path adds district and series filters only when they are non-empty.
            ' The left join to party is needed only when the district filter is used.
            If k1 = 1 Then
                If GridCode <> "" Then
                    If PmsPartyHqtr <> "" Then
                        If Ary_AllBillCode <> "" Then
                            ' BETWEEN includes both end dates. Rows come out in invoice date
                            ' order, then autoinc, so the pick list reads chronologically.
                            sql = "select sale.invno from(sale left join party on party.pcode = sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and (salespersonno in (" & GridCode & ")) and party.partydistrict in (" & PmsPartyHqtr & ") and " & pmsrsChallanEssReport & " order by invdate,autoinc"
                        Else
                            sql = "select sale.invno from  (sale left join party on party.pcode = sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and (salespersonno in (" & GridCode & ")) and  party.partydistrict in (" & PmsPartyHqtr & ")  order by invdate,autoinc"
                        End If
                    Else
                        If Ary_AllBillCode <> "" Then
                            ' The series OR-list is bracketed in all branches, so that AND binds
                            ' to the whole list.
                            sql = "select sale.invno from  sale where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and (salespersonno in (" & GridCode & ")) and " & pmsrsChallanEssReport & " order by invdate,autoinc"
                        Else
                            sql = "select sale.invno from  sale where invdate between # " & gcddt1 & "# and # " & gcddt2 & "#  and salespersonno in (" & GridCode & ") order by invdate,autoinc"
                        End If
                    End If
                Else
                    If PmsPartyHqtr <> "" Then
                        If Ary_AllBillCode <> "" Then
                            sql = "select sale.invno from ( sale left join party on party.pcode=sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and  partydistrict in (" & PmsPartyHqtr & ") and " & pmsrsChallanEssReport & "  order by invdate,autoinc"
                        Else
                            sql = "select sale.invno from ( sale left join party on party.pcode=sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and  partydistrict in (" & PmsPartyHqtr & ")  order by invdate,autoinc"
                        End If
                    Else
                        If Ary_AllBillCode <> "" Then
                            sql = "select sale.invno from  sale where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and " & pmsrsChallanEssReport & " order by invdate,autoinc"
                        Else
                            sql = "select sale.invno from  sale where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) order by invdate,autoinc"
                        End If
                    End If
                End If
                DispCol = "Invoice No"
                DispColWidth = "2000"
                DispColString = "1"
                msg = "Invoice Wise Selection"
                ' The second dialog reuses MSHFlexGrid1, so its column 2 now holds invoice numbers
                ' instead of salesperson names.
                Sk_LoadCusparty(sql, 0, DispCol, DispColWidth, DispColString, 1, cnn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, msg, "", "", False)
                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    cnn.Close()
                    Exit Function
                Else
                    AllCount = 0
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        cnn.Close()
                        Exit Function
                    End If
                    For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 1) = 1 Then
                            If cond = "" Then
                                cond = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2), "'", "''") & "'"
                            Else
                                cond = cond & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2), "'", "''") & "'"
                            End If
                            i = i + 1
                            AllCount = AllCount + 1
                        End If
                    Next
                    ' With no invoice ticked, every listed invoice is kept.
                    If AllCount = 0 Then
                        For GridLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                            If cond = "" Then
                                cond = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2), "'", "''") & "'"
                            Else
                                cond = cond & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(GridLoop, 2), "'", "''") & "'"
                            End If
                            i = i + 1
                        Next
                    End If
                End If
            Else
                ' The automatic path always joins party and filters on salesperson, district and
                ' series. It stops when the district or series list is empty, so no query runs
                ' with an empty IN list or a dangling AND.
                If Ary_AllBillCode <> "" Then
                    ' The series OR-list is bracketed so that AND binds to the whole list.
                    sql = "select sale.invno from(sale left join party on party.pcode = sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and (salespersonno in (" & GridCode & ")) and party.partydistrict in (" & PmsPartyHqtr & ") and (" & pmsrsChallanEssReport & ") order by invdate,autoinc"
                Else
                    sql = "select sale.invno from(sale left join party on party.pcode = sale.pcode) where (invdate between # " & gcddt1 & "# and # " & gcddt2 & "# ) and (salespersonno in (" & GridCode & ")) and party.partydistrict in (" & PmsPartyHqtr & ")  order by invdate,autoinc"
                End If
                If PmsPartyHqtr = "" Then
                    cnn.Close()
                    Exit Function
                End If
                If pmsrsChallanEssReport = "" Then
                    cnn.Close()
                    Exit Function
                End If
                pmsRsTemp.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)
                If pmsRsTemp.RecordCount > 0 Then
                    pmsRsTemp.MoveFirst()
                    Do While pmsRsTemp.EOF = False
                        ' Null invno values become empty strings through the & "" concatenation
                        ' before quoting.
                        If cond = "" Then
                            cond = "'" & Replace(pmsRsTemp.Fields("invno").Value & "", "'", "''") & "'"
                        Else
                            cond = cond & ",'" & Replace(pmsRsTemp.Fields("invno").Value & "", "'", "''") & "'"
                        End If
                        pmsRsTemp.MoveNext()
                    Loop
                End If
                pmsRsTemp.Close()
            End If
sk2:
            ' Only the connection string, not this connection, is passed to the report call below.
            cnn.Close()

            ' The new stack entry holds the menu label, the form, the connection string, the
            ' SQL-format dates, the raw dates and each filter string, in that slot order. Readers
            ' of DispRecord depend on these slot positions.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Product Wise Sale Report" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = gcddt1
            DispRecord(DispStack, 4) = gcddt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = StrBuilder
            DispRecord(DispStack, 8) = GridCode
            DispRecord(DispStack, 9) = DistrictCode
            DispRecord(DispStack, 10) = CStr(k1)
            ' The report receives both the series LIKE clause and the plain series list, plus the
            ' salesperson, district and invoice lists built above.
            ProductWiseSalePackReport(myform, constring, gcddt1, gcddt2, cdt1, cdt2, Ary_AllBillCode, StrBuilder, GridCode, DistrictCode, k1, Str_OrderNo, cond, d3, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            ProductWiseSalePackReport_Main = retval11
            Exit Function
        End If

    End Function

#End Region
End Class
