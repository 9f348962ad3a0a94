Imports ADODB
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Function SK_AllPartyOutStandingReportHQRArea_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String,
                                         Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any runtime error moves on to the next statement, so later steps still run after an
        ' earlier one fails.
        On Error Resume Next

        Dim k As New clsPmsErrorLog
        Dim sqlConnection1 As New ADODB.Connection
        sqlConnection1.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        '1)
        Dim captiondata, fieldsdata, includestring, prvblline As String
        Dim selectopt, wrephd, lineopt, billseriesdata, mdfromopt, mdwrephd, mdfilter As String
        Dim mdselectopt, billserieswrephd, billseriesfilter, repcaption As String
        captiondata = "Select HQtr OR Area Wise All Due Days"
        fieldsdata = "|SL|HQtr Wise,|CURP|Area Wise"
        selectopt = "SELECT"
        wrephd = "3000"
        lineopt = "1"

        mdselectopt = "SELECT"
        mdwrephd = "3000"
        mdfilter = "1"
        includestring = "|SL|ALL,|CURP|DUE DAYS WISE,DUE DATE WISE"

        Sk_LoadCusparty(fieldsdata, 1, selectopt, wrephd, lineopt, 2, sqlConnection1, 0, "", "", includestring, 1, mdselectopt, mdwrephd, mdfilter, 2, sqlConnection1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "HQtr/Party Wise Bill-Outstandings", 1, 1, 1, 0, 0, 0, 0, False, captiondata)
        '2)
        Dim mstitemdet, mstitem, linkingdet As String
        Dim mnthoption, hqoption As Integer
        Dim duration, selectedgrp, i, outoption, linkdistpath, minvl, retcityarea As Integer
        Dim areaname As String
        Dim yrsdata As Integer
        Dim Firstcall, Secondcall As String


        ' Rejecting the first dialog, or leaving its grid without data rows, ends the function and
        ' returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            sqlConnection1.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            sqlConnection1.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            hqoption = 1
        Else
            hqoption = 2
        End If

        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            mnthoption = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            mnthoption = 2
        End If

        ' The date-range row is tested last, so when ticked it sets mnthoption to 3 over either
        ' earlier choice. If no row is ticked, mnthoption stays 0.
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1) = 1 Then
            cdt1 = cddt1
            cdt2 = cddt2
            If UseReportDateUniv = False Then
                Dim dtst As ADODB.Recordset
                dtst = New ADODB.Recordset
                prvblline = "SELECT yearfrom, yearto,prefix From company"
                dtst.Open(prvblline, sqlConnection1, 3)
                ' A date that converts to "12:00:00 AM" has no date part and counts as unset. The
                ' company year bounds are used instead.
                If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                    cdt1 = CDate(dtst.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                    cdt2 = CDate(dtst.Fields("yearto").Value)
                    cdt1.AddDays(1)
                    Dim fnyr As Date
                    fnyr = CDate(dtst.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
                dtst.Close()
                ' A dialog result of 5 ends the function without running the report.
                If Sk_CallDateDialog(constring) = 5 Then
                    sqlConnection1.Close()
                    Exit Function
                End If
            Else
                If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                    If Sk_CallDateDialog(constring) = 5 Then
                        sqlConnection1.Close()
                        Exit Function
                    End If
                End If
            End If

            ' firstcall and secondcall are filled only in date-range mode and stay empty
            ' otherwise.
            firstcall = Format(cdt1, "MM/dd/yyyy")
            secondcall = Format(cdt2, "MM/dd/yyyy")
            cddt1 = cdt1
            cddt2 = cdt2
            mnthoption = 3
        End If


        fieldsdata = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        selectopt = "SELECT"
        wrephd = "3000"
        lineopt = "1"
        ' hqoption 1 lists district names as headquarters; any other value lists area names.
        If hqoption = 1 Then
            includestring = "SELECT districtname As Name FROM district Order By districtname"
            mstitemdet = "HQtr Name"
            mstitem = "3000,1,1"
            linkingdet = "1,1,1"
        Else
            includestring = "SELECT areaname As Name FROM area Order By areaname"
            mstitemdet = "Area Name"
            mstitem = "3000,1,1"
            linkingdet = "1,1,1"
        End If

        mdfromopt = "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDING JOURNAL"

        mdselectopt = "SELECT"
        mdwrephd = "3000"
        mdfilter = "1"

        billserieswrephd = "3000"
        billseriesfilter = "1"
        billseriesdata = "Select SeriesName From openingbalance union Select SeriesName From BillSeries Order By SeriesName"
        repcaption = "BILL-SERIES"

        If mnthoption = 2 Then
            captiondata = "Select Invoice Type Area Wise Bill-Series"
            Sk_LoadCusparty(fieldsdata, 1, selectopt, wrephd, lineopt, 1, sqlConnection1, 0, "No. Of Due Days: Party Outstandings", , includestring, 0, mstitemdet, mstitem, linkingdet, 1, sqlConnection1, mdfromopt, 1, mdselectopt, mdwrephd, mdfilter, 1, sqlConnection1, billseriesdata, 0, repcaption, billserieswrephd, billseriesfilter, 1, sqlConnection1, "Hqr/Party Wise Bill-Outstandings", 2, 1, 0, 1, 0, 0, 0, False, captiondata)
        Else
            captiondata = "Select Invoice Type HQtr/Area Wise Bill-Series "
            Sk_LoadCusparty(fieldsdata, 1, selectopt, wrephd, lineopt, 1, sqlConnection1, 0, "", , includestring, 0, mstitemdet, mstitem, linkingdet, 1, sqlConnection1, mdfromopt, 1, mdselectopt, mdwrephd, mdfilter, 1, sqlConnection1, billseriesdata, 0, repcaption, billserieswrephd, billseriesfilter, 1, sqlConnection1, "Hqr/Party Wise Bill-Outstandings", 2, 1, 0, 1, 0, 0, 0, False, captiondata)
        End If

        '11A)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            sqlConnection1.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            sqlConnection1.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            sqlConnection1.Close()
            Exit Function
        End If

        Dim billseries As String

        ' A number of days is read only in due-days mode. Val turns non-numeric text into 0.
        If mnthoption = 2 Then
            If SK_FrmCusparty.Text1.Text <> "" Then
                duration = Val(LTrim(RTrim(SK_FrmCusparty.Text1.Text)))
            End If
        End If

        ' Rows 1 and 2 of the first grid both ticked, or both unticked, give 3. Only row 1 gives
        ' 1, only row 2 gives 2.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                outoption = 3
            Else
                outoption = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                outoption = 2
            Else
                outoption = 3
            End If
        End If


        ' If any HQtr/area row (grid 2) is ticked, selectedgrp becomes 5 and the next loop takes only
        ' ticked rows. If none is ticked, it stays 0 and every HQtr/area is taken. With rows A, B, C
        ' and only B ticked, billseries is 'B'; with none ticked it is 'A','B','C'.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                selectedgrp = 5
                Exit For
            End If
        Next i

        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If selectedgrp = 0 Or SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                If billseries = "" Then
                    billseries = "'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) + "'"
                Else
                    billseries = billseries + "," + "'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) + "'"
                End If
            End If
        Next

        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            linkdistpath = 1
        Else
            linkdistpath = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            yrsdata = 1
        Else
            yrsdata = 0
        End If

        For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 1) = 1 Then
                ' minvl is overwritten on each taken row, so it ends as the length of the last
                ' series name taken (grid 4 holds the bill series). A last name of NORTH gives 5.
                minvl = Len(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2))
                If areaname = "" Then
                    areaname = "'" + SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) + "'"
                Else
                    areaname = areaname + "," + "'" + SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) + "'"
                End If
                retcityarea = 1
            End If
        Next

        ' No series ticked means every listed series is used, the same rule as for the HQtrs/areas.
        If retcityarea = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                minvl = Len(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2))
                If areaname = "" Then
                    areaname = "'" + SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) + "'"
                Else
                    areaname = areaname + "," + "'" + SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2) + "'"
                End If
            Next
        End If


        ' 13)
        SK_FrmCusparty.Close()

        ' DispStack is passed ByVal, so this increment is seen by the caller only through retval11
        ' key "1". Columns 0 to 15 keep every argument of the report call so the report can be
        ' rerun.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Outstanding, All Party By Due Days/Date Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = firstcall
        DispRecord(DispStack, 4) = secondcall
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(hqoption)
        DispRecord(DispStack, 8) = CStr(mnthoption)
        DispRecord(DispStack, 9) = CStr(duration)
        DispRecord(DispStack, 10) = CStr(outoption)
        DispRecord(DispStack, 11) = CStr(linkdistpath)
        DispRecord(DispStack, 12) = CStr(yrsdata)
        DispRecord(DispStack, 13) = CStr(minvl)
        DispRecord(DispStack, 14) = billseries
        DispRecord(DispStack, 15) = areaname
        SK_AllPartyOutStandingReportHQRArea(myform, constring, firstcall, secondcall, _
                                   cdt1, cdt2, hqoption, mnthoption, duration, outoption, _
                                   linkdistpath, yrsdata, minvl, billseries, areaname, LoginOperator, _
                                   RptMenuPath, RptLegend, letterformat)
        ' retval11 must already exist. It is cleared on every run, so only the latest stack count
        ' and record array are returned.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        sqlConnection1.Close()
        Return retval11

    End Function


End Class
