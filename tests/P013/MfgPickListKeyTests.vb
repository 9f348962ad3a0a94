Imports System.Reflection
Imports Xunit

' 013's pick list (JK_FrmCusparty) as the report menus show it; keys and clicks reach its grid
' as the keyboard and mouse send them, through the grid's own handling.
Public Class MfgPickListKeyTests
    Inherits MfgWindowTest

    ''' <summary>Presses the keys on the grid.</summary>
    Private Shared Sub Press(g As DataGridView, keys As Keys)
        GetType(DataGridView).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New KeyEventArgs(keys)})
    End Sub

    ''' <summary>Ctrl+Space (a blank in the search text) in the single-choice type list keeps the ticked UNTESTED, so Untested Raw lists the batch without a slip.</summary>
    <Fact>
    Public Sub CtrlSpaceKeepsTheTickedTypeOfASingleChoiceList()
        Exec(cs, "insert into ProdGroupType (Type,Groupname) values ('R','RAW'); insert into Product (pno1,pname,Groupname) values (2,'STARCH','RAW'); insert into Party (pcode,pname) values (5,'ACME');" &
            "insert into Purchase (sno,invno,pcode,sdate,Invdate) values ('3','I3',5,#4/20/2024#,#4/20/2024#); insert into Purchasedetail (sno,pno1,Batchno,qtybilled) values ('3',2,'B7',25)")
        Modal.Dates("05/04/2024", "30/04/2024")
        Modal.WhenShown("JK_FrmCusparty", Sub(p)
                                              Dim g = CType(Modal.Ctl(p, "DataGridView1"), DataGridView)
                                              g.Rows(0).Cells(0).Value = True
                                              Press(g, Keys.Space Or Keys.Control)
                                              CType(Modal.Ctl(p, "Command1"), Button).PerformClick()
                                          End Sub)
        Click("RawMaterialToolStripMenuItem")
        Assert.Contains(Rows(), Function(x) x.StartsWith("STARCH|B7|25.00"))
    End Sub

    ''' <summary>A click on SALE RATE's box in Stock Group Wise's single-choice rate list (grid 3) raises CellContentClick, then MouseClick, as the grid does; it ticks SALE RATE alone.</summary>
    <Fact>
    Public Sub ClickTicksTheBoxOfASingleChoiceList()
        Dim ticks As String = ""
        Modal.Dates("01/04/2026", "30/04/2026")
        Modal.WhenShown("JK_FrmCusparty", Sub(p)
                                              Dim g = CType(Modal.Ctl(p, "DataGridView3"), DataGridView)
                                              g.CurrentCell = g(0, 1)
                                              GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New DataGridViewCellEventArgs(0, 1)})
                                              GetType(DataGridView).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, 10, 33, 0)})
                                              ticks = String.Join(";", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells(0).Value))
                                              CType(Modal.Ctl(p, "Command2"), Button).PerformClick()
                                          End Sub)
        Click("StockGroupWiseToolStripMenuItem")
        Assert.Equal("False;True;False;False;False;False", ticks)
    End Sub
End Class
