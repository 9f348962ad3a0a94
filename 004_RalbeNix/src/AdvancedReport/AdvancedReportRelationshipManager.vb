Imports System.Collections.Generic

Namespace AdvancedReport
Public Class AdvancedReportRelationshipManager
    Private ReadOnly _relations As New List(Of AdvancedReportRelation)

    Public Sub New()
        RegisterDefaultRelations()
    End Sub

    ''' <summary>
    ''' Returns a copy of the list, so callers cannot add or remove registrations. The relation
    ''' objects inside are still shared.
    ''' </summary>
    Public Function AllRelations() As List(Of AdvancedReportRelation)
        Return New List(Of AdvancedReportRelation)(_relations)
    End Function

    Public Sub Register(parentTable As String, parentField As String, childTable As String, childField As String, Optional joinType As String = "INNER JOIN")
        _relations.Add(New AdvancedReportRelation With {
            .ParentTable = parentTable,
            .ParentField = parentField,
            .ChildTable = childTable,
            .ChildField = childField,
            .JoinType = joinType
        })
    End Sub

    ''' <summary>
    ''' Direction matters, so Find("saledetail", "sale") returns Nothing. The first registered match
    ''' wins, and duplicate pairs are not rejected.
    ''' </summary>
    Public Function Find(parentTable As String, childTable As String) As AdvancedReportRelation
        For Each relation As AdvancedReportRelation In _relations
            If String.Equals(relation.ParentTable, parentTable, StringComparison.OrdinalIgnoreCase) AndAlso
                String.Equals(relation.ChildTable, childTable, StringComparison.OrdinalIgnoreCase) Then
                Return relation
            End If
        Next

        Return Nothing
    End Function

    Private Sub RegisterDefaultRelations()
        Register("sale", "invno", "saledetail", "invno")
        ' LEFT JOIN keeps sales whose party or product row is missing. Header-to-detail links stay
        ' INNER.
        Register("sale", "pcode", "party", "pcode", "LEFT JOIN")
        Register("saledetail", "pno1", "product", "pno1", "LEFT JOIN")
        Register("purchase", "sno", "purchasedetail", "sno")
        Register("purchasedetail", "pno1", "product", "pno1", "LEFT JOIN")
        Register("credit", "creditno", "creditdetail", "creditno")
        Register("debit", "creditno", "debitdetail", "creditno")
        Register("challan", "sno", "challandetail", "sno")
        Register("transferin", "sno", "transferindetail", "sno")
        Register("transferout", "invno", "transferoutdetail", "invno")
    End Sub
End Class
End Namespace
