Imports System.Data
Imports System.Data.OleDb
Module JK_ModCommonForAll

    Public P_Dt1, P_Dt2 As Object
    ''' <summary>
    ''' Sk_CallDateDialog sets these as the report's start and end dates.
    ''' </summary>
    Public cdt1, cdt2 As Date
    Public cmd1 As New OleDbCommand
    Public adp1 As New OleDbDataAdapter
    Dim con As String = ""
    Public CurText As String = ""

    Public Sub KbGotFocusOnControl(ByVal TxtBox As TextBox, ByVal LblName As Label)
        On Error Resume Next
        ' CurText is shared by every box, so it holds the text of whichever box gained focus last.
        ' KbLostFocusOnControl reads it back.
        CurText = TxtBox.Text
        With LblName
            .BorderStyle = BorderStyle.Fixed3D
            .BackColor = Color.SeaShell
        End With
        With TxtBox
            .BackColor = Color.GreenYellow
            .SelectAll()
        End With
    End Sub

    Public Sub KbLostFocusOnControl(ByVal FrmName As Form, ByVal TxtBox As TextBox, ByVal LblName As Label, ByVal IsMasterBox As Boolean, Optional ByVal IsMultiLine As Boolean = False)
        On Error Resume Next
        With LblName
            .BorderStyle = BorderStyle.None
            .BackColor = Color.Transparent
        End With
        ' Master boxes keep a distinct LightGoldenrodYellow background after focus leaves. Other
        ' boxes return to white.
        If Not (IsMasterBox) Then
            If (IsMultiLine) Then
                ' A non-master multi-line box is reset to the text it had on focus, so any edit
                ' made while it had focus is discarded.
                TxtBox.Text = CurText
            End If
            TxtBox.BackColor = Color.White
        Else
            TxtBox.BackColor = Color.LightGoldenrodYellow
        End If

    End Sub

    Public Sub KbGotFocusOnMaskedControl(ByVal TxtBox As MaskedTextBox, ByVal LblName As Label)
        On Error Resume Next
        With LblName
            .BorderStyle = BorderStyle.Fixed3D
            .BackColor = Color.SeaShell
        End With
        With TxtBox
            .BackColor = Color.GreenYellow
            .SelectAll()
        End With


    End Sub

    Public Sub KbLostFocusOnMaskedControl(ByVal FrmName As Form, ByVal TxtBox As MaskedTextBox, ByVal LblName As Label)
        On Error Resume Next
        With LblName
            .BorderStyle = BorderStyle.None
            .BackColor = Color.Transparent
        End With
        With TxtBox
            .BackColor = Color.White
        End With

    End Sub

    ''' <summary>
    ''' Only TextBox and MaskedTextBox are checked; any other control returns True. A blank box
    ''' shows a message, takes focus and returns False.
    ''' </summary>
    Public Function KbTestForm(ByVal TxtBox As System.Windows.Forms.Control, ByVal FldCap As String) As Boolean
        On Error Resume Next
        KbTestForm = True
        Dim KbValue As Object
        If TypeOf TxtBox Is TextBox Or TypeOf TxtBox Is MaskedTextBox Then
            KbValue = vbCr + vbCr
            ' Besides empty text, two carriage returns and the bare separators of the time and
            ' date masks, with no digits typed, count as blank.
            If TxtBox.Text = KbValue Or TxtBox.Text = "" Or TxtBox.Text = "  :" Or TxtBox.Text = "  :  :   " Or TxtBox.Text = "  /  /" Then
                MsgBox("Please Enter The " + FldCap + ".", MsgBoxStyle.Information)
                TxtBox.Focus()
                KbTestForm = False
                Exit Function
            End If
        End If
        Exit Function
    End Function

    Public Function KbLoadOfficeExecutive(ByVal StrTxtBox As TextBox, ByVal NumTxtBox As TextBox)
        On Error Resume Next
        Dim Query As Object
        Dim dtb As New DataTable
        Dim con1 As New OleDb.OleDbConnection
        Dim P_Code As Object
        common.pmsOpenConnection(con1)
        Query = "Select OfficeExecutive.SNo, OfficeExecutive.OExecName From OfficeExecutive Where OfficeExecutive.SNo = " & Val(P_Code)
        dtb.Clear()
        dtb.Dispose()
        dtb = New DataTable
        dtb = KE_as_TableDataListInDataTable(Query, con1)
        NumTxtBox.Text = Val(dtb.Rows(0).Item("SNo"))
        StrTxtBox.Text = LTrim(RTrim(dtb.Rows(0).Item("OExecName")))
        KbLoadOfficeExecutive = "OfficeExecutive Loaded"
        con1.Close()
        Exit Function
    End Function

    Public Function KbCheckLoginGroup(ByVal OEStrBox As Control, ByVal OENumBox As Control, ByVal InDate As Control, ByVal InDateDTPicker As Control, ByVal InTime As Control, ByVal InTimeDTPicker As Control, ByVal OutTime As Control, ByVal OutTimeDTPicker As Control)
        On Error Resume Next
        Dim KbValue As Object
        If UCase(KbValue) = UCase("ADMIN") Then
            ' Each control changes state only when it has the expected type; a control of any
            ' other type keeps its Enabled state.
            If TypeOf OEStrBox Is TextBox Then
                OEStrBox.Enabled = True
            End If
            If TypeOf InDate Is MaskedTextBox Then
                InDate.Enabled = True
            End If
            If TypeOf InDateDTPicker Is DateTimePicker Then
                InDateDTPicker.Enabled = True
            End If
            If TypeOf InTime Is MaskedTextBox Then
                InTime.Enabled = True
            End If
            If TypeOf InTimeDTPicker Is DateTimePicker Then
                InTimeDTPicker.Enabled = True
            End If
            If TypeOf OutTime Is MaskedTextBox Then
                OutTime.Enabled = True
            End If
            If TypeOf OutTimeDTPicker Is DateTimePicker Then
                OutTimeDTPicker.Enabled = True
            End If
            OEStrBox.Text = ""
            OENumBox.Text = ""
        Else
            If TypeOf OEStrBox Is TextBox Then
                OEStrBox.Enabled = False
            End If
            If TypeOf InDate Is MaskedTextBox Then
                InDate.Enabled = False
            End If
            If TypeOf InDateDTPicker Is DateTimePicker Then
                InDateDTPicker.Enabled = False
            End If
            If TypeOf InTime Is MaskedTextBox Then
                InTime.Enabled = False
            End If
            If TypeOf InTimeDTPicker Is DateTimePicker Then
                InTimeDTPicker.Enabled = False
            End If
            If TypeOf OutTime Is MaskedTextBox Then
                OutTime.Enabled = False
            End If
            If TypeOf OutTimeDTPicker Is DateTimePicker Then
                OutTimeDTPicker.Enabled = False
            End If
            KbLoadOfficeExecutive(OEStrBox, OENumBox)
        End If
        KbCheckLoginGroup = "OfficeExecutive, InDate, DateTimePicker, InTime, OutTime" + Chr(13) + " : Enabled Or Disabled Successfully"
        Exit Function
    End Function

    Public Function KbGetCurrentServerDateTime()
        On Error Resume Next
        Dim Query As Object
        Dim dtb As New DataTable
        Dim con1 As New OleDb.OleDbConnection
        common.pmsOpenConnection(con1)
        Query = "SELECT CURRENT_TIMESTAMP as CurDateTime"
        dtb.Clear()
        dtb.Dispose()
        dtb = New DataTable
        dtb = KE_as_TableDataListInDataTable(Query, con1)
        ' CURRENT_TIMESTAMP is evaluated on the database server, so the result does not depend on
        ' the client clock.
        KbGetCurrentServerDateTime = dtb.Rows(0).Item("CurDateTime")
        con1.Close()
        Exit Function
    End Function

    ''' <summary>
    ''' StartTime and EndTime are untyped and read through late-bound .Text, so any control with a
    ''' Text property can be passed.
    ''' </summary>
    Public Function KbGetTimeDuration(ByVal StartTime, ByVal EndTime) As String
        On Error Resume Next
        Dim StTime, EnTime As Date
        Dim Dura As TimeSpan
        StTime = StartTime.Text
        EnTime = EndTime.Text
        KbGetTimeDuration = ""
        ' Returns an empty string when either box still shows the blank time pattern. The
        ' conversions above run first, and a failure there is skipped by On Error Resume Next.
        If (StartTime.Text = "  :  :   ") Or (EndTime.Text = "  :  :   ") Then
            Exit Function
        Else
            Dura = EnTime.Subtract(StTime)
            ' TimeSpan text is hh:mm:ss. For example, 09:15:00 to 11:45:30 gives "02:30:30", and
            ' an end before the start gives a leading minus sign.
            KbGetTimeDuration = Dura.ToString
            KbGetTimeDuration = KbGetTimeDuration
            Exit Function
        End If
    End Function

    Public Function KbValidateDateTime_G230614(ByVal DateTimeMaskedTextBox As MaskedTextBox) As Boolean
        On Error Resume Next
        Dim Hour, strMonth As Integer
        Dim temp, MeridianStr As String
        Dim Dtb As New DataTable
        Dim CompanyQ As String
        Dim DtValue As DateTime
        Dim YD1, YD2 As Object
        YD1 = ""
        YD2 = ""
        Dim Con2 As New OleDbConnection
        common.pmsOpenConnection(Con2)
        KbValidateDateTime_G230614 = True
        If (TypeOf DateTimeMaskedTextBox Is MaskedTextBox) Then
            temp = DateTimeMaskedTextBox.Mask
        End If
        ' Layout is dd/MM/yyyy: day at characters 1-2, month at 4-5, year at 7-10. Hour holds each
        ' part in turn.
        If (DateTimeMaskedTextBox.Mask = "##/##/####") Then
            Hour = Left(DateTimeMaskedTextBox.Text, 2)
            If (Hour >= 1 And Hour <= 31) Then
            Else
                MsgBox("Please Enter Valid Date(Between 1-31).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime_G230614 = False
                Con2.Close()
                Exit Function
            End If
            Hour = Mid(DateTimeMaskedTextBox.Text, 4, 2)
            If (Hour > 0 And Hour <= 12) Then
            Else
                MsgBox("Please Enter Valid Month(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime_G230614 = False
                Con2.Close()
                Exit Function
            End If
            CompanyQ = "SELECT Company.YearFrom, Company.YearTo FROM Company"
            Dtb.Clear()
            Dtb.Dispose()
            Dtb = KE_as_TableDataListInDataTable(CompanyQ, Con2)
            ' With no Company row the year check is skipped and the date passes. Only the first
            ' row is read.
            If Dtb.Rows.Count > 0 Then
                If Not (IsDBNull(Dtb.Rows(0).Item("YearFrom"))) Then
                    YD1 = CDate(Dtb.Rows(0).Item("YearFrom"))
                    DtValue = YD1
                    YD1 = DtValue.Year
                End If
                If Not (IsDBNull(Dtb.Rows(0).Item("YearTo"))) Then
                    YD2 = CDate(Dtb.Rows(0).Item("YearTo"))
                    DtValue = YD2
                    YD2 = DtValue.Year
                End If
                Hour = Mid(DateTimeMaskedTextBox.Text, 7, 4)
                ' Only the year is compared. Any day in the YearFrom or YearTo calendar year
                ' passes, even if it falls outside the exact financial-year dates.
                If ((Hour >= YD1) And (Hour <= YD2)) Then
                    Con2.Close()
                    Exit Function
                Else
                    MsgBox("Please Enter Valid Year(Between " & YD1 & "-" & YD2 & ").", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime_G230614 = False
                    Con2.Close()
                    Exit Function
                End If
            End If
        ElseIf (DateTimeMaskedTextBox.Mask = "##:## >??" Or DateTimeMaskedTextBox.Mask = "##:##:## >??") Then
            ' Val turns unfilled prompt spaces into 0 instead of raising a conversion error.
            Hour = Val(Left(DateTimeMaskedTextBox.Text, 2))
            If (Hour > 0 And Hour <= 12) Then
            Else
                MsgBox("Please Enter Valid Hour(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime_G230614 = False
                Con2.Close()
                Exit Function
            End If
            Hour = Val(Mid(DateTimeMaskedTextBox.Text, 4, 2))
            If (Hour >= 0 And Hour < 60) Then
            Else
                MsgBox("Please Enter Valid Minute(Between 0-59).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime_G230614 = False
                Con2.Close()
                Exit Function
            End If
            If (DateTimeMaskedTextBox.Mask = "##:## >??") Then
                ' For "##:## >??" the text reads "hh:mm AM", so the meridian starts at character
                ' 7. The ">" in the mask upper-cases it, which keeps the AM/PM comparison
                ' case-exact.
                MeridianStr = Trim(Mid(DateTimeMaskedTextBox.Text, 7, 2))
                If (MeridianStr = "AM" Or MeridianStr = "PM") Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime_G230614 = False
                    Con2.Close()
                    Exit Function
                End If
            ElseIf (DateTimeMaskedTextBox.Mask = "##:##:## >??") Then
                Hour = Val(Mid(DateTimeMaskedTextBox.Text, 7, 2))
                If (Hour >= 0 And Hour < 60) Then
                Else
                    MsgBox("Please Enter Valid Second(Between 0-59).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime_G230614 = False
                    Con2.Close()
                    Exit Function
                End If
                ' For "##:##:## >??" the text reads "hh:mm:ss AM", so the meridian starts at
                ' character 10.
                MeridianStr = Trim(Mid(DateTimeMaskedTextBox.Text, 10, 2))
                If (MeridianStr = "AM" Or MeridianStr = "PM") Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime_G230614 = False
                    Con2.Close()
                    Exit Function
                End If
            End If
        End If
        Con2.Close()
        KbValidateDateTime_G230614 = KbValidateDateTime_G230614
        Exit Function
    End Function

    Public Function KbValidateDateTime(ByVal DateTimeMaskedTextBox As MaskedTextBox) As Boolean
        On Error Resume Next
        Dim Hour, strMonth As Integer
        Dim temp, MeridianStr As String
        Dim Dtb As New DataTable
        Dim CompanyQ As String
        Dim DtValue As DateTime
        Dim YD1, YD2 As Object
        YD1 = ""
        YD2 = ""
        KbValidateDateTime = True
        Dim Con2 As New OleDbConnection
        common.pmsOpenConnection(Con2)
        If (TypeOf DateTimeMaskedTextBox Is MaskedTextBox) Then
            temp = DateTimeMaskedTextBox.Mask
        End If
        If (DateTimeMaskedTextBox.Mask = "##/##/####") Then
            Hour = Left(DateTimeMaskedTextBox.Text, 2)
            If (Hour >= 1 And Hour <= 31) Then
            Else
                MsgBox("Please Enter Valid Date(Between 1-31).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime = False
                Con2.Close()
                Exit Function
            End If
            Hour = Mid(DateTimeMaskedTextBox.Text, 4, 2)
            If (Hour >= 1 And Hour <= 12) Then
            Else
                MsgBox("Please Enter Valid Month(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime = False
                Con2.Close()
                Exit Function
            End If
            CompanyQ = "SELECT Company.YearFrom, Company.YearTo FROM Company"
            Dtb.Clear()
            Dtb.Dispose()
            Dtb = KE_as_TableDataListInDataTable(CompanyQ, Con2)
            If Dtb.Rows.Count > 0 Then
                If Not (IsDBNull(Dtb.Rows(0).Item("YearFrom"))) Then
                    YD1 = CDate(Dtb.Rows(0).Item("YearFrom"))
                    DtValue = YD1
                    YD1 = DtValue.Year
                End If
                If Not (IsDBNull(Dtb.Rows(0).Item("YearTo"))) Then
                    YD2 = CDate(Dtb.Rows(0).Item("YearTo"))
                    DtValue = YD2
                    YD2 = DtValue.Year
                End If
                Hour = Mid(DateTimeMaskedTextBox.Text, 7, 4)
                If ((Hour >= YD1) And (Hour <= YD2)) Then
                    Con2.Close()
                    Exit Function
                Else
                    MsgBox("Please Enter Valid Year(Between " & YD1 & "-" & YD2 & ").", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime = False
                    Con2.Close()
                    Exit Function
                End If
            End If
        ElseIf (DateTimeMaskedTextBox.Mask = "##:## >??") Or (DateTimeMaskedTextBox.Mask = "##:##:## >??") Then
            Hour = Val(Left(DateTimeMaskedTextBox.Text, 2))
            ' Only hours above 12 are rejected here. Hour 00 and a blank hour pass, unlike
            ' KbValidateDateTime_G230614, which requires 1-12.
            If (Hour < 13) Then
            Else
                MsgBox("Please Enter Valid Hour(Between 1-12).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime = False
                Con2.Close()
                Exit Function
            End If
            Hour = Val(Mid(DateTimeMaskedTextBox.Text, 4, 2))
            If (Hour >= 0 And Hour < 60) Then
            Else
                MsgBox("Please Enter Valid Minute(Between 0-59).", MsgBoxStyle.Information)
                DateTimeMaskedTextBox.Focus()
                KbValidateDateTime = False
                Con2.Close()
                Exit Function
            End If
            If (DateTimeMaskedTextBox.Mask = "##:## >??") Then
                MeridianStr = Trim(Mid(DateTimeMaskedTextBox.Text, 7, 2))
                If (MeridianStr = "AM" Or MeridianStr = "PM") Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime = False
                    Con2.Close()
                    Exit Function
                End If
            ElseIf (DateTimeMaskedTextBox.Mask = "##:##:## >??") Then
                Hour = Val(Mid(DateTimeMaskedTextBox.Text, 7, 2))
                If (Hour >= 0 And Hour < 60) Then
                Else
                    MsgBox("Please Enter Valid Second(Between 0-59).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime = False
                    Con2.Close()
                    Exit Function
                End If
                MeridianStr = Trim(Mid(DateTimeMaskedTextBox.Text, 10, 2))
                If (MeridianStr = "AM" Or MeridianStr = "PM") Then
                Else
                    MsgBox("Please Enter Valid Meridian(AM or PM).", MsgBoxStyle.Information)
                    DateTimeMaskedTextBox.Focus()
                    KbValidateDateTime = False
                    Con2.Close()
                    Exit Function
                End If
            End If
        End If
        Con2.Close()
        KbValidateDateTime = KbValidateDateTime
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True when the value already exists. Returns False when it is unique, when the box is
    ''' empty, or when the button reads "&amp;Modify", because the lookup is skipped in those cases.
    ''' </summary>
    Public Function KbCompareRecordIsUniqueOrNotInTable(ByVal FieldTitle As String, ByVal Value2Compare As TextBox, ByVal FieldName As String, ByVal TableName As String, ByVal AcceptModifyBtn As Button) As Boolean
        On Error Resume Next
        Dim Msg As String
        Dim dtb As New DataTable
        Dim con1 As New OleDb.OleDbConnection
        If Value2Compare.Text = "" Then Exit Function
        ' In modify mode the record's own stored value would count as a duplicate, so the lookup
        ' is skipped.
        If AcceptModifyBtn.Text = "&Modify" Then Exit Function
        common.pmsOpenConnection(con1)
        KbCompareRecordIsUniqueOrNotInTable = False

        ' Table and field names go into the SQL text as given; only the typed value is bound as a
        ' parameter.
        Msg = "Select " + TableName + "." + Trim(FieldName) + " From " + Trim(TableName) + " Where " + TableName + "." + Trim(FieldName) + " = ?"
        dtb.Clear()
        dtb.Dispose()
        dtb = New DataTable
        Dim CompareAdp As New OleDbDataAdapter(Msg, con1)
        ' OLE DB matches "?" markers by position, not by name, so this single value fills the one
        ' marker in the WHERE clause.
        CompareAdp.SelectCommand.Parameters.AddWithValue("?", Trim(Value2Compare.Text))
        CompareAdp.Fill(dtb)
        CompareAdp.Dispose()
        con1.Close()
        If dtb.Rows.Count > 0 Then
            MsgBox("Please Enter Unique " + Trim(FieldTitle) + "." + vbCr + Trim(FieldTitle) + " : '" + Value2Compare.Text + "' Already Exist.", MsgBoxStyle.Information)
            ' A duplicate is cleared and focus is returned so the user has to type a new value.
            Value2Compare.Text = ""
            Value2Compare.Focus()
            KbCompareRecordIsUniqueOrNotInTable = True
            Exit Function
        Else
            KbCompareRecordIsUniqueOrNotInTable = KbCompareRecordIsUniqueOrNotInTable
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Errors are skipped, so a failing query returns an empty table rather than raising an error.
    ''' </summary>
    Public Function KE_as_TableDataListInDataTable(ByVal Query As String, ByVal G_con1 As OleDb.OleDbConnection) As DataTable
        On Error Resume Next
        Dim query1 As New OleDbDataAdapter
        Dim dt As New DataTable
        query1 = New OleDbDataAdapter(Query, G_con1)
        query1.Fill(dt)
        query1.Dispose()
        Return dt
    End Function

    Public Function KE_ExecuteNonQuery(ByVal query As String, ByVal G_con1 As OleDb.OleDbConnection)
        ' The whole statement is upper-cased, including quoted literals, so text written through
        ' this call is stored in upper case. There is no error trap here, so a failure reaches the
        ' caller.
        Dim r As Object = New OleDb.OleDbCommand(UCase(query), G_con1)
        r.ExecuteNonQuery()
        KE_ExecuteNonQuery = "Record Added Successfully"
    End Function

    ''' <summary>
    ''' CWidth lists widths in column order, separated by commas. Val turns a non-numeric entry into
    ''' 0, and entries beyond the last column raise errors that On Error Resume Next skips.
    ''' </summary>
    Public Function KbSetWidthInDataGrid(ByVal DGView As DataGridView, ByVal CWidth As String)
        On Error Resume Next
        Dim Cell As Object
        Dim Tbl As New DataTable
        With DGView
            Dim S As Object
            S = CWidth.Split(",")
            Tbl.Columns.Add("Column Width", GetType(String))
            Dim J As Object
            For J = 0 To S.Length - 1
                Cell = Tbl.NewRow
                Cell(0) = Val(S(J))
                .Columns.Item(J).width = Cell(0)
            Next
        End With
        KbSetWidthInDataGrid = "Column Width Adjusted Successfully"
    End Function

    Public Function JK_SetAlignmentInDataGrid(ByVal DGView As DataGridView, ByVal CAlign As String)
        On Error Resume Next
        Dim S, J
        With DGView
            S = CAlign.Split(",")
            For J = 0 To S.Length - 1
                ' Each entry is converted to DataGridViewContentAlignment by its numeric value.
                ' For example, "16,64" makes column 0 MiddleLeft and column 1 MiddleRight.
                .Columns.Item(J).DefaultCellStyle.Alignment = S(J)
            Next
        End With
        JK_SetAlignmentInDataGrid = "Column Aligned Successfully"
        Exit Function
    End Function

    Public Function JK_SetHeaderColInDataGrid(ByVal DataGView As DataGridView, ByVal HeaderVal As String)
        On Error Resume Next
        Dim S, J
        Dim M As String
        With DataGView
            S = HeaderVal.Split(",")
            For J = 0 To S.Length - 1
                M = S(J)
                ' A blank entry keeps the existing header. For example, "Code,,Name" renames
                ' columns 0 and 2 only, and the text is applied untrimmed.
                If LTrim(RTrim(M)) <> "" Then
                    .Columns.Item(J).HeaderText = M
                End If
            Next
        End With
        JK_SetHeaderColInDataGrid = "Column Set Header Successfully"
        Exit Function
    End Function

    Public Sub Sk_CallDateDialog(Optional ByRef JK_Close As Boolean = False)
        On Error Resume Next
        Dim DtFrm As New SK_FrmDateDialog
        DtFrm.ShowDialog()
        ' When the dialog reports JK_Close, cdt1 and cdt2 keep their previous values and the
        ' caller sees JK_Close = True.
        If DtFrm.JK_Close = True Then
            JK_Close = True
            Exit Sub
        End If
        Dim Dt1 As New DataTable
        Dim Conn_JK As New OleDbConnection
        common.pmsOpenConnection(Conn_JK)
        Dt1 = KE_as_TableDataListInDataTable("Select * From Company", Conn_JK)

        ' Any box that does not hold a valid date falls back to the first Company row's YearFrom
        ' or YearTo.
        If IsDate(DtFrm.MaskedTextBox1.Text) Then
            ' .Date drops any time part, so the range compares whole days.
            cdt1 = CDate(DtFrm.MaskedTextBox1.Text).Date
        Else
            ' Format yields a dd/MM/yyyy string, which is converted back to a Date using the
            ' current culture's day and month order.
            cdt1 = Format(Dt1.Rows(0).Item("YearFrom"), "dd/MM/yyyy")
        End If

        If IsDate(DtFrm.MaskedTextBox2.Text) Then
            cdt2 = CDate(DtFrm.MaskedTextBox2.Text).Date
        Else
            cdt2 = Format(Dt1.Rows(0).Item("YearTo"), "dd/MM/yyyy")
        End If
        Conn_JK.Close()
        Dt1.Dispose()
        DtFrm.Close()

    End Sub

End Module
