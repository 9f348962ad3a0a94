Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports RalbeNix.ReportEssNet

Partial Public Class ReportEssNet

    Function MR_Advpayment_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal arptname As Integer = 0)
        On Error Resume Next
        Dim ERRep As New clsPmsErrorLog
        Dim LocalConnect As Connection
        LocalConnect = New Connection
        LocalConnect.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim Startday As String
        Dim Finalday As String
        Dim Vper As String
        Dim caption As String
        Dim Range1 As Integer
        Dim fieldnm As Integer
        Dim sortid As Integer
        Dim Reporttype As Integer

        If UseReportDateUniv = False Then
            Dim k As Recordset
            k = New Recordset
            Dim s As String
            s = "SELECT yearfrom, yearto,prefix From company"
            k.Open(s, LocalConnect, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' An empty date shows as midnight, so it counts as missing and the company's financial
            ' year is used.
            If (IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then
                cdt1 = k.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = k.Fields("yearto").Value
                cdt1.AddDays(1)

                Dim Startday1 As Date
                Startday1 = k.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If

            k.Close()
            ' A dialog result of 5 ends the function with nothing returned.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                LocalConnect.Close()
                Exit Function
            End If
        Else
            If (IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    LocalConnect.Close()
                    Exit Function
                End If
            End If
        End If


        Startday = Format(cdt1, "MM/dd/yyyy")
        Finalday = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2


        Dim mytyp As String
        Dim sqlqry As String
        Dim Fieldvalue As String
        Dim caption1 As String

        If arptname = 0 Then


            mytyp = "Adjusted,Un Adjusted,|SL|ALL "

            sqlqry = "SELECT TYPE"
            Fieldvalue = "1"
            caption1 = "3500"
            caption = "Select Invoice Type Report"
            Sk_LoadCusparty(mytyp, 1, sqlqry, caption1, Fieldvalue, 2, LocalConnect, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption, "", "", False)
            ' A checked reject box means the user cancelled, so no report or stack entry is made.
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                LocalConnect.Close()
                Exit Function
            End If

            ' A single row is only the header, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                LocalConnect.Close()
                Exit Function
            End If
            ' Column 1 holds 1 for a chosen row. Row 1 (Adjusted) gives 1 and row 2 (Un Adjusted)
            ' gives 2; anything else, including ALL, gives 0.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Reporttype = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    Reporttype = 2
                Else
                    Reporttype = 0
                End If
            End If
        Else
            ' A nonzero arptname skips the type picker and is used as the report type directly.
            Reporttype = arptname
        End If

        Vper = ""

        Dim frenm As Integer = 0

        SK_FrmCusparty.Close()


        LocalConnect.Close()


        ' The new entry goes one slot above the current top, so DispRecord's first dimension must
        ' have room for that index.
        DispStack = DispStack + 1

        DispRecord(DispStack, 0) = "Advance Payment Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = Startday
        DispRecord(DispStack, 4) = Finalday
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)


        ' Range1, fieldnm and sortid are never set here, so they are stored as "0".
        DispRecord(DispStack, 7) = CStr(Range1)
        DispRecord(DispStack, 8) = CStr(fieldnm)
        DispRecord(DispStack, 9) = CStr(sortid)
        DispRecord(DispStack, 10) = CStr(Reporttype)
        DispRecord(DispStack, 11) = Vper
        MR_Advpayment(myform, constring, Startday, Finalday, cdt1, cdt2, Range1, fieldnm, sortid, Reporttype, Vper, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1";
        ' DispRecord is an array, so its new row is already visible to the caller.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11


    End Function
End Class
