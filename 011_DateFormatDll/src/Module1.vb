Imports Microsoft.Office.Interop.Access

''' <summary>
''' Every member starts with On Error Resume Next, so a failing statement is skipped and the next
''' one runs; callers get partial results or defaults rather than exceptions.
''' </summary>
Public Module Module1
    ''' <summary>
    ''' A blank combo is set to its first item before the list opens. On an empty list that
    ''' assignment fails and is skipped, and the list still drops down.
    ''' </summary>
    Sub ComboSelect(ByRef target As ComboBox)
        On Error Resume Next
        If target.Text.Trim = "" Then
            target.SelectedIndex = 0
        End If
        target.AllowDrop = True
        target.DroppedDown = True

    End Sub
    ''' <summary>
    ''' Handles only 1 to 20 and the round tens 30 to 90. Any other value, including 0 and 21 to 29,
    ''' matches no case and adds no word.
    ''' </summary>
    Function conv(ByVal F As Integer)
        On Error Resume Next
        Dim A, B As Object

        Select Case F
            Case 1
                B = B + " One"
            Case 2
                B = B + " Two"
            Case 3
                B = B + " Three"
            Case 4
                B = B + " Four"
            Case 5
                B = B + " Five"
            Case 6
                B = B + " Six"
            Case 7
                B = B + " Seven"
            Case 8
                B = B + " Eight"
            Case 9
                B = B + " Nine"
            Case 10
                B = B + " Ten"
            Case 11
                B = B + " Eleven"
            Case 12
                B = B + " Twelve"
            Case 13
                B = B + " Thirteen"
            Case 14
                B = B + " Fourteen"
            Case 15
                B = B + " Fifteen"
            Case 16
                B = B + " Sixteen"
            Case 17
                B = B + " Seventeen"
            Case 18
                B = B + " Eighteen"
            Case 19
                B = B + " Nineteen"
            Case 20
                B = B + " Twenty"
            Case 30
                B = B + " Thirty"
            Case 40
                B = B + " Forty"
            Case 50
                B = B + " Fifty"
            Case 60
                B = B + " Sixty"
            Case 70
                B = B + " Seventy"
            Case 80
                B = B + " Eighty"
            Case 90
                B = B + " Ninety"
        End Select
        Return A
    End Function
    ''' <summary>
    ''' Returns the number after the last space; for example, "Party 123" gives 123. With no space
    ''' the loop ends with I = 0 and the whole text is read. A trailing space leaves nothing after
    ''' it and gives 0, and Val gives 0 for text that does not start with digits. Empty text returns
    ''' Nothing.
    ''' </summary>
    Function Cutting(ByVal target As Control)
        On Error Resume Next
        Dim Str As String
        Dim A As Long
        Dim I As Integer

        Str = target.Text
        If Str = "" Then Exit Function

        For I = Len(Str) To 1 Step -1
            If Mid(Str, I, 1) = " " Then
                Exit For
            End If
        Next

        ' Val returns a Double; storing it in the Long rounds any fraction to a whole number.
        A = Val(Mid(Str, I + 1, Len(Str)))
        Return A
    End Function
    ''' <summary>
    ''' Same rule as Cutting, applied to a string.
    ''' </summary>
    Function Cutting1(ByVal target As String)
        On Error Resume Next
        Dim Str As String
        Dim A As Long
        Dim I As Integer

        Str = target
        If Str = "" Then Exit Function

        For I = Len(Str) To 1 Step -1
            If Mid(Str, I, 1) = " " Then
                Exit For
            End If
        Next

        A = Val(Mid(Str, I + 1, Len(Str)))
        Return A
    End Function
    ''' <summary>
    ''' Returns 1, with a message and focus back on the control, only for a real date outside
    ''' yearfrom to yearto; both ends are inclusive. Text that is not a date returns 0.
    ''' </summary>
    Public Function DateCheck(ByRef target As Control, ByVal Mytable1000 As Dao.Recordset) As Object
        On Error Resume Next
        Dim ST As String
        ST = target.Text
        DateCheck = 0

        If IsDate(ST) = False Then
            DateCheck = DateCheck
            Exit Function
        End If

        If ST = "  /  /" Or ST = "//" Or ST = "  /  /    " Then
            DateCheck = DateCheck
            Exit Function
        End If


        If CDate(ST) < Mytable1000.Fields("yearfrom").Value Or CDate(ST) > Mytable1000.Fields("yearto").Value Then
            DateCheck = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date In Range Of Financial Year.")
            target.Focus()
            Exit Function
        Else : DateCheck = 0
        End If
        DateCheck = DateCheck
    End Function
    ''' <summary>
    ''' Checks only the lower bound; dates after yearto pass.
    ''' </summary>
    Public Function DateCheckFinStart(ByRef target As Control, ByVal Mytable1000 As Dao.Recordset) As Object
        On Error Resume Next
        Dim ST As String
        ST = target.Text
        DateCheckFinStart = 0

        If IsDate(ST) = False Then Exit Function
        If CDate(ST) < Mytable1000.Fields("yearfrom").Value Then
            DateCheckFinStart = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date Should be > Of Financial Year.")
            target.Focus()
        Else : DateCheckFinStart = 0
        End If
        DateCheckFinStart = DateCheckFinStart
    End Function
    ''' <summary>
    ''' Same range test as DateCheck, but widened by 30 days beyond yearfrom and yearto.
    ''' </summary>
    Public Function DateCheckExtra(ByRef target As Control, ByVal Mytable1000 As Dao.Recordset) As Object
        On Error Resume Next
        Dim ST As String
        ST = target.Text
        DateCheckExtra = 0

        If IsDate(ST) = False Then Exit Function
        If CDate(ST) < DateTime.FromOADate(CDate(Mytable1000.Fields("yearfrom").Value).ToOADate() - 30) Or CDate(ST) > DateTime.FromOADate(CDate(Mytable1000.Fields("yearto").Value).ToOADate() + 30) Then
            DateCheckExtra = 1
            MsgBox("               PLEASE !!!" & Chr(13) & "Date Beyond Range Of Financial Year.")
            target.Focus()
            Exit Function
        Else : DateCheckExtra = 0
        End If
        DateCheckExtra = DateCheckExtra
    End Function
    ''' <summary>
    ''' In the pattern, "/" stands for the current culture's date separator. Text that is not a date
    ''' makes CDate fail, the assignment is skipped, and the function returns Nothing.
    ''' </summary>
    Function DateFormat(ByRef target As Control)
        On Error Resume Next
        Dim ST As String
        ST = target.Text

        DateFormat = Format(CDate(target.Text), "dd/MM/yyyy")
    End Function
    Sub DateClear(ByRef target As Control)
        On Error Resume Next
        target.Text = ""

    End Sub
    ''' <summary>
    ''' Both boxes start at today and at today plus P_Days; an omitted P_Days is 0, so both start at
    ''' today. P_Fdate and P_Tdate replace only the masked boxes, not the pickers. An empty P_Tbl
    ''' means the Company table.
    ''' </summary>
    Sub DateDialog(ByVal G_con As ADODB.Connection, ByVal Mytable1000 As Dao.Recordset, Optional ByRef P_Days As Integer = Nothing, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing, Optional ByRef P_Tbl As String = "")
        On Error Resume Next
        Dim dlg As New Sk_DateDialog
        Dim NewDate As DateTime
        Dim fd As Object
        Dim td As Object

        If LTrim(RTrim(P_Tbl)) = "" Then
            P_Tbl = "Company"
        End If

        dlg.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        NewDate = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        dlg.MaskEdBox2.Text = Format(NewDate, "dd/MM/yyyy")
        dlg.DTPicker1.Value = DateTime.Now
        dlg.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)

        If P_Fdate <> "" Then
            dlg.MaskEdBox1.Text = Format(P_Fdate, "dd/MM/yyyy")
        End If
        If P_Tdate <> "" Then
            dlg.MaskEdBox2.Text = Format(P_Tdate, "dd/MM/yyyy")
        End If

        dlg.ShowDialog()

        ' Val returns 0 for non-numeric text too, so anything in Text1 other than a nonzero number
        ' takes this branch.
        If Val(dlg.Text1.Text) = 0 Then

            ' A blank box is recognised only when its text equals "  /  /" exactly. Year bounds
            ' come from the first row of P_Tbl and fall back to Mytable1000 when that row's value
            ' is empty.
            If dlg.MaskEdBox1.Text = "  /  /" Or dlg.MaskEdBox2.Text = "  /  /" Then
                Dim table As ADODB.Recordset
                table = New ADODB.Recordset
                table.Open("Select * From " & P_Tbl & "", G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                If table.Fields("YearFrom").Value <> "" Then
                    fd = table.Fields("YearFrom").Value
                Else
                    fd = Mytable1000.Fields("yearfrom").Value
                End If

                If table.Fields("YearTo").Value <> "" Then
                    td = table.Fields("YearTo").Value
                Else
                    td = Mytable1000.Fields("yearto").Value
                End If

                table.Close()
            End If

            ' A valid typed date takes priority over the table value read above.
            If dlg.MaskEdBox1.Text <> "  /  /" Then
                If IsDate(dlg.MaskEdBox1.Text) = True Then
                    fd = dlg.MaskEdBox1.Text
                End If
            End If
            If dlg.MaskEdBox2.Text <> "  /  /" Then
                If IsDate(dlg.MaskEdBox2.Text) = True Then
                    td = dlg.MaskEdBox2.Text
                End If
            End If
            P_Fdate = fd
            P_Tdate = td
        End If


        dlg.Close()
        dlg.Dispose()

    End Sub
    ''' <summary>
    ''' Same steps as DateDialog.
    ''' </summary>
    Sub SK_AskDateDialog(ByVal G_con As ADODB.Connection, ByVal Mytable1000 As Dao.Recordset, Optional ByRef P_Days As Integer = Nothing, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing, Optional ByRef P_Tbl As String = "")
        On Error Resume Next
        Dim dlg As New Sk_DateDialog
        Dim NewDate As DateTime
        Dim fd As Object
        Dim td As Object

        If LTrim(RTrim(P_Tbl)) = "" Then
            P_Tbl = "Company"
        End If

        dlg.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        NewDate = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        dlg.MaskEdBox2.Text = Format(NewDate, "dd/MM/yyyy")
        dlg.DTPicker1.Value = DateTime.Now
        dlg.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)

        If P_Fdate <> "" Then
            dlg.MaskEdBox1.Text = Format(P_Fdate, "dd/MM/yyyy")
        End If
        If P_Tdate <> "" Then
            dlg.MaskEdBox2.Text = Format(P_Tdate, "dd/MM/yyyy")
        End If

        dlg.ShowDialog()

        If Val(dlg.Text1.Text) = 0 Then

            If dlg.MaskEdBox1.Text = "  /  /" Or dlg.MaskEdBox2.Text = "  /  /" Then
                Dim table As ADODB.Recordset
                table = New ADODB.Recordset
                table.Open("Select * From " & P_Tbl & "", G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                If table.Fields("YearFrom").Value <> "" Then
                    fd = table.Fields("YearFrom").Value
                Else
                    fd = Mytable1000.Fields("yearfrom").Value
                End If

                If table.Fields("YearTo").Value <> "" Then
                    td = table.Fields("YearTo").Value
                Else
                    td = Mytable1000.Fields("yearto").Value
                End If

                table.Close()
            End If

            If dlg.MaskEdBox1.Text <> "  /  /" Then
                If IsDate(dlg.MaskEdBox1.Text) = True Then
                    fd = dlg.MaskEdBox1.Text
                End If
            End If
            If dlg.MaskEdBox2.Text <> "  /  /" Then
                If IsDate(dlg.MaskEdBox2.Text) = True Then
                    td = dlg.MaskEdBox2.Text
                End If
            End If
            P_Fdate = fd
            P_Tdate = td
        End If
        dlg.Close()
        dlg.Dispose()

    End Sub
    ''' <summary>
    ''' A blank box is recognised as "  /  /    ", with the year positions padded. Bounds come only
    ''' from table Dt, with no fallback.
    ''' </summary>
    Sub SK_AskDateDialog_2(ByVal G_con As ADODB.Connection, Optional ByRef P_Days As Integer = Nothing, Optional ByRef P_Fdate As Object = Nothing, Optional ByRef P_Tdate As Object = Nothing)
        On Error Resume Next
        Dim dlg As New Sk_DateDialog
        Dim NewDate As DateTime
        Dim fd, td As Object

        On Error Resume Next
        dlg.MaskEdBox1.Text = Format(DateTime.Now, "dd/MM/yyyy")
        NewDate = DateAdd(DateInterval.Day, P_Days, DateTime.Now)
        dlg.MaskEdBox2.Text = Format(NewDate, "dd/MM/yyyy")
        dlg.DTPicker1.Value = DateTime.Now
        dlg.DTPicker2.Value = DateAdd(DateInterval.Day, P_Days, DateTime.Now)

        If P_Fdate <> "" Then
            dlg.MaskEdBox1.Text = Format(P_Fdate, "dd/MM/yyyy")
        End If
        If P_Tdate <> "" Then
            dlg.MaskEdBox2.Text = Format(P_Tdate, "dd/MM/yyyy")
        End If

        dlg.ShowDialog()

        If Val(dlg.Text1.Text) = 0 Then

            If dlg.MaskEdBox1.Text = "  /  /    " Or dlg.MaskEdBox2.Text = "  /  /    " Then
                Dim table As ADODB.Recordset
                table = New ADODB.Recordset
                table.Open("Select * From Dt", G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                If table.Fields("YearFrom").Value <> "" Then
                    fd = table.Fields("YearFrom").Value
                End If

                If table.Fields("YearTo").Value <> "" Then
                    td = table.Fields("YearTo").Value
                End If

                table.Close()
            End If

            If dlg.MaskEdBox1.Text <> "  /  /    " Then
                If IsDate(dlg.MaskEdBox1.Text) = True Then
                    fd = dlg.MaskEdBox1.Text
                End If
            End If
            If dlg.MaskEdBox2.Text <> "  /  /    " Then
                If IsDate(dlg.MaskEdBox2.Text) = True Then
                    td = dlg.MaskEdBox2.Text
                End If
            End If
            P_Fdate = fd
            P_Tdate = td
        End If

        dlg.Close()
        dlg.Dispose()
    End Sub
    Sub ExportToExcelWithCompInfo(ByVal tar As Object, ByVal Mytable1000 As Dao.Recordset)
        On Error Resume Next
        ' Col holds at most 201 column indices, 0 to 200.
        Dim Col(200) As Integer
        Dim I, J, R, C, MR, MC, K, FR, H As Object
        Dim CrDate As Date
        Dim C3F As String
        Dim fnt As Object
        Dim sel As Object

        Dim clm As Integer = 0
        Dim James As Integer = 0

        Dim flag As Integer = 0

        sel = tar

        Dim ExcelApp As Object = CreateObject("Excel.Application")
        ExcelApp.Workbooks.Add()
        ExcelApp.DisplayAlerts = False
        ExcelApp.Visible = True

        ' The With target is fixed when the block starts, so reassigning ExcelApp inside it does
        ' not redirect the later .Range and .Cells calls. They go to the Application, whose Range
        ' and Cells act on the active sheet of the new workbook.
        With ExcelApp
            If .Version >= 8 Then
                ExcelApp = .ActiveSheet
            End If


            R = 0
            C = 1

            ' A multi-row selection exports only its rows, from the upper to the lower. Otherwise
            ' every row from 1 to Rows - 1 goes out, leaving row 0 for the heading.
            If sel.Row <> sel.RowSel Then
                MR = IIf(sel.Row < sel.RowSel, sel.Row, sel.RowSel)
                MC = IIf(sel.Row < sel.RowSel, sel.RowSel, sel.Row)
            Else
                MR = 1
                MC = sel.Rows - 1
            End If

            K = 0
            James = 0
            flag = 0

            For I = 0 To (sel.FixedCols - 1)
                Col(CInt(James)) = CInt(I)
                James = James + 1
                flag = 1
            Next

            ' Setting sel.Row to 1 moves the grid's current row, so the export row range above has
            ' to be read before this loop. A column is marked for export by giving its row-1 cell
            ' a red back colour.
            For I = 0 To sel.get_Cols - 1
                sel.Row = 1
                sel.Col = I
                ' Color.Equals also compares whether a colour is a named one, so only a value
                ' equal to Color.Red itself matches. An ARGB red built by other means does not.
                If sel.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    Col(CInt(James)) = CInt(I)
                    James = James + 1
                    clm = 1
                End If
            Next

            ' Fixed columns always come first. With no fixed columns and no red marks, every
            ' column is exported. With fixed columns but no red marks, the fixed columns are
            ' followed by all the others. With red marks, only the fixed and red columns go out.
            If flag = 0 Then  ' initial
                If James <= 0 Then ' initial
                    For I = 0 To sel.get_Cols - 1
                        Col(CInt(James)) = CInt(I)
                        James = James + 1
                    Next
                End If
            ElseIf flag > 0 Then
                If clm <= 0 Then
                    For I = sel.FixedCols To sel.get_Cols - 1
                        Col(CInt(James)) = CInt(I)
                        James = James + 1
                    Next

                End If
            End If

            ' Rows 1 to 3 carry name, nature and address across A:H, and row 4 holds bstno in A:C
            ' and dlno in F:H. Row 5 gets the caption, headings go to row 7, and data starts at
            ' row 8. Each header cell is written only when its field is not empty.
            .Range("A1:H1").Merge()
            ' J is still unset here, so J + 1 addresses column A.
            With .Cells(1, J + 1) ' compant name
                If Mytable1000.Fields("name").Value <> "" Then
                    .value = Mytable1000.Fields("name").Value
                    .Font.Size = .Font.Size + 2
                    .VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                End If
            End With


            .Range("A2:H2").Merge()
            With .Cells(2, J + 1) ' company nature
                If Mytable1000.Fields("nature").Value <> "" Then
                    .value = Mytable1000.Fields("nature").Value
                    .Font.Size = .Font.Size + 2
                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                End If
            End With


            .Range("A3:H3").Merge()
            With .Cells(3, J + 1) ' ADDRESS
                If Mytable1000.Fields("address1").Value <> "" Then
                    .value = Mytable1000.Fields("address1").Value & Mytable1000.Fields("pincode").Value
                    .Font.Size = .Font.Size + 2
                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                End If
            End With



            .Range("A4:C4").Merge()
            With .Cells(4, 1) ' BSt NO
                If Mytable1000.Fields("bstno").Value <> "" Then
                    .value = Mytable1000.Fields("bstno").Value
                    .Font.Size = .Font.Size + 2
                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                End If
            End With

            .Range("F4:H4").Merge()
            With .Cells(4, 6) ' Dl NO
                If Mytable1000.Fields("dlno").Value <> "" Then
                    .value = Mytable1000.Fields("dlno").Value
                    .Font.Size = .Font.Size + 2
                    .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
                End If
            End With


            J = 0

            For FR = 0 To (James - 1)
                C = Col(FR)
                With .Cells(7, J + 1) ' column heading fix here
                    sel.Row = R
                    sel.Col = C
                    .value = sel.Text
                    .BorderAround(LineStyle:=1)
                    .Font.Bold = True
                End With
                J = J + 1

            Next

            fnt = sel.Font
            K = 1

            ' ======= center format and value of sel ----------------------------------------
            For R = MR To MC
                J = 0

                For H = 0 To (James - 1)
                    C = Col(H)
                    With .Cells(K + 7, J + 1)
                        C3F = ""

                        .Font.Name = fnt.Name
                        .Font.Italic = True
                        C3F = sel.get_TextMatrix(R, C)
                        ' Numeric text is formatted to at least two and at most four decimals; for
                        ' example, "12.5" gives "12.50" and "3.14159" gives "3.1416".
                        If IsNumeric(C3F) Then
                            .value = C3F
                            .value = Format(.value, "########0.00##")
                        Else
                            ' A date-like cell is written as a Date value rather than text.
                            If IsDate(C3F) Then
                                CrDate = Format(CDate(C3F), "dd/MM/yyyy")
                                .value = CrDate
                            Else
                                If IsDBNull(C3F) Then
                                    .value = ""
                                Else

                                    .value = sel.get_TextMatrix(R, C)
                                End If
                            End If
                        End If
                    End With

                    J = J + 1
                Next

                K = K + 1

            Next

            ' ======== end ------------------------------------------------------------------

            .Cells(7, 1).CurrentRegion.EntireColumn.AutoFit()
            ' FindForm.Controls looks up the key among the form's direct child controls only. A
            ' Label3 inside a panel or group box is not found, the failing .Text is skipped, and
            ' row 5 stays empty.
            .Cells(5, 1) = sel.FindForm.Controls("Label3").Text
            .Cells(5, 1).Font.Bold = True
            .Cells(5, 1).MergeCells = "a1..a10"

        End With


        Exit Sub

        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next

    End Sub
    ''' <summary>
    ''' Same column and row rules as ExportToExcelWithCompInfo, without the company rows: the
    ''' caption goes to row 1, headings to row 3, and data starts at row 4.
    ''' </summary>
    Sub ExportToExcel(ByVal tar As Object)
        On Error Resume Next
        Dim Col(200) As Integer
        Dim I, J, R, C, MR, MC, K, FR, H As Object
        Dim CrDate As Date
        Dim C3F As String
        Dim fnt As Object
        Dim sel As Object

        Dim clm As Integer = 0
        Dim James As Integer = 0

        Dim flag As Integer = 0

        sel = tar

        Dim ExcelApp As Object = CreateObject("Excel.Application")
        ExcelApp.Workbooks.Add()
        ExcelApp.DisplayAlerts = False
        ExcelApp.Visible = True

        With ExcelApp
            If .Version >= 8 Then
                ExcelApp = .ActiveSheet
            End If

            R = 0
            C = 1

            If sel.Row <> sel.RowSel Then
                MR = IIf(sel.Row < sel.RowSel, sel.Row, sel.RowSel)
                MC = IIf(sel.Row < sel.RowSel, sel.RowSel, sel.Row)
            Else
                MR = 1
                MC = sel.Rows - 1
            End If

            K = 0
            James = 0
            flag = 0

            For I = 0 To (sel.FixedCols - 1)
                Col(CInt(James)) = CInt(I)
                James = James + 1
                flag = 1
            Next

            For I = 0 To sel.get_Cols - 1
                sel.Row = 1
                sel.Col = I
                If sel.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    Col(CInt(James)) = CInt(I)
                    James = James + 1
                    clm = 1
                End If
            Next

            If flag = 0 Then  ' initial
                If James <= 0 Then ' initial
                    For I = 0 To sel.get_Cols - 1
                        Col(CInt(James)) = CInt(I)
                        James = James + 1
                    Next
                End If
            ElseIf flag > 0 Then
                If clm <= 0 Then
                    For I = sel.FixedCols To sel.get_Cols - 1
                        Col(CInt(James)) = CInt(I)
                        James = James + 1
                    Next

                End If
            End If


            J = 0

            For FR = 0 To (James - 1)
                C = Col(FR)
                With .Cells(3, J + 1)
                    sel.Row = R
                    sel.Col = C
                    .value = sel.Text
                    .BorderAround(LineStyle:=1)
                    .Font.Bold = True
                End With
                J = J + 1

            Next

            fnt = sel.Font
            K = 1

            ' ======= center format and value of sel ----------------------------------------
            For R = MR To MC
                J = 0

                For H = 0 To (James - 1)
                    C = Col(H)
                    With .Cells(K + 3, J + 1)
                        C3F = ""

                        .Font.Name = fnt.Name
                        .Font.Italic = True
                        C3F = sel.get_TextMatrix(R, C)
                        If IsNumeric(C3F) Then
                            .value = C3F
                            .value = Format(.value, "########0.00##")
                        Else
                            If IsDate(C3F) Then
                                CrDate = Format(CDate(C3F), "dd/MM/yyyy")
                                .value = CrDate
                            Else
                                If IsDBNull(C3F) Then
                                    .value = ""
                                Else

                                    .value = sel.get_TextMatrix(R, C)
                                End If
                            End If
                        End If
                    End With

                    J = J + 1
                Next

                K = K + 1

            Next

            ' ======== end ------------------------------------------------------------------

            .Cells(3, 1).CurrentRegion.EntireColumn.AutoFit()
            ' Same lookup as in ExportToExcelWithCompInfo; a Label3 that is not a direct child of
            ' the form leaves row 1 empty.
            .Cells(1, 1) = sel.FindForm.Controls("Label3").Text
            .Cells(1, 1).Font.Bold = True
            .Cells(1, 1).MergeCells = "a1..a10"

        End With


        Exit Sub

        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next

    End Sub
    ''' <summary>
    ''' Returns 1 and shows one message when account pno may not be modified, and 0 when no check
    ''' matched. Checks run in order and stop at the first table that references the code.
    ''' </summary>
    Function FindAccountP(ByRef pno As Object, ByVal Db As Dao.Database) As Object
        On Error Resume Next
        ' pno is ByRef, so the caller's variable comes back as trimmed text. Str puts a leading
        ' space before positive numbers, which LTrim removes; for example, 25 becomes "25".
        pno = LTrim(Str(pno))

        Dim S As Integer = 0
        ' Codes 10 and below are basic accounts and are refused before any table is queried.
        If pno <= 10 Then
            MsgBox("Basic Accounts Record !!! Can Not Modify.")
            S = S + 1
            Return S
        End If


        ' Right after a dynaset opens, DAO's RecordCount is 0 when no row matched and at least 1
        ' otherwise, so this works as an existence test without MoveLast.
        If RecordExist("select company from product where company = " + pno, Db) Then
            MsgBox("Record Exist In Product !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from sale where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Sale !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from transferout where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Transfer Out !!! Can Not Modify.")
            S = S + 1
            Return S
        End If


        If RecordExist("select pcode from replaceout where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Replacement Out !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from sample where pcode = " + pno, Db) Then
            MsgBox("Record Exist In sample !!! Can Not Modify.")
            S = S + 1
            Return S
        End If


        If RecordExist("select pcode from debit where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Return To Supplier !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from breakage where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Breakage !!! Can Not Modify.")
            S = S + 1
            Return S
        End If


        If RecordExist("select pcode from pack where  pcode = " + pno, Db) Then
            MsgBox("Record Exist In Packing Slip / Challan !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from purchase where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Purcahse !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from transferin where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Transfer In !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from replacein where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Replacement In !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from credit where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Credit !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from challan where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Challan !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from companyorder where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Order Form !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from companyscheme where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Scheme Circular !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from [order] where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Breakage !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from inventory where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Inventory !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from moneydetail where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Money Receipt !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from voucherdetail where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Voucher !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from journaldetail where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Journal !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from meeting where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Meeting !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from partyshare where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Party Sharing !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select pcode from wholesale where pcode = " + pno, Db) Then
            MsgBox("Record Exist In Whole Sale !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        ' The tax plan refers to accounts through two columns, account and taxplanaccount, so both
        ' are checked.
        If RecordExist("select account as pcode  from taxplan where account = " + pno, Db) Then
            MsgBox("Record Exist In Tax Plan !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select taxplanaccount as pcode  from taxplan where taxplanaccount = " + pno, Db) Then
            MsgBox("Record Exist In Tax Plan !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select partycode as pcode  from discount where partycode = " + pno, Db) Then
            MsgBox("Record Exist In Discount !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        If RecordExist("select partycode as pcode  from partysharedetail where partycode = " + pno, Db) Then
            MsgBox("Record Exist In Party Share !!! Can Not Modify.")
            S = S + 1
            Return S
        End If

        Return S
    End Function
    ''' <summary>
    ''' True when the dynaset query finds a row; its recordset is closed before returning. A query
    ''' that fails (a table the database lacks) finds none.
    ''' </summary>
    Private Function RecordExist(ByVal Sql As String, ByVal Db As Dao.Database) As Boolean
        On Error Resume Next
        Dim RS As Dao.Recordset = Db.OpenRecordset(Sql, Dao.RecordsetTypeEnum.dbOpenDynaset)
        If RS Is Nothing Then Return False
        RecordExist = RS.RecordCount > 0
        RS.Close()
    End Function
    ''' <summary>
    ''' An untouched dd/MM/yyyy mask "  /  /    " trims to "/  /", four characters with spaces at
    ''' positions 2 and 3, and reads as blank. A complete date trims to ten characters and reads as
    ''' filled. Text that trims to nothing is not four characters long, so it reports False.
    ''' </summary>
    Function IsMaskDateBlank(ByRef target As Control) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target.Text))) = 4 Or _
        Len(LTrim(RTrim(target.Text))) = 4 And Val(Mid(LTrim(RTrim(target.Text)), 2, 2)) > 0 Then
            IsMaskDateBlank = False
        Else : IsMaskDateBlank = True
        End If

        IsMaskDateBlank = IsMaskDateBlank
    End Function
    ''' <summary>
    ''' Without UseDateInDMY, only text that trims to a single character is blank. With it, any text
    ''' that trims to exactly four characters, such as the empty mask "/  /", reads as blank and
    ''' everything else as filled.
    ''' </summary>
    Function IsMaskDateBlankExp(ByRef target As Control, Optional ByVal UseDateInDMY As Boolean = False) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target.Text))) = 1 Or _
        Len(LTrim(RTrim(target.Text))) = 1 And Val(Mid(LTrim(RTrim(target.Text)), 2, 4)) > 0 Then
            IsMaskDateBlankExp = False
        Else : IsMaskDateBlankExp = True
        End If
        If UseDateInDMY = True Then
            If Not Len(LTrim(RTrim(target.Text))) = 4 Or _
        Len(LTrim(RTrim(target.Text))) = 4 And Val(Mid(LTrim(RTrim(target.Text)), 7, 4)) > 0 And Val(Mid(LTrim(RTrim(target.Text)), 2, 2)) > 0 Then
                IsMaskDateBlankExp = False
            Else : IsMaskDateBlankExp = True
            End If
        End If
        IsMaskDateBlankExp = IsMaskDateBlankExp
    End Function

    ''' <summary>
    ''' Same single-character rule as IsMaskDateBlankExp without UseDateInDMY, applied to a string.
    ''' </summary>
    Function IsMaskDateBlankExpValue(ByRef target As String) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target))) = 1 Or _
        Len(LTrim(RTrim(target))) = 1 And Val(Mid(LTrim(RTrim(target)), 2, 4)) > 0 Then
            IsMaskDateBlankExpValue = False
        Else : IsMaskDateBlankExpValue = True
        End If

        IsMaskDateBlankExpValue = IsMaskDateBlankExpValue
    End Function

    ''' <summary>
    ''' Enter becomes Tab, moving focus to the next control. The key is not marked handled, so the
    ''' control still receives Enter itself. The return value is never set, so it is always 0.
    ''' </summary>
    Function KeyF(ByVal K As KeyPressEventArgs) As Integer
        On Error Resume Next
        If Asc(K.KeyChar) = 13 Then
            SendKeys.Send(Chr(9))
        End If

    End Function

    ''' <summary>
    ''' "+" is Shift in SendKeys, so the Up arrow becomes Shift+Tab and focus moves back one
    ''' control.
    ''' </summary>
    Function Keyb(ByVal K As KeyEventArgs) As Integer
        On Error Resume Next
        If K.KeyCode = Keys.Up Then
            SendKeys.Send("+" & Chr(9))
        End If

    End Function
    Function TextSelect(ByRef target As Object)
        On Error Resume Next

        Dim J As Object
        J = Len(target.Text)
        If J > 0 Then
            target.SelectionStart = 0
            target.SelectionLength = J
        End If
    End Function
    Function NumericCheck(ByVal target As String)
        On Error Resume Next

        If IsNumeric(target) = True Then
            NumericCheck = True
        Else : NumericCheck = False
        End If

    End Function
    ''' <summary>
    ''' Adds one Userlog row per call with operator, date, time, record type, record number and
    ''' machine name.
    ''' </summary>
    Function WriteUserlog(ByVal G_con As ADODB.Connection, ByVal LoginOperator As String, ByRef StrRectype As Object, ByRef StrRecno As Object, Optional ByRef InvType As String = "", Optional ByRef gross As Object = "", Optional ByRef ProdWiseTax As Object = "", Optional ByRef ProdWiseDiscount As Object = "", Optional ByRef Freight As Object = "", Optional ByRef HSNCode As Object = "")
        On Error Resume Next
        Dim UserSet As ADODB.Recordset
        Dim CN As String = My.Computer.Name

        UserSet = New ADODB.Recordset
        ' Fields below are written by position, so the column order in this SELECT must stay as it
        ' is. AddNew needs an updatable lock; ADO's default read-only lock rejects it.
        UserSet.Open("Select Username , Udate , Utime , Rtype , Recno, Cname,ValueText  From Userlog", G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)

        UserSet.AddNew()
        UserSet.Fields(0).Value = LoginOperator
        UserSet.Fields(1).Value = Format(DateTime.Now, "dd/MM/yyyy")
        ' "hh" with "tt" is 12-hour time with an AM/PM designator; for example, 14:05:09 is stored
        ' as "02:05:09 PM".
        UserSet.Fields(2).Value = Format(DateTime.Now, "hh:mm:ss tt")
        UserSet.Fields(3).Value = StrRectype
        UserSet.Fields(4).Value = StrRecno
        UserSet.Fields(5).Value = CN
        Dim VText As String = ""
        ' Six colon-joined parts in fixed order: InvType, gross, tax, discount, freight, HSN code.
        ' Omitted parts leave empty slots; for example, InvType "Sale" and gross " 1500 " give
        ' "Sale:1500::::". A colon inside a part cannot be told from a separator. InvType is not
        ' trimmed.
        VText = InvType & ":" & LTrim(RTrim(gross)) & ":" & LTrim(RTrim(ProdWiseTax)) & ":" & LTrim(RTrim(ProdWiseDiscount)) & ":" & LTrim(RTrim(Freight)) & ":" & LTrim(RTrim(HSNCode))
        UserSet.Fields("ValueText").Value = VText
        UserSet.Update()
        UserSet.Close()

    End Function
    ''' <summary>
    ''' Walks the digits in Indian grouping: crore for the ninth and eighth places from the right,
    ''' lakh for the seventh and sixth, thousand for the fifth and fourth, hundred for the third,
    ''' then tens and units. For 1234567 the values handed to conv are 12, 30, 4, 5, 60 and 7, with
    ''' " Lakh", " Thousand" and " Hundred" added to B after their groups.
    ''' </summary>
    Function RupeesInWords(ByVal c As Double) As Object
        On Error Resume Next
        Dim F As Object
        Dim A As String
        Dim B As Object
        Dim I, J As Object
        Dim K, E As Object
        Dim StrNum As String
        ' Ar(1) to Ar(10) hold the digits, most significant first.
        Dim Ar(10) As Object

        ' Int drops the paise. Zero and negative amounts skip the walk.
        c = Int(c)
        B = ""

        If c > 0 Then
            ' Str puts a leading space before a positive number; trimming keeps J equal to the
            ' digit count.
            StrNum = LTrim(RTrim(Str(c)))
            J = Len(StrNum)
            K = 1
            For I = 1 To J
                A = Mid(StrNum, I, 1)
                F = Val(A)
                Ar(K) = F
                K = K + 1
            Next
            I = 1

            While J <> 0
                If J > 9 Then
                    B = RupeesInWords(Val(Left(StrNum, J - 7))) & " Crore" & RupeesInWords(Val(Right(StrNum, 7)))
                    J = 0
                End If

                If J = 9 Then
                    F = Ar(I)
                    F = (F * 10) + (Ar(I + 1))

                    ' A leading digit is never 0, so F here is at least 10. The values 10 to 19
                    ' are single words; larger pairs go as tens then units because conv knows only
                    ' round tens above 20.
                    If F < 20 Then
                        conv(F)
                        B = B & " Crore"
                        I = I + 2
                        J = J - 2

                    Else

                        F = Ar(I)
                        F = F * 10
                        conv(F)
                        I = I + 1
                        F = Ar(I)
                        conv(F)
                        B = B & " Crore"
                        I = I + 1
                        J = J - 2
                    End If
                End If
                If J = 8 Then
                    F = Ar(I)
                    I = I + 1
                    conv(F)
                    B = B & " Crore"
                    J = J - 1
                End If

                If J = 7 Then
                    F = Ar(I)
                    F = (F * 10) + Ar(I + 1)
                    ' The F > 0 test keeps a "00" lakh pair out of the single-word path; both
                    ' zeros then add nothing.
                    If F < 20 And F > 0 Then
                        conv(F)
                        B = B & " Lakh"
                        I = I + 2
                        J = J - 2
                    Else
                        F = Ar(I)
                        E = Ar(I)
                        E = LTrim(Str(Val(E) * 10))
                        F = F * 10
                        conv(F)
                        I = I + 1
                        E = E + Ar(I)

                        F = Ar(I)
                        conv(F)
                        ' E rebuilds the two-digit pair so " Lakh" still follows when the units
                        ' digit is 0 but the tens is not. For example, 2000000 gives conv(20) and
                        ' then " Lakh"; a "00" pair adds no unit word.
                        If F <> 0 Or (E Mod 10 = 0 And E > 0) Then
                            B = B & " Lakh"
                        End If
                        I = I + 1
                        J = J - 2
                    End If

                End If

                If J = 6 Then
                    F = Ar(I)
                    I = I + 1
                    conv(F)
                    If F <> 0 Then
                        B = B & " Lakh"
                    End If
                    J = J - 1
                End If


                If J = 5 Then
                    F = Ar(I)
                    F = (F * 10) + Ar(I + 1)

                    If F < 20 And F > 0 Then
                        conv(F)
                        B = B & " Thousand"
                        I = I + 2
                        J = J - 2
                    Else
                        F = Ar(I)
                        F = F * 10
                        conv(F)
                        E = Ar(I)
                        E = LTrim(Str(Val(E) * 10))
                        I = I + 1
                        E = E + Ar(I)
                        F = Ar(I)
                        conv(F)
                        ' Same rule as for the lakh pair: a round ten such as 20 still gets "
                        ' Thousand", a "00" pair does not.
                        If F <> 0 Or (E Mod 10 = 0 And E > 0) Then
                            B = B & " Thousand"
                        End If
                        I = I + 1
                        J = J - 2
                    End If
                End If


                If J = 4 Then
                    F = Ar(I)
                    I = I + 1
                    conv(F)
                    If F <> 0 Then
                        B = B & " Thousand"
                    End If
                    J = J - 1
                End If


                If J = 3 Then
                    F = Ar(I)
                    I = I + 1
                    conv(F)
                    ' A zero hundreds digit adds no word. For example, 1005 reaches conv as 1,
                    ' then 0, then 5.
                    If F <> 0 Then
                        B = B & " Hundred"
                    End If
                    F = Ar(I)
                    J = J - 1
                End If


                If J = 2 Then
                    F = Ar(I)
                    F = (F * 10) + (Ar(I + 1))
                    ' A pair from 1 to 19 is one call. A "00" pair or a pair of 20 and above is
                    ' split, and conv(0) adds nothing.
                    If F < 20 And F > 0 Then
                        conv(F)
                        I = I + 2
                        J = J - 2
                    Else
                        F = Ar(I)
                        F = F * 10
                        conv(F)
                        I = I + 1
                        F = Ar(I)
                        conv(F)
                        I = I + 1
                        J = J - 2
                    End If
                End If
                If J = 1 Then
                    F = Ar(I)
                    conv(F)
                    I = I + 1
                    J = J - 1

                End If
            End While
        End If

    End Function
End Module
