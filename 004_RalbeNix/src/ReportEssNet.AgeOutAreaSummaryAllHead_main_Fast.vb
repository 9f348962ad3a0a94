Partial Public Class ReportEssNet

    Function AgeOutAreaSummaryAllHead_main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Errors are skipped so Redraw is still turned back on if the full report fails; the
        ' result then stays Nothing.
        On Error Resume Next
        ' The grid stops repainting while cells are filled.
        myform.MSHFlexGrid1.Redraw = False
        AgeOutAreaSummaryAllHead_main_Fast = AgeOutAreaSummaryAllHead_main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function
End Class
