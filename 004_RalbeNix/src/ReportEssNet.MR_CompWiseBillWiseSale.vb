Option Strict Off
Option Explicit On


Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
	
	Public Sub MR_CompWiseBillWiseSale(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal Compnm As String, ByVal billnum As String, ByRef LoginOperator As Object, Optional ByRef RptMenuPath As String = "", Optional ByRef RptLegend As String = "")
		On Error Resume Next
		
        Dim rstemp1, rsTemp As Object
        Dim lngArray As Object
        Dim row As Object
        Dim blnFirstField As Object
        Dim r1 As Object
        Dim r2 As Object
        Dim r3 As Double
        Dim r4 As Object
        Dim r5 As Object
        Dim rt2, rt4, rt5 As Object
        Dim rt3 As Double
        Dim a, c, r, Sno, temp1 As Object
        Dim qty As Object
        Dim rspto As Object
        Dim scnt As Object
        Dim atmp As Object
        Dim p As Object
        Dim i As Object
        Dim cellT As Object
        Dim rscnt As Object
        Dim tface As Object
        Dim tenable As Object
        Dim tVisible As Object
        Dim bils As Object
        Dim P_Sassn As Object
        Dim Month_Renamed As Object
        Dim LoginUserType As Object
        Dim sascode As Object
        Dim obj As New clsPmsErrorLog
        Dim dt As New ADODB.Connection
        dt.Open(constring)
        Dim rstreval1 As New ADODB.Recordset
        Dim rstreval2 As New ADODB.Recordset
        Dim rsreval As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rsobj As New ADODB.Recordset
        Dim rssort As New ADODB.Recordset
        Dim rsreport As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim cnt As Integer
        Dim strpcode As String = ""
        Dim rsreval3 As New ADODB.Recordset
        Dim rstreval3 As New ADODB.Recordset
        Dim pBilled_Sassess_Amt As Double
        Dim pBilled_Asmt_Amt As Double
        Dim strpname As Object
        Dim pInvno As String
        Dim pname As Object
        Dim ptmp As Object
        Dim tvalue As Object
        Dim temp As Object
        Dim tval As Object
        Dim tvalue1 As Object
        Dim tvalue2 As Object
        Dim tvalue3 As Object
        Dim tvalue4 As Object
        Dim grp_ASSMTCUM As Object
        Dim grp_SASSMTCUM As Object
        Dim grp_amtcum As Object

        With myform
            .Label3.Font = New System.Drawing.Font(.Label3.font.name.ToString, .Label3.font.size, System.Drawing.FontStyle.Bold)
            .Text = "Company Wise Bill Wise Sale Report"
            .Label3.Text = "Company Wise Bill Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            myform.Show()
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 4
            .MSHFlexGrid1.set_Cols(7)
            .MSHFlexGrid1.fixedrows = 1
            .MSHFlexGrid1.set_TextMatrix(0, 0, "INVNO")
            .MSHFlexGrid1.set_ColWidth(0, 1200)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "INVDATE")
            .MSHFlexGrid1.set_ColWidth(1, 1400)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            r = 1
            r = r + 1
            .MSHFlexGrid1.set_TextMatrix(0, r, "COMPANY/PARTY")
            .MSHFlexGrid1.set_ColWidth(r, 2800)
            .MSHFlexGrid1.set_ColAlignment(r, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(r, 1)
            r = r + 1
            .MSHFlexGrid1.set_TextMatrix(0, r, "AMOUNT")
            .MSHFlexGrid1.set_ColWidth(r, 1100)
            .MSHFlexGrid1.set_ColAlignment(r, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(r, 7)
            r = r + 1
            .MSHFlexGrid1.set_TextMatrix(0, r, "QTY")
            .MSHFlexGrid1.set_ColWidth(r, 1100)
            .MSHFlexGrid1.set_ColAlignment(r, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(r, 7)
            r = r + 1
            .MSHFlexGrid1.set_Cols(r + 1)
            .MSHFlexGrid1.set_TextMatrix(0, r, "TAX AMT")
            .MSHFlexGrid1.set_ColWidth(r, 1200)
            .MSHFlexGrid1.set_ColAlignment(r, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(r, 7)
            r = r + 1
            .MSHFlexGrid1.set_Cols(r + 1)
            .MSHFlexGrid1.set_TextMatrix(0, r, "NET AMT")
            .MSHFlexGrid1.set_ColWidth(r, 1200)
            .MSHFlexGrid1.set_ColAlignment(r, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(r, 7)
            c = r + 1
            strpname = "Select p1.pcode as compcode,p1.pname as company,sale.invno,sale.invdate,party.pcode,party.pname as party,sale.csno,sum(saledetail.amount) as amt,Sum(saledetail.quantity) As Qty,sum(saledetail.tax)as taxamt,sum(saledetail.netamount) as ntamt from (((sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join party as p1 on product.company =p1.pcode where party.pcode in (" & billnum & ") and p1.pcode in (" & Compnm & ")  and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  group by p1.pcode,p1.pname,sale.invno,sale.invdate,party.pcode,party.pname,sale.csno order by p1.pname,sale.invdate,sale.csno"
            rsreport = Nothing
            rsreport = New ADODB.Recordset
            rsreport.Open(strpname, dt, 3, -1)
            r = 2
            r1 = 0
            pname = ""
            ptmp = ""
            Do While rsreport.EOF = False
                temp = rsreport.AbsolutePosition
                tvalue = temp
                tval = "Company Wise Bill Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(tvalue) = 1 Then
                    cnt = pmsSetProcess("Please Wait !!! Preparing Report.....", tval)
                Else
                    If pmsProcessStatus(cnt, "") = True Then
                        rsreport.Close()
                        dt.Close()
                        Exit Sub
                    End If
                End If
                tvalue1 = "Gathering Information....."
                pname = rsreport.Fields("company").value
                If pname <> ptmp Then
                    If r1 > 1 Then
                        .MSHFlexGrid1.row = r
                        .MSHFlexGrid1.col = 2
                        .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.cellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(r, 2, "TOTAL:" & Val(r1))

                        .MSHFlexGrid1.row = r
                        .MSHFlexGrid1.col = 3
                        .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.cellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(r, 3, Format(Val(r2), "########0.00"))
                        .MSHFlexGrid1.row = r
                        .MSHFlexGrid1.col = 4
                        .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.cellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(r, 4, Format(Val(r3), ""))

                        .MSHFlexGrid1.row = r
                        .MSHFlexGrid1.col = 5
                        .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.cellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(r, 5, Format(Val(r4), "########0.00"))

                        .MSHFlexGrid1.row = r
                        .MSHFlexGrid1.col = 6
                        .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.cellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(r, 6, Format(Val(r5), "########0.00"))

                        r = .MSHFlexGrid1.rows
                        .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                        r = .MSHFlexGrid1.rows
                        .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                    End If
                    a = a + r1
                    r1 = 0
                    r2 = 0
                    r3 = 0
                    r4 = 0
                    r5 = 0
                    .MSHFlexGrid1.row = r
                    .MSHFlexGrid1.col = 2
                    .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.cellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(r, 2, rsreport.Fields("company").value)
                    r = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                End If
                ptmp = rsreport.Fields("company").value
                Sno = 0
                .MSHFlexGrid1.set_TextMatrix(r, Sno, rsreport.Fields("invno").value)
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, Format(CDate(rsreport.Fields("invdate").value), "dd/MM/yy"))
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, rsreport.Fields("party").value)
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, Format(Val(rsreport.Fields("amt").Value.ToString), "########0.00"))
                r2 = Val(r2) + Val(rsreport.Fields("amt").Value.ToString)
                rt2 = Val(rt2) + Val(rsreport.Fields("amt").Value.ToString)
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, Format(Val(rsreport.Fields("Qty").Value.ToString), ""))
                r3 = Val(r3) + Val(rsreport.Fields("Qty").Value.ToString)
                rt3 = Val(rt3) + Val(rsreport.Fields("Qty").Value.ToString)
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, Format(Val(rsreport.Fields("taxamt").Value.ToString), "########0.00"))
                r4 = Val(r4) + Val(rsreport.Fields("taxamt").Value.ToString)
                rt4 = Val(rt4) + Val(rsreport.Fields("taxamt").Value.ToString)
                Sno = Sno + 1
                .MSHFlexGrid1.set_TextMatrix(r, Sno, Format(Val(rsreport.Fields("ntamt").Value.ToString), "########0.00"))
                r5 = Val(r5) + Val(rsreport.Fields("ntamt").Value.ToString)
                rt5 = Val(rt5) + Val(rsreport.Fields("ntamt").Value.ToString)
                r1 = r1 + 1
                r = .MSHFlexGrid1.rows
                .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                rsreport.MoveNext()
            Loop
            If r1 > 1 Then
                .MSHFlexGrid1.row = r
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.cellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(r, 2, "TOTAL:" & Val(r1))

                .MSHFlexGrid1.row = r
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.cellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(r, 3, Format(Val(r2), "########0.00"))

                .MSHFlexGrid1.row = r
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.cellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(r, 4, Format(Val(r3), ""))


                .MSHFlexGrid1.row = r
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.cellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(r, 5, Format(Val(r4), "########0.00"))

                .MSHFlexGrid1.row = r
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.cellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(r, 6, Format(Val(r5), "########0.00"))

                r = .MSHFlexGrid1.rows
                .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            End If
            a = a + r1
            r = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            .MSHFlexGrid1.row = r
            .MSHFlexGrid1.col = 2
            .MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.cellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(r, 2, "GRAND TOTAL:" & Val(a))
            .MSHFlexGrid1.row = r
            .MSHFlexGrid1.col = 3
            .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.cellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(r, 3, Format(Val(rt2), "########0.00"))

            .MSHFlexGrid1.row = r
            .MSHFlexGrid1.col = 4
            .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.cellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(r, 4, Format(Val(rt3), ""))

            .MSHFlexGrid1.row = r
            .MSHFlexGrid1.col = 5
            .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.cellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(r, 5, Format(Val(rt4), "########0.00"))

            .MSHFlexGrid1.row = r
            .MSHFlexGrid1.col = 6
            .MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.cellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(r, 6, Format(Val(rt5), "########0.00"))

            r = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            pmsCloseProcess(cnt)

            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        dt.Close()

    End Sub
End Class
