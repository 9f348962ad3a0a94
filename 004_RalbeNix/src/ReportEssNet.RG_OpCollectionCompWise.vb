Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Partial Public Class ReportEssNet
    Sub RG_OpCollectionCompWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal P_RTYPE As String, ByVal WArea1 As Object, ByVal D_pwd As Object)
        On Error Resume Next
        Dim i As Object, j As Object, k As Object, s As New clsPmsErrorLog
        Dim SKCON As New ADODB.Connection
        SKCON.Open(constring)
        Dim tot1 As Integer, t1 As Double, t2 As Double, t3 As Double
        Dim v As String, x As String, xx As String, xy As String
        Dim SKCON1 As ADODB.Connection, ae As String, ad5 As String, k1 As Integer, K2 As Double, ag As Integer, ah As Integer, k6 As Integer
        Dim dt As Date, a As Integer
        Dim rsopening As New ADODB.Recordset, rsvoucher As New ADODB.Recordset, rsSALES As New ADODB.Recordset, rsacc As New ADODB.Recordset, chk As New ADODB.Recordset

        If i = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New system.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, system.Drawing.FontStyle.Bold)
        myform.Text = "|| Company Wise Collection Report Analysis ||"
        If cdt1 = dt Then
            myform.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        Dim RG2 As Object
        RG2 = myform
        JK_ShowProgressbar("Company Wise Collection Report... ", "Preparing...Plz Wait...", myform, 0, 0, "")
        x = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
        chk = Nothing
        chk = New ADODB.Recordset
        chk.Open(x, SKCON, 3, -1)
        RG2.MSHFlexGrid1.Clear()
        RG2.MSHFlexGrid1.Rows = 1
        RG2.MSHFlexGrid1.set_Cols(6)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        RG2.MSHFlexGrid1.set_ColWidth(0, 1400)
        RG2.MSHFlexGrid1.set_ColAlignment(0, 1)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        RG2.MSHFlexGrid1.set_ColWidth(1, 1100)
        RG2.MSHFlexGrid1.set_ColAlignment(1, 1)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY NAME")
        RG2.MSHFlexGrid1.set_ColWidth(2, 2000)
        RG2.MSHFlexGrid1.set_ColAlignment(2, 1)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 3, "GROSS")
        RG2.MSHFlexGrid1.set_ColWidth(3, 1500)
        RG2.MSHFlexGrid1.set_ColAlignment(3, 7)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 4, "PAID")
        RG2.MSHFlexGrid1.set_ColWidth(4, 1500)
        RG2.MSHFlexGrid1.set_ColAlignment(4, 7)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        RG2.MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")
        RG2.MSHFlexGrid1.set_ColWidth(5, 1500)
        RG2.MSHFlexGrid1.set_ColAlignment(5, 7)
        RG2.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        If chk.RecordCount > 0 Then
            chk.MoveFirst()
        End If
        While chk.EOF = False
            a = RG2.MSHFlexGrid1.get_Cols()
            RG2.MSHFlexGrid1.set_Cols(a + 2)
            RG2.MSHFlexGrid1.set_TextMatrix(0, a, chk.Fields("PNAME").Value & "(N)")
            RG2.MSHFlexGrid1.set_TextMatrix(0, a + 1, "PAID")
            RG2.MSHFlexGrid1.set_ColWidth(a, 1500)
            RG2.MSHFlexGrid1.set_ColAlignment(a, 7)
            RG2.MSHFlexGrid1.set_ColAlignmentFixed(a, 7)
            RG2.MSHFlexGrid1.set_ColWidth(a + 1, 1600)
            RG2.MSHFlexGrid1.set_ColAlignment(a + 1, 7)
            RG2.MSHFlexGrid1.set_ColAlignmentFixed(a + 1, 7)
            chk.MoveNext()
        End While
        a = RG2.MSHFlexGrid1.get_Cols()
        RG2.MSHFlexGrid1.set_Cols(a + 1)


        RG2.MSHFlexGrid1.set_TextMatrix(0, a, "M BOOK NO")
        RG2.MSHFlexGrid1.set_ColWidth(a, 1500)
        RG2.MSHFlexGrid1.set_ColAlignment(a, 1)
        RG2.MSHFlexGrid1.set_ColAlignmentfixed(a, 1)

        If JK_ReSetProgressbar("Company Wise Collection Report... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then SKCON.Close() : Exit Sub

        t1 = P_TPROD1
        rsvoucher = Nothing
        rsvoucher = New ADODB.Recordset
        rsvoucher.Open("Select * From Parameter", SKCON, 3, -1)
        If rsvoucher.Fields("SaleReportWord").Value <> "" Then
            xx = "'" & Replace(rsvoucher.Fields("SaleReportWord").Value, "'", "''") & "-'"
        Else
            xx = "''"
        End If
        If rsvoucher.Fields("ToutReportWord").Value <> "" Then
            xy = "'" & Replace(rsvoucher.Fields("ToutReportWord").Value, "'", "''") & "-'"
        Else
            xy = "''"
        End If
        If IsNothing(rsvoucher) = False Then
            If rsvoucher.State = 1 Then rsvoucher.Close()
            rsvoucher = Nothing
        End If


        x = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno" & _
            " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
        x = x & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"
        x = x & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('Opening')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno"
        rsvoucher = Nothing
        rsvoucher = New ADODB.Recordset
        rsvoucher.Open(x & " ORDER BY linv,adjustvalue.tono", SKCON, 3, -1)
        rsvoucher.MoveFirst()

        While rsvoucher.EOF = False
            If JK_ReSetProgressbar("Company Wise Collection Report... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then SKCON.Close() : Exit Sub
            k1 = rsvoucher.AbsolutePosition
            tot1 = tot1 + 1

            v = ""
            SKCON1 = New ADODB.Connection
            If UCase(rsvoucher.Fields("totype").Value) = "OPENING" Then
                rsopening = New ADODB.Recordset
                rsopening.Open("select * from companylist", SKCON, 3, -1)
                If rsopening.RecordCount > 0 Then k6 = 1
                If k6 = 1 Then
                    rsopening.MoveFirst()
                    While rsopening.EOF = False
                        ad5 = rsopening.Fields("datafile").Value

                        v = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & WArea1 & ad5 & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd

                        SKCON1 = Nothing
                        SKCON1 = New ADODB.Connection
                        SKCON1.Open(v)
                        ae = ""
                        t3 = 0
                        t3 = InStr(rsvoucher.Fields("tono").Value, "-")
                        ae = Mid(rsvoucher.Fields("tono").Value, t3 + 1)
                        x = "select  sale.invno,sale.invdate,KPARTY.PNAME AS PPARTY,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company) LEFT JOIN PARTY AS KPARTY ON SALE.PCODE=KPARTY.PCODE where sale.invno='" & Replace(ae, "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,KPARTY.PNAME,party.pname order by SALE.invno,invdate,party.pname"
                        rsSALES = Nothing
                        rsSALES = New ADODB.Recordset
                        rsSALES.Open(x, SKCON1, 3, -1)
                        If rsSALES.RecordCount > 0 Then
                            rsSALES.MoveFirst()
                            ag = RG2.MSHFlexGrid1.Rows
                            RG2.MSHFlexGrid1.Rows = ag + 1
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 0, "O-DIST-" & rsSALES.Fields("Invno").Value)
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 1, Format(rsSALES.Fields("Invdate").Value, "dd/MM/yy"))
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 2, rsSALES.Fields("PPARTY").Value.ToString)
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 3, Format(rsSALES.Fields("Gross").Value, "########0.00"))
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 4, Format(rsvoucher.Fields("AMT").Value, "########0.00"))
                            RG2.MSHFlexGrid1.set_TextMatrix(ag, 5, Format(rsSALES.Fields("net").Value, "########0.00"))
                            While rsSALES.EOF = False
                                chk.MoveFirst()
                                ah = 6
                                While chk.EOF = False

                                    If chk.Fields("PNAME").Value = rsSALES.Fields("pname").Value Then
                                        RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, Format(rsSALES.Fields("amount").Value, "######0.00"))
                                        t2 = 0
                                        If Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 3)) > 0 Then
                                            t2 = Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 4)) / Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 3)) * Val(rsSALES.Fields("net").Value)
                                        End If
                                        RG2.MSHFlexGrid1.set_TextMatrix(ag, ah + 1, Format(Val(t2), "######0.00"))
                                    Else
                                        If Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, ah)) = 0 Then
                                            RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, "0.00")
                                            RG2.MSHFlexGrid1.set_TextMatrix(ag, ah + 1, "0.00")
                                        End If
                                    End If

                                    ah = ah + 2
                                    chk.MoveNext()
                                End While
                                rsSALES.MoveNext()
                            End While

                            RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, rsvoucher.Fields("Mrecno").Value)
                        End If
                        If IsNothing(rsSALES) = False Then
                            If rsSALES.State = 1 Then rsSALES.Close()
                            rsSALES = Nothing
                        End If

                        rsopening.MoveNext()

                    End While
                End If
                If IsNothing(rsopening) = False Then
                    If rsopening.State = 1 Then rsopening.Close()
                    rsopening = Nothing
                End If
            Else

                If UCase(rsvoucher.Fields("totype").Value) = "DISTRIBUTION" Then
                    x = "select " & xx & " + sale.invno As Invno,sale.invdate,KPARTY.PNAME AS PPARTY,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company) LEFT JOIN PARTY AS KPARTY ON SALE.PCODE=KPARTY.PCODE where sale.invno='" & Replace(rsvoucher.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,KPARTY.PNAME,party.pname order by SALE.invno,invdate,party.pname"
                Else
                    x = "select " & xy & " + TRANSFEROUT.invno As Invno,TRANSFEROUT.invdate,KPARTY.PNAME AS PPARTY,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount,Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net,party.pname from (((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1) left join party on party.pcode=product.company) LEFT JOIN PARTY AS KPARTY ON TRANSFEROUT.PCODE=KPARTY.PCODE where TRANSFEROUT.invno='" & Replace(rsvoucher.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by TRANSFEROUT.invno,TRANSFEROUT.invdate,KPARTY.PNAME,party.pname order by invdate,invdate,TRANSFEROUT.invno,party.pname"
                End If
                rsSALES = Nothing
                rsSALES = New ADODB.Recordset
                rsSALES.Open(x, SKCON, 3, -1)
                If rsSALES.RecordCount > 0 Then
                    rsSALES.MoveFirst()
                    ag = RG2.MSHFlexGrid1.Rows
                    RG2.MSHFlexGrid1.Rows = ag + 1
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 0, rsSALES.Fields("Invno").Value)
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 1, Format(rsSALES.Fields("Invdate").Value, "dd/MM/yy"))
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 2, rsSALES.Fields("PPARTY").Value.ToString)
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 3, Format(rsSALES.Fields("Gross").Value, "########0.00"))
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 4, Format(rsvoucher.Fields("AMT").Value, "########0.00"))
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, 5, Format(rsSALES.Fields("net").Value, "########0.00"))

                    While rsSALES.EOF = False
                        chk.MoveFirst()
                        ah = 6
                        While chk.EOF = False

                            If chk.Fields("PNAME").Value = rsSALES.Fields("pname").Value Then
                                RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, Format(rsSALES.Fields("amount").Value, "######0.00"))
                                t2 = 0
                                If Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 3)) > 0 Then
                                    t2 = Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 4)) / Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, 3)) * Val(rsSALES.Fields("net").Value)
                                End If
                                RG2.MSHFlexGrid1.set_TextMatrix(ag, ah + 1, Format(Val(t2), "######0.00"))
                            Else
                                If Val(RG2.MSHFlexGrid1.get_TextMatrix(ag, ah)) = 0 Then
                                    RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, "0.00")
                                    RG2.MSHFlexGrid1.set_TextMatrix(ag, ah + 1, "0.00")
                                End If
                            End If

                            ah = ah + 2
                            chk.MoveNext()
                        End While
                        rsSALES.MoveNext()
                    End While
                    RG2.MSHFlexGrid1.set_TextMatrix(ag, ah, IIf(IsDBNull(rsvoucher.Fields("Mrecno").Value) = True, "", rsvoucher.Fields("Mrecno").Value))
                End If

                If IsNothing(rsSALES) = False Then
                    If rsSALES.State = 1 Then rsSALES.Close()
                    rsSALES = Nothing
                End If

                If JK_ReSetProgressbar("Company Wise Collection Report... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then SKCON.Close() : Exit Sub
            End If

            rsvoucher.MoveNext()
        End While

        If JK_ReSetProgressbar("Company Wise Collection Report... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then SKCON.Close() : Exit Sub
        If Val(tot1) > 1 Then
            ag = RG2.MSHFlexGrid1.Rows
            RG2.MSHFlexGrid1.Rows = ag + 1
            ag = RG2.MSHFlexGrid1.Rows
            RG2.MSHFlexGrid1.Rows = ag + 1
            RG2.MSHFlexGrid1.Row = ag
            RG2.MSHFlexGrid1.col = 0
            RG2.MSHFlexGrid1.cellbackcolor = Color.Yellow
            RG2.MSHFlexGrid1.set_TextMatrix(ag, 0, "GRAND TOTAL : ")
            For j = 3 To RG2.MSHFlexGrid1.get_Cols() - 2
                K2 = 0
                For k = 1 To RG2.MSHFlexGrid1.Rows - 1
                    If RG2.MSHFlexGrid1.get_TextMatrix(k, j) <> "" Then
                        K2 = K2 + Val(RG2.MSHFlexGrid1.get_TextMatrix(k, j))
                    End If
                Next k
                RG2.MSHFlexGrid1.Row = ag
                RG2.MSHFlexGrid1.col = j
                RG2.MSHFlexGrid1.cellbackcolor = Color.Yellow
                RG2.MSHFlexGrid1.set_TextMatrix(ag, j, Format(K2, "########0.00"))
            Next j
        End If

        If IsNothing(rsvoucher) = False Then
            If rsvoucher.State = 1 Then rsvoucher.Close()
            rsvoucher = Nothing
        End If
        RG2.MSHFlexGrid1.Rows = RG2.MSHFlexGrid1.Rows + 1
        RG2.MSHFlexGrid1.FixedRows = 1
        RG2.MSHFlexGrid1.Row = 1
        RG2.MSHFlexGrid1.Col = 1
        JK_CloseProgressbar()
        WriteUserlog(RG2.Text, Mid(RG2.Label3.Text, 1, 200), constring, LoginOperator)
        RG2 = Nothing

        SKCON.Close()
        rsopening = Nothing
        rsvoucher = Nothing
        rsSALES = Nothing
        chk = Nothing
        GC.Collect()
    End Sub
End Class
