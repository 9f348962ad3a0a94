Partial Public Class ReportEssNet

    ''' <summary>
    ''' Resolves the date range, shows the selection form, pushes an entry onto the display stack
    ''' and runs the report. Returns the shared retval11 with key "1" holding the new stack position
    ''' and key "2" holding the records.
    ''' </summary>
    Function RG_OrderInBillCopyProductWise_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any statement that raises an error is skipped and execution continues at the next line.
        On Error Resume Next
        Dim newconn As New ADODB.Connection
        newconn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2
        Dim lblno
        Dim idt1, idt2, cols1, ccy, valitem As String
        Dim NetBalance As Double

        Dim COL1, COL2, col3, col4, col5, col6, col7, col8, col9, col10, col11, col12 As String
        Dim copysingle, copytotal, bilcopyprod, billcopyparty, valuewise, prodwise, prdcost, qty, newrows, rws, billcopy, Billcopyprdwise, subqty As String
        Dim partycode, productcode, filtercols, orderfiltercol, orderfiltervalues
        Dim a1, sdt1, rs, rs1, newrs As ADODB.Recordset
        Dim sdt As Date
        Dim ss, ss1, newss As String

        If UseReportDateUniv = False Then
            Dim cds, chkcds As Boolean
            Dim sprefix As String

            a1 = New ADODB.Recordset
            ss = "SELECT yearfrom, yearto,prefix From company"

            a1.Open(ss, newconn, ADODB.CursorTypeEnum.adOpenStatic)

            ' A Date with no date part prints as "12:00:00 AM", so that value counts as unset and
            ' the company year is used.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = a1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = a1.Fields("yearto").Value
                cdt1.AddDays(1)
                sdt = a1.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            a1.Close()

            ' A dialog result of 5 ends the function without running a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                newconn.Close()
                Exit Function

            End If

        Else
            ' With the universal report date, the dialog appears only when a date is unset.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    newconn.Close()
                    Exit Function

                End If
            End If
        End If


        Dim date1, date2 As String
        ' The dates are passed on as month-first, zero-padded strings.
        date1 = Format(cdt1, "MM'/'dd'/'yyyy")
        date2 = Format(cdt2, "MM'/'dd'/'yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim itemselquery, itmquery, partyselquery, partyquery As String
        Dim itmhead, partyhead, itmsize, partysize, prtitmsel, prttitle As String


        ' Each list holds comma-separated values, one per column. The party list offers only
        ' accounttype 1.
        partyselquery = "SELECT pname,pcode from party where accounttype=1 order by pname"
        partyquery = "1,1"
        partysize = "3000,1000"
        partyhead = "PARTY,CODE"
        itemselquery = "SELECT pname,pno1 from product order by pname"
        itmquery = "1,1"
        itmsize = "3000,1000"
        itmhead = "PRODUCT,CODE"
        prttitle = "Select Invoice Type / Party / Product Wise Report"

        Dim invtyp
        Dim incc As Integer
        Dim prtval, nprtval, proval, pronval As String
        Dim i
        Dim j, k As Integer


        Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, newconn, 0, "", "", partyselquery, 0, partyhead, partysize, partyquery, 1, newconn, itemselquery, 0, itmhead, itmsize, itmquery, 1, newconn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, prttitle, "", "", False)


        ' A rejected selection jumps to LLene, so nothing is pushed or returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo LLene
        End If
        ' A single row means the grid has no option rows, so the report is not run.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            newconn.Close()
            Exit Function
        Else
            ' Order type is 0 when nothing is ticked, 1 for row 1 and 2 for row 2. If both rows
            ' are ticked, 2 wins.
            valuewise = 0

            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                valuewise = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                valuewise = 2
            End If

            '-----Bill Copy Party
            incc = 0
            ' Ticked column-3 codes are joined with commas, for example "P01,P07". If nothing is
            ' ticked, every row's code is used.
            prtval = ""
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If prtval = "" Then
                        prtval = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        prtval = prtval & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    incc = incc + 1
                End If
            Next
            If incc = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If prtval = "" Then
                        prtval = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        prtval = prtval & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                Next
            End If

            '-------------------------------------

            '----------Bill Copy Product
            incc = 0
            proval = ""
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                    If proval = "" Then
                        proval = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        proval = proval & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                    incc = incc + 1
                End If
            Next
            If incc = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If proval = "" Then
                        proval = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        proval = proval & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                Next
            End If

        End If
        ' The form is closed only after all three grids have been read.
        SK_FrmCusparty.Close()

        ' Slot layout: 0 title, 1 form, 2 connection, 3-4 formatted dates, 5-6 dates as text, 7
        ' order type, 8-9 party and product codes.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Pending Order Product Wise" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring

        DispRecord(DispStack, 3) = date1
        DispRecord(DispStack, 4) = date2

        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)

        DispRecord(DispStack, 7) = valuewise
        DispRecord(DispStack, 8) = prtval
        DispRecord(DispStack, 9) = proval

        RG_OrderInBillCopyPrdWise_Original(myform, constring, date1, date2, cdt1, cdt2, valuewise, prtval, proval, LoginOperator)

        ' retval11 is shared across calls and is cleared first, so only this call's values are
        ' returned.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        newconn.Close()
        Return retval11

LLene:
        newconn.Close()

    End Function
End Class
