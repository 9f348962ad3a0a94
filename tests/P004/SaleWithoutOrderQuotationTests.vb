Imports Xunit

' Sale without order or quotation, run as the Reports menu runs it over December 2026, in a company
' that keeps no godowns.
Public Class SaleWithoutOrderQuotationTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into [group] (gno,groupname) values (1,'TABLETS')", "insert into product (pno1,pname,groupname) values (3,'ALPHA','TABLETS')")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry as the menu does (ReportWindow.Run), a message box closed; returns the grid.</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As String
        Modal.WhenShown("MessageBoxForm", Sub(m) m.Close())
        ReportWindow.Run(f, t.Con.ConnectionString, entry, answers)
        Return ReportWindow.Shown(f)
    End Function

    ''' <summary>Sale "WITHOUT MRO" (the third type row chosen in place of the first): S1 has a quotation (lrno Q1) but no challan and is listed; S2 has challan M1 and is not.</summary>
    <Fact>
    Public Sub SaleWithoutMroListsABillThatHasAQuotation()
        For Each s In {"insert into sale (invno,invdate,pcode,gross,lrno) values ('S1',#12/05/2026#,7,100,'Q1')", "insert into saledetail (invno,pno1,quantity) values ('S1',3,2)",
                       "insert into sale (invno,invdate,pcode,gross,challanno) values ('S2',#12/06/2026#,7,50,'M1')", "insert into saledetail (invno,pno1,quantity) values ('S2',3,1)"}
            t.Con.Execute(s)
        Next
        Dim shown = Run("MR_SaleWithoutOrderQuotation_Main", AddressOf ReportWindow.Accept, Sub(d)
                                                                                           Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid3")
                                                                                           g.set_TextMatrix(1, 1, "0") : g.set_TextMatrix(3, 1, "1")
                                                                                           ReportWindow.Accept(d)
                                                                                       End Sub)
        Assert.Contains("S1|05/12/26|||||Q1||RAM STORES|ALPHA|2|100.00||" & vbLf, shown)
        Assert.DoesNotContain("S2|", shown)
    End Sub
End Class
