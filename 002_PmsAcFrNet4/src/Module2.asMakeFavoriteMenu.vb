Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility


Partial Module Module2

    Public Sub asMakeFavoriteMenu(ByRef asMainMenu As Object, ByRef asMenu As Object)
        On Error Resume Next
        Dim LblTxt As String
        Dim strarr() As String
        Dim I As Short

        Dim fso As New IWshRuntimeLibrary.FileSystemObject
        Dim pLocation As String
        Dim pFile As String
        Dim rsfile As IWshRuntimeLibrary.TextStream
        Dim pFileExists As Boolean

        pLocation = My.Application.Info.DirectoryPath & "\OPERATION"
        If fso.FolderExists(pLocation) = False Then
            asMainMenu.Visible = False
            Exit Sub
        End If

        pFile = My.Application.Info.DirectoryPath & "\OPERATION\PMSFAVOURITEMENU.TXT"
        pFileExists = fso.FileExists(pFile)
        If pFileExists = False Then
            asMainMenu.Visible = False
            Exit Sub
        End If

        rsfile = fso.OpenTextFile(pFile, IWshRuntimeLibrary.IOMode.ForReading, False, IWshRuntimeLibrary.Tristate.TristateFalse)
        ' Clears the first ten slots so captions from an earlier load do not stay.
        For I = 0 To 9
            asMenu(I).text = ""
            asMenu(I).close()
        Next
        I = 0
        While Not rsfile.AtEndOfStream
            LblTxt = rsfile.ReadLine
            strarr = Split(LblTxt, "|")
            ' Slot 0 already exists; later slots are created with Load as lines are read.
            If I = 0 Then
                asMenu(0).text = strarr(0)
                ' A line "A|B|C" gives caption "A" and Tag "B||C". A line with fewer than three
                ' fields raises an index error, which On Error Resume Next steps past.
                asMenu(0).Tag = strarr(1) & "||" & strarr(2)
                asMenu(0).Visible = True
            Else
                asMenu.Load(I)
                asMenu(I).text = strarr(0)
                asMenu(I).Tag = strarr(1) & "||" & strarr(2)
                asMenu(I).Visible = True
            End If
            I = I + 1
        End While
        ' The menu is shown even when the file is empty, leaving only the cleared slot 0.
        asMainMenu.Visible = True
        rsfile.Close()
        fso = Nothing
    End Sub

    Public Sub asEnableDisableFavouriteMenu(ByRef asModuleCaption As String,
                                            ByRef asMethodName As String, ByRef asSource As String, ByRef mnu As Object)
        Dim fso As New IWshRuntimeLibrary.FileSystemObject
        Dim pLocation As String
        Dim pFile As String
        Dim rsfile As IWshRuntimeLibrary.TextStream
        Dim ln As String
        Dim lykeycode As String
        Dim pFav As Boolean
        Dim strTxt As String
        lykeycode = ""
        ' The key has the same "caption|method|source" form as a whole favourites line.
        strTxt = asModuleCaption & "|" & asMethodName & "|" & asSource
        lykeycode = ""
        lykeycode = strTxt
        pFile = ""
        pLocation = My.Application.Info.DirectoryPath & "\OPERATION"
        ' Without the folder the menu caption is left unchanged.
        If fso.FolderExists(pLocation) = False Then
            Exit Sub
        End If
        pFile = My.Application.Info.DirectoryPath & "\OPERATION\PMSFAVOURITEMENU.TXT"
        ' Without the file nothing is a favourite, so only setting is offered.
        If fso.FileExists(pFile) = False Then
            mnu.text = "Set Favourite"
            Exit Sub
        End If
        pFav = False
        rsfile = fso.OpenTextFile(pFile, IWshRuntimeLibrary.IOMode.ForReading, False, IWshRuntimeLibrary.Tristate.TristateFalse)
        While Not rsfile.AtEndOfStream
            ln = rsfile.ReadLine
            ' The match is case-insensitive and only against whole lines.
            If UCase(ln) = UCase(lykeycode) Then
                pFav = True
                Exit While
            End If
        End While
        rsfile.Close()
        fso = Nothing
        If pFav = True Then
            mnu.text = "Remove Favourite"
        Else
            mnu.text = "Set Favourite"
        End If
    End Sub

    '     ** THIS FUNCTION RETURNS THE ENTERED VALUE IN LIST EXISTS OR NOT
    Public Function SK_ExistsinList(ByRef P_Txt As String, ByRef P_lst As System.Windows.Forms.ListBox) As Boolean
        On Error Resume Next
        Dim I As Object
        SK_ExistsinList = False
        For I = 0 To P_lst.Items.Count - 1
            ' The match is case-insensitive. An empty list returns False.
            If UCase(P_Txt) = UCase(VB6.GetItemString(P_lst, I)) Then
                SK_ExistsinList = True
                Exit Function
            End If
        Next
    End Function

    Public Function asCheckFormIsOpened(ByRef asFrmName As String) As String
        On Error Resume Next
        Dim frm As Object
        Dim lstxt As String
        Dim lyCnt As Short

        asCheckFormIsOpened = False

        lstxt = ""
        For Each frm In System.Windows.Forms.Application.OpenForms
            If UCase(frm.Name) <> "MDIFORM1" Or UCase(frm.Name) <> "SK_FRMCPANEL" Or UCase(frm.Name) <> "AS_FRMONLINESERVICECOMPLAINTS" Then
                If UCase(asFrmName) = UCase(frm.Name) Then
                    If frm.Visible = True Then
                        lyCnt = lyCnt + 1
                        If lstxt = "" Then
                            lstxt = CStr(lyCnt) & ".   " & frm.Text
                        Else
                            lstxt = lstxt & "/PMS/" & CStr(lyCnt) & ".   " & frm.Text
                        End If
                    End If
                End If
            End If
        Next
        ' Returns the visible-copy count, then "|PMS|", then numbered titles joined by "/PMS/".
        ' Two visible copies titled "Sales" give "2|PMS|1.   Sales/PMS/2.   Sales"; none gives
        ' "0|PMS|".
        asCheckFormIsOpened = CStr(lyCnt) & "|PMS|" & lstxt
    End Function

    Public Function asSetFormActivate(ByRef asFrmName As String) As Boolean
        On Error Resume Next
        Dim frm As Object
        Dim lyname As String
        For Each frm In System.Windows.Forms.Application.OpenForms
            If UCase(frm.Name) <> "MDIFORM1" Or UCase(frm.Name) <> "SK_FRMCPANEL" Or UCase(frm.Name) <> "AS_FRMONLINESERVICECOMPLAINTS" Then
                lyname = CStr(UCase(frm.Name))
                If UCase(asFrmName) = lyname Then
                    ' A matching form that is already active is left alone; only the other matches
                    ' get focus.
                    If UCase(System.Windows.Forms.Form.ActiveForm.Name) = UCase(frm.Name) Then
                    Else
                        frm.Activate()
                    End If
                End If
            End If
        Next
    End Function

    Public Function asSetMultiWindowAuto(ByRef asFormName As String, ByRef InvoiceType As String) As Boolean
        On Error Resume Next
        Dim istrFormInfo As String
        Dim strsplittxt() As String
        Dim rslist As ADODB.Recordset
        Dim Rs_Multi As ADODB.Recordset
        Dim ly_RecordCount As Short
        Dim tmp_Multi As Boolean
        Dim strqry As String
        istrFormInfo = asCheckFormIsOpened(asFormName)
        ' Element 0 is the count of visible copies already open, which decides whether to prompt.
        strsplittxt = Split(istrFormInfo, "|PMS|")
        strqry = ""
        strqry = "select * from parameter2 where fieldname1='NEWFORMALERT'"
        rslist = New ADODB.Recordset
        rslist.Open(strqry, G_Con, CursorTypeEnum.adOpenStatic)
        ly_RecordCount = rslist.RecordCount
        tmp_Multi = False
        If ly_RecordCount > 0 Then
            ' Only a stored value of 1 turns the prompt on. A missing NEWFORMALERT row leaves it
            ' off.
            If rslist.Fields("fieldvalue1").Value = 1 Then
                tmp_Multi = True
            End If
        End If
        rslist.Close()
        Rs_Multi = New ADODB.Recordset
        If tmp_Multi = True Then
            If Val(strsplittxt(0)) > 0 Then
                ' The default button is No, so pressing Enter declines multi-window mode.
                If MsgBox("The form for " & InvoiceType & " you are trying to open, allready opened." & vbCr & vbCr & vbCr & "Do you want to activate Multi Window Option to open more forms?" & vbCr & vbCr & "Note: If you press/click 'Yes' then all the entry forms can be opened in multi window mode.", vbYesNo + MsgBoxStyle.Question + vbDefaultButton2, "Confirm Multi Window") = vbYes Then
                    asSetMultiWindowAuto = True
                    UseMultiWindow = True
                    strqry = ""
                    strqry = "Select * from parameter2 where fieldname1='USEMULTIWINDOW'"
                    Rs_Multi.Open(strqry, G_Con, CursorTypeEnum.adOpenStatic)
                    ' A missing row is inserted as 1, a row holding 0 is set to 1, and any other
                    ' stored value is left as it is.
                    If Rs_Multi.RecordCount > 0 Then
                        If Rs_Multi.Fields("fieldvalue1").Value = 0 Then
                            G_Con.Execute("Update parameter2 set fieldvalue1=1 where fieldname1='USEMULTIWINDOW'")
                        End If
                    Else
                        G_Con.Execute("insert into parameter2(fieldname1,fieldvalue1)values('USEMULTIWINDOW',1)")
                    End If
                    Rs_Multi.Close()
                    Exit Function
                End If
            End If
        End If
        ' Reached when the alert is off, no copy is open, or the user answers No.
        asSetMultiWindowAuto = False
    End Function

End Module
