Imports DUDLL.Report_V1
Imports VBReport

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns an ACE OLEDB connection string; empty D_pwd leaves the password value blank.
    ''' </summary>
    Public Function Sk_GetConStrR_g(ByVal P_FIle As String, Optional ByVal D_pwd As String = "") As Object
        Sk_GetConStrR_g = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & P_FIle & ";Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd
    End Function

End Class
