Imports Xunit

' The collection report of all head quarters and the quotation bill and product wise reports, run
' as the Reports menu runs them.
Public Class AllHQtrCollectionAndQuotationReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,partydistrict) values (7,'RAM STORES',1,1)",
        "insert into party (pcode,pname,accounttype) values (50,'ANIL',5)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Collection report all HQtr: RAM's 100 in a district with no area, then SHYAM's 250 in NORTH's district; NORTH's total is its own 250.</summary>
    <Fact>
    Public Sub CollectionAreaTotalLeavesOutTheDistrictWithNoArea()
        For Each s In {"insert into area (areano,areaname) values (5,'NORTH')", "insert into district (districtno,districtname,areano) values (1,'NOWHERE',0)",
                       "insert into district (districtno,districtname,areano) values (2,'DELHI',5)", "insert into party (pcode,pname,accounttype,partydistrict) values (8,'SHYAM',1,2)",
                       "insert into [money] (mno,mdate,mop) values ('1',#12/05/2026#,'C')", "insert into [money] (mno,mdate,mop) values ('2',#12/06/2026#,'C')",
                       "insert into moneydetail (mno,mdate,pcode,cramount,acctype) values ('1',#12/05/2026#,7,100,'Cr')",
                       "insert into moneydetail (mno,mdate,pcode,cramount,acctype) values ('2',#12/06/2026#,8,250,'Cr')"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "IncomeReportAllHeadQtr_main")
        Assert.Contains("|AREA TOTAL : ||250.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Quotation bill wise, salesman wise: ANIL, the last (and only) salesman, has two quotations and gets his subtotal row.</summary>
    <Fact>
    Public Sub QuotationBillWiseShowsTheLastSalesmansSubtotal()
        t.Con.Execute("insert into quotation (invno,invdate,pcode,salespersonno,gross) values ('Q1',#12/05/2026#,7,50,100)")
        t.Con.Execute("insert into quotation (invno,invdate,pcode,salespersonno,gross) values ('Q2',#12/06/2026#,7,50,200)")
        ReportWindow.Run(f, t.Con.ConnectionString, "K_Disp_ReportQUOTATIONB_main", Sub(x)
                                                                                        CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                                                                                        ReportWindow.Accept(x)
                                                                                    End Sub)
        Assert.Contains("|S Total : 2|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Quotation product wise with one line (5 CROCIN to RAM): the run is written to the user log.</summary>
    <Fact>
    Public Sub QuotationProductWiseOfOneLineIsLogged()
        JetStandIn.Jet.CreateDatabase(t.Dir & "/pmsur1.accdb", SchemaScript("pmsur.sql"))
        For Each s In {"insert into product (pno1,pname) values (3,'CROCIN')", "insert into quotation (invno,invdate,pcode) values ('Q1',#12/05/2026#,7)",
                       "insert into quotationdetail (invno,pno1,quantity,amount) values ('Q1',3,5,100)"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "K_Disp_ReportQUOTATIONP_main")
        Dim c As New ADODB.Connection, rs As New ADODB.Recordset
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & t.Dir & "\pmsur1.accdb")
        rs.Open("select count(*) from userlog", c, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal("CROCIN|1", f.MSHFlexGrid1.get_TextMatrix(3, 0) & "|" & rs.Fields(0).Value)
        c.Close()
    End Sub

    ''' <summary>Quotation register with no godowns defined: RAM's quotation Q1 (5 CROCIN) is listed.</summary>
    <Fact>
    Public Sub QuotationRegisterWithoutGodownsListsTheQuotation()
        For Each s In {"insert into [group] (gno,groupname) values (1,'TABLET')", "insert into product (pno1,pname,groupname) values (3,'CROCIN','TABLET')",
                       "insert into quotation (invno,invdate,pcode) values ('Q1',#12/05/2026#,7)", "insert into quotationdetail (invno,pno1,quantity) values ('Q1',3,5)"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_QuotationRegister_Main")
        Assert.Contains("Q1|05/12/26|", ReportWindow.Shown(f))
    End Sub
End Class
