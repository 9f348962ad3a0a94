Imports ADODB
Imports System.Data.SqlClient

Partial Public Class ReportEssNet

	Public Sub SK_SaleReportAreaProductWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_Area As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

		On Error Resume Next
		Dim cnErrorLog As New clsPmsErrorLog
		Dim cn As New ADODB.Connection
		cn.Open(constring)

		Dim rs As New ADODB.Recordset

        Dim SqlInvsale As String

		Dim SqlInvsale1 As String
		Dim SqlInvprcde1 As String
		Dim SqlCreditdist1 As String

		SqlInvsale1 = "Select '1' As Type,Area.Areaname As Area,Product.Pname As Product,Sum(Saledetail.Quantity) As Qty,Sum(Saledetail.freequantity) As Free,Sum(Saledetail.RepQty) As Rpl,Sum(Saledetail.Quantity * Saledetail.rate) As Amount,Sum(Saledetail.discount) As discount From ((((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district On Party.Partydistrict = district.districtno) INNER JOIN Area On district.Areano = Area.Areano Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Area.Areano In (" & p_Area & ") Group By Area.Areaname,Product.Pname"
		SqlInvprcde1 = "Select '1' As Type,Area.Areaname As Area,Product.Pname As Product,Sum(Transferoutdetail.Quantity) As Qty,Sum(Transferoutdetail.freequantity) As Free,Sum(Transferoutdetail.RepQty) As Rpl,Sum(Transferoutdetail.Quantity * Transferoutdetail.rate) As Amount,Sum(Transferoutdetail.discount) As discount From ((((Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district On Party.Partydistrict = district.districtno) INNER JOIN Area On district.Areano = Area.Areano Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Area.Areano In (" & p_Area & ") Group By Area.Areaname,Product.Pname"
		SqlCreditdist1 = "Select '2' As Type,Area.Areaname As Area,Product.Pname As Product,Sum(Creditdetail.Quantity) As Qty,Sum(Creditdetail.quantityfree) As Free,'0' As Rpl,Sum(Creditdetail.AMOUNT) As Amount,Sum(Creditdetail.discount) As discount From ((((Credit INNER JOIN Creditdetail On Credit.Creditno = Creditdetail.Creditno) INNER JOIN Product On Creditdetail.Pno1 = Product.Pno1) INNER JOIN Party On Credit.Pcode = Party.Pcode) INNER JOIN district On Party.Partydistrict = district.districtno) INNER JOIN Area On district.Areano = Area.Areano Where Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Area.Areano In (" & p_Area & ") and creditdetail.status<>'P' Group By Area.Areaname,Product.Pname"

		If qtype = 1 Then
			SqlInvsale = SqlInvsale1 & " UNION " & SqlCreditdist1 & " Order By Area,Product,Type"
		ElseIf qtype = 2 Then
			SqlInvsale = SqlInvprcde1 & " UNION " & SqlCreditdist1 & " Order By Area,Product,Type"
		ElseIf qtype = 3 Then
			SqlInvsale = SqlInvsale1 & " UNION ALL " & SqlInvprcde1 & " UNION ALL " & SqlCreditdist1 & " Order By Area,Product,Type"
		End If

		myform.Text = "|| Sale Report, Area Product Wise ||"
		myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
		myform.Label3.Text = "Area Product Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        Dim Letter As Object = myform
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        Letter.MSHFlexGrid1.Clear()
        Letter.MSHFlexGrid1.Rows = 2
        Letter.MSHFlexGrid1.set_Cols(11)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 0, "AREA / PRODUCT NAME")
		Letter.MSHFlexGrid1.set_ColWidth(0, 3000)
		Letter.MSHFlexGrid1.set_ColAlignment(0, 1)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
		Letter.MSHFlexGrid1.set_ColWidth(1, 1000)
		Letter.MSHFlexGrid1.set_ColAlignment(1, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
		Letter.MSHFlexGrid1.set_ColWidth(2, 1000)
		Letter.MSHFlexGrid1.set_ColAlignment(2, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 3, "RPL")
		Letter.MSHFlexGrid1.set_ColWidth(3, 1000)
		Letter.MSHFlexGrid1.set_ColAlignment(3, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
		Letter.MSHFlexGrid1.set_ColWidth(4, 1500)
		Letter.MSHFlexGrid1.set_ColAlignment(4, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 5, "DISC")
		Letter.MSHFlexGrid1.set_ColWidth(5, 1500)
		Letter.MSHFlexGrid1.set_ColAlignment(5, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 6, "NET AMT")
		Letter.MSHFlexGrid1.set_ColWidth(6, 1500)
		Letter.MSHFlexGrid1.set_ColAlignment(6, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 7, "CDT QTY")
		Letter.MSHFlexGrid1.set_ColWidth(7, 1000)
		Letter.MSHFlexGrid1.set_ColAlignment(7, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 8, "CDT AMT")
		Letter.MSHFlexGrid1.set_ColWidth(8, 1200)
		Letter.MSHFlexGrid1.set_ColAlignment(8, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 9, "NET QTY")
		Letter.MSHFlexGrid1.set_ColWidth(9, 1000)
		Letter.MSHFlexGrid1.set_ColAlignment(9, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

		Letter.MSHFlexGrid1.set_TextMatrix(0, 10, "NET AMT")
		Letter.MSHFlexGrid1.set_ColWidth(10, 1500)
		Letter.MSHFlexGrid1.set_ColAlignment(10, 7)
		Letter.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        rs = Nothing
        rs = New ADODB.Recordset()
		Dim TotalRows As Integer
		rs.Open(SqlInvsale, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
		TotalRows = rs.RecordCount

		Dim oldArea As String
		Dim AreaCt As Integer
		Dim oldproduct As String = ""
		Dim newProduct As String

        Dim sProcessStatus As String
        Dim sProcessingData As String
        Dim iprocessno As Integer

        Dim Qty, Free, Rpl, Amount, Discount As Double
        Dim SumDiscount As Double

        Dim colno As Integer
        Dim totrows As Long
        Dim recsr As Integer
		Dim TotalAreaAmt As Double
        Dim TotalAreaNetAmt As Double
        Dim TotalAreaNetQty As Double
        Dim TotalgrandNetQty As Double

		Dim RecordCt As Integer

		Dim TotalgrandAmt As Double
		Dim TotalgrandDiscount As Double
        Dim Totalgrandnetamt As Double

		If TotalRows > 0 Then
		Do Until rs.EOF

            p_Area = rs.Fields("Area").Value

			If letterformat = 0 Then
				recsr = rs.AbsolutePosition

                totrows = recsr

                sProcessingData = "Area Product Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                If Val(totrows) = 1 Then
                    iprocessno = pmsSetProcess("Please Wait !!! Preparing Report.....", sProcessingData)
                Else
                    If pmsProcessStatus(iprocessno, "") Then
                        rs.Close()
                        cn.Close()
                        Call pmsCloseProcess(iprocessno)
                        Exit Sub
                    End If
                End If

                sProcessStatus = "Gathering Information....."

            End If

            If p_Area <> oldArea Then

                If RecordCt > 1 Then
                    colno = Letter.MSHFlexGrid1.Rows()
                    Letter.MSHFlexGrid1.Rows = colno + 1
                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 0
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 0, "TOTAL : ")

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 4
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, Format(Val(TotalAreaAmt), "########0.00"))

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 5
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, Format(Val(SumDiscount), "########0.00"))

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 6
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)))
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)), "########0.00"))

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 8
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, Format(Val(TotalAreaNetAmt), "########0.00"))

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 9
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, TotalAreaNetQty)

                    Letter.MSHFlexGrid1.row = colno
                    Letter.MSHFlexGrid1.col = 10
                    Letter.MSHFlexGrid1.cellfontbold = True
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)))
                    Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 10)), "########0.00"))

                End If

                If RecordCt > 0 Then
                    colno = Letter.MSHFlexGrid1.Rows()
                    Letter.MSHFlexGrid1.Rows = colno + 1
                End If
                colno = Letter.MSHFlexGrid1.Rows()
                Letter.MSHFlexGrid1.Rows = colno + 1
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 0, rs.Fields("Area").Value)
                AreaCt = AreaCt + 1
                Letter.MSHFlexGrid1.Row = colno
                Letter.MSHFlexGrid1.col = 0
                Letter.MSHFlexGrid1.CellBackColor = Color.Yellow

                newProduct = ""
                oldproduct = ""
                TotalAreaAmt = 0
                SumDiscount = 0
                TotalAreaNetAmt = 0
                TotalAreaNetQty = 0

                RecordCt = 0

            End If

            oldArea = rs.Fields("Area").Value
            newProduct = rs.Fields("Product").Value

            If newProduct <> oldproduct Then

                colno = Letter.MSHFlexGrid1.Rows()
                Letter.MSHFlexGrid1.Rows = colno + 1
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 0, rs.Fields("Product").Value)
                RecordCt = RecordCt + 1

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 1, "0")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 2, "0")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 3, "0")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, "0.00")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, "0.00")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, "0.00")

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, "0.00")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, "0.00")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 7, "0")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, "0.00")
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, "0")

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, "0.00")

            End If

            oldproduct = rs.Fields("Product").Value

            If Not (rs.Fields("Qty").Value).ToString = "" Then
                Qty = rs.Fields("Qty").Value
            Else
                Qty = 0
            End If

			If Not (rs.Fields("Free").Value).ToString = "" Then
				Free = rs.Fields("Free").Value
			Else
				Free = 0
			End If

			If Not (rs.Fields("Rpl").Value).ToString = "" Then
				Rpl = rs.Fields("Rpl").Value
			Else
				Rpl = 0
			End If

			If Not (rs.Fields("Amount").Value).ToString = "" Then
				Amount = rs.Fields("Amount").Value
			Else
				Amount = 0
			End If

            If Not (rs.Fields("Discount").Value).ToString = "" Then
                Discount = rs.Fields("Discount").Value
            Else
                Discount = 0
            End If

            If rs.Fields("Type").Value = "1" Then

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 1, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 1)) + Val(Qty))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 2, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 2)) + Val(Free))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 3, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 3)) + Val(Rpl))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)) + Val(Amount))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)), "########0.00"))

                TotalAreaAmt = Val(TotalAreaAmt) + Val(Amount)
                TotalAreaNetQty = TotalAreaNetQty + Val(Qty) + Val(Free) + Val(Rpl)
                TotalgrandNetQty = TotalgrandNetQty + Val(Qty) + Val(Free) + Val(Rpl)
                TotalgrandAmt = Val(TotalgrandAmt) + Val(Amount)

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)) + Val(Discount))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)), "########0.00"))

                SumDiscount = Val(SumDiscount) + Val(Discount)
                TotalgrandDiscount = Val(TotalgrandDiscount) + Val(Discount)

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)), "########0.00"))

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 1)) + Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 2)) + Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 3)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 7)))

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 10)), "########0.00"))

            ElseIf rs.Fields("Type").Value = 2 Then

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 7, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 7)) + Val(Qty))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)) + (Val(Amount) - Val(Discount)))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)), "########0.00"))

                TotalAreaNetAmt = Val(TotalAreaNetAmt) + (Val(Amount) - Val(Discount))
                TotalAreaNetQty = TotalAreaNetQty - Val(Qty)
                TotalgrandNetQty = TotalgrandNetQty - Val(Qty)
                Totalgrandnetamt = Val(Totalgrandnetamt) + (Val(Amount) - Val(Discount))

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 1)) + Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 2)) + Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 3)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 7)))

                Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)))
                Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 10)), "########0.00"))

            End If

            rs.MoveNext()

        Loop
		If RecordCt > 1 Then
			colno = Letter.MSHFlexGrid1.Rows()
			Letter.MSHFlexGrid1.Rows = colno + 1
			colno = Letter.MSHFlexGrid1.Rows()
			Letter.MSHFlexGrid1.Rows = colno + 1

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 0
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 0, "TOTAL : ")

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 4
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, Format(Val(TotalAreaAmt), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 5
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, Format(Val(SumDiscount), "########0.00"))

			Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 6
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 8
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, Format(Val(TotalAreaNetAmt), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 9
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, TotalAreaNetQty)

			Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 10
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 10)), "########0.00"))
		End If

		If AreaCt > 1 Then
			colno = Letter.MSHFlexGrid1.Rows()
			Letter.MSHFlexGrid1.Rows = colno + 1
			colno = Letter.MSHFlexGrid1.Rows()
			Letter.MSHFlexGrid1.Rows = colno + 1

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 0
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 0, "GRAND TOTAL : ")

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 4
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 4, Format(Val(TotalgrandAmt), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 5
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 5, Format(Val(TotalgrandDiscount), "########0.00"))

			Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 4)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 5)))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 6
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 6, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 8
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 8, Format(Val(Totalgrandnetamt), "########0.00"))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 9
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 9, TotalgrandNetQty)

			Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 6)) - Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 8)))

			Letter.mshflexgrid1.row = colno
			Letter.mshflexgrid1.col = 10
			Letter.mshflexgrid1.cellbackcolor = Color.Yellow
			Letter.MSHFlexGrid1.set_TextMatrix(colno, 10, Format(Val(Letter.MSHFlexGrid1.get_TextMatrix(colno, 10)), "########0.00"))
		End If
		End If

		If Not IsNothing(rs) Then
			If rs.State = 1 Then rs.Close()
			rs = Nothing
		End If

		Letter.MSHFlexGrid1.Row = 1
		Letter.MSHFlexGrid1.col = 0
		Letter.MSHFlexGrid1.Rows = Letter.MSHFlexGrid1.Rows + 1
		Letter.MSHFlexGrid1.FixedRows = 1

		Call WriteUserlog(Letter.Text, Mid$(Letter.Label3.Text, 1, 200), constring, LoginOperator)

		Call pmsCloseProcess(iprocessno)
		Letter = Nothing
		cn.Close()
		rs = Nothing
        GC.Collect()
    End Sub

End Class
