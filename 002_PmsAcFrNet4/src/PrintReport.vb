Option Strict Off
Option Explicit On
Namespace Printing
    ''' <summary>
    ''' The print button of the text preview (PreviewJK): sends the previewed file WArea &amp; PFile
    ''' to the printer as the print dialog's Printer choice does, through print.bat.
    ''' </summary>
    Friend Module PrintReport
        Public Sub printout(ByVal P_From As String)
            FileOpen(3, WArea & "\print.bat", OpenMode.Output)
            PrintLine(3, "Type """ & WArea & PFile & """ > prn")
            FileClose(3)
            Shell(WArea & "\print.bat", AppWinStyle.MaximizedFocus)
        End Sub
    End Module
End Namespace
