Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports System.Data.SqlClient '//for sql server data provider

Partial Public Class ReportEssNet
    Function AgeOutAllParty_main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next

        myform.MSHFlexGrid1.Redraw = False

        AgeOutAllParty_main_Fast = AgeOutAllParty_main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function


    Public Function AgeOutAllParty_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next

        Dim errlogclass As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        ' The grid and captions are cleared first, so a cancelled run leaves the form blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim compfile As String = ""
        Dim fr As String
        Dim rs As ADODB.Recordset
        Dim sq As String
        Dim cb As String
        Dim YearFrom As Date
        Dim try1 As String = ""
        Dim try2 As String = ""

        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            sq = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sq, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A Date equal to CDate("12:00:00 AM") is the default (zero) Date, so it means no date
            ' was passed in. The company's financial year is used only when either date is
            ' missing.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                YearFrom = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A dialog result of 5 ends the report before anything is shown.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The dates are formatted month first whatever the locale, for example "03/31/2024".
        try1 = Format(cdt1, "MM/dd/yyyy")
        try2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim sqst As String
        Dim sCOMDIST As String
        Dim dicvalue As String
        Dim dbtype As Integer
        Dim X As Integer

        sq = "select district.districtname as districtname, district.districtno from district order by district.districtname"
        fr = "Select HQtr"
        dicvalue = "1,1"
        sCOMDIST = "3500,1000"
        sqst = "Select HQtr Wise Report"

        Dim EX1 As Integer
        Sk_LoadCusparty(sq, 0, fr, sCOMDIST, dicvalue, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, sqst, "", "", False)

        ' A checked cbCheckReject means the user cancelled the picker.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        dbtype = 0

        ' Rows = 1 means only the header row, so there was nothing to pick.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If

        ' Column 1 holds 1 for a ticked row and column 3 holds its code. Ticking codes 4, 7 and 9
        ' gives cb = "4,7,9".
        For EX1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 1)) = 1 Then
                If cb = "" Then
                    cb = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                Else
                    cb = cb & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                End If
                X = X + 1
                dbtype = dbtype + 1
            End If
        Next EX1
        ' If nothing is ticked, every listed row is taken.
        If dbtype = 0 Then
            For EX1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If cb = "" Then
                    cb = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                Else
                    cb = cb & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                End If
                X = X + 1
            Next EX1
        End If
        ' An empty district list falls back to all customer parties (accounttype = 1).
        If cb = "" Then
            SK_FrmCusparty.Close()
            sq = "select party.pname as pname, party.pcode as pcode" & _
        " from party where party.accounttype=1 order by party.pname"
        Else
            ' cb goes into the IN list without quotes, so the codes in column 3 must be numeric.
            sq = "select party.pname as pname, party.pcode as pcode" & _
        " from party where party.accounttype=1 and party.partydistrict in (" & cb & ") order by party.pname"
        End If
        fr = "SELECT PARTY"
        dicvalue = "1,1"
        sCOMDIST = "3500,1000"
        sqst = "Select Party Wise Report"

        Sk_LoadCusparty(sq, 0, fr, sCOMDIST, dicvalue, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, sqst, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' cb is reset so the party codes replace the district codes.
        cb = ""
        dbtype = 0

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        For EX1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 1)) = 1 Then
                If cb = "" Then
                    cb = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                Else
                    cb = cb & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                End If
                X = X + 1
                dbtype = dbtype + 1
            End If
        Next EX1
        If dbtype = 0 Then
            For EX1 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If cb = "" Then
                    cb = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                Else
                    cb = cb & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(EX1, 3)
                End If
                X = X + 1
            Next EX1
        End If



        If cb = "" Then
            cn.Close()
            Exit Function
        End If
        SK_FrmCusparty.Close()


        ' DispStack is passed ByVal, so the caller sees the new depth only through retval11 key
        ' "1". DispRecord needs room for row DispStack + 1 and columns 0 to 7.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "AGE OUTSTANDING ALL PARTY|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = try1
        DispRecord(DispStack, 4) = try2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = cb

        AgeOutAllParty(myform, constring, try1, try2, cdt1, cdt2, cb, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' Key "1" holds the new stack depth and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        AgeOutAllParty_main = retval11
        Exit Function
    End Function

End Class
