Imports Xunit
Imports PmsGstValidationDll

' Form B of a company whose tax accounts are CGST and SGST only (no IGST account); each
' header row shows its bill's own date (the query formats a dd/MM/yyyy text again, which Jet reads
' by the locale); the workbook's Items sheet gives each product's own unit name.
Public Class FormBTests
    <Fact>
    Public Sub FormBOfACgstSgstOnlyCompanyGivesItsHeaderRows()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p010" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb"
        Dim con As New ADODB.Connection
        con.Open(cs)
        For Each s In {"update company set name='PMS DEMO', city='PUNE', pincode='411002', statecode='27', bstno='27AAPFU0939F1ZV'",
                       "insert into statemaster (StateCode, StateName) values ('27', 'MAHARASHTRA')",
                       "insert into party (pcode, pname, accounttype) values (101, 'CGST', 20)", "insert into party (pcode, pname, accounttype) values (102, 'SGST', 20)",
                       "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('CGST', 2, 101)", "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('SGST', 0, 102)",
                       "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 101, 9, 1, 1, 1)",
                       "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 102, 9, 1, 1, 2)",
                       "alter table Sale_TaxAc add column [101_CGST] double", "alter table Sale_TaxAc add column [101_ON_AMT_CGST] double",
                       "alter table Sale_TaxAc add column [102_SGST] double", "alter table Sale_TaxAc add column [102_ON_AMT_SGST] double",
                       "insert into party (pcode, pname, accounttype, bstno, statecode, city, address1, phone1, pincode) values (11, 'RAM TRADERS', 1, '27AAPFU0939F1ZV', '27', 'PUNE', 'MG ROAD', '9822012345', '411001')",
                       "insert into unit (unitno, unitname) values (5, 'METERS')", "insert into unit (unitno, unitname) values (6, 'LITRES')",
                       "insert into product (pno1, pname, unit, prodpack, gstProdCategory, producttype) values (1, 'SOAP', '5', '34011190', 1, 'G')",
                       "insert into product (pno1, pname, unit, prodpack, gstProdCategory, producttype) values (2, 'OIL', '6', '34011190', 1, 'G')"}
            con.Execute(s)
        Next
        For Each b In {"C1", "C2"}
            con.Execute("insert into sale (invno, invdate, pcode, csno, gross) values ('" & b & "', #12/" & 9 + Val(b.Substring(1)) & "/2026#, 11, " & b.Substring(1) & ", 118)")
            con.Execute("insert into saledetail (invno, pno1, quantity, rate, amount, netamount, taxper, productpos) values ('" & b & "', " & b.Substring(1) & ", 10, 10, 100, 118, 'GST 18%', '1')")
            con.Execute("insert into Sale_TaxAc (invno, pno1, batchno, prodpos, [101_CGST], [101_ON_AMT_CGST], [102_SGST], [102_ON_AMT_SGST]) values ('" & b & "', " & b.Substring(1) & ", '', '1', 9, 100, 9, 100)")
        Next
        WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
        Dim f As frmGSTNew = New clsMain("REG1", cs, "programmer").fnEInvoiceFormB("'C1','C2'", #4/1/2026#, #3/31/2027#)
        Dim heads = f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", {"Document Number *", "Document Date (DD/MM/YYYY) *", "Total Taxable value *", "Cgst Amt", "Sgst Amt", "Total Invoice value *"}.Select(Function(c) r.Cells(c).Value & ""))).ToList()
        f.Close()
        Assert.Equal({"C1|10/12/2026|100|9|9|118", "C2|11/12/2026|100|9|9|118"}, heads)
        Dim book = Microsoft.Office.Interop.Excel.Application.Instances.Last(Function(x) x.Opened.Count > 0).Opened(0)
        IO.File.Delete(book.FullName)
        Assert.Equal({"METERS", "LITRES"}, {book.Sheets("Items").Cells(5, 11).Value, book.Sheets("Items").Cells(6, 11).Value})
    End Sub
End Class
