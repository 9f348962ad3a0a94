Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
	
	''' <summary>
	''' Reserves the next free serial in XXX as "[money]" plus a number and returns that number, for
	''' example [money]42 returns 42.
	''' </summary>
	Function SK_NewMultiIntSNoSALEMONEY() As Object
		On Error Resume Next
		Dim SQL As String
		Dim vrec As Object
		Dim X As Object
		Dim CompNmRec As Object
		Dim myrs As New ADODB.Recordset
        Dim TblCapt As String
        Dim MNo As Integer
        Dim StrSno As String
        Dim LL As Object

        TblCapt = "[money]"
        MNo = 0
        mytable9.Index = "money2"
        ' The starting number is the last csno under index money2 plus one, and the index is then
        ' set back to money1.
        mytable9.MoveLast()
        MNo = mytable9.Fields("csno").Value
        MNo = MNo + 1
        mytable9.Index = "money1"
		
		StrSno = TblCapt & MNo
        SQL = "Select * from XXX Where Sno = '" & StrSno & "'"

        myrs.Open(SQL, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
		vrec = myrs.RecordCount
        If vrec = 0 Then
            'Found NO Record
            myrs.AddNew()
            myrs.Fields("Sno").Value = StrSno
            myrs.Fields("No").Value = MNo
            myrs.Fields("Name").Value = TblCapt
            myrs.Fields("CL").Value = ComputerName
            'CHECKING DATE COLUMN CAPTION HERE
            LL = ""
            ' A missing Date column raises an error that is skipped, so LL stays blank and Date
            ' and Time are not written.
            LL = myrs.Fields("Date").Name
            If LTrim(RTrim(LL)) <> "" Then
                ' Date is stored as dd/MM/yyyy text and Time as 12-hour text.
                myrs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                myrs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If

            ' The Sno is checked again just before saving, because another client may have taken
            ' it since the query opened.
            If SK_StrSnoExist(StrSno, "Sno", "XXX", G_Con) = False Then
                ' From here a failed save jumps to SaveErr2 instead of being ignored.
                On Error GoTo SaveErr2
                myrs.Update()

                SK_NewMultiIntSNoSALEMONEY = MNo
                myrs.Close()
                Exit Function
            Else
                myrs.CancelUpdate()
                myrs.Close()

            End If
        Else
            myrs.Close()
        End If
Do_it:
        ' The first retry restarts from the highest mno in [money]; later retries probe upward one
        ' number at a time.
        If Val(CompNmRec) = 0 Then
            SQL = "Select max(val(mno)) as sv From " & TblCapt & " "
            myrs.Open(SQL, G_Con, CursorTypeEnum.adOpenDynamic)
            ' An empty max counts as 0, so numbering starts at 1.
            If myrs.Fields(0).Value <> "" Then
                MNo = myrs.Fields(0).Value
            Else
                MNo = 0
            End If
            MNo = MNo + 1
            myrs.Close()
            CompNmRec = 1
        Else
            X = 5
            MNo = MNo + 1
            ' The loop ends only at an unused Sno; if [money]7 exists, [money]8 is tried next.
            While Not (X = 0)
                StrSno = TblCapt & MNo
                If SK_StrSnoExist(StrSno, "Sno", "XXX", G_Con) = False Then
                    X = 0
                Else
                    MNo = MNo + 1
                End If
            End While
        End If
		
		
		StrSno = TblCapt & MNo
        myrs.Open("Select * from XXX Where Sno = '" & StrSno & "'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
		vrec = myrs.RecordCount
        If vrec = 0 Then

            'Found NO Record

            myrs.AddNew()
            myrs.Fields("Sno").Value = StrSno
            myrs.Fields("No").Value = MNo
            myrs.Fields("Name").Value = TblCapt
            myrs.Fields("CL").Value = ComputerName
            'CHECKING DATE COLUMN CAPTION HERE
            LL = ""
            LL = myrs.Fields("Date").Name
            If LTrim(RTrim(LL)) <> "" Then
                myrs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                myrs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If

            If SK_StrSnoExist(StrSno, "Sno", "XXX", G_Con) = False Then
                On Error GoTo SaveErr2
                myrs.Update()
                SK_NewMultiIntSNoSALEMONEY = MNo
                myrs.Close()
                Exit Function
            Else
                myrs.CancelUpdate()
                myrs.Close()

                GoTo Do_it
            End If
        Else
            myrs.Close()
        End If

        ' A Sno that already exists loops back to try another number.
        GoTo Do_it
SaveErr2:
		' Only this error number retries; any other error is raised to the caller.
		If Err.Number = -2147217887 Then
            myrs.CancelUpdate()
            myrs.Close()

            If Val(CompNmRec) = 0 Then
                SQL = "Select max(val(mno)) as sv From " & TblCapt & " "
                myrs.Open(SQL, G_Con, CursorTypeEnum.adOpenDynamic)
                If myrs.Fields(0).Value <> "" Then
                    MNo = myrs.Fields(0).Value
                Else
                    MNo = 0
                End If

                MNo = MNo + 1
                myrs.Close()
                CompNmRec = 1
            Else
                X = 5
                While Not (X = 0)
                    StrSno = TblCapt & MNo
                    If SK_StrSnoExist(StrSno, "Sno", "XXX", G_Con) = False Then
                        X = 0
                    Else
                        MNo = MNo + 1
                    End If
                End While
            End If
			
			
			StrSno = TblCapt & MNo
            myrs.Open("Select * from XXX Where Sno = '" & StrSno & "'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
			vrec = myrs.RecordCount
            If vrec = 0 Then
                'Found NO Record
                myrs.AddNew()
                myrs.Fields("Sno").Value = StrSno
                myrs.Fields("No").Value = MNo
                myrs.Fields("Name").Value = TblCapt
                myrs.Fields("CL").Value = ComputerName
                'CHECKING DATE COLUMN CAPTION HERE
                LL = ""
                LL = myrs.Fields("Date").Name
                If LTrim(RTrim(LL)) <> "" Then
                    myrs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                    myrs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                End If

                If SK_StrSnoExist(StrSno, "Sno", "XXX", G_Con) = False Then
                    On Error GoTo SaveErr2
                    myrs.Update()

                    SK_NewMultiIntSNoSALEMONEY = MNo
                    myrs.Close()
                    Exit Function
                Else
                    myrs.CancelUpdate()
                    myrs.Close()

                    GoTo Do_it
                End If
            Else
                myrs.Close()
            End If
            GoTo Do_it
		End If
		Err.Raise(Err.Number, Err.Source, Err.Description)
	End Function

	''' <summary>
	''' The Mid positions assume the mask layout dd/MM/yyyy.
	''' </summary>
	Public Function Sk_Fulldate(ByRef P_Dbox As MaskedTextBox) As Object
		'if a part of the full date is not found it is taken from today's date
		On Error Resume Next ' Ignore errors if they occur.
		Dim Y, M, d As Object
		Dim My_Date As String
		Dim X As Object
		' A completely empty mask is left unchanged.
		If P_Dbox.Text <> "  /  /    " Then
            d = LTrim(RTrim(Mid(P_Dbox.Text, 1, 2)))
            M = LTrim(RTrim(Mid(P_Dbox.Text, 4, 2)))
            Y = LTrim(RTrim(Mid(P_Dbox.Text, 7, 4)))
			My_Date = VB6.Format(Today, "dd/MM/yyyy")

			If Val(d) = 0 Then
				'How to Pick Up the day from full date
                d = Mid(My_Date, 1, 2)
			End If
			If Val(M) = 0 Then
				'How to Pick Up the month from full date
                M = Mid(My_Date, 4, 2)
			End If
			If Val(Y) = 0 Then
				'How to Pick UP Year from full Date
                Y = Mid(My_Date, 7, 4)
			End If
			'Here we Make A date Variable Including Year, Month,Day
			X = DateSerial(Y, M, d)
			P_Dbox.Text = VB6.Format(X, "dd/MM/yyyy")
		End If
	End Function

    ''' <summary>
    ''' Case-insensitive; the box is only ever checked, never cleared, and keys outside the list
    ''' leave it as it is.
    ''' </summary>
    Public Function SK_SerialNoValidate(ByRef Intkeyvalue As Short, ByRef P_Chk As CheckBox) As Object
        On Error Resume Next ' Ignore errors if they occur.
        Dim mystring As String

        mystring = "ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789,./?';:]}=+\|-_)(*&^%$#@!`~0"

        If InStr(mystring, UCase(Chr(Intkeyvalue))) > 0 Then
            P_Chk.CheckState = CheckState.Checked
        End If
    End Function

    ''' <summary>
    ''' With text, finds the first row whose cell in the current column starts with the text,
    ''' ignoring case, then scrolls to it and marks it. With empty text, re-sorts and marks row 1.
    ''' </summary>
    Public Function SK_Resetgridtext(ByRef Tgt As Object, ByRef tx As Object, Optional ByRef NoSort As Object = 0) As Object
        On Error Resume Next
        Dim i As Object
        Dim X As Object
        Dim CellText As Object
        Dim y As Object
        Dim row As Object
        Dim Col As Object
        If tx <> "" Then
            Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            If NoSort = 0 Then
                Tgt.Sort = 1
            End If
            Tgt.Refresh()
            row = Tgt.Rows
            Col = Tgt.Col
            ' Row 0 is skipped.
            For y = 1 To row - 1
                X = Len(Trim(tx))
                CellText = Tgt.get_TextMatrix(y, Col)
                i = Trim(tx)
                CellText = Left(CellText, X)
                If UCase(i) = UCase(CellText) Then
                    Tgt.TopRow = y
                    Tgt.Row = y
                    Tgt.Col = Col
                    Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    Exit Function
                End If
            Next y
            ' With no match the current position is kept and only its background is reset.
            Exit Function
        End If

        Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
        Tgt.Sort = 0
        Tgt.Refresh()
        If NoSort = 0 Then
            Tgt.Sort = 1
        End If
        Tgt.Refresh()
        Tgt.TopRow = 1
        Tgt.Row = 1
        Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

    End Function
End Module
