Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

#Region "Profit Report"


    ''' <summary>
    ''' Clears the form, resolves the period, lets the user pick income parties, pushes the request
    ''' onto DispStack/DispRecord for redisplay and runs the report. It returns retval11 with key
    ''' "1" holding the stack depth and key "2" the record array.
    ''' </summary>
    Function RG_IncomeReportParty_Profit_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String) As Object
        On Error Resume Next
        Dim findstring As String
        Dim bb As Object
        Dim errlog As New clsPmsErrorLog
        Dim connstring As Connection
        Dim rs As ADODB.Recordset
        connstring = New ADODB.Connection()
        connstring.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim fdate As String
        Dim tdate As String
        Dim prefix As String
        Dim yearfrom As Date
        Dim indx As Integer
        Dim stringpartycd As String
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            findstring = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(findstring, connstring, 3)
            ' A missing date or one equal to plain midnight counts as not given, so the company's
            ' year bounds are used instead.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                yearfrom = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A dialog result of 5 ends the method before any report is built.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                connstring.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    connstring.Close()
                    Exit Function
                End If
            End If
        End If
        ' Jet reads #...# date literals month first, so the query needs this format.
        fdate = cdt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        tdate = cdt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        cddt1 = cdt1
        cddt2 = cdt2

        ' The filter on party.accounttype keeps only income parties that have moneydetail rows in
        ' the period, and DISTINCT gives one row per party.
        findstring = "SELECT  DISTINCT party.pname, party.pcode " & _
                    "FROM (party RIGHT JOIN moneydetail ON moneydetail.pcode=party.pcode)" & _
                    " WHERE party.accounttype=1 " & _
                    "AND moneydetail.mdate between # " & fdate & "#" & " and # " & tdate & "#  " & _
                    "ORDER BY party.pname"

        Dim gridfieldname As String
        Dim gridwidth As String
        Dim gridvisible As String
        Dim gridcaption As String
        Dim gridmander As String
        Dim captiontext As String

        gridfieldname = "SELECT PARTY, PCODE"
        gridwidth = "5000,1500"
        gridvisible = "1,1"
        gridcaption = "Adjusted,Un Adjusted,|SL|All "
        gridmander = "3000"
        prefix = "1"
        captiontext = "Select Type"
        captiontext = "Select Party Wise Report "

        Sk_LoadCusparty(findstring, 0, gridfieldname, gridwidth, gridvisible, 1, connstring, 1, "", "", "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, False, False, False, False, False, False, False, captiontext, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else
            ' One row is only the header, so there are no parties to report.
            If SK_FrmCusparty.mshFlexGrid1.Rows = 1 Then
                connstring.Close()
                Exit Function
            End If
            indx = 0
            If SK_FrmCusparty.mshFlexGrid1.Rows = 1 Then
                connstring.Close()
                Exit Function
            Else
                For bb = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
                    ' Column 1 holds 1 on ticked rows and column 3 holds the party code, giving a
                    ' list such as "P01,P07".
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(bb, 1) = 1 Then
                        If stringpartycd = "" Then
                            stringpartycd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(bb, 3)
                        Else
                            stringpartycd = stringpartycd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(bb, 3)
                        End If
                        indx = indx + 1
                    End If
                Next

                ' When no party is ticked, every listed party is reported.
                If indx = 0 Then
                    For bb = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
                        If stringpartycd = "" Then
                            stringpartycd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(bb, 3)
                        Else
                            stringpartycd = stringpartycd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(bb, 3)
                        End If
                    Next
                End If
            End If

            SK_FrmCusparty.Close()
            DispStack = DispStack + 1
            ' Slots 0 to 7 keep the title tag, form, connection string, both date formats and the
            ' party list so the report can be rebuilt later.
            DispRecord(DispStack, 0) = "Income Wise Profit Report" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fdate
            DispRecord(DispStack, 4) = tdate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = stringpartycd
            RG_IncomeReportParty_Profit(myform, constring, fdate, tdate, cdt1, cdt2, stringpartycd, LoginOperator)
            retval11.clear()
            retval11.add("1", DispStack)
            retval11.add("2", DispRecord)
            connstring.Close()
            Return retval11
        End If

    End Function

#End Region

End Class
