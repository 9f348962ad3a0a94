Imports Xunit

' Sale and transfer-out reports, run as the Reports menu runs them over
' December 2026: RAM STORES (HQtr AGRA) is sold and transferred out the same 10 + 1 PARACETAMOL (of
' CIPLA LTD, group TABLET) at 50, so the two halves of each report's query give equal rows. Each
' report is asked for both types, sale and transfer out.
Public Class SaleAndTransferOutReportTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    Private ReadOnly t As New P002Db("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into district (districtname,districtno) values ('AGRA',1)", "insert into party (pcode,pname,accounttype,partydistrict) values (7,'RAM STORES',1,1)",
        "insert into [group] (groupname,gno) values ('TABLET',1)", "insert into product (pno1,pname,company,saleable,groupname) values (3,'PARACETAMOL','8',1,'TABLET')",
        "insert into sale (invno,invdate,pcode,type) values (11,#12/05/2026#,7,'SL')", "insert into saledetail (invno,pno1,quantity,freequantity,rate) values (11,3,10,1,50)",
        "insert into transferout (invno,invdate,pcode) values ('T1',#12/06/2026#,7)", "insert into transferoutdetail (invno,pno1,quantity,freequantity,rate) values ('T1',3,10,1,50)")

    ''' <summary>Ticks both types in the dialog's first grid and the given option rows of its third, then OK.</summary>
    Private Shared Function Both(ParamArray options() As Integer) As Action(Of Form)
        Return Sub(x)
                   Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                   g.set_TextMatrix(1, 1, "1")
                   g.set_TextMatrix(2, 1, "1")
                   For Each r In options
                       CType(Modal.Ctl(x, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(r, 1, "1")
                   Next
                   ReportWindow.Accept(x)
               End Sub
    End Function

    ''' <summary>Party product wise (AnalysisSalesPayment_Original's UNION ALL): PARACETAMOL's 10 and 10 make 20.</summary>
    <Fact>
    Public Sub PartyProductWiseAddsAnEqualSaleAndTransferOut()
        ReportWindow.Run(f, t.Con.ConnectionString, "AnalysisSalesPayment_Main", Both())
        Assert.Contains("|PARACETAMOL||20|2|0|1000.00|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>The same, group wise (MR_AnalysisSalesPayment_Original: both halves of its query have the same columns and keep gpname): the TABLET heading, then 20.</summary>
    <Fact>
    Public Sub PartyProductGroupWiseShowsTheGroupAndAddsBoth()
        ReportWindow.Run(f, t.Con.ConnectionString, "AnalysisSalesPayment_Main", Both(5))
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("|TABLET|", s)
        Assert.Contains("|PARACETAMOL|20|2|0|1000.00|", s)
    End Sub

    ''' <summary>HQtr wise company summary (SK_SaleTransferHQRCOMPReport_150208's UNION ALL): PARACETAMOL under AGRA has 20, 2 free, 1000.00.</summary>
    <Fact>
    Public Sub HQtrCompanySummaryAddsAnEqualSaleAndTransferOut()
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_SaleTransferHQRCOMPReport_150208_Main", Both())
        Assert.Contains("PARACETAMOL|20|2|0|1000.00|", ReportWindow.Shown(f))
    End Sub
End Class
