Imports Xunit

' 011's Class1, the DateFormatDll whose instance 002 holds: the
' report window's Excel export, the amount in words, the account-in-use check and the widened
' date check, on a company loaded through 002's Main.
Public Class DateFormatExportWordsAndChecksTests
    Private ReadOnly c As New DateFormatDll.Class1
    Private ReadOnly t As New P002Db(
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'CAPITAL','L',0)",
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (2,'DEBTORS','A',0)",
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (3,'SALES','I',0)",
        "update company set yearfrom=#04/01/2026#, yearto=#03/31/2027#")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Rows selected from the bottom up in the report window go to Excel (Button2) all the same.</summary>
    <Fact>
    Public Sub RowsSelectedUpwardsAreExported()
        ReportWindow.Run(f, t.Con.ConnectionString, "AccountGroupListing")
        f.Show()
        Dim rows As String = f.MSHFlexGrid1.get_TextMatrix(1, 1) & "|" & f.MSHFlexGrid1.get_TextMatrix(2, 1) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 1)
        f.MSHFlexGrid1.Row = 3
        f.MSHFlexGrid1.RowSel = 1
        CType(Modal.Ctl(f, "Button2"), Button).PerformClick()
        Dim sheet = Microsoft.Office.Interop.Excel.Application.Instances.Last().ActiveSheet
        Assert.Equal(rows, CStr(sheet.Cells(8, 2).Value) & "|" & CStr(sheet.Cells(9, 2).Value) & "|" & CStr(sheet.Cells(10, 2).Value))
        f.Close()
    End Sub

    ''' <summary>An amount of a hundred crore and more is spelled, not looped over for ever.</summary>
    <Fact>
    Public Sub AmountOfHundredCroreIsSpelled()
        Dim words As Object = Nothing
        Dim th As New Threading.Thread(Sub() words = c.RupeesInWords(1234567890.5)) With {.IsBackground = True}
        th.Start()
        Assert.True(th.Join(10000), "RupeesInWords did not return")
        Assert.Equal(" One Hundred Twenty Three Crore Forty Five Lakh Sixty Seven Thousand Eight Hundred Ninety", CStr(words))
    End Sub

    ''' <summary>An account no table uses may be modified (the schema has no order table); one used in a sale may not.</summary>
    <Fact>
    Public Sub UnusedAccountMayBeModified()
        t.Con.Execute("insert into sale (invno,pcode) values ('A1',60)")
        Dim unused, used As Object
        Dim said = Messages(Sub()
                                unused = c.FindAccountP(50, t.Db)
                                used = c.FindAccountP(60, t.Db)
                            End Sub)
        Assert.Equal("0|1", CStr(unused) & "|" & CStr(used))
        Assert.Equal({"Record Exist In Sale !!! Can Not Modify."}, said)
    End Sub

    ''' <summary>The widened check passes a date of the year and one 20 days after it, and refuses one 40 days after.</summary>
    <Fact>
    Public Sub WidenedDateCheckPassesDatesOfTheYear()
        Dim co = t.Db.OpenRecordset("company")
        Dim got As String = ""
        Messages(Sub()
                     For Each d As String In {"15/06/2026", "20/04/2027", "10/05/2027"}
                         got &= CStr(c.DateCheckExtra(New TextBox With {.Text = d}, co))
                     Next
                 End Sub)
        Assert.Equal("001", got)
    End Sub

    ''' <summary>Runs a, answering each message box it shows with OK; gives their texts.</summary>
    Private Function Messages(a As Action) As List(Of String)
        Dim said As New List(Of String)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim m = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible)
                                If m Is Nothing Then Exit Sub
                                said.Add(CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)))
                                m.DialogResult = DialogResult.OK
                            End Sub
        tm.Start()
        a()
        tm.Stop()
        Return said
    End Function
End Class
