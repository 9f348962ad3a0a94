Imports System.Collections.Generic

Namespace AdvancedReport
Public Class AdvancedReportRequest
    Public Property ReportName As String

    Public Property ConnectionString As String

    Public Property FromDate As Date?

    Public Property ToDate As Date?

    Public Property Filters As New List(Of AdvancedReportFilter)

    ''' <summary>
    ''' Keys match regardless of case, so "FromDate" and "fromdate" address the same parameter.
    ''' </summary>
    Public Property Parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Property IncludeSqlText As Boolean

    Public Property MaxRows As Integer
End Class
End Namespace
