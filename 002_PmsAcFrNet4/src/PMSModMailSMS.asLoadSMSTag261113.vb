Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports ADODB

Partial Module PMSModMailSMS
	Public Function asLoadSMSTag261113()
		Dim myfrm As Object
		myfrm = frmSMSTag
		' Any error below skips only the failing statement, so a null field leaves its cell blank.
		On Error Resume Next
		Dim iNum As Object
		With myfrm
			.dgSMSTag.ColWidth(0) = 2100
			.dgSMSTag.ColWidth(1) = 3760
			.MSHFlexGrid1.ColWidth(0) = 2100
			.MSHFlexGrid1.ColWidth(1) = 3760
			' A 1-twip width hides type and InvoiceType while keeping their values in the grid.
			.dgSMSTag.ColWidth(2) = 1
			.dgSMSTag.ColWidth(3) = 1
            .MSHFlexGrid1.ColWidth(2) = 1
            .MSHFlexGrid1.ColWidth(3) = 1
			Dim AdoSms As New Recordset
            ' A static cursor makes RecordCount report the real row count.
            AdoSms.Open("Select * From smsshortcode Where type =1", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If AdoSms.RecordCount > 0 Then
                While AdoSms.EOF = False
                    ' Rows are appended after existing ones, so calling this again duplicates the
                    ' shortcodes.
                    iNum = .dgSMSTag.Rows
                    .dgSMSTag.Rows = iNum + 1
                    .dgSMSTag.TextMatrix(iNum, 0) = AdoSms.Fields("shortcode").Value
                    .dgSMSTag.TextMatrix(iNum, 1) = AdoSms.Fields("description").Value
                    .dgSMSTag.TextMatrix(iNum, 2) = AdoSms.Fields("type").Value
                    .dgSMSTag.TextMatrix(iNum, 3) = AdoSms.Fields("InvoiceType").Value
                    iNum = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = iNum + 1
                    .MSHFlexGrid1.TextMatrix(iNum, 0) = AdoSms.Fields("shortcode").Value
                    .MSHFlexGrid1.TextMatrix(iNum, 1) = AdoSms.Fields("description").Value
                    .MSHFlexGrid1.TextMatrix(iNum, 2) = AdoSms.Fields("type").Value
					.MSHFlexGrid1.TextMatrix(iNum, 3) = AdoSms.Fields("InvoiceType").Value
					AdoSms.MoveNext()
				End While
			End If
			AdoSms.Close()
			Dim irow As Integer
			For irow = 0 To .dgSMSTag.Rows - 1
				' CellFontBold applies to the current cell, so Col and Row are set first.
				.dgSMSTag.col = 0
				.dgSMSTag.Row = irow
				.dgSMSTag.CellFontBold = True
			Next irow
			For irow = 0 To .MSHFlexGrid1.Rows - 1
				.MSHFlexGrid1.col = 0
				.MSHFlexGrid1.Row = irow
				.MSHFlexGrid1.CellFontBold = True
			Next irow
		End With
	End Function

End Module
