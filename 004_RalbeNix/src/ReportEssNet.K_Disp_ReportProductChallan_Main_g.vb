Imports ADODB
Partial Public Class ReportEssNet
    Public Function K_Disp_ReportProductChallan_Main_g(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim CN_Rcordset As ADODB.Recordset
        Dim SqlStr, t_sdt1, t_sdt2, t_party As String
        Dim i, count2 As Integer
        Dim j As Object
        Dim ProductCode As Double
        Dim CN_Connection As New ADODB.Connection

        CN_Connection.Open(constring)
        cdt1 = cddt1
        cdt2 = cddt2

        If Not UseReportDateUniv Then
            CN_Rcordset = New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            CN_Rcordset.Open(SqlStr, CN_Connection, ADODB.CursorTypeEnum.adOpenStatic)
            ' A missing date, or one still at midnight of the default date, falls back to the
            ' company's financial year.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = CN_Rcordset("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = CN_Rcordset("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = CN_Rcordset("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            CN_Rcordset.Close()

            Call Sk_CallDateDialog(constring, 0)
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Call Sk_CallDateDialog(constring, 0)
            End If
        End If
        ' The MM/dd/yyyy format is what the #...# date literals in the supplier query expect.
        t_sdt1 = Format(cdt1, "MM/dd/yyyy")
        t_sdt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        SqlStr = "|SL|Pending, All"
        Call Sk_LoadCusparty(SqlStr, 1, "Select type", "2000", "1", 2, CN_Connection, 0, "", "", "select distinct(party.pname) as pname, party.pcode as pcode from (party left join challan on challan.pcode=party.pcode) where party.accounttype=2 and challan.sdate between # " & t_sdt1 & "# and # " & t_sdt2 & "#  order by party.pname", 0, "Party Name, Pcode", "4000,2000", "1", 1, CN_Connection, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            If CN_Connection.State = 1 Then CN_Connection.Close()
            Exit Function
        End If

        ' A type grid with only its header row is treated as the user aborting.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", 64, "Report Prepation Cancel")
            If CN_Connection.State = 1 Then CN_Connection.Close()
            Exit Function
        End If

        ' Row 1 of the type grid is "Pending" and row 2 is "All", so ProductCode is 1 or 2, and
        ' stays 0 if neither row is ticked.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            ProductCode = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            ProductCode = 2
        End If

        i = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            If CN_Connection.State = 1 Then CN_Connection.Close()
            Exit Function
        End If
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                ' Builds a comma-separated list of the codes in column 3, e.g. "12,15,40".
                If t_party = "" Then
                    t_party = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    t_party = t_party & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                count2 = count2 + 1
                i = i + 1
            End If
        Next

        ' If no supplier is ticked, every listed supplier is included.
        If i = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If t_party = "" Then
                    t_party = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    t_party = t_party & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                count2 = count2 + 1
            Next
        End If
        ' Leaves before the display stack is changed when no supplier codes were collected.
        If t_party = "" Then
            If CN_Connection.State = 1 Then CN_Connection.Close()
            Exit Function
        End If

        SK_FrmCusparty.Close()
        If CN_Connection.State = 1 Then CN_Connection.Close()
        ' DispStack is passed ByVal, so the caller gets the new stack position only through
        ' retval11 key "1".
        DispStack = DispStack + 1

        ' Each stack entry keeps the report title and every argument needed to run this report
        ' again.
        DispRecord(DispStack, 0) = "Product Wise Purchase Challan / Pending Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = t_sdt1
        DispRecord(DispStack, 4) = t_sdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(ProductCode)
        DispRecord(DispStack, 8) = t_party
        K_Disp_ReportProductChallan_g(myform, constring, t_sdt1, t_sdt2, cdt1, cdt2, ProductCode, t_party, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return (retval11)
    End Function
End Class
