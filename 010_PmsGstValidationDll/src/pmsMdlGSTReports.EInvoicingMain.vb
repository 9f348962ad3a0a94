Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Module pmsMdlGSTReports
    ''' <summary>
    ''' Reverse lookup that returns the key of the first entry whose value equals the given value,
    ''' in the dictionary's enumeration order. If several keys share that value, only the first one
    ''' found is returned. Keys and Values enumerate in the same order, so the same index pairs a
    ''' key with its own value.
    ''' </summary>
    Function ReturnkeyDictionary(value As String, di As Dictionary(Of String, String)) As String
        Dim i As Integer
        ' Each ElementAtOrDefault call walks the collection from the start, so the cost grows with
        ' the square of the count. For 100 entries that is about 10,000 steps.
        For i = 0 To di.Count - 1
            ' VB string equality treats Nothing and "" as equal, so a Nothing value matches an
            ' entry whose value is "".
            If (value = di.Values.ElementAtOrDefault(i)) Then
                Return di.Keys.ElementAtOrDefault(i)
            End If
        Next
        ' This is returned both for an empty dictionary and when no value matches. Callers cannot
        ' tell these apart from a key that is itself "".
        Return ""
    End Function
    ''' <summary>
    ''' Builds the invoice-level e-invoicing table for one bill and binds it to the grid. When
    ''' mrflag is set, it also applies the compact layout.
    ''' </summary>
    Public Sub MRV_EINVOICING_MAIN(ByVal dg As DataGridView, ByVal prjname As String, ByVal bill_no As String, ByVal dtMn As DataTable, Optional ByVal src As Integer = 0, Optional ExNilAll As Boolean = False, Optional ExNilHsn As Boolean = False, Optional ExAll As Boolean = False, Optional ExHsn As Boolean = False, Optional NilAll As Boolean = False, Optional NilHsn As Boolean = False, Optional NonGstAll As Boolean = False, Optional NonGstHsn As Boolean = False, Optional NonOpt As Boolean = False, Optional ByVal mrflag As Boolean = False, Optional ByVal prjnm As String = "PMS")
        ' A missing company row or a missing year column closes the connection and is passed on
        ' to the caller; the report skips its own failing statements. Only the compact layout
        ' below skips failing statements here, such as a grid with fewer than 13 columns or 3 rows.
        On Error GoTo Fail

        Dim conn As New OleDbConnection
        pmsOpenConnection(conn)

        Dim tbCurItem As New DataTable
        Dim tbTaxItem As New DataTable
        Dim tbCost As New DataTable
        Dim tbCom As New DataTable
        Dim tbLed As New DataTable
        Dim tbTax As New DataTable
        Dim tbOth As New DataTable
        Dim tbRsof As New DataTable

        tbCom = New DataTable
        tbCom.Rows.Clear()
        tbCom.Columns.Clear()
        ' Only the first company row is read. Its yearfrom and yearto bound the financial year
        ' passed to the report.
        tbCom = pmsFillTable("Select * from company", conn)

        'first col
        Dim tbSal As New DataTable
        tbSal.Clear()
        tbSal.Columns.Clear()
        tbSal = New DataTable()
        tbSal.TableName = "SaleTable"

        Call MRV_EINVOICINGCOLUMN1(tbSal)
        Dim yearSal As String
        ' src = 0 passes True to the report and any other value passes False. That flag is the
        ' only difference between the two calls.
        If (src = 0) Then
            Call MRV_EINVOICINGREPORT(tbSal, tbCom.Rows(0).Item("yearfrom"), tbCom.Rows(0).Item("yearto"), conn, bill_no, dtMn, True, ExNilAll, ExNilHsn, ExAll, ExHsn, NilAll, NilHsn, NonGstAll, NonGstHsn, NonOpt, mrflag, prjnm)
        Else
            Call MRV_EINVOICINGREPORT(tbSal, tbCom.Rows(0).Item("yearfrom"), tbCom.Rows(0).Item("yearto"), conn, bill_no, dtMn, False, ExNilAll, ExNilHsn, ExAll, ExHsn, NilAll, NilHsn, NonGstAll, NonGstHsn, NonOpt, mrflag, prjnm)
        End If

        ' The grid is unbound first because clearing Rows on a data-bound DataGridView throws.
        ' That error would otherwise reach the caller and leave the old rows in place.
        dg.DataSource = Nothing
        dg.Rows.Clear()
        ' The old columns are removed so the new table's columns are generated fresh and the
        ' index-based styling below lines up with them.
        dg.Columns.Clear()
        dg.DataSource = tbSal
        On Error Resume Next
        ' The compact layout addresses columns 0 to 12 and rows 0 to 2 by index. It assumes the
        ' report produced at least 13 columns and 3 rows.
        If mrflag = True Then
            ' The header of column 0 is kept and the headers of columns 1 to 12 are blanked.
            dg.Columns(1).HeaderText = ""
            dg.Columns(2).HeaderText = ""
            dg.Columns(3).HeaderText = ""
            dg.Columns(4).HeaderText = ""
            dg.Columns(5).HeaderText = ""
            dg.Columns(6).HeaderText = ""
            dg.Columns(7).HeaderText = ""
            dg.Columns(8).HeaderText = ""
            dg.Columns(9).HeaderText = ""
            dg.Columns(10).HeaderText = ""
            dg.Columns(11).HeaderText = ""
            dg.Columns(12).HeaderText = ""

            ' These widths add up to 1350 pixels across the 13 columns.
            dg.Columns(0).Width = 120
            dg.Columns(1).Width = 170
            dg.Columns(2).Width = 105
            dg.Columns(3).Width = 75
            dg.Columns(4).Width = 130
            dg.Columns(5).Width = 120
            dg.Columns(6).Width = 100
            dg.Columns(7).Width = 70
            dg.Columns(8).Width = 70
            dg.Columns(9).Width = 130
            dg.Columns(10).Width = 50
            dg.Columns(11).Width = 125
            dg.Columns(12).Width = 85

            ' Column 4 and columns 10 to 12 default to right alignment, and columns 6 and 7 to
            ' centre alignment.
            dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            dg.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' A cell's own style overrides its column's DefaultCellStyle. Rows 0 and 2 are
            ' therefore fully centred, even in the right-aligned columns.
            dg.Rows(0).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(8).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(9).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(10).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(11).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(12).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' In row 1, only cells 0 and 2 are centred. Its other cells keep their column
            ' defaults.
            dg.Rows(1).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(1).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            dg.Rows(2).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(8).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(9).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(10).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(11).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(12).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Cell 7 of row 2 wraps inside a 70-pixel column, and the row is raised to 30 pixels
            ' so the wrapped text can show.
            dg.Rows(2).Cells(7).Style.WrapMode = DataGridViewTriState.[True]
            dg.Rows(2).Height = 30
        End If

        ' This is reached even after layout errors because of Resume Next.
        conn.Close()
        Exit Sub
Fail:
        Dim failEx As Exception = Err.GetException()
        conn.Close()
        Throw failEx
    End Sub

    ''' <summary>
    ''' Item-level counterpart of MRV_EINVOICING_MAIN. It uses the items column set and report but
    ''' applies the same binding steps and the same compact layout.
    ''' </summary>
    Public Sub MRV_EINVOICINGITEMS_MAIN(ByVal dg As DataGridView, ByVal prjname As String, ByVal bill_no As String, ByVal dtMn As DataTable, Optional ByVal src As Integer = 0, Optional ExNilAll As Boolean = False, Optional ExNilHsn As Boolean = False, Optional ExAll As Boolean = False, Optional ExHsn As Boolean = False, Optional NilAll As Boolean = False, Optional NilHsn As Boolean = False, Optional NonGstAll As Boolean = False, Optional NonGstHsn As Boolean = False, Optional NonOpt As Boolean = False, Optional ByVal mrflag As Boolean = False, Optional ByVal prjnm As String = "PMS")
        ' As in the invoice-level sub, a data error closes the connection and is passed on, while
        ' the compact layout skips failing statements.
        On Error GoTo Fail

        Dim conn As New OleDbConnection
        pmsOpenConnection(conn)

        Dim tbCurItem As New DataTable
        Dim tbTaxItem As New DataTable
        Dim tbCost As New DataTable
        Dim tbCom As New DataTable
        Dim tbLed As New DataTable
        Dim tbTax As New DataTable
        Dim tbOth As New DataTable
        Dim tbRsof As New DataTable

        tbCom = New DataTable
        tbCom.Rows.Clear()
        tbCom.Columns.Clear()
        ' Only the first company row supplies yearfrom and yearto.
        tbCom = pmsFillTable("Select * from company", conn)

        'first col
        Dim tbSal As New DataTable
        tbSal.Clear()
        tbSal.Columns.Clear()
        tbSal = New DataTable()
        tbSal.TableName = "SaleTable"

        Call MRV_EINVOICINGITEMSCOLUMN1(tbSal)
        Dim yearSal As String
        ' src = 0 passes True to the items report and any other value passes False.
        If (src = 0) Then
            Call MRV_EINVOICINGITEMSREPORT(tbSal, tbCom.Rows(0).Item("yearfrom"), tbCom.Rows(0).Item("yearto"), conn, bill_no, dtMn, True, ExNilAll, ExNilHsn, ExAll, ExHsn, NilAll, NilHsn, NonGstAll, NonGstHsn, NonOpt, mrflag, prjnm)
        Else
            Call MRV_EINVOICINGITEMSREPORT(tbSal, tbCom.Rows(0).Item("yearfrom"), tbCom.Rows(0).Item("yearto"), conn, bill_no, dtMn, False, ExNilAll, ExNilHsn, ExAll, ExHsn, NilAll, NilHsn, NonGstAll, NonGstHsn, NonOpt, mrflag, prjnm)
        End If

        ' The grid must be unbound before Rows.Clear, which throws on a data-bound grid.
        dg.DataSource = Nothing
        dg.Rows.Clear()
        dg.Columns.Clear()
        dg.DataSource = tbSal
        On Error Resume Next
        ' This layout repeats the invoice-level one by index: 13 columns totalling 1350 pixels,
        ' with the first three rows styled. Both copies must change together if the columns
        ' change.
        If mrflag = True Then
            dg.Columns(1).HeaderText = ""
            dg.Columns(2).HeaderText = ""
            dg.Columns(3).HeaderText = ""
            dg.Columns(4).HeaderText = ""
            dg.Columns(5).HeaderText = ""
            dg.Columns(6).HeaderText = ""
            dg.Columns(7).HeaderText = ""
            dg.Columns(8).HeaderText = ""
            dg.Columns(9).HeaderText = ""
            dg.Columns(10).HeaderText = ""
            dg.Columns(11).HeaderText = ""
            dg.Columns(12).HeaderText = ""

            dg.Columns(0).Width = 120
            dg.Columns(1).Width = 170
            dg.Columns(2).Width = 105
            dg.Columns(3).Width = 75
            dg.Columns(4).Width = 130
            dg.Columns(5).Width = 120
            dg.Columns(6).Width = 100
            dg.Columns(7).Width = 70
            dg.Columns(8).Width = 70
            dg.Columns(9).Width = 130
            dg.Columns(10).Width = 50
            dg.Columns(11).Width = 125
            dg.Columns(12).Width = 85

            dg.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            dg.Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(8).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(11).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns(12).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            dg.Rows(0).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(8).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(9).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(10).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(11).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(0).Cells(12).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' In row 1, only cells 0 and 2 are centred.
            dg.Rows(1).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(1).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            dg.Rows(2).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(8).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(9).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(10).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(11).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Rows(2).Cells(12).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Cell 7 of row 2 wraps, and the row height of 30 makes room for the wrapped text.
            dg.Rows(2).Cells(7).Style.WrapMode = DataGridViewTriState.[True]
            dg.Rows(2).Height = 30
        End If

        conn.Close()
        Exit Sub
Fail:
        Dim failEx As Exception = Err.GetException()
        conn.Close()
        Throw failEx
    End Sub
End Module
