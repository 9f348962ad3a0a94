Imports Xunit

' The DOS print of a journal voucher: print.txt, then the print dialog.
Public Class DosVoucherPrintTests
    <Fact>
    Public Sub JournalVoucherPrintShowsThePrintDialog()
        Dim t As New P002Db("insert into mjournal (mno,mdate) values ('7','2024-04-01')",
                            "insert into mjournaldetail (mno,mdate,pcode,dramount) values ('7','2024-04-01',1,500)",
                            "insert into distributionparameter (recordname) values ('MJOURNAL')")
        Dim shown As Boolean = False
        Dim tm As Timer = Modal.WhenShown("PrintDialogJK", Sub(d)
                                                               shown = True
                                                               d.DialogResult = DialogResult.Cancel
                                                           End Sub)
        GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.SK_ModAdjustBillDAO").GetMethod("MJournalPrintDosGeneral4444Half").Invoke(Nothing, {"7"})
        tm.Stop()
        Assert.True(shown)
        Assert.True(IO.File.Exists(IO.Path.Combine(t.Dir, "print.txt")))
    End Sub
End Class
