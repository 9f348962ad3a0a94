Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
	
    ''' <summary>
    ''' Asks for the report dates and options, records them on the display stack and runs the
    ''' matching age-wise builder. Every cancel path ends early and returns Nothing. A finished run
    ''' returns retval11 holding the new stack depth and the record array.
    ''' </summary>
    Public Function Sk_AgewisePartyOut_040210_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		
        ' Any runtime error moves on to the next statement, so a failed open, query or CDbl on a
        ' blank cell does not stop the method.
        On Error Resume Next
		
		Dim cl As Object
        Dim s As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
		
		Dim rs As ADODB.Recordset
		
		Dim DistrictQuery, c1, c3, chkQuery, kstr, djstr, quer, str, ctcho, c4, cc, cf, cg, kstr2 As String
		
		Dim ch, ci, cj, ce As Integer
		
		Dim p As Object
		
		Dim notalw, notalw2 As Boolean
		
		Dim cm As String = ""
		
		Dim c As String
		
		notalw = False
		notalw2 = False
		
		
		cn.Open(constring)
		
		
		' Clears the target grid and captions before any dialog opens, so a cancelled run leaves
		' them blank.
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.Text = ""
		myform.Text = ""
		
        ' Later steps read cdt1 and cdt2, not the parameters.
        cdt1 = cddt1
        cdt2 = cddt2
		
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            str = "SELECT yearfrom, yearto,prefix From company"

            rs.Open(str, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' An unset Date equals the time-only value 12:00:00 AM, which is 1 Jan 0001 at
            ' midnight, so a default date counts as missing here.
            If (VB.IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (VB.IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then
                ' Missing dates fall back to the company's yearfrom and yearto.
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim cdt3 As Date = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()

            ' A return of 5 from the date dialog ends the method with Nothing. On this path the
            ' dialog is always shown.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If

        Else
            If (VB.IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (VB.IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then

                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If


        ' Month-first strings suit the #...# date literals in the SQL below. For example, 5 March
        ' 2021 becomes "03/05/2021".
        chkQuery = Format(cdt1, "MM'/'dd'/'yyyy")
        c1 = Format(cdt2, "MM'/'dd'/'yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim CusPartyRptHdr As String
        DistrictQuery = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"

        Dim areaQuery As String = "SELECT"
        Dim area_width As String = "3000"
        Dim area_sort As String = "1"

        Dim AcRtReportType As String = "|SL|Party Wise,HQtr Wise,Area Wise,HQtr Summary,Area Summary"
        Dim type_query As String = "SELECT"
        Dim type_width As String = "3500"
        Dim type_sort As String = "1"
        Dim acsummary_sale As String = "ONLY PARTY SUMMARY"
        Dim acsummary_sale_query As String = "SELECT"
        Dim acsummary_sale_width As String = "3000"
        Dim acsummary_sale_sort As String = "1"
        CusPartyRptHdr = "Select Invoice Wise Report"

        Sk_ModCusparty.Sk_LoadCusparty(DistrictQuery, 1, areaQuery, area_width, area_sort, 1, cn, 0, "", "", AcRtReportType, 1, type_query, type_width, type_sort, 2, cn, acsummary_sale, 1, acsummary_sale_query, acsummary_sale_width, acsummary_sale_sort, 1, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, CusPartyRptHdr, "", "", False)

        ' A ticked reject box ends quietly. A grid with only its header row shows the cancel
        ' message, and either way the method ends without a return value.
        If SK_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then

            cn.Close()
            Exit Function

        ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            cn.Close()

        ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        Else

            ' ci comes from the first two ticks. Row 1 alone gives 1 and row 2 alone gives 2. Both
            ' ticked or neither ticked gives 3.
            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then
                If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
                    ci = 3
                Else
                    ci = 1
                End If
            Else
                If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
                    ci = 2
                Else
                    ci = 3
                End If
            End If

            ' These checks run in order and each overwrites cj and c, so with several rows ticked
            ' the last ticked row decides. Rows 1-5 follow the order of AcRtReportType.
            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1)) = 1 Then
                cj = 1
                c = "OutStandingAge Wise [Party Wise]"
            End If

            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1)) = 1 Then
                cj = 2
                c = "OutStandingAge Wise [HQtr/Party Wise]"
            End If

            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1)) = 1 Then
                cj = 3
                c = "OutStandingAge Wise [Area/Party Wise]"
            End If

            ' The two summary types always set ce to 1, whatever grid 3 holds.
            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1)) = 1 Then
                cj = 4
                ce = 1
                c = "OutStandingAge Wise [HQtr Summary]"
            End If

            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1)) = 1 Then
                cj = 5
                ce = 1
                c = "OutStandingAge Wise [Area Summary]"
            End If

            ' Ticking "ONLY PARTY SUMMARY" also sets ce. Otherwise ce keeps its default of 0.
            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1)) = 1 Then
                ce = 1
            End If

            ' HQtr and Area runs open a second dialog listing districts or areas to choose from.
            If cj = 2 Or cj = 3 Then
                If cj = 2 Then
                    DistrictQuery = "Select districtname As Sname,districtno From district order By districtname"
                End If

                areaQuery = "HQtr"
                area_width = "3000"
                area_sort = "1"

                If cj = 3 Then
                    DistrictQuery = "Select Areaname As Sname From Area order By Areaname"
                End If
                areaQuery = "HQtr/Area Name"
                area_width = "3000"
                area_sort = "1"

                CusPartyRptHdr = "Select HQtr/Area Wise Report"

                If cj = 2 Then
                    ' Lists only the sale types that have sales for account type 1 in the range. A
                    ' sale still counts when it was cancelled after the end date c1.
                    Dim AcRtReportTypeqry As String = "Select distinct [Saletype].Saletype as stype5,[Saletype].sno From ((sale left join party on sale.pcode=party.pcode)left join partydetail on party.pcode=partydetail.pcode)left join saletype on partydetail.saletype=saletype.sno  Where sale.invdate between #" & chkQuery & "# and #" & c1 & "# and [saletype].saletype<>'' and Party.accounttype = (1) " & _
                                           "And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y' Or Sale.candate > #" & c1 & "#) " & _
                                           "Order By [saletype].saletype"
                    AcRtReportType = "Type,Code"
                    type_width = "3000,800"
                    type_sort = "1,1"
                    Sk_ModCusparty.Sk_LoadCusparty(DistrictQuery, 0, areaQuery, area_width, area_sort, 1, cn, 0, "", "", AcRtReportTypeqry, 0, AcRtReportType, type_width, type_sort, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, CusPartyRptHdr, "", "", False)
                Else
                    Sk_ModCusparty.Sk_LoadCusparty(DistrictQuery, 0, areaQuery, area_width, area_sort, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, CusPartyRptHdr, "", "", False)
                End If


                If SK_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then


                    cn.Close()
                    Exit Function
                ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")

                    cn.Close()
                    Exit Function
                ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    cn.Close()
                    Exit Function
                Else
                    ' ch turns to 5 once any row is ticked. When none is ticked, the next loop
                    ' takes every listed row.
                    ch = 0

                    For cl = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 1)) = 1 Then
                            ch = 5
                            Exit For
                        End If
                    Next

                    For cl = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If ch = 0 Or CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 1)) = 1 Then
                            If djstr = "" Then
                                ' Names are quoted with single quotes doubled for the SQL IN list,
                                ' so A'B becomes 'A''B'.
                                djstr = "'" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 2), "'", "''") & "'"
                            Else
                                djstr = djstr & ",'" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 2), "'", "''") & "'"
                            End If
                            ' kstr2 gathers the column 3 values of the taken rows, unquoted and
                            ' comma-separated.
                            If kstr2 = "" Then
                                kstr2 = SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3)
                            Else
                                kstr2 = kstr2 & "," & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3)
                            End If
                        End If
                    Next cl

                    If cj = 2 Then
                        p = 0
                        ' Sale types are taken only when ticked. With none ticked, cf and cg stay
                        ' empty and p stays 0, because no all-rows fallback applies here.
                        For cl = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                            If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cl, 1)) = 1 Then
                                If cf = "" Then
                                    cf = "Party = '" & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cl, 2) & "'"
                                Else
                                    cf = cf & " Or Party = '" & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cl, 2) & "'"
                                End If
                                If cg = "" Then
                                    cg = SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cl, 3)
                                Else
                                    cg = cg & "," & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cl, 3)
                                End If
                                p = p + 1
                            End If
                        Next cl
                    End If

                    ' HQtr runs skip the party picker below and go to MRV_AgewiseOtherType.
                    If cj = 2 Then
                        notalw = True
                    End If

                    SK_ModCusparty.SK_FrmCusparty.Close()
                    str = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where area.areaname In (" & djstr & ") And Party.accounttype = (1) Order By Party.Pname"

                    If cj = 2 Then
                        ctcho = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno Where district.districtname In (" & djstr & ") And Party.accounttype = (1) Order By Party.Pname"

                    End If
                    If cj = 3 Then
                        ctcho = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From ((Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) Left Join district on Party.Partydistrict = District.Districtno) LEFT JOIN area ON district.areano = area.areano Where area.areaname In (" & djstr & ") And Party.accounttype = (1) Order By Party.Pname"
                    End If

                End If
            Else
                ctcho = "Select Party.Pcode As Pcode,Party.Pname As Party,District.districtname As HQR, Party.Address1 As Ad1 , Party.Address2 As Ad2, Party.city As City,Party.state As State ,District.Districtname As Dist,Party.Pincode As Pin,Party.Phone1 As Ph1,Party.Phone2 As Ph2 , Party.Phone3 As Ph3,Party.bstno as Bstno,Party.cstno As Cstno,Party.dlno As dlno,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , Party.contactperson As Cperson From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno Where Party.accounttype = (1) Order By Party.Pname"
            End If

            ' For HQtr, notalw2 follows ce alone, since the party dialog with its Check1 box is
            ' never shown.
            If cj = 2 And notalw = True Then
                notalw2 = False
                If ce = 1 Then notalw2 = True
            Else
                str = ctcho

                c3 = "P.CODE,PARTY NAME,HQtr,ADDRESS1,ADDRESS2,CITY,STATE,DISTRICT,PINCODE,PHONE1,PHONE2,PHONE3,LST NO,CST NO,DL NO,FAX NO,EMAIL,GROUP UNDER,CONTACT PERSON"

                c4 = "1000,3500,2500,3000,3000,2000,2000,2000,2000,1500,1500,1500,2000,2000,2000,2000,2000,2000,3000"

                cc = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"

                CusPartyRptHdr = "Select Party Wise Report"

                ' The "SHOW PARTY DETAIL" option appears only for the three detailed types when ce
                ' is 1. Its Check1 box sets notalw2 below.
                If (cj = 1 Or cj = 2 Or cj = 3) And ce = 1 Then
                    cm = "SHOW PARTY DETAIL"
                Else
                    cm = ""
                End If

                Sk_ModCusparty.Sk_LoadCusparty(str, 0, c3, c4, cc, 1, cn, 1, "", cm, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, CusPartyRptHdr, "", "", False)

                If SK_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then

                    cn.Close()
                    Exit Function
                ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                    MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancle")

                    cn.Close()
                    Exit Function
                ElseIf SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    cn.Close()
                    Exit Function
                Else
                    ch = 0

                    For cl = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 1)) = 1 Then
                            ch = 5
                            Exit For
                        End If
                    Next cl

                    For cl = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        ' As with the area list, ticking no party means every listed party goes
                        ' into quer.
                        If ch = 0 Or CDbl(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 1)) = 1 Then
                            If quer = "" Then
                                quer = "Party = '" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3), "'", "''") & "'"

                            Else
                                quer = quer & " Or Party = '" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3), "'", "''") & "'"
                            End If
                            If kstr = "" Then
                                kstr = "'" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3), "'", "''") & "'"

                            Else
                                kstr = kstr & ",'" & Replace(SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cl, 3), "'", "''") & "'"
                            End If

                        End If
                    Next cl

                    notalw2 = False
                    If (cj = 1 Or cj = 2 Or cj = 3) And ce = 1 Then
                        If SK_ModCusparty.SK_FrmCusparty.Check1.Checked Then
                            notalw2 = True
                        Else
                            notalw2 = False
                        End If
                    End If
                End If
            End If

            SK_ModCusparty.SK_FrmCusparty.Close()

            ' Each run pushes one record. DispStack must stay inside the first bound of
            ' DispRecord, and the second bound must reach 15.
            DispStack = DispStack + 1
            ' Slots 1-15 hold the builder's first fifteen arguments in call order. kstr2, cg, cf
            ' and notalw are not stored.
            DispRecord(DispStack, 0) = "AS ON DATE" & "|PMS|" & CStr(5)

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = chkQuery
            DispRecord(DispStack, 4) = c1
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(ci)
            DispRecord(DispStack, 8) = CStr(cj)
            DispRecord(DispStack, 9) = c
            DispRecord(DispStack, 10) = CStr(ce)
            DispRecord(DispStack, 11) = djstr
            DispRecord(DispStack, 12) = ctcho

            DispRecord(DispStack, 13) = quer
            DispRecord(DispStack, 14) = kstr
            DispRecord(DispStack, 15) = CStr(notalw2)

            ' notalw is set only for cj = 2, so every other type goes to
            ' MRV_AgewisePartyOut_090421.
            If cj = 2 And notalw = True Then
                MRV_AgewiseOtherType(myform, constring, chkQuery, c1, cdt1, cdt2, ci, cj, c, ce, djstr, ctcho, quer, kstr, notalw2, kstr2, cg, cf, notalw, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                MRV_AgewisePartyOut_090421(myform, constring, chkQuery, c1, cdt1, cdt2, ci, cj, c, ce, djstr, ctcho, quer, kstr, notalw2, kstr2, cg, cf, notalw, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If

            ' retval11 is one field reused on every call. Unless it has been reassigned, a
            ' dictionary returned earlier is this same object and is emptied here.
            retval11.Clear()

            ' Key "1" carries the raised stack depth back to the caller, because DispStack is
            ' passed ByVal. The array in key "2" is the caller's own array.
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End If

    End Function
End Class
