Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text

Namespace AdvancedReport
Public Class AdvancedReportFilterBuilder

    ''' <summary>
    ''' Both date bounds are inclusive and each is optional. Default filters come before request
    ''' filters, and all parts are later joined with AND.
    ''' </summary>
    Public Function BuildWhereParts(request As AdvancedReportRequest, definition As AdvancedReportDefinition, response As AdvancedReportResponse) As List(Of String)
        Dim parts As New List(Of String)

        If definition.DateField IsNot Nothing AndAlso definition.DateField.Trim() <> "" Then
            If request.FromDate.HasValue Then
                ' Dates are written month first with invariant culture whatever the current
                ' culture, so 5 March 2024 becomes #03/05/2024#.
                parts.Add(definition.DateField & " >= #" & FormatAccessDate(request.FromDate.Value) & "#")
            End If
            If request.ToDate.HasValue Then
                parts.Add(definition.DateField & " <= #" & FormatAccessDate(request.ToDate.Value) & "#")
            End If
        End If

        AddFilterParts(parts, definition.DefaultFilters, response)
        AddFilterParts(parts, request.Filters, response)

        Return parts
    End Function

    Private Sub AddFilterParts(parts As List(Of String), filters As List(Of AdvancedReportFilter), response As AdvancedReportResponse)
        If filters Is Nothing Then Return

        For Each filter As AdvancedReportFilter In filters
            If ShouldSkipFilter(filter) Then
                ' Every skip reason gets this same message, including a null filter or a missing
                ' field name.
                response.SkippedFilters.Add(FilterName(filter) & " skipped by all-or-none Cust Party rule")
                Continue For
            End If

            Dim clause As String = BuildFilterClause(filter)
            If clause <> "" Then
                parts.Add(clause)
                response.AppliedFilters.Add(FilterName(filter))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A filter that selects nothing or everything is skipped. That covers no values, all available
    ''' values chosen (for example 5 of 5), or a single "ALL" or "NONE" in any case. A
    ''' TotalAvailableCount of zero turns off the all-chosen check.
    ''' </summary>
    Public Function ShouldSkipFilter(filter As AdvancedReportFilter) As Boolean
        If filter Is Nothing Then Return True
        If filter.Values Is Nothing OrElse filter.Values.Count = 0 Then Return True
        If filter.TotalAvailableCount > 0 AndAlso filter.Values.Count >= filter.TotalAvailableCount Then Return True
        If filter.Values.Count = 1 Then
            Dim text As String = Convert.ToString(filter.Values(0), CultureInfo.InvariantCulture)
            If String.Equals(text, "ALL", StringComparison.OrdinalIgnoreCase) Then Return True
            If String.Equals(text, "NONE", StringComparison.OrdinalIgnoreCase) Then Return True
        End If
        If filter.FieldName Is Nothing OrElse filter.FieldName.Trim() = "" Then Return True

        Return False
    End Function

    Private Function BuildFilterClause(filter As AdvancedReportFilter) As String
        Dim field As String = SqlField(filter)
        Dim comparison As AdvancedReportComparison = filter.Comparison

        ' More than one value always produces IN, whatever the comparison. For example, numbers 3
        ' and 7 give [Qty] IN (3,7).
        If comparison = AdvancedReportComparison.InList OrElse filter.Values.Count > 1 Then
            Return field & " IN (" & JoinValues(filter.Values, filter.ValueKind) & ")"
        End If

        Dim value As String = FormatValue(filter.Values(0), filter.ValueKind)

        If comparison = AdvancedReportComparison.EqualTo Then
            If value = "Null" Then Return field & " Is Null"
            Return field & " = " & value
        ElseIf comparison = AdvancedReportComparison.NotEqualTo Then
            Return field & " <> " & value
        ElseIf comparison = AdvancedReportComparison.GreaterThanOrEqualTo Then
            Return field & " >= " & value
        ElseIf comparison = AdvancedReportComparison.LessThanOrEqualTo Then
            Return field & " <= " & value
        End If

        ' Any other comparison value is treated as equality.
        Return field & " = " & value
    End Function

    Private Function QualifiedField(filter As AdvancedReportFilter) As String
        If filter.FieldName Is Nothing Then Return ""
        If filter.TableAlias IsNot Nothing AndAlso filter.TableAlias.Trim() <> "" Then
            Return filter.TableAlias.Trim() & "." & filter.FieldName.Trim()
        End If
        Return filter.FieldName.Trim()
    End Function

    Private Function SqlField(filter As AdvancedReportFilter) As String
        If filter.TableAlias IsNot Nothing AndAlso filter.TableAlias.Trim() <> "" Then
            Return QuoteIdentifier(filter.TableAlias) & "." & QuoteIdentifierPath(filter.FieldName)
        End If
        Return QuoteIdentifierPath(filter.FieldName)
    End Function

    Private Function QuoteIdentifierPath(name As String) As String
        ' Each dot-separated segment is bracketed separately, so "t.Amount" becomes [t].[Amount].
        Dim segments As String() = name.Trim().Split("."c)
        For i As Integer = 0 To segments.Length - 1
            segments(i) = QuoteIdentifier(segments(i))
        Next
        Return String.Join(".", segments)
    End Function

    Private Function QuoteIdentifier(name As String) As String
        Dim text As String = name.Trim()
        ' A name that is already bracketed is unwrapped first so it is not bracketed twice. An
        ' empty name or any remaining bracket throws, and Create reports that as an error.
        If text.Length >= 2 AndAlso text.StartsWith("[") AndAlso text.EndsWith("]") Then
            text = text.Substring(1, text.Length - 2)
        End If
        If text.Trim() = "" OrElse text.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
            Throw New ArgumentException("Invalid field name: " & name)
        End If
        Return "[" & text & "]"
    End Function

    Private Function JoinValues(values As List(Of Object), valueKind As AdvancedReportValueKind) As String
        Dim sb As New StringBuilder()
        For Each value In values
            If sb.Length > 0 Then sb.Append(",")
            sb.Append(FormatValue(value, valueKind))
        Next
        Return sb.ToString()
    End Function

    Private Function FormatValue(value As Object, valueKind As AdvancedReportValueKind) As String
        ' Nothing and DBNull both become the literal Null.
        If value Is Nothing OrElse IsDBNull(value) Then Return "Null"

        If valueKind = AdvancedReportValueKind.Number Then
            ' Invariant culture keeps 1234.5 as "1234.5" rather than using a comma as the decimal
            ' separator.
            Return Convert.ToDecimal(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        ElseIf valueKind = AdvancedReportValueKind.BooleanValue Then
            Return IIf(CBool(value), "True", "False").ToString()
        ElseIf valueKind = AdvancedReportValueKind.Date Then
            Return "#" & FormatAccessDate(CDate(value)) & "#"
        End If

        ' Every other kind is treated as text, with single quotes doubled, so it's becomes
        ' 'it''s'.
        Return "'" & Convert.ToString(value, CultureInfo.InvariantCulture).Replace("'", "''") & "'"
    End Function

    Private Function FormatAccessDate(value As Date) As String
        Return value.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
    End Function

    Private Function FilterName(filter As AdvancedReportFilter) As String
        If filter Is Nothing Then Return ""
        If filter.Name IsNot Nothing AndAlso filter.Name.Trim() <> "" Then Return filter.Name
        Return QualifiedField(filter)
    End Function

End Class
End Namespace
