Imports Xunit

' Report lines run as the start's Reports menu runs them, into 002's
' report window Form11JK, each selection dialog accepted as it comes, over December 2026.
Public Class UserLogAndPurchaseHsnReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into party (pcode,pname,accounttype) values (21,'CGST 6%',20)", "insert into party (pcode,pname,accounttype) values (22,'SGST 6%',20)",
        "insert into taxplan (taxname,account,[percent],orderby,taxonrate,calculateon,afterbefore) values ('GST12',21,6,1,'1','2',1)",
        "insert into taxplan (taxname,account,[percent],orderby,taxonrate,calculateon,afterbefore) values ('GST12',22,6,2,'1','2',1)",
        "insert into product (pno1,pname,company,prodpack) values (3,'PARACETAMOL','8','3004')", "insert into product (pno1,pname,company,prodpack) values (4,'CROCIN','8','3004')",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,gross) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total,taxper) values ('5',3,'B1',50,25,1250,'GST12')",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,purchaserate,total,taxper) values ('5',4,'C1',10,15,150,'GST12')",
        "insert into credit (creditno,creditdate,pcode,amount) values ('C1',#12/08/2026#,7,20)",
        "insert into creditdetail (creditno,pno1,batchno,quantity,rate1,amount,status) values ('C1',3,'B1',2,10,20,'F')")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the menu line's entry with its selection dialogs accepted.</summary>
    Private Function Cell(entry As String, row As Integer, col As Integer) As String
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                            End Sub
        tm.Start()
        Dim tel As Boolean = entry.StartsWith("ReportTelvilioNet.")
        CallByName(If(tel, CObj(New RalbeNix.ReportTelvilioNet), New RalbeNix.ReportEssNet), entry.Substring(entry.IndexOf(".") + 1), CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    ''' <summary>The User Log lists the day's rows (a sale entered), not only deletions.</summary>
    <Fact>
    Public Sub UserLogListsTheDaysRows()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        Dim c As New ADODB.Connection
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        c.Execute("insert into userlog (username,udate,utime,rtype,recno) values ('programmer',#12/10/2026#,#10:00:00#,'Sale Entry','11')")
        c.Close()
        Assert.Equal("Sale Entry", Cell("ReportTelvilioNet.UserlogrecordRectype_Main", 3, 3))
    End Sub

    ''' <summary>The purchase HSN reports' tax columns (6% of 1400, the bill's two GST12 lines) and a credit note's amount (2 x 10).</summary>
    <Theory>
    <InlineData("RG_PurchaseHSNSummary_Main", 1, 11, "84.00")>
    <InlineData("RG_HSNPurcahseCopyDateWise_Main", 1, 19, "84.00")>
    <InlineData("SK_CreditReport_Main", 3, 10, "20.00")>
    Public Sub PurchaseTaxAndCreditAmountShowTheBillsFigures(entry As String, row As Integer, col As Integer, expected As String)
        Assert.Equal(expected, Cell(entry, row, col))
    End Sub
End Class
