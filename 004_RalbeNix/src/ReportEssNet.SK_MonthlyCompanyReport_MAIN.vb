Imports ADODB

Partial Public Class ReportEssNet


    Public Function SK_MonthlyCompanyReport_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Every failing statement from here on is skipped, so later steps run with whatever values
        ' were left behind, and the report can still be drawn from partial input.
        On Error Resume Next
        Dim pname, pcode, pvalue, wherepvalue As String
        Dim i, cnt As Integer
        Dim cncode, cnnarr() As Object
        Dim rstcn As Recordset
        Dim mylog As New clsPmsErrorLog
        Dim connection As New Connection
        connection.Open(constring)
        Dim max As Integer
        Dim yearfrom, yearto As String, datebeg As Date
        Dim tmps As String
        Dim rs As Recordset
        Dim dt1, dt2 As Date
        Dim iType As Integer

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        tmps = ""
        max = Nothing
        cnnarr = Nothing
        cncode = Nothing
        '----------------
        If UseReportDateUniv = False Then

            Dim CallDateDiag As Boolean = True
            rs = New Recordset
            tmps = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(tmps, connection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A Date left at its default compares equal to "12:00:00 AM". In that case the
            ' company's yearfrom and yearto replace the passed dates.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(+1)
                datebeg = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A result of 5 from the date dialog ends the function with no report, and Nothing is
            ' returned.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                connection.Close()
                Exit Function
            End If
        Else
            ' With UseReportDateUniv set, the dialog appears only when a passed date is unset.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    connection.Close()
                    Exit Function
                End If
            End If
        End If
        '----------------

        Dim F_FromDate, F_ToDate As String

        ' These strings are month-first whatever the culture. For example, 1 April 2023 becomes
        ' "04/01/2023".
        F_FromDate = Format(cdt1, "MM/dd/yyyy")
        F_ToDate = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        '''''For Date Header''''''''''''''''''
        Dim tempdate, tempdate1, tempdate2 As String
        Dim prevyear As Integer
        Dim currentyear As Integer
        Dim k As Integer
        Dim m As Integer
        Dim i1 As Integer
        tempdate1 = Nothing
        tempdate = ""
        Dim mydt1, mydt2 As Date
        mydt1 = cdt1.Date
        mydt2 = cdt2.Date
        ' Builds one comma-separated "MMM yy" header per calendar month, stepping from the start
        ' day. For example, 15 Apr 2023 to 10 Jun 2023 gives "Apr 23,May 23", because 15 Jun is
        ' past the end. If the start is after the end, the list stays empty.
        Do Until mydt1 > mydt2
            If tempdate = "" Then
                tempdate = Format(mydt1, "MMM yy")
            Else
                tempdate = tempdate & "," & Format(mydt1, "MMM yy")
            End If
            mydt1 = DateAdd("m", 1, mydt1)
        Loop

        '''''''''''''''''''''''''''

        pcode = "Select Distinct Party.Pname As Pname, PARTY.PCODE From Party INNER JOIN Product On Party.Pcode = Product.Company Order By Party.Pname"
        pname = "4500,1000"
        pvalue = "SELCT COMPANY, PCODE"
        wherepvalue = "1,1"

        Dim retst2 As String
        Dim retst3 As String
        Dim rst2 As Recordset
        Dim rst3 As Recordset
        Dim rs2 As Recordset
        Dim rssum As Recordset
        Dim sumamt As Double
        Dim amt As String
        '----------

        tempdate1 = "|SL|SALE, TRANSFEROUT"
        retst3 = "Select type"
        retst2 = "2000"
        Dim retst2wid As String
        retst2wid = "1"
        '----------

        Dim ShowColumns As String
        Dim fieldnames As String
        Dim fieldwidths As String
        Dim fieldtypes As String
        Dim hiddenfieldnames As String
        Dim hiddenfieldwids As String
        Dim hiddenfieldtypes As String
        Dim cnt22 As Integer
        Dim f1, f2, f3 As String


        Dim SoHOW1 As Integer

        f1 = "SELECT MONTH"
        f2 = retst2
        f3 = retst2wid

        ShowColumns = "SELCT COMPANY, PCODE"
        fieldnames = "4500,1000"

        fieldtypes = "1,1"

        retst3 = "Select type"
        retst2 = "2000"
        retst2wid = "1"

        Dim retst2nu As String
        retst2nu = "1"
        Dim retst21 As String
        Dim retst212 As String
        Dim retst213 As String


        Dim retst221 As String
        Dim retst222 As String
        Dim retst223 As String
        Dim retst31 As String
        Dim retst32 As String

        Dim retst212wid As String
        Dim retst212nu As String
        Dim retst212bln As Boolean

        Dim retst31nu As String
        Dim retst31wid As String
        Dim retst32nu As String
        Dim retst32wid As String

        Dim vpcode As String
        Dim TYP As String
        Dim mytyp As String
        Dim frm As String
        Dim tt, t1, t2, ss1 As String
        Dim I11, D1, K1, L1, c1, c2 As Integer
        Dim mymoy As String

        Dim F1Checked As Boolean
        Dim F2Checked As Boolean
        Dim F3Checked As Boolean
        Dim F4Checked As Boolean
        Dim F5Checked As Boolean
        Dim F6Checked As Boolean
        Dim F7Checked As Boolean
        Dim F8Checked As Boolean
        Dim F9Checked As Boolean


        Dim cnt1 As Integer
        Dim cnt2 As Integer
        Dim retst22 As String
        ' Opens the month, company and type picker. A ticked cbCheckReject ends the function
        ' without a report.
        Sk_LoadCusparty(tempdate, 1, f1, f2, f3, 1, connection, 0, "", "", pcode, 0, pvalue, pname, wherepvalue, 1, connection, tempdate1, 1, retst3, retst2, retst2nu, 1, connection, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice type/Mo Company Wise", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            connection.Close()
            Exit Function
        End If



        Dim c As Integer
        Dim cnt11 As Integer
        Dim arr11(), stnames11 As String
        Dim flag1 As Boolean

        Dim iCnt As Integer
        Dim iCn1t As Integer


        Dim darr() As Object, dstr1 As String
        Dim nos11 As Integer
        Dim i11t As Object


        iCnt = 0
        iCn1t = 0

        ' The array is sized one past the grid's row count, which is more slots than the data rows
        ' can fill.
        ReDim darr(SK_FrmCusparty.MSHFlexGrid1.rows)

        ' A single row is only the header, so there is no company to report.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            SK_FrmCusparty.Close()
            connection.Close()
            Exit Function
        End If

        ' Column 1 holds 1 for a ticked row. Column 2 values are single-quoted and comma-joined
        ' into dstr1, e.g. 'X','Y'.
        For i11t = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 1)) = 1 Then
                'fetch the linename
                If dstr1 = "" Then
                    dstr1 = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2) & "'"
                Else
                    dstr1 = dstr1 & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2) & "'"
                End If
                nos11 = nos11 + 1
                darr(iCnt) = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2)
                iCn1t += 1
                iCnt = iCnt + 1
            End If
        Next
        'end

        If iCnt = 0 Then
            For i11t = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
                If dstr1 = "" Then
                    dstr1 = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2) & "'"
                Else
                    dstr1 = dstr1 & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2) & "'"
                End If
                nos11 = nos11 + 1
                darr(iCnt) = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i11t, 2)
                iCn1t += 1
                iCnt = iCnt + 1
            Next
        End If

        '''''
        iCnt = 0

        If SK_FrmCusparty.MSHFlexGrid2.rows = 1 Then
            SK_FrmCusparty.Close()
            connection.Close()
            Exit Function
        End If

        ' Column 3 values are joined unquoted, with commas.
        For i11t = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i11t, 1)) = 1 Then
                'fetch the linename
                If retst31 = "" Then
                    retst31 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i11t, 3)
                Else
                    retst31 = retst31 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i11t, 3)
                End If
                nos11 = nos11 + 1
                iCnt = iCnt + 1
            End If
        Next
        'end

        If iCnt = 0 Then
            For i11t = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
                If retst31 = "" Then
                    retst31 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i11t, 3)
                Else
                    retst31 = retst31 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i11t, 3)
                End If
                nos11 = nos11 + 1
            Next
        End If
        If retst31 = "" Then
            SK_FrmCusparty.Close()
            connection.Close()
            Exit Function
        End If

        '-------for type---------------
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1)) = 1 Or (CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1)) = 0) Then
            SoHOW1 = 3
        Else
            If CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1)) = 1 Then
                SoHOW1 = 1
            Else
                If CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1)) = 1 Then
                    SoHOW1 = 2
                End If
            End If
        End If

        ' On the normal path, the picker is closed after all three grids have been read.
        SK_FrmCusparty.Close()
        ' This stack slot keeps every argument of the report call so it can be run again later.
        ' Columns 0 to 12 must stay in the order the reader of DispRecord expects.
        DispStack += 1
        DispRecord(DispStack, 0) = "Comparative Analysis,Company Wise (Monthly)|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = F_FromDate
        DispRecord(DispStack, 4) = F_ToDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = dstr1
        DispRecord(DispStack, 8) = retst31
        DispRecord(DispStack, 9) = CStr(SoHOW1)
        DispRecord(DispStack, 10) = darr
        DispRecord(DispStack, 11) = CStr(iCn1t)
        DispRecord(DispStack, 12) = CStr(datebeg)
        SK_MonthlyCompanyReport(myform, constring, F_FromDate, F_ToDate, cdt1, cdt2, dstr1, retst31, SoHOW1, darr, iCn1t, datebeg, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 is not created here. The caller gets the new stack index under "1" and the
        ' record array under "2".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        'Book Closing
        connection.Close()

        'Release Objects
        connection = Nothing

        'Return

        Return retval11
    End Function

End Class
