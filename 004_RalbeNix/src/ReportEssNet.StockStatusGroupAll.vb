Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Partial Public Class ReportEssNet
	
	Public Sub StockStatusGroupAll(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_group As String, ByVal P_Comp As String, ByVal P_batch As String, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As Object, ByVal letterformat As Integer)
		On Error Resume Next
		Dim g As clsPmsErrorLog
		g = New clsPmsErrorLog
		Dim xy As New ADODB.Connection
		xy.Open(constring, "", "", -1)
		Dim Srep, p, group, company, gi_company, pname, gr_group, gp_group, caseCT As String
		Dim gp_rec, fg, grantsrno, l, gr_sno, gp_sno, gr_comp, gt_sno As Integer
		Dim gp_qty2total, gt_noofcase, y2, gi_comp, gi_qty2total, gt_qty2total, gr_qty2total, gq_qty2, gp_noofcase As Double
		Dim MessageString As String
		Dim gi_rcount, checkincreament As Long
		Dim rs As ADODB.Recordset
		rs = New ADODB.Recordset

		If letterformat = 0 Then

			myform.Show()
		Else

			myform.Hide()

		End If

		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
		myform.text = "Stock Report Batch Wise Group Report"
		myform.Label3.text = "Batch Wise Group Stock Report"
		Srep = "Batch Wise Group Stock Report"

		With myform
			Dim heading(9) As String
			heading(1) = "NO"
			heading(2) = "GROUP / COMPANY / PRODUCT"
			heading(3) = "UNIT"
			heading(4) = "COMPANY NAME"
			heading(5) = CStr(BatchName(constring))
			heading(6) = "MFG DATE"
			heading(7) = "EXP DATE"
			heading(8) = "QTY"
			heading(9) = "CASES"
			.MSHFlexGrid1.Rows = 3
			.MSHFlexGrid1.set_Cols(9)
			.MSHFlexGrid1.FIXEDRows = 1
			For fg = 0 To 8
				.MSHFlexGrid1.set_TextMatrix(0, fg, heading(fg + 1))
			Next fg
			
			.MSHFlexGrid1.set_ColWidth(0, 1000)
			.MSHFlexGrid1.set_ColWidth(1, 3500)
			.MSHFlexGrid1.set_ColWidth(2, 1000)
			.MSHFlexGrid1.set_ColWidth(3, 2000)
			.MSHFlexGrid1.set_ColWidth(4, 1200)
			.MSHFlexGrid1.set_ColWidth(5, 1100)
			.MSHFlexGrid1.set_ColWidth(6, 1300)
			.MSHFlexGrid1.set_ColWidth(7, 1200)
			.MSHFlexGrid1.set_ColWidth(8, 1000)
			
			.MSHFlexGrid1.set_ColAlignment(0, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
			.MSHFlexGrid1.set_ColAlignment(1, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
			.MSHFlexGrid1.set_ColAlignment(2, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
			.MSHFlexGrid1.set_ColAlignment(3, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
			.MSHFlexGrid1.set_ColAlignment(4, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
			.MSHFlexGrid1.set_ColAlignment(5, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
			.MSHFlexGrid1.set_ColAlignment(6, 1)
			.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
			.MSHFlexGrid1.set_ColAlignment(7, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
			.MSHFlexGrid1.set_ColAlignment(8, 7)
			.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
		End With

		gp_rec = 2
		fg = 0
		p = "select stock.*,unit.unitname,product.pname,product.groupname,party.pname as companyname,product.noofcase as noofcase  from (( product LEFT JOIN stock  on stock.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode) left join unit on product.unit=unit.unitno where product.groupname in (" & P_group & ") and product.Company in (" & P_Comp & ") and stock.batchno in (" & P_batch & ") and stock.quantity>0 order by product.groupname,party.pname ,product.pname"
		rs = Nothing
		rs = New ADODB.Recordset
		rs.Open(p, xy, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified, -1)
		If rs.RecordCount > 0 Then
			rs.MoveFirst()
		End If
		While Not rs.EOF

			If letterformat = 0 Then
				gi_rcount = rs.RecordCount

				grantsrno = grantsrno + 1
				grantsrno = CInt(rs.AbsolutePosition)
				checkincreament = grantsrno
				If Val(checkincreament) = 1 Then
					l = pmsSetProcess("Please Wait !!! Preparing Report.....", Srep)
				Else
					If pmsProcessStatus(l, "") Then
						rs.Close()
						xy.Close()
						Exit Sub
					End If
				End If

				MessageString = "Gathering Information....."
			End If

			group = CStr(rs.Fields("groupname").Value)
			company = CStr(rs.Fields("companyname").Value)
			pname = CStr(rs.Fields("pname").Value)
			If LTrim(RTrim(pname)) <> LTrim(RTrim(gp_group)) Then
				If gp_sno > 1 Then
					myform.mshflexgrid1.row = gp_rec
					myform.mshflexgrid1.col = 6
					myform.mshflexgrid1.cellfontbold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 6, "TOTAL : " & CStr(gp_sno))
					myform.mshflexgrid1.row = gp_rec
					myform.mshflexgrid1.col = 7
					myform.mshflexgrid1.cellfontbold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gp_qty2total)
					gt_noofcase = 0
					gt_noofcase = gp_noofcase
					myform.mshflexgrid1.row = gp_rec
					myform.mshflexgrid1.col = 8

					myform.mshflexgrid1.cellfontbold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 8, CaseConv(gt_noofcase, gp_qty2total, 0))
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					gp_rec = gp_rec + 1
				End If
				gp_sno = 0

			End If
			If LTrim(RTrim(group)) <> LTrim(RTrim(gr_group)) Then
				gi_company = ""

				If gr_sno > 1 Then
					
					If LTrim(RTrim(pname)) <> LTrim(RTrim(gp_group)) Then
						If gp_sno > 1 Then
							myform.mshflexgrid1.row = gp_rec
							myform.mshflexgrid1.col = 6
							myform.mshflexgrid1.cellfontbold = True
							myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 6, "TOTAL : " & CStr(gp_sno))
							myform.mshflexgrid1.row = gp_rec
							myform.mshflexgrid1.col = 7
							myform.mshflexgrid1.cellfontbold = True
							myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gp_qty2total)
							gt_noofcase = 0
							gt_noofcase = CDbl(rs.Fields("noofcase").Value)
							myform.mshflexgrid1.row = gp_rec
							myform.mshflexgrid1.col = 8
							myform.mshflexgrid1.cellfontbold = True
							myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 8, CaseConv(gt_noofcase, gp_qty2total, 0))
							gp_rec = gp_rec + 1
							myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
						End If
						gp_sno = 0
						gp_qty2total = 0
						
					End If
					If gi_comp > 1 Then
						myform.MSHFlexGrid1.Row = gp_rec
						myform.MSHFlexGrid1.col = 1
						myform.MSHFlexGrid1.CellFontBold = True
						myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "COMPANY TOTAL : " & CStr(gi_comp))
						myform.MSHFlexGrid1.Row = gp_rec
						myform.MSHFlexGrid1.col = 7
						myform.MSHFlexGrid1.CellFontBold = True
						myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gi_qty2total)

						myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
						gp_rec = gp_rec + 1
					End If

					If gr_comp > 1 Then
						myform.MSHFlexGrid1.Row = gp_rec
						myform.MSHFlexGrid1.col = 1
						myform.MSHFlexGrid1.CellFontBold = True
						myform.MSHFlexGrid1.Row = gp_rec
						myform.MSHFlexGrid1.col = 7
						myform.MSHFlexGrid1.CellFontBold = True
						myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "GROUP TOTAL : " & CStr(gr_comp))
						myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gr_qty2total)
						myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
						gp_rec = gp_rec + 1
					End If
				End If
				myform.MSHFlexGrid1.Row = gp_rec
				myform.MSHFlexGrid1.col = 1
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "GROUP : " & rs.Fields("groupname").Value)
				myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				gp_rec = gp_rec + 1

				gr_sno = 0
				gt_qty2total = 0
				gi_comp = 0
				gr_comp = 0
				gi_qty2total = 0
				gr_qty2total = 0
			End If
			If LTrim(RTrim(company)) <> LTrim(RTrim(gi_company)) Then

				If gi_comp > 1 Then
					myform.MSHFlexGrid1.Row = gp_rec
					myform.MSHFlexGrid1.col = 1
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.Row = gp_rec
					myform.MSHFlexGrid1.col = 7
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "COMPANY TOTAL : " & CStr(gi_comp))
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gi_qty2total)
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					gp_rec = gp_rec + 1
				End If
				gi_comp = 0
				gi_qty2total = 0
				myform.MSHFlexGrid1.Row = gp_rec
				myform.MSHFlexGrid1.col = 1
				myform.MSHFlexGrid1.CellFontBold = True
				myform.MSHFlexGrid1.CellBackColor = Color.Yellow
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "COMPANY " & rs.Fields("companyname").Value)
				myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
				gp_rec = gp_rec + 1
			End If
			If LTrim(RTrim(pname)) <> LTrim(RTrim(gp_group)) Then

				If gp_sno > 1 Then
					myform.MSHFlexGrid1.Row = gp_rec
					myform.MSHFlexGrid1.col = 6
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 6, "TOTAL : " & CStr(gp_sno))
					myform.MSHFlexGrid1.Row = gp_rec
					myform.MSHFlexGrid1.col = 7
					myform.MSHFlexGrid1.CellFontBold = True
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gp_qty2total)
					gt_noofcase = 0
					gt_noofcase = CDbl(rs.Fields("noofcase").Value)
					myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 8, CaseConv(gt_noofcase, gp_qty2total, 0))
					myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
					gp_rec = gp_rec + 1
				End If
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 0, rs.Fields("pno1").Value)
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, rs.Fields("pname").Value)
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 2, rs.Fields("unitname").Value)
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 3, rs.Fields("companyname").Value)
				gi_comp = gi_comp + 1
				gr_comp = gr_comp + 1
				gp_sno = 0
				gp_qty2total = 0
				gr_sno = gr_sno + 1
				gt_sno = gt_sno + 1
			Else
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 0, "")
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "")
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 2, "")
			End If
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 4, rs.Fields("batchno").Value)
			If Not IsDBNull(rs.Fields("mfgdate").Value) = True Then
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 5, Format(rs.Fields("mfgdate").Value, "dd/MM/yy"))
			End If
			If Not IsDBNull(rs.Fields("expdate").Value) = True Then  'else exp.is null
				myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 6, Format(rs.Fields("expdate").Value, "dd/MM/yy"))
			End If
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, rs.Fields("quantity").Value)

			gt_qty2total = gt_qty2total + Val(rs.Fields("quantity").Value)
			gi_qty2total = gi_qty2total + Val(rs.Fields("quantity").Value)
			gr_qty2total = gr_qty2total + Val(rs.Fields("quantity").Value)
			gq_qty2 = gq_qty2 + Val(rs.Fields("quantity").Value)
			gp_qty2total = gp_qty2total + Val(rs.Fields("quantity").Value)
			gt_noofcase = 0
			y2 = 0
			gt_noofcase = CDbl(rs.Fields("noofcase").Value)
			y2 = CDbl(rs.Fields("quantity").Value)
			caseCT = ""
			caseCT = CaseConv(gt_noofcase, y2, 0)
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 8, caseCT)
			gr_group = CStr(rs.Fields("groupname").Value)
			gi_company = CStr(rs.Fields("companyname").Value)
			gp_group = CStr(rs.Fields("pname").Value)
			gp_noofcase = CDbl(rs.Fields("noofcase").Value)

			gp_sno = gp_sno + 1

			rs.MoveNext()

			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			gp_rec = gp_rec + 1

		End While
		If gp_sno > 1 Then
			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 6
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 6, "TOTAL : " & CStr(gp_sno))
			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 7
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gp_qty2total)
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 8, CaseConv(gp_noofcase, gp_qty2total, 0))
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			gp_rec = gp_rec + 1
		End If
		If Not IsNothing(rs) Then
			If rs.State = 1 Then
				rs.Close()
			End If
			rs = Nothing
		End If

		If gi_comp > 1 Then
			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 1
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 7
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "COMPANY TOTAL : " & CStr(gi_comp))
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gi_qty2total)
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			gp_rec = gp_rec + 1

		End If
		If gr_comp > 1 Then
			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 1
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "GROUP TOTAL : " & CStr(gr_comp))

			myform.MSHFlexGrid1.Row = gp_rec
			myform.MSHFlexGrid1.col = 7
			myform.MSHFlexGrid1.CellFontBold = True
			myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gr_qty2total)
			myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
			gp_rec = gp_rec + 1

		End If
		gp_rec = gp_rec + 1
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
		myform.MSHFlexGrid1.Row = gp_rec
		myform.MSHFlexGrid1.col = 1
		myform.MSHFlexGrid1.CellBackColor = Color.Yellow
		myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 1, "GRAND TOTAL : " & CStr(gt_sno))
		myform.MSHFlexGrid1.Row = gp_rec
		myform.MSHFlexGrid1.col = 7
		myform.MSHFlexGrid1.CellBackColor = Color.Yellow
		myform.MSHFlexGrid1.set_TextMatrix(gp_rec, 7, gq_qty2)

		gp_rec = gp_rec + 1
		myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

		pmsCloseProcess(l)
		WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
		myform = Nothing
		xy.Close()
		rs = Nothing
		GC.Collect()
	End Sub
End Class
