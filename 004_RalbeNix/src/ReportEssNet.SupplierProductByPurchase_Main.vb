' Builds and runs the Supplier Product By Purchase report. It opens an ADO connection and settles
' the date range in cdt1 and cdt2, either through the date dialog alone or from the company year
' as defaults before that dialog. It then passes four selection lists (suppliers, products,
' purchase type, companies) to Sk_LoadCusparty and reads the choices back from the grids of
' SK_FrmCusparty. Each list becomes a comma-separated code string. The arguments are stored as a
' new DispRecord row, SupplierProductByPurchase runs, and retval11 returns the stack counter and
' record array.
Imports ADODB
Imports System.Object
Imports VB = Microsoft.VisualBasic
Imports RalbeNix.CommonTask

Partial Public Class ReportEssNet

    Function SupplierProductByPurchase_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and the next one runs; only a failed connection open,
        ' company query or report run is shown and ends the method.
        On Error Resume Next
        Dim myole As New clsPmsErrorLog
        Dim adoConn As New Connection
        adoConn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' The caller's grid is emptied before any selection step, so it stays empty when the user
        ' cancels or a list is empty.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        cdt1 = cddt1
        cdt2 = cddt2

        Dim cb, di, Str1, Str2, Str3, Header1, myfindstr As String
        Dim s3, s4, b7 As String
        Dim cname, cftype As String
        Dim tmpsdtfrom As Date


        If UseReportDateUniv Then
            ' A Date compared with "12:00:00 AM" converts that string to the default Date value,
            ' so this test catches a date that was never set.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                ' A dialog result of 5 closes the connection and ends the run without a report.
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    adoConn.Close()
                    Exit Function
                End If
            End If
        Else

            Dim tmprs As New Recordset
            Dim tmpRetStr As String
            Dim tmpsdt1, myedt1, tmpfdt, tmptdt As Date

            ' Only the first company row is read, for its yearfrom and yearto values.
            Str3 = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            tmprs.Open(Str3, adoConn, CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                adoConn.Close()
                Exit Function
            End If
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                ' Unset dates default to the company's year range. tmpsdtfrom keeps the year start
                ' only in this branch and otherwise stays the default Date.
                cdt1 = CDate((tmprs.Fields("yearfrom").Value))
                cdt1.AddDays(-1)
                cdt2 = CDate(tmprs.Fields("yearto").Value)
                cdt1.AddDays(1)
                tmpsdtfrom = CDate((tmprs.Fields("yearfrom").Value))
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            tmprs.Close()
            ' In this branch the date dialog opens even when both dates were supplied, after the
            ' defaults above are in place.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                adoConn.Close()
                Exit Function
            End If
        End If



        ' The invariant culture fixes month/day/year order whatever the machine locale is, which
        ' suits the #-delimited date literals in the queries below.
        cb = cdt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        di = cdt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        cddt1 = cdt1
        cddt2 = cdt2


        ' The supplier list unites parties seen in purchases and in transfers-in within the range.
        ' UNION drops pairs found in both, and RIGHT JOIN keeps codes that have no party row, with
        ' an empty name.
        Str1 = "SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE " + _
       "FROM party RIGHT JOIN PURCHASE ON PURCHASE.pcode=party.pcode " + _
       "WHERE  PURCHASE.SDATE between # " & cb & "# and # " & di & "#  " + _
       "UNION SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE " + _
       "FROM party RIGHT JOIN TRANSFERIN ON TRANSFERIN.pcode=party.pcode " + _
       "WHERE  transferin.sdate between # " & cb & "# and # " & di & "#  " + _
       "ORDER BY PNAME"


        ' s3 gives the list caption and column titles; s4 and b7 each hold one comma-separated
        ' value for each of the two columns.
        s3 = "SELECT SUPPLIER, PCODE"
        s4 = "3500,1500"
        b7 = "1,1"

        Dim xit As String
        xit = "SELECT DISTINCT product.pname, product.pno1 " + _
        "FROM ((PRODUCT RIGHT JOIN purchasedetail ON purchasedetail.pno1=product.pno1)" + _
        "RIGHT JOIN purchase ON PURCHASE.sno=purchasedetail.sno) " + _
        "WHERE PURCHASE.SDATE between # " & cb & "# and # " & di & "#  " + _
        "UNION SELECT DISTINCT product.pname, product.pno1 " + _
        "FROM ((PRODUCT RIGHT JOIN TRANSFERINdetail ON TRANSFERINdetail.pno1=product.pno1)" + _
        "RIGHT JOIN TRANSFERIN ON TRANSFERIN.sno=TRANSFERINdetail.sno)" + _
       "WHERE TRANSFERIN.sdate between # " & cb & "# and # " & di & "# " + _
       "ORDER BY product.pname"


        ' Str3 is reused here for the product list caption now that the company query is done; s4
        ' and b7 keep the same values.
        Str3 = "SELECT PRODUCT, PNO1"
        s4 = "3500,1500"
        b7 = "1,1"


        Header1 = "Select Invoice Type Supplier/ Product/ Company"
        Dim ty1 As String
        Dim ty3 As String
        Dim ty7 As String

        ' The purchase-type list is a fixed two-entry string, not a query, so its grid later has
        ' exactly two data rows.
        ty1 = "|SL|PURCHASE, TRANSFERIN"
        Str2 = "SELECT PURCHASE TYPE"
        ty3 = "2000"
        ty7 = "1"


        Dim c0, c1, c2, c3, c4 As String


        ' The company list holds parties with accounttype 2 that appear as the company of at least
        ' one product.
        c0 = "SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE " + _
            "FROM party RIGHT JOIN product ON product.company=party.pcode WHERE party.accounttype=2 " + _
            "ORDER BY PARTY.PNAME"


        c1 = "SELECT COMPANY, PCODE"
        c2 = "3500,1500"
        c3 = "1,1"


        ' All four lists share one connection and header; the user's choices are read back below
        ' from MSHFlexGrid1 to MSHFlexGrid4.
        Call Sk_LoadCusparty(Str1, 0, s3, s4, b7, 1, adoConn, 0, _
        "", "", xit, 0, Str3, s4, Nothing, 1, adoConn, ty1, 1, Str2, ty3, ty7, 1, adoConn, _
        c0, 0, c1, c2, c3, 1, adoConn, "", 0, 0, 0, 0, 0, 0, 0, False, Header1, "", "", False)


        ' A checked reject box means the user cancelled, so nothing runs.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            adoConn.Close()
            Exit Function
        End If

        Dim s1, s2, s5 As String
        Dim suppliercount, gridrowval, prcount, suppliermode As Integer
        suppliercount = 0

        'Get Company/Supplier
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            ' A grid with only its header row offers nothing to choose from, so no report runs.
            adoConn.Close()
            Exit Function
        Else
            ' Row 0 is the header; a 1 in column 1 marks a ticked row, and column 3 holds its
            ' code.
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(gridrowval, 1) = 1 Then
                    If s1 = "" Then
                        s1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(gridrowval, 3)
                    Else
                        s1 = s1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(gridrowval, 3)
                    End If
                    prcount = prcount + 1
                    suppliercount = suppliercount + 1
                End If
            Next
        End If
        ' Nothing ticked means everything: with codes A, B and C and only B ticked, s1 is "B";
        ' with none ticked, it is "A,B,C".
        If suppliercount = 0 Then
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If s1 = "" Then
                    s1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(gridrowval, 3)
                Else
                    s1 = s1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(gridrowval, 3)
                End If
                prcount = prcount + 1
            Next
        End If
        ' suppliercount is reset so it counts only this grid's ticks for the same all-or-ticked
        ' rule.
        suppliercount = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            adoConn.Close()
            Exit Function
        Else
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(gridrowval, 1) = 1 Then
                    If s2 = "" Then
                        s2 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(gridrowval, 3)
                    Else
                        s2 = s2 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(gridrowval, 3)
                    End If
                    prcount = prcount + 1
                    suppliercount = suppliercount + 1
                End If
            Next
        End If
        If suppliercount = 0 Then
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If s2 = "" Then
                    s2 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(gridrowval, 3)
                Else
                    s2 = s2 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(gridrowval, 3)
                End If
                prcount = prcount + 1
            Next
        End If

        ' A blank product list ends the run, but blank supplier or company lists do not.
        If s2 = "" Then
            adoConn.Close()
            Exit Function
        End If


        suppliercount = 0
        If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
            adoConn.Close()
            Exit Function
        Else
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(gridrowval, 1) = 1 Then
                    If s5 = "" Then
                        s5 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(gridrowval, 3)
                    Else
                        s5 = s5 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(gridrowval, 3)
                    End If
                    prcount = prcount + 1
                    suppliercount = suppliercount + 1
                End If
            Next
        End If
        If suppliercount = 0 Then
            For gridrowval = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If s5 = "" Then
                    s5 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(gridrowval, 3)
                Else
                    s5 = s5 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(gridrowval, 3)
                End If
                prcount = prcount + 1
            Next
        End If

        'Get Supplier Mode
        If (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0) Then
            ' Rows 1 and 2 of the type grid both ticked or both unticked give mode 1; only row 1
            ' gives 2; only row 2 gives 3.
            suppliermode = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            suppliermode = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            suppliermode = 3
        End If
        'End Get Supplier Mode

        SK_FrmCusparty.Close()

        ' Each call adds one record; slot 0 carries the title with "|PMS|5", and slots 1 to 11
        ' keep the report arguments so the run can be repeated from the stack.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report Product, Supplier Product By Purchase" & "|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cb
        DispRecord(DispStack, 4) = di
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = s1
        DispRecord(DispStack, 8) = s2
        DispRecord(DispStack, 9) = CStr(suppliermode)
        DispRecord(DispStack, 10) = s5
        ' Outside the company-year branch this stores the default Date, the same value passed to
        ' the report call.
        DispRecord(DispStack, 11) = CStr(tmpsdtfrom)

        ' Clearing first means only a failure inside the report call is shown here; earlier
        ' skipped errors are ignored.
        Err.Clear()
        Call SupplierProductByPurchase(myform, constring, cb, di, cdt1, cdt2, s1, s2, suppliermode, s5, tmpsdtfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            adoConn.Close()
            Exit Function
        End If

        ' retval11 is cleared and refilled with the new counter under key "1" and the array under
        ' key "2", because DispStack is passed by value and the caller sees the new count only
        ' through this return.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        adoConn.Close()
        Return retval11
    End Function

End Class
