Module JK_ModCommonForAll

    ''' <summary>
    ''' Set once on first module use, not updated automatically.
    ''' </summary>
    Public cdt1 As DateTime = DateTime.Now
    Public cdt2 As DateTime = DateTime.Now
    ''' <summary>
    ''' Untyped, so both are Object.
    ''' </summary>
    Public P_Dt1, P_Dt2

End Module
