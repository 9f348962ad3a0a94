Partial Public Class ReportEssNet


    Public Function K_Disp_ReportPur29Challan_Main_g170318(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs, so a failed query or grid read
        ' does not stop the function.
        On Error Resume Next

        Dim cnt As New ADODB.Connection
        cnt.Open(constring)

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim qstring As String
            qstring = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(qstring, cnt, ADODB.CursorTypeEnum.adOpenStatic)

            ' A date that holds only the midnight time counts as unset and is replaced by the
            ' company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" _
                    Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then

                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)

                h_cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the function without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then cnt.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" _
                    Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cnt.Close() : Exit Function
            End If
        End If

        ' Jet "#" date literals are read month first, so both bounds use MM/dd/yyyy.
        Dim DtFromG As String = Format(cdt1, "MM/dd/yyyy")
        Dim DtUpToG As String = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim g As String = "|SL|Pending, All"
        Dim g2 As String = "Select type"
        Dim g3 As String = "2000"
        Dim g4 As String = "1"
        '------------------------
        Dim xy As String = "select distinct(party.pname) as pname, party.pcode as pcode from (party left join challan on challan.pcode=party.pcode) where party.accounttype=2 and challan.sdate between # " _
        & DtFromG & "# and # " & DtUpToG & "#  order by party.pname"
        Dim g5 As String = "Party Name, Pcode"
        Dim g6 As String = "4000,2000"
        '-----------------------

        Call Sk_LoadCusparty(g, 1, g2, g3, g4, 2, cnt, 0, "", "", xy, 0, g5, g6, g4, 1, cnt, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then cnt.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel")
            cnt.Close()
            Exit Function
        End If

        Dim HG8 As Object
        Dim tempcount As Object
        Dim tempcount1 As Object
        Dim i As Object
        Dim xstring As String
        ' Grid rows follow g: row 1 is "Pending" (HG8 = 1) and row 2 is "All" (HG8 = 2).
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            HG8 = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            HG8 = 2
        End If


        tempcount = 0
        ' A single row is only the header, so there are no parties to choose.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then cnt.Close() : Exit Function
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            ' A 1 in column 1 marks a ticked party, and its column 3 value is added to a comma
            ' list such as "P1,P7".
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If xstring = "" Then
                    xstring = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    xstring = xstring & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                tempcount1 = tempcount1 + 1

                tempcount = tempcount + 1
            End If
        Next i


        ' When no party is ticked, every listed party is used.
        If tempcount = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If xstring = "" Then
                    xstring = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else

                    xstring = xstring & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                tempcount1 = tempcount1 + 1
            Next i
        End If


        'Figure out Records

        If xstring = "" Then cnt.Close() : Exit Function

        cnt.Close()

        ' The new depth goes back to the caller only through retval11.
        DispStack = DispStack + 1
        ' Slots 3–8 hold the same values passed to the report call below.
        DispRecord(DispStack, 0) = "Bill Wise Purchase Challan / Pending Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(DtFromG)
        DispRecord(DispStack, 4) = CStr(DtUpToG)
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(HG8)
        DispRecord(DispStack, 8) = CStr(xstring)

        Call K_Disp_ReportPur29Challan_g170318(myform, constring, DtFromG, DtUpToG, cdt1, cdt2, HG8, xstring, LoginOperator, RptMenuPath, RptLegend, letterformat)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        Return retval11

    End Function

End Class
