Imports System.Data.SqlClient
Imports RalbeNix.SK_ModGlobal


Partial Public Class ReportEssNet

    Public Sub SK_SaleTransferHQRCOMPReport_150208(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Object, ByVal P_TCOMP As Object, ByVal P_THQR As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)
        On Error Resume Next
        Dim ErrObj As New clsPmsErrorLog
        Dim Gcon As New ADODB.Connection
        Gcon.Open(constring)

        Dim pintCount As Integer
        Dim i_Process As Integer
        Dim lcount As Integer
        Dim ltotallines As Integer
        Dim k As Integer
        Dim j As Integer
        Dim i As Integer
        Dim ltrno As String
        Dim ltcomp As String
        Dim hqtottqty As Double
        Dim hqtotfqty As Double
        Dim hqtotnrpl As Double
        Dim hqtotamt As Double
        Dim hqtotdiscount As Double
        Dim hqtotnetamt As Double
        Dim compsumqty As Double
        Dim compsumfqty As Double
        Dim compsumnrpl As Double
        Dim compsumamt As String
        Dim compsumdiscount As String
        Dim compsumnetamt As String
        Dim lQty As Double
        Dim lFree As Double
        Dim lAmt As Double
        Dim lDisc As Double
        Dim lNetAmt As Double
        Dim lnrpl As Double
        Dim ftotalqty As Double
        Dim ftotalfqty As Double
        Dim ftotnrpl As Double
        Dim ftotamt As Double
        Dim ftotdiscount As Double
        Dim ftotnetamt As Double
        Dim llastproduct As String
        Dim lproduct As String
        Dim llasthqr As String
        Dim lhqr As String
        Dim lSQLQuery1, lSQLQuery2, lSQLQuery3, lSQLQuery4 As String
        Dim lRS1 As New ADODB.Recordset
        With myform
            .text = "Sale Report, HQtr Company Wise Summary"
            .label3.font = New Font(.label3.font.name.ToString, .label3.font.size, FontStyle.Bold)
            .Label3.text = "Sale Report, HQtr Company Wise Summary From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(7)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY/HQtr/PRODUCT NAME")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            .MSHFlexGrid1.set_ColWidth(1, 800)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "RPL")
            .MSHFlexGrid1.set_ColWidth(3, 1000)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "DISC")
            .MSHFlexGrid1.set_ColWidth(5, 1000)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 6, "NET AMT")
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            lSQLQuery1 = "SELECT Party.Pname As Company,District.districtname As Hqr,product.pname As Product, Sum(saledetail.quantity) AS Qty, Sum(saledetail.freequantity) AS Free, Sum(saledetail.repqty) AS Rpl, Sum(saledetail.quantity * saledetail.Rate) AS Amt, Sum(saledetail.discount) AS Discount, Sum(saledetail.quantity * saledetail.Rate - saledetail.discount) AS NetAmt" & _
                     " FROM (((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN (party AS party_1 LEFT JOIN District ON party_1.partydistrict = District.Districtno) ON sale.pcode = party_1.pcode" & _
                     " Where Product.Pno1 = (0) And Party.Pcode = (0) And Party_1.Pcode = (0)" & _
                     " and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
                     " GROUP BY Party.Pname,District.districtname,product.pname"
            lSQLQuery2 = "SELECT Party.Pname As Company,District.districtname As Hqr,product.pname As Product, Sum(saledetail.quantity) AS Qty, Sum(saledetail.freequantity) AS Free, Sum(saledetail.repqty) AS Rpl, Sum(saledetail.quantity * saledetail.Rate) AS Amt, Sum(saledetail.discount) AS Discount, Sum(saledetail.quantity * saledetail.Rate - saledetail.discount) AS NetAmt" & _
                        " FROM (((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN (party AS party_1 LEFT JOIN District ON party_1.partydistrict = District.Districtno) ON sale.pcode = party_1.pcode" & _
                        " Where Ltrim(Rtrim(Party.Pname)) In (" & P_TCOMP & ") And  Ltrim(Rtrim(District.districtname)) In (" & P_THQR & ")" & _
                        "and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
                        " GROUP BY Party.Pname,District.districtname,product.pname"
            lSQLQuery3 = "SELECT Party.Pname As Company,District.districtname As Hqr,product.pname As Product, Sum(Transferoutdetail.quantity) AS Qty, Sum(Transferoutdetail.freequantity) AS Free, Sum(Transferoutdetail.repqty) AS Rpl, Sum(Transferoutdetail.quantity * Transferoutdetail.Rate) AS Amt, Sum(Transferoutdetail.discount) AS Discount, Sum(Transferoutdetail.quantity * Transferoutdetail.Rate - Transferoutdetail.discount) AS NetAmt" & _
                      " FROM (((Transferout LEFT JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) LEFT JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode) LEFT JOIN (party AS party_1 LEFT JOIN District ON party_1.partydistrict = District.Districtno) ON Transferout.pcode = party_1.pcode" & _
                      " Where Ltrim(Rtrim(Party.Pname)) In (" & P_TCOMP & ") And  Ltrim(Rtrim(District.districtname)) In (" & P_THQR & ") and Transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
                       " GROUP BY Party.Pname,District.districtname,product.pname"
            If P_RTYPE = 1 Then
                lSQLQuery4 = lSQLQuery1 & " UNION " & lSQLQuery2 & " Order By Company,HQr,Product"
            ElseIf P_RTYPE = 2 Then
                lSQLQuery4 = lSQLQuery1 & " UNION " & lSQLQuery3 & " Order By Company,HQr,Product"
            ElseIf P_RTYPE = 3 Then
                lSQLQuery4 = lSQLQuery2 & " UNION ALL " & lSQLQuery3 & " Order By Company,HQr,Product"
            End If
            lRS1 = Nothing
            lRS1 = New ADODB.Recordset
            lRS1.Open(lSQLQuery4, Gcon, ADODB.CursorTypeEnum.adOpenStatic)
            pintCount = lRS1.RecordCount
            If pintCount > 0 Then
                If letterformat = 0 Then
                    i_Process = pmsSetProcess("Please Wait !!! Preparing Report.....", "Company/HQtr Wise Sale Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy"))
                End If

                Do While Not lRS1.EOF
                    If i = 0 Then
                        If pmsProcessStatus(i_Process, "Company/HQtr Wise Sale Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")) = True Then
                            lRS1.Close()
                            lRS1 = Nothing
                            Gcon.Close()
                            Exit Sub
                        End If
                    End If
                    ltrno = lRS1.Fields("Company").Value
                    If ltrno <> ltcomp Then
                        If j > 1 Then
                            ltotallines = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = ltotallines + 1
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "TOTAL")
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(hqtottqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(hqtotfqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(hqtotnrpl))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(hqtotamt), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 5
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(hqtotdiscount), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 6
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(hqtotnetamt), "########0.00"))
                        End If
                        If lcount > 1 Then
                            ltotallines = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = ltotallines + 1
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "COMPANY TOTAL")
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(compsumqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(compsumfqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(compsumnrpl))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(compsumamt), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 5
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(compsumdiscount), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 6
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(compsumnetamt), "########0.00"))
                        End If
                        If lcount > 0 Then
                            ltotallines = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = ltotallines + 1
                        End If
                        ltotallines = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = ltotallines + 1
                        .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, ltrno)
                        .MSHFlexGrid1.Row = ltotallines
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        lhqr = ""
                        llasthqr = ""
                        lproduct = ""
                        llastproduct = ""
                        j = 0
                        lcount = 0
                        hqtottqty = 0
                        hqtotfqty = 0
                        hqtotnrpl = 0
                        hqtotamt = 0
                        hqtotdiscount = 0
                        hqtotnetamt = 0
                        compsumqty = 0
                        compsumfqty = 0
                        compsumnrpl = 0
                        compsumamt = 0
                        compsumdiscount = 0
                        compsumnetamt = 0
                        k = k + 1
                    End If
                    .mshflexgrid1.cellbackcolor = Color.Yellow
                    ltcomp = lRS1.Fields("Company").Value
                    lhqr = lRS1.Fields("Hqr").Value
                    If lhqr <> llasthqr Then
                        If j > 1 Then
                            ltotallines = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = ltotallines + 1
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "TOTAL")
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(hqtottqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(hqtotfqty))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(hqtotnrpl))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(hqtotamt), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 5
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(hqtotdiscount), "########0.00"))
                            .MSHFlexGrid1.Row = ltotallines
                            .MSHFlexGrid1.Col = 6
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(hqtotnetamt), "########0.00"))
                        End If

                        ltotallines = .MSHFlexGrid1.Rows

                        .MSHFlexGrid1.Rows = ltotallines + 1
                        .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, lhqr)
                        .MSHFlexGrid1.Row = ltotallines
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        lproduct = ""
                        llastproduct = ""
                        j = 0
                        lcount = lcount + 1
                        hqtottqty = 0
                        hqtotfqty = 0
                        hqtotnrpl = 0
                        hqtotamt = 0
                        hqtotdiscount = 0
                        hqtotnetamt = 0
                    End If
                    llasthqr = lRS1.Fields("Hqr").Value
                    lproduct = lRS1.Fields("Product").Value
                    If lproduct <> llastproduct Then
                        ltotallines = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = ltotallines + 1
                        j = j + 1
                    End If
                    llastproduct = lRS1.Fields("Product").Value
                    If Val(lRS1.Fields("Qty").Value) > 0 Then
                        lQty = lRS1.Fields("Qty").Value
                    Else
                        lQty = 0
                    End If
                    If Val(lRS1.Fields("Free").Value) > 0 Then
                        lFree = lRS1.Fields("Free").Value
                    Else
                        lFree = 0
                    End If
                    If Val(lRS1.Fields("Rpl").Value) > 0 Then
                        lnrpl = lRS1.Fields("Rpl").Value
                    Else
                        lnrpl = 0
                    End If
                    If Val(lRS1.Fields("Amt").Value) > 0 Then
                        lAmt = Format(lRS1.Fields("Amt").Value, "########0.00")
                    Else
                        lAmt = 0
                    End If
                    If Val(lRS1.Fields("Discount").Value) > 0 Then
                        lDisc = Format(lRS1.Fields("Discount").Value, "########0.00")
                    Else
                        lDisc = 0
                    End If
                    If Val(lRS1.Fields("NetAmt").Value) > 0 Then
                        lNetAmt = Format(lRS1.Fields("NetAmt").Value, "########0.00")
                    Else
                        lNetAmt = 0
                    End If
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, lRS1.Fields("Product").Value)

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 1)) + Val(lQty))
                    hqtottqty = Val(hqtottqty) + Val(lQty)
                    compsumqty = Val(compsumqty) + Val(lQty)
                    ftotalqty = Val(ftotalqty) + Val(lQty)
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 2)) + Val(lFree))
                    hqtotfqty = Val(hqtotfqty) + Val(lFree)
                    compsumfqty = Val(compsumfqty) + Val(lFree)
                    ftotalfqty = Val(ftotalfqty) + Val(lFree)
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 3)) + Val(lnrpl))
                    hqtotnrpl = Val(hqtotnrpl) + Val(lnrpl)
                    compsumnrpl = Val(compsumnrpl) + Val(lnrpl)
                    ftotnrpl = Val(ftotnrpl) + Val(lnrpl)

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 4)) + Val(lAmt))
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 4)), "########0.00"))
                    hqtotamt = Val(hqtotamt) + Val(lAmt)
                    compsumamt = Val(compsumamt) + Val(lAmt)
                    ftotamt = Val(ftotamt) + Val(lAmt)

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 5)) + Val(lDisc))
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 5)), "########0.00"))
                    hqtotdiscount = Val(hqtotdiscount) + Val(lDisc)
                    compsumdiscount = Val(compsumdiscount) + Val(lDisc)
                    ftotdiscount = Val(ftotdiscount) + Val(lDisc)

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 6)) + Val(lNetAmt))
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(.MSHFlexGrid1.get_TextMatrix(ltotallines, 6)), "########0.00"))
                    hqtotnetamt = Val(hqtotnetamt) + Val(lNetAmt)
                    compsumnetamt = Val(compsumnetamt) + Val(lNetAmt)
                    ftotnetamt = Val(ftotnetamt) + Val(lNetAmt)
                    lRS1.MoveNext()
                Loop
                If j > 1 Then
                    ltotallines = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = ltotallines + 1
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "TOTAL")
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(hqtottqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(hqtotfqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(hqtotnrpl))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(hqtotamt), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(hqtotdiscount), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(hqtotnetamt), "########0.00"))

                End If

                If lcount > 1 Then
                    ltotallines = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = ltotallines + 1
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "COMPANY TOTAL")
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(compsumqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(compsumfqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(compsumnrpl))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(compsumamt), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(compsumdiscount), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(compsumnetamt), "########0.00"))

                End If

                If k > 1 Then
                    ltotallines = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = ltotallines + 1
                    ltotallines = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = ltotallines + 1
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 0, "GRAND TOTAL")
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 1, Val(ftotalqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 2, Val(ftotalfqty))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 3, Val(ftotnrpl))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 4, Format(Val(ftotamt), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 5, Format(Val(ftotdiscount), "########0.00"))
                    .MSHFlexGrid1.Row = ltotallines
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(ltotallines, 6, Format(Val(ftotnetamt), "########0.00"))
                End If

            End If
            If IsNothing(lRS1) = False Then
                If lRS1.State = 1 Then
                    lRS1.Close()
                End If
                lRS1 = Nothing
            End If
            ltotallines = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = ltotallines + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.col = 0
            If letterformat = 0 Then
                pmsCloseProcess(i_Process)
                myform.Show()
            Else
                myform.Hide()
            End If
            SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        Gcon.Close()

        lRS1 = Nothing
        GC.Collect()
    End Sub

End Class
