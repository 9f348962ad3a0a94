Imports Xunit

' Jobs as the start reaches them: orders converted to invoices in the order-to-sale
' window, E-Way settings and the PMS Cloud Drive from the main menu, the Form B build's window and
' sheet, and web orders' Save.
Public Class OrderSaleEWayCloudFormBTests
    Implements IDisposable
    Private ReadOnly db As New P012Db
    Private ReadOnly server As WebStandIn.WebServer
    Private ReadOnly url As String

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start() : url = "http://127.0.0.1:" & CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        server = New WebStandIn.WebServer(url & "/", db.Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        db.Dispose()
    End Sub

    Private Sub Click(f As Form, name As String)
        CType(Ctl(f, name), Button).PerformClick()
    End Sub

    Private Sub AnswerMessage()
        WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.No)
    End Sub

    ' Runs the program from its Sub Main on a fresh data folder (web services on the stand-in),
    ' logs in as programmer and runs job on the main window, then closes it.
    Private Sub RunProgram(job As Action(Of PmsUserRightsNet4.MDIForm1))
        Dim settings As String = IO.Path.Combine(db.Dir, "pms.settings")
        IO.File.WriteAllText(settings, "DataFolder=" & IO.Path.Combine(db.Dir, "data") & vbLf & "MainDatabase=pms1.accdb" & vbLf & "ManufacturingDatabase=pmsM1.accdb" & vbLf &
                             "VatDatabase=pmsvat1.mdb" & vbLf & "UserLogDatabase=pmsur1.accdb" & vbLf & "WebServices=" & url & vbLf & "RegistrationNo=REG1")
        LogIn("programmer", "pms")
        WhenShown("MDIForm1", Sub(f)
                                  job(CType(f, PmsUserRightsNet4.MDIForm1))
                                  f.Close()
                              End Sub)
        Pms.StartUp.Main({settings})
    End Sub

    <Fact>
    Public Sub EWaySettingsItemSavesAndReadsBack()
        Dim shown As String = Nothing
        RunProgram(Sub(m)
                       Dim item = m.mnuMoresettings.DropDownItems("mnuewaysetting")
                       item.PerformClick()
                       Dim f As Form = Application.OpenForms.OfType(Of PmsGstValidationDll.frmLoginGstApi).Last
                       Ctl(f, "txtGstin").Text = "27AAPFU0939F1ZV"
                       Ctl(f, "txtUserName").Text = "ewayuser"
                       Ctl(f, "txtPassword").Text = "secret"
                       Ctl(f, "txtRePassword").Text = "secret"
                       AnswerMessage()
                       Click(f, "btnSaveLoginDetails")
                       f.Close()
                       item.PerformClick()
                       shown = Ctl(Application.OpenForms.OfType(Of PmsGstValidationDll.frmLoginGstApi).Last, "txtUserName").Text
                   End Sub)
        Assert.Equal("ewayuser", shown)
        Assert.Equal(1, db.Rows("select * from EWayApiSetting where TrialMode=0", Pms.StartUp.ADOStrcnn).Rows.Count)
    End Sub

    <Fact>
    Public Sub CloudDriveDownloadsAndUnpacksABackup()
        IO.Directory.CreateDirectory(IO.Path.Combine(db.Dir, "REG1"))
        Using z As New Ionic.Zip.ZipFile
            z.AddEntry("pms1.mdb", "company data")
            z.Save(IO.Path.Combine(db.Dir, "REG1", "bk1.zip"))
        End Using
        GetType(dorteZa.xmlUtility).Assembly.GetType("dorteZa.My.MySettings").GetProperty("Default").GetValue(Nothing).Item("PmsCloudUrl") = url & "/DB/PMSCLOUD/"
        RunProgram(Sub(m)
                       Dim tm As New Timer With {.Interval = 50}
                       AddHandler tm.Tick, Sub()
                                               For Each f As Form In Application.OpenForms
                                                   Dim t = f.Controls.OfType(Of TextBox).FirstOrDefault
                                                   If f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso t IsNot Nothing Then tm.Stop() : t.Text = "bk1.zip" : AnswerMessage() : f.AcceptButton.PerformClick() : Exit For
                                               Next
                                           End Sub
                       tm.Start()
                       m.mnupmsclouddrive.PerformClick()
                   End Sub)
        Assert.Equal("company data", IO.File.ReadAllText(IO.Path.Combine(db.Dir, "data", "PMSCLOUD", "pms1.mdb")))
    End Sub

    <Fact>
    Public Sub TwoOrdersBecomeTwoInvoicesInTheOrderToSaleWindow()
        db.Exec("update parameter set multidiscount=0,negativebilling=0,defaultcashcredit=0,decimalupto=2,AutoSchemeSaleFrom='0',nearexpirydays='0'",
                "insert into billseries (billtype,invoicetype,serialno,seriesname) values ('SALE',1,1,'A')",
                "insert into party (pcode,pname,accounttype) values (20,'RAM STORES',1)", "insert into party (pcode,pname,accounttype) values (21,'SHYAM',1)",
                "insert into product (pno1,pname,salerate,mrp,saletax) values (1,'MILK',25,30,'')",
                "insert into stock (pno1,batchno,quantity,salerate,mrp,entdate) values (1,'B1',50,25,30,#01/01/2024#)",
                "insert into orderin (sno,[date],pcode,noofitem,gross) values ('7',#06/10/2024#,20,1,250)", "insert into orderin (sno,[date],pcode,noofitem,gross) values ('8',#06/10/2024#,21,1,100)",
                "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('7',1,10,25,0,'B1')", "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('8',1,4,25,0,'B1')")
        Using c As New OleDb.OleDbConnection(db.VatCs)
            c.Open()
            For n As Integer = 1 To 3
                Call New OleDb.OleDbCommand("insert into invnolist (invno,SeriesName,csno,usingstatus) values ('A" & n & "','A'," & n & ",0)", c).ExecuteNonQuery()
            Next
        End Using
        Call New belteRel.Main().InitializeSession(db.Cs, db.VatCs, "op1", #6/10/2024#, #10:00:00 AM#, False, 0)
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 1, db.VatCs)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsFrmOderInToSale")
        CType(Ctl(f, "dtp"), DateTimePicker).Value = #6/10/2024#
        CType(Ctl(f, "dtf"), DateTimePicker).Value = #6/10/2024#
        Click(f, "btnShow")
        ' F3 ticks every order, as the window says.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "dgParty"), {New KeyEventArgs(Keys.F3)})
        AnswerMessage()
        Click(f, "btnExportToSale")
        f.Close()
        Assert.Equal({"A1", "A2"}, db.Rows("select invno from sale order by invno").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal(36.0, CDbl(db.Rows("select quantity from stock").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub FormBShowsItsRowsAndWritesItsSheet()
        db.Exec("update company set name='PMS DEMO', city='PUNE', pincode='411002', statecode='27', bstno='27AAPFU0939F1ZV'",
                "insert into statemaster (StateCode, StateName) values ('27', 'MAHARASHTRA')",
                "insert into party (pcode, pname, accounttype) values (101, 'CGST', 20)", "insert into party (pcode, pname, accounttype) values (102, 'SGST', 20)", "insert into party (pcode, pname, accounttype) values (103, 'IGST', 20)",
                "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('CGST', 2, 101)", "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('SGST', 0, 102)",
                "insert into taxplanstructure (StructureName, gsttype, AccountNo) values ('IGST', 1, 103)",
                "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 101, 9, 1, 1, 1)",
                "insert into taxplan (taxname, account, [percent], afterbefore, applicablefor, orderby) values ('GST 18%', 102, 9, 1, 1, 2)",
                "alter table Sale_TaxAc add column [101_CGST] double", "alter table Sale_TaxAc add column [101_ON_AMT_CGST] double",
                "alter table Sale_TaxAc add column [102_SGST] double", "alter table Sale_TaxAc add column [102_ON_AMT_SGST] double",
                "alter table Sale_TaxAc add column [103_IGST] double", "alter table Sale_TaxAc add column [103_ON_AMT_IGST] double",
                "insert into party (pcode, pname, accounttype, bstno, statecode, city, address1, phone1, pincode) values (11, 'RAM TRADERS', 1, '27AAPFU0939F1ZV', '27', 'PUNE', 'MG ROAD', '9822012345', '411001')",
                "insert into product (pno1, pname, unit, prodpack, gstProdCategory, producttype) values (1, 'SOAP', 'NOS', '34011190', 1, 'G')")
        For Each b In {"A1", "A2"}
            db.Exec("insert into sale (invno, invdate, pcode, csno, gross) values ('" & b & "', #10/15/2026#, 11, " & b.Substring(1) & ", 118)",
                    "insert into saledetail (invno, pno1, quantity, rate, amount, netamount, taxper, productpos) values ('" & b & "', 1, 10, 10, 100, 118, 'GST 18%', '1')",
                    "insert into Sale_TaxAc (invno, pno1, batchno, prodpos, [101_CGST], [101_ON_AMT_CGST], [102_SGST], [102_ON_AMT_SGST]) values ('" & b & "', 1, '', '1', 9, 100, 9, 100)")
        Next
        AnswerMessage()
        Dim f As PmsGstValidationDll.frmGSTNew = New PmsGstValidationDll.clsMain("REG1", db.Cs, "programmer").fnEInvoiceFormB("'A1','A2'", #4/1/2026#, #3/31/2027#)
        Dim heads = f.dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Document Number *").Value)).ToList()
        Dim items As Integer = f.dg1.Rows.Count, open As Boolean = f.btnSync.Enabled And f.btnCRReport.Enabled
        f.Close()
        Assert.Equal({"A1", "A2"}, heads)
        Assert.Equal(2, items)
        Assert.True(open)
        Dim book = Microsoft.Office.Interop.Excel.Application.Instances.Last(Function(x) x.Opened.Count > 0).Opened(0)
        Dim sheet As String = IO.File.ReadAllText(book.FullName)
        IO.File.Delete(book.FullName)
        Assert.EndsWith(".xlsm", book.FullName)
        Assert.Contains("[eInvoice]", sheet)
        Assert.Contains("[Items]", sheet)
        Assert.Contains(vbTab & "A2" & vbTab, sheet)
    End Sub

    <Fact>
    Public Sub WebOrderSaveStoresOnlyOrderLines()
        db.Exec("insert into party (pcode,pname) values (20,'RAM STORES')",
                "insert into product (pno1,pname,salerate) values (1,'MILK',25)", "insert into product (pno1,pname,salerate) values (2,'CURD',40)",
                "insert into factorymaster (sno,sname) values ('1','NORTH')", "insert into factoryproductdetails (sno,pno1) values (1,1)", "insert into factoryproductdetails (sno,pno1) values (1,2)",
                "insert into factoryvehicledetail (sno,vehicleno,vehiclename) values (1,7,'VAN7')", "insert into vehiclemaster (sno,vehiclename) values ('7','VAN7')",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter) values (501,#06/06/2024#,20,0,'0',1)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,1,10)", "insert into weborderdetail (custordid,pno1,qty) values (501,2,4)")
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 0)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsSeldetec")
        CType(Ctl(f, "dtPick"), DateTimePicker).Value = #6/6/2024#
        Click(f, "btnShow")
        AnswerMessage()
        Click(f, "btnSave")
        f.Close()
        Dim saved = db.Rows("select productcode, partycode, partyqty from webordersaved order by productcode")
        Assert.Equal({"1|20|10", "2|20|4"}, saved.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1) & "|" & r(2)))
    End Sub
End Class
