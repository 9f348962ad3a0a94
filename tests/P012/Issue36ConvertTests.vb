Imports Xunit

' Issue 36: a credit bill converted in the order-to-sale window takes the party's credit discount
' rule, or the general rule when the party has none, with the tax on the discounted amount.
Public Class Issue36ConvertTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ' Converts a credit order of 10 SOAP at 25 (GST 18%) for party 20; gives discountper|discount|tax of its line.
    Private Function Convert(ByVal rule As String) As String
        db.Exec("update parameter set multidiscount=0,negativebilling=0,defaultcashcredit=0,decimalupto=2,AutoSchemeSaleFrom='0',nearexpirydays='0'",
                "insert into billseries (billtype,invoicetype,serialno,seriesname) values ('SALE',1,1,'A')",
                "insert into party (pcode,pname,accounttype) values (20,'RAM STORES',1)",
                "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',101,9,1,1,1,0,2,1)",
                "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',102,9,1,1,1,0,2,2)",
                "insert into product (pno1,pname,salerate,mrp,saletax,company,groupname) values (1,'SOAP',25,30,'GST 18%','1','SOAPS')",
                "insert into stock (pno1,batchno,quantity,salerate,mrp,entdate) values (1,'B1',50,25,30,#01/01/2024#)",
                "insert into orderin (sno,[date],pcode,noofitem,gross) values ('7',#06/10/2024#,20,1,250)",
                "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('7',1,10,25,0,'B1')",
                "insert into discount (partycode,companycode,prodcode,groupname,statecode,lessby,cash,credit,credit2,credit3,rsdis,disamt,fromamt,toamt) values " & rule)
        Using c As New OleDb.OleDbConnection(db.VatCs)
            c.Open()
            Call New OleDb.OleDbCommand("insert into invnolist (invno,SeriesName,csno,usingstatus) values ('A1','A',1,0)", c).ExecuteNonQuery()
        End Using
        Call New belteRel.Main().InitializeSession(db.Cs, db.VatCs, "op1", #6/10/2024#, #10:00:00 AM#, False, 0)
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 1, db.VatCs)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsFrmOderInToSale")
        CType(Ctl(f, "dtp"), DateTimePicker).Value = #6/10/2024#
        CType(Ctl(f, "dtf"), DateTimePicker).Value = #6/10/2024#
        CType(Ctl(f, "btnShow"), Button).PerformClick()
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "dgParty"), {New KeyEventArgs(Keys.F3)})
        WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.No)
        CType(Ctl(f, "btnExportToSale"), Button).PerformClick()
        f.Close()
        Dim sd = db.Rows("select discountper, discount, tax from saledetail")
        Return sd.Rows(0)(0) & "|" & sd.Rows(0)(1) & "|" & sd.Rows(0)(2)
    End Function

    ' 5% of 250 is 12.50; tax 18% of 237.50 is 42.75.
    <Fact>
    Public Sub PartyCreditRuleGivesItsDiscount()
        Assert.Equal("5|12.5|42.75", Convert("(20,0,0,'','0','0','0',5,'0','0',0,0,0,0)"))
    End Sub

    ' 2% of 250 is 5.00; tax 18% of 245 is 44.10.
    <Fact>
    Public Sub GeneralRuleGivesItsDiscount()
        Assert.Equal("2|5|44.1", Convert("(0,0,0,'','0','0','0',2,'0','0',0,0,0,0)"))
    End Sub
End Class
