Imports DAO = Microsoft.Office.Interop.Access.Dao

Partial Module Sk_ModGlobalForDAO

    Public Function CreatePdfForMail(ByRef target As Object) As Object
        On Error Resume Next
        Dim Pdfrptfile As Object, fs As IWshRuntimeLibrary.FileSystemObject, txtfile As String
        Dim Rs As Object, Blockprint As Object
        Dim Fontn As Object, Fonts As Object
        Dim Pageno As Object, CssRate1 As Double
        Dim CssRateper As Object, WBarcode As String, Centones As String
        Dim Nblock As Object, Packing As Object, Vatdiffdisc As Object
        Dim pageseparate As Object, IntLinecount As Object
        Dim Whttbl As Object, OutStr As Object
        Dim varline As Integer
        Dim Nfreight As Object, NtxtKey As Integer, varindx As Object, P_Message1 As String
        Dim Intlen As Integer, Varvarrunning As Object
        Dim nfont As Object, varpagestart As Object, GridRowPos As Integer
        Dim nfontnetamt As Object, nfontgrdnetamt As Object
        nfont = 0
        Pageno = 1
        Blockprint = 0
        nfontnetamt = 1
        Varvarrunning = 0
        CssRateper = 1
        nfontgrdnetamt = 1
        Nblock = 72
        Packing = 1
        Vatdiffdisc = 0
        varpagestart = 0
        pageseparate = 80
        IntLinecount = 0
        Intlen = 1
        varline = 0
        CssRateper = 1
        WBarcode = Chr(32)
        Centones = " "
        Whttbl = target.Label3.text
        CssRateper = " "
        fs = New IWshRuntimeLibrary.FileSystemObject
        txtfile = WArea + "\Excelrpt.Txt"
        If fs.FileExists(txtfile) = True Then
            fs.DeleteFile(txtfile)
        End If
        Call fs.CreateTextFile(txtfile, True).Close()

        Dim myPrint As Object
        ' "|P|M|S|" separates the report lines.
        myPrint = Split(OutStr, "|P|M|S|")
        FileOpen(5, txtfile, OpenMode.Output)

        Dim indx As Object
        For indx = LBound(myPrint) To UBound(myPrint)
            Dim str As String
            str = myPrint(indx)
            ' The "|~|" marker is written into the text file so the PDF pass below can find page
            ' breaks. Only the rest of the line is trimmed.
            If Left(str, 3) = "|~|" Then
                Dim boldstr As Object
                boldstr = Left(str, 3)
                Print(5, TAB(1), boldstr, LTrim(RTrim(Mid(str, 4))))
            Else
                If nfont = 0 Then
                    Print(5, TAB(1), str)
                Else
                    Print(5, TAB(1), str)
                End If
            End If

            GridRowPos = UBound(myPrint)
            NtxtKey = indx
            varindx = ""
            Call Sk_ShowProgressWnd(GridRowPos, NtxtKey, "Please Wait !!! Preparing Report.....", varindx)

            P_Message1 = "Processing ....."
            Nfreight = Sk_SetProgress(P_Message1, GridRowPos, NtxtKey)
            ' A positive value from Sk_SetProgress ends the function here, before the PDF pass and
            ' before the text file is deleted.
            If Val(Nfreight) > 0 Then
                Call Sk_HideProgressWnd()
                FileClose((5))
                Exit Function
            End If
        Next indx

        Dim Lineno As Object
        Dim cRs As String

        ' File number 5 must be closed before the same number is reopened for reading below.
        FileClose((5))
        With Pdfrptfile
            .PDFTitle = "PDF Document"
            .PDFFileName = WArea & "\excelrpt.Pdf"
            .PDFLoadAfm = WArea & "\Fonts"
            .PDFView = False
            .PDFBeginDoc()
            .PDFSetFont(Fontn, 10, Fonts)
            .PDFSetTextColor = ColorTranslator.ToOle(Color.Black)
            CssRate1 = 0
            Lineno = 1
            Rs = 0
            FileOpen(5, txtfile, OpenMode.Input)
            While Not EOF(5)
                cRs = LineInput(5)
                ' A "|~|" line starts a new PDF page, except the first such line, which stays on
                ' the opening page. The vertical position then restarts at 0.
                If Left(cRs, 3) = "|~|" Then
                    cRs = Mid(cRs, 4)
                    If Rs > 0 Then
                        .PDFEndPage()
                        .PDFNewPage()
                        CssRate1 = 0
                    End If
                    Rs = Rs + 1
                End If
                .PDFTextOut(cRs, 1, CssRate1)
                ' Each line moves down 0.2 units, so the tenth line on a page is drawn at 1.8.
                CssRate1 = CssRate1 + 0.2
                Lineno = Lineno + 1

                GridRowPos = indx
                NtxtKey = Lineno
                varindx = ""
                Call Sk_ShowProgressWnd(GridRowPos, NtxtKey, "Please Wait !!! Preparing Report.....", varindx)

                P_Message1 = "Processing  ...."
                Nfreight = Sk_SetProgress(P_Message1, GridRowPos, NtxtKey)
                If Val(Nfreight) > 0 Then
                    Call Sk_HideProgressWnd()
                    FileClose((5))
                    Kill(txtfile)
                    Exit Function
                End If

            End While
            FileClose((5))
            .PDFEndDoc()
        End With
        If Dir(WArea & "\ExcelRpt.txt", FileAttribute.Normal) <> "" Then
            Kill(WArea & "\ExcelRpt.txt")
        End If
    End Function

    Public Function RejectValidate(ByRef Intkeyvalue As Short, ByRef P_Chk As System.Windows.Forms.CheckBox) As Object
        On Error Resume Next
        Dim strChk As String
        strChk = "ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789,./?';:]}=+\|-_)(*&^%$#@!`~0"
        ' Letters of either case, digits and the listed punctuation check the box. Other keys
        ' leave it unchanged, and it is never unchecked here.
        If InStr(strChk, UCase(Chr(Intkeyvalue))) > 0 Then
            P_Chk.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Function

    Public Function KeyCommon(ByRef K As String) As Object
        On Error Resume Next
        Dim Lk As Object
        ' An empty string sends nothing. Otherwise the keys go to whichever window has focus.
        If K <> "" Then
            Lk = CreateObject("WScript.Shell")
            Lk.SendKeys(K)
        End If
    End Function

    Public Sub ToChild(ByRef Hwnd_Parent As Integer, ByRef Hwnd_Child As Integer)
        SetParent(Hwnd_Child, Hwnd_Parent)
        putfocus(Hwnd_Parent)
    End Sub

    ''' <summary>
    ''' Returns True only when the operator exists and either Lastmodify is False, or Lastmodify is
    ''' True and P_Date equals the latest P_Dfd date in P_Tbl. A blank P_Date or an unknown operator
    ''' leaves it False.
    ''' </summary>
    Public Function Sk_DateWiseRightsDAO(ByRef P_Operator As Object, _
      ByRef P_Tbl As Object, ByRef P_Dfd As Object, ByRef P_Date As Object, _
      ByRef P_Frm As Object, ByRef P_Db As DAO.Database) As Boolean
        On Error Resume Next
        Dim MRs As DAO.Recordset, MNo As Object, Md As Object
        Dim Qd As DAO.QueryDef
        Sk_DateWiseRightsDAO = False

        ' Table and field names are joined into the SQL text because DAO parameters only carry
        ' values.
        MRs = P_Db.OpenRecordset("Select Max(" & P_Dfd & ") As Mdt From " & _
          P_Tbl & "")
        If MRs.Fields("Mdt").Value <> "" Then
            Md = MRs.Fields("Mdt").Value
        Else
            Md = ""
        End If
        MRs.Close()
        If LTrim(RTrim(P_Date)) <> "" Then
            ' The user name goes in as a parameter, so quotes in it cannot change the query. Both
            ' sides are compared trimmed.
            Qd = P_Db.CreateQueryDef("", "PARAMETERS pUser Text ( 255 ); Select * From Operator Where " & _
              "Ltrim(Rtrim(Username)) = pUser")
            Qd.Parameters("pUser").Value = LTrim(RTrim(P_Operator))
            MRs = Qd.OpenRecordset()
            MNo = MRs.RecordCount
            If MNo > 0 Then
                If MRs.Fields("Lastmodify").Value = True Then
                    If IsDate(P_Date) And IsDate(Md) Then
                        If CDate(P_Date) = CDate(Md) Then _
                          Sk_DateWiseRightsDAO = True
                    End If
                End If
                If MRs.Fields("Lastmodify").Value = False Then _
                  Sk_DateWiseRightsDAO = True
            End If
            MRs.Close()
        End If
    End Function

    ''' <summary>
    ''' The next receipt number is the highest numeric mno plus 1, so 41 gives 42. An empty table
    ''' gives "1". It is only computed when Command1 reads "&amp;Accept".
    ''' </summary>
    Public Sub MoneySerial(ByRef frmMoney As Object)
        On Error Resume Next
        Dim rs As DAO.Recordset, moneyno As Object

        mytable9.Index = "money1"
        If frmMoney.Command1.text = "&Accept" Then

            rs = Db.OpenRecordset("select max(val(money.mno)) as aa1 from money", DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not IsDBNull(rs.Fields("aa1").Value) Then

                moneyno = rs.Fields("aa1").Value + 1
            Else
                moneyno = "1"
            End If
        End If
        frmMoney.Text1.Text = ""
        frmMoney.Text3.Text = ""
        frmMoney.Text4.Text = ""
        frmMoney.Text5.Text = ""
        frmMoney.Text6.Text = ""
        frmMoney.Text7.Text = ""
        frmMoney.Text8.Text = ""
        frmMoney.Text11.Text = ""
        ' The mask is cleared first so the empty text is accepted, then the date mask is restored.
        frmMoney.Text12.Mask = ""
        frmMoney.Text12.Text = ""
        frmMoney.Text12.Mask = "##/##/####"
        frmMoney.Text20.Mask = ""
        frmMoney.Text20.Text = ""
        frmMoney.Text20.Mask = "##/##/####"
        frmMoney.Text13.Text = ""
        frmMoney.Text14.Text = ""
        frmMoney.Text15.Text = ""
        frmMoney.Text1.Text = moneyno
        frmMoney.Command1.Enabled = False
        frmMoney.Command3.Enabled = False
        frmMoney.MSHFlexGrid1.ClearStructure()
        frmMoney.MSHFlexGrid1.Rows = 0
        frmMoney.Combo18.Text = ""
        frmMoney.LabelAdj.text = ""
        ' Text15 is refilled with the default remarks from the current Mytable327 record after
        ' being cleared above.
        frmMoney.Text15.Text = LTrim(RTrim(Mytable327.Fields("moneyremarks").Value))
    End Sub

End Module
