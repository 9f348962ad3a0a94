Imports System.Reflection
Imports Xunit
Imports PmsUserRightsNet4

' From the start: Reports > Inventory/Stock & Account Report > Sales > Bill Wise Sale Report All.
' The dates are typed into 004's date dialog as key presses (WM_CHAR, as the keyboard sends them)
' and Enter in the To box accepts them; the report runs for that range, and the mouse may pass over
' its header row.
Public Class DateDialogKeyTests
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pms25" & Guid.NewGuid().ToString("N"))
    Private ReadOnly settings As String = dir & ".settings"

    Public Sub New()
        IO.File.WriteAllText(settings, IO.File.ReadAllText(IO.Path.Combine(Pms.StartUp.Home, "pms.settings")).Replace("DataFolder=data", "DataFolder=" & dir))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)")
        con.Execute("insert into sale (invno,invdate,pcode,gross,amount) values (11,#12/05/2026#,8,500,500)")
        con.Execute("insert into sale (invno,invdate,pcode,gross,amount) values (13,#01/02/2027#,8,90,90)")
        con.Close()
    End Sub

    ''' <summary>Posts the characters to the control as the keyboard does.</summary>
    Private Shared Sub Type(ByVal c As Control, ByVal s As String)
        Dim post = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing,
            {GetType(IntPtr), GetType(Control).Assembly.GetType("System.Windows.Forms.Msg"), GetType(IntPtr), GetType(IntPtr)}, Nothing)
        For Each ch As Char In s
            post.Invoke(Nothing, {c.Handle, [Enum].ToObject(post.GetParameters()(1).ParameterType, &H102), New IntPtr(AscW(ch)), IntPtr.Zero})
        Next
    End Sub

    <Fact>
    Public Sub TypedDatesAreAcceptedByEnterInTheToBox()
        Dim typed As String = "", rows As String = ""
        Modal.LogIn("programmer", "pms")
        Modal.WhenShown("SK_FrmDateDialog", Sub(d)
                                                Type(Modal.Ctl(d, "MaskedTextBox1"), "01122026")
                                                Application.DoEvents()
                                                Modal.Ctl(d, "MaskedTextBox2").Focus()
                                                Type(Modal.Ctl(d, "MaskedTextBox2"), "31122026" & vbCr)
                                                ' Not accepted within 3 s: Escape (the dialog's cancel), so the test ends.
                                                Dim t As New Timer With {.Interval = 3000}
                                                AddHandler t.Tick, Sub()
                                                                       t.Stop()
                                                                       If d.Visible Then d.AccessibleDescription = "1" : d.Close()
                                                                   End Sub
                                                t.Start()
                                                AddHandler d.VisibleChanged, Sub() typed = Modal.Ctl(d, "MaskedTextBox1").Text & "-" & Modal.Ctl(d, "MaskedTextBox2").Text
                                            End Sub)
        Modal.WhenShown("SK_FrmCusparty", Sub(x) CType(Modal.Ctl(x, "Command1"), Button).PerformClick())
        Modal.WhenShown("MDIForm1", Sub(f)
                                        Dim m = CType(f, MDIForm1)
                                        CType(m.mnuutlrptana.DropDownItems("mnurptSales"), ToolStripMenuItem).DropDownItems("mnurptSaleReportBillAll_Main").PerformClick()
                                        Dim g = CType(m.MdiChildren.Last(), PmsAcFrNet4.Form11JK).MSHFlexGrid1
                                        For r As Integer = 1 To g.Rows - 1
                                            rows &= g.get_TextMatrix(r, 0) & ";"
                                        Next
                                        Try ' the mouse over the header row
                                            GetType(Control).GetMethod("OnMouseMove", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g, {New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0)})
                                        Catch ex As Exception
                                            rows &= ex.InnerException.GetType().Name
                                        End Try
                                        f.Close()
                                    End Sub)
        Pms.StartUp.Main({settings})
        Assert.Equal("01/12/2026-31/12/2026", typed)
        Assert.Equal("11;Total;", rows)
    End Sub
End Class
