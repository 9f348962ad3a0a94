Imports Xunit
Imports PmsGstValidationDll

' 010's GST API jobs against the vendor web-service stand-in (stubs/Web) on this machine.
Public Class GstApiTests
    Implements IDisposable
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p010" & Guid.NewGuid().ToString("N"))
    Private ReadOnly cs As String
    Private ReadOnly server As WebStandIn.WebServer
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        cs = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb"
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        server = New WebStandIn.WebServer("http://127.0.0.1:" & port & "/", dir)
        clsMainM.apiUrl = "http://127.0.0.1:" & port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    ' Answers every message box, keeping its text.
    Private Function AnswerMessages() As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, AddressOf Answer
        tm.Start()
        Return tm
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim texts = From x In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) Where x.FieldType Is GetType(String) Select CStr(x.GetValue(f))
                messages.Add(String.Join("|", texts))
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    <Fact>
    Public Sub IrnCancelThroughClsMainIsAccepted()
        Dim m As New clsMain("REG1", cs, "programmer")
        Assert.Equal(1, m.fnDeleteIRN("{""Irn"":""IRN123"",""CnlRsn"":""1"",""CnlRem"":""Wrong entry""}"))
    End Sub

    <Fact>
    Public Sub SettingsFormShowsTheLicenceRefusal()
        Dim m As New clsMain("REG1", cs, "programmer")
        Dim tm As Timer = AnswerMessages()
        Dim f As New frmLoginGstApi
        f.Show()
        Ctl(f, "txtGstin").Text = "27AAPFU0939F1ZV"
        Ctl(f, "txtUserName").Text = "gspuser"
        Ctl(f, "txtPassword").Text = "secret"
        Ctl(f, "txtRePassword").Text = "secret"
        CType(Ctl(f, "btnSaveLoginDetails"), Button).PerformClick()
        tm.Stop()
        f.Close()
        Assert.Contains(messages, Function(x) x.Contains("Not Allowing For Access GST API"))
        Assert.Contains(messages, Function(x) x.Contains("Something is Wrong."))
    End Sub

    <Fact>
    Public Sub TokenRequestCarriesAPasswordWithASlash()
        Dim con As New ADODB.Connection
        con.Open(cs)
        con.Execute("update Operator set [Password]='pa/ss#1' where UserName='programmer'")
        Dim m As New clsMain("REG1", cs, "programmer")
        ' A listener of its own, on the stand-in's port, keeps the path of each request as sent, and
        ' answers as the stand-in does.
        server.Stop()
        Dim paths As New List(Of String)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add(clsMainM.apiUrl & "/")
        listener.Start()
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Dim c = listener.GetContext()
                                                  SyncLock paths
                                                      paths.Add(c.Request.RawUrl)
                                                  End SyncLock
                                                  Dim b = Text.Encoding.UTF8.GetBytes(If(c.Request.RawUrl.StartsWith("/api/AuthApi/"), "{""Status"":""0"",""Result"":""""}", "[]"))
                                                  c.Response.OutputStream.Write(b, 0, b.Length)
                                                  c.Response.Close()
                                              Loop
                                          Catch ex As Exception
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Dim tm As Timer = AnswerMessages()
        Dim f As New frmLoginGstApi
        f.Show()
        tm.Stop()
        f.Close()
        listener.Close()
        Assert.Contains(paths, Function(x) x.StartsWith("/api/AuthApi/") AndAlso x.Split("/"c).Select(AddressOf Uri.UnescapeDataString).SequenceEqual({"", "api", "AuthApi", "programmer", "pa/ss#1", "1", "REG1"}))
    End Sub

    <Fact>
    Public Sub EWaySettingsAreSavedLocally()
        Dim m As New clsMain("REG1", cs, "programmer")
        Dim tm As Timer = AnswerMessages()
        Dim f As New frmLoginGstApi With {.ApiMode = "EWAY"}
        f.Show()
        Ctl(f, "txtGstin").Text = "27AAPFU0939F1ZV"
        Ctl(f, "txtUserName").Text = "ewayuser"
        Ctl(f, "txtPassword").Text = "secret"
        Ctl(f, "txtRePassword").Text = "secret"
        CType(Ctl(f, "btnSaveLoginDetails"), Button).PerformClick()
        tm.Stop()
        f.Close()
        Dim rs As New ADODB.Recordset
        Dim con As New ADODB.Connection
        con.Open(cs)
        rs.Open("select GSTIN, UserName, TrialMode from EWayApiSetting", con, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal("ewayuser", CStr(rs.Fields("UserName").Value))
        Assert.Contains(messages, Function(x) x.Contains("E-Way Setting Saved."))
    End Sub
    <Fact>
    Public Sub DataExceptionReportListsWrongGstinAndMissingHsn()
        Dim con As New ADODB.Connection
        con.Open(cs)
        con.Execute("insert into statemaster (StateCode, StateName) values ('27', 'MAHARASHTRA')")
        con.Execute("insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('CGST', 1, 101)")
        con.Execute("insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('SGST', 1, 102)")
        con.Execute("insert into taxplan (taxname, account, [percent], afterbefore) values ('GST 18%', 101, 9, 1)")
        con.Execute("insert into party (pcode, pname, accounttype, bstno, statecode, city, address1, phone1, pincode) values (11, 'RAM TRADERS', 1, '27AAPFU0939', '27', 'PUNE', 'MG ROAD', '9822012345', '411001')")
        con.Execute("insert into product (pno1, pname, unit) values (1, 'SOAP', 'NOS')")
        con.Execute("insert into sale (invno, invdate, pcode, csno) values ('A1', #10/15/2026#, 11, 1)")
        con.Execute("insert into saledetail (invno, pno1, quantity, rate, amount, taxper) values ('A1', 1, 10, 5, 50, 'GST 18%')")
        Dim tm As Timer = AnswerMessages()
        Dim f As frmGSTNew = New clsMain("REG1", cs, "programmer").fnEInvoiceFormB("'A1'", #4/1/2026#, #3/31/2027#)
        tm.Stop()
        Dim rows = f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value & ""))).ToList()
        f.Close()
        Assert.StartsWith("Exception Found In Data", clsMainM.returnData)
        Assert.Contains(rows, Function(r) r.Contains("27AAPFU0939"))
        Assert.Contains(rows, Function(r) r.Contains("SOAP"))
    End Sub

    <Fact>
    Public Sub FormBBuildsHeaderAndItemRowsForTwoSaleBills()
        Dim con As New ADODB.Connection
        con.Open(cs)
        con.Execute("update company set name='PMS DEMO', address1='STATION ROAD', city='PUNE', pincode='411002', statecode='27', bstno='27AAPFU0939F1ZV'")
        con.Execute("insert into statemaster (StateCode, StateName) values ('27', 'MAHARASHTRA')")
        ' The tax accounts are parties of type 20; Sale_TaxAc has the two columns of each: [<pcode>_<name>] and [<pcode>_ON_AMT_<name>].
        con.Execute("insert into party (pcode, pname, accounttype) values (101, 'CGST', 20)")
        con.Execute("insert into party (pcode, pname, accounttype) values (102, 'SGST', 20)")
        con.Execute("insert into party (pcode, pname, accounttype) values (103, 'IGST', 20)")
        con.Execute("insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('CGST', 2, 101)")
        con.Execute("insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('SGST', 0, 102)")
        con.Execute("insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('IGST', 1, 103)")
        con.Execute("insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 101, 9, 1, 1, 1)")
        con.Execute("insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 102, 9, 1, 1, 2)")
        For Each c In {"101_CGST", "101_ON_AMT_CGST", "102_SGST", "102_ON_AMT_SGST", "103_IGST", "103_ON_AMT_IGST"}
            con.Execute("alter table Sale_TaxAc add column [" & c & "] double")
        Next
        con.Execute("insert into party (pcode, pname, accounttype, bstno, statecode, city, address1, phone1, pincode) values (11, 'RAM TRADERS', 1, '27AAPFU0939F1ZV', '27', 'PUNE', 'MG ROAD', '9822012345', '411001')")
        con.Execute("insert into product (pno1, pname, unit, prodpack, gstProdCategory, producttype) values (1, 'SOAP', 'NOS', '34011190', 1, 'G')")
        For Each b In {"A1", "A2"}
            con.Execute("insert into sale (invno, invdate, pcode, csno, gross) values ('" & b & "', #10/15/2026#, 11, " & b.Substring(1) & ", 118)")
            con.Execute("insert into saledetail (invno, pno1, quantity, rate, amount, netamount, taxper, productpos) values ('" & b & "', 1, 10, 10, 100, 118, 'GST 18%', '1')")
            con.Execute("insert into Sale_TaxAc (invno, pno1, batchno, prodpos, [101_CGST], [101_ON_AMT_CGST], [102_SGST], [102_ON_AMT_SGST]) values ('" & b & "', 1, '', '1', 9, 100, 9, 100)")
        Next
        Dim tm As Timer = AnswerMessages()
        Dim f As frmGSTNew = New clsMain("REG1", cs, "programmer").fnEInvoiceFormB("'A1','A2'", #4/1/2026#, #3/31/2027#)
        tm.Stop()
        f.Close()
        Assert.Equal("Ok", clsMainM.returnData)
        ' The built tables stay in the part's (Friend) module pmsMdlGSTReports.
        Dim built = CType(GetType(clsMain).Assembly.GetType("PmsGstValidationDll.pmsMdlGSTReports").GetField("gsthsn").GetValue(Nothing), DataSet)
        Dim head As DataTable = built.Tables("eInvoice Detail")
        Dim items As DataTable = built.Tables("eInvoiceItems Detail")
        Assert.Equal({"A1", "A2"}, head.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Document Number *"))))
        For Each r As DataRow In head.Rows
            Assert.Equal({"100", "9", "9", "0"}, {r("Total Taxable value *"), r("Cgst Amt"), r("Sgst Amt"), r("Igst Amt")}.Select(Function(v) CStr(v)))
        Next
        Assert.Equal({"A1", "A2"}, items.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Document Number *"))))
        Assert.All(items.Rows.Cast(Of DataRow), Sub(r) Assert.Equal({"SOAP", "34011190", "10", "18"}, {r("Product Description"), r("HSN code *"), r("Quantity *"), r("Rate")}.Select(Function(v) CStr(v))))
    End Sub
End Class
