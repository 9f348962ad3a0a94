Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Public Class frmGSTNew

    Private Sub btnReject_Click(sender As Object, e As EventArgs) Handles btnReject.Click
        Me.Close()
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' Any error is reported to the user, and the progress bar is still hidden when the
        ' export fails.
        Try
        Dim myTool As ToolStripMenuItem = sender
        ' dg and dg1 share this menu, so SourceControl tells which grid was right-clicked and one
        ' handler exports either.
        Dim myContextMenu As ContextMenuStrip = myTool.Owner
        If Not Directory.Exists(Application.StartupPath & "\OPERATION\GSTUPDATE") Then
            Directory.CreateDirectory(Application.StartupPath & "\OPERATION\GSTUPDATE")
        End If
        Dim strFilePath As String
        strFilePath = Application.StartupPath & "\OPERATION\GSTUPDATE\Multi_section_sheet.xls"
        pBar.Visible = True
        asCopyToExcel(myContextMenu.SourceControl, lblSheetName.Text, lblGSTR.Text, strFilePath, pBar)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            pBar.Visible = False
        End Try
    End Sub

    Public Sub asCopyToExcel(ByVal dg As DataGridView, Optional ByVal SheetName As String = "Sheet1", Optional ByVal ReportDescription As String = "", Optional ByVal exPath As String = "", Optional ByVal pbar As ProgressBar = Nothing)
        Dim objExcelApp As Object = CreateObject("Excel.Application")
        Dim ExcelMaxRows As Object = 65535

        If objExcelApp.Version >= 12 Then
            ExcelMaxRows = 1000000
        Else
            ExcelMaxRows = 65535
        End If
        objExcelApp.Quit()

        Dim Missing As Object = System.Reflection.Missing.Value

        Dim objXLApp As Object = CreateObject("Excel.Application")
        objXLApp.Workbooks.Add()
        Dim oXLSheet As Object = objXLApp.ActiveWorkbook.Sheets(1)
        If SheetName.Length >= 31 Then
            SheetName = SheetName.Substring(0, 29)
        End If
        oXLSheet.name = SheetName.Replace("/", "")

        ' Text format on row 1 keeps header captions from being turned into numbers or dates.
        CType(oXLSheet.Range("a1", "sf1"), Excel.Range).NumberFormat = "@"
        Dim listDataSet As New ArrayList
        For j As Integer = 0 To dg.ColumnCount - 1
            oXLSheet.Cells(1, j + 1).value = dg.Columns(j).HeaderText
            Dim SdfdCheck As String = ""
            Try
                ' ValueType can be Nothing, making ToString throw; the column then counts as
                ' System.Object and uses the plain ToString branch.
                SdfdCheck = (dg.Columns(j).ValueType.ToString)
            Catch ex As Exception
                SdfdCheck = "System.Object"
            End Try
            listDataSet.Add(SdfdCheck)
        Next

        pbar.Minimum = 0
        pbar.Maximum = dg.Rows.Count - 1

        For j As Integer = 0 To dg.RowCount - 1
            pbar.Value = j
            ' Lets the progress bar repaint during the slow per-cell COM writes.
            Application.DoEvents()
            For k As Integer = 0 To dg.ColumnCount - 1
                Dim str As String = ""

                If IsDBNull(dg.Item(k, j).Value) = False AndAlso dg.Item(k, j).Value IsNot Nothing Then
                    If listDataSet(k) = "System.String" Then
                        str = dg.Item(k, j).Value.ToString
                    ElseIf listDataSet(k) = "System.Int32" Then
                        str = dg.Item(k, j).Value.ToString
                    ElseIf listDataSet(k) = "System.DateTime" Then
                        str = Format(dg.Item(k, j).Value, "dd/MM/yyyy")
                    ElseIf listDataSet(k) = "System.Int64" Then
                        ' Int64 amounts get two decimals, e.g. 1500 becomes "1500.00" and 0
                        ' becomes "0.00".
                        str = Format(dg.Item(k, j).Value, "#########0.00")
                    Else
                        If Not dg.Item(k, j).Value Is Nothing Then
                            str = dg.Item(k, j).Value.ToString
                        End If
                    End If
                End If
                ' Row 1 holds headers and Excel is 1-based, so grid row 0 goes to sheet row 2;
                ' DBNull cells become empty text.
                oXLSheet.Cells(j + 2, k + 1).Value = str
            Next
        Next

        objXLApp.Cells.EntireColumn.AutoFit()
        objXLApp.Visible = True
        objXLApp.DisplayAlerts = False

        oXLSheet = Nothing
        objXLApp = Nothing
    End Sub

    Private Sub frmGSTNew_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Public Sub CloseFrm()
        Me.Close()

    End Sub
End Class
