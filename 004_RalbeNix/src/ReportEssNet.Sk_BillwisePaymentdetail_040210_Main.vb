Partial Public Class ReportEssNet


    ''' <summary>
    ''' Runs the bill-wise payment detail report: settles the period, shows the choice dialogs,
    ''' pushes the choices onto the history stack and runs the report. It returns retval11 with key
    ''' "1" holding the new stack depth and key "2" holding DispRecord. Any early exit returns
    ''' Nothing.
    ''' </summary>
    Function Sk_BillwisePaymentdetail_040210_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Errors do not stop the flow. A failing statement is skipped, and later steps run with
        ' whatever values were already set.
        On Error Resume Next

        Dim i As Object
        Dim nbo As New clsPmsErrorLog

        Dim cnn As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim fstdt As String
        Dim lstdt As String
        Dim lock As Integer
        Dim tfdt As Date
        Dim t0cdt1 As Date
        Dim ReportType As Integer
        Dim IsLevDate As Boolean
        Dim CRule As Integer
        Dim sparty As String
        Dim spartyQuery As String
        Dim RejectBs As Boolean
        Dim RecordOrderby As String
        Dim HeaderText As String
        Dim trptno As String
        Dim ttypeno As String
        Dim SHQtr As String
        Dim SArea As String
        Dim sbi As Integer
        Dim hq As Integer
        Dim Ar As Integer
        Dim MainRecordsource As String
        Dim FieldList As String
        Dim FieldWidth As String
        Dim FieldPicValid As String
        Dim PrnCount As Integer
        Dim opval As Integer
        Dim fdt As String
        Dim tdt As String
        Dim aspSQL As String
        Dim SBP As String
        Dim SHQ As String
        Dim SAR As String
        Dim paraPartyname As String
        Dim paraSHQtr As String
        Dim paraSArea As String
        Dim vstr As String
        Dim v As Integer
        Dim ss As Integer
        Dim CP As String
        Dim mtfdt As Date
        Dim TitleStr As String
        Dim SPARTYLIST As String
        Dim SPARTY1 As String

        cnn.Open(constring)

        ' The grid is cleared before any dialog, so an abandoned run leaves it empty.
        myform.mshflexgrid1.rows = 0 'RecordClearing
        myform.mshflexgrid1.set_cols(0) : myform.Label3.Text = "" : myform.Text = ""

        ' cdt1 and cdt2 are not locals, so the settled dates outlive this call.
        cdt1 = cddt1 : cdt2 = cddt2

        If Not UseReportDateUniv Then
            rs = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date prints as just a midnight time, so this treats it as missing. The
            ' match depends on the current culture's time format.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                ' Missing dates fall back to the financial year stored in the company table.
                cdt1 = CDate(rs.Fields("yearfrom").Value) : cdt1.AddDays(-1) : cdt2 = CDate(rs.Fields("yearto").Value) : cdt1.AddDays(1)
                t0cdt1 = CDate(rs.Fields("yearfrom").Value) : cdt1.AddDays(-1)

            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs.Close()
            '---Years Ends
            ReportType = Sk_CallDateDialog(constring, 0) : If ReportType = 5 Then cnn.Close() : Exit Function

        Else
            ' With the shared report dates, the dialog appears only when those dates are missing.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                ReportType = Sk_CallDateDialog(constring, 0) : If ReportType = 5 Then cnn.Close() : Exit Function
            End If
        End If
        Dim cdate1 As String : Dim cdate2 As String
        ' The format is fixed and ignores locale. For example, 1 April 2010 becomes "04/01/2010".
        cdate1 = Format(cdt1, "MM/dd/yyyy") : cdate2 = Format(cdt2, "MM/dd/yyyy")
        Dim pflag As Integer


        'Party
        cddt1 = cdt1 : cddt2 = cdt2

        spartyQuery = "|SL|Sale,|CURP|TRANSFEROUT"
        trptno = "SELECT"
        paraPartyname = "3000"
        paraSHQtr = "1"
        SHQtr = "|SL|Party Wise,HQtr Wise,Area Wise"
        ttypeno = "SELECT"
        SArea = "3500"
        paraSArea = "1"
        TitleStr = "Select Invoice type Party/HQtr/Area Wise Report"

        Sk_LoadCusparty(spartyQuery, 1, trptno, paraPartyname, paraSHQtr, 1, cnn, 0, "", "Show Only Due Invoice", _
        SHQtr, 1, ttypeno, SArea, paraSArea, 2, cnn, "", 0, "", "", "", 0, Nothing, "", 0, "", _
        "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, TitleStr, "", "", False)

        ' When cbCheckReject is checked, nothing after this runs and Nothing is returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnn.Close()
        ElseIf SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnn.Close() : Exit Function
        Else
            ' A grid with a single row holds only its header, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cnn.Close() : Exit Function
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then cnn.Close() : Exit Function
            ' Only row 1 ticked gives 1, only row 2 gives 2, and both or neither give 3.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    pflag = 3
                Else
                    pflag = 1
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    pflag = 2
                Else
                    pflag = 3
                End If

            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                CP = " 1"
                RejectBs = True
            Else
                CP = "2"
            End If
            '----HQ/Area Selection
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then sbi = 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then sbi = 2
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then sbi = 3
            ' HQ or area scope needs a second dialog listing district or area names, which then
            ' filters the parties.
            If sbi = 2 Or sbi = 3 Then
                If sbi = 2 Then
                    spartyQuery = "Select districtname As Sname From district order By districtname"
                End If

                trptno = "HQtr"
                paraPartyname = "3000"
                paraSHQtr = "1"
                If sbi = 3 Then
                    spartyQuery = "Select Areaname As Sname From Area order By Areaname"
                End If

                If sbi = 3 Then trptno = "AREA NAME"
                paraPartyname = "3000"
                paraSHQtr = "1"
                TitleStr = "Select HQtr / Area Wise Report"
                Sk_LoadCusparty(spartyQuery, 0, trptno, paraPartyname, paraSHQtr, 1, cnn, 0, "", "", _
                "", 0, "", "", "", 0, Nothing, "", 0, "", _
                "", "", 0, Nothing, "", 0, "", "", _
                "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, TitleStr, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    cnn.Close() : Exit Function
                Else
                End If
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cnn.Close() : Exit Function
                ' ss becomes 5 once any row is ticked. While it stays 0, every listed row is
                ' taken.
                ss = 0
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then ss = 5 : Exit For
                Next
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If ss = 0 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                        If sparty = "" Then
                            ' Doubling quotes keeps a name such as O'Neil valid as the SQL literal
                            ' 'O''Neil'. The result is a comma list used inside IN (...).
                            sparty = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                        Else
                            sparty = sparty & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                        End If
                    End If
                Next


                sql = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, " & _
                "Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ," & _
                "District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno," & _
                "Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson " & _
                "From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno)" & _
                " Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where area.areaname In (" & sparty & ") " & _
                "And Party.accounttype = (1) Order By Party.Pname"

                ' HQ scope filters on district name, and area scope filters on area name through
                ' the district-to-area join.
                If sbi = 2 Then
                    aspSQL = _
                    "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, " & _
                    "Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ," & _
                    "District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                    "Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno," & _
                    "Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson " & _
                    "From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno)" & _
                    " on Party.Partydistrict = District.Districtno Where " & _
                    "district.districtname In (" & sparty & ") And Party.accounttype = (1) " & _
                    "Order By Party.Pname"
                End If
                If sbi = 3 Then
                    aspSQL = _
                    "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, " & _
                    "Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ," & _
                    "District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                    "Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno," & _
                    "Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson " & _
                    "From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno)" & _
                    " Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where area.areaname In (" & sparty & ") " & _
                    "And Party.accounttype = (1) Order By Party.Pname"
                End If
            Else


                ' With no HQ or area chosen, every party with accounttype 1 is offered.
                aspSQL = _
                "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, " & _
                "Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ," & _
                "District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno," & _
                "Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson " & _
                "From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno)" & _
                " on Party.Partydistrict = District.Districtno Where Party.accounttype = (1) Order By Party.Pname"
            End If


            sql = aspSQL

            FieldList = "P.CODE,PARTY NAME,HEAD QTR,ADDRESS1,ADDRESS2,CITY,STATE,DISTRICT,PINCODE,PHONE1,PHONE2,PHONE3," & _
            "LST NO,CST NO,DL NO,FAX NO,EMAIL,GROUP UNDER,CONTACT PERSON"
            FieldWidth = "1000,3500,2500,3000,3000,2000,2000,2000,2000,1500,1500,1500,2000,2000,2000,2000,2000,2000,3000"
            FieldPicValid = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"
            TitleStr = "Select Party Wise Report"
            Sk_LoadCusparty(sql, 0, FieldList, FieldWidth, FieldPicValid, 1, cnn, 1, "", "INCLUDE OPENING BALANCE", _
            "", 0, "", "", "", 0, Nothing, "", 0, "", _
            "", "", 0, Nothing, "", 0, "", "", _
            "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, TitleStr, _
            "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                cnn.Close() : Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cnn.Close() : Exit Function
            ' As above, if no party is ticked, every listed party is taken.
            ss = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then ss = 5 : Exit For
            Next

            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If ss = 0 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then

                    If SPARTYLIST = "" Then
                        ' Column 3 of the party grid feeds an OR chain, for example "Party = 'A'
                        ' Or Party = 'B'".
                        SPARTYLIST = "Party = " & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"
                    Else
                        SPARTYLIST = SPARTYLIST & " Or Party = " & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"

                    End If
                    If SPARTY1 = "" Then
                        SPARTY1 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"
                    Else

                        SPARTY1 = SPARTY1 & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"
                    End If
                End If
            Next


            ' opval is 1 only when "INCLUDE OPENING BALANCE" is checked, otherwise it stays 0.
            If SK_FrmCusparty.Check1.Checked = True Then
                opval = 1
            End If

            ' This is a push onto the history stack. DispStack is a by-value copy, so the caller
            ' gets the new depth only through retval11.
            DispStack = DispStack + 1
            ' Slot 0 holds the caption line for this entry. Slots 1 to 14 hold this run's form,
            ' connection and choices.
            DispRecord(DispStack, 0) = "Bill Wise Payment Detail|PMS|" & 13

            DispRecord(DispStack, 1) = myform '--formname
            DispRecord(DispStack, 2) = cnn        '--connection name
            DispRecord(DispStack, 3) = constring
            DispRecord(DispStack, 4) = cdate1
            DispRecord(DispStack, 5) = cdate2
            DispRecord(DispStack, 6) = CStr(pflag)
            DispRecord(DispStack, 7) = CStr(RejectBs)
            DispRecord(DispStack, 8) = CStr(sbi)
            DispRecord(DispStack, 9) = sparty
            DispRecord(DispStack, 10) = spartyQuery
            DispRecord(DispStack, 11) = SPARTYLIST
            DispRecord(DispStack, 12) = SPARTY1
            DispRecord(DispStack, 13) = CStr(cdt1)
            DispRecord(DispStack, 14) = CStr(cdt2)



            ' The worker has no operator argument; it logs the run under Module1.LoginOperator.
            Module1.LoginOperator = LoginOperator
            Call Sk_BillwisePaymentdetail_040210(myform, cnn, constring, cdate1, cdate2, pflag, RejectBs, sbi, sparty, spartyQuery, SPARTYLIST, SPARTY1, opval, letterformat)
            ' retval11 is a shared field, so each run replaces the previous result. It must
            ' already exist before this point.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cnn.Close()
            Return retval11
        End If


    End Function


End Class
