Namespace AdvancedReport
Public Class AdvancedReportRelation
    Public Property ParentTable As String

    Public Property ParentField As String

    Public Property ChildTable As String

    Public Property ChildField As String

    Public Property JoinType As String

    Public Overrides Function ToString() As String
        ' Builds text such as "sale.invno -> saledetail.invno". The join type is left out.
        Return ParentTable & "." & ParentField & " -> " & ChildTable & "." & ChildField
    End Function
End Class
End Namespace
