Imports ADODB
Imports System.Math
Imports System.Windows.Forms
Imports System.Double
Imports VB = Microsoft.VisualBasic
Partial Module Module2
    Public Function SK_MissingIntSno(ByRef P_Date As Object, ByRef Dfd As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As Connection) As Integer
        'Min(val(Sno)) as sv ,Max(val(sno)) as sv1 where date='date'
        On Error Resume Next
        Dim Sk_RsTbl As Object = New Recordset, Lstrt As Object, Lstrt1 As Object, Lfrst As Object, Lscnd As Object, mid As Object, Lrowst As Object
        ' Dates are compared as text in dd/MM/yyyy form, so P_Date must arrive in that exact
        ' format. Val makes serials stored as text compare as numbers.
        Sk_RsTbl.Open("Select Min(val(" + Fd + ")) as sv,Max(val(" + Fd + ")) as sv1 From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date & "", "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic)
        If Sk_RsTbl.Fields(0).Value <> "" Then
            Lfrst = Sk_RsTbl.Fields(0).Value
            Lscnd = Sk_RsTbl.Fields(1).Value
        Else
            Sk_RsTbl.Close()
            SK_MissingIntSno = 0
            Exit Function
        End If
        Sk_RsTbl.Close()
        ' This is the number of serials the range should hold. For min 1 and max 10 it is 10; if
        ' the day has 10 rows, there is no gap.
        Lrowst = Val(Lscnd) - Val(Lfrst) + 1

        ' Counting only shows a gap if each serial appears once in the day. Duplicates can fill
        ' the count and hide a missing number.
        Sk_RsTbl.Open("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date & "", "'", "''") & "' And Val(" & Fd & ") Between " & Lfrst & " And " & Lscnd & "", P_Cnn, CursorTypeEnum.adOpenStatic)
        Lstrt1 = Sk_RsTbl.RecordCount
        Sk_RsTbl.Close()
        If Val(Lstrt1) = Val(Lrowst) Then
            SK_MissingIntSno = 0
            Exit Function
        End If
        ' Halve the range while it spans 5 or more serials. For 1..10, mid = 1 + Fix(10/2) = 6 and
        ' rows 1..6 are counted. If all 6 exist, the search moves to 6..10; otherwise it narrows
        ' to 1..6.
        While Not (Lrowst < 5)
            Lstrt = Lfrst
            mid = Lrowst / 2
            mid = Fix(Val(mid))
            mid = Val(Lfrst) + Val(mid)
            Lrowst = Val(mid) - Val(Lstrt) + 1
            Sk_RsTbl.Open("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date & "", "'", "''") & "' And Val(" & Fd & ") Between " & Lstrt & " And " & mid & "", P_Cnn, CursorTypeEnum.adOpenStatic)
            Lstrt1 = Sk_RsTbl.RecordCount
            Sk_RsTbl.Close()
            If Val(Lstrt1) = Val(Lrowst) Then
                Lfrst = mid
                Lrowst = Val(Lscnd) - Val(Lfrst) + 1
            Else
                Lfrst = Lstrt
                Lscnd = mid
                Lrowst = Val(Lscnd) - Val(Lfrst) + 1
            End If
        End While
        ' Linear scan of the last few values, Lscnd included. A serial is taken as used when it
        ' stands on any date, as serials run on across days.
        While Val(Lfrst) <= Val(Lscnd)
            Sk_RsTbl.Open("Select * From " & Tbl & " Where Val(" & Fd & ") = '" & Lfrst & "'", P_Cnn, CursorTypeEnum.adOpenStatic)
            Lstrt = Sk_RsTbl.RecordCount
            If Lstrt = 0 Then
                SK_MissingIntSno = Lfrst
                Sk_RsTbl.Close()
                Exit Function
            Else
                Sk_RsTbl.Close()
                Lfrst = Lfrst + 1
            End If

        End While
        SK_MissingIntSno = 0
        Exit Function
    End Function
    Public Function SK_StrSnoExist(ByRef P_No As Object, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As Connection) As Boolean
        On Error Resume Next
        Dim rs As New Recordset, Mrecord As Object
        ' A static cursor is used so RecordCount returns the real row count rather than -1.
        rs.Open("Select *  from " & Tbl & " Where " & Fd & " = '" & Replace(P_No & "", "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic)
        Mrecord = rs.RecordCount
        If Mrecord > 0 Then
            SK_StrSnoExist = True

        Else
            SK_StrSnoExist = False
        End If
        rs.Close()
        Exit Function
    End Function
    Public Function Sk_Setsearchtext(ByRef frm As Object, ByRef Nbox As TextBox, ByRef Slbl As Label, ByRef KeyAscii As Short, ByRef Container As System.Windows.Forms.GroupBox)
        On Error Resume Next
        Select Case KeyAscii
            Case 13 'enter 
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Dim Rowno As Object
                Rowno = frm.MSHFlexGrid1.Row
                ' Enter copies column 0 of the current grid row into the textbox and hides the
                ' pop-up.
                Nbox.Text = frm.MSHFlexGrid1.get_TextMatrix(Rowno, 0)
                Nbox.Focus()
                Container.Visible = False
                Cursor.Current = System.Windows.Forms.Cursors.Default
            Case 27 'escape 
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Container.Visible = False
                Nbox.Focus()
                Cursor.Current = System.Windows.Forms.Cursors.Default

            Case 8 'backspace 
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Dim Melement As Object, Mlen As Object
                Mlen = Len(Trim(Slbl.Text))
                If Mlen > 0 Then
                    Melement = Mlen - 1
                    ' Trim runs first, so "AB " becomes "A".
                    Slbl.Text = Left(Trim(Slbl.Text), Melement)
                    Slbl.Text = UCase(Slbl.Text)
                    SK_Resetgridtext(frm.ActiveControl, (Slbl.Text), 0)
                End If
                Cursor.Current = System.Windows.Forms.Cursors.Default
            Case Else  ' alphabets 
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Slbl.Text = Slbl.Text & Chr(KeyAscii)
                Slbl.Text = UCase(Slbl.Text)
                SK_Resetgridtext(frm.ActiveControl, (Slbl.Text), 0)
                Cursor.Current = System.Windows.Forms.Cursors.Default
        End Select

    End Function
    Public Function Sk_GetSelectionCreteria(ByRef P_Fd, ByRef P_CellText)
        Sk_Frmcreteria = New Sk_FrmcreteriaJK
        On Error Resume Next
        Sk_Frmcreteria.Text1.Text = P_CellText
        Sk_Frmcreteria.ShowDialog()
        Dim Lstr As Object, Lf, Lk, Lk1
        Lstr = LTrim(RTrim(Sk_Frmcreteria.Text1.Text))
        Sk_Frmcreteria.Close()
        Sk_Frmcreteria.Dispose()
        If LTrim(RTrim(Lstr)) <> "" Then
            Dim p As Object, Ipctr As Object
            ' Each colon-separated piece matches exactly or as a prefix. For "A:B" the result is
            ' Name Like 'A' Or Name Like 'A%' or Name Like 'B' Or Name Like 'B%'. The result has
            ' no outer parentheses, so wrap it before joining it with And.
            p = Split(Lstr, ":")
            For Ipctr = LBound(p) To UBound(p)
                Lk = p(Ipctr)
                Lk1 = P_Fd & " Like '" & Replace(Lk, "'", "''") & "' Or " & P_Fd & " Like '" & Replace(Lk, "'", "''") & "%'"
                If Lf = "" Then
                    Lf = Lk1
                Else
                    Lf = Lf & " or " & Lk1
                End If
            Next Ipctr
            Sk_GetSelectionCreteria = Lf
        Else
            Sk_GetSelectionCreteria = ""
        End If
    End Function
    Public Function SK_CodeStr(ByRef P_Strfield As String, ByRef P_Intfield As String, ByRef P_Intvalue As String, ByRef P_Tblname As String, ByRef P_Cnn As Connection)
        On Error Resume Next
        Dim RsTemp As New Recordset
        Dim Mrecords As Object, RsRet As Object
        RsTemp.Open("Select " & P_Strfield & " , " & P_Intfield & " from " & P_Tblname & " Where Val( " & P_Intfield & " ) = '" & Replace(P_Intvalue, "'", "''") & "' ", P_Cnn, CursorTypeEnum.adOpenStatic)
        Mrecords = RsTemp.RecordCount
        If Mrecords > 0 Then
            ' Only the first matching row's text is returned. With no match the result stays
            ' Nothing.
            RsRet = RsTemp.Fields(0).Value
        End If
        RsTemp.Close()
        SK_CodeStr = RsRet
        Exit Function
    End Function
End Module
