Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System

Partial Public Class ReportEssNet

    Public Sub Sk_CollectionCompanyWise_Original27032021(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal P_RTYPE As Integer, ByVal [ctype] As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim col As Object
        Dim otmpPmsErrlog As New clsPmsErrorLog
        Dim SqlConn As New ADODB.Connection
        SqlConn.Open(constring)
        Dim MSupp, MSaleno, MDCno, MSubledger As String
        Dim MSupplier, SqlStr, Squery, Mop1, Mop3 As String
        Dim RCount2 As Integer
        Dim RCount, RowCount As Long
        Dim dispmsg, mmsg As String
        Dim uday2, PCount As Integer
        Dim mskcomp As Long
        Dim mskoldcomp As String
        Dim mskheadcomp As String
        Dim j2 As Integer
        Dim vCont As Integer
        Dim vPcodeWith_LeftName As String
        Dim vPcodeWith_LeftName_Transferout As String
        Dim vCont_Company As Integer = 0
        Dim vCont_Invoice As Integer = 0
        Dim mq As Double
        Dim RsTmp1 As New ADODB.Recordset
        Dim RsTmp2 As New ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset
        Dim Rs As New ADODB.Recordset
        Dim rstmp As New ADODB.Recordset
        Dim m As Object
        Dim openamt As Double
        m = myform

        Squery = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
        RsTmp1 = Nothing
        RsTmp1 = New ADODB.Recordset
        RsTmp1.Open(Squery, SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        m.MSHFlexGrid1.Clear()
        m.MSHFlexGrid1.Rows = 1
        m.MSHFlexGrid1.set_Cols(5)
        m.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO") : m.MSHFlexGrid1.set_ColWidth(0, 1500) : m.MSHFlexGrid1.set_ColAlignment(0, 1) : m.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        m.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE") : m.MSHFlexGrid1.set_ColWidth(1, 1100) : m.MSHFlexGrid1.set_ColAlignment(1, 1) : m.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        m.MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS") : m.MSHFlexGrid1.set_ColWidth(2, 1500) : m.MSHFlexGrid1.set_ColAlignment(2, 7) : m.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        m.MSHFlexGrid1.set_TextMatrix(0, 3, "PAID") : m.MSHFlexGrid1.set_ColWidth(3, 1500) : m.MSHFlexGrid1.set_ColAlignment(3, 7) : m.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        m.MSHFlexGrid1.set_TextMatrix(0, 4, "NET AMT") : m.MSHFlexGrid1.set_ColWidth(4, 1500) : m.MSHFlexGrid1.set_ColAlignment(4, 7) : m.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        If RsTmp1.RecordCount > 0 Then
            RsTmp1.MoveFirst()
        End If
        While RsTmp1.EOF = False
            vCont = m.MSHFlexGrid1.get_Cols()
            m.MSHFlexGrid1.set_Cols(vCont + 2)
            m.MSHFlexGrid1.set_TextMatrix(0, vCont, RsTmp1.Fields("PNAME").Value & "(N)")
            m.MSHFlexGrid1.set_TextMatrix(0, vCont + 1, "PAID")
            m.MSHFlexGrid1.set_ColWidth(vCont, 1500) : m.MSHFlexGrid1.set_ColAlignment(vCont, 7) : m.MSHFlexGrid1.set_ColAlignmentFixed(vCont, 7)
            m.MSHFlexGrid1.set_ColWidth(vCont + 1, 1500) : m.MSHFlexGrid1.set_ColAlignment(vCont + 1, 7) : m.MSHFlexGrid1.set_ColAlignmentFixed(vCont + 1, 7)
            RsTmp1.MoveNext()
        End While

        vCont = m.MSHFlexGrid1.get_Cols()
        m.MSHFlexGrid1.set_Cols(vCont + 1)
        m.MSHFlexGrid1.set_TextMatrix(0, vCont, "M BOOK NO") : m.MSHFlexGrid1.set_ColWidth(vCont, 1500) : m.MSHFlexGrid1.set_ColAlignment(vCont, 1) : m.MSHFlexGrid1.set_ColAlignmentfixed(vCont, 1)

        ''=== october 18 2014 Right Legend With Left Legend ====
        vPcodeWith_LeftName = P_TPROD1
        rstmp = Nothing
        rstmp = New ADODB.Recordset
        rstmp.Open("Select * From Parameter", SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        If rstmp.Fields("SaleReportWord").Value <> "" Then
            vPcodeWith_LeftName = "'" & Replace(rstmp.Fields("SaleReportWord").Value & "", "'", "''") & "-'"
        Else
            vPcodeWith_LeftName = "''"
        End If
        If rstmp.Fields("ToutReportWord").Value <> "" Then
            vPcodeWith_LeftName_Transferout = "'" & Replace(rstmp.Fields("ToutReportWord").Value & "", "'", "''") & "-'"
        Else
            vPcodeWith_LeftName_Transferout = "''"
        End If
        If IsNothing(rstmp) = False Then
            If rstmp.State = 1 Then rstmp.Close()
            rstmp = Nothing
        End If
        '== End
        If [ctype] = 1 Then
            Squery = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno" & _
                     " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
            Squery = Squery & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"
            Rs = Nothing
            Rs = New ADODB.Recordset
            Rs.Open(Squery & " ORDER BY linv,adjustvalue.tono", SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Rs.MoveFirst()
            RowCount = Rs.RecordCount
            While Rs.EOF = False
                If letterformat = 0 Then
                    uday2 = Rs.AbsolutePosition
                    RCount = uday2
                    mmsg = "Collection Report Company Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(RCount) = 1 Then
                        PCount = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", mmsg)
                    Else
                        If SK_ModGlobal.pmsProcessStatus(PCount, "") Then
                            If Rs.State = 1 Then Rs.Close()
                            If RsTmp1.State = 1 Then RsTmp1.Close()
                            SqlConn.Close()
                            Exit Sub
                        End If
                    End If
                    dispmsg = "Gathering Information....."
                End If
                If UCase(Rs.Fields("totype").Value) = "DISTRIBUTION" Then
                    Squery = "select sale.invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname " & _
                                "from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company where sale.invno='" & Replace(Rs.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,party.pname order by SALE.invno,invdate,party.pname"
                Else
                    Squery = "select TRANSFEROUT.invno,TRANSFEROUT.invdate,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount,Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net,party.pname " & _
                                "from ((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1) left join party on party.pcode=product.company where TRANSFEROUT.invno='" & Replace(Rs.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by TRANSFEROUT.invno,TRANSFEROUT.invdate,party.pname order by invdate,invdate,TRANSFEROUT.invno,party.pname"
                End If
                rstmp = Nothing
                rstmp = New ADODB.Recordset
                rstmp.Open(Squery, SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rstmp.RecordCount > 0 Then
                    rstmp.MoveFirst()
                    j2 = m.MSHFlexGrid1.Rows
                    m.MSHFlexGrid1.Rows = j2 + 1
                    m.MSHFlexGrid1.set_TextMatrix(j2, 0, rstmp.Fields("Invno").Value)
                    m.MSHFlexGrid1.set_TextMatrix(j2, 1, Format(rstmp.Fields("Invdate").Value, "dd/MM/yy"))
                    m.MSHFlexGrid1.set_TextMatrix(j2, 2, Format(rstmp.Fields("Gross").Value, "########0.00"))
                    m.MSHFlexGrid1.set_TextMatrix(j2, 3, Format(Rs.Fields("AMT").Value, "########0.00"))
                    m.MSHFlexGrid1.set_TextMatrix(j2, 4, Format(rstmp.Fields("net").Value, "########0.00"))
                    While rstmp.EOF = False
                        RsTmp1.MoveFirst()
                        vCont = 5
                        While RsTmp1.EOF = False
                            vCont = vCont + 2
                            If RsTmp1.Fields("PNAME").Value = rstmp.Fields("pname").Value Then
                                m.MSHFlexGrid1.set_TextMatrix(j2, vCont - 2, Format(rstmp.Fields("amount").Value, "######0.00"))
                                m.MSHFlexGrid1.set_TextMatrix(j2, vCont - 1, Format(Rs.Fields("amt").Value, "######0.00"))
                            ElseIf m.MSHFlexGrid1.get_TextMatrix(j2, vCont - 2) = "" Then
                                m.MSHFlexGrid1.set_TextMatrix(j2, vCont - 2, "00")
                                m.MSHFlexGrid1.set_TextMatrix(j2, vCont - 1, "00")
                            End If
                            RsTmp1.MoveNext()
                        End While
                        m.MSHFlexGrid1.set_TextMatrix(j2, vCont, Rs.Fields("Mrecno").Value)
                        rstmp.MoveNext()
                    End While
                End If
                If IsNothing(rstmp) = False Then
                    If rstmp.State = 1 Then rstmp.Close()
                    rstmp = Nothing
                End If
                Rs.MoveNext()
            End While
            If IsNothing(Rs) = False Then
                If Rs.State = 1 Then Rs.Close()
                Rs = Nothing
            End If
        Else
            Squery = "SELECT " & vPcodeWith_LeftName & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where VAl(Product.Pno1) = '0' And VAl(Sale.Pcode) = '0' GROUP BY sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, party.pname"

            Mop1 = "SELECT " & vPcodeWith_LeftName & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net " & _
                   "FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1)" & _
                   " INNER JOIN party ON product.company = party.pcode" & _
                   " Where Party.PCODE In (" & P_TPROD1 & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" & _
                   " GROUP BY Sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, party.pname"

            Mop3 = "SELECT " & vPcodeWith_LeftName_Transferout & "  + Transferout.invno As Invno,Len(Transferout.invno) As Linv, Transferout.invdate As Invdate, Transferout.Gross As Gross, Transferout.Paid As Paid, party.pname As Company, Sum(Transferoutdetail.Quantity*Transferoutdetail.rate-Transferoutdetail.discount) AS Net " & _
                   "FROM ((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1)" & _
                   " INNER JOIN party ON product.company = party.pcode" & _
                   " Where Party.PCODE In (" & P_TPROD1 & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" & _
                   " GROUP BY Transferout.type,Transferout.invno, Transferout.invdate, Transferout.Gross, Transferout.Paid, party.pname"
            If P_RTYPE = 1 Then
                SqlStr = Squery & " UNION " & Mop1 & " Order By Invdate,Linv,Invno,Company"
            ElseIf P_RTYPE = 2 Then
                SqlStr = Squery & " UNION " & Mop3 & " Order By Invdate,Linv,Invno,Company"
            ElseIf P_RTYPE = 3 Then
                SqlStr = Squery & " UNION " & Mop1 & " UNION " & Mop3 & " Order By Invdate,Linv,Invno,Company"
            End If
            Rs = Nothing
            Rs = New ADODB.Recordset
            Rs.Open(SqlStr, SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            RCount2 = Rs.RecordCount
            If RCount2 > 0 Then
                RowCount = Rs.RecordCount
                While Rs.EOF = False
                    If letterformat = 0 Then
                        uday2 = Rs.AbsolutePosition
                        RCount = uday2
                        mmsg = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(RCount) = 1 Then
                            PCount = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", mmsg)
                        Else
                            If SK_ModGlobal.pmsProcessStatus(PCount, "") Then
                                If Rs.State = 1 Then Rs.Close()
                                If RsTmp1.State = 1 Then RsTmp1.Close()
                                SqlConn.Close()
                                Exit Sub
                            End If
                        End If
                        dispmsg = "Gathering Information....."
                    End If
                    MSupp = Rs.Fields("Invno").Value
                    If Not MSupp = MSaleno Then
                        j2 = m.MSHFlexGrid1.Rows
                        m.MSHFlexGrid1.Rows = j2 + 1
                        m.MSHFlexGrid1.set_TextMatrix(j2, 0, Rs.Fields("Invno").Value)
                        m.MSHFlexGrid1.set_TextMatrix(j2, 1, Format(Rs.Fields("Invdate").Value, "dd/MM/yy"))
                        m.MSHFlexGrid1.set_TextMatrix(j2, 2, Format(Rs.Fields("Gross").Value, "########0.00"))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, 2, Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, 2)) + Val(m.MSHFlexGrid1.get_TextMatrix(j2, 2)))
                        m.MSHFlexGrid1.set_TextMatrix(j2, 3, Format(Rs.Fields("Paid").Value, "########0.00"))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, 3, Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, 3)) + Val(m.MSHFlexGrid1.get_TextMatrix(j2, 3)))
                        Squery = "SELECT [money].MRecno AS MRecno FROM [money]" & _
                             " INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE" & _
                             " ((" & vPcodeWith_LeftName & " + ADJUSTVALUE.TONO ='" & Replace(Rs.Fields("INVNO").Value & "", "'", "''") & "'" & _
                             " AND adjustvalue.totype IN('DISTRIBUTION'))" & _
                             "OR (" & vPcodeWith_LeftName_Transferout & " + ADJUSTVALUE.TONO ='" & Replace(Rs.Fields("INVNO").Value & "", "'", "''") & "'" & _
                             " AND ucase(adjustvalue.totype) IN('TRANSFEROUT'))) AND ADJUSTVALUE.TYPE IN(15)"
                        rstmp = Nothing
                        rstmp = New ADODB.Recordset
                        rstmp.Open(Squery, SqlConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If rstmp.RecordCount > 0 Then
                            rstmp.MoveLast()
                            MDCno = ""
                            If Not IsDBNull(rstmp.Fields("Mrecno").Value) Then
                                MDCno = rstmp.Fields("Mrecno").Value
                            End If
                            m.MSHFlexGrid1.set_TextMatrix(j2, m.MSHFlexGrid1.get_Cols() - 1, MDCno)
                        End If
                        If IsNothing(rstmp) = False Then
                            If rstmp.State = 1 Then rstmp.Close()
                            rstmp = Nothing
                        End If
                        For col = 4 To m.MSHFlexGrid1.get_Cols() - 2
                            m.MSHFlexGrid1.set_TextMatrix(j2, col, "0.00")
                        Next

                        MSupplier = ""
                        MSubledger = ""
                        vCont_Invoice = vCont_Invoice + 1
                    End If
                    MSaleno = Rs.Fields("Invno").Value
                    MSupplier = Rs.Fields("Company").Value
                    If Not MSupplier = MSubledger Then
                        vCont_Company = 0
                        mskoldcomp = Rs.Fields("Company").Value
                        For col = 5 To m.MSHFlexGrid1.get_Cols() - 1
                            mskcomp = Len(LTrim(RTrim(m.MSHFlexGrid1.get_TextMatrix(0, col))))
                            mskheadcomp = Left(LTrim(RTrim(m.MSHFlexGrid1.get_TextMatrix(0, col))), mskcomp - 3)
                            If LTrim(RTrim(mskoldcomp)) = LTrim(RTrim(mskheadcomp)) Then
                                vCont_Company = col
                                Exit For
                            End If
                        Next
                    End If
                    MSubledger = Rs.Fields("Company").Value
                    If vCont_Company > 4 Then
                        If Rs.Fields("Net").Value.ToString <> "" Then
                            mq = Rs.Fields("Net").Value
                        Else
                            mq = 0
                        End If
                        m.MSHFlexGrid1.set_TextMatrix(j2, 4, Val(m.MSHFlexGrid1.get_TextMatrix(j2, 4)) + Val(mq))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, 4, Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, 4)) + Val(mq))
                        m.MSHFlexGrid1.set_TextMatrix(j2, 4, Format(Val(m.MSHFlexGrid1.get_TextMatrix(j2, 4)), "########0.00"))
                        m.MSHFlexGrid1.set_TextMatrix(j2, vCont_Company, Val(m.MSHFlexGrid1.get_TextMatrix(j2, vCont_Company)) + Val(mq))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, vCont_Company, Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, vCont_Company)) + Val(mq))
                        m.MSHFlexGrid1.set_TextMatrix(j2, vCont_Company, Format(Val(m.MSHFlexGrid1.get_TextMatrix(j2, vCont_Company)), "########0.00"))
                        openamt = 0
                        If Val(m.MSHFlexGrid1.get_TextMatrix(j2, 3)) > 0 Then
                            If Val(m.MSHFlexGrid1.get_TextMatrix(j2, 2)) > 0 Then
                                openamt = Val(m.MSHFlexGrid1.get_TextMatrix(j2, 3)) / Val(m.MSHFlexGrid1.get_TextMatrix(j2, 2)) * Val(mq)
                            End If
                        End If
                        m.MSHFlexGrid1.set_TextMatrix(j2, vCont_Company + 1, Val(m.MSHFlexGrid1.get_TextMatrix(j2, vCont_Company + 1)) + Val(openamt))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, vCont_Company + 1, Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, vCont_Company + 1)) + Val(openamt))
                        m.MSHFlexGrid1.set_TextMatrix(j2, vCont_Company + 1, Format(Val(m.MSHFlexGrid1.get_TextMatrix(j2, vCont_Company + 1)), "########0.00"))
                        m.MSHFlexGrid1.set_ColHeaderCaption(0, vCont_Company + 1, Format(Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, vCont_Company + 1)), "########0.00"))
                    End If
                    Rs.MoveNext()

                End While
            End If

            If IsNothing(Rs) = False Then
                If Rs.State = 1 Then Rs.Close()
                Rs = Nothing
            End If

            If Val(vCont_Invoice) > 1 Then
                j2 = m.MSHFlexGrid1.Rows
                m.MSHFlexGrid1.Rows = j2 + 1
                j2 = m.MSHFlexGrid1.Rows
                m.MSHFlexGrid1.Rows = j2 + 1
                m.MSHFlexGrid1.Row = j2
                m.MSHFlexGrid1.col = 0
                m.MSHFlexGrid1.cellbackcolor = Color.Yellow
                m.MSHFlexGrid1.set_TextMatrix(j2, 0, "GRAND TOTAL : ")
                For col = 2 To m.MSHFlexGrid1.get_Cols() - 2
                    m.MSHFlexGrid1.Row = j2
                    m.MSHFlexGrid1.col = col
                    m.MSHFlexGrid1.cellbackcolor = Color.Yellow
                    m.MSHFlexGrid1.set_TextMatrix(j2, col, Format(Val(m.MSHFlexGrid1.get_ColHeaderCaption(0, col)), "########0.00"))
                Next
            End If
        End If

        m.MSHFlexGrid1.Rows = m.MSHFlexGrid1.Rows + 1
        m.MSHFlexGrid1.FixedRows = 1
        m.MSHFlexGrid1.Row = 1
        m.MSHFlexGrid1.Col = 1
        m.Label3.Font = New System.Drawing.Font(m.Label3.Font.name.toString, m.Label3.Font.size, FontStyle.Bold)
        m.Text = "|| Collection Report Company Wise Analysis ||"
        If cdt1 = h_cdt1 Then
            m.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            m.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        Call WriteUserlog(m.Text, Mid$(m.Label3.Text, 1, 200), constring, LoginOperator)
        Call pmsCloseProcess(PCount)

        m = Nothing
        SqlConn.Close()
        RsTmp1 = Nothing
        RsTmp2 = Nothing
        Rs1 = Nothing
        Rs = Nothing
        rstmp = Nothing
        GC.Collect()

    End Sub

End Class
