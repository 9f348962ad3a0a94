Imports System.Collections.Generic

Namespace AdvancedReport
Public Class AdvancedReportMasterCreator

    ''' <summary>
    ''' Report names match case-insensitively, so registering a second provider under the same name
    ''' replaces the first.
    ''' </summary>
    Private ReadOnly _reports As New Dictionary(Of String, IAdvancedReportDefinitionProvider)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _filterBuilder As New AdvancedReportFilterBuilder()
    Private ReadOnly _dataCollector As New AdvancedReportDataCollector()
    Private ReadOnly _relationshipManager As New AdvancedReportRelationshipManager()

    Public Sub New()
        Register(New Reports.SaleBillAdvancedReport())
    End Sub

    Public Sub Register(provider As IAdvancedReportDefinitionProvider)
        If provider Is Nothing Then
            Return
        End If

        Dim definition = provider.CreateDefinition()
        ' A provider whose definition has no usable name is ignored rather than raising an error.
        If definition Is Nothing OrElse definition.Name Is Nothing OrElse definition.Name.Trim() = "" Then
            Return
        End If

        _reports(definition.Name) = provider
    End Sub

    Public Function AvailableReports() As List(Of String)
        Return New List(Of String)(_reports.Keys)
    End Function

    Public Function GlobalRelations() As List(Of AdvancedReportRelation)
        Return _relationshipManager.AllRelations()
    End Function

    ''' <summary>
    ''' This never throws. Any failure, including an unregistered name, a bad field name or a query
    ''' error, comes back as Success = False with the exception message.
    ''' </summary>
    Public Function Create(request As AdvancedReportRequest) As AdvancedReportResponse
        Dim result As New AdvancedReportResponse()

        Try
            ValidateRequest(request)

            Dim provider As IAdvancedReportDefinitionProvider = Nothing
            If Not _reports.TryGetValue(request.ReportName, provider) Then
                Throw New ArgumentException("Advanced report is not registered: " & request.ReportName)
            End If

            ' The definition is created again on each call rather than kept from registration.
            Dim definition = provider.CreateDefinition()
            result.ReportName = definition.Name
            result.Title = definition.Title

            ' Besides building the SQL, this records the applied and skipped filters on the
            ' response.
            Dim sqlText As String = BuildSql(request, definition, result)
            If request.IncludeSqlText Then
                result.SqlText = sqlText
            End If

            ' A MaxRows of zero or less loads every row.
            result.Data = _dataCollector.Fill(request.ConnectionString, sqlText, request.MaxRows)
            For Each column As System.Data.DataColumn In result.Data.Columns
                result.Columns.Add(column.ColumnName)
            Next

            result.Success = True
        Catch ex As Exception
            result.Success = False
            result.ErrorMessage = ex.Message
        End Try

        Return result
    End Function

    Private Sub ValidateRequest(request As AdvancedReportRequest)
        If request Is Nothing Then
            Throw New ArgumentNullException("request")
        End If
        If request.ReportName Is Nothing OrElse request.ReportName.Trim() = "" Then
            Throw New ArgumentException("ReportName is required.")
        End If
        If request.ConnectionString Is Nothing OrElse request.ConnectionString.Trim() = "" Then
            Throw New ArgumentException("ConnectionString is required.")
        End If
    End Sub

    Private Function BuildSql(request As AdvancedReportRequest, definition As AdvancedReportDefinition, response As AdvancedReportResponse) As String
        Dim parts As List(Of String) = _filterBuilder.BuildWhereParts(request, definition, response)
        Dim sqlText As String = definition.BaseSql
        If parts.Count > 0 Then
            ' This is a plain text search for " WHERE " with spaces on both sides. If it is found,
            ' the filters are appended with AND instead of opening a new WHERE clause.
            If sqlText.IndexOf(" WHERE ", StringComparison.OrdinalIgnoreCase) >= 0 Then
                sqlText = sqlText & " AND " & String.Join(" AND ", parts.ToArray())
            Else
                sqlText = sqlText & " WHERE " & String.Join(" AND ", parts.ToArray())
            End If
        End If
        Return sqlText
    End Function

End Class
End Namespace
