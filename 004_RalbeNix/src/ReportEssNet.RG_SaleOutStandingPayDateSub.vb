Imports ADODB

Partial Public Class ReportEssNet
 
    Public Sub RG_SaleOutStandingPayDateSub(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPcode As Object, ByVal ptype As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim loger As New clsPmsErrorLog
        Dim connection As New ADODB.Connection
        Dim SqlSale As String
        Dim t_invno, T_tinvno As String
        Dim RptHeadText As String
        Dim Rs1 As New ADODB.Recordset
        Dim WritSale1, t_party As String
        Dim WritHSale1 As String
        Dim no As Integer
        Dim t_Due, t_Adv As Double
        Dim i As Integer
        Dim m As Integer
        Dim Pstatus As Integer
        Dim t_Paid As Double
        Dim j, X, p As Integer
        connection.Open(constring)
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.text = "Sale Outstanding Payment Date Wise"
        myform.Label3.text = " Payment Date Wise, Outstanding Sale Report From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.hide()
        End If

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(12)
        myform.MSHFlexGrid1.fixedrows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
        myform.MSHFlexGrid1.set_ColWidth(0, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "ADDRESS")
        myform.MSHFlexGrid1.set_ColWidth(1, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY")
        myform.MSHFlexGrid1.set_ColWidth(2, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "PHONE")
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "BILL NO")
        myform.MSHFlexGrid1.set_ColWidth(4, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "BILL DATE")
        myform.MSHFlexGrid1.set_ColWidth(5, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "GROSS AMT")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "PAID AMT")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "PAID DATE")
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "BALANCE")
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "NO")
        myform.MSHFlexGrid1.set_ColWidth(10, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "DUE DATE")
        myform.MSHFlexGrid1.set_ColWidth(11, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)

        Rs1 = Nothing
        Rs1 = New Recordset
        Rs1.Open("Select * From Parameter", connection, 3, -1)

        If Not Rs1.Fields("SaleReportWord").Value.ToString = "" Then
            ''----For Sale Word
            WritSale1 = "'" & Rs1.Fields("SaleReportWord").Value & "-" & "'"
            ''-----End Sale Word
        Else
            WritSale1 = "''"
        End If

        If Not Rs1.Fields("ToutReportWord").Value.ToString = "" Then
            ''----For Transfer Out Word
            WritHSale1 = "'" & Rs1.Fields("ToutReportWord").Value & "-" & "'"
            ''-----End Transfer Out Word
        Else
            WritHSale1 = "''"
        End If

        If Not IsNothing(Rs1) Then
            If Rs1.State = 1 Then Rs1.Close()
            Rs1 = Nothing
        End If

        If ptype = 1 Then
            SqlSale = "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                        "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                        "party.phone3 AS Ph3, " & WritSale1 & " +sale.invno AS Invno, sale.invdate AS Invdate, " & _
                        "sale.duedate AS duedate, sale.gross AS gross,0 as PaidAmt,'' AS PRefno,'' AS PRefdate " & _
            "FROM sale LEFT JOIN party ON sale.pcode = party.pcode " & _
            "WHERE party.pcode in (" & P_TPcode & ") and sale.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND sale.gross>sale.paid And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') " & _
            "Union " & _
            "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, " & WritSale1 & " +sale.invno AS Invno, sale.invdate AS Invdate,  " & _
                "sale.duedate AS duedate, sale.gross AS gross, adjustvalue.amount AS PaidAmt, " & _
                "'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                "FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) INNER JOIN adjustvalue " & _
                "ON sale.invno = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = " & _
                    "Money.mno " & _
                "WHERE party.pcode in (" & P_TPcode & ") and (((sale.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((sale.gross)>[sale].[paid]) AND (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='Distribution')) " & _
               "Union " & _
               "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, 'O-DIST'+Openingbalance.[no1] AS Invno, Openingbalance.date AS Invdate,  " & _
                "Openingbalance.duedate AS duedate, Openingbalance.dramount AS gross,  " & _
                "'0' AS PaidAmt, '' AS PRefno, Openingbalance.date AS PRefdate " & _
                "FROM Openingbalance LEFT JOIN party ON Openingbalance.pcode = party.pcode " & _
                "WHERE party.pcode in (" & P_TPcode & ") and (((Openingbalance.dramount)>(0) And (Openingbalance.dramount)>[Openingbalance].[paid]) AND ((Openingbalance.type)='Distribution')) " & _
                "Union " & _
                "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3 , " & _
                "'O-DIST'+Openingbalance.[no1] AS Invno, Openingbalance.date AS Invdate,  " & _
                "Openingbalance.duedate AS duedate, Openingbalance.dramount AS gross,  " & _
                "adjustvalue.amount AS PaidAmt, 'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                "FROM ((Openingbalance LEFT JOIN party ON Openingbalance.pcode = party.pcode) INNER JOIN adjustvalue ON Openingbalance.no1 = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = Money.mno " & _
                "WHERE  party.pcode in (" & P_TPcode & ") and (((Openingbalance.dramount)>(0) And (Openingbalance.dramount)>[Openingbalance].[paid]) AND ((Openingbalance.type)='Distribution') AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='Opening')) " & _
                "ORDER BY invdate,Party,Invno"

        End If
        If ptype = 2 Then
            SqlSale = "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, " & WritHSale1 & " +transferout.invno AS Invno, transferout.invdate AS Invdate, " & _
                "transferout.duedate AS duedate, transferout.gross AS gross,0 as PaidAmt,'' AS PRefno,'' AS PRefdate " & _
                "FROM transferout LEFT JOIN party ON transferout.pcode = party.pcode " & _
                "WHERE party.pcode in (" & P_TPcode & ") and  transferout.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND transferout.gross>transferout.paid " & _
                "Union " & _
                 "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                    "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                    "party.phone3 AS Ph3, " & WritHSale1 & " +transferout.invno AS Invno, transferout.invdate AS Invdate,  " & _
                    "transferout.duedate AS duedate, transferout.gross AS gross, adjustvalue.amount AS PaidAmt, " & _
                    "'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                    "FROM ((transferout LEFT JOIN party ON transferout.pcode = party.pcode) INNER JOIN adjustvalue " & _
                    "ON transferout.invno = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = " & _
                        "Money.mno " & _
                    "WHERE party.pcode in (" & P_TPcode & ") and  (((transferout.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((transferout.gross)>[transferout].[paid]) AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='TransferOut')) " & _
                "ORDER BY invdate,Party,Invno"
        End If
        If ptype = 3 Then
            SqlSale = "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, " & WritSale1 & " +sale.invno AS Invno, sale.invdate AS Invdate, " & _
                "sale.duedate AS duedate, sale.gross AS gross,0 as PaidAmt,'' AS PRefno,'' AS PRefdate " & _
                "FROM sale LEFT JOIN party ON sale.pcode = party.pcode " & _
                "WHERE party.pcode in (" & P_TPcode & ") and  sale.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND sale.gross>sale.paid And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') " & _
                "Union " & _
                "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                    "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                    "party.phone3 AS Ph3, " & WritSale1 & " +sale.invno AS Invno, sale.invdate AS Invdate,  " & _
                    "sale.duedate AS duedate, sale.gross AS gross, adjustvalue.amount AS PaidAmt, " & _
                    "'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                    "FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) INNER JOIN adjustvalue " & _
                    "ON sale.invno = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = " & _
                        "Money.mno " & _
                    "WHERE party.pcode in (" & P_TPcode & ") and  (((sale.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((sale.gross)>[sale].[paid]) AND (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='Distribution')) " & _
               "Union " & _
               "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, 'O-DIST'+Openingbalance.[no1] AS Invno, Openingbalance.date AS Invdate,  " & _
                "Openingbalance.duedate AS duedate, Openingbalance.dramount AS gross,  " & _
                "'0' AS PaidAmt, '' AS PRefno, Openingbalance.date AS PRefdate " & _
                "FROM Openingbalance LEFT JOIN party ON Openingbalance.pcode = party.pcode " & _
                "WHERE party.pcode in (" & P_TPcode & ") and  (((Openingbalance.dramount)>(0) And (Openingbalance.dramount)>[Openingbalance].[paid]) AND ((Openingbalance.type)='Distribution')) " & _
                "Union " & _
                "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3 , " & _
                "'O-DIST'+Openingbalance.[no1] AS Invno, Openingbalance.date AS Invdate,  " & _
                "Openingbalance.duedate AS duedate, Openingbalance.dramount AS gross,  " & _
                "adjustvalue.amount AS PaidAmt, 'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                "FROM ((Openingbalance LEFT JOIN party ON Openingbalance.pcode = party.pcode) INNER JOIN adjustvalue ON Openingbalance.no1 = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = Money.mno " & _
                "WHERE party.pcode in (" & P_TPcode & ") and  (((Openingbalance.dramount)>(0) And (Openingbalance.dramount)>[Openingbalance].[paid]) AND ((Openingbalance.type)='Distribution') AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='Opening')) " & _
                "UNION " & _
                "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                "party.phone3 AS Ph3, " & WritHSale1 & " +transferout.invno AS Invno, transferout.invdate AS Invdate, " & _
                "transferout.duedate AS duedate, transferout.gross AS gross,0 as PaidAmt,'' AS PRefno,'' AS PRefdate " & _
                "FROM transferout LEFT JOIN party ON transferout.pcode = party.pcode " & _
                "WHERE party.pcode in (" & P_TPcode & ") and  transferout.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND transferout.gross>transferout.paid " & _
                "Union " & _
                "SELECT party.pname AS Party, party.address1 AS Add1, party.address2 AS Add2, " & _
                                    "party.city AS City, party.state AS State, party.phone1 AS Ph1, party.phone2 AS Ph2, " & _
                                    "party.phone3 AS Ph3, " & WritHSale1 & " +transferout.invno AS Invno, transferout.invdate AS Invdate,  " & _
                                    "transferout.duedate AS duedate, transferout.gross AS gross, adjustvalue.amount AS PaidAmt, " & _
                                    "'MRT-'+[Money].mno AS PRefno, Money.mdate AS PRefdate " & _
                "FROM ((transferout LEFT JOIN party ON transferout.pcode = party.pcode) INNER JOIN adjustvalue ON transferout.invno = adjustvalue.tono) INNER JOIN [Money] ON adjustvalue.fromno = Money.mno " & _
                                    "WHERE party.pcode in (" & P_TPcode & ") and (((transferout.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((transferout.gross)>[transferout].[paid]) AND ((adjustvalue.type)=(15)) AND ((adjustvalue.totype)='TransferOut')) " & _
                "ORDER BY invdate,Party,Invno"

        End If

        Rs1 = Nothing
        Rs1 = New Recordset
        Rs1.Open(SqlSale, connection, 3, -1)
        If Rs1.State <> 1 Then
            connection.Close()
            Exit Sub
        End If
        i = 1
        t_Due = 0
        t_Adv = 0

        While Not Rs1.EOF
            If letterformat = 0 Then
                m = m + 1
                m = Rs1.AbsolutePosition
                no = m
                RptHeadText = "Payment Date Wise, Outstanding Sale Report From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                If Val(no) = 1 Then
                    Pstatus = pmsSetProcess("Please Wait !!! Preparing Report.....", RptHeadText)
                Else
                    If pmsProcessStatus(Pstatus, RptHeadText) = True Then
                        Rs1.Close()
                        connection.Close()
                        Exit Sub
                    End If
                End If

            End If
            t_invno = Rs1.Fields("Invno").Value
            If (Not LTrim(RTrim(t_invno)) = LTrim(RTrim(T_tinvno))) Then

                If X > 1 Then

                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, "DUES AMT")

                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(t_Adv), "########0.00"))

                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.col = 9
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i - 1, 9)), "########0.00"))
                    i = i + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    t_Adv = 0
                End If
                With Rs1.Fields("party")
                    myform.MSHFlexGrid1.set_TextMatrix(i, 0, .Value)
                End With

                With Rs1.Fields("add1")
                    myform.MSHFlexGrid1.set_TextMatrix(i, 1, .Value)
                End With
                With Rs1.Fields("city")
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, .Value)
                End With
                With Rs1.Fields("ph1")
                    myform.MSHFlexGrid1.set_TextMatrix(i, 3, .Value)
                End With

                With Rs1.Fields("invno")
                    myform.MSHFlexGrid1.set_TextMatrix(i, 4, .Value)
                End With

                myform.MSHFlexGrid1.set_TextMatrix(i, 5, Format(Rs1.Fields("invdate").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Rs1.Fields("gross").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Rs1.Fields("gross").Value, "########0.00"))

                If Not IsDBNull(Rs1.Fields("duedate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 11, Format(Rs1.Fields("duedate").Value, "dd/MM/yy"))
                End If


                i = i + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                X = 0
                t_Due = t_Due + Rs1.Fields("gross").Value
            Else

                'adv
                myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(Rs1.Fields("paidamt").Value), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(CDate(Rs1.Fields("PRefdate").Value), "dd/MM/yy"))
                If myform.MSHFlexGrid1.get_TextMatrix(i - 1, 9) <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i - 1, 9)) - Val(Rs1.Fields("paidamt").Value), "########0.00"))
                End If

                t_Due = t_Due - Val(Rs1.Fields("paidamt").Value)
                t_Adv = t_Adv + Val(Rs1.Fields("paidamt").Value)
                t_Paid = t_Paid + Val(Rs1.Fields("paidamt").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 10, Rs1.Fields("PRefno").Value)
                i = i + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            End If
            T_tinvno = Rs1.Fields("Invno").Value
            X = X + 1
            Rs1.MoveNext()
        End While

        If X > 1 Then
            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 6, "DUES AMT")

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(t_Adv), "########0.00"))

            myform.MSHFlexGrid1.Row = i
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(i - 1, 9)), "########0.00"))
            i = i + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            t_Adv = 0
        End If
        i = i + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 6, "TOTAL DUES")
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(t_Paid), "########0.00"))
        myform.MSHFlexGrid1.Row = i
        myform.MSHFlexGrid1.col = 9
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val(t_Due), "########0.00"))

        i = i + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        pmsCloseProcess(Pstatus)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If Not IsNothing(Rs1) Then
            If Rs1.State = 1 Then Rs1.Close()
            Rs1 = Nothing
        End If
        connection.Close()
        Rs1 = Nothing
        GC.Collect()
    End Sub 
 
End Class
