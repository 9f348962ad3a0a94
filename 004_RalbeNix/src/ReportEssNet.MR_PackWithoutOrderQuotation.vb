Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Partial Public Class ReportEssNet
	
	Sub MR_PackWithoutOrderQuotation(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal P_TPROD1 As String, ByVal trans As Integer, ByVal G_DWN1 As String, ByVal G_DWN2 As String, ByVal wtordqtn As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim gross, v_remark, gdwncol As Object
        Dim onum, onum1, onum2 As Object
        Dim godown1 As Object
        Dim pk_Qty, pkqty1 As Object
        Dim sv_invno, invn2 As Object
        Dim grsval, grsval1, grsval_Fld As Object
		Dim objErrLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim cn As New ADODB.Connection
		cn.Open(constring)
		Dim pk_Proc As Integer
		Dim fd_Prcnt As Integer
		Dim xRow, i As Integer
		Dim rptfilename As String
		Dim opstr As String
		Dim invn, invn1 As String
		Dim irow, tRow As Long
		Dim aa_arr(15) As String
		Dim aa_rs As New ADODB.Recordset
		Dim rs1 As New ADODB.Recordset
		Dim GDWN As New ADODB.Recordset

        GDWN = Nothing
        GDWN = New ADODB.Recordset
        GDWN.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If GDWN.RecordCount > 0 Then
            gross = 0
            gross = GDWN.RecordCount
        Else
            gross = 0
        End If
        If GDWN.State = 1 Then GDWN.Close()


		myform.text = "Pack Without Sale Order And Quotation "
		myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)


		myform.Label3.text = " Pack Without Sale Order And Quotation" & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")


        With myform
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If

            If Val(gross) > 0 Then
                .MSHFlexGrid1.set_Cols(14)
            Else
                .MSHFlexGrid1.set_Cols(13)
            End If

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            i = 0
            .MSHFlexGrid1.set_TextMatrix(0, i, "PACK NO")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "PACK DATE")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "SRO NO")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "SRO DATE")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "MRO NO")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "MRO DATE")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "QRO NO")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "QRO DATE")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "PARTY NAME")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "PRODUCT")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "QTY")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "GROSS")
            i = i + 1
            .MSHFlexGrid1.set_TextMatrix(0, i, "REMARKS")
            i = i + 1

            If Val(gross) > 0 Then
                gdwncol = i
                .MSHFlexGrid1.set_TextMatrix(0, i, "GODOWN")
                i = i + 1
            End If

            i = 0
            .MSHFlexGrid1.set_ColAlignmentFixed(i, 1)
            .MSHFlexGrid1.set_ColWidth(i, 1000)
            .MSHFlexGrid1.set_ColAlignment(i, 1)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 1)
            .MSHFlexGrid1.set_ColWidth(i, 1300)
            .MSHFlexGrid1.set_ColAlignment(i, 1)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 1)
            .MSHFlexGrid1.set_ColWidth(i, 1300)
            .MSHFlexGrid1.set_ColAlignment(i, 1)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 1)
            .MSHFlexGrid1.set_ColWidth(i, 1300)
            .MSHFlexGrid1.set_ColAlignment(i, 1)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 1)
            .MSHFlexGrid1.set_ColWidth(i, 1200)
            .MSHFlexGrid1.set_ColAlignment(i, 7)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 7)
            .MSHFlexGrid1.set_ColWidth(i, 1300)
            .MSHFlexGrid1.set_ColAlignment(i, 7)
            i = i + 1
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 7)
            .MSHFlexGrid1.set_ColWidth(i, 1300)
            .MSHFlexGrid1.set_ColAlignment(i, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(i, 1)
            i = i + 1

            If Val(gross) > 0 Then
                If wtordqtn = 1 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from (((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1)left join godown on Packdetail.godownname=godown.godownname " & _
                      " where ((Pack.Orderno='' or Pack.Orderno is NULL) and (Pack.lrno='' or Pack.lrno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 2 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from (((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1)left join godown on Packdetail.godownname=godown.godownname " & _
                      " where ((Pack.Orderno='' or Pack.Orderno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 3 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from (((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1)left join godown on Packdetail.godownname=godown.godownname " & _
                      " where ((Pack.challanno='' or Pack.challanno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 4 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from (((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1)left join godown on Packdetail.godownname=godown.godownname " & _
                      " where ((Pack.lrno='' or Pack.lrno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,godown.godownname,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                End If

            Else
                If wtordqtn = 1 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from ((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1 " & _
                      " where ((Pack.Orderno='' or Pack.Orderno is NULL) and (Pack.lrno='' or Pack.lrno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 2 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from ((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1 " & _
                      " where ((Pack.Orderno='' or Pack.Orderno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                          "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 3 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from ((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1 " & _
                     " where ((Pack.challanno='' or Pack.challanno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                         "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"
                ElseIf wtordqtn = 4 Then
                    opstr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks,Product.noofcase,Sum(Packdetail.quantity+Packdetail.freequantity) as qty  from ((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1 " & _
                      " where ((Pack.lrno='' or Pack.lrno is NULL)) and Packdetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and  Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & _
                         "# group by Pack.invno,Pack.AutoInc,Pack.invdate,Pack.Orderno,Pack.Orderdate,pack.challanno,pack.challandate,pack.lrno,pack.lrdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks,Product.noofcase Order by Pack.invdate,Pack.AutoInc,Product.pname"

                End If

            End If

            If opstr <> "" Then
                aa_rs = Nothing
                aa_rs = New ADODB.Recordset
                aa_rs.Open(opstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If
            If aa_rs.RecordCount <= 0 Then
				MsgBox("NO Record Found!!, Exiting")
				If aa_rs.State = 1 Then aa_rs.Close()
				cn.Close()
				Exit Sub
			End If
			
			xRow = 1
			onum2 = 0
			
			If aa_rs.RecordCount > 0 Then
				aa_rs.MoveFirst()
				irow = aa_rs.RecordCount
				Do While Not aa_rs.EOF
					
					If letterformat = 0 Then
						fd_Prcnt = aa_rs.AbsolutePosition
                        tRow = fd_Prcnt
                        rptfilename = "Pack Without Order And Quotation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(tRow) = 1 Then
                            pk_Proc = pmsSetProcess("Please Wait !!! Preparing Report.....", rptfilename)
                        Else
                            If pmsProcessStatus(pk_Proc, rptfilename) = True Then
                                If aa_rs.State = 1 Then aa_rs.Close()
                                cn.Close()
                                Exit Sub
                            End If
                        End If
                    End If
					onum = 11
					v_remark = ""
					v_remark = LTrim(RTrim(aa_rs("remarks").Value))
					godown1 = ""
					godown1 = LTrim(RTrim(aa_rs("godownname").Value))
					
					i = 0
					
					invn = aa_rs("invno").Value & "" & aa_rs("invdate").Value
					If invn <> invn1 Then
						
						If onum2 > 1 Then
                            onum1 = xRow - 1
							
							.MSHFlexGrid1.row = xRow
                            .MSHFlexGrid1.col = 9
							.MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(xRow, 9, "TOTAL:" & Val(onum2))

							.MSHFlexGrid1.row = xRow
                            .MSHFlexGrid1.col = 10
							.MSHFlexGrid1.CellFontBold = True
							If chkval = True Then
                                .MSHFlexGrid1.set_TextMatrix(xRow, 10, Format(Val(pk_Qty), "########0.000"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(xRow, 10, Val(pk_Qty))
                            End If
							
							xRow = .MSHFlexGrid1.rows
							.MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
							
						Else
							If xRow > 1 Then
                                onum1 = xRow - 1
							Else
                                onum1 = xRow
                            End If
						End If
						
						.MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("invno").Value)
						i = i + 1
						.MSHFlexGrid1.set_TextMatrix(xRow, i, Format(aa_rs("invdate").Value, "dd/MM/yy"))
						i = i + 1

						If IsDBNull(aa_rs("orderno").Value) = False Then
							.MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("orderno").Value)
							i = i + 1
                        Else
                            i = i + 1
                        End If

                        If IsDBNull(aa_rs("orderdate").Value) = False Then
							.MSHFlexGrid1.set_TextMatrix(xRow, i, Format(aa_rs("orderdate").Value, "dd/MM/yy"))
                            i = i + 1
                        Else
                            i = i + 1
                        End If

                        If IsDBNull(aa_rs("challanno").Value) = False Then
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("challanno").Value)
                            i = i + 1
                        Else
                            i = i + 1
                        End If

                        If IsDBNull(aa_rs("challandate").Value) = False Then
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, Format(aa_rs("challandate").Value, "dd/MM/yy"))
                            i = i + 1
                        Else
                            i = i + 1
                        End If

                        If IsDBNull(aa_rs("lrno").Value) = False Then
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("lrno").Value)
                            i = i + 1
                        Else
                            i = i + 1
                        End If

                        If IsDBNull(aa_rs("lrdate").Value) = False Then
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, Format(aa_rs("lrdate").Value, "dd/MM/yy"))
                            i = i + 1
                        Else
                            i = i + 1
                        End If

                        .MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("party").Value)

						i = i + 1
						onum2 = 0
						pk_Qty = 0
						
					Else
                        i = i + 9

                    End If
					
					invn1 = aa_rs("invno").Value & "" & aa_rs("invdate").Value
					
					.MSHFlexGrid1.set_TextMatrix(xRow, i, aa_rs("PRODUCT").Value)
					i = i + 1
					
					If Val(gross) > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(xRow, gdwncol, LTrim(RTrim(aa_rs("godownname").Value)))
                    End If
					
					If chkval = True Then
                        If Val(aa_rs("noofcase").Value) > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, Format((Val(aa_rs("qty").Value) / Val(aa_rs("noofcase").Value)), "########0.000"))
                            pkqty1 = pkqty1 + (Val(aa_rs("qty").Value) / Val(aa_rs("noofcase").Value))
                            pk_Qty = pk_Qty + (Val(aa_rs("qty").Value) / Val(aa_rs("noofcase").Value))
                            i = i + 1
                        Else
                            .MSHFlexGrid1.set_TextMatrix(xRow, i, "0.000")
                            i = i + 1
                        End If
                    Else
                        .MSHFlexGrid1.set_TextMatrix(xRow, i, Val(aa_rs("qty").Value))
                        pkqty1 = pkqty1 + Val(aa_rs("qty").Value)
                        pk_Qty = pk_Qty + Val(aa_rs("qty").Value)
                        i = i + 1

                    End If

                    sv_invno = aa_rs("invno").Value & "" & aa_rs("invdate").Value
					If sv_invno <> invn2 Then
                        .MSHFlexGrid1.set_TextMatrix(onum1, onum, Format(Val(grsval), "########0.00"))
                        i = i + 1
                        i = onum + 1
                        .MSHFlexGrid1.set_TextMatrix(xRow, i, LTrim(RTrim(aa_rs("remarks").Value)))
                        grsval1 = grsval1 + Val(grsval)
                    Else
                        i = i + 1
                    End If
					invn2 = aa_rs("invno").Value & "" & aa_rs("invdate").Value
					onum2 = onum2 + 1
					grsval_Fld = grsval_Fld + 1
					grsval = Val(aa_rs("gross").Value)
					xRow = .MSHFlexGrid1.rows
					.MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
					
					aa_rs.MoveNext()
				Loop 
				
				.MSHFlexGrid1.set_TextMatrix(xRow - 1, onum, Format(Val(grsval), "########0.00"))
				.MSHFlexGrid1.set_TextMatrix(xRow - 1, onum + 1, v_remark)
				
				grsval1 = grsval1 + Val(grsval)
				
				If Val(gross) > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(xRow - 1, onum + 2, godown1)
                End If
				
				If onum2 > 1 Then
                    .MSHFlexGrid1.row = xRow
                    .MSHFlexGrid1.col = 9
					.MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(xRow, 9, "TOTAL:" & Val(onum2))
					.MSHFlexGrid1.row = xRow
					.MSHFlexGrid1.col = 10
					.MSHFlexGrid1.CellFontBold = True
					
					If chkval = True Then
                        .MSHFlexGrid1.set_TextMatrix(xRow, 10, Format(Val(pk_Qty), "########0.000"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(xRow, 10, Val(pk_Qty))
                    End If
					
					xRow = .MSHFlexGrid1.rows
					.MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
				End If
            End If

            xRow = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            .MSHFlexGrid1.row = xRow
            .MSHFlexGrid1.col = 9
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(xRow, 9, "GRAND TOTAL:" & Val(grsval_Fld))
            .MSHFlexGrid1.row = xRow
            .MSHFlexGrid1.col = 10
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            If chkval = True Then
                .MSHFlexGrid1.set_TextMatrix(xRow, 10, Format(Val(pkqty1), "########0.000"))
            Else
                .MSHFlexGrid1.set_TextMatrix(xRow, 10, Val(pkqty1))
            End If
            .MSHFlexGrid1.row = xRow
            .MSHFlexGrid1.col = 11
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(xRow, 11, Format(Val(grsval1), "########0.00"))
            xRow = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1

            If Not IsNothing(aa_rs) Then
                If aa_rs.State = 1 Then aa_rs.Close()
                aa_rs = Nothing
            End If

            pmsCloseProcess(pk_Proc)

            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
		End With

        cn.Close()
        aa_rs = Nothing
        System.GC.Collect()
    End Sub

End Class
