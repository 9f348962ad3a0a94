Option Strict Off
Option Explicit On
Partial Module Module2
    ''' <summary>
    ''' The earlier yearly databases the last-rate lookup (asLoadSaleQtyF2) searches when the current
    ''' year has no row: dbNames(1 To dbCount) are companylist datafile names opened from WArea with
    ''' the connect string DbSetPassword; RsData holds the one open. The host's login fills them;
    ''' with dbCount 0 only the current year is searched.
    ''' </summary>
    Public dbCount As Integer
    Public dbNames(0) As String
    Public DbSetPassword As String = ";pwd="
    Public RsData As Microsoft.Office.Interop.Access.Dao.Database

    ''' <summary>
    ''' Takes the closing window off the display stack (DispStack/DispRecord) that the host's
    ''' report windows push onto.
    ''' </summary>
    Public Function UpLoadStack()
        If DispStack > 0 Then DispStack = DispStack - 1
    End Function
End Module
