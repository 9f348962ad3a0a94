Imports ADODB

Partial Public Class ReportEssNet


    Function MR_SaleOrderChalan_Fast(ByVal myform As Object, _
                                    ByVal constring As String, _
                            ByVal UseReportDateUniv As Object, _
                            ByVal cddt1 As Date, _
                             ByVal cddt2 As Date, _
                            ByVal DispStack As Object, _
                            ByVal DispRecord As Object(,), _
                 ByVal LoginOperator As String, _
                Optional ByVal RptMenuPath As String = "", _
            Optional ByVal RptLegend As String = "", _
            Optional ByVal letterformat As Integer = 0) As Object


        ' Same report with pmsUseFastMode set to True. All other arguments pass through unchanged.
        Return MR_SaleOrderChalan(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)

    End Function


    ''' <summary>
    ''' Asks for the period, then for grouping, parties, products and groups. It records the request
    ''' in DispRecord and builds the order versus challan report. It returns retval11 holding the
    ''' updated stack and records.
    ''' </summary>
    Function MR_SaleOrderChalan(ByVal myform As Object, _
                                    ByVal constring As String, _
                                    ByVal UseReportDateUniv As Object, _
                                    ByVal cddt1 As Date, _
                                     ByVal cddt2 As Date, _
                                    ByVal DispStack As Object, _
                                    ByVal DispRecord As Object(,), _
                                    ByVal LoginOperator As String, _
                                  Optional ByVal RptMenuPath As String = "", _
                                  Optional ByVal RptLegend As String = "", _
                                  Optional ByVal letterformat As Integer = 0, _
                                  Optional ByVal pmsUseFastMode As Boolean = False) As Object

        ' Every runtime error below is skipped and execution carries on with the next statement,
        ' so no exception ever reaches the caller.
        On Error Resume Next


        Dim o As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        ' The grid and captions are cleared first, so output from an earlier report is not left on
        ' screen while the dialogs are open.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""

        myform.text = ""


        Dim i As Integer

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rsc As New ADODB.Recordset

            Dim sql As String

            sql = "SELECT yearfrom, yearto,prefix From company"
            rsc.Open(sql, cn, 3, -1)
            ' If either date is unset, both are taken from the company year range. A value equal
            ' to "12:00:00 AM" counts as unset.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rsc.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsc.Fields("yearto").Value
                cdt1.AddDays(+1)

                Dim lstartdt As Date = rsc.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsc.Close()


            Dim rep As Integer
            ' On this branch the date dialog is always shown. On the other branch it appears only
            ' when a date is unset.
            rep = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the report with no return value.
            If rep = 5 Then
                cn.Close()
                Exit Function
            End If


        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                Dim rep As Integer
                rep = Sk_CallDateDialog(constring, 0)
                If rep = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If

        End If
        Dim cdate1 As String
        Dim cdate2 As String

        ' Month comes before day in these strings. They are passed alongside the Date values
        ' themselves.
        cdate1 = Format(cdt1, "MM/dd/yyyy")
        cdate2 = Format(cdt2, "MM/dd/yyyy")

        ' cddt1 and cddt2 are ByVal, so these assignments change only the local copies.
        cddt1 = cdt1
        cddt2 = cdt2

        Dim pn As Integer = 0
        Dim strname As String


        strname = "Select Group Wise OR Company Wise"
        Call Sk_LoadCusparty("|SL|Group Wise,Comapny Wise", 1, "", "3000", "1", 2, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, strname, "", "", False)
        ' A ticked reject box, or a grid holding only its header row, means nothing was chosen.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            cn.Close()
            Exit Function
        ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        Else
            pn = 0

            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                pn = 1
            End If

            SK_FrmCusparty.Close()

            Dim sql, sql1, sql2 As String
            Dim partyflag, partywidth, partyhead As String
            Dim productflag, productwidth, producthead As String
            Dim groupflag, groupwidth, grouphead As String
            sql = "SELECT pname,pcode from party where accounttype=1 order by pname"
            partyflag = "1,1"
            partywidth = "3000,1000"
            partyhead = "PARTY,CODE"

            sql1 = "SELECT pname,pno1 from product order by pname"
            productflag = "1,1"
            productwidth = "3000,1000"
            producthead = "PRODUCT,CODE"

            sql2 = "SELECT groupname,gno from [group] order by groupname"
            groupflag = "1,1"
            groupwidth = "3000,1000"
            grouphead = "GROUP,CODE"


            strname = "Select Invoice Type/ Party/ Product/ Group wise "
            Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, cn, 0, "", "", sql, 0, partyhead, partywidth, partyflag, 1, cn, sql1, 0, producthead, productwidth, productflag, 1, cn, sql2, 0, grouphead, groupwidth, groupflag, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, strname, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked Then
                cn.Close()
                Exit Function
            ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                cn.Close()
                Exit Function
            End If
            Dim pname1, pname2, groupname As String
            pn = 0
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                pn = 1
            End If


            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                pn = 2
            End If

            Dim selcount As Integer = 0
            pname1 = ""
            ' Column 3 of each ticked row is joined with commas. If no row is ticked, every row is
            ' taken, so an empty selection means all parties.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If pname1 = "" Then
                        pname1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        pname1 = pname1 + "," + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    selcount = selcount + 1
                End If

            Next
            If selcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If pname1 = "" Then
                        pname1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        pname1 = pname1 + "," + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                Next
            End If
            selcount = 0
            pname2 = ""
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                    If pname2 = "" Then
                        pname2 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    Else
                        pname2 = pname2 + "," + SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    End If
                    selcount = selcount + 1
                End If
            Next
            If selcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If pname2 = "" Then
                        pname2 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    Else
                        pname2 = pname2 + "," + SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    End If
                Next
            End If
            selcount = 0
            groupname = ""
            ' Group names come from column 2. Each is wrapped in single quotes with any apostrophe
            ' doubled, so A'B becomes 'A''B', ready for an IN list. Party and product lists are
            ' joined unquoted.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 1) = 1 Then
                    If groupname = "" Then
                        groupname = "'" & Replace(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        groupname = groupname + "," + "'" & Replace(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    selcount = selcount + 1
                End If
            Next
            If selcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If groupname = "" Then
                        groupname = "'" & Replace(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        groupname = groupname + "," + "'" & Replace(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(i, 2), "'", "''") & "'"
                    End If
                Next
            End If
            SK_FrmCusparty.Close()


            ' DispStack is passed ByVal, so the caller sees the incremented count only through
            ' retval11 key "1". Each row stores the title and every input needed to rerun the
            ' report later.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Order IN Report, Order Vs Sale Challan " + "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdate1
            DispRecord(DispStack, 4) = cdate2
            ' Both the formatted strings and the plain date text are stored.
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = pname1
            DispRecord(DispStack, 8) = pname2
            DispRecord(DispStack, 9) = groupname
            ' The worker has no operator argument; it logs the run under Module1.LoginOperator.
            Module1.LoginOperator = LoginOperator
            Call SaleOrderChallan(myform, constring, cdate1, cdate2, cdt1, cdt2, pname1, pname2, groupname, pmsUseFastMode, pn)


            ' retval11 is one shared member that is cleared and refilled on each call, so a result
            ' kept from an earlier call shows the latest values.
            retval11.Clear()
            retval11.Add("1", (DispStack))
            retval11.Add("2", (DispRecord))

            cn.Close()
            Return (retval11)
        End If
    End Function

End Class
