Option Strict Off
Option Explicit On
Imports ADODB
Imports vb = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.Compatibility
Imports DateFormatDll.DateFormatClass
Partial Module Module2
	
	''' <summary>
	''' Returns an empty string when nothing blocks changes to the document P_BillNo of kind P_Type.
	''' Otherwise it returns a message naming the document it was adjusted in. P_Type runs from 1 to
	''' 9, as labelled on each branch. Any other value leaves the query empty, so the open fails and
	''' the result is empty. P_Con must already be open, and this function does not close it.
	''' </summary>
	Public Function BillAdjDetailCheck(ByRef P_BillNo As Object, ByRef P_Type As Integer, ByRef P_Con As ADODB.Connection) As Object
		' Errors never stop this function. A failing statement is skipped and the next one runs.
		' If the query cannot be opened, reading RecordCount fails and P_SLNo stays unset, so the
		' loop is skipped and the caller gets an empty string. That is the same answer as for a
		' document with no adjustments.
		On Error Resume Next
		
		' An empty result means not adjusted. It stays empty unless a blocking row is found.
		BillAdjDetailCheck = ""
		' Doubles any single quote so the number can sit inside the quoted literals of every query
		' below. Appending "" turns a Nothing value into text before the replace.
		Dim P_BillNoSql As String = Replace(P_BillNo & "", "'", "''")
		Dim P_BillAmt, P_PaidAmt, P_BillDueAmt, P_InvDate, P_BillNoToShow, P_MDate, P_AdjUnionQuery As Object
		Dim P_SQLStr, P_SLNo As Object
		Dim P_TotalPaidAmtLastMnth, P_TotalPaidAmtCureentMnth As Object
		Dim P_BillToShow, P_Bill1, P_Bill2, P_Bill3, P_Bill4, P_Bill5, P_Bill6 As Object
		Dim P_Bill7, P_Bill8, P_Bill9, P_Bill10, P_Bill11, P_Bill12, P_Bill13 As Object
		If P_Type = 1 Then 'FOR SALE
			P_Bill1 = "SELECT '' As Invno," & "Sale.Invdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Sale.Gross As Gross," & "Sale.Invdate As mdate" & " FROM sale Where Sale.Invno = '" & P_BillNoSql & "'"
			
			' The prefixes 'CDT-', 'MRT-', 'JRN-' and so on mark which table a row came from. They
			' are added in SQL, so the message shows the prefixed number.
			P_Bill3 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Sale.Gross As Gross," & "Sale.Invdate As mdate" & " FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'MRT-' + Moneydetail.Mno As Invno," & "Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Sale.Gross As Gross," & "Sale.Invdate As mdate" & " FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno Where adjustvalue.type = (11) And Sale.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			
			P_Bill5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno," & "Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Sale.Gross As Gross," & "Sale.Invdate As mdate" & " FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN moneydetail ON adjustvalue.Fromno = Moneydetail.mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Sale.Gross As Gross," & "Sale.Invdate As mdate" & " FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & P_BillNoSql & "' And Journaldetail.Cramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
			' FromWhere decides which rows block a sale. Credit-note rows carry a literal '0', so
			' they always block. Receipt rows carry the receipt's own [Money].fromWhere, so they
			' block unless it is 1. Every SELECT in a UNION must list the same columns in the same
			' order, with FromWhere second here.
			P_Bill3 = "SELECT 'CDT-' + Credit.Creditno As Invno,'0' as FRomWhere, " & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt" & " FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno,[Money].fromWhere as FRomWhere, " & " Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt" & " FROM ((sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN moneydetail ON adjustvalue.Fromno = Moneydetail.mno) Inner Join [Money] on moneydetail.mno = [money].mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			' UNION drops rows that are equal in every column. Two adjustments from the same
			' document for the same amount and date therefore count once.
			P_AdjUnionQuery = "" & P_Bill3 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 2 Then 'FOR TRANSFER OUT
			P_Bill1 = "SELECT '' As Invno," & "Transferout.Invdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM Transferout Where Transferout.Invno = '" & P_BillNoSql & "'"
			
			P_Bill2 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN credit ON adjustvalue.tono = credit.creditno Where adjustvalue.type = (31) And Transferout.Invno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'MRT-' + Moneydetail.Mno As Invno," & "Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno Where adjustvalue.type = (32) And Transferout.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			
			P_Bill5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno," & "Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Moneydetail ON adjustvalue.Fromno = Moneydetail.mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferout.Gross As Gross," & "Transferout.Invdate As mdate" & " FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & P_BillNoSql & "' And Journaldetail.Cramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & "  UNION " & P_Bill6 & ""
			
			' The transfer-out branch compares FromWhere with 2. The credit-note rows carry '0'
			' and always block. Receipt rows block unless [Money].fromWhere is 2.
			P_Bill3 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "'0' as FRomWhere, " & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt" & " FROM (transferout INNER JOIN adjustvalue ON transferout.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And transferout.Invno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno," & "[Money].fromWhere as FRomWhere, " & " Moneydetail.mdate As Invdate," & "Moneydetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt" & " FROM ((transferout INNER JOIN adjustvalue ON transferout.invno = adjustvalue.Tono) INNER JOIN moneydetail ON adjustvalue.Fromno = Moneydetail.mno) Inner Join [Money] on moneydetail.mno = [money].mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And transferout.Invno = '" & P_BillNoSql & "' And Moneydetail.Cramount > (0)"
			P_AdjUnionQuery = "" & P_Bill3 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 3 Then 'FOR CREDIT
			P_Bill1 = "SELECT '' As Invno," & "Credit.Creditdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM Credit Where Credit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill2 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno Where adjustvalue.type = (1) And Credit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Credit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno Where adjustvalue.type = (31) And Credit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Credit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'CreditNote' And Credit.Creditno = '" & P_BillNoSql & "' And Journaldetail.dramount > (0)"
			
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & "  UNION " & P_Bill6 & ""
			
			' FromWhere is the last column in each SELECT here. Rows where the sale or transfer
			' out is matched on Fromno (types 1 and 31) carry '0' and block. Rows where the credit
			' note is matched on Fromno (type 3) carry '1' and do not block.
			P_Bill2 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate,'0' as FromWhere" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno Where adjustvalue.type = (1) And Credit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate,'1' as FromWhere" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Credit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate, '0' as FromWhere" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno Where adjustvalue.type = (31) And Credit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Credit.Gross As Gross," & "Credit.Creditdate As mdate, '1' as FromWhere" & " FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Credit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			P_AdjUnionQuery = "" & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 4 Then 'FOR MONEY RECIEPT
			P_Bill1 = "SELECT '' As Invno," & "[Money].mdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM [Money] Where [Money].mno = '" & P_BillNoSql & "' And moneydetail.cramount > (0)" 'Variable Redeem Note
			
			' Only credit-side detail lines of the receipt (Cramount > 0) can produce rows, so its
			' debit-side lines never count as adjustments.
			P_Bill2 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno Where adjustvalue.type = (11) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill4 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno Where adjustvalue.type = (32) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill6 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno," & "Openingbalance.date As Invdate," & "Openingbalance.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate" & " FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.Fromno = moneydetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Distribution' And adjustvalue.type = (15) And adjustvalue.Totype = 'Opening' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
			' Rows where the receipt is matched on Tono (types 11 and 32) carry a literal '1'.
			' Because the type 4 branch treats any non-zero value as blocking, these always block.
			' Rows where the receipt is matched on Fromno carry [Money].fromwhere: 0 passes, 8
			' gives the bill-collection message, and anything else blocks.
			P_Bill2 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate,'1' as FromWhere" & " FROM ((moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno)" & " Inner Join [Money] on moneydetail.mno = [Money].mno Where adjustvalue.type = (11) And Moneydetail.Cramount > (0)" & " And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate,[Money].fromwhere as FromWhere" & " FROM ((moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono)" & " Inner Join [Money] on moneydetail.mno=[Money].mno " & " Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate,'1' as FromWhere" & " FROM ((moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno)" & " Inner Join [Money] on moneydetail.mno = [money].mno Where adjustvalue.type = (32) And Moneydetail.Cramount > (0)" & " And Moneydetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Moneydetail.Cramount As Gross," & "[Money].mdate As mdate,[Money].fromwhere as FromWhere" & " FROM ((moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono)" & " Inner Join [Money] on moneydetail.mno = [Money].mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Moneydetail.Cramount > (0)" & " And Moneydetail.mno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			P_AdjUnionQuery = "" & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 5 Then 'FOR JOURNAL
			P_Bill1 = "SELECT '' As Invno," & "Journal.mdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Journaldetail.Cramount As Gross," & "Journal.mdate As mdate" & " FROM Journal Where Journal.mno = '" & P_BillNoSql & "' And Journaldetail.cramount > (0)"
			
			P_Bill2 = "SELECT 'SALE-' + Sale.Invno As Invno," & "Sale.Invdate As Invdate," & "Sale.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.cramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'TOUT-' + Transferout.Invno As Invno," & "Transferout.Invdate As Invdate," & "Transferout.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.cramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill4 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.cramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			' Both 'opening' and 'openingCR' adjustments are matched here. A document adjusted
			' against either kind of opening entry is listed.
			P_Bill5 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno," & "Openingbalance.date As Invdate," & "Openingbalance.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.cramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono Where Journaldetail.Cramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno," & "Journaldetail_1.mdate As Invdate," & "Journaldetail_1.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.cramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And Journaldetail_1.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill7 = "SELECT 'PUR-' + Purchase.Sno As Invno," & "Purchase.Sdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.dramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & P_BillNoSql & "'"
			P_Bill8 = "SELECT 'TIN-' + Transferin.Sno As Invno," & "Transferin.Sdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.dramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill9 = "SELECT 'CDT-' + Credit.Creditno As Invno," & "Credit.Creditdate As Invdate," & "Credit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.dramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono Where Journaldetail.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill13 = "SELECT 'O-CDT-' + Openingbalance.no1 As Invno," & "Openingbalance.date As Invdate," & "Openingbalance.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.dramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono Where Journaldetail.dramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill10 = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno," & "Journaldetail_1.mdate As Invdate," & "Journaldetail_1.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Journaldetail.dramount As Gross," & "Journal.mdate As mdate" & " FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono Where Journaldetail.dramount > (0) And Journaldetail_1.cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & P_BillNoSql & "'"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & " UNION " & P_Bill7 & " UNION " & P_Bill8 & " UNION " & P_Bill9 & " UNION " & P_Bill13 & " UNION " & P_Bill10 & ""
			
		ElseIf P_Type = 6 Then 'FOR PURCHASE
			P_Bill1 = "SELECT '' As Invno," & "Purchase.Sdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Purchase.gross As Gross," & "Purchase.Sdate As mdate" & " FROM Purchase Where Purchase.Sno = '" & P_BillNoSql & "'"
			
			P_Bill2 = "SELECT 'DBT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno Where adjustvalue.type = (6) And Purchase.Sno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'CDT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno Where adjustvalue.type = (7) And Purchase.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill5 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & P_BillNoSql & "' And Journaldetail.dramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
			' Purchase rows block when FromWhere is not 1. The type 11 debit rows carry '0' and
			' always block. The type 6 debit rows and type 7 voucher rows carry '1' and pass. Type
			' 4 voucher rows block unless Voucher.Fromwhere is 1.
			P_Bill2 = "SELECT 'DBT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate,'1' As Fromwhere" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno Where adjustvalue.type = (6) And Purchase.Sno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'CDT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate,'0' as Fromwhere" & " FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate, '1' as Fromwhere" & " FROM ((Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno)" & " Inner Join Voucher On Voucherdetail.mno = Voucher.Mno Where adjustvalue.type = (7) And Purchase.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill5 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Purchase.Gross As Gross," & "Purchase.Sdate As mdate, Voucher.Fromwhere as Fromwhere" & " FROM ((Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno)" & " Inner Join Voucher on Voucherdetail.mno = Voucher.Mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			P_AdjUnionQuery = "" & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 7 Then 'FOR TransferIn
			P_Bill1 = "SELECT '' As Invno," & "Transferin.Sdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Transferin.gross As Gross," & "Transferin.Sdate As mdate" & " FROM Transferin Where Transferin.Sno = '" & P_BillNoSql & "'"
			
			P_Bill2 = "SELECT 'DBT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferin.Gross As Gross," & "Transferin.Sdate As mdate" & " FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno Where adjustvalue.type = (8) And Transferin.Sno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'CDT-' + Debit.Creditno As Invno," & "Debit.Creditdate As Invdate," & "Debit.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferin.Gross As Gross," & "Transferin.Sdate As mdate" & " FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferin.Gross As Gross," & "Transferin.Sdate As mdate" & " FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno Where adjustvalue.type = (9) And Transferin.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill5 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno," & "Voucherdetail.mdate As Invdate," & "Voucherdetail.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferin.Gross As Gross," & "Transferin.Sdate As mdate" & " FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Transferin.Gross As Gross," & "Transferin.Sdate As mdate" & " FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & P_BillNoSql & "' And Journaldetail.dramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
		ElseIf P_Type = 8 Then 'FOR DEBIT
			P_Bill1 = "SELECT '' As Invno," & "Debit.Creditdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Debit.gross As Gross," & "Debit.Creditdate As mdate" & " FROM Debit Where Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill2 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (6) And Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Debit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross,Debit.Creditdate As mdate As Gross" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (8) And Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill6 = "SELECT 'JRN-' + Journaldetail.Mno As Sno," & "Journaldetail.mdate As Sdate," & "'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'DebitNote' And Debit.Creditno = '" & P_BillNoSql & "' And Journaldetail.cramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
			' Rows where the debit note is matched on Tono (types 6 and 8) carry '0' and block.
			' Rows where it is matched on Fromno (type 11) carry '1' and pass.
			P_Bill2 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate,'0' as FromWhere" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (6) And Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate,'1' as FromWhere" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Debit.Creditno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross,Debit.Creditdate As mdate,'0' as FromWhere" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (8) And Debit.Creditno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Debit.Gross As Gross," & "Debit.Creditdate As mdate, '1' as FromWhere" & " FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Debit.Creditno = '" & P_BillNoSql & "'"
			P_AdjUnionQuery = "" & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & ""
			
		ElseIf P_Type = 9 Then 'FOR VOUCHER
			
			P_Bill1 = "SELECT '' As Invno," & "Voucher.mdate As Invdate," & "'0' As BillAmt," & "'0' As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucher.mdate As mdate" & " FROM Voucher Where Voucher.mno = '" & P_BillNoSql & "' And Voucherdetail.dramount > (0)"
			
			P_Bill2 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (7) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'" 'Variable Redeem Note
			
			P_Bill4 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (9) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill6 = "SELECT 'O-DIST-' + Openingbalance.no1 As Sno," & "Openingbalance.date As Sdate," & "'O-DIST-' + Openingbalance.no1 As Invno," & "Openingbalance.date As Invdate," & "Openingbalance.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Credit' And adjustvalue.type = (4) And adjustvalue.Totype = 'Opening' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill7 = "SELECT 'JRN-' + Journaldetail.Mno As Sno," & "Journaldetail.mdate As Sdate," & "'JRN-' + Journaldetail.Mno As Invno," & "Journaldetail.mdate As Invdate," & "Journaldetail.cramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'Journal' And Voucherdetail.mno = '" & P_BillNoSql & "' And Journaldetail.dramount > (0)"
			P_AdjUnionQuery = "" & P_Bill1 & " UNION " & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & " UNION " & P_Bill7 & ""
			
			' Rows where the voucher is matched on Tono (types 7 and 9) carry '1'. The type 9
			' branch blocks on any non-zero value, so these always block. The other rows carry
			' Voucher.FromWhere, and only 0 passes.
			P_Bill2 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate,'1' as Fromwhere" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (7) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill3 = "SELECT 'PUR-' + Purchase.Sno As Sno," & "Purchase.Sdate As Sdate," & "Purchase.Invno As Invno," & "Purchase.Invdate As Invdate," & "Purchase.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate, Voucher.FromWhere as Fromwhere" & " FROM ((Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono)" & " Inner Join Voucher on Voucherdetail.mno = Voucher.Mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill4 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate, '1' as FromWhere" & " FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (9) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill5 = "SELECT 'TIN-' + Transferin.Sno As Sno," & "Transferin.Sdate As Sdate," & "Transferin.Invno As Invno," & "Transferin.Invdate As Invdate," & "Transferin.Gross As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate, Voucher.Fromwhere as FromWhere" & " FROM ((Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono)" & " Inner Join Voucher on Voucherdetail.mno = Voucher.Mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			
			P_Bill6 = "SELECT 'O-DIST-' + Openingbalance.no1 As Sno," & "Openingbalance.date As Sdate," & "'O-DIST-' + Openingbalance.no1 As Invno," & "Openingbalance.date As Invdate," & "Openingbalance.dramount As BillAmt," & "adjustvalue.amount As PaidAmt," & "Voucherdetail.dramount As Gross," & "Voucherdetail.Mdate As mdate, Voucher.FromWhere as Fromwhere" & " FROM ((Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono)" & " Inner Join Voucher on Voucherdetail.mno = Voucher.Mno Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Credit' And adjustvalue.type = (4) And adjustvalue.Totype = 'Opening' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & P_BillNoSql & "'"
			P_AdjUnionQuery = "" & P_Bill2 & " UNION " & P_Bill3 & " UNION " & P_Bill4 & " UNION " & P_Bill5 & " UNION " & P_Bill6 & ""
			
		End If
		Dim P_RecFro As New ADODB.Recordset
		If P_Type < 8 Then
			' A static cursor is needed so that RecordCount returns the real row count. A
			' forward-only cursor reports -1, which would fail the > 0 test below and make every
			' document look unadjusted.
			P_RecFro.Open("" & P_AdjUnionQuery & " Order By Invdate,Invno", P_Con, ADODB.CursorTypeEnum.adOpenStatic) 'PMSDB
		Else
			' For types 8 and 9, the first SELECT in the union exposes Sno and Sdate. The ORDER BY
			' of a UNION must name columns of that first SELECT.
			P_RecFro.Open("" & P_AdjUnionQuery & " Order By Sdate,Sno", P_Con, ADODB.CursorTypeEnum.adOpenStatic) 'PMSDB
		End If
		P_SLNo = P_RecFro.RecordCount
		If P_SLNo > 0 Then
			P_BillToShow = "CREDIT INVOICE - "
			P_BillNoToShow = "                 "
			While Not P_RecFro.EOF
				' Empty fields fall back to empty text or "0.00" so that the formatting calls
				' below get a value.
				If P_RecFro.Fields("Invno").Value <> "" Then
					P_BillNoToShow = P_RecFro.Fields("Invno").Value
				Else
					P_BillNoToShow = ""
				End If
				If P_RecFro.Fields("Invdate").Value <> "" Then
					P_InvDate = VB6.Format(P_RecFro.Fields("Invdate").Value, "dd/mm/yy")
				Else
					P_InvDate = ""
				End If
				If P_RecFro.Fields("BillAmt").Value <> "" Then
					' Rounds to two decimals with no thousands separator, for example 1234.5
					' becomes "1234.50" and 0.004 becomes "0.00".
					P_BillAmt = VB6.Format(P_RecFro.Fields("BillAmt").Value, "########0.00")
				Else
					P_BillAmt = "0.00"
				End If
				If P_RecFro.Fields("PaidAmt").Value <> "" Then
					P_PaidAmt = VB6.Format(P_RecFro.Fields("PaidAmt").Value, "########0.00")
				Else
					P_PaidAmt = "0.00"
				End If
				If P_RecFro.Fields("Gross").Value <> "" Then
					P_BillDueAmt = VB6.Format(P_RecFro.Fields("Gross").Value, "########0.00")
				Else
					P_BillDueAmt = "0.00"
				End If
				If P_RecFro.Fields("Mdate").Value <> "" Then
					P_MDate = VB6.Format(P_RecFro.Fields("Mdate").Value, "dd/mm/yy")
				Else
					P_MDate = ""
				End If
				' Each blocking row overwrites the result, so the message names the last blocking
				' row in the ORDER BY order. For example, if blocking rows are dated on the 3rd
				' and the 20th of a month, the message names the one from the 20th. Types 5 and 7
				' have no branch here, so they always return an empty string. FromWhere arrives as
				' text such as '0' or '1'. With Option Strict Off, comparing it with a number
				' converts it to a number first.
				If P_Type = 1 Then
					If P_RecFro.Fields("fromwhere").Value <> 1 Then
						' The message uses the raw invdate field, not the dd/mm/yy text in
						' P_InvDate. Its date format therefore follows the machine's date
						' settings.
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 2 Then
					' Transfer out is the only type whose allowed FromWhere value is 2.
					If P_RecFro.Fields("fromwhere").Value <> 2 Then
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 3 Then
					' Credit notes block only on rows whose FromWhere is not 1. See the note on
					' the credit-note query.
					If P_RecFro.Fields("fromwhere").Value <> 1 Then
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 4 Then
					' Checked before the general rule, so a bill-collection receipt gets its own
					' message. A later blocking row in the same loop can still replace that
					' message with an "ADJUSTED IN" one.
					If P_RecFro.Fields("fromwhere").Value = 8 Then
						BillAdjDetailCheck = "From Bill Collection Entry Can't Modify  "
					ElseIf P_RecFro.Fields("fromwhere").Value <> 0 Then
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 9 Then
					' Vouchers pass only when FromWhere is 0. Both the literal '1' rows and a
					' non-zero Voucher.FromWhere block.
					If P_RecFro.Fields("fromwhere").Value <> 0 Then
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 6 Then
					' Purchases pass only on FromWhere 1. See the note on the purchase query.
					If P_RecFro.Fields("fromwhere").Value <> 1 Then
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("Invno").Value & " Dt. " & P_RecFro.Fields("invdate").Value
					End If
				ElseIf P_Type = 8 Then
					If P_RecFro.Fields("fromwhere").Value <> 1 Then
						' Type 8 reports the prefixed Sno and its Sdate. Type 9 reports the Invno
						' column, which in its rows holds the purchase's or transfer-in's own
						' Invno field rather than the prefixed number.
						BillAdjDetailCheck = "ADJUSTED IN  " & P_RecFro.Fields("sno").Value & " Dt. " & P_RecFro.Fields("sdate").Value
					End If
				End If
				' CDate turns the dd/mm/yy text back into a date. The test compares whole days, so
				' only a row dated the same day as this document goes to the first total, and
				' every other row goes to the second.
				If CDate(P_InvDate) = CDate(P_MDate) Then
					P_TotalPaidAmtCureentMnth = Val(P_TotalPaidAmtCureentMnth) + Val(P_PaidAmt)
				Else
					P_TotalPaidAmtLastMnth = Val(P_TotalPaidAmtLastMnth) + Val(P_PaidAmt)
				End If
				P_SLNo = P_SLNo + 1
				P_RecFro.MoveNext()
			End While
		End If
		' Only the recordset is closed here. The connection belongs to the caller and is left
		' open.
		P_RecFro.Close()
		'UPGRADE_WARNING: Couldn't resolve default property of object BillAdjDetailCheck. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		BillAdjDetailCheck = BillAdjDetailCheck
		' Keeps the normal path from running into the ERR_P lines.
		Exit Function
ERR_P:
		MsgBox(Err.Description)
		Resume Next
	End Function
End Module
