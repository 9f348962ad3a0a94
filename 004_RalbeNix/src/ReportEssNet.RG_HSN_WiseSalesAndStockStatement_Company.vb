Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
	''' <summary>
	''' Fills myform's grid with one row per record, grouped by pname. Each group gets a yellow
	''' header row, and groups of more than one record get a bold subtotal row. A yellow grand total
	''' is added when there is more than one group, and each run is logged.
	''' </summary>
	Public Sub RG_HSN_WiseSalesAndStockStatement_Company(ByVal sqlQuery As String, ByVal constring As String, ByVal myform As Object)
		' Any failing statement is skipped and the next one runs. A bad field value therefore
		' leaves its cell empty or its total unchanged instead of stopping the report.
		On Error Resume Next
		Dim CntX As Object
		Dim sk As New clsPmsErrorLog
		Dim mConnection As New ADODB.Connection
		mConnection.Open(constring)
		Dim i, ProcSegmentCntId As Integer
		Dim lCount As Long
		Dim mText As String
		Dim dispalyText As String
		Dim xPos As Integer
		Dim rowCountOffset As Integer
		Dim ArrayIndex As Integer
		Dim OPQTY As Double
		Dim OPAMT As Double
		Dim INQTY As Double
		Dim INAMT As Double
		Dim OUTQTY As Double
		Dim OUTAMT As Double
		Dim CLOSINGQTY As Double
		Dim CLOSINGAMT As Double
		Dim OPQTY_T As Double
		Dim OPAMT_T As Double
		Dim INQTY_T As Double
		Dim INAMT_T As Double
		Dim OUTQTY_T As Double
		Dim OUTAMT_T As Double
		Dim CLOSINGQTY_T As Double
		Dim CLOSINGAMT_T As Double
		Dim PreviousProductCode As String
		Dim Previoushsncode As String
		Dim ProductNameLength As Integer
		Dim Counter As Integer
		Dim OPQTY_BT As Double
		Dim OPAMT_BT As Double
		Dim INQTY_BT As Double
		Dim INAMT_BT As Double
		Dim OUTQTY_BT As Double
		Dim OUTAMT_BT As Double
		Dim CLOSINGQTY_BT As Double
		Dim CLOSINGAMT_BT As Double
		Dim rowCount As Integer
		Dim recordcount As Double
		Dim rsComDetail As New ADODB.Recordset
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
		myform.text = "COMPANY WISE HSN STOCK SUMMARY"
		myform.Label3.text = "COMPANY WISE HSN STOCK SUMMARY FROM - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
		myform.Show()
		rsComDetail = Nothing
		rsComDetail = New ADODB.Recordset
		' A static cursor is needed for RecordCount and AbsolutePosition to return real values.
		' The progress start and the grand-total count depend on them.
		rsComDetail.Open(sqlQuery, mConnection, CursorTypeEnum.adOpenStatic)
		myform.MSHFlexGrid1.set_Cols(9)
		myform.MSHFlexGrid1.Rows = 3
		myform.MSHFlexGrid1.FixedRows = 1
		myform.MSHFlexGrid1.set_TextMatrix(0, 0, "HSN")
		myform.MSHFlexGrid1.set_ColAlignment(0, 1)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
		myform.MSHFlexGrid1.set_ColWidth(0, 3200)
		myform.MSHFlexGrid1.set_TextMatrix(0, 1, "OP QTY")
		myform.MSHFlexGrid1.set_ColAlignment(1, 7)
		myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
		myform.MSHFlexGrid1.set_TextMatrix(0, 2, "OP AMT")
		myform.MSHFlexGrid1.set_ColAlignment(2, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
		myform.MSHFlexGrid1.set_ColWidth(2, 1500)
		myform.MSHFlexGrid1.set_TextMatrix(0, 3, "IN QTY")
		myform.MSHFlexGrid1.set_ColAlignment(3, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
		myform.MSHFlexGrid1.set_TextMatrix(0, 4, "IN AMT")
		myform.MSHFlexGrid1.set_ColAlignment(4, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
		myform.MSHFlexGrid1.set_ColWidth(4, 1500)
		myform.MSHFlexGrid1.set_TextMatrix(0, 5, "OUT QTY")
		myform.MSHFlexGrid1.set_ColAlignment(5, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
		myform.MSHFlexGrid1.set_TextMatrix(0, 6, "OUT AMT")
		myform.MSHFlexGrid1.set_ColAlignment(6, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
		myform.MSHFlexGrid1.set_ColWidth(6, 1500)
		myform.MSHFlexGrid1.set_TextMatrix(0, 7, "CLOSING QTY")
		myform.MSHFlexGrid1.set_ColAlignment(7, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
		myform.MSHFlexGrid1.set_ColWidth(7, 1500)
		myform.MSHFlexGrid1.set_TextMatrix(0, 8, "CLOSING AMT")
		myform.MSHFlexGrid1.set_ColAlignment(8, 7)
		myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
		myform.MSHFlexGrid1.set_ColWidth(8, 1500)
		' Row 1 stays blank under the header. Rows is always one more than rowCount, so the row
		' being written and one spare row always exist. Every rowCount increment is paired with a
		' Rows increment.
		rowCount = 2
		OPQTY_T = 0
		OPAMT_T = 0
		INQTY_T = 0
		INAMT_T = 0
		OUTQTY_T = 0
		OUTAMT_T = 0
		CLOSINGQTY_T = 0
		CLOSINGAMT_T = 0
		PreviousProductCode = ""
		Previoushsncode = ""
		Counter = 0
		OPQTY_BT = 0
		OPAMT_BT = 0
		INQTY_BT = 0
		INAMT_BT = 0
		OUTQTY_BT = 0
		OUTAMT_BT = 0
		CLOSINGQTY_BT = 0
		CLOSINGAMT_BT = 0
		rowCountOffset = 0
		recordcount = rsComDetail.RecordCount
		Do While rsComDetail.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not rsComDetail.EOF
			xPos = rsComDetail.AbsolutePosition
			lCount = xPos
			mText = "Stock Report Detail From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
			If Val(lCount) = 1 Then
				ProcSegmentCntId = pmsSetProcess("Please Wait !!! Preparing Report.....", mText)
			Else
				' A true status closes the progress, the recordset and the connection and returns
				' at once, so the log entry after the loop does not run.
				If pmsProcessStatus(ProcSegmentCntId, "") Then
					rsComDetail.Close()
					mConnection.Close()
					Exit Sub
				End If
			End If
			dispalyText = "Gathering Information....."
			' PreviousProductCode here holds the current record's pname, and Previoushsncode holds
			' the pname of the record before it.
			PreviousProductCode = rsComDetail.Fields("pname").Value
			' A group runs only over consecutive records with the same pname, so the query must
			' return them ordered by pname. A name that reappears later starts a second group with
			' its own header row.
			If Not PreviousProductCode = Previoushsncode Then
				' Counter is the number of records in the group just ended. A group of one gets no
				' subtotal, since it would only repeat its detail row.
				If Counter > 1 Then
					' CellFontBold and CellBackColor act on the cell at the current Row and Col,
					' so both are set before each use.
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 0
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 0, "TOTAL : " & Counter)
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 1
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 1, OPQTY_BT)
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 2
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 2, Format(Val(OPAMT_BT), "########0.00"))
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 3
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 3, INQTY_BT)
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 4
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 4, Format(Val(INAMT_BT), "########0.00"))
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 5
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 5, OUTQTY_BT)
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 6
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 6, Format(Val(OUTAMT_BT), "########0.00"))
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 7
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 7, CLOSINGQTY_BT)
					myform.MSHFlexGrid1.row = rowCount
					myform.MSHFlexGrid1.col = 8
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(rowCount, 8, Format(Val(CLOSINGAMT_BT), "########0.00"))
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					rowCount = rowCount + 1
				End If
				
				myform.MSHFlexGrid1.col = 0
				myform.MSHFlexGrid1.Row = rowCount
				myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(rowCount, 0, rsComDetail.Fields("pname").Value)
				myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				rowCount = rowCount + 1
				Counter = 0
				OPQTY_BT = 0
				OPAMT_BT = 0
				INQTY_BT = 0
				INAMT_BT = 0
				OUTQTY_BT = 0
				OUTAMT_BT = 0
				CLOSINGQTY_BT = 0
				CLOSINGAMT_BT = 0
				' rowCountOffset counts groups. The grand total below appears only when there are
				' at least two.
				rowCountOffset = rowCountOffset + 1
			End If
			Previoushsncode = rsComDetail.Fields("pname").Value
			Counter = Counter + 1
			If Not IsDbNull(rsComDetail.Fields("prodpack").Value) Then
				myform.MSHFlexGrid1.set_TextMatrix(rowCount, 0, rsComDetail.Fields("prodpack").Value)
			End If
			' Each value is added to both the group total (_BT) and the grand total (_T).
			OPQTY_T = OPQTY_T + rsComDetail.Fields("OPQTY").Value
			OPQTY_BT = OPQTY_BT + rsComDetail.Fields("OPQTY").Value
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 1, rsComDetail.Fields("OPQTY").Value)
			' A null OPAMT or CLOSINGAMT leaves that cell empty and adds nothing to either total.
			If Not IsDbNull(rsComDetail.Fields("OPAMT").Value) Then
				' Amounts show two decimals and no thousands separator, so 1234.5 is shown as
				' 1234.50. Quantities are written as they come.
				myform.MSHFlexGrid1.set_TextMatrix(rowCount, 2, Format(rsComDetail.Fields("OPAMT").Value, "########0.00"))
				OPAMT_T = OPAMT_T + rsComDetail.Fields("OPAMT").Value
				OPAMT_BT = OPAMT_BT + rsComDetail.Fields("OPAMT").Value
			End If
			
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 3, rsComDetail.Fields("INQTY").Value)
			INQTY_T = INQTY_T + rsComDetail.Fields("INQTY").Value
			INQTY_BT = INQTY_BT + rsComDetail.Fields("INQTY").Value
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 4, Format(rsComDetail.Fields("INAMT").Value, "########0.00"))
			INAMT_T = INAMT_T + rsComDetail.Fields("INAMT").Value
			INAMT_BT = INAMT_BT + rsComDetail.Fields("INAMT").Value
			
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 5, rsComDetail.Fields("OUTQTY").Value)
			OUTQTY_T = OUTQTY_T + rsComDetail.Fields("OUTQTY").Value
			OUTQTY_BT = OUTQTY_BT + rsComDetail.Fields("OUTQTY").Value
			
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 6, Format(rsComDetail.Fields("OUTAMT").Value, "########0.00"))
			OUTAMT_T = OUTAMT_T + rsComDetail.Fields("OUTAMT").Value
			OUTAMT_BT = OUTAMT_BT + rsComDetail.Fields("OUTAMT").Value
			
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 7, rsComDetail.Fields("CLOSINGQTY").Value)
			CLOSINGQTY_T = CLOSINGQTY_T + rsComDetail.Fields("CLOSINGQTY").Value
			CLOSINGQTY_BT = CLOSINGQTY_BT + rsComDetail.Fields("CLOSINGQTY").Value
			If Not IsDbNull(rsComDetail.Fields("CLOSINGAMT").Value) Then
				myform.MSHFlexGrid1.set_TextMatrix(rowCount, 8, Format(rsComDetail.Fields("CLOSINGAMT").Value, "########0.00"))
				CLOSINGAMT_T = CLOSINGAMT_T + rsComDetail.Fields("CLOSINGAMT").Value
				CLOSINGAMT_BT = CLOSINGAMT_BT + rsComDetail.Fields("CLOSINGAMT").Value
			End If
			rowCount = rowCount + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			rsComDetail.MoveNext()
		Loop 
		' The last group's subtotal is written here, because a group's total is otherwise written
		' only when the next group begins. It goes into the spare row, so no row is added.
		If (Counter > 1) Then
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 0
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 0, "TOTAL : " & Counter)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 1
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 1, OPQTY_BT)
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 2
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 2, Format(Val(OPAMT_BT), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 3
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 3, INQTY_BT)
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 4
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 4, Format(Val(INAMT_BT), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 5
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 5, OUTQTY_BT)
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 6
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 6, Format(Val(OUTAMT_BT), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 7
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 7, CLOSINGQTY_BT)
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 8
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 8, Format(Val(CLOSINGAMT_BT), "########0.00"))
			
		End If
		' The recordset can be closed before the grand total is written, because all totals and
		' the record count are already held in variables.
		If Not IsNothing(rsComDetail) Then
			If rsComDetail.State = 1 Then
				rsComDetail.Close()
			End If
			rsComDetail = Nothing
		End If
		If rowCountOffset > 1 Then
			' Moves past the row that may hold the last subtotal. If the last group had a single
			' record, that row stays blank.
			rowCount = rowCount + 1
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			For CntX = 0 To 8
				myform.MSHFlexGrid1.Row = rowCount
				myform.MSHFlexGrid1.col = CntX
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
			Next 
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 0
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			' The count is all detail records taken from RecordCount, not the number of groups.
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 0, "GRAND TOTAL : " & recordcount)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 1
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 1, OPQTY_T)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 2
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 2, Format(Val(OPAMT_T), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 3
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 3, INQTY_T)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 4
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 4, Format(Val(INAMT_T), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 5
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 5, OUTQTY_T)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 6
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 6, Format(Val(OUTAMT_T), "########0.00"))
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 7
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 7, CLOSINGQTY_T)
			
			myform.MSHFlexGrid1.row = rowCount
			myform.MSHFlexGrid1.col = 8
			myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
			myform.MSHFlexGrid1.set_TextMatrix(rowCount, 8, Format(Val(CLOSINGAMT_T), "########0.00"))
		End If
		pmsCloseProcess(ProcSegmentCntId)
		' Only the first 200 characters of the period label are logged.
		WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		mConnection.Close()
		rsComDetail = Nothing
		GC.Collect()
	End Sub
End Class
