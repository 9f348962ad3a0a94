Imports System.Collections.Generic

Namespace AdvancedReport
Public Class AdvancedReportDefinition
    Public Property Name As String

    Public Property Title As String

    Public Property BaseSql As String

    Public Property DateField As String

    ''' <summary>
    ''' These lists start empty on each instance, so providers can add to them directly.
    ''' </summary>
    Public Property RequiredTables As New List(Of String)

    Public Property Relations As New List(Of AdvancedReportRelation)

    Public Property DefaultFilters As New List(Of AdvancedReportFilter)
End Class
End Namespace
