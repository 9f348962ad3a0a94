Imports System.Data.SqlClient
Imports ADODB
Partial Public Class ReportEssNet
    Public Function AgeOutParty_MAIN_Fast(myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        AgeOutParty_MAIN_Fast = AgeOutParty_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function
    Public Function AgeOutParty_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                               ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim objpmserror As New clsPmsErrorLog
        Dim condb As New ADODB.Connection
        condb.Open(constring)
        If condb.State <> ObjectStateEnum.adStateOpen Then
            MsgBox("Unable to open the database connection.")
            Exit Function
        End If
        With myform
            .mshflexgrid1.rows = 0
            .mshflexgrid1.cols = 0
            .Label3.Text = ""
            .Text = ""
        End With
        Dim strsql, dtfrom, dtto, usedt1 As String
        Dim ptcode As String = ""
        Dim tdcscode As String = "0"
        Dim cc As Integer
        cdt1 = cddt1 : cdt2 = cddt2
        Dim withcat As Long
        Dim retval As Integer
        Dim chapter As String
        Dim ccount As Integer : Dim mval As Integer : Dim userep As Integer
        Dim usecolby As Integer
        Dim yrrs As ADODB.Recordset
        Dim F1 As Integer, totincol As Integer
        Dim yrfrom As Date
        If UseReportDateUniv = False Then
            yrrs = New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            yrrs.Open(strsql, condb, ADODB.CursorTypeEnum.adOpenStatic)
            If yrrs.State <> ObjectStateEnum.adStateOpen Then
                MsgBox("Unable to read the company year.")
                condb.Close()
                Exit Function
            End If
            ' A Date that was never set displays as "12:00:00 AM", so that value counts as no date
            ' given, and the company's financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = yrrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = yrrs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' yrfrom is only set on this path. Everywhere else it stays the default Date and
                ' is passed on as that.
                yrfrom = yrrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            yrrs.Close()
            ' The date dialog is shown even when dates were passed in. A return of 5 ends the
            ' report with no output and nothing returned.
            retval = Sk_CallDateDialog(constring, 0)
            If retval = 5 Then
                condb.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                retval = Sk_CallDateDialog(constring, 0)
                If retval = 5 Then
                    condb.Close()
                    Exit Function
                End If
            End If
        End If
        dtfrom = Format(cdt1, "MM/dd/yyyy")
        dtto = Format(cdt2, "MM/dd/yyyy")
        Dim adjdate As Integer : Dim withbox As Integer
        usedt1 = Format(cdt1, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2
        withcat = 1
        usecolby = 1
        chapter = "OUTSTANDING PARTY"
        Dim companystr As String
        companystr = ""
        Dim headerstr As String
        headerstr = "OUTSTANDING PARTY   FROM : " & dtfrom & " , TO : " & dtto
        Dim ptname As String = ""
        adjdate = 1
        ' Only parties with accounttype 1 are offered for selection.
        strsql = "SELECT DISTINCT(party.pname),party.pcode FROM party where accounttype=1 order by pname"
        Dim tdcscode1 As String = ""
        Dim tdcscode2 As String = ""
        Dim tdcscode3 As String = ""
        Dim tdcscode4 As String = ""
        Dim tdcscode5 As String = ""
        Dim colhead As String
        colhead = "PARTY NAME,PARTY PCODE"
        Dim colwid As String
        colwid = "3000,2000"
        Dim colalign As String
        colalign = "1,1"
        Dim paramstr As String
        Dim rptcaption11 As String
        paramstr = "SHOW COLLECTION COL"
        rptcaption11 = "Select Invoice Type Party Wise"
        Call Sk_LoadCusparty(strsql, 0, colhead, colwid, colalign, 1, condb, 0, "", _
        "EFFECTED BY CLEAR DATE", paramstr, 1, "SELECT TYPE", "3000", "1", 1, condb, "", 0, "", "", _
        "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rptcaption11, "", "", False)
        Dim selperf As Integer
        ' Ticking reject ends the report with nothing returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo finalline
        End If
        Dim chkcnt As Integer
        Dim totsubdata As Integer
        Dim selcnt As Integer
        selcnt = 0
        chkcnt = 0
        ' A single row is just the header, which means there are no parties to report.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            GoTo finalline
        End If
        ' A 1 in column 1 marks a ticked row, and column 3 holds its pcode. The codes are joined
        ' with commas, for example "P1,P3".
        For cc = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cc, 1) = 1 Then
                If ptcode = "" Then
                    ptcode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cc, 3)
                Else
                    ptcode = ptcode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cc, 3)
                End If
                totsubdata = totsubdata + 1
                selcnt = selcnt + 1
            End If
        Next
        ' If nothing is ticked, every listed party is reported.
        If selcnt = 0 Then
            For cc = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If ptcode = "" Then
                    ptcode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cc, 3)
                Else
                    ptcode = ptcode & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cc, 3)
                End If
                totsubdata = totsubdata + 1
            Next
        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            userep = 1
        Else
            userep = 0
        End If
        ' The first row of the second grid picks the report: 1 runs NK_AgeOutParty, anything else
        ' runs AgeOutParty.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            withbox = 1
        Else
            withbox = 0
        End If
        ' Every value is read from the selection form before it is closed.
        SK_FrmCusparty.Close()
        If ptcode = "" Then GoTo finalline
        If withbox = 1 Then
            ' Both branches write the same history row. Slot 0 is the title, and slots 3 to 9
            ' repeat the arguments passed to the report call.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "OutStandingAge Party Wise|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = usedt1
            DispRecord(DispStack, 4) = dtto
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ptcode
            DispRecord(DispStack, 8) = CStr(userep)
            DispRecord(DispStack, 9) = CStr(yrfrom)
            NK_AgeOutParty(myform, constring, usedt1, dtto, cdt1, cdt2, ptcode, userep, yrfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "OutStandingAge Party Wise|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = usedt1
            DispRecord(DispStack, 4) = dtto
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ptcode
            DispRecord(DispStack, 8) = CStr(userep)
            DispRecord(DispStack, 9) = CStr(yrfrom)
            AgeOutParty(myform, constring, usedt1, dtto, cdt1, cdt2, ptcode, userep, yrfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)
        End If
        ' Because DispStack is passed ByVal, the caller only gets the new depth through key "1".
        ' Key "2" holds the history array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        condb.Close()
        AgeOutParty_MAIN = retval11
        Exit Function
finalline:
        condb.Close()
        Exit Function
    End Function
End Class
