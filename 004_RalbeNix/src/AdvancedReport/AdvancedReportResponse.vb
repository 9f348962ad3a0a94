Imports System.Collections.Generic
Imports System.Data

Namespace AdvancedReport
Public Class AdvancedReportResponse
    Public Property Success As Boolean

    Public Property ReportName As String

    Public Property Title As String

    ''' <summary>
    ''' Starts as an empty table named "AdvancedReport", so Data is not Nothing unless something
    ''' assigns it.
    ''' </summary>
    Public Property Data As DataTable = New DataTable("AdvancedReport")

    Public Property Columns As New List(Of String)

    Public Property AppliedFilters As New List(Of String)

    Public Property SkippedFilters As New List(Of String)

    Public Property Messages As New List(Of String)

    Public Property SqlText As String

    Public Property ErrorMessage As String
End Class
End Namespace
