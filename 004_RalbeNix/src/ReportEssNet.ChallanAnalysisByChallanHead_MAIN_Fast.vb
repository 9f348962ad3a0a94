Imports RalbeNix.SalesTaxDLL
Imports Microsoft.VisualBasic.Compatibility.VB6


Imports ADODB
Partial Public Class ReportEssNet

    'MODULE NAME: ChallanAnalysisByChallanHead_MAIN
    '*******************************************************************
    'ACTION       : Select district list having sold 
    '**********************************************************************

    ''' <summary>
    ''' Grid redraw is switched off while the report fills the grid. Because errors resume at the
    ''' next line, redraw is switched back on even if the inner call fails.
    ''' </summary>
    Function ChallanAnalysisByChallanHead_MAIN_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        myform.MSHFlexGrid1.Redraw = False

        ChallanAnalysisByChallanHead_MAIN_Fast = ChallanAnalysisByChallanHead_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)

        myform.MSHFlexGrid1.Redraw = True

    End Function


    ''' <summary>
    ''' Settles the period, lets the user pick HQtr districts, runs the report and records the run.
    ''' Returns retval11, or Nothing when the dialog is cancelled, rejected or lists no district.
    ''' </summary>
    Function ChallanAnalysisByChallanHead_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next

        Dim pppppcconst As New clsPmsErrorLog
        Dim PPPDF As New ADODB.Connection
        PPPDF.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""

        Dim cb, dh, query, dd As String
        Dim dout As String = ""
        ' cdt1 and cdt2 are not declared here, so they are members shared beyond this call.
        cdt1 = cddt1
        cdt2 = cddt2
        Dim yearfrom As Date
        If UseReportDateUniv = False Then
            Dim PGrs As New ADODB.Recordset
            dd = "SELECT yearfrom, yearto,prefix From company"
            PGrs.Open(dd, PPPDF, 3, -1)

            ' An unset Date compares equal to "12:00:00 AM", so a missing date falls back to the
            ' company year.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = PGrs("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = PGrs("yearto").Value
                cdt1.AddDays(1)
                ' yearfrom is set only on this path; otherwise it stays an empty date and is
                ' stored that way in slot 8.
                yearfrom = PGrs("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            PGrs.Close()
            Dim pppp As Integer = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the routine without a report.
            If pppp = 5 Then
                PPPDF.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim pppp As Integer = Sk_CallDateDialog(constring, 0)
                If pppp = 5 Then
                    PPPDF.Close()
                    Exit Function
                End If
            End If
        End If

        ' Dates go month first into the # literals, so 5 April 2024 becomes "04/05/2024".
        cb = Format(cdt1, "MM/dd/yyyy")
        dh = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        ' The WHERE on pack.invdate drops rows with no pack, so only districts with a sale in the
        ' period appear, once each.
        query = "SELECT DISTINCT district.districtname, district.districtno FROM ((district RIGHT JOIN party ON party.partydistrict=district.districtno)LEFT JOIN pack ON pack.pcode=party.pcode)WHERE pack.invdate between # " & cb & "# and # " & dh & "#  ORDER BY district.districtname"

        Dim dj As String = "5000"
        Dim dk As String = "1"
        Dim mform As String = "Select HQtr"
        Dim caption As String = "Select HQtr Wise Report"
        Sk_LoadCusparty(query, 0, mform, dj, dk, 1, PPPDF, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption, "", "", False)


        ' A ticked reject box runs nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            PPPDF.Close()
        Else
            ' One row is the header only, so no district had sales.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                PPPDF.Close()
                Exit Function
            End If

            Dim i As Object
            Dim selectedcount As Integer
            Dim totalcount As Integer
            selectedcount = 0
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                Exit Function
            End If
            ' Column 1 holds 1 for ticked rows. Their column 3 values are joined, such as
            ' "3,7,12".
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If dout = "" Then
                        dout = SK_FrmCusparty.msHFlexGrid1.TextMatrix(i, 3)
                    Else
                        dout = dout & "," & SK_FrmCusparty.msHFlexGrid1.TextMatrix(i, 3)
                    End If
                    totalcount = totalcount + 1
                    selectedcount = selectedcount + 1
                End If
            Next
            'If the operator does no toggle the combo then different result are being
            'displayed.This is a patch which doesnot check or toggles the combo
            'particularly to check for that.Instead if no selected or checked item is obtained
            'then first all the entries are added into the list..
            If selectedcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If dout = "" Then
                        dout = SK_FrmCusparty.msHFlexGrid1.TextMatrix(i, 3)
                    Else
                        dout = dout & "," & SK_FrmCusparty.msHFlexGrid1.TextMatrix(i, 3)
                    End If
                    totalcount = totalcount + 1
                Next
            End If
            SK_FrmCusparty.Close()

            ' DispStack is passed ByVal, so the new position reaches the caller only through
            ' retval11 key "1". DispRecord must have room for that index.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Pack-Challan-" & "Sale" & "/By Challan HQtr Wise|" & "PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cb
            DispRecord(DispStack, 4) = dh
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = dout
            DispRecord(DispStack, 8) = CStr(yearfrom)
            ChallanAnalysisByChallanHead(myform, constring, cb, dh, cdt1, cdt2, dout, yearfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is reused between runs, so it is cleared before the new entries are added.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            PPPDF.Close()
            ChallanAnalysisByChallanHead_MAIN = retval11

            Exit Function
        End If


    End Function

End Class
