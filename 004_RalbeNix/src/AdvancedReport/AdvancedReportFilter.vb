Imports System.Collections.Generic

Namespace AdvancedReport
Public Class AdvancedReportFilter
    Public Property Name As String

    Public Property TableAlias As String

    Public Property FieldName As String

    ''' <summary>
    ''' Starts as an empty list on every filter, so values can be added without creating it first.
    ''' </summary>
    Public Property Values As New List(Of Object)

    Public Property TotalAvailableCount As Integer

    Public Property ValueKind As AdvancedReportValueKind

    Public Property Comparison As AdvancedReportComparison
End Class
End Namespace
