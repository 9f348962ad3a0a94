Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	
	Function K_Disp_ReportProductPACK_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
		' A runtime error closes the connection and is raised to the caller.
		On Error GoTo ReportFailed
		Dim x As Object
		Dim conn As New ADODB.Connection
        Dim ii As Integer

        Dim yearlst As Date
        Dim byy As Integer
		conn.Open(constring)
        
		myform.mshflexgrid1.Rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.Text = ""
		myform.Text = ""
		
        Dim chk, type1, ordertype, fUptoDate, By3, extraFld, chkno, refercol As String
        Dim FDisp3, qrystr, cddispwidth, RDisp2, RQrystr3 As String
        Dim qlity As Integer
		
        Dim By1 As String = ""
        By3 = ""
        extraFld = ""
        chkno = ""
        refercol = ""
        Dim rs As New ADODB.Recordset

        cdt1 = cddt1 : cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs_info As New ADODB.Recordset
            type1 = "SELECT yearfrom, yearto,prefix From company"
            rs_info.Open(type1, conn, ADODB.CursorTypeEnum.adOpenStatic)

            ' CDate("12:00:00 AM") is the unset Date value, so a date never filled in counts as
            ' missing and the company's yearfrom and yearto are used instead.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rs_info.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs_info.Fields("yearto").Value
                cdt1.AddDays(1)
                yearlst = rs_info.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs_info.Close()

            ' A return of 5 from the date dialog ends the function with no report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    Exit Function
                End If
            End If
        End If
        ' Jet date literals between # marks read month first, so 5 March 2024 goes into the
        ' queries as 03/05/2024.
        FDisp3 = Format(cdt1, "MM/dd/yyyy")
        fUptoDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2

        type1 = "|SL|PENDING, ALL" : chk = "SELECT TYPE" : ordertype = "1,1" : cddispwidth = "2000"
        qrystr = "select distinct party.pname,party.pcode from party right join pack on party.pcode=pack.pcode where pack.invdate between # " & FDisp3 & "# and # " & fUptoDate & "#  order by pname"
        RDisp2 = "SELECT PARTY, PCODE" : cddispwidth = "3500,1500" : ordertype = "1,1"
        RQrystr3 = "SELECT DISTINCT party.pname, party.pcode FROM party " & _
                   "INNER JOIN pack ON party.pcode=pack.salespersonno " & _
                   "where pack.invdate between # " & FDisp3 & "# and # " & fUptoDate & "# " & _
                   "ORDER BY party.pname"
        rs = Nothing
        rs = New ADODB.Recordset
        ' This result is used only for RecordCount. The static cursor gives a real count, and a
        ' count above zero decides whether a salesman list is offered and read further down.
        rs.Open(RQrystr3, conn, ADODB.CursorTypeEnum.adOpenStatic)


        Dim fchk As String
        Dim RDisp3 As String
        Dim cddispwidth3 As String
        Dim ordertype3 As String

        RDisp3 = "SELECT SALESMAN, NO" : cddispwidth3 = "3500,1500" : ordertype3 = "1,1"

        If rs.RecordCount > 0 Then
            fchk = "Select Invoice Type/ Party/ Salesman Wise"
            Sk_LoadCusparty(type1, 1, chk, chkno, refercol, 2, conn, 0, "", "SALES MAN WISE REPORT", qrystr, 0, RDisp2, cddispwidth, ordertype, 1, conn, RQrystr3, 0, RDisp3, cddispwidth3, ordertype3, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, fchk, "", "", False)
        Else
            fchk = "Select Invoice Type"
            Sk_LoadCusparty(type1, 1, chk, chkno, refercol, 2, conn, 0, "", "", qrystr, 0, RDisp2, cddispwidth, ordertype, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, fchk, "", "", False)
        End If

        If SK_FrmCusparty.cbCheckReject.Checked Then
            conn.Close()
            Exit Function

        End If
        ' Row -1 means nothing was chosen, which is treated as the user cancelling.
        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel") : conn.Close() : Exit Function
        Else
            ' Row 1 limits the report to challans with convert and convert_tout both 0, and row 2
            ' applies no limit. If neither row is ticked, qlity stays 0 and extraFld stays empty.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                qlity = 1 : extraFld = " and convert=0 and convert_tout=0 "
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                qlity = 0 : extraFld = " "
            End If

            ii = 0 : byy = 0
            ' A grid with one row has only its header, meaning no parties had challans in the
            ' range.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                conn.Close()
                Exit Function
            End If
            ' Codes from column 3 of the ticked rows are joined with commas, so ticking P1 and P7
            ' gives "P1,P7".
            For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 1) = 1 Then
                    If By3 = "" Then
                        By3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                    Else
                        By3 = By3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                    End If
                    byy = byy + 1
                    ii = ii + 1
                End If
            Next

            ' If no party is ticked, every listed party is used.
            If ii = 0 Then
                For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If By3 = "" Then
                        By3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                    Else
                        By3 = By3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                    End If
                    byy = byy + 1
                Next
            End If

            Dim chk_locChk As Boolean = False
            ii = 0
            If rs.RecordCount > 0 Then
                ' This grid only has rows when a salesman list was offered, so it and Check1 are
                ' read only in that case.
                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    conn.Close()
                    Exit Function
                End If

                For x = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(x, 1) = 1 Then
                        If By1 = "" Then
                            By1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(x, 3)
                        Else
                            By1 = By1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(x, 3)
                        End If
                        byy = byy + 1
                        ii = ii + 1
                    End If
                Next

                If ii = 0 Then
                    For x = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If By1 = "" Then
                            By1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(x, 3)
                        Else
                            By1 = By1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(x, 3)
                        End If
                        byy = byy + 1
                    Next
                End If
                If SK_FrmCusparty.Check1.Checked = True Then
                    chk_locChk = True
                Else
                    chk_locChk = False
                End If
            End If

            ' The dialog is closed before the report runs, because every choice has already been
            ' copied out.
            SK_FrmCusparty.Close()
            DispStack += 1
            ' Slots 1 to 12 hold the same values passed to K_Disp_ReportProductPACK_Original
            ' below, so the report can be shown again. Keep the two in step.
            DispRecord(DispStack, 0) = "Sale Report, Pack Challan Sale Challan, Product Wise From|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = FDisp3
            DispRecord(DispStack, 4) = fUptoDate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = By3
            DispRecord(DispStack, 8) = extraFld
            DispRecord(DispStack, 9) = CStr(qlity)
            DispRecord(DispStack, 10) = By1
            DispRecord(DispStack, 11) = CStr(chk_locChk)
            DispRecord(DispStack, 12) = CStr(yearlst)
            K_Disp_ReportProductPACK_Original(myform, constring, FDisp3, fUptoDate, cdt1, cdt2, By3, extraFld, qlity, By1, chk_locChk, yearlst, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 must already exist. The same object is cleared and refilled on every call,
            ' so a result returned earlier changes too.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            conn.Close()
            Return retval11

        End If
        Exit Function

ReportFailed:
        If conn.State <> ADODB.ObjectStateEnum.adStateClosed Then conn.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function
End Class
