Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Partial Module Module3
	
	Function PrintPagesReport() As Object
		' Any failing statement is skipped and the next one runs, so a missing form, field or file
		' gives a partial Print.Txt rather than a stop.
		On Error Resume Next
		
		
		
		
		Dim Form1000, Form10000, Form20000 As Object
		
		Dim PngInches As Integer
		
		Dim LineCount, PageNo As Integer
		
		Dim MPrintStr, PrintStr As Object
		
		Dim Head1, FileN, temp2 As String
		
		Dim i As Integer
		
		Dim Cnum, PagePerCopy As String
		
		Dim CurCNum As String
		Dim CurPageNo As Integer
		
		Dim P_RepType As Integer
		Dim P_Orientation As Integer
		Dim P_SepPage As Object
		Dim P_AllGrp As Object
		Dim P_HandSize As Integer
		Dim P_PageNumber As Integer
		Dim P_StartFromPage As Integer
		
		Dim LastPageNo, PageHead As String
		
		Dim PageColumn, PageLen As Integer
		
		Dim C2 As Integer
		
		Dim ln_cnt As Integer
		
		Dim PrintArray As Object
		
		Dim tempstr As String
		
		Dim Ctr As Object
		Dim StartFromPage As Integer
		Dim StopAtPage As Integer
		Dim StartCap As String
		Dim StopCap As String
		Dim C1 As Integer
		Dim StartFromPage1, StopAtPage1 As Integer
		If PrintDialog.Option1.Checked = True Then
			P_RepType = 0
		Else
			P_RepType = 1
		End If
		If PrintDialog.Option3.Checked = True Then
			P_Orientation = 0
		ElseIf PrintDialog.Option4.Checked = True Then 
			P_Orientation = 2
		Else
			P_Orientation = 1
		End If
		If PrintDialog.Check1.CheckState = 1 Then
			P_SepPage = 1
		Else
			P_SepPage = 0
		End If
		If PrintDialog.Check2.CheckState = 1 Then
			P_AllGrp = 1
		Else
			P_AllGrp = 0
		End If
		If PrintDialog.Check5.CheckState = 1 Then
			P_HandSize = 1
		Else
			P_HandSize = 0
		End If
		PageHead = 4
		PageColumn = 1
		LineCount = 72
		ln_cnt = 0
		PageNo = 0
		C1 = 0
		c2 = 80
		' A width of 11 or more gives 132 columns; 10, blank or text gives 80.
		If Val(PrintDialog.Text2.Text) >= 11 Then
			c2 = 132
		Else
			c2 = 80
		End If
		PngInches = 1
		FileN = WAreaAppPath + "\Print.Txt"
		' Channel 1 is closed first so it can be reopened; Output mode then overwrites any earlier
		' Print.Txt.
		FileClose(1)
		
		CurPageNo = 0
		
		If Val(PrintDialog.Text6.Text) > 0 Then
			StartFromPage = Val(PrintDialog.Text6.Text)
		Else
			StartFromPage = 1
		End If
		
		' The stop page is kept only from 1 up to the count in Label13; otherwise 0 is passed.
		If Val(PrintDialog.Text7.Text) > 0 And Val(PrintDialog.Text7.Text) <= Val(PrintDialog.Label13.Text) Then
			StopAtPage = Val(PrintDialog.Text7.Text)
		Else
			StopAtPage = 0
		End If
		
		' PageHead stays 4 unless the company heading is built here.
		If Mytable328.Fields.Item("CustomHeadReport").Value = False Then
			PageHead = CompanyHeadDosGeneralReportNew(1) 'Comp head done
		End If
		
		StartFromPage1 = Val(PrintDialog.Label14.Text)
		StopAtPage1 = Val(PrintDialog.Label15.Text)
		StartCap = Chr(27) + "G"
		StopCap = Chr(27) + "H"
		' Any other MenuDisp leaves MPrintStr empty, so the file holds only the start codes.
		If MenuDisp = 100 Then
			PrintStr = PTempFormforPrint.Label3.Text
			MPrintStr = SK_PrintTextPages(PTempFormforPrint.MSHFlexGrid1, P_RepType, P_Orientation, P_SepPage, P_AllGrp, P_HandSize, PageHead, PrintStr, LineCount, ln_cnt, PageNo, C1, c2, CurPageNo, StartFromPage, StopAtPage, StartCap, StopCap, StartFromPage1, StopAtPage1)
		ElseIf MenuDisp = 1000 
			PrintStr = Form1000.Label3.Caption
			MPrintStr = SK_PrintTextPages(Form1000.MSHFlexGrid1, P_RepType, P_Orientation, P_SepPage, P_AllGrp, P_HandSize, PageHead, PrintStr, LineCount, ln_cnt, PageNo, C1, c2, CurPageNo, StartFromPage, StopAtPage, StartCap, StopCap, StartFromPage1, StopAtPage1)
		ElseIf MenuDisp = 10000 
			PrintStr = Form10000.Label3.Caption
			MPrintStr = SK_PrintTextPages(Form10000.MSHFlexGrid1, P_RepType, P_Orientation, P_SepPage, P_AllGrp, P_HandSize, PageHead, PrintStr, LineCount, ln_cnt, PageNo, C1, c2, CurPageNo, StartFromPage, StopAtPage, StartCap, StopCap, StartFromPage1, StopAtPage1)
		ElseIf MenuDisp = 20000 
			PrintStr = Form20000.Label3.Caption
			MPrintStr = SK_PrintTextPages(Form20000.MSHFlexGrid1, P_RepType, P_Orientation, P_SepPage, P_AllGrp, P_HandSize, PageHead, PrintStr, LineCount, ln_cnt, PageNo, C1, c2, CurPageNo, StartFromPage, StopAtPage, StartCap, StopCap, StartFromPage1, StopAtPage1)
		End If
		
		' Pieces are split on "|P|M|S|", and each becomes one output line.
		PrintArray = Split(MPrintStr, "|P|M|S|")
		FileOpen(1, FileN, VB.OpenMode.Output)
		Print(1, Chr(27) & "O" & Chr(18))
		For Ctr = LBound(PrintArray) To UBound(PrintArray)
			tempstr = PrintArray(Ctr)
			
			' A piece starting with "|~|" is a heading: the marker is removed, the text trimmed
			' and wrapped in ESC G and ESC H so it prints bold.
			If VB.Left(tempstr, 3) = "|~|" Then
				Print(1, TAB(1), Chr(18) & Chr(27) & "G" & LTrim(RTrim(Mid(tempstr, 4))) & Chr(27) & "H" & Chr(18))
			Else
				' Type 0 lines are wrapped in Chr(18) for normal width, and other types in Chr(15)
				' for condensed.
				If P_RepType = 0 Then
					Print(1, TAB(1), Chr(18) & tempstr & Chr(18))
				Else
					Print(1, TAB(1), Chr(15) & tempstr & Chr(15))
				End If
			End If
			
		Next Ctr
		If Mytable328.Fields.Item("PageEjectReport").Value = True Then
			PrintLine(1, Chr(12))
		End If
		FileClose(1)
		Exit Function
PROC_ERR: 
		MsgBox(Err.Description)
		Resume Next
	End Function
End Module
