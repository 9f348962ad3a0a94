Imports Xunit

' GST / HSN purchase reports run as the Reports menu runs them, into Form11JK, over
' December 2026. Tax plan 12 is CGST 6% (gsttype 2) and SGST 6% (gsttype 0), as the GST settings store them.
Public Class HsnPurchaseSelfInvoiceReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into party (pcode,pname,accounttype) values (21,'CGST 6%',20)", "insert into party (pcode,pname,accounttype) values (22,'SGST 6%',20)",
        "insert into taxplan (taxname,account,[percent],orderby,taxonrate,calculateon,afterbefore,gsttype) values ('12',21,6,1,'1','2',1,2)",
        "insert into taxplan (taxname,account,[percent],orderby,taxonrate,calculateon,afterbefore,gsttype) values ('12',22,6,2,'1','2',1,0)",
        "insert into taxplanstructure (StructureName,gsttype,AccountNo) values ('CGST',2,21)", "insert into taxplanstructure (StructureName,gsttype,AccountNo) values ('SGST',0,22)",
        "insert into product (pno1,pname,company,prodpack) values (3,'PARACETAMOL','8','3004')", "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,gross,ReverseChargeBasisAmount) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400,1000)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the entry with each selection dialog's first grid ticked as given (Nothing: as offered), then OK.</summary>
    Private Sub Run(entry As String, ParamArray ticks() As String)
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                If n < ticks.Length Then
                                    For i As Integer = 1 To g.Rows - 1 : g.set_TextMatrix(i, 1, ticks(n)(i - 1)) : Next
                                End If
                                n += 1
                                Accept(x)
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
    End Sub

    ''' <summary>HSN purchase copy of purchases and transfers: a transfer of the same sno adds nothing to the
    ''' purchase, net sale takes the 10% discount off (1000 - 100), and a product with no HSN is taxed (6% of 400).</summary>
    <Fact>
    Public Sub HsnPurchaseCopyTaxesEachBillsOwnLines()
        For Each s In {"insert into purchasedetail (sno,pno1,qtybilled,purchaserate,total,discountper,discountamount,taxper) values ('5',3,10,100,1000,10,100,'12')",
                       "insert into purchasedetail (sno,pno1,qtybilled,purchaserate,total,taxper) values ('5',4,4,100,400,'12')",
                       "insert into transferin (sno,sdate,invno,invdate,pcode) values ('5',#12/04/2026#,'T-1',#12/04/2026#,8)",
                       "insert into transferindetail (sno,pno1,qtybilled,purchaserate,total,taxper) values ('5',3,2,100,200,'12')"}
            t.Con.Execute(s)
        Next
        Run("RG_HSNPurcahseCopyDateWise_Main", "11")
        Assert.Equal("BLANK HSN|24.00", f.MSHFlexGrid1.get_TextMatrix(1, 9) & "|" & f.MSHFlexGrid1.get_TextMatrix(1, 19))
        Assert.Equal("3004|900.00|54.00", f.MSHFlexGrid1.get_TextMatrix(2, 9) & "|" & f.MSHFlexGrid1.get_TextMatrix(2, 17) & "|" & f.MSHFlexGrid1.get_TextMatrix(2, 19))
    End Sub

    ''' <summary>Self invoice register: CGST, SGST and IGST under their own headers, and the GROSS total.</summary>
    <Fact>
    Public Sub SelfInvoiceRegisterTotalsTheGross()
        t.Con.Execute("insert into purrevchargedetail (sno,pno1,productpos,uidno,revdate,quantity,purchaserate,total,taxplan) values (5,3,'1',1,#12/03/2026#,10,100,1000,'12')")
        Run("MR_ReverseChargeReport_Main")
        Dim g = f.MSHFlexGrid1, c = g.Cols, gross = Enumerable.Range(0, c).First(Function(i) g.get_TextMatrix(0, i) = "GROSS")
        Assert.Equal("CGST|SGST|IGST", g.get_TextMatrix(0, c - 4) & "|" & g.get_TextMatrix(0, c - 3) & "|" & g.get_TextMatrix(0, c - 2))
        Assert.Equal("60.00|60.00|0.00", g.get_TextMatrix(1, c - 4) & "|" & g.get_TextMatrix(1, c - 3) & "|" & g.get_TextMatrix(1, c - 2))
        Assert.Equal("1000.00", g.get_TextMatrix(2, gross))
    End Sub
End Class
