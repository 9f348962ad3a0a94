Partial Public Class ReportEssNet

    Public Function SK_StockReport_100909_MAIN_G23032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any statement that fails is skipped and execution continues with the next one. A failed
        ' open, read or report call does not stop the launcher; the variables involved keep
        ' whatever they held before.
        On Error Resume Next
        Dim s As New RalbeNix.clsPmsErrorLog
        Dim db_link As New ADODB.Connection
        db_link.Open(constring)

        ' The target grid and captions are emptied first, so an earlier report is not left showing
        ' while the dialogs are open.
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim ctr As Object
        Dim query As String
        Dim cHeader As String
        Dim range As Object
        Dim range1 As String
        Dim range10 As String
        Dim range11 As String
        Dim flds As String
        Dim fldsLen As String
        Dim if_condition As String
        Dim choice_header As String
        Dim choice_len As String
        Dim choice_flds As String
        Dim noof_choices As String
        Dim cTitle As String
        Dim selected_no As Integer
        Dim selected_range As String
        Dim selected_rangeall As String
        Dim selected_group As String

        Dim Rate As String
        Dim RateHeader As String
        Dim RateBreakUp As String
        Dim Rate1 As String
        Dim Rate1Header As String
        Dim Rate1BreakUp As String
        Dim Rate1value As String

        Dim selected_series As Integer
        Dim selected_rngapply As Integer
        Dim selected_ratewise As Object

        Dim selected_optionPerc As Integer
        Dim selected_optionVal As Integer
        Dim Group_Selection As Integer

        Dim selected_Sales As Integer
        Dim Selected_NetRate As Integer
        Dim selected_NetRate_value As Integer
        Dim selected_FreeOpAmt As Integer
        Dim selected_ratesale_inputboxvalue As String
        Dim selected_output_opt As Integer
        Dim selected_trnrange As Integer
        Dim selected_company_group As Integer
        Dim selected_hsn As Integer, selected_optionHSN As Integer
        Dim selected_freecol As Integer, selected_grouping As Integer

        Dim FldsHeaderRate As String, FldBreakRate As String, FldvalRate As String
        Dim Value4 As Object
        Dim ExpDays As Object

        Dim Purchaserate As Boolean = False
        Dim RateField As String
        Dim rsparameter As ADODB.Recordset = New ADODB.Recordset

        Dim RngOther As Boolean = False
        ' cdt1 and cdt2 are not declared in this method. They are read again after the date
        ' dialog, so whatever the dialog leaves in them sets the report period.
        cdt1 = cddt1
        cdt2 = cddt2

        Dim blnStatus, blnLessZero As Boolean

        'Date Dialog call 
        Dim rsreportdate As ADODB.Recordset
        Dim startdate As Date
        ' With UseReportDateUniv False, missing dates are first filled from the company year and
        ' the date dialog is always shown. With it True, the dialog appears only when a date is
        ' missing.
        If UseReportDateUniv = False Then
            rsreportdate = New ADODB.Recordset


            query = "SELECT yearfrom, yearto,prefix From company"


            ' Mode 3 opens a static cursor, and -1 leaves the lock type unspecified.
            rsreportdate.Open(query, db_link, 3, -1)
            ' A Date that was never assigned holds midnight of the first day, which compares equal
            ' to "12:00:00 AM". Unset dates are therefore treated as missing, the same as invalid
            ' ones.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsreportdate.Fields!yearfrom.Value
                cdt1.AddDays(-1)
                cdt2 = rsreportdate.Fields!yearto.Value
                cdt1.AddDays(1)
                startdate = rsreportdate.Fields!yearfrom.Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rsreportdate.Close()

            'call date value
            If Sk_CallDateDialog(constring, 0) = 5 Then
                db_link.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    'call date value
                    db_link.Close()
                    Exit Function
                End If
            End If
        End If
        ' These month-first strings are what the reports and the replay rows receive. 5 March 2021
        ' becomes "03/05/2021".
        range10 = Format(cdt1, "MM/dd/yyyy")
        range11 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ' ---------------------------------------------------------------------------
        '                   "TRANSACTION PARAMETER STARTS
        ' ---------------------------------------------------------------------------


        Dim ChkIsNearExpdt As Integer
        ' The row numbers read back from each grid follow the order of the items in these comma
        ' lists. Here grid1 row 1 is summary and row 2 is detail; grid2 row 1 is the
        ' Continue-supplier filter and row 2 the less-or-zero-stock filter.
        cHeader = "|SL|SUMMARY, DETAIL"
        choice_header = "SELECT TYPE"
        choice_len = "3000"
        range1 = "1"
        RateHeader = "Show only Continue(supplier),Exclude Less or Zero Stock"
        Rate1Header = "SELECT:"
        Rate1 = "3500"
        Rate = "1"
        cTitle = "Select Summary OR Detail Wise Report"
        Sk_LoadCusparty(cHeader, 1, choice_header, choice_len, range1, 2, db_link, 0, "", "", _
                   RateHeader, 1, Rate1Header, Rate1, Rate, 1, db_link, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, _
                   False, cTitle, "", "", False)

        ' A checked cbCheckReject means the dialog was cancelled, and the launch stops.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            db_link.Close()
            Exit Function
        Else
            ' A grid with one row holds only its header, so there is nothing to choose and the
            ' dialog just closes.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
            Else
                ' The check column holds text, which is converted when compared with 1, so a cell
                ' of "1" marks the row. If neither row is marked, selected_series stays 0 and
                ' neither the summary nor the detail branch below runs.
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    selected_series = 1 ' SUMMARY
                ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    selected_series = 2 ' DETAIL
                End If
                blnStatus = False
                blnLessZero = False
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                    blnStatus = True
                Else
                    blnStatus = False
                End If
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                    blnLessZero = True
                Else
                    blnLessZero = False
                End If


                SK_FrmCusparty.Close()
                rsparameter = Nothing
                rsparameter = New ADODB.Recordset
                ' The near-expiry day count is put in Text1 after the first dialog closes and
                ' before the second is loaded. It defaults to 180 when the Parameter field is
                ' null, and the box is read back as selected_ratewise once the second dialog
                ' closes.
                rsparameter.Open("Select * From Parameter", db_link, 3, -1)
                If IsDBNull(rsparameter.Fields("nearexpirydays").Value) = False Then
                    SK_FrmCusparty.Text1.Text = rsparameter.Fields("nearexpirydays").Value
                Else
                    SK_FrmCusparty.Text1.Text = 180
                End If
                If rsparameter.Fields("Useexpdate").Value = True Then
                    ChkIsNearExpdt = 1
                Else
                    ChkIsNearExpdt = 0
                End If
                ' State 1 means the recordset is open. Only an open recordset is closed before the
                ' reference is dropped.
                If IsNothing(rsparameter) = False Then
                    If rsparameter.State = 1 Then
                        rsparameter.Close()
                    End If
                    rsparameter = Nothing
                End If
                ' The second dialog has four grids in this order: sale or transfer out, company or
                ' group arrangement, report range, and rate basis.
                query = "|SL|SALE,TRANSFEROUT"
                noof_choices = "1"
                flds = "3000"
                choice_flds = "SELECT TYPE"
                cHeader = "|SL|COMPANY WISE, GROUP WISE,COMPANY WISE-GROUP WISE,GROUP WISE-COMPANY WISE"
                range1 = "1"
                choice_len = "3000"
                choice_header = "SELECT GROUP"
                RateHeader = "|SL|BATCH WISE, PRODUCT SUMMARY,COMPANY/GROUP SUMMARY,HSN WISE"
                Rate = "1"
                Rate1 = "3000"
                Rate1Header = "SELECT GROUP"

                RateBreakUp = "|SL|TRANSACTED RATE, ON RATE"
                Rate1value = "1"
                fldsLen = "3000"
                Rate1BreakUp = "SELECT RATE"
                cTitle = "Select Invoice Type Selection Wise Report"
                Sk_LoadCusparty(query, 1, choice_flds, flds, noof_choices, 1, db_link, 0, "NEAR EXPIRY STOCK DAYS", "", _
                          cHeader, 1, choice_header, choice_len, range1, 2, db_link, RateHeader, 1, Rate1Header, Rate1, Rate, 2, db_link, _
                          RateBreakUp, 1, Rate1BreakUp, fldsLen, Rate1value, 2, db_link, "", 0, 0, 0, 0, 0, 0, 0, _
                          False, cTitle, SK_FrmCusparty.Text1.Text, "", False)

                ' A rejected second dialog skips everything that follows, and the function ends
                ' without a report.
                If SK_FrmCusparty.cbCheckReject.Checked = True Then

                Else
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        SK_FrmCusparty.Close()
                    Else
                        ' Marking both SALE and TRANSFEROUT, or neither, gives 3. Otherwise the
                        ' one marked row gives 1 or 2.
                        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
                            selected_output_opt = 3
                        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                            selected_output_opt = 1
                        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                            selected_output_opt = 2
                        End If
                        Group_Selection = 0

                        ' Company is 1 and group is 2 in selected_company_group. The two combined
                        ' options reuse those values and also set Group_Selection. If nothing is
                        ' marked, both stay 0 and no list query is built below.
                        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                            'Compnay = 1
                            selected_company_group = 1
                        ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                            'Group = 1
                            selected_company_group = 2
                        ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1) = 1 Then
                            selected_company_group = 1
                            Group_Selection = 1
                        ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(4, 1) = 1 Then
                            selected_company_group = 2
                            Group_Selection = 2
                        End If


                        ' selected_trnrange follows the list order: 1 batch wise, 2 product
                        ' summary, 3 company/group summary, 4 HSN wise. Value 4 is sent to the HSN
                        ' reports further down.
                        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                            selected_trnrange = 1
                        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
                            selected_trnrange = 2
                        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                            selected_trnrange = 3
                        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
                            selected_trnrange = 4
                        End If

                        ' 1 is transacted rate and 2 is on rate. Together with selected_trnrange
                        ' and selected_series, this decides which extra rows the next check list
                        ' shows.
                        If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                            selected_hsn = 1
                        ElseIf SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 Then
                            selected_hsn = 2
                        End If


                        ' Val returns 0 for text that does not start with a number, so a blank or
                        ' non-numeric day count becomes 0.
                        selected_ratewise = Val(SK_FrmCusparty.Text1.Text)
                        ' The grids are emptied before the shared dialog form is loaded again for
                        ' the next step.
                        SK_FrmCusparty.MSHFlexGrid1.Clear()
                        SK_FrmCusparty.MSHFlexGrid2.Clear()
                        SK_FrmCusparty.MSHFlexGrid3.Clear()
                        SK_FrmCusparty.MSHFlexGrid4.Clear()

                        SK_FrmCusparty.Close()

                        'second w.r.t company/HSN
                        If selected_company_group = 1 Then
                            If Not blnStatus Then
                                query = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                                choice_flds = "SELECT COMPAMY, PCODE"
                            Else
                                query = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                                choice_flds = "SELECT COMPAMY, PCODE"
                            End If
                        ElseIf selected_company_group = 2 Then
                            query = "Select Distinct Groupname As Name From Product where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Order By Groupname"
                            choice_flds = "SELECT GROUPNAME"
                        End If


                        noof_choices = "1"
                        flds = "4000"
                        SK_FrmCusparty.Close()

                        ' Rows 1 to 4 of this check list are fixed, and the rows after them depend
                        ' on selected_trnrange, selected_hsn and selected_series. After the
                        ' dialog, the rows are read back through the same three-way branching, so
                        ' adding, removing or moving an item here means changing the matching
                        ' read-back below. Any range other than batch wise (1) takes the "STOCK
                        ' VALUE ON LAST RATE" branch, including a range left at 0.
                        cHeader = "OP/CL AMT WITHOUT FREE,FREE VALUE IN AMT,ALL PRODUCTS,ASK FOR INCREASE/DECREASE PER"
                        If selected_trnrange = 1 Then
                            If selected_hsn = 1 Then
                                If selected_series = 1 Then
                                    cHeader = cHeader & ",USE NET RATE FOR SALE/TOUT"

                                Else
                                    cHeader = cHeader & ",USE NET RATE FOR SALE/TOUT,SHOW TAX COL,SHOW FREE OP AMT COL "

                                End If
                            Else
                                If selected_series = 2 Then

                                    cHeader = cHeader & ",SHOW TAX COL,SHOW FREE OP AMT COL"

                                End If
                            End If
                        Else
                            If selected_hsn = 1 Then
                                If selected_series = 1 Then
                                    cHeader = cHeader & ",STOCK VALUE ON LAST RATE,USE NET RATE FOR SALE/TOUT"

                                Else
                                    cHeader = cHeader & ",STOCK VALUE ON LAST RATE,USE NET RATE FOR SALE/TOUT,SHOW TAX COL,SHOW FREE OP AMT COL "

                                End If
                            Else
                                If selected_series = 1 Then

                                    cHeader = cHeader & ",STOCK VALUE ON LAST RATE"

                                Else
                                    cHeader = cHeader & ",STOCK VALUE ON LAST RATE,SHOW TAX COL,SHOW FREE OP AMT COL"

                                End If
                            End If
                        End If

                        choice_header = "SELECT OPTION"
                        choice_len = "4000"
                        range1 = "1"
                        ' This pre-fills the day box that the next dialog labels SLOW MOVING
                        ' PRODUCTS FOR DAYS.
                        SK_FrmCusparty.Text1.Text = 60 'default value of day [Legend Changes 17/02/2013]
                        cTitle = "Select Company / Rate Wise / HSN Summary "
                        ' In the third dialog, grid1 is the company or group list (flag in column
                        ' 1, name in column 2, party code in column 3). grid2 is the option check
                        ' list above, grid3 holds the two free-value options, and grid4 holds the
                        ' three grouping options.
                        Sk_LoadCusparty(query, 0, choice_flds, flds, noof_choices, 1, db_link, 0, "SLOW MOVING PRODUCTS FOR DAYS", "", _
                               cHeader, 1, choice_header, choice_len, range1, 1, db_link, "|SL|FREE VALUE IN QTY,INCLUDE FREE COL", 1, "Select:", 2500, 1, 2, db_link, _
                               "|SL|WITH COMPANY/GROUP GROUPING,PRODUCT TOTAL WITH GROUPING,PRODUCT RPT WITHOUT GROUPING", 1, "Select:", 6500, 1, 2, db_link, "", 0, 0, 0, 0, 0, 0, 0, _
                               False, cTitle, SK_FrmCusparty.Text1.Text, "", False)

                        If SK_FrmCusparty.cbCheckReject.Checked = True Then
                            db_link.Close()
                            Exit Function
                        Else
                            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                                SK_FrmCusparty.Close()
                            Else
                                selected_no = 0
                                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                                    db_link.Close()
                                    Exit Function
                                End If

                                selected_range = ""
                                selected_group = ""
                                ' Each marked row is gathered four ways. if_condition is an OR
                                ' chain on Company or GroupName. selected_range is a comma list of
                                ' party codes from column 3, filled only in company mode.
                                ' selected_group is a quoted comma list of names, filled only in
                                ' group mode. selected_rangeall holds the names joined by "::".
                                ' Single quotes are doubled in the quoted forms. Marking the
                                ' groups Tablets and Child's Care gives "GroupName = 'Tablets' Or
                                ' GroupName = 'Child''s Care'", "'Tablets','Child''s Care'" and
                                ' "Tablets::Child's Care".
                                For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 1) = 1 Then
                                        If selected_company_group = 1 Then
                                            ' if_condition and selected_rangeall are never
                                            ' initialised. They start as Nothing, which VB
                                            ' compares equal to "", so the first marked row starts
                                            ' each list.
                                            If if_condition = "" Then
                                                if_condition = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                if_condition = if_condition & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If
                                            If selected_range = "" Then
                                                selected_range = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)

                                            Else
                                                selected_range = selected_range & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)

                                            End If

                                        Else

                                            If if_condition = "" Then
                                                if_condition = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                if_condition = if_condition & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If
                                            If selected_group = "" Then
                                                selected_group = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                selected_group = selected_group & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If

                                        End If

                                        If selected_rangeall = "" Then
                                            selected_rangeall = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2)
                                        Else
                                            selected_rangeall = selected_rangeall & "::" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2)
                                        End If
                                        selected_no = selected_no + 1
                                    End If
                                Next
                                ' When no row is marked, every listed row is taken. An empty
                                ' selection therefore reports all companies or groups, never none.
                                If selected_no = 0 Then
                                    For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                        If selected_company_group = 1 Then
                                            If if_condition = "" Then
                                                if_condition = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                if_condition = if_condition & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If
                                            If selected_range = "" Then
                                                selected_range = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)

                                            Else
                                                selected_range = selected_range & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)

                                            End If


                                        Else

                                            If if_condition = "" Then
                                                if_condition = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                if_condition = if_condition & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If
                                            If selected_group = "" Then
                                                selected_group = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            Else
                                                selected_group = selected_group & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                            End If

                                        End If
                                        If selected_rangeall = "" Then
                                            selected_rangeall = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2)
                                        Else
                                            selected_rangeall = selected_rangeall & "::" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2)
                                        End If
                                        selected_no = selected_no + 1
                                    Next
                                End If

                                'second w.r.t Rate wise ,company wise
                                selected_optionVal = 0

                                ' Rows 1 to 3 of the fixed options set these flags to 1 when
                                ' marked and 2 when not.
                                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                                    selected_optionPerc = 1
                                Else
                                    selected_optionPerc = 2
                                End If

                                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                                    Selected_NetRate = 1
                                Else
                                    Selected_NetRate = 2
                                End If
                                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1) = 1 Then
                                    selected_Sales = 1
                                Else
                                    selected_Sales = 2
                                End If
                                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(4, 1) = 1 Then
                                    ' InputBox returns the typed text, or "" on Cancel. The text
                                    ' is passed on as entered, without conversion. When row 4 is
                                    ' not marked, this value stays Nothing.
                                    selected_ratesale_inputboxvalue = InputBox("Please Enter Increase/Decrease Percent", "INC/DEC", 0)
                                End If

                                If selected_trnrange = 1 Then
                                    If selected_hsn = 1 Then
                                        If selected_series = 1 Then
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then

                                                RngOther = True
                                            End If

                                        Else
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then

                                                RngOther = True
                                            End If
                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1)) = 1 Then
                                                selected_NetRate_value = 1
                                            Else
                                                selected_NetRate_value = 0
                                            End If

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(7, 1)) = 1 Then
                                                selected_FreeOpAmt = 1
                                            Else
                                                selected_FreeOpAmt = 0
                                            End If

                                        End If
                                    Else
                                        If selected_series = 2 Then

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1)) = 1 Then
                                                selected_NetRate_value = 1
                                            Else
                                                selected_NetRate_value = 0
                                            End If

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1)) = 1 Then
                                                selected_FreeOpAmt = 1
                                            Else
                                                selected_FreeOpAmt = 0
                                            End If

                                        End If
                                    End If

                                Else
                                    ' Outside batch wise, row 5 is STOCK VALUE ON LAST RATE. With
                                    ' transacted rate, row 6 is USE NET RATE FOR SALE/TOUT. In
                                    ' detail mode the last two rows are the tax and free opening
                                    ' amount columns.
                                    If selected_hsn = 1 Then
                                        If selected_series = 1 Then
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then
                                                selected_optionVal = 1
                                            Else
                                                selected_optionVal = 0
                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1) = 1 Then
                                                RngOther = True
                                            End If
                                        Else
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then
                                                selected_optionVal = 1
                                            Else
                                                selected_optionVal = 0
                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1) = 1 Then
                                                RngOther = True
                                            End If
                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(7, 1)) = 1 Then
                                                selected_NetRate_value = 1
                                            Else
                                                selected_NetRate_value = 0
                                            End If

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(8, 1)) = 1 Then
                                                selected_FreeOpAmt = 1
                                            Else
                                                selected_FreeOpAmt = 0
                                            End If


                                        End If
                                    Else
                                        If selected_series = 1 Then
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then
                                                selected_optionVal = 1
                                            Else
                                                selected_optionVal = 0
                                            End If

                                        Else
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then
                                                selected_optionVal = 1
                                            Else
                                                selected_optionVal = 0
                                            End If

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1)) = 1 Then
                                                selected_NetRate_value = 1
                                            Else
                                                selected_NetRate_value = 0
                                            End If

                                            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(7, 1)) = 1 Then
                                                selected_FreeOpAmt = 1
                                            Else
                                                selected_FreeOpAmt = 0
                                            End If

                                        End If


                                    End If
                                End If


                                ' grid3 row 1 sets selected_rngapply to 1 when marked and 2 when
                                ' not. Row 2 sets selected_freecol to 1 or 0.
                                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                                    selected_rngapply = 1
                                Else
                                    selected_rngapply = 2
                                End If

                                If (SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1)) = 1 Then
                                    selected_freecol = 1
                                Else
                                    selected_freecol = 0
                                End If
                                ' selected_optionHSN is 2 unless grid4 row 3 is marked.
                                ' selected_grouping is read from row 2 only for batch wise and
                                ' otherwise stays 0.
                                selected_optionHSN = 2
                                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                                    selected_optionHSN = 2
                                End If

                                If selected_trnrange = 1 Then
                                    selected_optionHSN = 2
                                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 Then
                                        selected_grouping = 1
                                    Else
                                        selected_grouping = 2
                                    End If
                                End If
                                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then
                                    selected_optionHSN = 1
                                End If

                                SK_FrmCusparty.MSHFlexGrid1.Clear()
                                SK_FrmCusparty.MSHFlexGrid2.Clear()
                                SK_FrmCusparty.MSHFlexGrid3.Clear()
                                SK_FrmCusparty.MSHFlexGrid4.Clear()

                                SK_FrmCusparty.Close()
                                ' Options 3 and 4 of the second dialog ask for a second-level list
                                ' of the other kind. Group_Selection 1 lists groups after
                                ' companies, and 2 lists companies after groups. The clauses built
                                ' from it in range use the field opposite to
                                ' selected_company_group.
                                If Group_Selection = 1 Or Group_Selection = 2 Then
                                    If Group_Selection = 1 Then
                                        query = "Select Distinct Groupname As Name From Product where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Order By Groupname"
                                        RateField = "SELECT GROUPNAME"
                                    Else
                                        If Group_Selection = 2 Then
                                            If Not blnStatus Then
                                                query = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                                                RateField = "SELECT COMPAMY, PCODE"
                                            Else
                                                query = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                                                RateField = "SELECT COMPAMY, PCODE"
                                            End If
                                        End If
                                    End If

                                    noof_choices = "1"
                                    flds = "4000"
                                    ' In this branch grid1 is the company or group list, grid2
                                    ' holds the six rates and grid3 holds the single ALL HSN
                                    ' SUMMARY check. In the branch without a second list, the
                                    ' rates sit in grid1 and the HSN check in grid2. The two
                                    ' read-backs use different grids for that reason.
                                    RateHeader = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
                                    RateBreakUp = "SELECT RETE"
                                    Rate = "1"
                                    Rate1 = "4000"
                                    Sk_LoadCusparty(query, 0, RateField, flds, noof_choices, 1, db_link, 0, "", "", RateHeader, 1, RateBreakUp, Rate1, Rate, 2, db_link, "ALL HSN SUMMARY", 1, "", "2000", "1", 2, db_link, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, _
                                           False, "Select The Range", "", "", False)

                                    If SK_FrmCusparty.cbCheckReject.Checked = True Then
                                        db_link.Close()
                                        Exit Function
                                    Else
                                        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                                            SK_FrmCusparty.Close()
                                            db_link.Close()
                                            Exit Function
                                        Else

                                            selected_no = 0

                                            range = ""
                                            ' The second-level clauses use the field opposite to
                                            ' the first level: GroupName when companies came
                                            ' first, Company when groups came first. As in the
                                            ' first list, no marked row means every row is taken.
                                            For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 1) = 1 Then
                                                    If selected_company_group = 1 Then
                                                        If range = "" Then
                                                            range = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        Else
                                                            range = range & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        End If
                                                    Else
                                                        If range = "" Then
                                                            range = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        Else
                                                            range = range & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        End If
                                                    End If
                                                    selected_no = selected_no + 1
                                                End If
                                            Next
                                            If selected_no = 0 Then
                                                For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                                    If selected_company_group = 1 Then
                                                        If range = "" Then
                                                            range = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        Else
                                                            range = range & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        End If
                                                    Else
                                                        If range = "" Then
                                                            range = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        Else
                                                            range = range & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 2), "'", "''") & "'"
                                                        End If
                                                    End If
                                                    selected_no = selected_no + 1
                                                Next
                                            End If

                                            FldBreakRate = ""
                                            ' This is SQL text, not a value. It joins purchase,
                                            ' sale, MRP and net rate with ':$:' separators, then
                                            ' appends one more part for the chosen rate. Choosing
                                            ' SALE RATE gives "pur:$:sale:$:mrp:$:net:$:sale". If
                                            ' several rates are marked, each one appends a part,
                                            ' and the last one marked sets FldBreakRate and
                                            ' RateHeader.
                                            FldsHeaderRate = "Format(First(Stock.Purchaserate),'########0.00#####') & ':$:' & Format(First(Stock.Salerate),'########0.00#####') & ':$:' & Format(First(Stock.MRP),'########0.00#####') & ':$:' & iif(isnull(First(Stock.Netrate)),0,First(Stock.Netrate))"

                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                                                FldBreakRate = "purchaserate"

                                                RateHeader = "PUR RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                                                FldBreakRate = "salerate"

                                                RateHeader = "SALE RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.SaleRate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1) = 1 Then
                                                FldBreakRate = "traderate"

                                                RateHeader = "TRADE RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Traderate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(4, 1) = 1 Then
                                                FldBreakRate = "instrate"

                                                RateHeader = "INST RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.InstRate),'########0.00##')"
                                                Value4 = 5

                                            End If

                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(5, 1) = 1 Then
                                                FldBreakRate = "netrate"

                                                RateHeader = "NET RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & First(iif(isnull(Stock.Netrate),0,Stock.Netrate))"

                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(6, 1) = 1 Then
                                                FldBreakRate = "mrp"
                                                RateHeader = "M.R.P."
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Mrp),'########0.00##')"
                                                Value4 = 5

                                            End If

                                            ' Value4 is set to 5 only when a rate row was marked.
                                            ' With no rate marked, the purchase rate is appended
                                            ' and the header becomes PUR RATE, so the expression
                                            ' always has its fifth part.
                                            If Val(Value4) = 0 Then
                                                RateHeader = "PUR RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                                            End If

                                            ' This wraps the rate expression in an iif on
                                            ' First(Stock.expdate). Its true branch adds the
                                            ' expiry date as dd/MM/yyyy after one more ':$:'
                                            ' separator.
                                            FldvalRate = "iif(Not IsNull(First(Stock.expdate))," & FldsHeaderRate & " & ':$:' & Format(First(Stock.expdate),'dd/MM/yyyy')," & FldsHeaderRate & ")"

                                            ' The day box is stored negated, so 60 days becomes
                                            ' -60.
                                            ExpDays = -Val(SK_FrmCusparty.Text1.Text)
                                            Purchaserate = False
                                            ' This is grid3 row 1, ALL HSN SUMMARY. Despite its
                                            ' name, Purchaserate only routes to the HSN summary.
                                            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                                                Purchaserate = True
                                            End If
                                            SK_FrmCusparty.Close()
                                        End If
                                    End If

                                Else
                                    'second w.r.t Rate wise ,company wis
                                    RateHeader = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
                                    RateBreakUp = "SELECT RETE"
                                    Rate = "1"
                                    Rate1 = "4000"
                                    Sk_LoadCusparty(RateHeader, 1, RateBreakUp, Rate1, Rate, 2, db_link, 0, "", "", "ALL HSN SUMMARY", 1, "", "2000", "1", 2, db_link, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, _
                                           False, "Select The Range", "", "", False)

                                    If SK_FrmCusparty.cbCheckReject.Checked = True Then
                                        db_link.Close()
                                        Exit Function
                                    Else
                                        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                                            SK_FrmCusparty.Close()
                                            db_link.Close()
                                            Exit Function
                                        Else


                                            FldBreakRate = ""
                                            FldsHeaderRate = "Format(First(Stock.Purchaserate),'########0.00#####') & ':$:' & Format(First(Stock.Salerate),'########0.00#####') & ':$:' & Format(First(Stock.MRP),'########0.00#####') & ':$:' & iif(isnull(First(Stock.Netrate)),0,First(Stock.Netrate))"

                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                                                FldBreakRate = "purchaserate"

                                                RateHeader = "PUR RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                                                FldBreakRate = "salerate"

                                                RateHeader = "SALE RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.SaleRate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                                                FldBreakRate = "traderate"

                                                RateHeader = "TRADE RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Traderate),'########0.00##')"
                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then
                                                FldBreakRate = "instrate"

                                                RateHeader = "INST RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.InstRate),'########0.00##')"
                                                Value4 = 5

                                            End If

                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(5, 1) = 1 Then
                                                FldBreakRate = "netrate"

                                                RateHeader = "NET RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & First(iif(isnull(Stock.Netrate),0,Stock.Netrate))"

                                                Value4 = 5

                                            End If
                                            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(6, 1) = 1 Then
                                                FldBreakRate = "mrp"
                                                RateHeader = "M.R.P."
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Mrp),'########0.00##')"
                                                Value4 = 5

                                            End If

                                            If Val(Value4) = 0 Then
                                                RateHeader = "PUR RATE"
                                                FldsHeaderRate = FldsHeaderRate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                                            End If

                                            FldvalRate = "iif(Not IsNull(First(Stock.expdate))," & FldsHeaderRate & " & ':$:' & Format(First(Stock.expdate),'dd/MM/yyyy')," & FldsHeaderRate & ")"

                                            ' This sets the same negated day count as the branch
                                            ' with a second list; 60 becomes -60.
                                            ExpDays = -Val(SK_FrmCusparty.Text1.Text)
                                            Purchaserate = False
                                            ' In this branch ALL HSN SUMMARY is grid2 row 1,
                                            ' because the rates occupy grid1.
                                            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                                                Purchaserate = True
                                            End If
                                            SK_FrmCusparty.Close()
                                        End If
                                    End If
                                End If

                                ' The reports receive constring, not this connection, so it is
                                ' closed before any of them runs.
                                db_link.Close()

                                ' When no rate row was read, the HSN calls still get a column
                                ' name, defaulting to purchaserate.
                                If FldBreakRate = "" Then
                                    FldBreakRate = "purchaserate"
                                End If

                                ' When ALL HSN SUMMARY is marked, the HSN sales and stock
                                ' statement runs in mode 3 with an empty range, whatever summary
                                ' or detail was chosen. No replay row is pushed for this path.
                                If Purchaserate = True Then
                                    Call RG_HSN_WiseSalesAndStockStatement_Main(range10, range11, 3, FldBreakRate, constring, blnLessZero, myform, "")
                                Else

                                    ' A summary on the HSN range goes to the HSN statement. Mode 1
                                    ' passes the party codes in selected_range, and mode 2 passes
                                    ' the quoted names in selected_group.
                                    If selected_series = 1 Then
                                        If selected_trnrange = 4 Then
                                            If selected_company_group = 1 Then
                                                ' DispStack is incremented before the row is
                                                ' written, so it always indexes the newest row.
                                                ' DispRecord must already have room for that index,
                                                ' because nothing here enlarges it. The elements
                                                ' written here are visible to the caller, since the
                                                ' array object is shared.
                                                DispStack = DispStack + 1
                                                ' Each key ("|PMS|" followed by 5, 7, 8 or 9) has
                                                ' its own column layout. The code that replays a
                                                ' stored row reads these positions, so keep the
                                                ' columns as written.
                                                DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 8
                                                DispRecord(DispStack, 1) = range10
                                                DispRecord(DispStack, 2) = range11
                                                DispRecord(DispStack, 3) = CStr(1)
                                                DispRecord(DispStack, 4) = FldBreakRate
                                                DispRecord(DispStack, 5) = constring
                                                DispRecord(DispStack, 6) = myform
                                                DispRecord(DispStack, 7) = selected_range
                                                DispRecord(DispStack, 8) = CStr(cdt1)
                                                DispRecord(DispStack, 9) = CStr(cdt2)
                                                Call RG_HSN_WiseSalesAndStockStatement_Main(range10, range11, 1, FldBreakRate, constring, blnLessZero, myform, selected_range)
                                                retval11.Clear()
                                                retval11.Add("1", (DispStack))
                                                retval11.Add("2", (DispRecord))
                                                Return retval11

                                            ElseIf selected_company_group = 2 Then
                                                DispStack = DispStack + 1
                                                DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 9
                                                DispRecord(DispStack, 1) = range10
                                                DispRecord(DispStack, 3) = range11
                                                DispRecord(DispStack, 4) = CStr(2)
                                                DispRecord(DispStack, 5) = FldBreakRate
                                                DispRecord(DispStack, 6) = constring
                                                DispRecord(DispStack, 7) = myform
                                                DispRecord(DispStack, 8) = selected_group
                                                DispRecord(DispStack, 9) = CStr(cdt1)
                                                DispRecord(DispStack, 10) = CStr(cdt2)

                                                Call RG_HSN_WiseSalesAndStockStatement_Main(range10, range11, 2, FldBreakRate, constring, blnLessZero, myform, selected_group)

                                                retval11.Clear()
                                                retval11.Add("1", (DispStack))
                                                retval11.Add("2", (DispRecord))
                                                Return retval11

                                            End If
                                        End If

                                        ' This summary replay row stores columns 0 to 34 in the
                                        ' same order as the arguments to
                                        ' SK_StockReportSummary_100909 below, except LoginOperator
                                        ' and the menu texts. A change to the call's parameter
                                        ' list has to be mirrored here.
                                        DispStack = DispStack + 1
                                        DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 5
                                        DispRecord(DispStack, 1) = myform
                                        DispRecord(DispStack, 2) = constring
                                        DispRecord(DispStack, 3) = range10
                                        DispRecord(DispStack, 4) = range11
                                        DispRecord(DispStack, 5) = CStr(cdt1)
                                        DispRecord(DispStack, 6) = CStr(cdt2)
                                        DispRecord(DispStack, 7) = CStr(selected_series)
                                        DispRecord(DispStack, 8) = CStr(selected_output_opt)
                                        DispRecord(DispStack, 9) = CStr(selected_company_group)
                                        DispRecord(DispStack, 10) = CStr(selected_trnrange)
                                        DispRecord(DispStack, 11) = CStr(selected_hsn)
                                        DispRecord(DispStack, 12) = CStr(selected_ratewise)
                                        DispRecord(DispStack, 13) = if_condition
                                        DispRecord(DispStack, 14) = selected_rangeall
                                        DispRecord(DispStack, 15) = CStr(selected_rngapply)
                                        DispRecord(DispStack, 16) = CStr(selected_optionPerc)
                                        DispRecord(DispStack, 17) = CStr(selected_optionHSN)
                                        DispRecord(DispStack, 18) = CStr(Selected_NetRate)
                                        DispRecord(DispStack, 19) = CStr(selected_Sales)
                                        DispRecord(DispStack, 20) = selected_ratesale_inputboxvalue
                                        DispRecord(DispStack, 21) = CStr(selected_freecol)
                                        DispRecord(DispStack, 22) = CStr(selected_grouping)
                                        DispRecord(DispStack, 23) = CStr(selected_optionVal)
                                        DispRecord(DispStack, 24) = CStr(RngOther)
                                        DispRecord(DispStack, 25) = CStr(selected_NetRate_value)
                                        DispRecord(DispStack, 26) = RateHeader
                                        DispRecord(DispStack, 27) = FldsHeaderRate
                                        DispRecord(DispStack, 28) = CStr(Value4)
                                        DispRecord(DispStack, 29) = FldvalRate
                                        DispRecord(DispStack, 30) = CStr(ExpDays)
                                        DispRecord(DispStack, 31) = CStr(blnStatus)
                                        DispRecord(DispStack, 32) = CStr(blnLessZero)
                                        DispRecord(DispStack, 33) = CStr(range)
                                        DispRecord(DispStack, 34) = CStr(Group_Selection)

                                        Call SK_StockReportSummary_100909(myform, constring, range10, range11, cdt1, cdt2, selected_series, selected_output_opt, selected_company_group, selected_trnrange, selected_hsn, selected_ratewise, if_condition, selected_rangeall, selected_rngapply, selected_optionPerc, selected_optionHSN, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, selected_grouping, selected_optionVal, RngOther, selected_NetRate_value, RateHeader, FldsHeaderRate, Value4, FldvalRate, ExpDays, blnStatus, blnLessZero, range, Group_Selection, LoginOperator, RptMenuPath, RptLegend)

                                    ElseIf selected_series = 2 Then
                                        ' A detail on the HSN range goes to the HSN stock detail.
                                        ' Party codes or group names are passed in one argument,
                                        ' and the other argument is empty.
                                        If selected_trnrange = 4 Then
                                            If selected_company_group = 1 Then
                                                DispStack = DispStack + 1
                                                DispRecord(DispStack, 0) = "COMPANY/HSN WISE STOCK DETAIL|PMS|" & 7
                                                DispRecord(DispStack, 1) = range10
                                                DispRecord(DispStack, 2) = range11
                                                DispRecord(DispStack, 3) = selected_range
                                                DispRecord(DispStack, 4) = ""
                                                DispRecord(DispStack, 5) = myform
                                                DispRecord(DispStack, 6) = constring
                                                DispRecord(DispStack, 7) = CStr(cdt1)
                                                DispRecord(DispStack, 8) = CStr(cdt2)
                                                Module1.LoginOperator = LoginOperator
                                                Call RG_HSN_WiseStockDetail(range10, range11, selected_range, "", myform, constring)

                                                retval11.Clear()
                                                retval11.Add("1", (DispStack))
                                                retval11.Add("2", (DispRecord))
                                                Return retval11
                                            ElseIf selected_company_group = 2 Then
                                                DispStack = DispStack + 1
                                                DispRecord(DispStack, 0) = "COMPANY/HSN WISE STOCK DETAIL|PMS|" & 7
                                                DispRecord(DispStack, 1) = range10
                                                DispRecord(DispStack, 2) = range11
                                                DispRecord(DispStack, 3) = ""
                                                DispRecord(DispStack, 4) = selected_group
                                                DispRecord(DispStack, 5) = myform
                                                DispRecord(DispStack, 6) = constring
                                                DispRecord(DispStack, 7) = CStr(cdt1)
                                                DispRecord(DispStack, 8) = CStr(cdt2)
                                                Module1.LoginOperator = LoginOperator
                                                Call RG_HSN_WiseStockDetail(range10, range11, "", selected_group, myform, constring)

                                                retval11.Clear()
                                                retval11.Add("1", (DispStack))
                                                retval11.Add("2", (DispRecord))
                                                Return retval11
                                            End If
                                        End If

                                        ' The detail row follows the summary layout up to column
                                        ' 30. From column 31 it holds selected_FreeOpAmt, range
                                        ' and Group_Selection, matching the extra argument
                                        ' SK_StockReportDetail_100909 takes in place of blnStatus.
                                        DispStack = DispStack + 1
                                        DispRecord(DispStack, 0) = "Stock Report Detail|PMS|" & 5
                                        DispRecord(DispStack, 1) = myform
                                        DispRecord(DispStack, 2) = constring
                                        DispRecord(DispStack, 3) = range10
                                        DispRecord(DispStack, 4) = range11
                                        DispRecord(DispStack, 5) = CStr(cdt1)
                                        DispRecord(DispStack, 6) = CStr(cdt2)
                                        DispRecord(DispStack, 7) = CStr(selected_series)
                                        DispRecord(DispStack, 8) = CStr(selected_output_opt)
                                        DispRecord(DispStack, 9) = CStr(selected_company_group)
                                        DispRecord(DispStack, 10) = CStr(selected_trnrange)
                                        DispRecord(DispStack, 11) = CStr(selected_hsn)
                                        DispRecord(DispStack, 12) = CStr(selected_ratewise)
                                        DispRecord(DispStack, 13) = if_condition
                                        DispRecord(DispStack, 14) = selected_rangeall
                                        DispRecord(DispStack, 15) = CStr(selected_rngapply)
                                        DispRecord(DispStack, 16) = CStr(selected_optionPerc)
                                        DispRecord(DispStack, 17) = CStr(selected_optionHSN)
                                        DispRecord(DispStack, 18) = CStr(Selected_NetRate)
                                        DispRecord(DispStack, 19) = CStr(selected_Sales)
                                        DispRecord(DispStack, 20) = selected_ratesale_inputboxvalue
                                        DispRecord(DispStack, 21) = CStr(selected_freecol)
                                        DispRecord(DispStack, 22) = CStr(selected_grouping)
                                        DispRecord(DispStack, 23) = CStr(selected_optionVal)
                                        DispRecord(DispStack, 24) = CStr(RngOther)
                                        DispRecord(DispStack, 25) = CStr(selected_NetRate_value)
                                        DispRecord(DispStack, 26) = RateHeader
                                        DispRecord(DispStack, 27) = FldsHeaderRate
                                        DispRecord(DispStack, 28) = CStr(Value4)
                                        DispRecord(DispStack, 29) = FldvalRate
                                        DispRecord(DispStack, 30) = CStr(ExpDays)
                                        DispRecord(DispStack, 31) = CStr(selected_FreeOpAmt)
                                        DispRecord(DispStack, 32) = CStr(range)
                                        DispRecord(DispStack, 33) = CStr(Group_Selection)

                                        Call SK_StockReportDetail_100909(myform, constring, range10, range11, cdt1, cdt2, selected_series, selected_output_opt, selected_company_group, selected_trnrange, selected_hsn, selected_ratewise, if_condition, selected_rangeall, selected_rngapply, selected_optionPerc, selected_optionHSN, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, selected_grouping, selected_optionVal, RngOther, selected_NetRate_value, RateHeader, FldsHeaderRate, Value4, FldvalRate, ExpDays, selected_FreeOpAmt, blnLessZero, range, Group_Selection, LoginOperator, RptMenuPath, RptLegend)
                                    End If
                                    ' DispStack is passed by value, so the caller only sees the
                                    ' new count through retval11. It is cleared and given the
                                    ' entries "1" and "2", paired with the stack count and the
                                    ' record array.
                                    retval11.Clear()
                                    retval11.Add("1", (DispStack))
                                    retval11.Add("2", (DispRecord))
                                    Return retval11
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        db_link.Close()
    End Function

End Class
