Imports Xunit

' The Outstanding menu's party age wise report (AgeOutParty_MAIN), run as the Reports menu runs it.
Public Class AgeOutPartyReportTests
    Private ReadOnly t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Column col of the first row whose column 1 starts with label.</summary>
    Private Function Cell(label As String, col As Integer) As String
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            If f.MSHFlexGrid1.get_TextMatrix(i, 1).StartsWith(label) Then Return f.MSHFlexGrid1.get_TextMatrix(i, col)
        Next
        Return Nothing
    End Function

    ''' <summary>The selection dialog answered with "effected by clear date" (Check1) as given and, with collection, the collection column shown (NK_AgeOutParty).</summary>
    Private Shared Function Pick(clearDate As Boolean, collection As Boolean) As Action(Of Form)
        Return Sub(x)
                   If collection Then CType(Modal.Ctl(x, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                   CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = clearDate
                   ReportWindow.Accept(x)
               End Sub
    End Function

    Private Sub Seed(ParamArray sql() As String)
        For Each s In sql
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Column 0 of the grid, the party's heading lines.</summary>
    Private Function Headings() As String
        Headings = ""
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            Headings &= f.MSHFlexGrid1.get_TextMatrix(i, 0) & "|"
        Next
    End Function

    ''' <summary>With collection column: a party with one bill keeps its phone, opening and closing balance lines.</summary>
    <Fact>
    Public Sub WithCollectionAPartyWithOneBillKeepsItsHeadingLines()
        Seed("insert into sale (invno,invdate,pcode,gross,paid) values ('S1',#12/01/2026#,7,1000,0)")
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", Pick(False, True))
        Assert.Matches("PH: .*\|OP BALA: .*\|CL BALA: ", Headings())
    End Sub

    ''' <summary>With collection column, not effected by clear date: a receipt and credit journals count only their unadjusted part.</summary>
    <Fact>
    Public Sub WithCollectionNotByClearDateCountsTheUnadjustedPart()
        Seed("insert into [money] (mno,mdate,mop) values ('M1',#12/02/2026#,'Q')",
             "insert into moneydetail (mno,mdate,pcode,cramount,paid) values ('M1',#12/02/2026#,7,500,200)",
             "insert into journal (mno,mdate) values ('J1',#12/03/2026#)",
             "insert into journaldetail (mno,mdate,pcode,cramount,paid,acctype) values ('J1',#12/03/2026#,7,400,100,'Cr')",
             "insert into mjournal (mno,mdate) values ('K1',#12/04/2026#)",
             "insert into mjournaldetail (mno,mdate,pcode,cramount,paid) values ('K1',#12/04/2026#,7,50,20)")
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", Pick(False, True))
        Assert.Equal("-300.00|-300.00|-30.00", Cell("Money-M1", 6) & "|" & Cell("Journal-J1", 6) & "|" & Cell("K1", 6))
    End Sub

    ''' <summary>With collection column, effected by clear date: an uncleared credit journal counts in full, and a debit journal line is listed once.</summary>
    <Fact>
    Public Sub WithCollectionByClearDateListsEachJournalLineOnce()
        Seed("insert into journal (mno,mdate) values ('J1',#12/03/2026#)",
             "insert into journaldetail (mno,mdate,pcode,dramount,acctype) values ('J1',#12/03/2026#,7,300,'Dr')",
             "insert into journal (mno,mdate) values ('J2',#12/03/2026#)",
             "insert into journaldetail (mno,mdate,pcode,cramount,paid,acctype) values ('J2',#12/03/2026#,7,100,100,'Cr')")
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", Pick(True, True))
        Assert.Equal("200.00", Cell("TOTAL", 10))
    End Sub

    ''' <summary>Without collection column, effected by clear date: uncleared MJOURNAL credit and debit lines are each listed once, on their own side.</summary>
    <Fact>
    Public Sub ByClearDateListsEachMJournalLineOnce()
        Seed("insert into sale (invno,invdate,pcode,gross,paid) values ('S1',#12/01/2026#,7,1000,0)",
             "insert into mjournal (mno,mdate) values ('K1',#12/04/2026#)", "insert into mjournal (mno,mdate) values ('K2',#12/04/2026#)",
             "insert into mjournal (mno,mdate) values ('K3',#12/04/2026#)",
             "insert into mjournaldetail (mno,mdate,pcode,dramount) values ('K1',#12/04/2026#,7,200)",
             "insert into mjournaldetail (mno,mdate,pcode,cramount) values ('K2',#12/04/2026#,7,300)",
             "insert into mjournaldetail (mno,mdate,pcode,dramount) values ('K3',#12/04/2026#,7,50)")
        ReportWindow.Run(f, t.Con.ConnectionString, "AgeOutParty_MAIN", Pick(True, False))
        Assert.Equal("950.00", Cell("TOTAL", 10))
    End Sub
End Class
