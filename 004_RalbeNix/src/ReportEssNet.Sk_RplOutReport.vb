Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class ReportEssNet

	Public Sub Sk_RplOutReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TName As Object, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal S_RT As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		On Error Resume Next
		Dim MyErr As New clsPmsErrorLog
		Dim cn As ADODB.Connection = New ADODB.Connection
		cn.Open(constring)
		Dim RowCtr As Long
		Dim RecCount, Prodtotal, CurrId, TypeTotalin, TypeTotalinAmt, TypeTotalOut, TypeTotalOutAmt, TotalIn, TotalInAmt, TotalRepQty, TotalAmt As Double
		Dim SQL2, SQL1, SB, SC, SQ, SA, SQ1, SQ2, SQ3, MyType, PrevType, PrevProd, MProduct As String
		Dim Counter, Row, MaxRows, I, Pos, TotalRows As Integer
		Dim TotalInQty, TotalInAmount, TotalOutQty, TotalOutAmount As Double
		Dim TypeTotalE, TypeTotalEAmt, TypeTotalF, TypeTotalFAmt As Double
		Dim TotalPinQty, TotalPinAmount As Double
		Dim TotalTransOutQty, TotalTransOutAmount As Double
		Dim TotalRepInQty, TotalRepInAmount, TotalRepOutQty, TotalRepOutAmount As Double


		Dim rs As New ADODB.Recordset
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, System.Drawing.FontStyle.Bold)
		myform.Text = "|| Breakage/Expiry, Rpl/Breakage Reconcilation ||"
		myform.Label3.Text = "Rpl-Breakage Reconcilation Breakage-Expiry From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
		With myform
			If P_RT = 1 Then
				If S_RT = 1 Then
					SB = "SELECT 'B' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'B' Group By Party.Pname ,Product.Pname"
					SC = "SELECT 'E' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'E' Group By Party.Pname ,Product.Pname"
					SA = "SELECT 'F' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'F' Group By Party.Pname ,Product.Pname"
					SQ1 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(replaceoutdetail.quantity) As Qty, Sum(replaceoutdetail.quantity * replaceoutdetail.rate - replaceoutdetail.discount) AS Amt FROM (((replaceout LEFT JOIN replaceoutdetail ON replaceout.invno = replaceoutdetail.invno) LEFT JOIN product ON replaceoutdetail.pno1 = product.pno1) LEFT JOIN party ON replaceout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY party.pname, product.pname"
					SQ2 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(Saledetail.repqty) As Qty, Sum(Saledetail.repqty * Saledetail.rate - Saledetail.discount) AS Amt FROM (((Sale LEFT JOIN Saledetail ON Sale.invno = Saledetail.invno) LEFT JOIN product ON Saledetail.pno1 = product.pno1) LEFT JOIN party ON Sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Saledetail.repqty) > '0' GROUP BY party.pname, product.pname"
					SQ3 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.repqty * Transferoutdetail.rate - Transferoutdetail.discount) AS Amt FROM (((Transferout LEFT JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON Transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Transferoutdetail.repqty) > '0' GROUP BY party.pname, product.pname"

				Else
					SB = "SELECT 'B' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'B' Group By Party.Pname ,Product.Pname"
					SC = "SELECT 'E' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'E' Group By Party.Pname ,Product.Pname"
					SA = "SELECT 'F' As Type1,party.pname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE party.pname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'F' Group By Party.Pname ,Product.Pname"
					SQ1 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(replaceoutdetail.quantity) As Qty, Sum(replaceoutdetail.quantity * replaceoutdetail.mrp - replaceoutdetail.discount) AS Amt FROM (((replaceout LEFT JOIN replaceoutdetail ON replaceout.invno = replaceoutdetail.invno) LEFT JOIN product ON replaceoutdetail.pno1 = product.pno1) LEFT JOIN party ON replaceout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY party.pname, product.pname"
					SQ2 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(Saledetail.repqty) As Qty, Sum(Saledetail.repqty * Saledetail.mrp - Saledetail.discount) AS Amt FROM (((Sale LEFT JOIN Saledetail ON Sale.invno = Saledetail.invno) LEFT JOIN product ON Saledetail.pno1 = product.pno1) LEFT JOIN party ON Sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Saledetail.repqty) > '0' GROUP BY party.pname, product.pname"
					SQ3 = "SELECT 'O' As Type1,party.pname As Type, product.pname As Product, Sum(Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.repqty * Transferoutdetail.mrp - Transferoutdetail.discount) AS Amt FROM (((Transferout LEFT JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON Transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where party.pname In (" & P_TName & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Transferoutdetail.repqty) > '0' GROUP BY party.pname, product.pname"
				End If
			Else
				If S_RT = 1 Then
					SB = "SELECT 'B' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'B' Group By district.districtname ,Product.Pname"
					SC = "SELECT 'E' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'E' Group By district.districtname ,Product.Pname"
					SA = "SELECT 'F' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.rate1 - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'F' Group By district.districtname ,Product.Pname"
					SQ1 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(replaceoutdetail.quantity) As Qty, Sum(replaceoutdetail.quantity * replaceoutdetail.rate - replaceoutdetail.discount) AS Amt FROM (((replaceout LEFT JOIN replaceoutdetail ON replaceout.invno = replaceoutdetail.invno) LEFT JOIN product ON replaceoutdetail.pno1 = product.pno1) LEFT JOIN party ON replaceout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY district.districtname, product.pname"
					SQ2 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(Saledetail.repqty) As Qty, Sum(Saledetail.repqty * Saledetail.rate - Saledetail.discount) AS Amt FROM (((Sale LEFT JOIN Saledetail ON Sale.invno = Saledetail.invno) LEFT JOIN product ON Saledetail.pno1 = product.pno1) LEFT JOIN party ON Sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Saledetail.repqty) > '0' GROUP BY district.districtname, product.pname"
					SQ3 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.repqty * Transferoutdetail.rate - Transferoutdetail.discount) AS Amt FROM (((Transferout LEFT JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON Transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Transferoutdetail.repqty) > '0' GROUP BY district.districtname, product.pname"
				Else
					SB = "SELECT 'B' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'B' Group By district.districtname ,Product.Pname"
					SC = "SELECT 'E' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'E' Group By district.districtname ,Product.Pname"
					SA = "SELECT 'F' As Type1,district.districtname As Type,Product.Pname As Product, Sum(replaceindetail.quantity) As Qty, Sum(replaceindetail.quantity * replaceindetail.mrp - replaceindetail.discount) As Amt FROM (((replacein LEFT JOIN replaceindetail ON replacein.creditno = replaceindetail.creditno) LEFT JOIN product ON replaceindetail.pno1 = product.pno1) LEFT JOIN party ON replacein.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno WHERE district.districtname In (" & P_TName & ") And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And replaceindetail.status = 'F' Group By district.districtname ,Product.Pname"
					SQ1 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(replaceoutdetail.quantity) As Qty, Sum(replaceoutdetail.quantity * replaceoutdetail.mrp - replaceoutdetail.discount) AS Amt FROM (((replaceout LEFT JOIN replaceoutdetail ON replaceout.invno = replaceoutdetail.invno) LEFT JOIN product ON replaceoutdetail.pno1 = product.pno1) LEFT JOIN party ON replaceout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY district.districtname, product.pname"
					SQ2 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(Saledetail.repqty) As Qty, Sum(Saledetail.repqty * Saledetail.mrp - Saledetail.discount) AS Amt FROM (((Sale LEFT JOIN Saledetail ON Sale.invno = Saledetail.invno) LEFT JOIN product ON Saledetail.pno1 = product.pno1) LEFT JOIN party ON Sale.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Saledetail.repqty) > '0' GROUP BY district.districtname, product.pname"
					SQ3 = "SELECT 'O' As Type1,district.districtname As Type, product.pname As Product, Sum(Transferoutdetail.repqty) As Qty, Sum(Transferoutdetail.repqty * Transferoutdetail.mrp - Transferoutdetail.discount) AS Amt FROM (((Transferout LEFT JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON Transferout.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno Where district.districtname In (" & P_TName & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And VAl(Transferoutdetail.repqty) > '0' GROUP BY district.districtname, product.pname"
				End If
			End If

			If P_RTYPE = 1 Then
				SQ = SB & " UNION ALL " & SC & " UNION ALL " & SA & " UNION ALL " & SQ1 & " UNION ALL " & SQ2 & " Order By Type,Product,Type1"
			ElseIf P_RTYPE = 2 Then
				SQ = SB & " UNION ALL " & SC & " UNION ALL " & SA & " UNION ALL " & SQ1 & " UNION ALL " & SQ3 & " Order By Type,Product,Type1"
			ElseIf P_RTYPE = 3 Then
				SQ = SB & " UNION ALL " & SC & " UNION ALL " & SA & " UNION ALL " & SQ1 & " UNION ALL " & SQ2 & " UNION ALL " & SQ3 & " Order By Type,Product,Type1"
			End If

			myform.MSHFlexGrid1.Clear()
			myform.MSHFlexGrid1.Rows = 2
			myform.MSHFlexGrid1.set_Cols(10)
			If P_RT = 1 Then
				myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT")
			Else
				myform.MSHFlexGrid1.set_TextMatrix(0, 0, "HQtr / PRODUCT")
			End If
			myform.MSHFlexGrid1.set_ColWidth(0, 3000)
			myform.MSHFlexGrid1.set_ColAlignment(0, 1)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

			myform.MSHFlexGrid1.set_TextMatrix(0, 1, "IN(B)")
			myform.MSHFlexGrid1.set_ColWidth(1, 1000)
			myform.MSHFlexGrid1.set_ColAlignment(1, 1)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

			myform.MSHFlexGrid1.set_TextMatrix(0, 2, "IN(E)")
			myform.MSHFlexGrid1.set_ColWidth(2, 1000)
			myform.MSHFlexGrid1.set_ColAlignment(2, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 3, "IN(S)")
			myform.MSHFlexGrid1.set_ColWidth(3, 1000)
			myform.MSHFlexGrid1.set_ColAlignment(3, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 4, "TOTAL IN")
			myform.MSHFlexGrid1.set_ColWidth(4, 1200)
			myform.MSHFlexGrid1.set_ColAlignment(4, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 5, "TOTAL IN AMT")
			myform.MSHFlexGrid1.set_ColWidth(5, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(5, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 6, "OUT QTY")
			myform.MSHFlexGrid1.set_ColWidth(6, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(6, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 7, "OUT AMT")
			myform.MSHFlexGrid1.set_ColWidth(7, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(7, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 8, "DIFF(OUT-IN)")
			myform.MSHFlexGrid1.set_ColWidth(8, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(8, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

			myform.MSHFlexGrid1.set_TextMatrix(0, 9, "DIFF AMT")
			myform.MSHFlexGrid1.set_ColWidth(9, 1500)
			myform.MSHFlexGrid1.set_ColAlignment(9, 7)
			myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)


			myform.MSHFlexGrid1.Rows = Counter + 1
			Counter = Counter + 1

			rs = Nothing
			rs = New ADODB.Recordset
			rs.Open(SQ, cn, CursorTypeEnum.adOpenStatic)
			RecCount = rs.RecordCount
			If RecCount > 0 Then

				Do While Not rs.EOF
					I = rs.AbsolutePosition
					RowCtr = I
					SQL2 = "Rpl/Breakage Reconcilation, Breakage/Expiry From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
					If Val(RowCtr) = 1 Then
						MaxRows = pmsSetProcess("Please Wait !!! Preparing Report.....", SQL2)
					Else
						If pmsProcessStatus(MaxRows, "") Then
							rs.Close()
							cn.Close()
							Exit Sub
						End If
					End If

					SQL1 = "Gathering Information....."
					MyType = rs.Fields("Type").Value
					If MyType <> PrevType Then
						If Row > 1 Then
							Counter = myform.MSHFlexGrid1.Rows
							myform.MSHFlexGrid1.Rows = Counter + 1

							With myform.mshflexgrid1
								.row = Counter
								.col = 0
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 0, "TOTAL : ")
								.row = Counter
								.col = 1
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 1, Val(TypeTotalin))
								.row = Counter
								.col = 2
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 2, Val(TypeTotalE))
								.row = Counter
								.col = 3
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 3, Val(TypeTotalF))
								.row = Counter
								.col = 4
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 4, Val(TotalIn))
								.row = Counter
								.col = 5
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 5, VB.Format(Val(TotalInAmt), "########0.00"))
								.row = Counter
								.col = 6
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 6, Val(TypeTotalOut))
								.row = Counter
								.col = 7
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 7, VB.Format(Val(TypeTotalOutAmt), "########0.00"))
								.row = Counter
								.col = 8
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 8, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 6)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 4)))
								.row = Counter
								.col = 9
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 5)))
								.row = Counter
								.col = 9
								.cellfontbold = True
								myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 9)), "########0.00"))

							End With
						End If
						If Row > 0 Then

							Counter = myform.MSHFlexGrid1.Rows


						End If

						myform.MSHFlexGrid1.Rows = Counter + 1
						Counter = myform.MSHFlexGrid1.Rows
						myform.MSHFlexGrid1.Rows = Counter + 1
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 0, rs.Fields("Type").Value)
						myform.MSHFlexGrid1.Row = Counter
						myform.MSHFlexGrid1.Col = 0
						myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
						TotalRows = TotalRows + 1
						Row = 0
						TypeTotalin = 0
						TypeTotalinAmt = 0
						TypeTotalE = 0
						TypeTotalEAmt = 0
						TypeTotalF = 0
						TypeTotalFAmt = 0
						TotalIn = 0
						TotalInAmt = 0
						TypeTotalOut = 0
						TypeTotalOutAmt = 0
					End If
					PrevType = rs.Fields("Type").Value
					MProduct = rs.Fields("Product").Value
					If MProduct <> PrevProd Then
						Counter = myform.MSHFlexGrid1.Rows
						myform.MSHFlexGrid1.Rows = Counter + 1
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 0, rs.Fields("Product").Value)
						Row = Row + 1
						TotalInQty = 0
						TotalInAmount = 0
						TotalOutQty = 0
						TotalOutAmount = 0
						TotalRepQty = 0
						TotalAmt = 0
						For Pos = 1 To myform.MSHFlexGrid1.get_Cols - 1
							myform.MSHFlexGrid1.set_TextMatrix(Counter, Pos, 0)
						Next Pos
					End If
					PrevProd = rs.Fields("Product").Value

					If Not IsDBNull(rs.Fields("Qty").Value) AndAlso CStr(rs.Fields("Qty").Value).ToString <> "" Then
						TotalRepQty = CDbl(rs.Fields("Qty").Value)
					Else
						TotalRepQty = 0
					End If

					If Not IsDBNull(rs.Fields("Amt").Value) AndAlso CStr(rs.Fields("Amt").Value).ToString <> "" Then
						TotalAmt = CDbl(rs.Fields("Amt").Value)
					Else
						TotalAmt = 0
					End If

					If rs.Fields("Type1").Value = "B" Then

						myform.MSHFlexGrid1.set_TextMatrix(Counter, 1, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 1)) + Val(TotalRepQty))
						TotalInQty = Val(TotalInQty) + Val(TotalRepQty)
						TotalInAmount = Val(TotalInAmount) + Val(TotalAmt)
						TypeTotalin = Val(TypeTotalin) + Val(TotalRepQty)
						TypeTotalinAmt = Val(TypeTotalinAmt) + Val(TotalAmt)
						TotalRepOutQty = Val(TotalRepOutQty) + Val(TotalRepQty)
						TotalRepOutAmount = Val(TotalRepOutAmount) + Val(TotalAmt)
						TotalIn = Val(TotalIn) + Val(TotalRepQty)
						TotalInAmt = Val(TotalInAmt) + Val(TotalAmt)
						Prodtotal = Val(Prodtotal) + Val(TotalRepQty)
						CurrId = Val(CurrId) + Val(TotalAmt)

					ElseIf rs.Fields("Type1").Value = "E" Then

						myform.MSHFlexGrid1.set_TextMatrix(Counter, 2, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 2)) + Val(TotalRepQty))
						TotalInQty = Val(TotalInQty) + Val(TotalRepQty)
						TotalInAmount = Val(TotalInAmount) + Val(TotalAmt)
						TypeTotalE = Val(TypeTotalE) + Val(TotalRepQty)
						TypeTotalEAmt = Val(TypeTotalEAmt) + Val(TotalAmt)
						TotalRepInQty = Val(TotalRepInQty) + Val(TotalRepQty)
						TotalRepInAmount = Val(TotalRepInAmount) + Val(TotalAmt)
						TotalIn = Val(TotalIn) + Val(TotalRepQty)
						TotalInAmt = Val(TotalInAmt) + Val(TotalAmt)
						Prodtotal = Val(Prodtotal) + Val(TotalRepQty)
						CurrId = Val(CurrId) + Val(TotalAmt)
					ElseIf rs.Fields("Type1").Value = "F" Then

						myform.MSHFlexGrid1.set_TextMatrix(Counter, 3, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 3) + Val(TotalRepQty)))
						TotalInQty = Val(TotalInQty) + Val(TotalRepQty)
						TotalInAmount = Val(TotalInAmount) + Val(TotalAmt)
						TypeTotalF = Val(TypeTotalF) + Val(TotalRepQty)
						TypeTotalFAmt = Val(TypeTotalFAmt) + Val(TotalAmt)
						TotalPinQty = Val(TotalPinQty) + Val(TotalRepQty)
						TotalPinAmount = Val(TotalPinAmount) + Val(TotalAmt)
						TotalIn = Val(TotalIn) + Val(TotalRepQty)
						TotalInAmt = Val(TotalInAmt) + Val(TotalAmt)
						Prodtotal = Val(Prodtotal) + Val(TotalRepQty)
						CurrId = Val(CurrId) + Val(TotalAmt)
					ElseIf rs.Fields("Type1").Value = "O" Then

						myform.MSHFlexGrid1.set_TextMatrix(Counter, 6, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 6) + Val(TotalRepQty)))
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 7, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7) + Val(TotalAmt)))
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 7, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7)), "########0.00"))
						TotalOutQty = Val(TotalOutQty) + Val(TotalRepQty)
						TotalOutAmount = Val(TotalOutAmount) + Val(TotalAmt)
						TypeTotalOut = Val(TypeTotalOut) + Val(TotalRepQty)
						TypeTotalOutAmt = Val(TypeTotalOutAmt) + Val(TotalAmt)
						TotalTransOutQty = Val(TotalTransOutQty) + Val(TotalRepQty)
						TotalTransOutAmount = Val(TotalTransOutAmount) + Val(TotalAmt)

					End If

					myform.MSHFlexGrid1.set_TextMatrix(Counter, 4, Val(TotalInQty))
					myform.MSHFlexGrid1.set_TextMatrix(Counter, 5, VB.Format(Val(TotalInAmount), "########0.00"))

					myform.MSHFlexGrid1.set_TextMatrix(Counter, 8, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 6) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 4))))
					myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 5))))
					myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 9)), "########0.00"))

					rs.MoveNext()
				Loop
				If Row > 1 Then
					Counter = myform.MSHFlexGrid1.Rows
					myform.MSHFlexGrid1.Rows = Counter + 1
					With myform.mshflexgrid1
						.row = Counter
						.col = 0
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 0, "TOTAL : ")
						.row = Counter
						.col = 1
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 1, Val(TypeTotalin))
						.row = Counter
						.col = 2
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 2, Val(TypeTotalE))
						.row = Counter
						.col = 3
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 3, Val(TypeTotalF))
						.row = Counter
						.col = 4
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 4, Val(TotalIn))
						.row = Counter
						.col = 5
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 5, VB.Format(Val(TotalInAmt), "########0.00"))
						.row = Counter
						.col = 6
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 6, Val(TypeTotalOut))
						.row = Counter
						.col = 7
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 7, VB.Format(Val(TypeTotalOutAmt), "########0.00"))
						.row = Counter
						.col = 8
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 8, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 6)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 4)))
						.row = Counter
						.col = 9
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 5)))
						.row = Counter
						.col = 9
						.cellfontbold = True
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 9)), "########0.00"))

					End With
				End If
				If TotalRows > 1 Then
					Counter = myform.MSHFlexGrid1.Rows
					myform.MSHFlexGrid1.Rows = Counter + 1
					Counter = myform.MSHFlexGrid1.Rows
					myform.MSHFlexGrid1.Rows = Counter + 1
					With myform.mshflexgrid1
						.row = Counter
						.col = 0
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 0, "GRAND TOTAL : ")

						.row = Counter
						.col = 1
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 1, Val(TotalRepOutQty))

						.row = Counter
						.col = 2
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 2, Val(TotalRepInQty))

						.row = Counter
						.col = 3
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 3, Val(TotalPinQty))

						.row = Counter
						.col = 4
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 4, Val(Prodtotal))

						.row = Counter
						.col = 5
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 5, VB.Format(Val(CurrId), "########0.00"))

						.row = Counter
						.col = 6
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 6, Val(TotalTransOutQty))

						.row = Counter
						.col = 7
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 7, VB.Format(Val(TotalTransOutAmount), "########0.00"))

						.row = Counter
						.col = 8
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 8, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 6)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 4)))

						.row = Counter
						.col = 9
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 7)) - Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 5)))

						.row = Counter
						.col = 9
						.cellbackcolor = System.Drawing.Color.Yellow
						myform.MSHFlexGrid1.set_TextMatrix(Counter, 9, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(Counter, 9)), "########0.00"))
					End With
				End If
			End If

			If Not IsNothing(rs) Then
				If rs.State = 1 Then rs.Close()
			End If


			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			myform.MSHFlexGrid1.FixedRows = 1
			myform.MSHFlexGrid1.Row = 1
			myform.MSHFlexGrid1.Col = 1


			pmsCloseProcess(MaxRows)
			WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)

			If letterformat = 0 Then
				myform.Show()
			Else
				myform.Hide()
			End If

		End With
		cn.Close()
		rs = Nothing
		GC.Collect()
	End Sub
End Class
