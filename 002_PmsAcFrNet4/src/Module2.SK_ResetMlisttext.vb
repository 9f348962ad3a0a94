Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Module Module2
	
	Public Function SK_ResetMlisttext(ByRef Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef tx As String)
		On Error Resume Next
		Dim ln As Short
		Dim tmptx As String
		Dim chk As String
		Dim Ltx As String
		Dim i As Short
		Dim mr As Short
		Dim tc As Short
		
		If VB.LTrim(VB.RTrim(tx)) <> "" Then
			
			' Clears the old highlight before the selection moves; &H80000005 is the system window
			' color.
			Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Tgt.Sort = CShort(1)
			
			Tgt.Refresh()
			
			mr = Tgt.Rows
			tc = Tgt.Col
			
			' Row 0 is scanned too, so a matching header can be chosen; only the first match is
			' highlighted.
			For i = 0 To mr - 1
				
				ln = Len(Trim(tx))
				tmptx = Tgt.TextMatrix(i, tc)
				
				Ltx = Trim(tx)
				
				chk = Left(tmptx, ln)
				If UCase(Ltx) = UCase(chk) Then
					Tgt.TopRow = i
					Tgt.Row = i
					Tgt.Col = tc
					Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
					Exit For
				End If
			Next 
			
			Exit Function
		End If
		
		Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
		Tgt.Sort = CShort(0)
		
		Tgt.Refresh()
		Tgt.Sort = CShort(1)
		
		Tgt.Refresh()
		' Row 1 is the first data row below the header.
		Tgt.TopRow = 1
		Tgt.Row = 1
		Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)

	End Function
End Module
