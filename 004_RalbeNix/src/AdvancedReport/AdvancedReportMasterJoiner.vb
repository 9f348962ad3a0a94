Namespace AdvancedReport
Public Class AdvancedReportMasterJoiner

    Private ReadOnly _relationshipManager As AdvancedReportRelationshipManager

    Public Sub New(relationshipManager As AdvancedReportRelationshipManager)
        _relationshipManager = relationshipManager
    End Sub

    ''' <summary>
    ''' Explicit relations on the definition take priority. Otherwise every ordered pair of required
    ''' tables is looked up, so both A to B and B to A are tried. A null definition gives an empty
    ''' list.
    ''' </summary>
    Public Function GetRelationsForReport(definition As AdvancedReportDefinition) As List(Of AdvancedReportRelation)
        Dim result As New List(Of AdvancedReportRelation)

        If definition Is Nothing Then
            Return result
        End If

        If definition.Relations IsNot Nothing AndAlso definition.Relations.Count > 0 Then
            result.AddRange(definition.Relations)
            Return result
        End If

        If definition.RequiredTables Is Nothing Then
            Return result
        End If

        For Each fromTable In definition.RequiredTables
            For Each toTable In definition.RequiredTables
                If fromTable <> toTable Then
                    Dim relation = _relationshipManager.Find(fromTable, toTable)
                    If relation IsNot Nothing Then
                        result.Add(relation)
                    End If
                End If
            Next
        Next

        Return result
    End Function

End Class
End Namespace
