Imports ADODB
Imports Microsoft.VisualBasic

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for dates and selections, records them on the display stack for later redisplay, runs
    ''' the report, and returns the stack depth and records in retval11.
    ''' </summary>
    Public Function MR_DailyProductReport_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, _
    ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, _
    ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim cn As New ADODB.Connection, rs45 As ADODB.Recordset
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.label3.text = "" : myform.text = ""
        Dim tPrefix As String
        Dim tDate1 As String, tDate2 As String, tSelect As Object
        Dim tFromDate As Date
        cdt1 = cddt1 : cdt2 = cddt2

        ' When unset, a date reads as midnight. Without the universal report date, unset dates
        ' fall back to the company year range before the date dialog is shown.
        If UseReportDateUniv = False Then
            rs45 = New ADODB.Recordset
            Dim strRs As String = "SELECT yearfrom, yearto,prefix From company"
            rs45.Open(strRs, cn, CursorTypeEnum.adOpenStatic)
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs45.Fields("yearfrom").Value : cdt1.AddDays(-1)
                cdt2 = rs45.Fields("yearto").Value : cdt1.AddDays(1)
                tFromDate = rs45.Fields("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs45.Close()
            ' A dialog result of 5 abandons the report.
            If Sk_CallDateDialog(constring, 0) = 5 Then GoTo loopout
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then GoTo loopout
            End If
        End If
        ' Month-first format because these strings go into #...# date literals in the group query.
        tDate1 = Format(cdt1, "MM/dd/yyyy") : tDate2 = Format(cdt2, "MM/dd/yyyy")
	    cddt1 = cdt1 : cddt2 = cdt2
	    Dim namt
        namt = 0
	    ' The count is inclusive: 1 to 31 Jan gives 30 + 1 = 31 and passes, while 1 Jan to 1 Feb
	    ' gives 32 and exits.
	    namt=DateDiff(DateInterval.Day,cdt1,cdt2)+1

	    if  namt > 31 then
            MsgBox("Kindly Enter Date Range For Max. 31 days. Exiting!")
            goto loopout
        end if

        ' The group list is the union of groups sold or transferred out within the chosen range.
        Call Sk_LoadCusparty("|SL|Sale,TransferOut", 1, "Select", "3000", "1", 1, cn, 0, "", "Batch Wise", "Select distinct groupname,gno from (" & _
            "SELECT [group].groupname,[group].gno " & _
            "from ((sale left join saledetail on sale.invno=saledetail.invno)left join " & _
            "Product on saledetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname " & _
            "where sale.invdate between #" & tDate1 & "# and #" & tDate2 & "# " & _
            "  union " & _
            "SELECT [group].groupname,[group].gno " & _
            "from ((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join " & _
            "Product on Transferoutdetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname " & _
            "where Transferout.invdate between #" & tDate1 & "# and #" & tDate2 & "# " & _
            ") order by groupname", 0, "Group Name,Code", "3000,1000", "1,1", 1, cn, "|SL|Sort On Prodcuct,Sort On Product No.", 1, "Select Criteria", "3000", "1", 2, cn, "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE", 1, "Select Rate", "2000", "1", 2, cn, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        ' A rejected dialog or an empty first list exits before anything is recorded.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then GoTo loopout
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo loopout
        dim tdivision as integer, tDivisionType as Object
        Dim tcolect As String
        Dim tflat_disc_per As Boolean
        tflat_disc_per = False
        if Sk_FrmCusparty.Check1.Checked = True then
            tflat_disc_per = True
		else
            tflat_disc_per = False
        end if

        ' First entry only gives 1, second only gives 2, and both or neither give 3.
        if  SK_FrmCusparty.MSHFlexGrid1.TextMatrix (1,1) = 1  then
            tdivision=1
        end if
        if SK_FrmCusparty.MSHFlexGrid1.TextMatrix (2,1) = 1 then
            tdivision=2
        end if
        if (SK_FrmCusparty.MSHFlexGrid1.TextMatrix (1,1) = 1 and SK_FrmCusparty.MSHFlexGrid1.TextMatrix (2,1) = 1 ) or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix (1,1) = 0 and SK_FrmCusparty.MSHFlexGrid1.TextMatrix (2,1) = 0 ) then
            tdivision=3
        end if

        Dim i As Object, MCnt As Integer
        MCnt = 0

        if SK_FrmCusparty.MSHFlexGrid2.Rows = 1 then goto loopout
        ' Column 1 holds 1 for a checked row. Checked group names become a quoted list, e.g.
        ' 'A','B'.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If tcolect = "" Then
                    tcolect = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                Else
                    tcolect = tcolect & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                End If
                MCnt = MCnt + 1
            End If
        Next i

        ' With no group checked, every listed group is included.
        If MCnt = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If tcolect = "" Then
                    tcolect = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                Else
                    tcolect = tcolect & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                End If
            Next i
        End If

        tSelect = 1
		If SK_FrmCusparty.MSHFlexGrid3.TextMatrix (1,1) = 1 then tSelect = 1 Else tSelect = 2
        tDivisionType = 1
        ' The first checked row wins, and none checked gives 1.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            tDivisionType = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            tDivisionType = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            tDivisionType = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then
            tDivisionType = 4
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then
            tDivisionType = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(6, 1) = 1 Then
            tDivisionType = 6
        Else
            tDivisionType = 1
        End If
		
        cn.Close()
        SK_FrmCusparty.Close()
        ' DispStack is passed by value, so the caller learns the new depth only through retval11.
        ' Slots 0 to 13 must stay in the order redisplay reads them.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = " Daily Product Report" & "|PMS|" & PmsModuleNumber.PmsMR
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = tDate1
        DispRecord(DispStack, 4) = tDate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(tdivision)
        DispRecord(DispStack, 8) = tcolect
        DispRecord(DispStack, 9) = tPrefix
        DispRecord(DispStack, 10) = CStr(tSelect)
        DispRecord(DispStack, 11) = CStr(namt)
        DispRecord(DispStack, 12) = CStr(tDivisionType)
        DispRecord(DispStack, 13) = tflat_disc_per
        MR_DailyProductReport(myform, constring, tDate1, tDate2, cdt1, cdt2, tdivision, _
        tcolect, tSelect, namt, tDivisionType, tflat_disc_per, LoginOperator, RptMenuPath, RptLegend)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
' Every early exit lands here and returns Nothing without recording anything.
loopout:
        cn.Close()
        SK_FrmCusparty.Close()
        Exit Function
    End Function

End Class
