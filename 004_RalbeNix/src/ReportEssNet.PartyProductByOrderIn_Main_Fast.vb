Imports Microsoft.VisualBasic.FileIO
Imports RalbeNix.clsMain
Partial Public Class ReportEssNet

    ''' <summary>
    ''' No return type is declared, so callers get an Object.
    ''' </summary>
    Function PartyProductByOrderIn_Main_Fast(myform As Object, constring As String, UseReportDateUniv As Boolean, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord As Object(,), LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)

        ' Arguments pass through unchanged in the same order; only the trailing True sets this
        ' entry point apart.
        PartyProductByOrderIn_Main_Fast = PartyProductByOrderIn_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)

    End Function


End Class
