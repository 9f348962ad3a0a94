Imports ADODB
Imports RalbeNix.SK_ModCusparty
Imports RalbeNix.SK_ModGRP
Imports RalbeNix.SK_ModGlobal

Imports RalbeNix.CrystalReportNet.ReportSettings


Partial Public Class ReportEssNet

#Region "PARTY SUMMARY REPORT WITH OPENING"
    Public Function SK_PartySummaryReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim gcn As New clsPmsErrorLog
        Dim acccn As New ADODB.Connection

        acccn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""


        Dim rscom As ADODB.Recordset
        Dim qrycom As String
        Dim date1 As DateTime

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            rscom = New ADODB.Recordset
            qrycom = "SELECT yearfrom, yearto,prefix From company"
            rscom.Open(qrycom, acccn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A date that is not a date, or is only midnight, counts as unset, and the company's
            ' yearfrom and yearto fill the range.
            If (IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM")) Or (IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM")) Then
                cdt1 = rscom!yearfrom
                cdt1.AddDays(-1)
                cdt2 = rscom!yearto
                cdt1.AddDays(1)
                date1 = rscom!yearfrom
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rscom.Close()
            ' A dialog result of 5 ends the function before any report is prepared.
            If Sk_CallDateDialog(constring, 0) = 5 Then acccn.Close() : Exit Function


        Else

            If (IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM")) Or (IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then acccn.Close() : Exit Function
            End If
        End If


        Dim criteria1 As String
        Dim criteria2 As String


        ' Both criteria strings are month first, in the "MM/dd/yyyy" layout.
        criteria1 = Format(cdt1, "MM/dd/yyyy")
        criteria2 = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2



        Dim qstring As String

        Dim Accountselectionstring As String
        Dim Formulaselectionstring As String

        Dim headersource As Integer = 0

        Dim RepOneLine As Integer
        Dim PrtOrderKey As Integer

        Accountselectionstring = "|SL|Sale, Transferout"
        qstring = "select party.pname as party, party.pcode as pcode from party where party.accounttype=1 order by party.pname"


        Formulaselectionstring = "Select Invoice Type Party Wise"

        Call SK_LoadCusparty(Accountselectionstring, 1, "Select Type", "2000", "1", 1, acccn, 0, "", "INCLUDE OPENING AND CLOSING", qstring, 0, "SELECT PARTY", "2000,1000", "1,1", 1, acccn, "WITH PARTY OPENING DETAIL", 1, "SELECT TYPE", "4000", "1", 1, acccn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Formulaselectionstring, "", "", False)

        ' A ticked cbCheckReject means the user cancelled the selection form, so nothing is
        ' recorded or run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            acccn.Close()
            Exit Function
        End If


        Dim w As Object

        Dim ToAccountCode As String


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            acccn.Close()
            Exit Function
        End If
        ' Rows 1 and 2 of the type grid set headersource: both ticked or both unticked gives 3,
        ' only row 1 gives 1, and only row 2 gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then

            headersource = 3

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then

            headersource = 1

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then

            headersource = 2

        End If

        Dim WithPartyOpening As Integer = 0
        Dim Withoutopeningsource As Integer

        ' A party grid holding only its header row has no parties, so no report is run.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then acccn.Close() : Exit Function


        ' Only parties ticked in column 1 are collected, and their codes from column 3 are joined
        ' with commas, for example "P01,P07".
        For w = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 1) = 1 Then
                If ToAccountCode = "" Then
                    ToAccountCode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                Else
                    ToAccountCode = ToAccountCode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                End If
                Withoutopeningsource = Withoutopeningsource + 1
                WithPartyOpening = WithPartyOpening + 1
            End If
        Next


        ' With no party ticked, every listed party is used, so an empty selection reports on all
        ' parties.
        If WithPartyOpening = 0 Then
            For w = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If ToAccountCode = "" Then
                    ToAccountCode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                Else
                    ToAccountCode = ToAccountCode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                End If
                Withoutopeningsource = Withoutopeningsource + 1
            Next
        End If


        ' PrtOrderKey is 1 only when the first row of MSHFlexGrid3 is ticked.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            PrtOrderKey = 1
        Else
            PrtOrderKey = 0
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            RepOneLine = 1
        Else
            RepOneLine = 0
        End If

        ' RepOneLine picks the report: the opening version records slots 0 to 10, including
        ' RepOneLine and PrtOrderKey, while the plain summary records slots 0 to 8.
        If RepOneLine = 1 Then
            DispStack = DispStack + 1

            ' Slot 0 holds the title, "PMS" and 5 separated by pipes, and the other slots hold the
            ' arguments passed to the call below.
            DispRecord(DispStack, 0) = "Party Summary Report With Opening|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = criteria1
            DispRecord(DispStack, 4) = criteria2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ToAccountCode
            DispRecord(DispStack, 8) = CStr(RepOneLine)
            DispRecord(DispStack, 9) = CStr(headersource)
            DispRecord(DispStack, 10) = CStr(PrtOrderKey)

            Call NK_PartySummaryReport_Withopening(myform, constring, criteria1, criteria2, cdt1, cdt2, ToAccountCode, RepOneLine, headersource, PrtOrderKey, LoginOperator, RptMenuPath, RptLegend, letterformat)

        Else


            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = "Party Summary Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = criteria1
            DispRecord(DispStack, 4) = criteria2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ToAccountCode
            DispRecord(DispStack, 8) = CStr(headersource)

            Call SK_PartySummaryReport(myform, constring, criteria1, criteria2, cdt1, cdt2, ToAccountCode, headersource, LoginOperator, RptMenuPath, RptLegend, letterformat)


        End If

        ' Key "1" holds the new stack depth and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        acccn.Close()
        Return retval11


    End Function

#End Region

End Class
