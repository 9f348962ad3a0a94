Imports Xunit
Imports AxMSHierarchicalFlexGridLib

Public Class GridArrayTests
    Private Shared Function NewGrid() As AxMSHFlexGrid
        Dim g As New AxMSHFlexGrid
        g.Rows = 5 : g.Cols = 4
        Return g
    End Function

    <Fact>
    Public Sub GridEventReachesArrayWithTheGridAsSender()
        Dim arr As New AxMSHFlexGridArray.AxMSHFlexGridArray()
        Dim seen As New List(Of String)
        AddHandler arr.EnterCell, Sub(s, e) seen.Add(arr.GetIndex(CType(s, AxMSHFlexGrid)) & ":" & CType(s, AxMSHFlexGrid).Row)
        Dim g0 = NewGrid(), g1 = NewGrid()
        arr.SetIndex(g0, 0)
        arr.SetIndex(g1, 1)
        Assert.Same(g1, arr(1))
        arr(1).Row = 3
        g0.Col = 2
        Assert.Equal({"1:3", "0:1"}, seen.ToArray())
    End Sub

    <Fact>
    Public Sub DesignerHooksGridsAtEndInitAndLateHandlersGetNothing()
        Dim arr As New AxMSHFlexGridArray.AxMSHFlexGridArray(New System.ComponentModel.Container())
        Dim early = 0, late = 0
        CType(arr, System.ComponentModel.ISupportInitialize).BeginInit()
        Dim g = NewGrid()
        arr.SetIndex(g, 2)
        AddHandler arr.RowColChange, Sub(s, e) early += 1
        CType(arr, System.ComponentModel.ISupportInitialize).EndInit()
        AddHandler arr.SelChange, Sub(s, e) late += 1
        g.Row = 2
        Assert.Equal(1, early)
        Assert.Equal(0, late)
    End Sub
End Class
