Imports System.Reflection
Imports Xunit

' 013's pick list (JK_FrmCusparty) as the report menus show it; keys reach its grid as
' the keyboard sends them, through the grid's own key handling.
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
End Class
