Imports ADODB
Imports ADODB.DataTypeEnum

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the dates, then shows up to three selection dialogs. It pushes the choices onto
    ''' DispRecord and runs the report. Cancelling at any step returns Nothing.
    ''' </summary>
    Function Sk_AgewisePartyOut_040210_Main_OriginalRunning09042021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
        ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, ByVal Optional RptMenuPath As String = "", ByVal Optional RptLegend As String = "", _
        ByVal Optional letterformat As Integer = 0)
        ' Any runtime error from here on is skipped and the next statement runs. A failed open,
        ' field read or grid lookup therefore never stops the function.
        On Error Resume Next
        Dim x As Object
        Dim y As Object
        Dim err As New clsPmsErrorLog
        Dim asdc As New ADODB.Connection


        asdc.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        ' Here missing dates fall back to the company year and the date dialog always opens. In
        ' the other branch it opens only when a date is missing.
        If UseReportDateUniv = False Then
            Dim temprec10 As New ADODB.Recordset
            Dim fyql As String
            Dim taxapplicable As String
            Dim tmpDt As Date
            fyql = "SELECT yearfrom, yearto,prefix From company"
            temprec10.Open(fyql, asdc, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A Date compared with "12:00:00 AM" matches its default value, so this catches an
            ' unset date. Only the first company row is read.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = temprec10.Fields("yearfrom").Value
                Call cdt1.AddDays(-1)
                cdt2 = temprec10.Fields("yearto").Value
                Call cdt1.AddDays(1)
                tmpDt = temprec10.Fields("yearfrom").Value
                Call cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 ' added on 11/05/2020 bcs this is overwriting with prev dtpicker value & this messing our filter dates with wrong or prev dates.
                cdt2 = cddt2 ' added on 11/05/2020 bcs this is overwriting with prev dtpicker value & this messing our filter dates with wrong or prev dates.
            End If
            temprec10.Close()
            ' A dialog result of 5 ends the function without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                asdc.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    asdc.Close()
                    Exit Function
                End If
            End If
        End If

        Dim formdate1 As String
        Dim fdate1 As String
        Dim todate1 As String
        Dim todate2 As String

        ' For example, 1 April 2020 becomes "04/01/2020".
        fdate1 = Strings.Format(cdt1, "MM/dd/yyyy")
        todate1 = Strings.Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2


        Dim fyql1 As String
        Dim fyql2 As String
        Dim swhere As String
        Dim swhere2 As String
        Dim sql1 As String
        Dim sql2 As String
        Dim sql3 As String
        Dim t1queryname As String
        Dim t1width As String
        Dim t1order As String
        Dim t2queryname As String
        Dim t2width As String
        Dim t2order As String
        Dim t3queryname As String
        Dim t3width As String
        Dim t3order As String
        Dim frmhead As String

        ' Row 1 is distribution and row 2 is transfer-out. The extype mapping below reads these
        ' rows by position.
        sql1 = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        t1queryname = "SELECT"
        t1width = "3000"
        t1order = "1"
        ' Rows 1 to 5 map to repsl 1 to 5 in this order, so reordering the list changes the report
        ' type.
        sql2 = "|SL|Party Wise,HQtr Wise,Area Wise,HQtr Summary,Area Summary"
        t2queryname = "SELECT"
        t2width = "3500"
        t2order = "1"
        ' Its only row, when ticked, sets repLetterFormat to 1.
        sql3 = "ONLY PARTY SUMMARY"
        t3queryname = "SELECT"
        t3width = "3000"
        t3order = "1"
        frmhead = "Select Invoice Wise Report"
        Call Sk_LoadCusparty(sql1, 1, t1queryname, t1width, t1order, 1, asdc, 0, "", "", sql2, 1, t2queryname, t2width, t2order, 2, asdc, sql3, 1, t3queryname, t3width, t3order, 1, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frmhead, "", "", False)

        Dim extype As Integer
        Dim sb As String
        Dim sc As String
        Dim swhere1 As String
        Dim sa As String
        Dim swhere11 As String
        Dim params As String
        Dim repdesc As String
        Dim repsl As Integer
        Dim x1 As Object
        Dim qu As String
        Dim qf As String
        Dim qu1 As String
        Dim qu11 As String
        Dim qu111 As String
        Dim qu2 As String
        Dim qu1112 As String
        Dim qu1113 As String
        Dim params1 As String
        Dim pcount As Integer
        Dim y1 As Object
        Dim postringin As String
        Dim postringout As String
        Dim tmpCount As Integer
        Dim frmHQ As String
        Dim repLetterFormat As Integer

        ' A rejected dialog ends the function and returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            asdc.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Call MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            asdc.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            asdc.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            asdc.Close()
            Exit Function
        End If

        ' Only distribution ticked gives 1, only transfer-out gives 2, and both or neither gives
        ' 3.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                extype = 3
            Else
                extype = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                extype = 2
            Else
                extype = 3
            End If
        End If

        ' If several rows are ticked, the last one wins. Ticking rows 2 and 4 gives repsl 4. With
        ' none ticked, repsl stays 0.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            repsl = 1
            repdesc = "OutStandingAge Wise [Party Wise]"
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            repsl = 2
            repdesc = "OutStandingAge Wise [HQtr/Party Wise]"
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            repsl = 3
            repdesc = "OutStandingAge Wise [Area/Party Wise]"
        End If
        ' Summaries always set repLetterFormat to 1, whatever was chosen in the third grid.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            repsl = 4
            repLetterFormat = 1
            repdesc = "OutStandingAge Wise [HQtr Summary]"
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
            repsl = 5
            repLetterFormat = 1
            repdesc = "OutStandingAge Wise [Area Summary]"
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            repLetterFormat = 1
        End If

        ' Only HQtr-wise and area-wise reports ask for the HQtr or area names.
        If repsl = 2 Or repsl = 3 Then
            If repsl = 2 Then
                sql1 = "Select districtname As Sname From district order By districtname"
            End If
            t1queryname = "HQtr"
            t1width = "3000"
            t1order = "1"
            If repsl = 3 Then
                sql1 = "Select Areaname As Sname From Area order By Areaname"
            End If
            ' The caption ends as "HQtr/Area Name" for both groupings because this assignment
            ' replaces the earlier one.
            t1queryname = "HQtr/Area Name"
            t1width = "3000"
            t1order = "1"

            frmhead = "Select HQtr/Area Wise Report"
            Call Sk_LoadCusparty(sql1, 0, t1queryname, t1width, t1order, 1, asdc, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frmhead, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                asdc.Close()
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Call MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
                asdc.Close()
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                asdc.Close()
                Exit Function
            End If
            tmpCount = 0
            For x1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x1, 1) = 1 Then
                    tmpCount = 5
                    Exit For
                End If
            Next x1
            For y1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If tmpCount = 0 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y1, 1) = 1 Then
                    If postringin = "" Then
                        ' Embedded quotes are doubled for the SQL IN list. O'Neil becomes
                        ' 'O''Neil', and two names give 'North','South'.
                        postringin = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y1, 2), "'", "''") & "'"
                    Else
                        postringin = postringin & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y1, 2), "'", "''") & "'"
                    End If
                End If
            Next y1
            SK_FrmCusparty.Close()
            qu = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, " & _
                "Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3," & _
                 "Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where " & _
            "area.areaname In (" & postringin & ") And Party.accounttype = (1) Order By Party.Pname"

            ' HQtr filtering matches district.districtname. Area filtering reaches area through
            ' district.areano. Both keep only parties with accounttype 1.
            If repsl = 2 Then
                qu11 = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3," & _
                "Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From District " & _
                "Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno Where district.districtname In (" & postringin & ") And Party.accounttype = (1) Order By Party.Pname"
            End If
            If repsl = 3 Then
                qu11 = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3," & _
                    "Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where " & _
                "area.areaname In (" & postringin & ") And Party.accounttype = (1) Order By Party.Pname"
            End If
        Else
            ' The other groupings list every party with accounttype 1 and apply no HQtr or area
            ' filter.
            qu11 = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3," & _
                "Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From District " & _
                "Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno Where Party.accounttype = (1) Order By Party.Pname"
        End If
        qu2 = qu11

        ' sa, sb and sc each hold 19 entries, one per query column in select order. A column added
        ' to the query needs an entry in all three.
        sa = "P.CODE,PARTY NAME,HQtr,ADDRESS1,ADDRESS2,CITY,STATE,DISTRICT,PINCODE,PHONE1,PHONE2,PHONE3,LST NO,CST NO,DL NO,FAX NO,EMAIL,GROUP UNDER,CONTACT PERSON"
        sb = "1000,3500,2500,3000,3000,2000,2000,2000,2000,1500,1500,1500,2000,2000,2000,2000,2000,2000,3000"
        sc = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"
        frmhead = "Select Party Wise Report"
        Call Sk_LoadCusparty(qu2, 0, sa, sb, sc, 1, asdc, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, frmhead, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            asdc.Close()
            Exit Function
        End If

        ' Here the message is shown and execution falls through to End If. The function then
        ' returns Nothing and no report is run.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Call MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancle")
            asdc.Close()
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                asdc.Close()
                Exit Function
            End If
            ' If no party is ticked, every listed party is taken. Otherwise only the ticked ones
            ' are taken.
            tmpCount = 0
            For x = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(x, 1) = 1 Then
                    tmpCount = 5
                    Exit For
                End If
            Next x
            For y = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If tmpCount = 0 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y, 1) = 1 Then
                    If postringout = "" Then
                        ' This builds a condition such as "Party = 'A' Or Party = 'B'" from column
                        ' 3 of each taken row.
                        postringout = "Party = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y, 3), "'", "''") & "'"
                    Else
                        postringout = postringout & " Or Party = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y, 3), "'", "''") & "'"
                    End If
                    If params = "" Then
                        params = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y, 3), "'", "''") & "'"
                    Else
                        params = params & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(y, 3), "'", "''") & "'"
                    End If
                End If
            Next y
            SK_FrmCusparty.Close()
            ' DispStack is ByVal, so the caller learns the new depth only through retval11.
            ' DispRecord needs at least DispStack+1 rows and 15 columns.
            DispStack = DispStack + 1
            ' Slots 3 to 14 follow the argument order of the report call below. Keep both in step
            ' when adding a value.
            DispRecord(DispStack, 0) = "AS ON DATE|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fdate1
            DispRecord(DispStack, 4) = todate1
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(extype)
            DispRecord(DispStack, 8) = CStr(repsl)
            DispRecord(DispStack, 9) = repdesc
            DispRecord(DispStack, 10) = CStr(repLetterFormat)
            DispRecord(DispStack, 11) = postringin
            DispRecord(DispStack, 12) = qu2
            DispRecord(DispStack, 13) = postringout
            DispRecord(DispStack, 14) = params

            Call Sk_AgewisePartyOut_040210(myform, constring, fdate1, todate1, cdt1, cdt2, extype, repsl, repdesc, _
                 repLetterFormat, postringin, qu2, postringout, params, LoginOperator, RptMenuPath, RptLegend, letterformat)

            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            asdc.Close()
            Return retval11

        End If

    End Function

End Class
