Partial Public Class ReportEssNet

    Public Function AgeOutAll_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' Same as AgeOutAll, with fast mode always on.
        Return AgeOutAll(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, True)
    End Function
    Public Function AgeOutAll(ByVal myform As Object, ByVal constring As String,
            ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date,
            ByVal DispStack As Object, ByVal DispRecord(,) As Object,
            ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' Errors don't stop this method; each failing statement is skipped and the next one
        ' runs.
        On Error Resume Next
        Dim pmserror As clsPmsErrorLog
        pmserror = New clsPmsErrorLog
        Dim pmscon = New ADODB.Connection
        pmscon.Open(constring)

        ' Empties the grid so the rebuilt report keeps no earlier rows or columns.
        myform.mshflexgrid1.rows = 0

        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        Dim startrange As String
        Dim endrange As String
        If UseReportDateUniv = False Then
            Dim rsComp As New ADODB.Recordset
            Dim strSQL As String
            Dim UseFy As Date

            strSQL = "SELECT yearfrom, yearto,prefix From company"
            rsComp.Open(strSQL, pmscon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' An unset Date equals #12:00:00 AM#, so this test also catches dates the caller
            ' left empty and falls back to the company's financial year.
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM" Then
                Module1.cdt1 = rsComp.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rsComp.Fields("yearto").Value
                Module1.cdt1.AddDays(+1)
                UseFy = rsComp.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            rsComp.Close()

            Dim RetVal As Integer
            RetVal = Sk_ModGlobal.Sk_CallDateDialog(constring, 0)

            ' A dialog result of 5 ends the method, which then returns Nothing.
            If RetVal = 5 Then
                pmscon.Close()
                Exit Function
            End If

        Else
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM" Then
                Dim RetVal As Integer
                RetVal = Sk_ModGlobal.Sk_CallDateDialog(constring, 0)
                If RetVal = 5 Then
                    pmscon.Close()
                    Exit Function
                End If
            End If
        End If

        startrange = Format(Module1.cdt1, "MM/dd/yyyy")
        endrange = Format(Module1.cdt2, "MM/dd/yyyy")

        ''Turbo Implementation for All Reports
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2
        ' Pushes this report onto the navigation stack, so DispRecord's first dimension must
        ' have room for index DispStack + 1.
        DispStack = DispStack + 1
        ' Slot 0 holds title|PMS|5, slot 1 the form, slot 2 the connection string, slots 3 to
        ' 6 the dates.
        DispRecord(DispStack, 0) = "OutStanding Age Wise ALL" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cddt1)
        DispRecord(DispStack, 4) = CStr(cddt2)
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)

        ''Turbo Implementation for All Reports

        AgeOutAllSub(myform, constring, cddt1, cddt2, Module1.cdt1, Module1.cdt2, LoginOperator, RptMenuPath, RptLegend, 0, pmsUseFastMode)

        ' retval11 is not created here and is reused on every call, so it is cleared first and
        ' then holds only key "1" (stack depth) and key "2" (records).
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        pmscon.Close()

        Return retval11

    End Function
End Class
