Partial Public Class ReportEssNet
    ''' <summary>
    ''' Picks the period and the selections, records them for back-navigation, then builds the
    ''' report on myform. It returns retval11 only after a report is built. A dialog result of 5, a
    ''' ticked reject box or an empty area list ends it with nothing returned.
    ''' </summary>
    Public Function SaleReportDistrictProductCompanyArea_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any runtime error is skipped, so a failed step leaves its variables unchanged instead of
        ' stopping the report.
        On Error Resume Next
        Dim es As New clsPmsErrorLog
        Dim db3 As ADODB.Connection
        db3 = New ADODB.Connection
        db3.Open(constring)

        ' Clears the caller's grid and captions first, so an earlier report is not left on screen
        ' when the run ends early.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        Dim sql, reportingdate1, reportingdate2, chk As String
        Dim chkdate1, chkdate2 As String
        Dim cscopedate1, cscopedate2 As Date
        Dim ynotexport_report As Boolean
        Dim districtstr, companystr, areastr, productstr As String
        Dim shwareaname As String
        Dim tmpdistrict As String
        Dim tmpproduct As String
        productstr = ""
        tmpproduct = ""
        shwareaname = ""
        companystr = ""
        Dim cntarea, cntproduct, chkproduct As Integer
        Dim rs4 As ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rs4 = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs4.Open(sql, db3, 3, -1)
            ' A time-of-day-only midnight value counts as no date, and the company's
            ' yearfrom/yearto are used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs4.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs4.Fields("yearto").Value
                cdt1.AddDays(1)
                cscopedate1 = rs4.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs4.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then
                db3.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    db3.Close()
                    Exit Function
                End If
            End If
        End If


        ' Month first, then day, then a four-digit year; these strings are both stored and passed
        ' on.
        reportingdate1 = Format(cdt1, "MM\/dd\/yyyy")
        reportingdate2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim sqlarea, sqlarea1, sqlarea2, sqlproduct, sqlproduct1, sqlproduct2, sqlproduct3 As String
        sql = "SELECT areaname,areano from area order by areaname"
        sqlarea1 = "1,1"
        sqlarea2 = "3000,1000"
        sqlarea = "Area Name,Code"

        sqlproduct = "SELECT pname,pcode from party where accounttype=2 order by pname"
        sqlproduct1 = "Company Name,Code"
        sqlproduct2 = "3000,1000"
        sqlproduct3 = "Company Name,Code"
        chk = "Select Invoice Type Area Company Wise "

        Sk_LoadCusparty(sql, 0, sqlarea, sqlarea2, sqlarea1, 1, db3, 0, "", "Group By Company", sqlproduct, 0, sqlproduct3, sqlproduct2, tmpdistrict, 1, db3, "|SL|Sale,Transfer Out", 1, "", "3000", "1", 1, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, chk, "", "", False)

        Dim i As Object, tmparea1 As Integer
        Dim calcresult As Object
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            db3.Close()
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
                db3.Close()
                Exit Function
            End If
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' A 1 in column 1 marks a ticked row. Column 3 codes are joined with commas (codes
                ' 4 and 9 give "4,9"), and only the first ticked name is kept.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If companystr = "" Then
                        companystr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        companystr = companystr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    cntarea = cntarea + 1
                    If cntarea = 1 Then
                        shwareaname = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                    End If
                End If
            Next i
            ' With nothing ticked, every row's code is used and shwareaname stays empty.
            If cntarea = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If companystr = "" Then
                        companystr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        companystr = companystr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                Next i
            End If
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If productstr = "" Then
                        productstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        productstr = productstr & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    cntproduct = cntproduct + 1
                    If cntproduct = 1 Then
                        tmpproduct = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                    End If
                End If
            Next i
            ' As above: with no company ticked, all are included and tmpproduct stays empty.
            If cntproduct = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If productstr = "" Then
                        productstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        productstr = productstr & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                Next i
            End If
            ' 1 when only the first type is ticked, 2 when only the second, 3 when both or
            ' neither.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                chkproduct = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                chkproduct = 2
            End If
            If (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0) Then
                chkproduct = 3
            End If

            ynotexport_report = SK_FrmCusparty.Check1.Checked

            ' Closed only after every value has been read from the picker.
            SK_FrmCusparty.Close()
            ' Pushes one row onto the back-navigation stack. DispRecord needs a row at the new
            ' index and at least 13 columns, and this column order is the one stored for that row.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Area Company Wise Summary|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = reportingdate1
            DispRecord(DispStack, 4) = reportingdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(ynotexport_report)
            DispRecord(DispStack, 8) = CStr(chkproduct)
            DispRecord(DispStack, 9) = productstr

            DispRecord(DispStack, 10) = companystr
            DispRecord(DispStack, 11) = shwareaname
            DispRecord(DispStack, 12) = tmpproduct


            SaleReportDistrictProductCompanyArea(myform, constring, reportingdate1, reportingdate2, cdt1, cdt2, ynotexport_report, chkproduct, productstr, companystr, shwareaname, tmpproduct, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 must already exist. It is reused, with key "1" holding the stack depth and
            ' key "2" the records, since DispStack is passed by value.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            db3.Close()
            Return retval11
        End If
    End Function
End Class
