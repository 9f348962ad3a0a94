Option Strict Off
Option Explicit On


Imports ADODB

Partial Public Class ReportEssNet


    Public Function Sk_CollectionCompanyWise_MAIN_Original27032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution continues; a failed open or company
        ' query shows the error and ends the method.
        On Error Resume Next
        Dim objerr As New clsPmsErrorLog
        Dim DbSk1 As New ADODB.Connection
        Dim DbSk1Rs As ADODB.Recordset

        DbSk1.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim DStr1, DispStr1, ColStr1, jvstr, EXSTR1, EXSTR2, EXSTR3, EXSTR4, DispDateStr1, DispDateStr2, DispValStr1, DispValStr2, REPORTSTR1 As String
        Dim oprtcnt, cnt, RepID, retcount As Integer
        Dim OcrDate As Date
        If UseReportDateUniv = False Then
            DbSk1Rs = New ADODB.Recordset
            REPORTSTR1 = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            DbSk1Rs.Open(REPORTSTR1, DbSk1, CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                GoTo PMSEXITSECTION
            End If
            ' With Option Strict Off, "12:00:00 AM" converts to the default Date, so an unset
            ' Date counts as missing and the company year range is used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = DbSk1Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = DbSk1Rs.Fields("yearto").Value
                cdt1.AddDays(1)
                OcrDate = DbSk1Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            DbSk1Rs.Close()

            ' A dialog result of 5 ends the method before any report runs.
            If Sk_CallDateDialog(constring, 0) = 5 Then

                GoTo PMSEXITSECTION
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo PMSEXITSECTION
                End If
            End If
        End If
        ' The dates are fixed to month-first text, for example 04/01/2020.
        DispDateStr1 = Format(cdt1, "MM/dd/yyyy")
        DispDateStr2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        DStr1 = ""
        DStr1 = "|SL|SALE, TRANSFEROUT"
        DispStr1 = "Select type"
        DispValStr1 = "2000"
        DispValStr2 = "1"
        ColStr1 = "SELECT DISTINCT party.pname,party.pcode FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"
        EXSTR1 = "3500,1500"
        EXSTR2 = "1,1"
        EXSTR3 = "COMPANY,PCODE"
        EXSTR4 = "Select Invoice Type Company Wise Report "
        Sk_LoadCusparty(DStr1, 1, DispStr1, DispValStr1, DispValStr2, 1, DbSk1, 0, "", "By Collection Date", ColStr1, 0, EXSTR3, EXSTR1, EXSTR2, 1, DbSk1, "SHOW OPENING BILL", 1, "", "4000", 1, 2, DbSk1, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, EXSTR4, "", "", False)

        Dim invtype As Integer
        Dim k As Object
        ' A rejected dialog returns Nothing without adding a stack entry.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo PMSEXITSECTION
        End If
        ' Ticking both invoice types or neither gives 3. Ticking only row 1 gives 1, and
        ' ticking only row 2 gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            invtype = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            invtype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            invtype = 2
        End If

        cnt = 0
        ' One row means the grid has only its header and no companies, so the method returns
        ' Nothing.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            GoTo PMSEXITSECTION
        End If
        ' This builds a comma list from column 3 of the ticked rows. For example, ticked rows
        ' holding A01 and B02 give "A01,B02".
        For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 1) = 1 Then
                If jvstr = "" Then
                    jvstr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                Else
                    jvstr = jvstr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                End If
                retcount = retcount + 1
                cnt = cnt + 1
            End If
        Next
        ' If no company is ticked, every company row is used, so jvstr is never empty when
        ' rows exist.
        If cnt = 0 Then
            For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If jvstr = "" Then
                    jvstr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                Else
                    jvstr = jvstr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(k, 3)
                End If
                retcount = retcount + 1
            Next
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            oprtcnt = 1
        Else
            oprtcnt = 0
        End If

        RepID = 0
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            RepID = 1
        End If
        If jvstr = "" Then
            Exit Function
        End If

        If RepID = 1 Then
            ' DispStack is passed ByVal, so this increment stays local. The caller gets the
            ' new depth only through retval11 key "1". Writes into DispRecord do reach the
            ' caller's array.
            DispStack += 1
            DispRecord(DispStack, 0) = "Company Wise Collection Report" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = DispDateStr1
            DispRecord(DispStack, 4) = DispDateStr2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = jvstr
            DispRecord(DispStack, 8) = CStr(invtype)
            DispRecord(DispStack, 9) = WArea1
            DispRecord(DispStack, 10) = D_pwd

            RG_OpCollectionCompWise_Original27032021(myform, constring, DispDateStr1, DispDateStr2, cdt1, cdt2, jvstr, invtype, WArea1, D_pwd)
            GoTo lklklklkl
        End If

        DispStack += 1
        DispRecord(DispStack, 0) = "Company Wise Collection Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = DispDateStr1
        DispRecord(DispStack, 4) = DispDateStr2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = jvstr
        DispRecord(DispStack, 8) = CStr(invtype)
        ' On this path slots 9 and 10 hold oprtcnt and OcrDate, while the RepID path stores
        ' WArea1 and D_pwd there under the same "|PMS|5" tag.
        DispRecord(DispStack, 9) = CStr(oprtcnt)
        ' OcrDate is set only when UseReportDateUniv is False and a date was missing.
        ' Otherwise it stays at the default Date.
        DispRecord(DispStack, 10) = CStr(OcrDate)
        Sk_CollectionCompanyWise_Original27032021(myform, constring, DispDateStr1, DispDateStr2, cdt1, cdt2, jvstr, invtype, oprtcnt, OcrDate, LoginOperator, RptMenuPath, RptLegend, letterformat)

lklklklkl:

        SK_FrmCusparty.Close()
        ' retval11 is reused across calls, so Clear drops the previous result before the new
        ' pair is added.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        DbSk1.Close()
        Return retval11
PMSEXITSECTION:
        SK_FrmCusparty.Close()
        If DbSk1.State <> ObjectStateEnum.adStateClosed Then DbSk1.Close()
        Exit Function
    End Function
End Class
