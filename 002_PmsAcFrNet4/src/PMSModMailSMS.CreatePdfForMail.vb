Option Strict Off
Option Explicit On
Partial Module PMSModMailSMS
	Public Function CheckForSMS(ByRef SMSLocation As Object, ByRef P_Inv As Object, ByRef EntryOnly As Object) As Object
		On Error Resume Next
		Exit Function
		Dim P_Checkornot As Object
		Dim SQuery As String
		Dim RSMailSMS As ADODB.Recordset
		Dim bookmarkstatus As Object
		Dim kamarrs As Object
		Dim intresult As Object
		Dim CheckString As Object
		
		' Nothing is checked for a return of an invoice or when WArea starts with "\\", which is a
		' UNC network path.
		If (P_Inv = True Or Mid(WArea, 1, 2) = "\\") Then Exit Function
		
		RSMailSMS = New ADODB.Recordset
		
		SQuery = "select smsurl, smsfield from mailsms"
		' A static cursor is opened because ADO reports the real RecordCount only for static and
		' keyset cursors; a forward-only cursor gives -1.
		RSMailSMS.Open(SQuery, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
		
		P_Checkornot = RSMailSMS.RecordCount
		
		If P_Checkornot > 0 Then
			bookmarkstatus = 0
			If bookmarkstatus = 1 Then
				intresult = InStr(CheckString, SMSLocation)
				If intresult > 0 Then
				End If
			End If
		End If
		RSMailSMS.Close()
		
	End Function
	
	
	
	Public Function CreatePdfForMail(ByRef target As Object) As Object
		On Error Resume Next
		Exit Function
		Dim PDFDoc As Object
		Dim FontName As Object
		Dim FontSize As Object
		Dim FontStyle As Object
		Dim Line As Object
		Dim TextLine As String
		Dim RepLines As IWshRuntimeLibrary.FileSystemObject
		Dim Y As Double
		Dim strFileToKill As Object
		Dim ii As Object
		Dim pii As Object
		Dim progressResult As Object
		Dim CellObjName As Object
		Dim Key, X, Fobj As Object
		Dim Jj As Object
		Dim intkot As Integer
		Dim fpr As String
		Dim chunk As String
		Dim MultiString As Object
		Dim i As Object
		Dim F As Object
		Dim TotalLCount As Object
		Dim Printing_FileName As Object
		Dim StartLen As Integer
		Dim EndLen As Integer
		
		
		Dim linespacing As Object
		Dim PrintfinalSt As String
		Dim repspacing As Object
		Dim EndLen1 As Integer
		Dim StartLen1 As Integer
		Dim chunk1 As String
		Dim linei As Object
		Dim JOJ As Integer
		Dim tempstring As Object
		Dim pagetop As Object
		
		ii = 0
		Jj = 1
		i = 0
		Dim PageHeight As Object
		Dim Fontflag As Object
		Dim F3 As Object
		Dim mPdfFX As Object
		Dim linecrossed As Object
		Dim NeedPrinting As Object
		Dim backintpdfpage As Object
		Dim printcounter As Object
		Dim backspc As Object
		Dim lineno As Object
		Dim ignorespace As Object
		Dim PageWidth As Object
		Dim intpdfpage As Object
		Dim lastcol As Object
		Dim tempcount As Integer
		Dim JustOneTime As Integer
		Dim lastpage As Object
		Dim F_Name As String
		Dim lastptr As Integer
		Dim PrintFileName As Object
		Dim Dataspc As Object
		Dim tempname As String
		Dim templine As Object
		Dim EndLength As Object
		Dim WildString As String
		Dim Column As Object
		Dim barcodeextra As Object
		Dim SpecialString As Object
		Dim dataleft As Object
		
		lastcol = 0
		NeedPrinting = 1
		backintpdfpage = 0
		printcounter = 1
		pagetop = 0
		intpdfpage = 1
		tempcount = 0
		lastptr = 1
		JustOneTime = 0
		lastpage = 1
		ignorespace = 0
		
		Dim PageSize As Object
		Dim filetobemailed As Object
		Dim MailString As Object
		Dim mailcount As Object
		
		Fontflag = 0
		Dim OnlyTitles As Object
		Dim Page_No As Object
		Page_No = 1
		Column = 1080
		Dim filestartlocation As Object
		Dim Linepos As Object
		Linepos = 0
		linecrossed = 0
		Dim twip As Object
		Dim position As Object
		twip = 1
		Dim FirstPrintPage As Object
		Dim Temp As Object
		FirstPrintPage = 1
		Dim All_page As Object
		All_page = 0
		Dim tempstr As Object
		Dim TopMarginprinter As Object
		TopMarginprinter = 0
		Dim pageno As Object
		pageno = 0
		PageHeight = 1620
		Dim rowcount As Object
		Dim pagesperpage As Object
		pagesperpage = 9
		Dim PageBottomMargin As Object
		PageBottomMargin = 80
		Dim Indent As Object
		Indent = 0
		Dim StartLoop As Integer
		StartLoop = 1
		Dim flagpageno As Integer
		flagpageno = 0
		Dim PrintOrNot As Integer
		PrintOrNot = 1
		PageNo = 1
		Dim FlagforpageBrck As Integer
		
		dataleft = target.Label3.text
		PageNo = " "
		SpecialString = " "
		
		RepLines = New IWshRuntimeLibrary.FileSystemObject
		
		Printing_FileName = WArea & "\Excelrpt.Txt"
		' The old text file is deleted first so this run's report does not follow an earlier run's
		' lines.
		If RepLines.FileExists(Printing_FileName) = True Then RepLines.DeleteFile((Printing_FileName), False)
		RepLines.CreateTextFile((Printing_FileName), -1).Close()
		
		fpr = PDFDoc
		' Each chunk between "|P|M|S|" separators becomes one line of the intermediate text file.
		MultiString = Microsoft.VisualBasic.Strings.Split(fpr, "|P|M|S|", -1, CompareMethod.Binary)
		FileOpen(5, Printing_FileName, OpenMode.Output)
		For pii = LBound(MultiString) To UBound(MultiString)
			chunk = MultiString(pii)
			' A chunk starting with "|~|" starts a page. The marker stays at the start of the line
			' so the second pass can find it, and the rest of the text is trimmed.
			If Left(chunk, 3) = "|~|" Then
				strFileToKill = Left(chunk, 3)
				Print(5, TAB(1), strFileToKill, LTrim(RTrim(Mid(chunk, 4))))
			Else
				If linecrossed = 0 Then
					Print(5, TAB(1), chunk)
				Else
					Print(5, TAB(1), chunk)
				End If
			End If
			' The progress maximum is the last chunk index. A positive result from Sk_SetProgress
			' hides the window and stops before the PDF is made.
			X = UBound(MultiString) : Page_No = pii : Fobj = "" : Temp = "Please Wait !!! Preparing Report....." : PageSize = Nothing : OnlyTitles = True : TopMarginprinter = 1 : FirstPrintPage = 6 : filetobemailed = "&H8000000F" : Sk_ShowProgressWnd(X, Page_No, Temp, Fobj, PageSize, OnlyTitles, TopMarginprinter, FirstPrintPage, filetobemailed) : MailString = "Processing ....." : OnlyTitles = True : progressResult = Sk_SetProgress(MailString, X, Page_No, OnlyTitles) : If Val(progressResult) > 0 Then Sk_HideProgressWnd() : FileClose(5) : Exit Function
			'======================= Show Progress Bar =================================<
		Next pii
		
		
		FileClose(5)
		
		
		
		
		PDFDoc.PDFTitle = "PDF Document"
		PDFDoc.PDFFileName = WArea & "\excelrpt.Pdf"
		PDFDoc.PDFLoadAfm = WArea & "\Fonts"
		PDFDoc.PDFView = False
		PDFDoc.PDFBeginDoc()
		PDFDoc.PDFSetFont(FontName, 10, FontStyle)
		PDFDoc.PDFSetTextColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
		
		Y = 0
		linespacing = 1
		
		PrintOrNot = 0
		' File number 5 can be opened again for reading only because it was closed above.
		FileOpen(5, Printing_FileName, OpenMode.Input)
		
		Do While EOF(5) = False
			TextLine = LineInput(5)
			If Left(TextLine, 3) = "|~|" Then
				TextLine = Mid(TextLine, 4)
				' PrintOrNot starts at 0, so the first marker stays on the page already begun.
				' Each later marker ends that page, opens a new one and moves Y back to the top.
				If PrintOrNot > 0 Then
					PDFDoc.PDFEndPage()
					PDFDoc.PDFNewPage()
					Y = 0
				End If
				PrintOrNot = PrintOrNot + 1
			End If
			PDFDoc.PDFTextOut(TextLine, 1, Y)
			' Y grows by 0.2 per line, so the eleventh line of a page is written at Y = 2.0.
			Y = Y + 0.2
			linespacing = linespacing + 1
			
			
			' After the For loop, pii is one past the last index. With chunks 0 to 4, the maximum
			' shown here is 5.
			X = pii : Page_No = linespacing : Fobj = "" : OnlyTitles = "Please Wait !!! Preparing Report....." : PageSize = Nothing : TopMarginprinter = True : FirstPrintPage = 1 : filetobemailed = 6 : mailcount = "&H8000000F" : Sk_ShowProgressWnd(X, Page_No, OnlyTitles, Fobj, PageSize, TopMarginprinter, FirstPrintPage, filetobemailed, mailcount) : Temp = "Processing  ...." : OnlyTitles = True : progressResult = Sk_SetProgress(Temp, X, Page_No, OnlyTitles) : If Val(progressResult) > 0 Then Sk_HideProgressWnd() : FileClose(5) : PDFDoc.PDFEndDoc() : Exit Function
			'======================= Show Progress Bar =================================<
		Loop 
		
		
		FileClose(5)
		
		PDFDoc.PDFEndDoc()
		
		
		If Dir(WArea & "\ExcelRpt.txt") <> "" Then Kill(WArea & "\ExcelRpt.txt")
		
		
	End Function
End Module
