Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Globalization.CultureInfo
Partial Friend Class PrintDialogJK
	Inherits System.Windows.Forms.Form

	Public WithEvents Option15 As System.Windows.Forms.RadioButton
	Friend WithEvents Text5 As System.Windows.Forms.TextBox
	Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Text6 As System.Windows.Forms.TextBox
	Public WithEvents Text7 As System.Windows.Forms.TextBox

	Private Sub OptionButton2_Click()
		
	End Sub
	
	''' <summary>
	''' 1 is Checked and 0 Unchecked; the indeterminate state leaves visibility as it was.
	''' </summary>
	Private Sub Check3_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.CheckStateChanged
		If Check3.CheckState = 1 Then
			Frame5.Visible = True
			Text1.Visible = True
		ElseIf Check3.CheckState = 0 Then 
			Frame5.Visible = False
			Text1.Visible = False
		End If
	End Sub
	
	''' <summary>
	''' Checking Check4 clears Check1 and Check5, so neither is combined with report mode; Frame9
	''' shows only while it is checked.
	''' </summary>
	Private Sub Check4_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check4.CheckStateChanged
		On Error Resume Next
        If Check4.CheckState = 1 Then
            Check1.CheckState = 0
            Check5.CheckState = 0
            Frame9.Visible = True
        Else
            Frame9.Visible = False
        End If
	End Sub
	
    ''' <summary>
    ''' Reads the dialog choices, runs the selected grid print routine, then sends the result to the
    ''' chosen destination. With On Error Resume Next a failing step is skipped and the following
    ''' steps still run.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        Preview = New PreviewJK
        Dim WNo As Object
        Dim WSaveResult As Object
        Dim picturelist As Object
        Dim WTotPage As Long
        Dim WStk As Object
        Dim wc As Double

        Dim WForm As Short
        Dim Wtotperson As Double
        Dim Wlinecount As Short
        Dim Wstartcolumn As Short
        Dim WPrintMaxline As Double

        Dim PrintShop As Long
        Dim PrintReverse As Boolean

        Dim WWin1 As Long
        Dim ReportSaveFlag As Boolean
        Dim WPrintMode As Short
        Dim WaterMark As Long
        Dim wl As Short
        Dim PFile1 As String
        Dim Ph As Boolean
        Dim AutoHtmlChild As Boolean
        Dim WBatchFile As String
        Dim WEditCommand As String
        Dim wln As Double
        wln = 0
        If Check1.CheckState = 1 Then
            Ph = True
        Else
            Ph = False
        End If
        If Check2.CheckState = 1 Then
            AutoHtmlChild = True
        Else
            AutoHtmlChild = False
        End If
        If Check5.CheckState = 1 Then
            ReportSaveFlag = True
        Else
            ReportSaveFlag = False
        End If
        ' Flags are turned into 0 or 1 because the preview routine takes numeric arguments.
        If Ph Then
            WWin1 = 1
        Else
            WWin1 = 0
        End If
        If AutoHtmlChild Then
            WaterMark = 1
        Else
            WaterMark = 0
        End If
        If ReportSaveFlag Then
            PrintShop = 1
        Else
            PrintShop = 0
        End If
        If Option1.Checked Then
            WPrintMode = 1
        ElseIf Option2.Checked Then
            WPrintMode = 2
        End If
        If Check3.CheckState = 1 Then
            PrintReverse = True
        Else
            PrintReverse = False
        End If
        If Option8.Checked Then
            wl = 1
        ElseIf Option8.Checked Then
            wl = 2
        End If
        Dim PTempController As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim WFileName As String = LTrim(RTrim(Text1.Text))
        Dim WAddressLink2 As String
        Dim Wline1 As Double = Val(Text2.Text)
        WPrintMaxline = Val(Text3.Text)
        ' Start column is six per unit of Text3; the default "12" gives 72 and "12.5" gives 75.
        ' Non-numeric text reads as 0 through Val.
        Wstartcolumn = Fix(WPrintMaxline * 6)
        Wlinecount = 1
        WForm = 0
        If MenuDisp = 100 Then
            PTempController = PTempFormforPrint.MSHFlexGrid1
            WForm = 1
        Else
            If MenuDisp = 1000 Then
                WForm = 1
            Else
                If MenuDisp = 10000 Then
                    WForm = 1
                Else
                    If MenuDisp = 20000 Then
                    End If
                End If
            End If
        End If
        If Check6.CheckState = 1 Then
            WSaveResult = SaveReport(PTempController)
        End If
        ' Check4 selects the report variants, which also take wc; Option3 prints all rows, Option4
        ' the selection, Option5 and Option12 the double layout.
        If Check4.CheckState = 1 Then
            If Option3.Checked Then
                wln = GridPrintAllReport(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController, wc)
            ElseIf Option4.Checked Then
                wln = GridPrintSelectedReport(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wtotperson, ReportSaveFlag, PTempController, wc)
            ElseIf Option5.Checked Then
                wln = GridPrintDoubleReport(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController, wc)
            ElseIf Option12.Checked Then
                ' Option12 builds the picture list before the double-layout print.
                picturelist = PrintReport(PTempController)
                wln = GridPrintDoubleReport(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController, wc)
            End If
        Else
            If WForm = 1 Then
                If Option3.Checked Then
                    wln = GridPrintAll(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController)
                Else
                    If Option4.Checked Then
                        wln = GridPrintSelected(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wtotperson, ReportSaveFlag, PTempController)
                    Else
                        If Option5.Checked Then
                            wln = GridPrintDouble(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController)
                        ElseIf Option12.Checked Then
                            picturelist = PrintReport(PTempController)
                            wln = GridPrintDouble(Ph, AutoHtmlChild, WPrintMode, PrintReverse, wl, WFileName, Wstartcolumn, Wlinecount, ReportSaveFlag, PTempController)
                        End If
                    End If
                End If
            End If
            ' For these callers the page report always runs and wln is forced to 1, so the
            ' destination step runs whatever the grid routine returned.
            If WForm = 1 Then
                If Option12.Checked Then
                    picturelist = PrintReport(PTempFormforPrint)
                End If
                PrintPagesReport()
                wln = 1
            End If
            ' Other callers get wln 1 so the destination step always runs; the grid menus keep the
            ' value set above.
            If MenuDisp = 100 Or MenuDisp = 1000 Or MenuDisp = 10000 Or MenuDisp = 20000 Then
                GoTo DontWriteDataToFile
            Else
                wln = 1
            End If
        End If
DontWriteDataToFile:
        ' PFile is appended to WArea, so the default needs its leading backslash; WArea "C:\Work"
        ' gives "C:\Work\print.txt".
        If Len(LTrim(RTrim(PFile))) <= 0 Then
            PFile = "\print.txt"
        End If
        ' Text4 is the copy count, used only by the printer loop; empty or non-numeric text gives
        ' 0 and no copies.
        WTotPage = Val(Text4.Text)
        If wln > 0 Then
            If Option6.Checked Then
                ' The batch is rewritten on every run with the current file name; the quotes keep
                ' a path with spaces as one argument to Type.
                WAddressLink2 = "Type """ & WArea & PFile & """ > prn"
                FileOpen(3, WArea & "\print.bat", OpenMode.Output)
                PrintLine(3, WAddressLink2)
                FileClose(3)
                WBatchFile = WArea & "\print.bat"
                ' Shell does not wait by default, so each copy is started without waiting for the
                ' previous one to finish. Style 3 runs the batch maximized with focus.
                For WNo = 1 To WTotPage
                    WStk = Shell(WBatchFile, 3)
                Next 
            ElseIf Option7.Checked Then 
                CommonDialog1Save.InitialDirectory = WArea
                CommonDialog1Save.Filter = "Text Files (*.txt)|*.txt"
                CommonDialog1Save.DefaultExt = "txt"
                CommonDialog1Save.ShowDialog()
                PFile1 = CommonDialog1Save.FileName
                ' Cancelling the save dialog leaves FileName empty; PFile is cleared and Exit Sub
                ' skips Me.Close, so the dialog stays open for another choice.
                If PFile1 <> "" Then
                    Err.Clear()
                    FileCopy(WArea & PFile, PFile1)
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description)
                        Exit Sub
                    End If
                Else
                    PFile = ""
                    Exit Sub
                End If
            ElseIf Option10.Checked Then 
                Preview.ShowDialog()
            ElseIf Option11.Checked Then 
                CommonDialog1Save.InitialDirectory = WArea
                CommonDialog1Save.Filter = "Text Files (*.txt)|*.txt"
                CommonDialog1Save.DefaultExt = "txt"
                CommonDialog1Save.ShowDialog()
                PFile1 = CommonDialog1Save.FileName
                If PFile1 <> "" Then
                    ' ">>" appends the print file to the chosen file instead of replacing it.
                    WAddressLink2 = "Type """ & WArea & PFile & """ >> """ & PFile1 & """"
                    FileOpen(3, WArea & "\Append.bat", OpenMode.Output)
                    PrintLine(3, WAddressLink2)
                    FileClose(3)
                    WBatchFile = WArea & "\append.bat"
                    ' Style 0 runs the append batch hidden.
                    WStk = Shell(WBatchFile, 0)
                Else
                    PFile = ""
                    Exit Sub
                End If
            ElseIf Option13.Checked Then 
                WEditCommand = WArea & "\edit.com " & WArea & PFile
                WStk = Shell(WEditCommand, 3)
            ElseIf Option14.Checked Then 
                If MenuDisp = 100 Or MenuDisp = 1000 Or MenuDisp = 10000 Or MenuDisp = 20000 Then

                    Dim ShortsRelated As Boolean
                    Dim LsReport As ADODB.Recordset
                    Dim Form11 As Form11JK
                    Dim SalesTitle As String
                    Dim X As ADODB.Recordset
                    Form11 = PTempController.FindForm
                    SalesTitle = Form11.Label3.Text
                    LsReport = New ADODB.Recordset
                    ' Cursor type 3 is a static cursor, which gives a real RecordCount; a
                    ' forward-only cursor reports -1. Lock type -1 leaves locking unspecified.
                    LsReport.Open("select parameter.InvoiceFormatSelectionReport from parameter", G_Con, 3, -1)
                    If LsReport.RecordCount > 0 Then
                        ' With no parameter row ShortsRelated stays False and the fixed GRID.rpt
                        ' is used.
                        ShortsRelated = LsReport.Fields("InvoiceFormatSelectionReport").Value
                    End If
                    LsReport.Close()
                    If ShortsRelated = True Then
                        ' "WinReport" uses GRID.rpt; any other name is looked up in
                        ' distributionparameter, whose headline10 holds the report file to use.
                        If Combo1.Text = "WinReport" Then
                            Sk_GridPrintPreview("GRID.rpt", PTempController, SalesTitle, WWin1, WaterMark, 0, PrintShop, 0, "", 10, 2)
                        Else
                            X = New ADODB.Recordset
                            Dim WSQL As String
                            ' Doubling single quotes keeps a report name containing an apostrophe
                            ' inside the SQL string literal.
                            WSQL = "select headline10 from distributionparameter where recordname='" & Replace(Combo1.Text, "'", "''") & "'"
                            X.Open(WSQL, G_Con, 3, -1)

                            If X.RecordCount > 0 Then
                                ' AndAlso stops evaluation on DBNull, so the string comparison is
                                ' never made on a null field.
                                If Not IsDBNull(X.Fields("headline10").Value) AndAlso X.Fields("headline10").Value <> "" Then
                                    Sk_GridPrintPreview(X.Fields("headline10").Value, PTempController, SalesTitle, WWin1, WaterMark, 0, PrintShop, 0, "", 10, 2)
                                Else
                                    MsgBox("Setting Should Not Be Blank!!!!!", MsgBoxStyle.Information)
                                End If
                            Else
                                MsgBox("Setting Should Not Be Blank!!!!!", MsgBoxStyle.Information)
                            End If
                            X.Close()
                        End If
                    Else
                        Sk_GridPrintPreview("GRID.rpt", PTempController, SalesTitle, WWin1, WaterMark, 0, PrintShop, 0, "", 10, 2)
                    End If
                Else
                    ' Val then CInt turns empty or non-numeric text into 0 rather than raising an
                    ' error.
                    WindowsPrintingCustom(Combo1.Text, Combo1.Text, Text5.Text, CInt(Val(Text6.Text)), CInt(Val(Text7.Text)), CInt(Val(Text4.Text)), "PREVIEW", "")
                End If
            ElseIf Option15.Checked Then 
                WindowsPrinting(PFile)
            End If
        Else
            MsgBox("Error During Printing" & Chr(13) & "  Not Completed  ")
        End If
        ' Both assignments trim to empty, so the next run falls back to the "\print.txt" default
        ' above.
        PFile = ""
        PFile = " "
        Me.Close()
        Exit Sub
        MsgBox(Err.Description)
        Resume Next
    End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		On Error Resume Next
		Me.Close()
	End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, so non-grid callers reload their settings
    ''' on every activation.
    ''' </summary>
    Private Sub PrintDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        If MenuDisp <> 100 And MenuDisp <> 1000 And MenuDisp <> 10000 And MenuDisp <> 20000 Then
            Call PrintDialogLoadWindows(Me, "")
        End If
    End Sub

    Private Sub PrintDialog_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.Tag = ""
    End Sub

    ''' <summary>
    ''' Loads the default mode and destination from Mytable328 and fills the paper and letter lists.
    ''' Destination codes 1 to 7 map to Option6, 7, 10, 11, 13, 14 and 15; other codes leave the
    ''' form's default.
    ''' </summary>
    Private Sub PrintDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        KeyPreview = True
        Dim ks As Long
        Dim defaultprintmode As Long
        Dim defaultprintdestination As Long
        Dim WGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        If MenuDisp = 100 Then
            WGrid = Form11.MSHFlexGrid1
            ks = 1
        ElseIf MenuDisp = 1000 Then
            ks = 1
        ElseIf MenuDisp = 10000 Then
        ElseIf MenuDisp = 20000 Then
        End If
        If Mytable328.RecordCount > 0 Then
            defaultprintmode = Mytable328.Fields("defaultprintmode").Value
            defaultprintdestination = Mytable328.Fields("defaultprintdestination").Value
            If defaultprintmode = 1 Then
                Option1.Checked = True
            ElseIf defaultprintmode = 2 Then
                Option2.Checked = True
            End If

            If Mytable328.Fields("showprinteditmode").Value = True Then
                Option13.Visible = True
            Else
                Option13.Visible = False
            End If
            If defaultprintdestination = 1 Then
                Option6.Checked = True
            ElseIf defaultprintdestination = 2 Then
                Option7.Checked = True
            ElseIf defaultprintdestination = 3 Then
                Option10.Checked = True
            ElseIf defaultprintdestination = 4 Then
                Option11.Checked = True
            ElseIf defaultprintdestination = 5 Then
                ' Code 5 falls back to preview when the edit option is hidden, so a hidden option
                ' is never left checked.
                If Option13.Visible = True Then
                    Option13.Checked = True
                Else
                    Option10.Checked = True
                End If
            ElseIf defaultprintdestination = 6 Then
                Option14.Checked = True
            ElseIf defaultprintdestination = 7 Then
                Option15.Checked = True
            End If
        End If
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("Fanfold")
        ComboBox1.Items.Add("Letter")
        ComboBox1.Items.Add("Tabloid")
        ComboBox1.Items.Add("Ledger")
        ComboBox1.Items.Add("Legal")
        ComboBox1.Items.Add("Statement")
        ComboBox1.Items.Add("Executive")
        ComboBox1.Items.Add("A3")
        ComboBox1.Items.Add("A4")
        ComboBox1.Items.Add("Custom")
        ' Fanfold with 8.5 and 12 is the starting setting; 12 gives a start column of 72.
        ComboBox1.Text = "Fanfold"
        Text2.Text = "8.5"
        Text3.Text = "12"


        ComboBox2.Items.Clear()
        ComboBox2.Items.Add("1")
        ComboBox2.Items.Add("2")
        ComboBox2.Items.Add("3")
        ComboBox2.Items.Add("4")
        ComboBox2.Text = "1"

        If Mytable1500.RecordCount > 0 Then
            ' MoveFirst rewinds the recordset so every row is listed wherever the cursor was left.
            Mytable1500.MoveFirst()
            Do While Not Mytable1500.EOF
                Combo2.Items.Add(Mytable1500.Fields("lettername").Value)
                Mytable1500.MoveNext()
            Loop
        End If
        If MenuDisp = 100 Or MenuDisp = 1000 Or MenuDisp = 10000 Or MenuDisp = 20000 Then

            Frame1.Enabled = True
            Frame2.Enabled = True
            Frame3.Enabled = True
            Frame5.Enabled = True
            Frame7.Enabled = True
            Check3.Enabled = True
            Dim WTotRecord As Long
            Dim WSelectedRecord As Long
            Dim PapeSize As Long
            ' Row and RowSel are saved here and restored after GetPaperSize, so the user's
            ' selection is the same after the dialog loads.
            WTotRecord = WGrid.Row
            WSelectedRecord = WGrid.RowSel
            PapeSize = GetPaperSize(WGrid)
            ' 1 means 80 columns, 2 means 136, and any other value wider than 136.
            If PapeSize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf PapeSize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
            WGrid.Row = WTotRecord
            WGrid.RowSel = WSelectedRecord
        Else
            ' Callers outside the grid menus cannot use the range, mode or reverse options.
            Frame1.Enabled = False
            Frame2.Enabled = False
            Frame3.Enabled = False
            Frame5.Enabled = False
            Frame7.Enabled = False
            Check3.Enabled = False
        End If
    End Sub
	
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        Dim WTotPage As Object
        Dim VoucherAddform As Object
        Dim frmRecipeAdd As Object
        Dim PaperSize As Object
        Dim PTempController As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        ' CheckedChanged fires for the option losing the check as well, so only the newly checked
        ' one updates the label.
        If eventSender.Checked Then
            On Error Resume Next
            If MenuDisp = 100 Then
                PTempController = Form11.MSHFlexGrid1
                WTotPage = 1
            ElseIf MenuDisp = 1000 Then
                PTempController = VoucherAddform.MSHFlexGrid1
                WTotPage = 1
            ElseIf MenuDisp = 10000 Then
                PTempController = frmRecipeAdd.MSHFlexGrid1
            End If
            PaperSize = GetPaperSize(PTempController)
            If PaperSize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf PaperSize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
        End If
    End Sub

    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        ' The copies field is enabled only while the printer destination is selected, since only
        ' that path reads it.
        If eventSender.Checked Then
            On Error Resume Next
            If Option6.Checked Then
                Label4.Enabled = True
                Text4.Enabled = True
            Else
                Label4.Enabled = False
                Text4.Enabled = False
            End If
        End If
    End Sub

    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            If Option6.Checked Then
                Label4.Enabled = True
                Text4.Enabled = True
            Else
                Label4.Enabled = False
                Text4.Enabled = False
            End If
        End If
    End Sub
End Class
