Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

	''' <summary>
	''' Asks for a period, the companies and the composition column count, then records the report
	''' on the navigation stack and fills the grid. It returns retval11 only when a report is shown.
	''' </summary>
	Function SK_CompanyProductListWithCOmposition_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim err As New clsPmsErrorLog
        Dim GenTable As New ADODB.Connection
        Dim tempcnt As Integer
        Dim i As Object
        Dim tempstr As String
        Dim tempnocol As Double

        GenTable.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim YearRs As New ADODB.Recordset
            Dim aaa As String
            Dim DDt1 As Date
            aaa = "SELECT yearfrom, yearto,prefix From company"

            YearRs.Open(aaa, GenTable, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A date equal to "12:00:00 AM" counts as not given, so the financial year from the
            ' company table is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = YearRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = YearRs.Fields("yearto").Value
                cdt1.AddDays(1)
                DDt1 = YearRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            YearRs.Close()
            ' A dialog result of 5 ends the function before any company is asked for.
            If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
            End If
        End If
        Dim d1, d2 As String
        d1 = Format(cdt1, "MM/dd/yyyy")
        d2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim ssql, caption, frmt, wdt, rhead As String

        'COMPANY NAME WITH CODE FOR LISTBOX... 
        ssql = "Select Distinct Party.Pname,party.pcode From Party INNER JOIN Product On Party.Pcode = Product.Company Order By Party.pname"
        frmt = "1,1"
        wdt = "3000,1000"
        rhead = "SELECT PARTY,CODE"
        caption = "Select Party Wise Report"
        Call Sk_LoadCusparty(ssql, 0, rhead, wdt, frmt, 1, GenTable, 0, "", "", "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, False, False, False, False, False, False, False, caption, "", "", False)

        ' When the reject box is ticked, nothing is recorded or shown.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            GenTable.Close()
        Else
            ' One row means only the header row, so there is no company to choose.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
            tempcnt = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 holds the tick flag, and column 3 holds the code that is added to the
                ' comma-separated list.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If tempstr = "" Then
                        tempstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        tempstr = tempstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    tempcnt = tempcnt + 1
                End If
            Next
            ' When nothing is ticked, every listed company is used.
            If tempcnt = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If tempstr = "" Then
                        tempstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        tempstr = tempstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                Next
            End If

            tempnocol = InputBox("No. Of Composition Column", "PMS", 2)
            ' A count of zero stops before the stack entry is made.
            If tempnocol = 0 Then MsgBox("No. Of Columns Not Defined ???", vbInformation) : Exit Function

            SK_FrmCusparty.Close()

            ' These slots let the report be rebuilt later: title tag, form, connection, company
            ' codes, column count and period.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "PRODUCT COMPANY WITH COMPOSITION|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = tempstr
            DispRecord(DispStack, 4) = CStr(tempnocol)
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)

            Call SK_CompanyProductListWithCOmposition(myform, constring, tempstr, tempnocol)
            ' Key "1" holds the new stack index, and key "2" holds the record table.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            GenTable.Close()
            Return retval11
        End If
    End Function    'SK_CompanyProductListWithCOmposition_Main

End Class
