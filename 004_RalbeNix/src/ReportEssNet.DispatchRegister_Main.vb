Imports ADODB
Partial Public Class ReportEssNet

    Public Function DispatchRegister_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and the next one runs; a failed open or company query
        ' shows the error and ends the report.
        On Error Resume Next

        Dim clserrlog As New clsPmsErrorLog
        Dim Sk_ocon As New ADODB.Connection

        Sk_ocon.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        Dim strsql As String, assesyr As Date

        ' When False, the date dialog always opens; when True, it opens only if a date is missing.
        If (UseReportDateUniv = False) Then
            Dim Sk_othlp As New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            Sk_othlp.Open(strsql, Sk_ocon, 3, -1)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                Sk_ocon.Close()
                Exit Function
            End If

            ' A Date holding only midnight on day one equals the unset Date value, so this test
            ' catches dates that were never given.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = Sk_othlp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Sk_othlp.Fields("yearto").Value
                cdt1.AddDays(+1)
                assesyr = Sk_othlp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            Sk_othlp.Close()

            ' A dialog result of 5 ends the report without building anything.
            If (Sk_CallDateDialog(constring, 0) = 5) Then
                Sk_ocon.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If (Sk_CallDateDialog(constring, 0) = 5) Then
                    Sk_ocon.Close()
                    Exit Function
                End If
            End If
        End If

        Dim fdt As String, tdt As String
        fdt = Format(cdt1, "MM/dd/yyyy")
        tdt = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim sfld As String, sTbl As String, cri As String, alias1 As String
        Dim sfld1 As String, sTbl1 As String, cri1 As String
        Dim Head1 As String, Head2 As String

        Head1 = "|SL|ALL OPENING, PAID OPENING"
        Head2 = "|SL|ALL SALE, PAID SALE "

        sfld = "SELECT TYPE"
        sTbl = "1"
        cri = "3000"
        alias1 = "SELECT  DISTINCT pname, pcode FROM Party where Accounttype=1  ORDER BY pname"
        sfld1 = "SELECT PARTY, PCODE"
        sTbl1 = "5000,1500"
        cri1 = "1,1"

        Call Sk_LoadCusparty(Head1, 1, sfld, cri, sTbl, 2, Sk_ocon, 0, "", "Show WithOut Opening Bill", Head2, 1, sfld, cri, sTbl, 2, Sk_ocon, alias1, 0, sfld1, sTbl1, cri1, 1, Sk_ocon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If (SK_FrmCusparty.cbCheckReject.Checked = True) Then
            Sk_ocon.Close()
            Exit Function
        End If

        Dim shwWotAmount As Integer = 0
        If (SK_FrmCusparty.Check1.Checked = True) Then
            shwWotAmount = 1
        End If

        ' One row means only the header, so there is no choice to read.
        If (SK_FrmCusparty.MSHFlexGrid1.Rows = 1) Then
            Sk_ocon.Close()
            Exit Function
        End If

        Dim suma As Integer, paida As Integer
        ' The first ticked row wins; with none ticked the value stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            suma = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            suma = 2
        End If

        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            paida = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            paida = 2
        End If

        Dim i As Object, tmpsum As Integer = 0, selpur As String = ""
        ' Ticked party codes are joined with commas, e.g. "P01,P07"; with none ticked it stays "".
        For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                If selpur = "" Then
                    selpur = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                Else
                    selpur = selpur & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                End If
                tmpsum = 1
            End If
        Next

        Sk_ocon.Close()

        ' Slot 0 holds the title and report number 7; slots 3 to 9 let the report be rebuilt with
        ' the same settings.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Dispatch Register|PMS|" & CStr(7)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fdt
        DispRecord(DispStack, 4) = tdt
        DispRecord(DispStack, 5) = CStr(suma)
        DispRecord(DispStack, 6) = CStr(paida)
        DispRecord(DispStack, 7) = CStr(cdt1)
        DispRecord(DispStack, 8) = CStr(cdt2)
        DispRecord(DispStack, 9) = CStr(assesyr)

        DispatchRegister(myform, constring, fdt, tdt, suma, paida, cdt1, cdt2, assesyr, LoginOperator, RptMenuPath, RptLegend, letterformat, shwWotAmount, selpur)

        ' The list is cleared first because ListDictionary.Add throws on a key that already
        ' exists.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11

    End Function


End Class
