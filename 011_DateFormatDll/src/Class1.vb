Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access
Public Class Class1
    ''' <summary>
    ''' Shared buffer. conv only appends to it, while RupeesInWords clears it first and returns it,
    ''' so two spellings on one instance must not interleave.
    ''' </summary>
    Private V As Object

    ''' <summary>
    ''' An empty combo is set to its first item before the list opens. With no items that assignment
    ''' fails and is skipped, and the list still opens.
    ''' </summary>
    Public Sub ComboSelect(ByRef target As ComboBox)
        On Error Resume Next
        If target.Text.Trim = "" Then target.SelectedIndex = 0
        target.AllowDrop = True
        target.DroppedDown = True
    End Sub
    ''' <summary>
    ''' Appends one word to V, with a leading space, for 1 to 20 or a round ten from 30 to 90. Any
    ''' other value, including 0, appends nothing; RupeesInWords relies on this to skip zero digits.
    ''' </summary>
    Function conv(ByVal F As Integer)
        On Error Resume Next
        Select Case F
            Case Is = 1
                V += " One"
            Case Is = 2
                V += " Two"
            Case Is = 3
                V += " Three"
            Case Is = 4
                V += " Four"
            Case Is = 5
                V += " Five"
            Case Is = 6
                V += " Six"
            Case Is = 7
                V += " Seven"
            Case Is = 8
                V += " Eight"
            Case Is = 9
                V += " Nine"
            Case Is = 10
                V += " Ten"
            Case Is = 11
                V += " Eleven"
            Case Is = 12
                V += " Twelve"
            Case Is = 13
                V += " Thirteen"
            Case Is = 14
                V += " Fourteen"
            Case Is = 15
                V += " Fifteen"
            Case Is = 16
                V += " Sixteen"
            Case Is = 17
                V += " Seventeen"
            Case Is = 18
                V += " Eighteen"
            Case Is = 19
                V += " Nineteen"
            Case Is = 20
                V += " Twenty"
            Case Is = 30
                V += " Thirty"
            Case Is = 40
                V += " Forty"
            Case Is = 50
                V += " Fifty"
            Case Is = 60
                V += " Sixty"
            Case Is = 70
                V += " Seventy"
            Case Is = 80
                V += " Eighty"
            Case Is = 90
                V += " Ninety"
        End Select
    End Function

    ''' <summary>
    ''' Returns the number after the last space in the control's text, so "Item 125" gives 125. With
    ''' no space the whole text is read. Val stops at the first non-numeric character, so
    ''' non-numeric text gives 0, and empty text returns Nothing.
    ''' </summary>
    Function Cutting(ByVal target As Control)
        On Error Resume Next
        Dim I As Integer
        Dim A, B As String
        Dim TempProductID, TempProduct As Long
        A = target.Text
        If A = "" Then Exit Function
        I = Len(A)

        Do Until I < 1
            If Mid(A, I, 1) = " " Then
                Exit Do
            End If
            I -= 1
        Loop
        TempProduct = Val(Mid(A, I + 1, Len(A)))

        Return TempProduct
    End Function

    ''' <summary>
    ''' Same as Cutting, applied to a string.
    ''' </summary>
    Function Cutting1(ByVal target As String)
        On Error Resume Next
        Dim I As Integer
        Dim A, B As String
        Dim TempProductID, TempProduct As Long
        A = target
        If A = "" Then Exit Function
        I = Len(A)

        Do Until I < 1
            If Mid(A, I, 1) = " " Then
                Exit Do
            End If
            I -= 1
        Loop
        TempProduct = Val(Mid(A, I + 1, Len(A)))

        Return TempProduct
    End Function
    ''' <summary>
    ''' Returns 1, after a message and refocus, when the text is a date outside yearfrom..yearto;
    ''' both bounds are inclusive. Otherwise it returns 0, and text that is not a date or an empty
    ''' mask also returns 0, so blank passes.
    ''' </summary>
    Function DateCheck(ByRef target As Control, ByVal Mytable1000 As DAO.Recordset)
        On Error Resume Next
        Dim P_V As Object
        Dim Dat As String
        P_V = 0
        Dat = target.Text
        If IsDate(Dat) = False Then
            Return P_V
        End If
        If Dat = "  /  /" Or Dat = "//" Or Dat = "  /  /    " Then
            Return P_V
        End If

        ' The text is parsed with the current culture's date order.
        If CType(Dat, Date) < Mytable1000.Fields("yearfrom").Value Or CType(Dat, Date) > Mytable1000.Fields("yearto").Value Then
            P_V = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date In Range Of Financial Year.")
            target.Focus()
        Else
            P_V = 0
        End If
        Return P_V

    End Function

    ''' <summary>
    ''' Checks only the lower bound, so dates after yearto pass.
    ''' </summary>
    Function DateCheckFinStart(ByRef target As Control, ByVal Mytable1000 As DAO.Recordset)
        On Error Resume Next
        Dim P_V As Object
        Dim Dat As String
        P_V = 0
        Dat = target.Text

        If IsDate(Dat) = False Then Return P_V
        If CType(Dat, Date) < Mytable1000.Fields("yearfrom").Value Then
            P_V = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date Should be > Of Financial Year.")
            target.Focus()
        Else
            P_V = 0
        End If
        Return P_V

    End Function

    ''' <summary>
    ''' Widens the yearfrom..yearto range by 30 days at each end.
    ''' </summary>
    Function DateCheckExtra(ByRef target As Control, ByVal Mytable1000 As DAO.Recordset)
        On Error Resume Next
        Dim P_V As Object
        Dim Dat As String
        P_V = 0
        Dat = target.Text
        If IsDate(Dat) = False Then Return P_V
        If CType(Dat, Date) < Date.FromOADate(CDate(Mytable1000.Fields("yearfrom").Value).ToOADate() - 30) Or CType(Dat, Date) > Date.FromOADate(CDate(Mytable1000.Fields("yearto").Value).ToOADate() + 30) Then
            P_V = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date Beyond Range Of Financial Year.")
            target.Focus()
        Else
            P_V = 0
        End If
        Return P_V

    End Function
    ''' <summary>
    ''' Returns the text as day/month/year. In a .NET custom format "/" stands for the current
    ''' culture's date separator, so the output may use another one. When the text is not a date, DD
    ''' keeps its default value and that value is formatted.
    ''' </summary>
    Function DateFormat(ByRef target As Control)
        On Error Resume Next
        Dim F_Mat As String
        F_Mat = "dd/MM/yyyy"
        Dim Dat As String
        Dat = target.Text
        Dim DD As Date
        DD = CDate(target.Text)
        Dim Dt As String
        Dt = Format(DD, F_Mat)
        Return Dt
    End Function
    Sub DateClear(ByRef target As Control)
        On Error Resume Next
        target.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the date-range dialog prefilled with today and today plus P_Days, where negative
    ''' values go back. P_Fdate or P_Tdate, when given, replace those defaults. The picked dates are
    ''' processed only when Text1 holds 0 or no number.
    ''' </summary>
    Sub DateDialog(ByVal G_con As ADODB.Connection, ByVal Mytable1000 As DAO.Recordset, Optional ByRef P_Days As Integer = 0, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing, Optional ByRef P_Tbl As String = "")
        On Error Resume Next
        Dim dat1 As Date
        Dim DT1, Dt2, Dt3 As String
        Dim FromYear, ToYear As Object
        Dim D_Range As New Sk_DateDialog
        Dim AdoRs1 As ADODB.Recordset

        ' P_Tbl is ByRef, so a blank table name is written back to the caller as "Company".
        If LTrim(RTrim(P_Tbl)) = "" Then
            P_Tbl = "Company"
        End If
        D_Range.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        dat1 = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        D_Range.MaskEdBox2.Text = Format(dat1, "dd/MM/yyyy")
        D_Range.DTPicker1.Value = DateTime.Now
        D_Range.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        ' Nothing compares equal to "" in VB, so an omitted date keeps the default.
        If P_Fdate <> ("") Then D_Range.MaskEdBox1.Text = Format(P_Fdate, ("dd/MM/yyyy"))
        If P_Tdate <> ("") Then D_Range.MaskEdBox2.Text = Format(P_Tdate, ("dd/MM/yyyy"))
        D_Range.ShowDialog()
        If Val(D_Range.Text1.Text) = 0 Then
            ' Year bounds are needed only when a mask is left blank. They come from the first row
            ' of P_Tbl, and an empty field falls back to Mytable1000.
            If D_Range.MaskEdBox1.Text = "  /  /" Or D_Range.MaskEdBox2.Text = "  /  /" Then

                AdoRs1 = New ADODB.Recordset
                AdoRs1.Open("Select * From " & P_Tbl & "", G_con, ADODB.CursorTypeEnum.adOpenStatic, , ADODB.LockTypeEnum.adLockUnspecified)
                If AdoRs1.Fields("YearFrom").Value <> "" Then
                    FromYear = AdoRs1.Fields("YearFrom").Value
                Else
                    FromYear = Mytable1000.Fields("yearfrom").Value
                End If
                If AdoRs1.Fields("YearTo").Value <> "" Then
                    ToYear = AdoRs1.Fields("YearTo").Value
                Else
                    ToYear = Mytable1000.Fields("yearto").Value
                End If
                AdoRs1.Close()
            End If

            ' Only text that parses as a date is kept; a blank or invalid mask leaves Dt2 or Dt3
            ' unset.
            If D_Range.MaskEdBox1.Text <> "  /  /" Then
                If IsDate(D_Range.MaskEdBox1.Text) = True Then
                    Dt2 = D_Range.MaskEdBox1.Text
                End If
            End If

            If D_Range.MaskEdBox2.Text <> "  /  /" Then
                If IsDate(D_Range.MaskEdBox2.Text) = True Then
                    Dt3 = D_Range.MaskEdBox2.Text
                End If
            End If
            If Dt2 = "" Then Dt2 = FromYear
            If Dt3 = "" Then Dt3 = ToYear
            P_Fdate = Dt2
            P_Tdate = Dt3

        End If
        D_Range.Close()
        D_Range.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as DateDialog.
    ''' </summary>
    Sub SK_AskDateDialog(ByVal G_con As ADODB.Connection, ByVal Mytable1000 As DAO.Recordset, Optional ByRef P_Days As Integer = 0, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing, Optional ByRef P_Tbl As String = "")
        On Error Resume Next
        Dim dat1 As Date
        Dim DT1, Dt2, Dt3 As String
        Dim FromYear, ToYear As Object
        Dim D_Range As New Sk_DateDialog
        Dim AdoRs1 As ADODB.Recordset

        If LTrim(RTrim(P_Tbl)) = "" Then
            P_Tbl = "Company"
        End If
        D_Range.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        dat1 = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        D_Range.MaskEdBox2.Text = Format(dat1, "dd/MM/yyyy")
        D_Range.DTPicker1.Value = DateTime.Now
        D_Range.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        If P_Fdate <> ("") Then D_Range.MaskEdBox1.Text = Format(P_Fdate, ("dd/MM/yyyy"))
        If P_Tdate <> ("") Then D_Range.MaskEdBox2.Text = Format(P_Tdate, ("dd/MM/yyyy"))
        D_Range.ShowDialog()
        If Val(D_Range.Text1.Text) = 0 Then
            If D_Range.MaskEdBox1.Text = "  /  /" Or D_Range.MaskEdBox2.Text = "  /  /" Then

                AdoRs1 = New ADODB.Recordset
                AdoRs1.Open("Select * From " & P_Tbl & "", G_con, ADODB.CursorTypeEnum.adOpenStatic, , ADODB.LockTypeEnum.adLockUnspecified)
                If AdoRs1.Fields("YearFrom").Value <> "" Then
                    FromYear = AdoRs1.Fields("YearFrom").Value
                Else
                    FromYear = Mytable1000.Fields("yearfrom").Value
                End If
                If AdoRs1.Fields("YearTo").Value <> "" Then
                    ToYear = AdoRs1.Fields("YearTo").Value
                Else
                    ToYear = Mytable1000.Fields("yearto").Value
                End If
                AdoRs1.Close()
            End If

            If D_Range.MaskEdBox1.Text <> "  /  /" Then
                If IsDate(D_Range.MaskEdBox1.Text) = True Then
                    Dt2 = D_Range.MaskEdBox1.Text
                End If
            End If

            If D_Range.MaskEdBox2.Text <> "  /  /" Then
                If IsDate(D_Range.MaskEdBox2.Text) = True Then
                    Dt3 = D_Range.MaskEdBox2.Text
                End If
            End If
            If Dt2 = "" Then Dt2 = FromYear
            If Dt3 = "" Then Dt3 = ToYear
            P_Fdate = Dt2
            P_Tdate = Dt3

        End If
        D_Range.Close()
        D_Range.Dispose()
    End Sub

    ''' <summary>
    ''' Like SK_AskDateDialog, but year bounds come from table Dt with no fallback, so an empty
    ''' field leaves FromYear or ToYear as Nothing.
    ''' </summary>
    Sub SK_AskDateDialog_2(ByVal G_con As ADODB.Connection, Optional ByRef P_Days As Integer = 0, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing)
        On Error Resume Next
        Dim D_Range As New Sk_DateDialog
        Dim AdoRs11 As ADODB.Recordset
        Dim dat1 As Date
        Dim Dt2, Dt3 As String
        Dim FromYear, ToYear As Object
        On Error Resume Next
        D_Range.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        dat1 = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        D_Range.MaskEdBox2.Text = Format(dat1, "dd/MM/yyyy")
        D_Range.DTPicker1.Value = DateTime.Now
        D_Range.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        If P_Fdate <> ("") Then D_Range.MaskEdBox1.Text = Format(P_Fdate, ("dd/MM/yyyy"))
        If P_Tdate <> ("") Then D_Range.MaskEdBox2.Text = Format(P_Tdate, ("dd/MM/yyyy"))
        D_Range.ShowDialog()
        If Val(D_Range.Text1.Text) = 0 Then

            ' A blank mask is recognised only by this exact padded text.
            If D_Range.MaskEdBox1.Text = "  /  /    " Or D_Range.MaskEdBox2.Text = "  /  /    " Then

                AdoRs11 = New ADODB.Recordset
                AdoRs11.Open("Select * From Dt", G_con, ADODB.CursorTypeEnum.adOpenStatic, , ADODB.LockTypeEnum.adLockUnspecified)
                If AdoRs11.Fields("YearFrom").Value <> "" Then FromYear = AdoRs11.Fields("YearFrom").Value
                If AdoRs11.Fields("YearTo").Value <> "" Then ToYear = AdoRs11.Fields("YearTo").Value
                AdoRs11.Close()
            End If

            If D_Range.MaskEdBox1.Text <> "  /  /    " Then
                If IsDate(D_Range.MaskEdBox1.Text) = True Then
                    Dt2 = D_Range.MaskEdBox1.Text
                End If
            End If

            If D_Range.MaskEdBox2.Text <> "  /  /    " Then
                If IsDate(D_Range.MaskEdBox2.Text) = True Then
                    Dt3 = D_Range.MaskEdBox2.Text
                End If
            End If
            If Dt2 = "" Then Dt2 = FromYear
            If Dt3 = "" Then Dt3 = ToYear
            P_Fdate = Dt2
            P_Tdate = Dt3

        End If
        D_Range.Close()
        D_Range.Dispose()
    End Sub
    Sub ExportToExcelWithCompInfo(ByVal tar As Object, ByVal Mytable1000 As DAO.Recordset)
        On Error Resume Next
        Dim contr(200) As Integer
        Dim app_tar, objApp_tar, objBook_tar, i_tar, j_tar As Object
        Dim row_tar, rowstart_tar, rowend_tar, col_tar, colstart_tar, colend_tar, alcol_tar As Object
        Dim pnt_row_tar, pnt_col_tar, pnt_txt_tar, displine_tar, show_tar, a As Object
        Dim pnt_font1_tar, pnt_font1nam_tar, i1, j1, k As Object
        Dim pnt_font1nam2_tar, pnt_row2_tar, pnt_col2_tar, pnt_txt2_tar, tt As Object
        Dim obj_Head As Object
        Dim TpDate As Date
        Dim Str2 As String

        app_tar = tar
        ' Excel is late bound through its ProgID, so no interop version is fixed at compile time,
        ' but Excel must be installed. The workbook is shown to the user, not saved.
        objApp_tar = CreateObject("Excel.Application")
        objApp_tar.Workbooks.Add()
        ' With alerts off, Excel prompts, such as the one raised when merging cells, do not stop
        ' the export.
        objApp_tar.DisplayAlerts = False
        objApp_tar.Visible = True
        objBook_tar = objApp_tar
        ' From Version 8 on, cells are written to the active sheet; before that, to the
        ' application object.
        If objApp_tar.Version >= 8 Then
            objBook_tar = objApp_tar.ActiveSheet
        End If

        pnt_row_tar = 0
        pnt_col_tar = 1
        ' A multi-row selection exports its rows from the upper to the lower, whichever way it was
        ' made; otherwise every row after header row 0 is exported. Row and RowSel must be read
        ' here, before the column loop below moves the grid's current cell.
        If app_tar.Row <> app_tar.RowSel Then
            rowstart_tar = IIf(app_tar.Row < app_tar.RowSel, app_tar.Row, app_tar.RowSel)
            rowend_tar = IIf(app_tar.Row < app_tar.RowSel, app_tar.RowSel, app_tar.Row)
        Else
            rowstart_tar = 1
            rowend_tar = app_tar.Rows - 1
        End If

        ' contr collects the grid column indexes to export, in output order, and has room for 201
        ' entries.
        colstart_tar = 0
        alcol_tar = 0
        show_tar = 0
        With app_tar
            ' Fixed columns always come first.
            For k = 0 To .FixedCols - 1
                contr(alcol_tar) = k
                alcol_tar = alcol_tar + 1
                show_tar = 1
            Next k
            ' A column is marked for export when its cell in row 1 has a red back colour. Setting
            ' .Row and .Col moves the grid's current cell, so the export changes the user's
            ' selection.
            For col_tar = 0 To .get_Cols - 1
                .Row = 1
                .Col = col_tar
                If .CellBackColor.Equals(Color.Red) Then
                    contr(alcol_tar) = col_tar
                    alcol_tar = alcol_tar + 1
                    displine_tar = 1
                End If
            Next col_tar

            ' With no fixed columns, any red column means only the red columns are exported, and
            ' no red column means every column is. With fixed columns, the fixed ones are followed
            ' by the red ones, or by all other columns when none is red.
            If show_tar = 0 Then
                ' displine_tar is both a label and a local flag; this GoTo jumps to the label.
                If alcol_tar > 0 Then GoTo displine_tar
                For tt = 0 To .get_Cols - 1
                    contr(alcol_tar) = tt
                    alcol_tar = alcol_tar + 1
                Next tt
            ElseIf show_tar > 0 Then
                If displine_tar > 0 Then GoTo displine_tar
                For pnt_col2_tar = .FixedCols To .get_Cols - 1
                    contr(alcol_tar) = pnt_col2_tar
                    alcol_tar = alcol_tar + 1
                Next pnt_col2_tar
            End If
        End With
' Sheet layout: rows 1 to 3 hold company name, nature, and address with pincode, each merged
' across A:H. Row 4 holds bstno in A4:C4 and dlno in F4:H4. Row 5 holds the form's Label3 text,
' row 7 the column titles, and data starts at row 8.
displine_tar:
        objBook_tar.Range("A1:H1").Merge()
        ' j_tar is still Nothing here and late binding treats it as 0, so these cells are in
        ' column A.
        With objBook_tar.Cells(1, j_tar + 1)
            If Mytable1000.Fields("name").Value() <> "" Then
                .value = Mytable1000.Fields("name").Value()
                .Font.Size = .Font.Size + 2
                .VerticalAlignment = Excel.Constants.xlCenter
                .HorizontalAlignment = Excel.Constants.xlCenter
            End If
        End With

        objBook_tar.Range("A2:H2").Merge()
        With objBook_tar.Cells(2, j_tar + 1)
            If Mytable1000.Fields("nature").Value() <> "" Then
                .value = Mytable1000.Fields("nature").Value()
                .Font.Size = .Font.Size + 2
                .HorizontalAlignment = Excel.Constants.xlCenter
            End If
        End With

        objBook_tar.Range("A3:H3").Merge()
        With objBook_tar.Cells(3, j_tar + 1)
            If Mytable1000.Fields("address1").Value() <> "" Then
                ' Address and pincode are joined with no separator.
                .value = Mytable1000.Fields("address1").Value() & Mytable1000.Fields("pincode").Value()
                .Font.Size = .Font.Size + 2
                .HorizontalAlignment = Excel.Constants.xlCenter
            End If
        End With

        objBook_tar.Range("A4:C4").Merge()
        With objBook_tar.Cells(4, 1)
            If Mytable1000.Fields("bstno").Value() <> "" Then
                .value = Mytable1000.Fields("bstno").Value()
                .Font.Size = .Font.Size + 2
                .HorizontalAlignment = Excel.Constants.xlLeft
            End If
        End With

        objBook_tar.Range("F4:H4").Merge()
        With objBook_tar.Cells(4, 6)
            If Mytable1000.Fields("dlno").Value() <> "" Then
                .value = Mytable1000.Fields("dlno").Value()
                .Font.Size = .Font.Size + 2
                .HorizontalAlignment = Excel.Constants.xlRight
            End If
        End With

        ' Column titles come from grid row 0, since pnt_row_tar is still 0.
        j_tar = 0
        For i1 = 0 To alcol_tar - 1
            With app_tar
                pnt_col_tar = contr(i1)
                obj_Head = objBook_tar.Cells(7, j_tar + 1)
                .Row = pnt_row_tar
                .Col = pnt_col_tar
                obj_Head.value = .Text
                obj_Head.BorderAround(LineStyle:=1)
                obj_Head.Font.Bold = True
            End With
            j_tar = j_tar + 1
        Next i1

        pnt_font1_tar = app_tar.Font
        pnt_row2_tar = 1

        For pnt_row_tar = rowstart_tar To rowend_tar
            j_tar = 0

            For j1 = 0 To alcol_tar - 1
                pnt_col_tar = contr(j1)
                With objBook_tar
                    obj_Head = .Cells(pnt_row2_tar + 7, j_tar + 1)
                    pnt_txt_tar = ""
                    obj_Head.Font.Name = pnt_font1_tar.Name
                    obj_Head.Font.Italic = True
                    pnt_txt_tar = app_tar.get_TextMatrix(pnt_row_tar, pnt_col_tar)
                    ' IsNumeric is tested before IsDate, so text that passes both is written as a
                    ' number. Numbers keep 2 to 4 decimals: 12.5 becomes "12.50" and 3.14159
                    ' becomes "3.1416".
                    If IsNumeric(pnt_txt_tar) Then
                        obj_Head.value = pnt_txt_tar
                        obj_Head.value = Format((obj_Head.value), "########0.00##")
                    ElseIf IsDate(pnt_txt_tar) Then
                        TpDate = Format(CType(pnt_txt_tar, Date), "dd/MM/yyyy")
                        obj_Head.value = TpDate
                    ElseIf IsDBNull(pnt_txt_tar) Then
                        obj_Head.value = ""
                    Else
                        obj_Head.value = app_tar.get_TextMatrix(pnt_row_tar, pnt_col_tar)
                    End If
                End With
                j_tar = j_tar + 1
            Next j1
            pnt_row2_tar = pnt_row2_tar + 1
        Next pnt_row_tar
        ' AutoFit runs before the Label3 title goes into column A, so the title's width does not
        ' widen that column.
        objBook_tar.Cells(7, 1).CurrentRegion.EntireColumn.AutoFit()
        ' The grid's form must contain a control named Label3.
        objBook_tar.Cells(5, 1) = app_tar.FindForm.Controls("Label3").Text
        objBook_tar.Cells(5, 1).Font.Bold = True
        objBook_tar.Cells(5, 1).MergeCells = "a1..a10"
        Exit Sub

        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next

    End Sub

    ''' <summary>
    ''' Same export as ExportToExcelWithCompInfo without the company header. The Label3 text goes in
    ''' row 1, column titles in row 3, and data starts at row 4.
    ''' </summary>
    Sub ExportToExcel(ByVal tar As Object)
        On Error Resume Next
        Dim contr(200) As Integer
        Dim app_tar, objApp_tar, objBook_tar, i_tar, j_tar As Object
        Dim row_tar, rowstart_tar, rowend_tar, col_tar, colstart_tar, colend_tar, alcol_tar As Object
        Dim pnt_row_tar, pnt_col_tar, pnt_txt_tar, displine_tar, show_tar, a As Object
        Dim pnt_font1_tar, pnt_font1nam_tar, i1, j1, k As Object
        Dim pnt_font1nam2_tar, pnt_row2_tar, pnt_col2_tar, pnt_txt2_tar, tt As Object
        Dim obj_Head As Object
        Dim TpDate As Date
        Dim Str2 As String

        app_tar = tar
        objApp_tar = CreateObject("Excel.Application")
        objApp_tar.Workbooks.Add()
        objApp_tar.DisplayAlerts = False
        objApp_tar.Visible = True
        objBook_tar = objApp_tar
        If objApp_tar.Version >= 8 Then
            objBook_tar = objApp_tar.ActiveSheet
        End If

        pnt_row_tar = 0
        pnt_col_tar = 1
        If app_tar.Row <> app_tar.RowSel Then
            rowstart_tar = IIf(app_tar.Row < app_tar.RowSel, app_tar.Row, app_tar.RowSel)
            rowend_tar = IIf(app_tar.Row < app_tar.RowSel, app_tar.RowSel, app_tar.Row)
        Else
            rowstart_tar = 1
            rowend_tar = app_tar.Rows - 1
        End If

        colstart_tar = 0
        alcol_tar = 0
        show_tar = 0
        With app_tar
            For k = 0 To .FixedCols - 1
                contr(alcol_tar) = k
                alcol_tar = alcol_tar + 1
                show_tar = 1
            Next k
            For col_tar = 0 To .get_Cols - 1
                .Row = 1
                .Col = col_tar
                If .CellBackColor.Equals(Color.Red) Then
                    contr(alcol_tar) = col_tar
                    alcol_tar = alcol_tar + 1
                    displine_tar = 1
                End If
            Next col_tar
            If show_tar = 0 Then
                If alcol_tar > 0 Then GoTo displine_tar
                For tt = 0 To .get_Cols - 1
                    contr(alcol_tar) = tt
                    alcol_tar = alcol_tar + 1
                Next tt
            ElseIf show_tar > 0 Then
                If displine_tar > 0 Then GoTo displine_tar
                For pnt_col2_tar = .FixedCols To .get_Cols - 1
                    contr(alcol_tar) = pnt_col2_tar
                    alcol_tar = alcol_tar + 1
                Next pnt_col2_tar
            End If
        End With
displine_tar:
        j_tar = 0
        For i1 = 0 To alcol_tar - 1
            With app_tar
                pnt_col_tar = contr(i1)
                obj_Head = objBook_tar.Cells(3, j_tar + 1)
                .Row = pnt_row_tar
                .Col = pnt_col_tar
                obj_Head.value = .Text
                obj_Head.BorderAround(LineStyle:=1)
                obj_Head.Font.Bold = True
            End With
            j_tar = j_tar + 1
        Next i1

        pnt_font1_tar = app_tar.Font
        pnt_row2_tar = 1

        For pnt_row_tar = rowstart_tar To rowend_tar
            j_tar = 0

            For j1 = 0 To alcol_tar - 1
                pnt_col_tar = contr(j1)
                With objBook_tar
                    obj_Head = .Cells(pnt_row2_tar + 3, j_tar + 1)
                    pnt_txt_tar = ""
                    obj_Head.Font.Name = pnt_font1_tar.Name
                    obj_Head.Font.Italic = True
                    pnt_txt_tar = app_tar.get_TextMatrix(pnt_row_tar, pnt_col_tar)
                    If IsNumeric(pnt_txt_tar) Then
                        obj_Head.value = pnt_txt_tar
                        obj_Head.value = Format((obj_Head.value), "########0.00##")
                    ElseIf IsDate(pnt_txt_tar) Then
                        TpDate = Format(CType(pnt_txt_tar, Date), "dd/MM/yyyy")
                        obj_Head.value = TpDate
                    ElseIf IsDBNull(pnt_txt_tar) Then
                        obj_Head.value = ""
                    Else
                        obj_Head.value = app_tar.get_TextMatrix(pnt_row_tar, pnt_col_tar)
                    End If
                End With
                j_tar = j_tar + 1
            Next j1
            pnt_row2_tar = pnt_row2_tar + 1
        Next pnt_row_tar
        objBook_tar.Cells(3, 1).CurrentRegion.EntireColumn.AutoFit()
        objBook_tar.Cells(1, 1) = app_tar.FindForm.Controls("Label3").Text
        objBook_tar.Cells(1, 1).Font.Bold = True
        objBook_tar.Cells(1, 1).MergeCells = "a1..a10"
        Exit Sub

        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next

    End Sub
    ''' <summary>
    ''' Returns 0 when account pno may be modified. Otherwise it shows a message for the first table
    ''' that still refers to the account and returns 1, without checking later tables. Codes up to
    ''' 10 are basic accounts and are always refused.
    ''' </summary>
    Function FindAccountP(ByRef pno As Object, ByVal Db As DAO.Database)
        On Error Resume Next
        ' pno is ByRef, so the caller's value comes back as a trimmed string; Str puts a leading
        ' space before positive numbers and LTrim removes it.
        pno = LTrim(Str(pno))
        Dim Found As Integer
        Found = 0
        ' Comparing this string with 10 under late binding is numeric, so "9" is refused and "100"
        ' passes.
        If pno <= 10 Then MsgBox("Basic Accounts Record !!! Can Not Modify.") : Found += 1 : Return Found
        ' With a dynaset, RecordCount counts only the rows reached so far. It is still above zero
        ' whenever any row matches, which is all these checks need.
        If RecordExist("select company " & _
                              "from product " & _
                              "where company = " + pno, Db) Then MsgBox("Record Exist In Product !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from sale " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Sale !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from transferout " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Transfer Out !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from replaceout " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Replacement Out !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from sample " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In sample !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from debit " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Return To Supplier !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from breakage " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Breakage !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from pack" & _
                              " where  pcode = " + pno, Db) Then MsgBox("Record Exist In Packing Slip / Challan !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from purchase " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Purcahse !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from transferin " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Transfer In !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from replacein " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Replacement In !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from credit " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Credit !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from challan " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Challan !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from companyorder " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Order Form !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from companyscheme " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Scheme Circular !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from [order] " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Breakage !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from inventory " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Inventory !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from moneydetail " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Money Receipt !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from voucherdetail " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Voucher !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from journaldetail " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Journal !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from meeting " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Meeting !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from partyshare " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Party Sharing !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select pcode " & _
                              "from wholesale " & _
                              "where pcode = " + pno, Db) Then MsgBox("Record Exist In Whole Sale !!! Can Not Modify.") : Found += 1 : Return Found
        ' Tax plans are checked on both account columns. Discount and party share details store
        ' the code as partycode.
        If RecordExist("select account as pcode  " & _
                              "from taxplan " & _
                              "where account = " + pno, Db) Then MsgBox("Record Exist In Tax Plan !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select taxplanaccount as pcode  " & _
                              "from taxplan " & _
                              "where taxplanaccount = " + pno, Db) Then MsgBox("Record Exist In Tax Plan !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select partycode as pcode  " & _
                              "from discount " & _
                              "where partycode = " + pno, Db) Then MsgBox("Record Exist In Discount !!! Can Not Modify.") : Found += 1 : Return Found
        If RecordExist("select partycode as pcode  " & _
                              "from partysharedetail " & _
                              "where partycode = " + pno, Db) Then MsgBox("Record Exist In Party Share !!! Can Not Modify.") : Found += 1 : Return Found
        Return Found

    End Function
    ''' <summary>
    ''' True when the dynaset query finds a row; its recordset is closed before returning. A query
    ''' that fails (a table the database lacks) finds none.
    ''' </summary>
    Private Function RecordExist(ByVal Sql As String, ByVal Db As DAO.Database) As Boolean
        On Error Resume Next
        Dim RS As DAO.Recordset = Db.OpenRecordset(Sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If RS Is Nothing Then Return False
        RecordExist = RS.RecordCount > 0
        RS.Close()
    End Function
    ''' <summary>
    ''' True when the trimmed text is 4 characters with no value in characters 2 and 3. An empty "
    ''' /  /    " mask trims to "/  /" and counts as blank; a filled 10-character date does not. And
    ''' binds tighter than Or here.
    ''' </summary>
    Function IsMaskDateBlank(ByRef target As Control) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target.Text))) = 4 Or Len(LTrim(RTrim(target.Text))) = 4 And Val(Mid(LTrim(RTrim(target.Text)), 2, 2)) > 0 Then Return False Else Return True
    End Function
    Function IsMaskDateBlankExp(ByRef target As Control, Optional ByVal UseDateInDMY As Boolean = False) As Boolean
        On Error Resume Next
        ' True only when the trimmed text is a single character. Such text has no second
        ' character, so the Val part is always 0.
        If Not (Len(LTrim(RTrim(target.Text))) = 1) Or (Len(LTrim(RTrim(target.Text))) = 1) And Val(Mid(LTrim(RTrim(target.Text)), 2, 4)) > 0 Then IsMaskDateBlankExp = False Else IsMaskDateBlankExp = True
        If UseDateInDMY Then
            ' With UseDateInDMY the first result is replaced. A 4-character text has no 7th
            ' character, so the year part is 0 and the result is True exactly when the trimmed
            ' length is 4.
            If Not (Len(LTrim(RTrim(target.Text))) = 4) Or (Len(LTrim(RTrim(target.Text))) = 4) And Val(Mid(LTrim(RTrim(target.Text)), 7, 4)) > 0 And Val(Mid(LTrim(RTrim(target.Text)), 2, 2)) > 0 Then IsMaskDateBlankExp = False Else IsMaskDateBlankExp = True
        End If
    End Function
    ''' <summary>
    ''' Same single-character test as IsMaskDateBlankExp, applied to a string.
    ''' </summary>
    Function IsMaskDateBlankExpValue(ByRef target As String) As Boolean
        On Error Resume Next
        If Not (Len(LTrim(RTrim(target))) = 1) Or (Len(LTrim(RTrim(target))) = 1) And Val(Mid(LTrim(RTrim(target)), 2, 4)) > 0 Then Return False Else Return True
    End Function
    ''' <summary>
    ''' Enter moves focus to the next control by sending Tab. Always returns 0.
    ''' </summary>
    Function KeyF(ByVal K As KeyPressEventArgs) As Integer
        On Error Resume Next
        If Asc(K.KeyChar) = 13 Then SendKeys.Send(vbTab)
    End Function
    ''' <summary>
    ''' Up arrow sends Shift+Tab, since "+" is Shift in SendKeys, moving focus back.
    ''' </summary>
    Function Keyb(ByVal K As KeyEventArgs) As Integer
        On Error Resume Next
        If K.KeyCode = Keys.Up Then SendKeys.Send("+" & vbTab)
    End Function
    ''' <summary>
    ''' target is late bound and must have Text, SelectionStart and SelectionLength. Empty text is
    ''' left unchanged.
    ''' </summary>
    Function TextSelect(ByRef target) As Object
        On Error Resume Next
        With target
            Dim Length As Object
            Length = Len(.Text)
            If Length > 0 Then
                .SelectionStart = 0
                .SelectionLength = Length
            End If
        End With
    End Function
    Function NumericCheck(ByVal target As String) As Object
        On Error Resume Next
        If IsNumeric(target) = True Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Appends one row to Userlog with operator, date as dd/MM/yyyy text, 12-hour time with AM/PM,
    ''' record type, record number, machine name and ValueText. Fields 0 to 5 are set by position,
    ''' so they must stay in the order of the select list.
    ''' </summary>
    Function WriteUserlog(ByVal G_con As ADODB.Connection, ByVal LoginOperator As String, ByRef StrRectype As Object, ByRef StrRecno As Object, Optional ByRef InvType As String = "", Optional ByRef gross As Object = "", Optional ByRef ProdWiseTax As Object = "", Optional ByRef ProdWiseDiscount As Object = "", Optional ByRef Freight As Object = "", Optional ByRef HSNCode As Object = "")
        On Error Resume Next
        Dim CompName As String
        Dim Adors_Tempsk As ADODB.Recordset
        CompName = My.Computer.Name
        Adors_Tempsk = New ADODB.Recordset
        Adors_Tempsk.Open("Select Username , Udate , Utime , Rtype , Recno, Cname,ValueText  From Userlog", G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        Adors_Tempsk.AddNew()
        Adors_Tempsk.Fields(0).Value = LoginOperator
        Adors_Tempsk.Fields(1).Value = Format(Date.Now, "dd/MM/yyyy")
        ' "hh" is the 12-hour clock, so only the "tt" marker tells morning from afternoon.
        Adors_Tempsk.Fields(2).Value = Format(Date.Now, "hh:mm:ss tt")
        Adors_Tempsk.Fields(3).Value = StrRectype
        Adors_Tempsk.Fields(4).Value = StrRecno
        Adors_Tempsk.Fields(5).Value = CompName
        Dim AA As String = ""
        ' Example: "S", 1500, 75, 0, 20, "3004" gives "S:1500:75:0:20:3004". Omitted values still
        ' leave their colons, so a call with only the required arguments stores ":::::".
        AA = InvType & ":" & LTrim(RTrim(gross)) & ":" & LTrim(RTrim(ProdWiseTax)) & ":" & LTrim(RTrim(ProdWiseDiscount)) & ":" & LTrim(RTrim(Freight)) & ":" & LTrim(RTrim(HSNCode))  ''gross:Prodwisetax:ProdwiseDisc:Freight
        Adors_Tempsk.Fields("ValueText").Value = AA
        Adors_Tempsk.Update()
        Adors_Tempsk.Close()
    End Function
    ''' <summary>
    ''' Spells the whole-rupee part using Indian grouping: crore, lakh, thousand, hundred. Zero,
    ''' negative or sub-one amounts return an empty string. Any other result starts with a space,
    ''' because conv puts a space before every word. Example: 125000 gives " One Lakh Twenty Five
    ''' Thousand".
    ''' </summary>
    Function RupeesInWords(ByVal c As Double)
        On Error Resume Next
        Dim Dr, Num1, Val1, Val2, Number1, Number2 As Object
        Dim P As String
        Dim Tv(10)
        ' Int drops the fraction, so paise are never spelled; 1500.75 is read as 1500.
        c = Int(c)
        V = ""
        If c > 0 Then
            Number1 = LTrim(RTrim(Str(c)))
            Number2 = Len(Number1)
            Val2 = 1
            ' Tv(1) holds the leftmost digit and Tv has slots up to index 10.
            For Val1 = 1 To Number2
                P = Mid(Number1, Val1, 1)
                Num1 = Val(P)
                Tv(Val2) = Num1
                Val2 += 1
            Next Val1
            Val1 = 1
            ' Number2 counts the digits still to spell and Val1 points at the next one. The group
            ' blocks are separate Ifs, not ElseIf, so one pass walks down through every group as
            ' each block lowers Number2.
            Do Until Number2 = 0
                If Number2 > 9 Then
                    V = RupeesInWords(Val(Left(Number1, Number2 - 7))) & " Crore" & RupeesInWords(Val(Right(Number1, 7)))
                    Number2 = 0
                End If
                If Number2 = 9 Then
                    Dr = Tv(Val1)
                    Dr = Dr * 10 + Tv(Val1 + 1)
                    ' The leading digit is never zero here, so a pair under 20 is one word;
                    ' 12,00,00,000 gives " Twelve Crore".
                    If Dr < 20 Then
                        conv(Dr)
                        V = V & " Crore"
                        Val1 += 2
                        Number2 -= 2
                    Else
                        Dr = Tv(Val1)
                        Dr = Dr * 10
                        conv(Dr)
                        Val1 += 1
                        Dr = Tv(Val1)
                        conv(Dr)
                        V = V & " Crore"
                        Val1 += 1
                        Number2 -= 2
                    End If
                End If
                If Number2 = 8 Then
                    Dr = Tv(Val1)
                    Val1 += 1
                    conv(Dr)
                    V = V & " Crore"
                    Number2 -= 1
                End If
                If Number2 = 7 Then
                    Dr = Tv(Val1)
                    Dr = Dr * 10 + Tv(Val1 + 1)
                    ' A pair from 1 to 19 is one word. A zero pair, or a pair of 20 and above,
                    ' goes to the tens-then-units branch.
                    If Dr < 20 And Dr > 0 Then
                        conv(Dr)
                        V = V & " Lakh"
                        Val1 += 2
                        Number2 -= 2
                    Else
                        Dr = Tv(Val1)
                        Num1 = Tv(Val1)
                        ' Num1 rebuilds the pair as a number. The string "20" plus digit 0 gives
                        ' 20 under late binding, so a round ten such as 20,00,000 still gets "
                        ' Lakh" although its unit digit is zero.
                        Num1 = LTrim(Str(Val(Num1) * 10))
                        Dr = Dr * 10
                        conv(Dr)
                        Val1 += 1
                        Num1 = Num1 + Tv(Val1)
                        Dr = Tv(Val1)
                        conv(Dr)
                        If Dr <> 0 Or (Num1 Mod 10 = 0 And Num1 > 0) Then
                            V = V & " Lakh"
                        End If
                        Val1 += 1
                        Number2 -= 2
                    End If
                End If
                If Number2 = 6 Then
                    Dr = Tv(Val1)
                    Val1 += 1
                    conv(Dr)
                    If Dr <> 0 Then V = V & " Lakh"
                    Number2 -= 1
                End If
                If Number2 = 5 Then
                    Dr = Tv(Val1)
                    Dr = Dr * 10 + Tv(Val1 + 1)
                    If Dr < 20 And Dr > 0 Then
                        conv(Dr)
                        V = V & " Thousand"
                        Val1 += 2
                        Number2 -= 2
                    Else
                        Dr = Tv(Val1)
                        Dr = Dr * 10
                        conv(Dr)
                        Num1 = Tv(Val1)
                        Num1 = LTrim(Str(Val(Num1) * 10))
                        Val1 += 1
                        ' This is the same pair rebuild for thousands, and a 00 pair adds no word;
                        ' 1,00,500 gives " One Lakh Five Hundred".
                        Num1 = Num1 + Tv(Val1)
                        Dr = Tv(Val1)
                        conv(Dr)
                        If Dr <> 0 Or (Num1 Mod 10 = 0 And Num1 > 0) Then
                            V = V & " Thousand"
                        End If
                        Val1 += 1
                        Number2 -= 2
                    End If
                End If
                If Number2 = 4 Then
                    Dr = Tv(Val1)
                    Val1 += 1
                    conv(Dr)
                    If Dr <> 0 Then V = V & " Thousand"
                    Number2 -= 1
                End If
                If Number2 = 3 Then
                    Dr = Tv(Val1)
                    Val1 += 1
                    conv(Dr)
                    ' A zero hundreds digit, as in 1,05,020, adds no word.
                    If Dr <> 0 Then
                        V = V & " Hundred"
                    End If
                    Dr = Tv(Val1)
                    Number2 -= 1
                End If
                If Number2 = 2 Then
                    Dr = Tv(Val1)
                    Dr = Dr * 10 + Tv(Val1 + 1)
                    ' In the last two digits, 1 to 19 are one word and 00 adds nothing, because
                    ' conv ignores 0.
                    If Dr < 20 And Dr > 0 Then
                        conv(Dr)
                        Val1 += 2
                        Number2 -= 2
                    Else
                        Dr = Tv(Val1)
                        Dr = Dr * 10
                        conv(Dr)
                        Val1 += 1
                        Dr = Tv(Val1)
                        conv(Dr)
                        Val1 += 1
                        Number2 -= 2
                    End If
                End If
                If Number2 = 1 Then
                    Dr = Tv(Val1)
                    conv(Dr)
                    Val1 += 1
                    Number2 -= 1
                End If
            Loop
        End If

        Return V
    End Function

End Class
