Imports VB = Microsoft.VisualBasic

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Win32
Imports ADODB
Partial Public Class ReportEssNet
    Public Function K_Disp_ReportSale29Pack_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Every failing statement is passed over, so later steps still run after an earlier one
        ' fails.
        On Error Resume Next

        Dim Err As New clsPmsErrorLog
        Dim rsreport As New ADODB.Connection
        rsreport.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim cbparty As String
        Dim cbsela As String
        Dim tempDataAdd As String
        Dim tempcal As Integer
        Dim convert As String
        Dim cno As Integer
        Dim firstyrfrm As DateTime
        Dim dbselectpara As String
        Dim dbcfield As String
        Dim dbwidth As String
        Dim dbmenu As String
        Dim datewise As String
        Dim opening As String
        Dim detailed As String
        Dim DateFrom As String
        Dim DateTo As String


        Dim rssubtype As New ADODB.Recordset
        'Find Date Setting 
        cdt1 = cddt1
        cdt2 = cddt2
        Dim rsyear As ADODB.Recordset
        If UseReportDateUniv = False Then
            'set date
            rsyear = New ADODB.Recordset
            Dim stryear As String
            stryear = "SELECT yearfrom, yearto,prefix From company"
            rsyear.Open(stryear, rsreport, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A missing or time-only date makes both fall back to the company year. firstyrfrm is
            ' set only here; on every other path it keeps its default value.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsyear.Fields("yearto").Value
                cdt1.AddDays(1)
                firstyrfrm = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsyear.Close()
            ' A return of 5 ends the routine without pushing anything on the stack.
            If Sk_CallDateDialog(constring, 0) = 5 Then rsreport.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then rsreport.Close() : Exit Function
            End If
        End If
        ' The dates are built in MM/dd/yyyy order because the SQL below puts them between #
        ' delimiters, which Jet reads as month first.
        DateFrom = Format(cdt1, "MM/dd/yyyy")
        DateTo = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' dbmenu and dbwidth are set again before each use. The call at 97 therefore passes
        ' "3500,1500" and "1,1" for the type, party and salesman lists alike.
        datewise = "|SL|PENDING, ALL"
        dbcfield = "SELECT TYPE"
        dbwidth = "1,1"
        dbmenu = "2000"
        tempDataAdd = "select distinct party.pname,party.pcode from party right join pack on party.pcode=pack.pcode where pack.invdate between # " & DateFrom & "# and # " & DateTo & "#  order by pname"
        dbselectpara = "SELECT PARTY, PCODE"
        dbmenu = "3500,1500"
        dbwidth = "1,1"
        Dim rsheading As ADODB.Recordset
        Dim chselesman As String
        ' Salesmen are party rows whose pcode matches pack.salespersonno in the date range.
        chselesman = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN pack ON party.pcode=pack.salespersonno where pack.invdate between # " & DateFrom & "# and # " & DateTo & "# ORDER BY party.pname" '4.2
        rsheading = Nothing
        rsheading = New ADODB.Recordset
        rsheading.Open(chselesman, rsreport, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Dim dbselesman As String
        dbselesman = "SELECT SALESMAN, NO"
        dbmenu = "3500,1500"
        dbwidth = "1,1"
        Dim fcsheading As String

        If rsheading.RecordCount > 0 Then
            fcsheading = "Select Invoice Type/ Party/ Salesman Wise "
            SK_LoadCusparty(datewise, 1, dbcfield, opening, detailed, 2, rsreport, 0, "", "SALES MAN WISE REPORT", tempDataAdd, 0, dbselectpara, dbmenu, dbwidth, 1, rsreport, chselesman, 0, dbselesman, dbmenu, dbwidth, 1, rsreport, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, fcsheading, "", "", False)  '5.1
        Else
            fcsheading = "Select Invoice type"
            SK_LoadCusparty(datewise, 1, dbcfield, opening, detailed, 2, rsreport, 0, "", "", tempDataAdd, 0, dbselectpara, dbmenu, dbwidth, 1, rsreport, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, fcsheading, "", "", False)  '5.1
        End If
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel")
            rsheading.Close()
            SK_FrmCusparty.Close()
            rsreport.Close()
            Exit Function
        End If
        ' If the first option row is ticked, only challans with both convert flags at 0 are kept,
        ' with cno 1. The second row keeps all, with cno 0. If neither is ticked, convert stays
        ' empty and cno stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            cno = 1
            convert = " and convert=0 and convert_tout=0 "
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            cno = 0
            convert = " "
        End If

        'Get Party Criteria 
        Dim cnt As Integer
        Dim partycount As Integer
        cnt = 0
        ' A grid holding only its header row ends the routine before anything is pushed on the
        ' stack.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then rsheading.Close() : SK_FrmCusparty.Close() : rsreport.Close() : Exit Function
        For cnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(cnt, 1) = 1 Then
                If cbparty = "" Then
                    cbparty = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(cnt, 3)
                Else
                    cbparty = cbparty & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(cnt, 3)
                End If
                tempcal = tempcal + 1
                partycount = partycount + 1
            End If
        Next
        ' If no party is ticked, every listed party is taken. Codes come from column 3 as a comma
        ' list, so ticking codes 12 and 40 gives "12,40".
        If partycount = 0 Then '2.5.2
            For cnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If cbparty = "" Then
                    cbparty = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(cnt, 3)
                Else
                    cbparty = cbparty & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(cnt, 3)
                End If
                tempcal = tempcal + 1
            Next '2.5.2
        End If
        'Get Salesman Criteria
        Dim IsSalesman As Boolean
        IsSalesman = False
        Dim salecnt As Integer
        salecnt = 0
        ' Salesman filters are read only when salesmen exist in range. Otherwise cbsela stays
        ' empty and IsSalesman stays False.
        If rsheading.RecordCount > 0 Then
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then rsheading.Close() : SK_FrmCusparty.Close() : rsreport.Close() : Exit Function
            For cnt = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(cnt, 1) = 1 Then
                    If cbsela = "" Then
                        cbsela = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(cnt, 3)
                    Else
                        cbsela = cbsela & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(cnt, 3)
                    End If
                    tempcal = tempcal + 1
                    salecnt = salecnt + 1
                End If
            Next
            If salecnt = 0 Then '2.5.2
                For cnt = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If cbsela = "" Then
                        cbsela = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(cnt, 3)
                    Else
                        cbsela = cbsela & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(cnt, 3)
                    End If
                    tempcal = tempcal + 1
                Next
            End If '2.5.2
            If (SK_FrmCusparty.Check1.Checked = True) Then
                IsSalesman = True
            Else
                IsSalesman = False
            End If
        End If


        ' rsheading stays open until here because its RecordCount is read at 95 and again at 145.
        If IsNothing(rsheading) = False Then
            If rsheading.State = ADODB.ObjectStateEnum.adStateOpen = True Then rsheading.Close()
            rsheading = Nothing
        End If

        ' The form closes only after all three of its grids have been read.
        SK_FrmCusparty.Close()

        ' DispRecord needs room for the new depth in its first dimension. Columns 1 to 12 follow
        ' the argument order of the report call at 197.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Report Pack Challan Sale, Sale Bill Wise |PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = DateFrom
        DispRecord(DispStack, 4) = DateTo
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = cbparty
        DispRecord(DispStack, 8) = convert
        DispRecord(DispStack, 9) = CStr(cno)
        DispRecord(DispStack, 10) = cbsela
        DispRecord(DispStack, 11) = CStr(IsSalesman)
        DispRecord(DispStack, 12) = CStr(firstyrfrm)
        K_Disp_ReportSale29Pack(myform, constring, DateFrom, DateTo, cdt1, cdt2, cbparty, convert, cno, cbsela, IsSalesman, firstyrfrm, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' retval11 is reused across calls, so it is cleared first. Key "1" carries the new depth
        ' and key "2" the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        rsreport.Close()
        Return retval11
    End Function
End Class
