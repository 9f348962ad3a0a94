Option Strict Off
Option Explicit On
Imports ADODB


Partial Public Class ReportEssNet

    ''' <summary>
    ''' Confirms the date range, collects the choices, pushes them onto the display stack and runs
    ''' the report. Returns retval11 with key "1" holding the stack depth and key "2" holding the
    ''' records.
    ''' </summary>
    Function SK_CreditReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' From here on, a failing statement does not stop the method; execution continues with the
        ' next line.
        On Error Resume Next
        Dim merrLogHistory As New clsPmsErrorLog

        Dim mcon As New Connection
        mcon.Open(constring)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Function

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""

        myform.Text = ""


        cdt1 = cddt1
        cdt2 = cddt2


        Dim kmDate1 As Date
        Dim crdt1, crdt2 As String
        If UseReportDateUniv = False Then
            Dim xrs As New ADODB.Recordset
            Dim str As String
            str = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            xrs.Open(str, mcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then MsgBox(Err.Description) : mcon.Close() : Exit Function
            ' A date that is not a date, or that equals bare midnight, counts as not supplied, and
            ' the company's yearfrom and yearto are used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = CDate(xrs("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(xrs("yearto").Value)
                cdt1.AddDays(+1)
                ' kmDate1 is set only on this fallback path; otherwise it keeps the default Date,
                ' and that value is stored in slot 10.
                kmDate1 = CDate(xrs("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            xrs.Close()
            ' In this branch the date dialog is always shown; a result of 5 ends the method with
            ' no report and nothing pushed.
            If Sk_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then mcon.Close() : Exit Function
        Else
            ' With the universal report date, the dialog appears only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then mcon.Close() : Exit Function
            End If

        End If
        ' For example, 5 April 2024 becomes "04/05/2024" in month-first form.
        crdt1 = Format(CDate(cdt1), "MM/dd/yyyy")
        crdt2 = Format(CDate(cdt2), "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2



        Dim a_PrReportCode As String = "|SL|Bill Wise, Product Wise"

        Dim a_label1caption, a_combotext As String
        a_label1caption = "Select Type"
        a_combotext = "3000"
        Dim a_WillcomboBeDisabled As String
        a_WillcomboBeDisabled = "1"

        Dim a_party_sqlquery, a_party_lblAreaTxt, a_party_Areavalue, a_party_label1caption, a_party_combotext, a_party_WillcomboBeDisabled As String
        Dim a_area_combotext, a_area_WillcomboBeDisabled, a_FormCaption As String
        a_party_sqlquery = "Select party.Pname ,party.Pcode As Party From Party where accounttype=1 order by Pname"
        a_party_lblAreaTxt = "Party Name, Pcode"
        a_party_Areavalue = "Breakage, Expiry, Sales Return"
        a_party_combotext = "4000,1000"
        a_party_label1caption = "Select Type"
        a_area_combotext = "3000"
        a_area_WillcomboBeDisabled = "1"
        a_party_WillcomboBeDisabled = "1"
        a_FormCaption = "Select Invoice Type Party Wise Report"

        Call Sk_LoadCusparty( _
                    a_PrReportCode, 1, a_label1caption, a_combotext, a_WillcomboBeDisabled, 2, mcon, 0, "", "", _
                    a_party_sqlquery, 0, a_party_lblAreaTxt, a_party_combotext, a_party_WillcomboBeDisabled, 1, mcon, _
                    a_party_Areavalue, 1, a_party_label1caption, a_area_combotext, a_area_WillcomboBeDisabled, 1, mcon, _
                    "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, a_FormCaption, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then
            mcon.Close()
            Exit Function
        End If


        ' A grid holding only its header row is treated as an abort.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            mcon.Close()
            Exit Function
        End If

        Dim x_invtype As Integer = 0 'InvoiceType

        ' If both rows are checked, Bill Wise wins; if neither is, x_invtype stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            x_invtype = 1 'BillWise
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            x_invtype = 2 'Product Wise
        End If
        Dim y1 As Object
        Dim v_cuspartycode, v_typecp As String
        Dim intcount As Integer

        Dim r As Integer = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            mcon.Close()
            Exit Function
        Else

            ' A "1" in column 1 marks a checked row; the codes from column 3 are joined as, e.g.,
            ' "P01,P07".
            For y1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                'find whether user has checked check-box or not
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(y1, 1) = 1 Then

                    If v_cuspartycode = "" Then
                        v_cuspartycode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(y1, 3)
                    Else
                        v_cuspartycode = v_cuspartycode & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(y1, 3)
                    End If
                    intcount = intcount + 1
                    r = r + 1
                End If
            Next
        End If

        ' When no party is checked, every listed party is included.
        If r = 0 Then

            For y1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If v_cuspartycode = "" Then
                    v_cuspartycode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(y1, 3)
                Else
                    v_cuspartycode = v_cuspartycode & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(y1, 3)
                End If

                intcount = intcount + 1

            Next
        End If

        Dim dd1, dd2, dd3 As Integer


        dd1 = 0
        dd2 = 0
        dd3 = 0

        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            dd1 = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            dd2 = 2
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
            dd3 = 3
        End If

        ' The list keeps grid order: rows 1 and 3 checked give "'B' , 'F'". If none are checked,
        ' the list stays empty.
        If dd1 = 1 Then
            If v_typecp = "" Then
                v_typecp = "'B'"
            Else
                v_typecp = v_typecp & " , 'B'"
            End If
        End If

        If dd2 = 2 Then
            If v_typecp = "" Then
                v_typecp = "'E'"
            Else
                v_typecp = v_typecp & " , 'E'"
            End If
        End If

        If dd3 = 3 Then
            If v_typecp = "" Then
                v_typecp = "'F'"
            Else
                v_typecp = v_typecp & " , 'F'"
            End If
        End If

        SK_FrmCusparty.Close()

        DispStack = DispStack + 1

        ' Slot 0 is the stack key "Bill Wise Credit Report|PMS|5", and slots 1 to 10 hold the
        ' values needed to rerun the report.
        DispRecord(DispStack, 0) = "Bill Wise Credit Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = crdt1
        DispRecord(DispStack, 4) = crdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = v_cuspartycode
        DispRecord(DispStack, 8) = CStr(x_invtype)
        DispRecord(DispStack, 9) = v_typecp
        DispRecord(DispStack, 10) = CStr(kmDate1)


        Call SK_CreditReport(myform, constring, crdt1, crdt2, cdt1, cdt2, v_cuspartycode, x_invtype, v_typecp, kmDate1, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' Cleared first so that only this call's stack and records are returned.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mcon.Close()
        Return retval11

    End Function


End Class
