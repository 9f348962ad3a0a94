Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Each lookup pairs a public entry method with its own BackgroundWorker. The entry method copies
''' its arguments into fields. DoWork reads those fields on a pool thread and leaves a string, list
''' or table in e.Result. RunWorkerCompleted decodes that result and fills the caller's grid. The
''' grid is held as Object and every member on it is bound at run time, so Option Strict must stay
''' off, and a member the control lacks fails silently under On Error Resume Next.
''' </summary>
Public Class clsSmallUtilities
    Private WithEvents bg1 As BackgroundWorker
    Dim PartyCode As Long
    Dim invDate As DateTime
    Dim gObj1 As Object
    Dim asConnectionString1 As String
    ''' <summary>
    ''' bg1 to bg4 get cancellation support here. bgSR and bgCr are created at their declarations
    ''' and keep the default of no cancellation support.
    ''' </summary>
    Public Sub New()
        On Error Resume Next
        bg1 = New BackgroundWorker
        bg1.WorkerSupportsCancellation = True
        bg2 = New BackgroundWorker
        bg2.WorkerSupportsCancellation = True
        bg3 = New BackgroundWorker
        bg3.WorkerSupportsCancellation = True
        bg4 = New BackgroundWorker
        bg4.WorkerSupportsCancellation = True
    End Sub
    Private Sub bg1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg1.DoWork
        On Error Resume Next
        ' ************* DoWork ***********
        If (bg1.CancellationPending = True) Then
            e.Cancel = True
            If bg1.WorkerSupportsCancellation Then
                bg1.CancelAsync()
            End If
        Else
            Dim tcmd As OleDb.OleDbCommand
            Dim sqlStr As String
            Dim da As OleDb.OleDbDataAdapter
            Dim dt As DataTable
            Dim ShowVal As String
            Dim dt1 As New DataTable
            ShowVal = ""
            sqlStr = ""

            tcmd = New System.Data.OleDb.OleDbCommand
            tcmd.Connection = New OleDb.OleDbConnection
            tcmd.Connection.ConnectionString = asConnectionString1
            tcmd.Connection.Open()
            ' fieldvalue1 of the SHOWPENDINGORDER row picks the query: 1 counts pending order
            ' lines, 2 counts pending packing lines, and 3 counts both through a UNION. With no
            ' such row the result is "1", which has no colon and so hides the grid.
            sqlStr = "select * from parameter2 where ucase(fieldname1)='SHOWPENDINGORDER' AND FIELDVALUE1>0"
            dt = New DataTable
            dt.TableName = "tbl1"
            da = New OleDb.OleDbDataAdapter
            da = New System.Data.OleDb.OleDbDataAdapter
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim wcause As String = ""
                Dim tOrder As String
                Dim TextMat As String = ""
                tOrder = ""
                ' PartyCode 0 selects every party through Pcode> 0. Any other value limits both
                ' queries to that party.
                If PartyCode = 0 Then
                    wcause = "Pcode> 0 "
                    tOrder = "ORD"
                    TextMat = "PACK"
                Else
                    wcause = "Pcode= " & PartyCode.ToString & " "
                    tOrder = "ORDER"
                    TextMat = "PACKING"
                End If
                Dim i As Integer
                If dt.Rows(0)("fieldvalue1") = 1 Then
                    ' count() runs over the joined detail rows, so it counts open lines rather
                    ' than orders. An order with three lines still short of ReleaseQty adds 3.
                    ' Lines whose product is missing from product drop out of the inner join. Jet
                    ' reads #...# literals month first, hence MM/dd/yyyy.
                    sqlStr = "SELECT 'ORDER' AS TP,count(OrderIn.sno) as retVal " _
                                & " FROM (OrderIn INNER JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) " _
                                & " INNER JOIN product ON OrderIndetail.pno1 = product.pno1 " _
                                & " Where OrderIn." & wcause & "  And OrderIn.[date] <= #" & Format(invDate, "MM/dd/yyyy") & "# " _
                                & " And OrderIndetail.quantity > OrderIndetail.ReleaseQty"
                ElseIf dt.Rows(0)("fieldvalue1") = 2 Then
                    ' A packing line is pending while quantity plus free and replacement quantity
                    ' exceeds ConvQty, and only slips with Entrytype true are counted.
                    sqlStr = "select 'PACKING' AS TP, count(Pack.Invno) as retVal " _
                                    & " FROM (Pack INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) " _
                                    & " INNER JOIN product ON Packdetail.pno1 = product.pno1 " _
                                    & " Where Pack." & wcause _
                                    & " And Pack.[invdate] <= #" & Format(invDate, "MM/dd/yyyy") & "# " _
                                    & " And (Packdetail.quantity+Packdetail.FreeQuantity+Packdetail.repqty) > Packdetail.ConvQty And Entrytype = true "
                ElseIf dt.Rows(0)("fieldvaluE1") = 3 Then
                    ' The two halves tag their rows 'ORDER' and 'PACKING', so the UNION never
                    ' merges them and the loop below can tell them apart.
                    sqlStr = "SELECT 'ORDER' AS TP,count(OrderIn.sno) as retVal " _
                               & " FROM (OrderIn INNER JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) " _
                               & " INNER JOIN product ON OrderIndetail.pno1 = product.pno1 " _
                               & " Where OrderIn." & wcause & "  And OrderIn.[date] <= #" & Format(invDate, "MM/dd/yyyy") & "# " _
                               & " And OrderIndetail.quantity > OrderIndetail.ReleaseQty UNION " _
                               & " select 'PACKING' AS TP, count(Pack.Invno) as retVal " _
                               & " FROM (Pack INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) " _
                               & " INNER JOIN product ON Packdetail.pno1 = product.pno1 " _
                               & " Where Pack." & wcause _
                               & "  And Pack.[invdate] <= #" & Format(invDate, "MM/dd/yyyy") & "# " _
                               & " And (Packdetail.quantity+Packdetail.FreeQuantity+Packdetail.repqty) > Packdetail.ConvQty And Entrytype = true "
                End If
                dt = New DataTable
                da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
                da.Fill(dt)
                tcmd.Connection.Close()
                Dim tOrderVal, tPackVal, tRetVal As String
                tOrderVal = ""
                tPackVal = ""
                tRetVal = ""
                For i = 0 To dt.Rows.Count - 1
                    If dt.Rows(i)("TP") = "ORDER" Then
                        tOrderVal = dt.Rows(i)("RETVAL")
                    ElseIf dt.Rows(i)("TP") = "PACKING" Then
                        tPackVal = dt.Rows(i)("RETVAL")
                    End If
                Next
                ' The result is "orders:packs". A side that was not queried stays empty, so
                ' setting 1 with 4 open lines gives "4:".
                tRetVal = tOrderVal & ":" & tPackVal
                e.Result = tRetVal
            Else
                tcmd.Connection.Close()
                e.Result = "1"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Start every lookup from the UI thread, because RunWorkerCompleted is raised on the thread
    ''' that called RunWorkerAsync, and that is what lets the handler touch the grid.
    ''' </summary>
    Public Sub asShowPendingOrderAndChallan(ByVal asPartyCode As Object, ByVal asInvDate As Object, ByVal asConnectionString As Object, ByVal asGrd As Object, ByVal asInvoiceType As Object)
        On Error Resume Next
        ' Val turns a non-numeric party code into 0, which means every party.
        PartyCode = Val(asPartyCode)
        invDate = CDate(asInvDate)
        gObj1 = asGrd
        asConnectionString1 = asConnectionString.ToString
        ' RunWorkerAsync raises an error when the worker is still busy, and On Error Resume Next
        ' swallows it. An overlapping call is therefore dropped, but its arguments have already
        ' replaced the fields the running DoWork reads. The same holds for the other On Error
        ' entry methods.
        bg1.RunWorkerAsync()
    End Sub
    Private Sub bg1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg1.RunWorkerCompleted
        On Error Resume Next
        If bg1.IsBusy = False Then
            ' ************* Work Completed; Update User *****************
            Dim XX As String = ""
            XX = e.Result
            Dim WithOrderCount As Integer
            Dim WithPackCount As Integer
            If (XX.Contains(":") = False) Then
                gObj1.ROWS = 0
                gObj1.set_COLS = 0
                gObj1.Visible = False
            Else
                gObj1.ROWS = 0
                gObj1.set_COLS = 0
                gObj1.ROWS = 1
                gObj1.set_COLS = 2
                Dim tStr() As String
                tStr = Split(XX, ":")
                WithOrderCount = 0
                WithPackCount = 0
                ' Val of an empty side is 0, so "4:" fills only the order cell.
                If (Val(tStr(0)) + Val(tStr(1))) > 0 Then
                    If Val(tStr(0)) > 0 Then
                        gObj1.set_TextMatrix(0, 0, IIf(PartyCode > 0, "ORDER: ", "ORD ALL: ") & tStr(0).ToString)
                        WithOrderCount = 1
                    End If
                    If Val(tStr(1)) > 0 Then
                        gObj1.set_TextMatrix(0, 1, IIf(PartyCode > 0, "PACKING: ", "PACK ALL: ") & tStr(1).ToString)
                        WithPackCount = 1
                    End If
                    ' A column whose count is 0 gets width 0. A side shown alone takes the full
                    ' grid width, and two shown sides take half each.
                    If WithOrderCount = 1 And WithPackCount = 0 Then
                        gObj1.set_ColWidth(0, gObj1.WIDTH)
                        gObj1.set_ColWidth(1, 0)
                        gObj1.ToolTipText = "Showing Pending Order" & IIf(PartyCode > 0, "", " [ALL]") & "."
                    ElseIf WithOrderCount = 0 And WithPackCount = 1 Then
                        gObj1.set_ColWidth(0, 0)
                        gObj1.set_ColWidth(1, gObj1.WIDTH)
                        gObj1.ToolTipText = "Showing Pending Challan" & IIf(PartyCode > 0, "", " [ALL]") & "."
                    ElseIf WithOrderCount = 1 And WithPackCount = 1 Then
                        gObj1.set_ColWidth(0, gObj1.WIDTH / 2)
                        gObj1.set_ColWidth(1, gObj1.WIDTH / 2)
                        gObj1.ToolTipText = "Showing Pending Order and Pending Challan" & IIf(PartyCode > 0, "", " [ALL]") & "."
                    End If
                    gObj1.FIXEDROWS = 0
                    gObj1.FIXEDCOLS = 0
                    gObj1.Visible = True
                Else
                    gObj1.ROWS = 0
                    gObj1.set_COLS(0)
                    gObj1.Visible = False
                End If
            End If
        End If
    End Sub
    ' ******************fetching lastinvoiceandgrossamount******************
    Private WithEvents bg2 As BackgroundWorker
    Dim gObj2 As Object
    Dim asConnectionString2 As String
    Dim asInvType2 As String
    Dim asOprNo2 As String
    Dim asShowPhone2 As Boolean
    Private Sub bg2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg2.DoWork
        On Error Resume Next
        ' ************* DoWork ***********
        If (bg2.CancellationPending = True) Then
            e.Cancel = True
            If bg2.WorkerSupportsCancellation Then
                bg2.CancelAsync()
            End If
        Else
            Dim lst As New ArrayList
            Dim tcmd As OleDb.OleDbCommand
            Dim sqlStr As String
            Dim da As OleDb.OleDbDataAdapter
            Dim dt As DataTable
            Dim ShowVal As String
            Dim dt1 As New DataTable
            ShowVal = ""
            sqlStr = ""

            tcmd = New System.Data.OleDb.OleDbCommand
            tcmd.Connection = New OleDb.OleDbConnection
            tcmd.Connection.ConnectionString = asConnectionString2
            tcmd.Connection.Open()
            dt = New DataTable
            dt.TableName = "tbl1"
            da = New OleDb.OleDbDataAdapter
            Dim asShowPhoneTmp As Boolean
            asShowPhoneTmp = False
            ' In the LASTINVGROSS row, FIELDVALUE1 = 2 limits the list to invoices of the
            ' operator's sales person. FiledUsedName is how many invoices to fetch, with 0 meaning
            ' 3. FiledValue2 = 1 limits the list to today's invoices.
            sqlStr = "select *  from parameter2 where ucase(fieldname1)='LASTINVGROSS' AND fieldvalue1>0"
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)
            da.Dispose()

            Dim tPhone As Integer = 0
            Dim filterStr As String = ""
            lst = New ArrayList
            If dt.Rows.Count > 0 Then
                Dim pData As Integer

                pData = dt.Rows(0)("FIELDVALUE1")
                tPhone = IIf(IsDBNull(dt.Rows(0)("FiledUsedName")), 3, CInt(dt.Rows(0)("FiledUsedName")))
                If IsDBNull(dt.Rows(0)("FiledValue2")) = False Then
                    If Val(dt.Rows(0)("FiledValue2")) = 1 Then
                        asShowPhoneTmp = True
                    End If
                End If
                If pData = 2 Then 'SHOW LAST INVOICE FOR EACH USER ONLY
                    sqlStr = "select pcode from operator where UserName=?"
                    dt = New DataTable
                    da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
                    ' OleDb matches ? placeholders by position, so the "@UserName" name plays no
                    ' part. A Nothing operator is sent as "". If no operator row matches,
                    ' filterStr stays empty and the invoices of all sales persons are listed.
                    da.SelectCommand.Parameters.AddWithValue("@UserName", If(asOprNo2, ""))
                    da.Fill(dt)
                    da.Dispose()
                    If dt.Rows.Count > 0 Then
                        filterStr = " WHERE a.salespersonno=" & dt.Rows(0)("pcode")
                    End If
                End If

                Dim Fld As String
                Fld = ""
                ' asShowPhoneTmp comes from the database setting and only adds the today filter.
                ' asShowPhone2 comes from the caller and decides the grid layout.
                If asShowPhoneTmp = True Then
                    If filterStr = "" Then
                        filterStr = " WHERE a.invdate=#" & Format(Now.Date, "MM/dd/yyyy") & "# "
                    Else
                        filterStr = filterStr & " AND a.invdate=#" & Format(Now.Date, "MM/dd/yyyy") & "# "
                    End If
                End If
            Else
                ' lst(0) is the status the completion handler reads. "0" means the setting is off,
                ' "-1" means no invoice matched, and anything else is the record count followed by
                ' one entry per invoice.
                lst.Add("0")
                tcmd.Connection.Close()
                e.Result = lst
                Exit Sub
            End If

            If tPhone = 0 Then
                tPhone = 3
            End If
            If asInvType2.ToUpper = "SALE" Then
                ' The sale, transfer-out and pack lists sort newest first by date and then time.
                ' Purchase, transfer-in and challan sort by Val(sno), so numbers compare
                ' numerically and "10" comes above "9".
                sqlStr = "select top " + tPhone.ToString + " a.invno,a.gross,B.pname,b.phone1 from  sale as a left join party as b on a.pcode=b.pcode " + filterStr + " order by a.invdate desc, a.invtime desc"
            ElseIf asInvType2.ToUpper = "TOUT" Then
                sqlStr = "select top " + tPhone.ToString + " a.invno,a.gross,B.pname,b.phone1 from  transferout as a left join party as b on a.pcode=b.pcode  " + filterStr + " order by a.invdate desc, a.invtime desc"
            ElseIf asInvType2.ToUpper = "PACK" Then
                sqlStr = "select top " + tPhone.ToString + " a.invno,a.gross,B.pname,b.phone1 from  pack as a left join party as b on a.pcode=b.pcode " + filterStr + " order by a.invdate desc, a.invtime desc"
            ElseIf asInvType2.ToUpper = "PUR" Then
                sqlStr = "select top " + tPhone.ToString + " a.sno as invno,a.gross,b.pname,b.phone1 from  purchase as a left join party as b on a.pcode=b.pcode   " + filterStr + " order by val(a.sno) desc"
            ElseIf asInvType2.ToUpper = "TIN" Then
                sqlStr = "select top " + tPhone.ToString + " a.sno as invno,a.gross,b.pname,b.phone1 from  transferin as a left join party as b on a.pcode=b.pcode  " + filterStr + " order by val(a.sno) desc"
            ElseIf asInvType2.ToUpper = "CHAL" Then
                ' This query takes no filterStr, so neither the sales person nor the today
                ' restriction applies to challans.
                sqlStr = "select top " + tPhone.ToString + " a.sno invno,a.gross,b.pname,b.phone1 from  challan as a left join party as b on a.pcode=b.pcode   order by val(a.sno) desc"
            End If

            da = New System.Data.OleDb.OleDbDataAdapter
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            dt = New DataTable
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim j As Integer
                Dim tmpCode As String = ""
                lst.Add(dt.Rows.Count)
                For j = 0 To dt.Rows.Count - 1
                    ' Fields are joined with "|PMS|" and split on it again in
                    ' bg2_RunWorkerCompleted, so no field may contain that text. "#######" rounds
                    ' gross to whole units and turns a zero gross into an empty string.
                    lst.Add(dt.Rows(j)("INVNO") & "|PMS|" & Format(dt.Rows(j)("GROSS"), "#######") & "|PMS|" & dt.Rows(j)("PNAME") & "|PMS|" & dt.Rows(j)("PHONE1"))
                Next j
            Else
                tcmd.Connection.Close()
                lst.Add("-1")
                e.Result = lst
                Exit Sub
            End If

            tcmd.Connection.Close()
            e.Result = lst
        End If
    End Sub
    Public Sub asShowLastFinishedInvoiceAndGross(ByVal asConnectionString As Object, ByVal asGrd As Object, ByVal asInvoiceType As Object, ByVal asOperatorNo As Object, _
                                     Optional ByVal asShowPhone As Object = True)
        On Error Resume Next
        gObj2 = asGrd
        asConnectionString2 = asConnectionString.ToString
        asInvType2 = asInvoiceType
        asOprNo2 = asOperatorNo
        asShowPhone2 = asShowPhone
        bg2.RunWorkerAsync()
    End Sub
    Private Sub bg2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg2.RunWorkerCompleted
        On Error Resume Next
        ' ************* Work Completed; Update User *****************
        If bg2.IsBusy = False Then
            Dim lst As ArrayList
            lst = e.Result
            If Val(lst(0)) = 0 Then
                gObj2.ROWS = 0
                gObj2.set_COLS(0)
                gObj2.Visible = False
            ElseIf Val(lst(0)) = -1 Then
                gObj2.ROWS = 0
                gObj2.set_COLS(0)
                gObj2.Visible = False
            Else
                Dim tmp As New ArrayList
                tmp = lst
                Dim i As Integer
                Dim k As Integer = 0
                Dim l As Integer = Val(tmp(0))
                Dim s As String
                gObj2.Width = 3090
                gObj2.ScrollBars = 0
                gObj2.ROWS = 0
                gObj2.set_COLS(2)
                Dim wCol As Integer = 0
                Dim evc As Integer = 0
                ' Each invoice takes two grid rows. The upper row holds the invoice number and
                ' gross, and the lower row holds the party name and phone.
                For i = 1 To tmp.Count - 1
                    gObj2.Rows = (gObj2.Rows + 2)
                    s = ""
                    s = tmp(i)
                    wCol = gObj2.Rows - 2
                    Dim arrType() As String = Split(s, "|PMS|")
                    ' With asShowPhone2 the cells hold the raw values. Without it they get INV:,
                    ' GR: and PARTY: labels, and the party name goes into both cells of the lower
                    ' row so that the merged row shows it once across the width.
                    If asShowPhone2 = True Then
                        gObj2.set_TextMatrix(wCol, 0, arrType(0))
                        gObj2.set_TextMatrix(wCol, 1, arrType(1))
                    Else
                        gObj2.set_TextMatrix(wCol, 0, "INV: " & arrType(0))
                        gObj2.set_TextMatrix(wCol, 1, "GR: " & Format(Val(arrType(1)), "#######.00"))
                    End If

                    wCol = gObj2.Rows - 1
                    If asShowPhone2 = True Then
                        gObj2.set_TextMatrix(wCol, 0, arrType(2))
                        gObj2.set_TextMatrix(wCol, 1, arrType(3))
                    Else
                        gObj2.set_TextMatrix(wCol, 0, "PARTY: " & arrType(2))
                        gObj2.set_TextMatrix(wCol, 1, "PARTY: " & arrType(2))
                        gObj2.MergeCells = 2
                        gObj2.set_MergeRow(wCol, True)
                    End If
                    ' evc toggles 0, 1, 0, and so on, so consecutive invoice pairs alternate
                    ' between the two back colours.
                    If evc = 0 Then
                        gObj2.col = 0
                        gObj2.row = gObj2.rows - 2
                        gObj2.CellBackColor = &HC0E0FFL
                        gObj2.col = 1
                        gObj2.CellBackColor = &HC0E0FFL
                        '
                        gObj2.col = 0
                        gObj2.row = gObj2.rows - 1
                        gObj2.CellBackColor = &HC0E0FFL
                        gObj2.col = 1
                        gObj2.CellBackColor = &HC0E0FFL
                    Else
                        gObj2.col = 0
                        gObj2.row = gObj2.rows - 2
                        gObj2.CellBackColor = &HFFFFFFL
                        gObj2.col = 1
                        gObj2.CellBackColor = &HFFFFFFL
                        '
                        gObj2.col = 0
                        gObj2.row = gObj2.rows - 1
                        gObj2.CellBackColor = &HFFFFFFL
                        gObj2.col = 1
                        gObj2.CellBackColor = &HFFFFFFL
                    End If
                    If evc = 1 Then
                        evc = 0
                    Else
                        evc = evc + 1
                    End If
                Next
                ' Width is fixed at 3090 above, so with phone the first column is 1800 and the
                ' second gets the remaining 1290.
                If asShowPhone2 = True Then
                    gObj2.set_ColWidth(0, 1800)
                    gObj2.set_ColWidth(1, gObj2.Width - gObj2.get_ColWidth(0))
                Else
                    gObj2.set_ColWidth(0, gObj2.width / 2)
                    gObj2.set_ColWidth(1, gObj2.Width / 2)
                End If
                gObj2.FIXEDROWS = 0
                gObj2.FIXEDCOLS = 0
                ' Height is the sum of at most six row heights, which shows three invoices.
                ' Further invoices need scrolling.
                If gObj2.Rows > 6 Then
                    For i = 0 To 5
                        k = (k + gObj2.get_RowHeight(i))
                    Next
                Else
                    For i = 0 To gObj2.Rows - 1
                        k = (k + gObj2.get_RowHeight(i))
                    Next
                End If
                gObj2.Height = k

                ' l is the count stored in lst(0). From four upward the first column narrows to
                ' 1700 and the grid grows 100 wider to leave room for the scroll bar.
                If l > 3 Then
                    gObj2.set_ColWidth(0, 1700)
                    gObj2.ScrollBars = 2
                    gObj2.Width = (gObj2.Width + 100)
                End If

                gObj2.Visible = True
            End If
        End If
    End Sub
    Private WithEvents bg3 As BackgroundWorker
    Dim gObj3 As Object
    Dim asPartyCode3 As Long
    Dim asProductCode3 As Long
    Dim asConnectionString3 As String
    Dim asProductName3 As String
    Private Sub bg3_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg3.DoWork
        On Error Resume Next
        ' ************* DoWork ***********
        If (bg3.CancellationPending = True) Then
            e.Cancel = True
            If bg3.WorkerSupportsCancellation Then
                bg3.CancelAsync()
            End If
        Else
            Dim tcmd As OleDb.OleDbCommand
            Dim sqlStr As String
            Dim whereStr As Object
            Dim da As OleDb.OleDbDataAdapter
            Dim dt As DataTable
            Dim ShowVal As String
            ShowVal = ""
            Dim lst As New ArrayList
            ' A party or product code of 0 returns "0", which hides the grid, before any
            ' connection is opened.
            If Val(asPartyCode3) = 0 Then
                ShowVal = "0"
                e.Result = ShowVal
                Exit Sub
            End If
            If Val(asProductCode3) = 0 Then
                ShowVal = "0"
                e.Result = ShowVal
                Exit Sub
            End If
            Dim dt1 As New DataTable
            tcmd = New System.Data.OleDb.OleDbCommand
            sqlStr = ""

            tcmd.Connection = New OleDb.OleDbConnection
            tcmd.Connection.ConnectionString = asConnectionString3
            tcmd.Connection.Open()
            dt = New DataTable
            dt.TableName = "tbl1"
            da = New OleDb.OleDbDataAdapter
            Dim asShowVal1 As Boolean
            asShowVal1 = False
            ' In the SHOWCREDITPROD row, FIELDVALUE1 picks the source: 1 sales returns, 2 credit
            ' notes, 3 both, 4 replace-in. FiledValue2 is the number of months to look back, with
            ' 0 or below meaning 6.
            sqlStr = "select *  from parameter2 where ucase(fieldname1)='SHOWCREDITPROD' AND fieldvalue1>0"
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)

            Dim tCreditNote As Integer
            Dim lastMonths As Integer = 6
            Dim FromDate As Date
            Dim xToolText As String
            xToolText = ""
            tCreditNote = 0
            If dt.Rows.Count > 0 Then
                tCreditNote = dt.Rows(0)("FIELDVALUE1")
                If tCreditNote = 0 Then
                    ShowVal = "0"
                    tcmd.Connection.Close()
                    e.Result = ShowVal
                    Exit Sub
                End If
                lastMonths = IIf(IsDBNull(dt.Rows(0)("FiledValue2")), 3, CInt(dt.Rows(0)("FiledValue2")))
                If lastMonths > 0 Then
                    ' The string "-" & lastMonths converts to a negative integer, so 3 goes back
                    ' three months.
                    FromDate = Now.Date.Date.AddMonths("-" & lastMonths)
                Else
                    FromDate = Now.Date.Date.AddMonths(-6)
                End If
                ' The start moves to day 1 of that month through a "yyyy-M-01" string that
                ' converts back to Date. Three months taken mid-month therefore covers three whole
                ' earlier months plus the current month.
                FromDate = "" & FromDate.Year & "-" & FromDate.Month & "-01"
                Dim ttStr As String = ""
                If tCreditNote = 1 Then
                    ttStr = "SALES"
                ElseIf tCreditNote = 2 Then
                    ttStr = "CREDIT NOTE"
                ElseIf tCreditNote = 3 Then
                    ttStr = "SALES/CREDIT NOTE"
                ElseIf tCreditNote = 4 Then
                    ttStr = "REPLACE IN"
                End If
                ' The completion handler splits on ":", so a colon in the product name cuts the
                ' tooltip short at that point.
                xToolText = "Last " & lastMonths.ToString & " Months " & ttStr & " Return [Total Quantity and Average] of Product " & asProductName3 & " by Party."
            Else
                ShowVal = "0"
                tcmd.Connection.Close()
                e.Result = ShowVal
                Exit Sub
            End If
            dt.Clear()
            dt.Dispose()
            dt = New DataTable
            Dim tmpStr As String
            tmpStr = ""
            If tCreditNote = 1 Then
                ' Only detail lines with status E, F or B are summed, and the same rule applies in
                ' every branch below.
                sqlStr = "SELECT sum(salesreturndetail.quantity) as tot, sum(salesreturndetail.amount) as Amt FROM sale INNER JOIN salesreturndetail ON sale.invno = salesreturndetail.creditno " _
                            & " where salesreturndetail.pno1=" & asProductCode3.ToString & " and sale.pcode=" & asPartyCode3.ToString _
                            & " and salesreturndetail.[status] in ('E','F','B') " _
                            & " AND SALE.INVDATE>=#" & Format(FromDate, "MM/dd/yyyy") & "#"
                ' whereStr is a second query, not a filter. It lists the distinct invoices or
                ' credit notes the party booked for this product since FromDate, and their count
                ' divides the total.
                whereStr = "select distinct sale.invno from sale inner join saledetail on sale.invno=saledetail.invno " & _
                            "where sale.invdate >= #" & Format(FromDate, "MM/dd/yyyy") & "# And sale.pcode = " & asPartyCode3.ToString & " And saledetail.pno1 = " & asProductCode3.ToString
            ElseIf tCreditNote = 2 Then
                sqlStr = "SELECT sum(creditdetail.quantity) as tot, sum(creditdetail.amount) as Amt FROM credit INNER JOIN creditdetail ON credit.creditno = creditdetail.creditno " _
                            & "WHERE credit.pcode=" & asPartyCode3.ToString _
                            & " and creditdetail.pno1=" & asProductCode3.ToString _
                            & " and creditdetail.[status] in ('E','F','B') " _
                            & "and credit.creditdate>=#" & Format(FromDate, "MM/dd/yyyy") & "#"
                whereStr = "select distinct credit.creditno from credit inner join creditdetail on credit.creditno=creditdetail.creditno " & _
                            "where credit.creditdate >= #" & Format(FromDate, "MM/dd/yyyy") & "# And credit.pcode = " & asPartyCode3.ToString & " And creditdetail.pno1 = " & asProductCode3.ToString
            ElseIf tCreditNote = 3 Then
                sqlStr = "select sum(TotQty) as tot, sum(totAmt) as Amt from  " _
                            & "(SELECT sum(salesreturndetail.quantity) as totQty, sum(salesreturndetail.amount) as totAmt FROM sale INNER JOIN salesreturndetail ON sale.invno = salesreturndetail.creditno " _
                            & " where salesreturndetail.pno1=" & asProductCode3.ToString & " and sale.pcode=" & asPartyCode3.ToString _
                            & "  and salesreturndetail.[status] in ('E','F','B') " _
                            & " AND SALE.INVDATE>=#" & Format(FromDate, "MM/dd/yyyy") & "# " _
                            & "union " _
                            & " SELECT sum(creditdetail.quantity) as TotQty, sum(creditdetail.amount) as TotAmt" _
                            & " FROM credit INNER JOIN creditdetail ON credit.creditno = creditdetail.creditno" _
                            & " WHERE credit.pcode=" & asPartyCode3.ToString _
                            & " and creditdetail.pno1=" & asProductCode3.ToString _
                            & "  and creditdetail.[status] in ('E','F','B')" _
                            & " and credit.creditdate>=#" & Format(FromDate, "MM/dd/yyyy") & "#)"
                whereStr = "select distinct sale.invno from sale inner join saledetail on sale.invno=saledetail.invno " & _
                            "where sale.invdate >= #" & Format(FromDate, "MM/dd/yyyy") & "# And sale.pcode = " & asPartyCode3.ToString & " And saledetail.pno1 = " & asProductCode3.ToString & _
                            " union " & _
                            " select distinct credit.creditno from credit inner join creditdetail on credit.creditno=creditdetail.creditno " & _
                            "where credit.creditdate >= #" & Format(FromDate, "MM/dd/yyyy") & "# And credit.pcode = " & asPartyCode3.ToString & " And creditdetail.pno1 = " & asProductCode3.ToString
            ElseIf tCreditNote = 4 Then
                sqlStr = "SELECT sum(replaceindetail.quantity) as tot, sum(replaceindetail.amount) as Amt FROM replacein " _
                        & "INNER JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno " _
                        & "WHERE replacein.pcode=" & asPartyCode3.ToString _
                        & " and replaceindetail.pno1=" & asProductCode3.ToString _
                        & " and replaceindetail.[status] in ('E','F','B') and replacein.creditdate>=#" & Format(FromDate, "MM/dd/yyyy") & "#"
                whereStr = "select distinct replacein.creditno from replacein inner join replaceindetail on replacein.creditno=replaceindetail.creditno " & _
                            "where replacein.creditdate >= #" & Format(FromDate, "MM/dd/yyyy") & "# And replacein.pcode = " & asPartyCode3.ToString & " And replaceindetail.pno1 = " & asProductCode3.ToString
            End If
            da = New OleDb.OleDbDataAdapter
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)
            ' A sum without GROUP BY always returns one row, so missing data shows up as a null
            ' TOT rather than an empty table.
            If dt.Rows.Count > 0 Then
                Dim Fld As String
                Fld = ""
                ShowVal = ""
                ' ShowVal becomes "rows:total:average:tooltip". For example, 12 units returned
                ' across 4 invoices gives "1:12:3:Last 3 Months ...".
                ShowVal = dt.Rows.Count.ToString
                lst.Add(dt.Rows.Count)
                If IsDBNull(dt.Rows(0)("TOT")) Then
                    ShowVal = "0"
                    tcmd.Connection.Close()
                    e.Result = ShowVal
                    Exit Sub
                End If
                lst.Add(dt.Rows(0)("TOT"))
                ShowVal = ShowVal & ":" & dt.Rows(0)("TOT")
                Dim tmpDt As DataTable
                tmpDt = New DataTable
                tmpDt.TableName = "TBL2"
                da = New System.Data.OleDb.OleDbDataAdapter(whereStr, tcmd.Connection)
                da.Fill(tmpDt)
                If tmpDt.Rows.Count > 0 Then
                    lst.Add(dt.Rows(0)("TOT") / tmpDt.Rows.Count)
                    Dim avgQty As Double
                    avgQty = 0
                    ' The average keeps at most two decimals, and a value that rounds to 0 is
                    ' shown as 1. When whereStr finds nothing, the average field stays empty.
                    avgQty = Format(dt.Rows(0)("TOT") / tmpDt.Rows.Count, "#####.0#")
                    If avgQty = 0 Then
                        avgQty = 1
                    End If
                    ShowVal = ShowVal & ":" & avgQty.ToString
                Else
                    lst.Add("NF")
                    ShowVal = ShowVal & ":"
                End If
                lst.Add(xToolText)
                ShowVal = ShowVal & ":" & xToolText
                tcmd.Connection.Close()
                e.Result = ShowVal
            Else
                tcmd.Connection.Close()
                lst.Add("0")
                ShowVal = "0"
                e.Result = ShowVal
                Exit Sub
            End If
        End If
    End Sub
    Public Sub asShowPartyProductCreditInfo(ByVal asConnectionString As Object, ByVal asGrd As Object, ByVal PartyCode As Object, ByVal ProductCode As Object, ByVal ProductName As Object)
        On Error Resume Next
        gObj3 = asGrd
        asConnectionString3 = asConnectionString.ToString
        asProductCode3 = ProductCode
        asPartyCode3 = PartyCode
        asProductName3 = ProductName
        bg3.RunWorkerAsync()
    End Sub
    Private Sub bg3_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg3.RunWorkerCompleted
        On Error Resume Next
        If bg3.IsBusy = False Then
            Dim XX As String = ""
            XX = e.Result
            ' Only the first character is tested. Every "0" result hides the grid, and a full
            ' result starts with the row count 1.
            If Val(Left(XX, 1)) = 0 Then
                gObj3.ROWS = 0
                gObj3.set_COLS(0)
                gObj3.Visible = False
            Else
                Dim tarr() As String

                tarr = Split(XX, ":")
                gObj3.Width = 3090
                gObj3.ScrollBars = 0
                gObj3.ROWS = 0
                gObj3.set_COLS(0)
                gObj3.set_COLS(3)
                gObj3.ROWS = 1
                gObj3.set_TextMatrix(0, 0, "RETURN INFO")
                gObj3.set_TextMatrix(0, 1, tarr(1))
                gObj3.set_TextMatrix(0, 2, tarr(2))
                gObj3.ToolTipText = tarr(3)

                ' The label column takes half the width and total and average take a quarter each,
                ' which is 1545, 772.5 and 772.5 of 3090.
                gObj3.set_ColWidth(0, (gObj3.Width / 2))
                gObj3.set_ColWidth(1, (gObj3.Width / 2 / 2))
                gObj3.set_ColWidth(2, (gObj3.Width / 2 / 2))

                gObj3.FIXEDROWS = 0
                gObj3.FIXEDCOLS = 0
                gObj3.Visible = True
            End If
        End If
    End Sub
    Public Sub asCreateFile(ByVal txt As String, ByVal flname As String)
        ' The file sits beside the program as flname plus ".txt". An existing file is deleted and
        ' replaced. There is no error trap here, so I/O errors reach the caller.
        If System.IO.File.Exists(Application.StartupPath & "\" & flname & ".txt") = True Then
            System.IO.File.Delete(Application.StartupPath & "\" & flname & ".txt")
        End If
        Dim oWrite As New System.IO.StreamWriter(Application.StartupPath & "\" & flname & ".txt", False)
        oWrite.Write(txt)
        oWrite.Close()
    End Sub
    Private WithEvents bg4 As BackgroundWorker
    Dim gObj4 As Object
    Dim asConnectionString4 As String
    Dim asPartyCode4 As Long
    Public Sub asShowPendingQuotationInfo(ByVal asConnectionString As Object, ByVal PartyCode As Object, ByVal asGRD As Object)
        On Error Resume Next
        gObj4 = asGRD
        asConnectionString4 = asConnectionString.ToString
        asPartyCode4 = PartyCode
        bg4.RunWorkerAsync()
    End Sub
    Private Sub bg4_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg4.DoWork
        On Error Resume Next
        ' ************* DoWork ***********
        If (bg4.CancellationPending = True) Then
            e.Cancel = True
            If bg4.WorkerSupportsCancellation Then
                bg4.CancelAsync()
            End If
        Else
            Dim tcmd As OleDb.OleDbCommand
            Dim sqlStr As String
            Dim da As OleDb.OleDbDataAdapter
            Dim dt As DataTable
            Dim ShowVal As String
            ShowVal = ""
            Dim lst As New ArrayList
            If Val(asPartyCode4) = 0 Then
                ShowVal = "0"
                e.Result = ShowVal
            End If

            Dim dt1 As New DataTable
            tcmd = New System.Data.OleDb.OleDbCommand
            sqlStr = ""

            tcmd.Connection = New OleDb.OleDbConnection
            tcmd.Connection.ConnectionString = asConnectionString4
            tcmd.Connection.Open()
            dt = New DataTable
            dt.TableName = "tbl1"
            da = New OleDb.OleDbDataAdapter
            Dim asShowVal1 As Boolean
            asShowVal1 = False
            sqlStr = "select *  from parameter2 where ucase(fieldname1)='SHOWPENDINGQUOTATION' AND fieldvalue1>0"
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                ShowVal = "0"
                tcmd.Connection.Close()
                e.Result = ShowVal
                Exit Sub
            End If
            ' A quotation is pending while convertedinvno is null or empty. The iif maps null to
            ' '' because null='' is never true.
            sqlStr = "select count(*) as tot from quotation where pcode=" & asPartyCode4.ToString & " and iif(convertedinvno  is null,'',convertedinvno)=''"
            dt = New DataTable
            dt.Clear()
            da = New OleDb.OleDbDataAdapter
            da = New System.Data.OleDb.OleDbDataAdapter(sqlStr, tcmd.Connection)
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Dim iTot As Integer
                iTot = dt.Rows(0)("tot")
                ShowVal = iTot.ToString
                tcmd.Connection.Close()
                e.Result = ShowVal
            Else
                tcmd.Connection.Close()
                ShowVal = "0"
                e.Result = ShowVal
            End If
        End If
    End Sub
    Private Sub bg4_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg4.RunWorkerCompleted
        On Error Resume Next
        If bg4.IsBusy = False Then
            Dim XX As String = ""
            XX = e.Result
            ' The count string decides the display: 0 hides the grid, and anything else fills one
            ' full-width cell with the count.
            If Val(XX) = 0 Then
                gObj4.ROWS = 0
                gObj4.set_COLS(0)
                gObj4.Visible = False
            Else

                Dim tarr() As String
                tarr = Split(XX, ":")
                gObj4.Width = 3090
                gObj4.ScrollBars = 0
                gObj4.ROWS = 0
                gObj4.set_COLS(0)
                gObj4.set_COLS(1)
                gObj4.ROWS = 1
                gObj4.set_TextMatrix(0, 0, "PENDING QUOTATION: " & XX.ToUpper)
                gObj4.set_ColWidth(0, gObj4.Width)
                gObj4.FIXEDROWS = 0
                gObj4.FIXEDCOLS = 0
                gObj4.Visible = True
            End If
        End If
    End Sub
    Private WithEvents bgSR As New BackgroundWorker
    Dim SR_pcode As Long
    Dim SR_Pno As Long
    Dim SR_Obj As Object
    Dim SR_connectinstring As String
    ''' <summary>
    ''' There is no error trap here, so a call made while bgSR is still busy raises the
    ''' RunWorkerAsync error to the caller after the fields have already been overwritten.
    ''' </summary>
    Public Sub ProdReturnInfo(ByVal pcode As Object, ByVal pno As Object, ByVal rjGrd As Object, ByVal rjconnectinstring As Object)
        SR_connectinstring = rjconnectinstring
        SR_pcode = pcode
        SR_Pno = pno
        SR_Obj = rjGrd
        bgSR.RunWorkerAsync()
    End Sub
    Private Sub bgSR_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgSR.DoWork
        On Error Resume Next
        If (bgSR.CancellationPending = True) Then
            e.Cancel = True
            If bgSR.WorkerSupportsCancellation Then
                bgSR.CancelAsync()
            End If
        Else
            Dim adoCon As OleDb.OleDbConnection
            adoCon = New OleDb.OleDbConnection
            adoCon.ConnectionString = SR_connectinstring
            adoCon.Open()
            Dim adoCOM As OleDb.OleDbDataAdapter
            Dim dt As DataTable
            dt = New DataTable
            Dim dt2 As DataTable
            dt2 = New DataTable
            adoCOM = New OleDb.OleDbDataAdapter
            Dim tstr5 As String
            tstr5 = "select *  from parameter2 where ucase(fieldname1)='SHOWPRODRETURNINFOSALE' AND fieldvalue1>0"
            adoCOM = New OleDb.OleDbDataAdapter(tstr5, adoCon)
            adoCOM.Fill(dt2)
            If dt2.Rows.Count > 0 Then
                Dim AdoCM As OleDb.OleDbDataAdapter
                Dim fldstr As String
                ' Filtering on b.pno1 drops rows where the left join found no detail line. Only
                ' credit notes that have a line for this product come back, newest first.
                fldstr = "SELECT c.pname AS Pname, b.quantity AS Qty, a.creditdate AS [Return Date] FROM  ((credit a LEFT OUTER JOIN creditdetail b ON a.creditno = b.creditno) LEFT OUTER JOIN product c ON b.pno1 = c.pno1) WHERE a.pcode =" & SR_pcode & " and b.pno1=" & SR_Pno & " order by a.creditdate desc "
                AdoCM = New OleDb.OleDbDataAdapter(fldstr, adoCon)
                AdoCM.Fill(dt)
                adoCon.Close()
                e.Result = dt
            End If
        End If
    End Sub
    Private Sub bgSR_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgSR.RunWorkerCompleted
        On Error Resume Next
        If bgSR.IsBusy = False Then
            Dim dt As DataTable
            dt = New DataTable
            dt = e.Result
            Dim k As Integer
            SR_Obj.rows = 0
            SR_Obj.set_cols(0)
            If dt.Rows.Count = 0 Then
                SR_Obj.Visible = False
                Exit Sub
            End If
            If dt.Rows.Count > 1 Then
                SR_Obj.rows = dt.Rows.Count - 1
            Else
                SR_Obj.rows = dt.Rows.Count
            End If
            SR_Obj.set_cols(3)
            SR_Obj.set_ColWidth(0, 1800)
            SR_Obj.set_ColWidth(1, 500)
            SR_Obj.set_ColWidth(2, 1300)
            SR_Obj.Height = 1600
            SR_Obj.BackColor = 12640511L
            SR_Obj.set_ColAlignmentFixed(0, 1)
            SR_Obj.set_ColAlignmentFixed(1, 3)
            SR_Obj.set_ColAlignmentFixed(2, 3)
            SR_Obj.set_ColAlignment(0, 1)
            SR_Obj.set_ColAlignment(1, 7)
            SR_Obj.set_ColAlignment(2, 1)

            ' Row 0 carries the column headings, and data rows start at 1 through ttt.
            SR_Obj.set_TextMatrix(0, 0, "RETURN PRODUCT")
            SR_Obj.set_TextMatrix(0, 1, "QTY")
            SR_Obj.set_TextMatrix(0, 2, "RETURN DATE")
            Dim ttt As Integer
            ttt = 1
            If dt.Rows.Count > 0 Then
                SR_Obj.Visible = True
                Dim evc As Integer
                evc = 0
                For k = 0 To dt.Rows.Count - 1
                    SR_Obj.rows = SR_Obj.rows + 1
                    SR_Obj.set_TextMatrix(ttt, 0, dt.Rows(k)("Pname"))
                    SR_Obj.set_TextMatrix(ttt, 1, dt.Rows(k)("Qty"))
                    ' Only the month and year of the return date are shown.
                    SR_Obj.set_TextMatrix(ttt, 2, Format(dt.Rows(k)("Return Date"), "MM/yyyy"))
                    ttt = ttt + 1
                    If evc = 0 Then
                        SR_Obj.col = 0
                        SR_Obj.row = k
                        SR_Obj.CellBackColor = 12640511L
                        SR_Obj.col = 1
                        SR_Obj.CellBackColor = 12640511L
                        SR_Obj.col = 2
                        SR_Obj.CellBackColor = 12640511L
                    Else
                        SR_Obj.col = 0
                        SR_Obj.row = k
                        SR_Obj.CellBackColor = &HFFFFFFL
                        SR_Obj.col = 1
                        SR_Obj.CellBackColor = &HFFFFFFL
                        SR_Obj.col = 2
                        SR_Obj.CellBackColor = &HFFFFFFL
                    End If
                    If evc = 1 Then
                        evc = 0
                    Else
                        evc = evc + 1
                    End If
                Next
            Else
                SR_Obj.Visible = False
                SR_Obj.rows = SR_Obj.rows + 1
            End If
        End If
    End Sub
    Private WithEvents bgCr As New BackgroundWorker
    Dim crPcode As Long
    Dim CrlObj As Object
    Dim crConnectionString As String
    Dim crInvtype As String

    ''' <summary>
    ''' There is no error trap here, so a call made while bgCr is still busy raises to the caller
    ''' after the fields have already been overwritten.
    ''' </summary>
    Public Sub asShowPartyCreditLimit(ByVal pmsConnectionString As Object, ByVal asGrd As Object, ByVal pcode As Object, ByVal InvoiceType As Object)
        crConnectionString = pmsConnectionString
        CrlObj = asGrd
        crPcode = pcode
        crInvtype = InvoiceType
        bgCr.RunWorkerAsync()
    End Sub
    Private Sub bgCr_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgCr.DoWork
        On Error Resume Next
        If (bgCr.CancellationPending = True) Then
            e.Cancel = True
            If bgCr.WorkerSupportsCancellation Then
                bgCr.CancelAsync()
            End If
        Else
            Dim adoCon As OleDb.OleDbConnection
            adoCon = New OleDb.OleDbConnection
            adoCon.ConnectionString = crConnectionString
            adoCon.Open()

            Dim da As New OleDb.OleDbDataAdapter
            Dim tstr As String
            Dim dt0 As New DataTable
            ' Only a SHOWPARTYCREDITLIMIT row with FieldValue1 exactly 1 turns this lookup on.
            tstr = "select * from Parameter2 where FieldName1='SHOWPARTYCREDITLIMIT' and FieldValue1=1"
            da = New OleDb.OleDbDataAdapter(tstr, adoCon)
            da.Fill(dt0)
            Dim dt1 As New DataTable
            Dim da1 As New OleDb.OleDbDataAdapter
            If dt0.Rows.Count > 0 Then

                If crInvtype = "SALE" Then
                    ' Pending Limit is the credit limit minus the outstanding amount, gross minus
                    ' paid, over all of the party's sales. For example, limit 50000, gross 80000
                    ' and paid 45000 gives 50000 - 35000 = 15000. Max() only carries the party's
                    ' single credit limit into the aggregate, since the left join repeats it on
                    ' every sale row.
                    tstr = "select Sum(a.gross) as Amount, Max(b.creditlimit) as [Credit Limit], Max(b.creditlimit) - (Sum(a.gross) - Sum(a.paid)) as [Pending Limit] from sale as a Left join party as b on a.pcode=b.pcode where a.pcode=" & crPcode & ""
                End If
                da1 = New OleDb.OleDbDataAdapter
                da1 = New OleDb.OleDbDataAdapter(tstr, adoCon)
                da1.Fill(dt1)

                e.Result = dt1
                adoCon.Close()
            End If
        End If
    End Sub
    Private Sub bgCr_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgCr.RunWorkerCompleted
        On Error Resume Next
        If bgCr.IsBusy = False Then
            Dim dt As DataTable
            dt = New DataTable
            dt = e.Result
            CrlObj.rows = 0
            CrlObj.set_cols(0)
            CrlObj.rows = 2
            CrlObj.set_cols(2)
            CrlObj.Height = 1050
            CrlObj.BackColor = 12640511L
            CrlObj.set_ColWidth(0, 1800)
            CrlObj.set_ColWidth(1, 1250)

            CrlObj.set_ColAlignmentFixed(0, 1)
            CrlObj.set_ColAlignmentFixed(1, 3)
            CrlObj.set_ColAlignment(0, 1)
            CrlObj.set_ColAlignment(1, 7)

            Dim ttt As Integer
            ttt = 1
            If dt.Rows.Count > 0 Then
                CrlObj.Visible = True
                ' A credit limit that formats as empty or "0.00" hides the grid, although the
                ' cells below are still filled.
                If Format(dt.Rows(0)("Credit Limit"), "0.00") = "" Or Format(dt.Rows(0)("Credit Limit"), "0.00") = "0.00" Then
                    CrlObj.Visible = False
                End If
                Dim evc As Integer
                evc = 0
                ' The grid was set to two rows above, and this third row holds Pending Limit.
                CrlObj.rows = CrlObj.rows + 1
                CrlObj.set_TextMatrix(0, 0, "Credit Limit")
                CrlObj.set_TextMatrix(1, 0, "Amount")
                CrlObj.set_TextMatrix(2, 0, "Pending Limit")
                CrlObj.set_TextMatrix(0, 1, Format(dt.Rows(0)("Credit Limit"), "0.00"))
                CrlObj.set_TextMatrix(1, 1, Format(dt.Rows(0)("Amount"), "0.00"))
                CrlObj.set_TextMatrix(2, 1, Format(dt.Rows(0)("Pending Limit"), "0.00"))

                CrlObj.col = 0
                CrlObj.row = 0
                CrlObj.CellBackColor = 12640511L
                CrlObj.col = 1
                CrlObj.CellBackColor = 12640511L

                CrlObj.col = 0
                CrlObj.row = 1
                CrlObj.CellBackColor = 12640511L
                CrlObj.col = 1
                CrlObj.CellBackColor = 12640511L

                CrlObj.col = 0
                CrlObj.row = 2
                CrlObj.CellBackColor = 12640511L
                CrlObj.col = 1
                CrlObj.CellBackColor = 12640511L
            Else
                CrlObj.Visible = False
                CrlObj.rows = CrlObj.rows + 1
            End If
        End If
    End Sub
End Class
