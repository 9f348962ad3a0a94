Imports ADODB

Partial Public Class ReportEssNet

    Sub MR_CollectionCompanyWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal P_RTYPE As Integer, ByVal [ctype] As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim logclass As New clsPmsErrorLog

        Dim cnnstr As New ADODB.Connection
        cnnstr.Open(constring)

        Dim vnetamt, vgross, vpaid, vout, vgrossG, vpaidG, voutG, aa, bbb As Double
        Dim cmpdistqry, bkname, vbkname, vcompany, t, invqry1, invqry2, sTable3, totsale, vtotcount, tmmess, tblnm, FILENAME, vrow As String
        Dim tbl, j As Integer
        Dim j1 As Long
        Dim rstmax As New ADODB.Recordset
        Dim rstnetamt As New ADODB.Recordset
        Dim rsttransferout As New ADODB.Recordset

        If cdt1 = h_cdt1 Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Company Wise Outstanding Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Company Wise Outstanding Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        myform.Text = "|| Collection Report Company Wise Outstanding ||"
        myform.Show()

        vgross = 0
        vpaid = 0
        vout = 0
        bbb = 0
        aa = 0
        vgrossG = 0
        vpaidG = 0
        voutG = 0

        With myform
            cmpdistqry = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
            rstnetamt = Nothing
            rstnetamt = New ADODB.Recordset
            rstnetamt.Open(cmpdistqry, cnnstr, 3, -1)

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(7)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "INVNO / COMPANY")
            .MSHFlexGrid1.set_ColWidth(0, 2000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS")
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "PAID")
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "NET AMT")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "PAID AMT")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 6, "OUT AMT")
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

            tmmess = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(tmmess + 1)
            .MSHFlexGrid1.set_TextMatrix(0, tmmess, "M BOOK NO")
            .MSHFlexGrid1.set_ColWidth(tmmess, 1500)
            .MSHFlexGrid1.set_ColAlignment(tmmess, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(tmmess, 1)

            tblnm = P_TPROD1
            rstmax = Nothing
            rstmax = New ADODB.Recordset
            rstmax.Open("Select * From Parameter", cnnstr, 3, -1)

            If Not IsDBNull(rstmax.Fields("SaleReportWord").Value) Then
                vbkname = "'" & Replace(rstmax.Fields("SaleReportWord").Value & "", "'", "''") & "-'"
            Else
                vbkname = "''"
            End If
            If Not IsDBNull(rstmax.Fields("ToutReportWord").Value) Then
                t = "'" & Replace(rstmax.Fields("ToutReportWord").Value & "", "'", "''") & "-'"
            Else
                t = "''"
            End If

            If Not IsNothing(rstmax) Then
                If rstmax.State = 1 Then rstmax.Close()
                rstmax = Nothing
            End If

            invqry1 = "SELECT " & vbkname & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where VAl(Product.Pno1) = '0' And VAl(Sale.Pcode) = '0' GROUP BY sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, party.pname "
            invqry2 = "SELECT " & vbkname & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Party.PCODE In (" & tblnm & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  AND sale.Gross > sale.Paid GROUP BY Sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, party.pname "
            sTable3 = "SELECT " & t & "  + Transferout.invno As Invno,Len(Transferout.invno) As Linv, Transferout.invdate As Invdate, Transferout.Gross As Gross, Transferout.Paid As Paid, party.pname As Company, Sum(Transferoutdetail.Quantity*Transferoutdetail.rate-Transferoutdetail.discount) AS Net FROM ((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Party.PCODE In (" & tblnm & ") AND Transferout.Gross > Transferout.Paid And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Transferout.type,Transferout.invno, Transferout.invdate, Transferout.Gross, Transferout.Paid, party.pname"

            If P_RTYPE = 1 Then
                totsale = invqry1 & " UNION " & invqry2 & " Order By Company,Invdate,Linv,Invno"
            ElseIf P_RTYPE = 2 Then
                totsale = invqry1 & " UNION " & sTable3 & " Order By Company,Invdate,Linv,Invno"
            ElseIf P_RTYPE = 3 Then
                totsale = invqry1 & " UNION " & invqry2 & " UNION " & sTable3 & " Order By Company,Invdate,Linv,Invno"
            End If

            rstmax = Nothing
            rstmax = New ADODB.Recordset
            rstmax.Open(totsale, cnnstr, 3, -1)

            vtotcount = rstmax.RecordCount
            If vtotcount > 0 Then
                While rstmax.EOF = False
                    j = rstmax.AbsolutePosition
                    j1 = j
                    FILENAME = "Company Wise Outstanding Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(j1) = 1 Then
                        tbl = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", FILENAME)
                    Else
                        If SK_ModGlobal.pmsProcessStatus(tbl, "") Then
                            If rstmax.State = 1 Then rstmax.Close()
                            If rstnetamt.State = 1 Then rstnetamt.Close()
                            cnnstr.Close()
                            Exit Sub
                        End If
                    End If

                    Dim msg As String = "Gathering Information....."
                    bkname = rstmax.Fields("COMPANY").Value
                    If UCase(bkname) <> UCase(vcompany) Then

                        vrow = .MSHFlexGrid1.Rows

                        .MSHFlexGrid1.Rows = vrow + 1
                        vgrossG = vgrossG + vgross
                        vpaidG = vpaidG + vpaid
                        voutG = voutG + vout

                        If bbb >= 1 Then

                            If aa >= 2 Then
                                ' total
                                MR_BoldTotalRow(.MSHFlexGrid1, vrow, "TOTAL : ", 4, vgross, vpaid, vout)
                                vrow = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = vrow + 1
                                aa = 0
                            End If
                            vgross = 0
                            vpaid = 0
                            vout = 0
                            aa = 0

                        End If
                        .MSHFlexGrid1.Row = vrow
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(vrow, 0, rstmax.Fields("COMPANY").Value)

                        bbb = bbb + 1

                    End If

                    vrow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = vrow + 1
                    If Not IsDBNull(rstmax.Fields("Net").Value) Then
                        vnetamt = rstmax.Fields("Net").Value
                    Else
                        vnetamt = 0
                    End If

                    .MSHFlexGrid1.set_TextMatrix(vrow, 0, rstmax.Fields("Invno").Value)
                    .MSHFlexGrid1.set_TextMatrix(vrow, 1, Format(rstmax.Fields("Invdate").Value, "dd/MM/yy"))
                    .MSHFlexGrid1.set_TextMatrix(vrow, 2, Format(rstmax.Fields("Gross").Value, "########0.00"))

                    .MSHFlexGrid1.set_TextMatrix(vrow, 3, Format(rstmax.Fields("PAID").Value, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(vrow, 4, Format(rstmax.Fields("net").Value, "########0.00"))

                    .MSHFlexGrid1.set_TextMatrix(vrow, 5, Format((Val(.MSHFlexGrid1.get_TextMatrix(vrow, 3)) / Val(.MSHFlexGrid1.get_TextMatrix(vrow, 2))) * Val(vnetamt), "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(vrow, 6, Format((rstmax.Fields("Gross").Value - rstmax.Fields("PAID").Value), "########0.00"))
                    vgross = vgross + Val(.MSHFlexGrid1.get_TextMatrix(vrow, 4))
                    vpaid = vpaid + Val(.MSHFlexGrid1.get_TextMatrix(vrow, 5))
                    vout = vout + Val(.MSHFlexGrid1.get_TextMatrix(vrow, 6))
                    aa = aa + 1

                    cmpdistqry = "SELECT [money].MRecno AS MRecno FROM [money] INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE ((" & vbkname & " + ADJUSTVALUE.TONO ='" & Replace(rstmax.Fields("INVNO").Value & "", "'", "''") & "' AND adjustvalue.totype IN('DISTRIBUTION'))OR (" & t & " + ADJUSTVALUE.TONO ='" & Replace(rstmax.Fields("INVNO").Value & "", "'", "''") & "' AND ucase(adjustvalue.totype) IN('TRANSFEROUT'))) AND ADJUSTVALUE.TYPE IN(15)"

                    rsttransferout = Nothing
                    rsttransferout = New ADODB.Recordset
                    rsttransferout.Open(cmpdistqry, cnnstr, 3, -1)
                    If rsttransferout.RecordCount > 0 Then
                        rsttransferout.MoveLast()
                        .MSHFlexGrid1.set_TextMatrix(vrow, .MSHFlexGrid1.get_Cols() - 1, IIf(Not IsDBNull(rsttransferout.Fields("Mrecno").Value), rsttransferout.Fields("Mrecno").Value, ""))
                    End If

                    If Not IsNothing(rsttransferout) Then
                        If rsttransferout.State = 1 Then rsttransferout.Close()
                        rsttransferout = Nothing
                    End If

                    vcompany = rstmax.Fields("COMPANY").Value
                    rstmax.MoveNext()
                End While

                If aa >= 2 Then
                    ' total
                    vrow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = vrow + 1
                    MR_BoldTotalRow(.MSHFlexGrid1, vrow, "TOTAL : ", 4, vgross, vpaid, vout)
                End If

            End If

            If Not IsNothing(rstmax) Then
                If rstmax.State = 1 Then rstmax.Close()
                rstmax = Nothing
            End If

            vgrossG = vgrossG + vgross
            vpaidG = vpaidG + vpaid
            voutG = voutG + vout

            vrow = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = vrow + 1

            vrow = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = vrow + 1
            .MSHFlexGrid1.Row = vrow
            .MSHFlexGrid1.Col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(vrow, 0, "GRAND TOTAL : ")

            .MSHFlexGrid1.Row = vrow
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(vrow, 4, Format(vgrossG, "########0.00"))

            .MSHFlexGrid1.Row = vrow
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(vrow, 5, Format(vpaidG, "########0.00"))

            .MSHFlexGrid1.Row = vrow
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(vrow, 6, Format(voutG, "########0.00"))


            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 1

            Call pmsCloseProcess(tbl)
            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

            If Not IsNothing(rstnetamt) Then
                If rstnetamt.State = 1 Then rstnetamt.Close()
                rstnetamt = Nothing
            End If

        End With

        cnnstr.Close()

        rstmax = Nothing
        rstnetamt = Nothing
        rsttransferout = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Writes a bold total row: label in column 0 and the values, formatted to 2 decimals, from
    ''' column firstCol on.
    ''' </summary>
    Private Sub MR_BoldTotalRow(ByVal grid As Object, ByVal row As Integer, ByVal label As String, ByVal firstCol As Integer, ByVal ParamArray values() As Double)
        grid.Row = row
        grid.Col = 0
        grid.Cellfontbold = True
        grid.set_TextMatrix(row, 0, label)
        For c As Integer = firstCol To firstCol + values.Length - 1
            grid.Row = row
            grid.Col = c
            grid.Cellfontbold = True
            grid.set_TextMatrix(row, c, Format(values(c - firstCol), "########0.00"))
        Next
    End Sub

End Class
