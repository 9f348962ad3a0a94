Imports ADODB
Partial Public Class ReportEssNet
    Sub Sk_CollectionCompanyWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal P_RTYPE As Integer, ByVal [ctype] As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim Errlog As New clsPmsErrorLog

        Dim rsSelection As New ADODB.Connection
        rsSelection.Open(constring)

        Dim lFileNo As Long
        Dim strQuery As String
        Dim TQUERY As String


        Dim cTemp As String, lTotalRecords As Long
        Dim DET1 As String, CURR_SRNO As String
        Dim Q1 As String, Q2 As String, Q3 As String
        Dim RS5 As New ADODB.Recordset, RS2 As New ADODB.Recordset, RS3 As New ADODB.Recordset, RSDIV As New ADODB.Recordset, RS4 As New Recordset, RSUNION As New Recordset
        Dim RS6 As New ADODB.Recordset
        Dim PrevCoNo As Long = 0, PreQty As Double, PreGross As Double, PrevPayMode As Integer = 0
        Dim X As Integer, I As Integer, COLCNT As Integer, R As Integer, K As Integer, T1 As Long
        Dim fmrec As Long, torec As Long
        Dim mqty As Double
        Dim mtype As String
        Dim m_WorkingProcessTitle As String
        Dim m_RecTitle As String
        Dim m_result As Integer
        Dim n_result As Integer = 0
        Dim m_updateFlag As Boolean = False
        Dim l_Cond As String
        Dim l_CoName As String
        Dim l_SrNo As String
        Dim m_dataSaved As Boolean = False
        Dim m_PrintString As String
        Dim m_qrystring1 As String
        Dim m_qrystring2 As String
        Dim l_crdate1 As Date, l_crdate2 As Date
        Dim TORDER As String
        Dim mcoltot As Integer
        Dim l_packcondition As String
        Dim l_packdate As Date
        Dim tmppno As Double
        Dim PROCESSNO As Integer
        Dim PROCESSNAME As Integer
        Dim PARTY1 As String, PARTY2 As String
        Dim TEMPMINDATE As Date
        Dim ISSUESTOCK As Double, SALESTOCK As Double
        Dim mbal As Double = 0
        Dim cnt As Long
        Dim mrtype As String
        Dim P_TPROD As String
        Dim pCompanyIndexMap As Dictionary(Of String, Integer) = Nothing
        Dim pHasAdjustedBillMap As Dictionary(Of String, String) = Nothing

        Dim RSPARTY As New ADODB.Recordset
        Dim RSPARA As New ADODB.Recordset
        Dim RSAdjust As New ADODB.Recordset
        Dim RSUnionAdjust As New ADODB.Recordset
        Dim mTKTNO As String

        Dim SQ1, SQ2, SQ3 As String
        Dim TYPETEMP As String


        Dim INVNO1 As String
        Dim INVNO As String
        Dim LENINVNO As Integer
        Dim MINV As String, MINVNO As String, MRECNO As String, LENGTH As Long
        Dim RSTEMPMON As New ADODB.Recordset

        Dim mPaidFlag As Integer

        Dim mRowNo As Integer, mColNo As Integer


        Dim cnt1 As Integer = 0
        Dim Mtype1 As String

        Dim mRecNo1 As String
        Dim mNetAmt As Double
        Dim mAmount As Double
        Dim mFlag As Boolean = False
        Dim mCompanyName As String
        Dim MINVDATE As Date
        Dim lRowCount As Integer
        Dim lPartyName As String
        Dim lColNo As Integer
        Dim calAmt As Double
        Dim PayAmt As Double
        Dim m_ProgressStatus As Integer
        Dim mtkttype As String
        Dim mnetval As Double
        Dim mTaxVal As Double
        Dim frmReport As Object = myform
        JK_ShowProgressbar("Collection Report Company Wise... ", "Preparing...Plz Wait...", Nothing, 0, 0, "")

        Q1 = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
        RSPARTY = Nothing : RSPARTY = New ADODB.Recordset : RSPARTY.Open(Q1, rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
        frmReport.MSHFlexGrid1.Clear()
        frmReport.MSHFlexGrid1.Rows = 1
        frmReport.MSHFlexGrid1.Cols = 6
        frmReport.MSHFlexGrid1.TextMatrix(0, 0) = "INV NO"
        frmReport.MSHFlexGrid1.ColWidth(0) = 1500
        frmReport.MSHFlexGrid1.ColAlignment(0) = 1
        frmReport.MSHFlexGrid1.ColAlignmentFixed(0) = 1
        frmReport.MSHFlexGrid1.TextMatrix(0, 1) = "INV DATE"
        frmReport.MSHFlexGrid1.ColWidth(1) = 1100
        frmReport.MSHFlexGrid1.ColAlignment(1) = 1
        frmReport.MSHFlexGrid1.ColAlignmentFixed(1) = 1
        frmReport.MSHFlexGrid1.TextMatrix(0, 2) = "PARTY NAME"
        frmReport.MSHFlexGrid1.ColWidth(2) = 2000
        frmReport.MSHFlexGrid1.ColAlignment(2) = 1
        frmReport.MSHFlexGrid1.ColAlignmentFixed(2) = 1
        frmReport.MSHFlexGrid1.TextMatrix(0, 3) = "GROSS"
        frmReport.MSHFlexGrid1.ColWidth(3) = 1500
        frmReport.MSHFlexGrid1.ColAlignment(3) = 7
        frmReport.MSHFlexGrid1.ColAlignmentFixed(3) = 7
        frmReport.MSHFlexGrid1.TextMatrix(0, 4) = "PAID"
        frmReport.MSHFlexGrid1.ColWidth(4) = 1500
        frmReport.MSHFlexGrid1.ColAlignment(4) = 7
        frmReport.MSHFlexGrid1.ColAlignmentFixed(4) = 7
        frmReport.MSHFlexGrid1.TextMatrix(0, 5) = "NET AMT"
        frmReport.MSHFlexGrid1.ColWidth(5) = 1500
        frmReport.MSHFlexGrid1.ColAlignment(5) = 7
        frmReport.MSHFlexGrid1.ColAlignmentFixed(5) = 7
        If RSPARTY.RecordCount > 0 Then
            RSPARTY.MoveFirst()
        End If
        While (RSPARTY.EOF = False)
            K = frmReport.MSHFlexGrid1.Cols
            frmReport.MSHFlexGrid1.Cols = K + 2
            frmReport.MSHFlexGrid1.TextMatrix(0, K) = RSPARTY.Fields("PNAME").Value & "(N)"
            frmReport.MSHFlexGrid1.TextMatrix(0, K + 1) = "PAID"
            frmReport.MSHFlexGrid1.ColWidth(K) = 1500
            frmReport.MSHFlexGrid1.ColAlignment(K) = 7
            frmReport.MSHFlexGrid1.ColAlignmentFixed(K) = 7
            frmReport.MSHFlexGrid1.ColWidth(K + 1) = 1500
            frmReport.MSHFlexGrid1.ColAlignment(K + 1) = 7
            frmReport.MSHFlexGrid1.ColAlignmentFixed(K + 1) = 7
            RSPARTY.MoveNext()
        End While

        'Add M Book No Party
        K = frmReport.MSHFlexGrid1.Cols
        frmReport.MSHFlexGrid1.Cols = K + 1
        frmReport.MSHFlexGrid1.TextMatrix(0, K) = "M BOOK NO"
        frmReport.MSHFlexGrid1.ColWidth(K) = 1500
        frmReport.MSHFlexGrid1.ColAlignment(K) = 1
        frmReport.MSHFlexGrid1.ColAlignmentfixed(K) = 1

        If pmsUseFastMode Then
            pCompanyIndexMap = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

            'Create Index Map 
            For cnt = 6 To frmReport.MSHFlexGrid1.Cols - 2 Step 2
                lFileNo = Len(LTrim(RTrim(frmReport.MSHFlexGrid1.TextMatrix(0, cnt))))
                If lFileNo > 3 Then
                    cTemp = Left(LTrim(RTrim(frmReport.MSHFlexGrid1.TextMatrix(0, cnt))), lFileNo - 3)

                    If Not pCompanyIndexMap.ContainsKey(LTrim(RTrim(cTemp))) Then
                        pCompanyIndexMap.Add(LTrim(RTrim(cTemp)), CInt(cnt))
                    End If
                End If
            Next cnt
        End If


        P_TPROD = P_TPROD1
        RS4 = Nothing : RS4 = New Recordset : RS4.Open("Select * From Parameter", rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
        If RS4.Fields("SaleReportWord").Value <> "" Then
            SQ1 = "'" & RS4.Fields("SaleReportWord").Value & "-'"
        Else
            SQ1 = "''"
        End If
        If RS4.Fields("ToutReportWord").Value <> "" Then
            SQ2 = "'" & RS4.Fields("ToutReportWord").Value & "-'"
        Else
            SQ2 = "''"
        End If
        If Not IsNothing(RS4) Then
            If (RS4.State = 1) Then RS4.Close()
            RS4 = Nothing
        End If
        If ([ctype] = 1) Then

            'Check Bill No Adjusted Or Not
            TQUERY = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno"
            TQUERY = TQUERY & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
            TQUERY = TQUERY & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"

            RSAdjust = Nothing : RSAdjust = New ADODB.Recordset : RSAdjust.Open(TQUERY & " ORDER BY linv,adjustvalue.tono", rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
            RSAdjust.MoveFirst()

            lTotalRecords = RSAdjust.RecordCount
            While RSAdjust.EOF = False

                If JK_ReSetProgressbar("Collection Report Company Wise... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then
                    rsSelection.Close()
                    Exit Sub
                End If

                If UCase(RSAdjust.Fields("totype").Value) = "DISTRIBUTION" Then
                    DET1 = "select sale.invno,sale.invdate,KPARTY.PNAME AS PPARTY,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from (((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company) LEFT JOIN PARTY AS KPARTY ON SALE.PCODE=KPARTY.PCODE where sale.invno='" & Replace(RSAdjust.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,KPARTY.PNAME,party.pname order by SALE.invno,invdate,party.pname"
                Else
                    DET1 = "select TRANSFEROUT.invno,TRANSFEROUT.invdate,KPARTY.PNAME AS PPARTY,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount,Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net,party.pname from (((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1) left join party on party.pcode=product.company) LEFT JOIN PARTY AS KPARTY ON TRANSFEROUT.PCODE=KPARTY.PCODE where TRANSFEROUT.invno='" & Replace(RSAdjust.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by TRANSFEROUT.invno,TRANSFEROUT.invdate,KPARTY.PNAME,party.pname order by invdate,invdate,TRANSFEROUT.invno,party.pname"
                End If
                RSUnionAdjust = Nothing : RSUnionAdjust = New ADODB.Recordset : RSUnionAdjust.Open(DET1, rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
                If RSUnionAdjust.RecordCount > 0 Then
                    RSUnionAdjust.MoveFirst()

                    R = frmReport.MSHFlexGrid1.Rows
                    frmReport.MSHFlexGrid1.Rows = R + 1
                    frmReport.MSHFlexGrid1.TextMatrix(R, 0) = RSUnionAdjust.Fields("Invno").Value
                    frmReport.MSHFlexGrid1.TextMatrix(R, 1) = Format(RSUnionAdjust.Fields("Invdate").Value, "dd/MM/yy")
                    frmReport.MSHFlexGrid1.TextMatrix(R, 2) = RSUnionAdjust.Fields("PPARTY").Value.ToString
                    frmReport.MSHFlexGrid1.TextMatrix(R, 3) = Format(RSUnionAdjust.Fields("Gross").Value, "########0.00")
                    frmReport.MSHFlexGrid1.TextMatrix(R, 4) = Format(RSAdjust.Fields("AMT").Value, "########0.00")
                    frmReport.MSHFlexGrid1.TextMatrix(R, 5) = Format(RSUnionAdjust.Fields("net").Value, "########0.00")
                    While RSUnionAdjust.EOF = False

                        RSPARTY.MoveFirst()
                        mcoltot = 6
                        While RSPARTY.EOF = False
                            mcoltot = mcoltot + 2
                            If RSPARTY.Fields("PNAME").Value = RSUnionAdjust.Fields("pname").Value Then
                                frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot - 2) = Format(RSUnionAdjust.Fields("amount").Value, "######0.00")
                                frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot - 1) = Format(RSAdjust.Fields("amt").Value, "######0.00")
                            ElseIf frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot - 2) = "" Then
                                frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot - 2) = "00"
                                frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot - 1) = "00"
                            End If
                            RSPARTY.MoveNext()
                        End While
                        frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot) = RSAdjust.Fields("Mrecno").Value
                        RSUnionAdjust.MoveNext()
                    End While
                End If

                If Not IsNothing(RSUnionAdjust) Then
                    If (RSUnionAdjust.State = 1) Then RSUnionAdjust.Close()
                    RSUnionAdjust = Nothing
                End If

                If JK_ReSetProgressbar("Collection Report Company Wise... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then
                    rsSelection.Close()
                    Exit Sub
                End If

                RSAdjust.MoveNext()
            End While

            If IsNothing(RSPARTY) = False Then
                If RSPARTY.State = 1 Then

                    RSPARTY.Close()
                End If
                RSPARTY = Nothing
            End If

            If Not IsNothing(RSAdjust) Then
                If (RSAdjust.State = 1) Then RSAdjust.Close()
                RSAdjust = Nothing
            End If

        Else
            Q1 = "SELECT " & SQ1 & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate,KPARTY.PNAME AS PPARTY, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM (((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) LEFT JOIN PARTY AS KPARTY ON SALE.PCODE=KPARTY.PCODE Where VAl(Product.Pno1) = '0' And VAl(Sale.Pcode) = '0' GROUP BY sale.type,sale.invno, sale.invdate,KPARTY.PNAME , sale.Gross, sale.Paid, party.pname"
            Q2 = "SELECT " & SQ1 & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate,KPARTY.PNAME AS PPARTY, sale.Gross As Gross, sale.Paid As Paid, party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM (((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) LEFT JOIN PARTY AS KPARTY ON SALE.PCODE=KPARTY.PCODE Where Party.PCODE In (" & P_TPROD & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Sale.type,sale.invno, sale.invdate,KPARTY.PNAME, sale.Gross, sale.Paid, party.pname"
            Q3 = "SELECT " & SQ2 & "  + Transferout.invno As Invno,Len(Transferout.invno) As Linv, Transferout.invdate As Invdate,KPARTY.PNAME AS PPARTY, Transferout.Gross As Gross, Transferout.Paid As Paid, party.pname As Company, Sum(Transferoutdetail.Quantity*Transferoutdetail.rate-Transferoutdetail.discount) AS Net FROM (((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) LEFT JOIN PARTY AS KPARTY ON Transferout.PCODE=KPARTY.PCODE Where Party.PCODE In (" & P_TPROD & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY Transferout.type,Transferout.invno, Transferout.invdate,KPARTY.PNAME, Transferout.Gross, Transferout.Paid, party.pname"

            If P_RTYPE = 1 Then
                TQUERY = Q1 & " UNION " & Q2 & " Order By Invdate,Linv,Invno,Company"
            ElseIf P_RTYPE = 2 Then
                TQUERY = Q1 & " UNION " & Q3 & " Order By Invdate,Linv,Invno,Company"
            ElseIf P_RTYPE = 3 Then
                TQUERY = Q1 & " UNION " & Q2 & " UNION " & Q3 & " Order By Invdate,Linv,Invno,Company"
            End If

            RSUnion = Nothing : RSUnion = New ADODB.Recordset : RSUnion.Open(TQUERY, rsSelection, ADODB.CursorTypeEnum.adOpenStatic)



            If (pmsUseFastMode = True) Then
                pHasAdjustedBillMap = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                Q1 = "SELECT " & SQ1 & " + ADJUSTVALUE.TONO AS Invno,[money].MRecno AS MRecno FROM [money] INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE adjustvalue.totype IN('DISTRIBUTION') AND ADJUSTVALUE.TYPE IN(15)"
                Q1 = Q1 & " UNION ALL SELECT " & SQ2 & " + ADJUSTVALUE.TONO AS Invno,[money].MRecno AS MRecno FROM [money] INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE ucase(adjustvalue.totype) IN('TRANSFEROUT') AND ADJUSTVALUE.TYPE IN(15)"

                RSTEMPMON = Nothing : RSTEMPMON = New ADODB.Recordset : RSTEMPMON.Open(Q1, rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
                If RSTEMPMON.RecordCount > 0 Then
                    RSTEMPMON.MoveFirst()
                End If
                While RSTEMPMON.EOF = False
                    If IsDBNull(RSTEMPMON.Fields("Invno").Value) = False Then
                        If pHasAdjustedBillMap.ContainsKey(RSTEMPMON.Fields("Invno").Value.ToString) = True Then
                            pHasAdjustedBillMap.Item(RSTEMPMON.Fields("Invno").Value.ToString) = IIf(IsDBNull(RSTEMPMON.Fields("Mrecno").Value) = True, "", RSTEMPMON.Fields("Mrecno").Value).ToString
                        Else
                            pHasAdjustedBillMap.Add(RSTEMPMON.Fields("Invno").Value.ToString, IIf(IsDBNull(RSTEMPMON.Fields("Mrecno").Value) = True, "", RSTEMPMON.Fields("Mrecno").Value).ToString)
                        End If
                    End If

                    RSTEMPMON.MoveNext()
                End While
                If IsNothing(RSTEMPMON) = False Then
                    If RSTEMPMON.State = 1 Then RSTEMPMON.Close()
                    RSTEMPMON = Nothing
                End If
            End If

            lRowCount = RSUnion.RecordCount
            If lRowCount > 0 Then

                lTotalRecords = RSUnion.RecordCount

                While RSUnion.EOF = False

                    If letterformat = 0 Then
                        mRowNo = RSUnion.AbsolutePosition
                        cnt = mRowNo

                        m_WorkingProcessTitle = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(cnt) = 1 Then
                            m_result = pmsSetProcess("Please Wait !!! Preparing Report.....", m_WorkingProcessTitle)
                        Else
                            If pmsProcessStatus(m_result, "") = True Then
                                JK_CloseProgressbar()
                                rsSelection.Close()
                                Exit Sub
                            End If
                        End If

                        m_RecTitle = "Gathering Information....."
                    End If

                    INVNO1 = RSUnion.Fields("Invno").Value

                    If INVNO1 <> INVNO Then
                        R = frmReport.MSHFlexGrid1.Rows
                        frmReport.MSHFlexGrid1.Rows = R + 1
                        frmReport.MSHFlexGrid1.TextMatrix(R, 0) = RSUnion.Fields("Invno").Value
                        frmReport.MSHFlexGrid1.TextMatrix(R, 1) = Format(RSUnion.Fields("Invdate").Value, "dd/MM/yy")
                        frmReport.MSHFlexGrid1.TextMatrix(R, 2) = RSUnion.Fields("PPARTY").Value.ToString
                        frmReport.MSHFlexGrid1.TextMatrix(R, 3) = Format(RSUnion.Fields("Gross").Value, "########0.00")

                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, 3) = Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, 3)) + Val(frmReport.MSHFlexGrid1.TextMatrix(R, 3))

                        frmReport.MSHFlexGrid1.TextMatrix(R, 4) = Format(RSUnion.Fields("Paid").Value, "########0.00")

                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, 4) = Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, 4)) + Val(frmReport.MSHFlexGrid1.TextMatrix(R, 4))

                        If pmsUseFastMode = True Then
                            MINVNO = ""
                            If Not pHasAdjustedBillMap Is Nothing Then
                                pHasAdjustedBillMap.TryGetValue(RSUnion.Fields("INVNO").Value.ToString(), MINVNO)
                            End If

                            frmReport.MSHFlexGrid1.TextMatrix(R, frmReport.MSHFlexGrid1.Cols - 1) = MINVNO
                        Else
                            RSTEMPMON = Nothing : RSTEMPMON = New ADODB.Recordset : RSTEMPMON.Open("SELECT [money].MRecno AS MRecno FROM [money] INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE ((" & SQ1 & " + ADJUSTVALUE.TONO ='" & Replace(RSUnion.Fields("INVNO").Value & "", "'", "''") & "' AND adjustvalue.totype IN('DISTRIBUTION'))OR (" & SQ2 & " + ADJUSTVALUE.TONO ='" & Replace(RSUnion.Fields("INVNO").Value & "", "'", "''") & "' AND ucase(adjustvalue.totype) IN('TRANSFEROUT'))) AND ADJUSTVALUE.TYPE IN(15)", rsSelection, ADODB.CursorTypeEnum.adOpenStatic)
                            If RSTEMPMON.RecordCount > 0 Then
                                RSTEMPMON.MoveLast()
                                MINVNO = ""
                                If IsDBNull(RSTEMPMON.Fields("Mrecno").Value) = False Then
                                    MINVNO = RSTEMPMON.Fields("Mrecno").Value
                                End If

                                frmReport.MSHFlexGrid1.TextMatrix(R, frmReport.MSHFlexGrid1.Cols - 1) = MINVNO
                            End If
                            If IsNothing(RSTEMPMON) = False Then
                                If RSTEMPMON.State = 1 Then RSTEMPMON.Close()
                                RSTEMPMON = Nothing
                            End If
                        End If

                        For K = 5 To frmReport.MSHFlexGrid1.Cols - 2
                            frmReport.MSHFlexGrid1.TextMatrix(R, K) = "0.00"

                        Next K

                        Q1 = "" : CURR_SRNO = "" : I = I + 1

                    End If
                    INVNO = RSUnion.Fields("Invno").Value

                    Q1 = RSUnion.Fields("Company").Value


                    If Q1 <> CURR_SRNO Then
                        X = 0
                        l_CoName = RSUnion.Fields("Company").Value

                        If pmsUseFastMode = True AndAlso Not pCompanyIndexMap Is Nothing Then
                            pCompanyIndexMap.TryGetValue(LTrim(RTrim(l_CoName)), X)
                        Else
                            For cnt = 6 To frmReport.MSHFlexGrid1.Cols - 1
                                lFileNo = Len(LTrim(RTrim(frmReport.MSHFlexGrid1.TextMatrix(0, cnt))))
                                mrtype = Left(LTrim(RTrim(frmReport.MSHFlexGrid1.TextMatrix(0, cnt))), lFileNo - 3)
                                If LTrim(RTrim(l_CoName)) = LTrim(RTrim(mrtype)) Then
                                    X = cnt
                                    Exit For
                                End If
                            Next cnt
                        End If
                    End If
                    CURR_SRNO = RSUnion.Fields("Company").Value
                    If X > 5 Then

                        If RSUnion.Fields("Net").Value.ToString <> "" Then
                            calAmt = CDbl(RSUnion.Fields("Net").Value)
                        Else
                            calAmt = 0
                        End If
                        frmReport.MSHFlexGrid1.TextMatrix(R, 5) = Val(frmReport.MSHFlexGrid1.TextMatrix(R, 5)) + Val(calAmt)

                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, 5) = Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, 5)) + Val(calAmt)

                        frmReport.MSHFlexGrid1.TextMatrix(R, 5) = Format(Val(frmReport.MSHFlexGrid1.TextMatrix(R, 5)), "########0.00")

                        frmReport.MSHFlexGrid1.TextMatrix(R, X) = Val(frmReport.MSHFlexGrid1.TextMatrix(R, X)) + Val(calAmt)

                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, X) = Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, X)) + Val(calAmt)

                        frmReport.MSHFlexGrid1.TextMatrix(R, X) = Format(Val(frmReport.MSHFlexGrid1.TextMatrix(R, X)), "########0.00")

                        PayAmt = 0
                        If Val(frmReport.MSHFlexGrid1.TextMatrix(R, 4)) > 0 Then
                            If Val(frmReport.MSHFlexGrid1.TextMatrix(R, 3)) > 0 Then

                                PayAmt = Val(frmReport.MSHFlexGrid1.TextMatrix(R, 4)) / Val(frmReport.MSHFlexGrid1.TextMatrix(R, 3)) * Val(calAmt)

                            End If
                        End If

                        frmReport.MSHFlexGrid1.TextMatrix(R, X + 1) = Val(frmReport.MSHFlexGrid1.TextMatrix(R, X + 1)) + Val(PayAmt)


                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, X + 1) = Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, X + 1)) + Val(PayAmt)

                        frmReport.MSHFlexGrid1.TextMatrix(R, X + 1) = Format(Val(frmReport.MSHFlexGrid1.TextMatrix(R, X + 1)), "########0.00")

                        frmReport.MSHFlexGrid1.ColHeaderCaption(0, X + 1) = Format(Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, X + 1)), "########0.00")

                    End If

                    RSUnion.MoveNext()

                End While

            End If
            If JK_ReSetProgressbar("Collection Report Company Wise... ", "Preparing...Plz Wait...", 0, 0, "", -1) = True Then
                rsSelection.Close()
                Exit Sub
            End If

            If Not IsNothing(RSUnion) Then
                If (RSUnion.State = 1) Then RSUnion.Close()
                RSUnion = Nothing
            End If

            If Val(I) > 1 Then
                R = frmReport.MSHFlexGrid1.Rows
                frmReport.MSHFlexGrid1.Rows = R + 1
                R = frmReport.MSHFlexGrid1.Rows
                frmReport.MSHFlexGrid1.Rows = R + 1

                frmReport.MSHFlexGrid1.Row = R
                frmReport.MSHFlexGrid1.col = 0
                frmReport.MSHFlexGrid1.cellbackcolor = Color.Yellow

                frmReport.MSHFlexGrid1.TextMatrix(R, 0) = "GRAND TOTAL : "

                For mcoltot = 3 To frmReport.MSHFlexGrid1.Cols - 2
                    frmReport.MSHFlexGrid1.Row = R
                    frmReport.MSHFlexGrid1.col = mcoltot

                    frmReport.MSHFlexGrid1.cellbackcolor = Color.Yellow
                    frmReport.MSHFlexGrid1.TextMatrix(R, mcoltot) = Format(Val(frmReport.MSHFlexGrid1.ColHeaderCaption(0, mcoltot)), "########0.00")
                Next mcoltot
            End If
        End If
        frmReport.MSHFlexGrid1.Rows = frmReport.MSHFlexGrid1.Rows + 1
        frmReport.MSHFlexGrid1.FixedRows = 1
        frmReport.MSHFlexGrid1.Row = 1
        frmReport.MSHFlexGrid1.Col = 1
        frmReport.Label3.Font = New System.Drawing.Font(frmReport.Label3.Font.name.ToString, frmReport.Label3.Font.size, FontStyle.Bold)
        frmReport.Text = "|| Collection Report Company Wise Analysis ||"
        If cdt1 = h_cdt1 Then
            frmReport.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        Else
            frmReport.Label3.Text = "Company Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        End If

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        WriteUserlog(frmReport.Text, Mid(frmReport.Label3.Text, 1, 200), constring, LoginOperator)
        JK_CloseProgressbar()

        frmReport = Nothing
        rsSelection.Close()
        RSPARTY = Nothing
        RS5 = Nothing
        RSPARA = Nothing
        RSAdjust = Nothing
        RSUnionAdjust = Nothing
        RSUnion = Nothing
        RSTEMPMON = Nothing

        System.GC.Collect()
    End Sub
End Class
