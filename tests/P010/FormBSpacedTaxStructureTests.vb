Imports Xunit
Imports PmsGstValidationDll

' The Form B item query (MRV_EINVOICINGITEMSREPORT) and header query (MRV_EINVOICINGREPORT) on
' tax structures whose names hold a space, run through the e-invoice
' entry (clsMain.fnEInvoiceFormB) as the start's Sale > E-Invoice item runs it.
Public Class FormBSpacedTaxStructureTests
    <Fact>
    Public Sub FormBOfTaxStructuresNamedWithASpaceGivesHeaderAndItemRows()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p010formb" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb"
        Dim con As New ADODB.Connection
        con.Open(cs)
        For Each s In {"update company set name='PMS DEMO', city='PUNE', pincode='411002', statecode='27', bstno='27AAPFU0939F1ZV'",
                       "insert into statemaster (StateCode, StateName) values ('27', 'MAHARASHTRA')",
                       "insert into party (pcode, pname, accounttype) values (101, 'CGST', 20)", "insert into party (pcode, pname, accounttype) values (102, 'SGST', 20)",
                       "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('OUTPUT CGST', 2, 101)", "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('OUTPUT SGST', 0, 102)",
                       "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 101, 9, 1, 1, 1)",
                       "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 102, 9, 1, 1, 2)",
                       "alter table Sale_TaxAc add column [101_CGST] double", "alter table Sale_TaxAc add column [101_ON_AMT_CGST] double",
                       "alter table Sale_TaxAc add column [102_SGST] double", "alter table Sale_TaxAc add column [102_ON_AMT_SGST] double",
                       "insert into party (pcode, pname, accounttype, bstno, statecode, city, address1, phone1, pincode) values (11, 'RAM TRADERS', 1, '27AAPFU0939F1ZV', '27', 'PUNE', 'MG ROAD', '9822012345', '411001')",
                       "insert into product (pno1, pname, unit, prodpack, gstProdCategory, producttype) values (1, 'SOAP', 'NOS', '34011190', 1, 'G')"}
            con.Execute(s)
        Next
        For Each b In {"A1", "A2"}
            con.Execute("insert into sale (invno, invdate, pcode, csno, gross) values ('" & b & "', #12/10/2026#, 11, " & b.Substring(1) & ", 118)")
            con.Execute("insert into saledetail (invno, pno1, quantity, rate, amount, netamount, taxper, productpos) values ('" & b & "', 1, 10, 10, 100, 118, 'GST 18%', '1')")
            con.Execute("insert into Sale_TaxAc (invno, pno1, batchno, prodpos, [101_CGST], [101_ON_AMT_CGST], [102_SGST], [102_ON_AMT_SGST]) values ('" & b & "', 1, '', '1', 9, 100, 9, 100)")
        Next
        WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
        Dim f As frmGSTNew = New clsMain("REG1", cs, "programmer").fnEInvoiceFormB("'A1','A2'", #4/1/2026#, #3/31/2027#)
        Dim heads = f.dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", {"Document Number *", "Total Taxable value *", "Cgst Amt", "Sgst Amt", "Total Invoice value *"}.Select(Function(c) r.Cells(c).Value & ""))).ToList()
        Dim items = f.dg1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", {"Document Number *", "Product Description", "Quantity *"}.Select(Function(c) r.Cells(c).Value & ""))).ToList()
        f.Close()
        con.Close()
        Assert.Equal({"A1|100|9|9|118", "A2|100|9|9|118"}, heads)
        Assert.Equal({"A1|SOAP|10", "A2|SOAP|10"}, items)
    End Sub
End Class
