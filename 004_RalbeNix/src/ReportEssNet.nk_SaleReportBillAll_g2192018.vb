Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per sale or transfer-out bill dated between p_Dt1 and
    ''' p_Dt2, followed by a total row, a cash/credit/card split and credit-note deductions. p_Dt1
    ''' and p_Dt2 are pasted into Access # date literals, so they must be in a form those accept,
    ''' such as month/day/year. cdt1 and cdt2 only feed the caption. myform is late bound and must
    ''' expose text, Label3, MSHFlexGrid1 and Show.
    ''' </summary>
    Public Sub nk_SaleReportBillAll_g2192018(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal DTYPE As Integer, ByVal stype As Integer, ByVal ConTax As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and execution goes on with the next one. A query that
        ' fails to open leaves its recordset closed, and the cells it would fill keep their
        ' previous text.
        On Error Resume Next

        Dim pid As Object
        Dim rtnv As Object
        Dim acname As Object
        Dim oy As Object
        Dim cashqry As Object
        Dim MyConn As ADODB.Connection

        MyConn = New ADODB.Connection

        MyConn.Open(constring)

        Dim totrec As Integer
        Dim ShowRefund As Boolean
        Dim OtherTaxRate As Double
        Dim aftbef As Double
        Dim taxonrate As Double
        Dim taxonfree As Double
        Dim calculateon As Double
        Dim lessperonamt As Double
        Dim xbdiscamt As Double
        Dim Qty1 As Double
        Dim fre1 As Double
        Dim rate1 As Double
        Dim disp1 As Double
        Dim prate As Double
        Dim ttotdisc As Double
        Dim Str1 As String
        Dim QSTR As String
        Dim vb1qty As String
        Dim Str2 As String
        Dim vbqty As String
        Dim p_invno1 As String
        Dim strinvo As String
        Dim taxblock As String
        Dim acountno As String
        Dim msg1 As String
        Dim Excep_flds1 As String
        Dim taxblock1 As String
        Dim ttaxamount As Double
        Dim lcnt As Double
        Dim TaxInOtyH As Double
        Dim vs As String
        Dim net9 As String
        Dim prodpack As String
        Dim tamt As Double
        Dim misc As Double
        Dim TaxAmountFree As Double
        Dim taxv As Double
        Dim TaxAmt As Double
        Dim omkv1 As Double
        Dim vss1 As Double
        Dim totktaxper As Double
        Dim vex As Double
        Dim vex1 As Double
        Dim TaxAmount As Double
        Dim ExpRate As Double
        Dim free1 As Double
        Dim saleeffect As Double
        Dim vmrp1 As Double
        Dim discountvalue As Double
        Dim cstamt As Double
        Dim jamt As Double
        Dim I2R As Integer
        Dim vno1 As Integer
        Dim tqty As Integer
        Dim l As Integer
        Dim k1 As Integer
        Dim i As Integer
        Dim chrea As Integer
        Dim TaxRate As Integer
        Dim tmp2 As Integer
        Dim TOTALQTY As Integer
        Dim I1 As Integer
        Dim SCreditAmt As Double
        Dim taxableamt As Double
        Dim TCreditAmt As Double
        Dim taxper As String
        Dim DisRate1 As Double
        Dim val1 As Double
        Dim vcess1 As Double
        Dim vcess2 As Double
        Dim SSTaxAmt As Double
        Dim SRTaxableAmt As Double
        Dim taxinqty As Double
        Dim taxsur1 As Double
        Dim qas As Double
        Dim NetAmt As Double
        Dim NetSaleAmt As Double
        Dim ttax As Double
        Dim qas2 As Double
        Dim qas1 As Double
        Dim sumdis As Double
        Dim Totaltax As Double
        Dim GstPer As String
        Dim sign As String
        Dim GstPercent As String
        Dim strcsno As String
        Dim Excep_flds As String
        Dim strdt As String
        Dim sqty As String
        Dim tax As Double
        Dim disc As Double
        Dim LTotalNetAMt As Double
        Dim amt As Double
        Dim UseProfCur As Integer
        Dim l1 As Integer
        Dim grossamt As Double
        Dim lrec As Double
        Dim RecCount As Double
        Dim exsamt As Double
        Dim j As Integer
        Dim chrno As Integer
        Dim salearray() As Object
        Dim taxarray() As Object
        Dim taxarray1() As Object
        Dim crrl As Long
        Dim recn As Long

        Dim Rs As ADODB.Recordset
        Dim RsS As ADODB.Recordset
        Dim Rs2 As ADODB.Recordset
        Dim Rs3 As ADODB.Recordset
        Dim Rs6 As ADODB.Recordset
        Dim Rs15 As ADODB.Recordset
        Dim Rs16 As ADODB.Recordset
        Dim Rs17 As ADODB.Recordset
        Dim Rs18 As ADODB.Recordset
        Dim Rs19 As ADODB.Recordset
        Dim Rs20 As ADODB.Recordset
        Dim Rs21 As ADODB.Recordset

        Dim refartion As String
        Dim taxtype1 As String
        Dim queryval As String

        Rs17 = New ADODB.Recordset
        Rs6 = New ADODB.Recordset

        Dim Rs91 As ADODB.Recordset
        Rs91 = New ADODB.Recordset
        QSTR = "select count(structurename) as mr from taxplanstructure"
        If Rs91.State = 1 Then Rs91.Close()
        Rs91.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        Rs2 = New ADODB.Recordset
        Rs3 = New ADODB.Recordset
        Rs20 = New ADODB.Recordset
        Rs18 = New ADODB.Recordset
        Rs21 = New ADODB.Recordset

        myform.text = "Bill Wise Sale Report All"
        If h_cdt1 = cdt1 Then
            myform.Label3.Text = "Bill Wise Sale Report All  From " + Format(cdt1, "dd/MM/yyyy") + " To " + Format(cdt2, "dd/MM/yyyy")
        Else
            myform.Label3.Text = "Bill Wise Sale Report All  From " + Format(cdt1, "dd/MM/yyyy") + " To " + Format(cdt2, "dd/MM/yyyy")
        End If
        ' qtype picks the bill source: 1 for sales, 2 for transfer-out, 3 for both.
        If qtype = 3 Then
            strinvo = "'SALE','TOUT'"
        Else
            If qtype = 1 Then
                strinvo = "'SALE'"
            Else
                If qtype = 2 Then
                    strinvo = "'TOUT'"
                End If
            End If
        End If

        lcnt = 0

        lcnt = Sk_AccountInFooterdetail(strinvo, cdt1, cdt2, constring)
        ' lcnt counts the extra footer accounts. As used below, arrOpt holds their names in column
        ' 0, a bill's value in column 1 and a running total in column 2. Loops over arrOpt are
        ' guarded by lcnt > 0, because LBound on an array that was never filled raises an error.
        Dim arrOpt(,) As Object

        Call Sk_AcNameInFooterdetail(strinvo, cdt1, cdt2, constring, arrOpt, Nothing, Nothing, Nothing, Nothing)

        If lcnt > 0 Then
            For i = LBound(arrOpt) To UBound(arrOpt)
                vno1 = vno1 + 1
                Excep_flds1 = arrOpt(i, 0)

                ' Dots become spaces because Access does not allow a period in a field name. The
                ' names with dots go back into the header row after the totals.
                Excep_flds1 = Replace(Excep_flds1, ".", " ")
                If Excep_flds = "" Then
                    ' Each account adds an empty column after FREIGHT/ADJ, filled per bill from
                    ' column 11 onward.
                    Excep_flds = ",'' AS [" + Excep_flds1 + "]"
                Else
                    Excep_flds = Excep_flds + ",'' AS [" + Excep_flds1 + "]"
                End If

            Next i
        End If

        Rs19 = New ADODB.Recordset

        I2R = 1
        vb1qty = "'S' as a1,val(mid(invno," + LTrim(RTrim(Str(I2R))) + ")) as a2,"

        QSTR = "SELECT * FROM parameter"
        Rs19.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        ' A non-empty SaleReportWord prefixes sale numbers with that word and a hyphen. Example:
        ' 'SL' shows invoice 0125 as 'SL-0125'. ToutReportWord does the same for transfer-out
        ' bills.
        If Rs19.Fields("SaleReportWord").Value <> "" Then
            refartion = Rs19.Fields("SaleReportWord").Value & "-"
        End If

        If Rs19.Fields("ToutReportWord").Value <> "" Then
            taxtype1 = Rs19.Fields("ToutReportWord").Value & "-"
        End If

        ' No1 takes the invoice number from this character position onward through val. Example:
        ' with 4, 'SA/0125' gives 125.
        p_invno1 = Rs19.Fields("BillSeriesSize").Value

        I1 = 1
        vb1qty = "'S' as a1, val(mid(invno," + LTrim(RTrim(Str(p_invno1))) + ")) as a2,"
        vbqty = "'T' as a1, val(mid(invno," + LTrim(RTrim(Str(I1))) + ")) as a2,"

        chrno = 10

        strcsno = ""
        ' strcsno serves sale rows and sign serves transfer-out rows. Both lists must keep the
        ' same columns in the same order, because qtype 3 unions them.
        If stype = 1 Then
            If ShowRefund Then
                strcsno = " ,'0' AS [REFUND AMT],'0' AS [NET SALE],sale.address2 AS ADDRESS2, district.districtname AS [HEAD QTR], party.phone1 AS [MOBILE NO1], party.phone2 AS [MOBILE NO2], party.phone3 AS [MOBILE NO3],   PARTY.CONTACTPERSON  AS [CONTACT PERSON], PARTY.CDATE AS [INST DATE], 'PRODUCT.PNAME' AS [PRODUCT INST], sale.transport AS TRANSPORTATION, PARTY.CSTNO AS [NATURE OF], PARTY.BNAME AS PROPWRITER, sale.address1 AS [SALE ADDRESS1], sale.address2 AS [SALE ADDRESS2],Sale.Phone1 as PHONE "
            Else
                strcsno = " ,sale.address2 AS ADDRESS2, district.districtname AS [HEAD QTR], party.phone1 AS [MOBILE NO1], party.phone2 AS [MOBILE NO2], party.phone3 AS [MOBILE NO3],   PARTY.CONTACTPERSON  AS [CONTACT PERSON], PARTY.CDATE AS [INST DATE], 'PRODUCT.PNAME' AS [PRODUCT INST], sale.transport AS TRANSPORTATION, PARTY.CSTNO AS [NATURE OF], PARTY.BNAME AS PROPWRITER, sale.address1 AS [SALE ADDRESS1], sale.address2 AS [SALE ADDRESS2],Sale.Phone1 as PHONE "
            End If
            If ShowRefund Then
                sign = " ,'0' AS [REFUND AMT],'0' AS [NET SALE],TRANSFEROUT.address2 AS ADDRESS2, district.districtname AS [HEAD QTR], party.phone1 AS [MOBILE NO1], party.phone2 AS [MOBILE NO2], party.phone3 AS [MOBILE NO3],   PARTY.CONTACTPERSON  AS [CONTACT PERSON], PARTY.CDATE AS [INST DATE], 'PRODUCT.PNAME' AS [PRODUCT INST], TRANSFEROUT.transport AS TRANSPORTATION, PARTY.CSTNO AS [NATURE OF], PARTY.BNAME AS PROPWRITER, TRANSFEROUT.address1 AS [SALE ADDRESS1], TRANSFEROUT.address2 AS [SALE ADDRESS2],TRANSFEROUT.Phone1 as PHONE"
            Else
                sign = " ,TRANSFEROUT.address2 AS ADDRESS2, district.districtname AS [HEAD QTR], party.phone1 AS [MOBILE NO1], party.phone2 AS [MOBILE NO2], party.phone3 AS [MOBILE NO3],   PARTY.CONTACTPERSON  AS [CONTACT PERSON], PARTY.CDATE AS [INST DATE], 'PRODUCT.PNAME' AS [PRODUCT INST], TRANSFEROUT.transport AS TRANSPORTATION, PARTY.CSTNO AS [NATURE OF], PARTY.BNAME AS PROPWRITER, TRANSFEROUT.address1 AS [SALE ADDRESS1], TRANSFEROUT.address2 AS [SALE ADDRESS2],TRANSFEROUT.Phone1 as PHONE"
            End If
        Else
            If ShowRefund Then
                strcsno = ",'0' AS [REFUND AMT],'0' AS [NET SALE]"
                sign = ",'0' AS [REFUND AMT],'0' AS [NET SALE]"
            End If
        End If

        If qtype = 1 Then
            ' This column order fixes the grid layout that is used by index throughout: 6 AMT, 7
            ' DISC, 8 TAX, 9 CASH DISC, 10 FREIGHT/ADJ, then one column per extra account, then
            ' ROUNDED OFF at 11 + lcnt through NET AMT at 21 + lcnt. The offsets chrno + lcnt + n
            ' and the widths below depend on it.
            QSTR = "SELECT '" & refartion & "' + sale.invno AS [INV NO], FORMAT(sale.invdate,'dd/MM/yy') AS [INV DATE], PARTY.pname AS PARTY, party.address1 AS ADDRESS,party.address3 AS ADDRESS3, party.city AS CITY, FORMAT(SALE.TOTAL,'#######0.00') AS AMT, FORMAT(sale.prodwisediscount,'#######0.0000') AS DISC, FORMAT(sale.prodwisetax,'#######0.00') AS TAX, FORMAT(sale.cashdiscount,'#######0.00') AS [CASH DISC], FORMAT(sale.frieght,'######0.00') AS [FREIGHT/ADJ] " & Excep_flds & ", FORMAT(SALE.roundedoff,'#######0.00') AS [ROUNDED OFF], FORMAT(sale.gross,'#######0.00') AS GROSS, FORMAT( IIF (SALE.INVOICETYPE=1 , SALE.GROSS,0.00),'######0.00') AS [CASH BILL], FORMAT(IIF (SALE.INVOICETYPE= 2, GROSS,0.00),'######0.00') AS [CREDIT BILL],0 AS [CARD BILL], FORMAT( IIF  (SALE.INVOICETYPE=2  ,SALE.PAID,0.00),'#######0.00') AS [PAID BY MR], sale.remarks AS REMARKS, PARTY1.pname AS [SALES EXE], '' AS [ADJ IN CDT], ' ' AS [CDT AMT],FORMAT(((sale.total+sale.prodwisetax)-SALE.prodwisediscount),'#########0.00') as [NET AMT]  " & strcsno & " , sale.SeriesName,SALE.TYPE,SALE.INVNO,val(mid(sale.invno," & LTrim(Str(p_invno1)) & ")) as No1 FROM (((sale LEFT JOIN party ON party.pcode=sale.pcode) LEFT JOIN party AS PARTY1 ON PARTY1.pcode=sale.salespersonno) LEFT JOIN district ON district.districtno=party.partydistrict)  WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  ORDER BY SALE.INVDATE, sale.SeriesName,sale.csno,sale.invno"
        ElseIf qtype = 2 Then
            QSTR = "SELECT '" & taxtype1 & "' + TRANSFEROUT.invno AS [INV NO], FORMAT(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE], PARTY.pname AS PARTY, party.address1 AS ADDRESS,party.address3 AS ADDRESS3, party.city AS CITY, FORMAT(TRANSFEROUT.TOTAL,'#######0.00') AS AMT, FORMAT(TRANSFEROUT.prodwisediscount,'#######0.00') AS DISC, FORMAT(TRANSFEROUT.prodwisetax,'#######0.00') AS TAX, FORMAT(TRANSFEROUT.cashdiscount,'#######0.00') AS [CASH DISC], FORMAT(TRANSFEROUT.frieght,'######0.00') AS [FREIGHT/ADJ] " & Excep_flds & ", FORMAT(TRANSFEROUT.roundedoff,'#######0.00') AS [ROUNDED OFF], FORMAT(TRANSFEROUT.gross,'#######0.00') AS GROSS, FORMAT( IIF (TRANSFEROUT.INVOICETYPE=1, TRANSFEROUT.GROSS,0.00),'######0.00') AS [CASH BILL],FORMAT(IIF (TRANSFEROUT.INVOICETYPE= 2, GROSS,0.00),'######0.00') AS [CREDIT BILL],0 AS [CARD BILL], FORMAT( IIF  (TRANSFEROUT.INVOICETYPE=2  ,TRANSFEROUT.PAID,0.00),'#######0.00') AS [PAID BY MR], TRANSFEROUT.remarks AS REMARKS, PARTY1.pname AS [SALES EXE], '' AS [ADJ IN CDT], '' AS [CDT AMT],FORMAT(((TRANSFEROUT.total+TRANSFEROUT.prodwisetax)-TRANSFEROUT.prodwisediscount)) as [NET AMT]  " & sign & " , TRANSFEROUT.SeriesName,TRANSFEROUT.TYPE ,TRANSFEROUT.INVNO,val(mid(TRANSFEROUT.invno," & LTrim(Str(p_invno1)) & ")) as No1  FROM ((TRANSFEROUT LEFT JOIN party ON party.pcode=TRANSFEROUT.pcode) LEFT JOIN party AS PARTY1 ON PARTY1.pcode=TRANSFEROUT.salespersonno) LEFT JOIN district ON district.districtno=party.partydistrict WHERE TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#    ORDER BY TRANSFEROUT.INVDATE, TRANSFEROUT.SeriesName,TRANSFEROUT.csno,TRANSFEROUT.INVNO"
        ElseIf qtype = 3 Then
            ' A UNION's ORDER BY can only name output columns, which is why both halves alias
            ' INVDATE, TYPE and INVNO, and csno as No1. Both halves must keep the same column
            ' count and order.
            QSTR = "SELECT '" & refartion & "' + sale.invno AS [INV NO], FORMAT(sale.invdate,'dd/MM/yy') AS [INV DATE], PARTY.pname AS PARTY, party.address1 AS ADDRESS,party.address3 AS ADDRESS3, party.city AS CITY, FORMAT(SALE.TOTAL,'#######0.00') AS AMT, FORMAT(sale.prodwisediscount,'#######0.00') AS DISC, FORMAT(sale.prodwisetax,'#######0.00') AS TAX, FORMAT(sale.cashdiscount,'#######0.00') AS [CASH DISC], FORMAT(sale.frieght,'######0.00') AS [FREIGHT/ADJ] " & Excep_flds & ", FORMAT(SALE.roundedoff,'#######0.00') AS [ROUNDED OFF], FORMAT(sale.gross,'#######0.00') AS GROSS, FORMAT( IIF (SALE.INVOICETYPE=1, SALE.GROSS,0.00),'######0.00') AS [CASH BILL], FORMAT(IIF (SALE.INVOICETYPE= 2, GROSS,0.00),'######0.00') AS [CREDIT BILL],0 AS [CARD BILL], FORMAT( IIF  (SALE.INVOICETYPE=2  ,SALE.PAID,0.00),'#######0.00') AS [PAID BY MR], sale.remarks AS REMARKS, PARTY1.pname AS [SALES EXE], '' AS [ADJ IN CDT], ' ' AS [CDT AMT],FORMAT(((sale.total+sale.prodwisetax)-SALE.prodwisediscount),'#########0.00') as [NET AMT]  " & strcsno & " , sale.SeriesName,SALE.INVDATE,SALE.TYPE AS TYPE,SALE.INVNO AS INVNO,sale.csno as No1 FROM (((sale LEFT JOIN party ON party.pcode=sale.pcode) LEFT JOIN party AS PARTY1 ON PARTY1.pcode=sale.salespersonno) LEFT JOIN district ON district.districtno=party.partydistrict)  WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  UNION SELECT '" & taxtype1 & "' + TRANSFEROUT.invno AS [INV NO], FORMAT(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE], PARTY.pname AS PARTY, party.address1 AS ADDRESS,party.address3 AS ADDRESS3, party.city AS CITY, FORMAT(TRANSFEROUT.TOTAL,'#######0.00') AS AMT, FORMAT(TRANSFEROUT.prodwisediscount,'#######0.00') AS DISC, FORMAT(TRANSFEROUT.prodwisetax,'#######0.00') AS TAX, FORMAT(TRANSFEROUT.cashdiscount,'#######0.00') AS [CASH DISC], FORMAT(TRANSFEROUT.frieght,'######0.00') AS [FREIGHT/ADJ] " & Excep_flds & ", FORMAT(TRANSFEROUT.roundedoff,'#######0.00') AS [ROUNDED OFF], FORMAT(TRANSFEROUT.gross,'#######0.00') AS GROSS, FORMAT( IIF (TRANSFEROUT.INVOICETYPE=1, TRANSFEROUT.GROSS,0.00),'######0.00') AS [CASH BILL], FORMAT(IIF (TRANSFEROUT.INVOICETYPE= 2, GROSS,0.00),'######0.00') AS [CREDIT BILL],0 AS [CARD BILL], FORMAT( IIF  (TRANSFEROUT.INVOICETYPE=2  ,TRANSFEROUT.PAID,0.00),'#######0.00') AS [PAID BY MR], TRANSFEROUT.remarks AS REMARKS, PARTY1.pname AS [SALES EXE], 'CREDIT BILL NO' AS [ADJ IN CDT], '' AS [CDT AMT],FORMAT(((TRANSFEROUT.total+TRANSFEROUT.prodwisetax)-TRANSFEROUT.prodwisediscount)) as [NET AMT]  " & sign & " , TRANSFEROUT.SeriesName,TRANSFEROUT.INVDATE,TRANSFEROUT.TYPE AS TYPE,TRANSFEROUT.INVNO AS INVNO,TRANSFEROUT.csno as No1 FROM ((TRANSFEROUT LEFT JOIN party ON party.pcode=TRANSFEROUT.pcode) LEFT JOIN party AS PARTY1 ON PARTY1.pcode=TRANSFEROUT.salespersonno) LEFT JOIN district ON district.districtno=party.partydistrict WHERE TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#   ORDER BY INVDATE, SeriesName, No1,INVNO"
        End If
        If qtype = 1 Then
            queryval = "select count(CSNO) as rec from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
        ElseIf qtype = 2 Then
            queryval = "select count(invno) as rec from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
        ElseIf qtype = 3 Then
            queryval = "select sum(val(rec)) as rec from( select count(invno) as rec from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# union all select count(invno) as rec from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#)"
        End If

        RsS = New ADODB.Recordset
        RsS.Open(queryval, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
        totrec = RsS.Fields("rec").Value

        Rs = New ADODB.Recordset

        If Rs.State = 1 Then Rs.Close()

        Rs.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenDynamic)
        ' With no bills counted, the grid rows are not filled, but the total rows below are still
        ' written.
        If totrec > 0 Then

            myform.MSHFlexGrid1.rows = 2
            myform.MSHFlexGrid1.set_Cols(Rs.Fields.Count)

            For tqty = 0 To Rs.Fields.Count - 1
                myform.MSHFlexGrid1.set_TextMatrix(0, tqty, Rs.Fields(tqty).Name)
            Next tqty

            l = 1
            While Not Rs.EOF
                For l1 = 0 To Rs.Fields.Count - 1
                    ' A Null value leaves its cell blank. The CARD BILL lookup needs a non-null
                    ' cell, and the query always supplies 0 there.
                    If Not IsDBNull(Rs.Fields(l1).Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(l, l1, Rs.Fields(l1).Value)

                        Dim TTrr As Object

                        TTrr = myform.MSHFlexGrid1.get_TextMatrix(0, l1)

                        ' The collection lookup is keyed on the header text, so it runs once per
                        ' row, when the CARD BILL cell is reached. Renaming that alias turns the
                        ' per-bill cash/card split off.
                        If UCase(LTrim(RTrim(TTrr))) = "CARD BILL" Then

                            Str1 = " SELECT '1' AS Type1,rscollectiondetail.invno,mno, SUM(rscollectiondetail.amtreceived)AS GROSS,sale.PAID FROM SALE left join rscollectiondetail on sale.invno=rscollectiondetail.invno WHERE (SALE.INVOICETYPE=1 AND IsNull(RsCollectionDetail.transdetail) or LEFT(RsCollectionDetail.transdetail,4) <> 'CARD' ) and sale.invno='" & Replace(Rs.Fields("invno").Value & "", "'", "''") & "'  AND SALE.INVDATE between #" & p_Dt1 & "# and #" & p_Dt2 & "# and rscollectiondetail.invno <> ''  group by rscollectiondetail.invno,mno,sale.PAID "
                            Str2 = " SELECT '2' AS Type1,rscollectiondetail.invno,mno,SUM(rscollectiondetail.amtreceived)AS GROSS,sale.PAID AS PAID FROM SALE left join rscollectiondetail on sale.invno=rscollectiondetail.invno WHERE (SALE.INVOICETYPE=1 AND IsNull(RsCollectionDetail.transdetail) or LEFT(RsCollectionDetail.transdetail,4) = 'CARD' ) and sale.invno='" & Replace(Rs.Fields("invno").Value & "", "'", "''") & "'  AND SALE.INVDATE between #" & p_Dt1 & "# and #" & p_Dt2 & "# and rscollectiondetail.invno <> '' group by rscollectiondetail.invno,mno,sale.PAID "

                            ' ORDER BY Type1 puts the non-card sum before the card sum, and the
                            ' reads below rely on that order. Only the first row of each type is
                            ' used. When there is no type 2 row, CARD BILL gets 0.00.
                            QSTR = Str1 & "Union " & Str2 & " ORDER BY  Type1"
                            Rs3 = Nothing

                            Rs3 = New ADODB.Recordset

                            Rs3.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                            QSTR = ""
                            If Rs3.RecordCount > 0 Then

                                If Rs3.Fields("Type1").Value = "1" Then
                                    If Not IsDBNull(Rs3.Fields("GROSS").Value) Then
                                        ' CARD BILL sits two columns right of CASH BILL in every
                                        ' variant of the main query (CASH BILL, CREDIT BILL, CARD
                                        ' BILL), so l1 - 2 is this bill's CASH BILL cell.
                                        ' Reordering those three aliases breaks this. Non-card
                                        ' receipts (Type1 '1') are written there.
                                        myform.MSHFlexGrid1.set_TextMatrix(l, l1 - 2, Format(Rs3.Fields("GROSS").Value, "########0.00"))
                                    Else
                                        myform.MSHFlexGrid1.set_TextMatrix(l, l1 - 2, "0.00")
                                    End If
                                    Rs3.MoveNext()
                                End If

                                If Not Rs3.EOF Then

                                    If Rs3.Fields("Type1").Value = "2" Then
                                        If Not IsDBNull(Rs3.Fields("GROSS").Value) Then
                                            myform.MSHFlexGrid1.set_TextMatrix(l, l1, Format(Rs3.Fields("GROSS").Value, "########0.00"))
                                        Else
                                            myform.MSHFlexGrid1.set_TextMatrix(l, l1, "0.00")
                                        End If
                                        Rs3.MoveNext()
                                    End If

                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(l, l1, "0.00")
                                End If

                            Else
                                ' With no collection rows at all, the bill keeps its own CASH BILL
                                ' figure, which the query gives as GROSS for invoice type 1 and 0
                                ' otherwise.
                                myform.MSHFlexGrid1.set_TextMatrix(l, l1 - 2, Format(Val(Rs.Fields("CASH BILL").Value), "########0.00"))
                            End If

                        End If
                    End If
                Next l1

                ' One row is added per record, so one empty row always follows the last bill.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                l = l + 1
                Rs.MoveNext()
            End While

            ' The second pass walks Rs again from the first record with l restarted at 1, so row l
            ' of the grid still belongs to the current record. Both passes must keep the same
            ' order and must not skip a record.
            Rs.MoveFirst()
            myform.MSHFlexGrid1.Fixedrows = 1

            l = 1
            crrl = totrec

            QSTR = "select * from credit where creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "

            Rs20.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

            lrec = 0
            lrec = Rs20.RecordCount
            Rs20.Close()

            ' The per-bill pass runs only when it has something to fill: extra account columns,
            ' party details, credit notes in the range, or refund columns. If it does not run, no
            ' tax columns are added even when ConTax is 1.
            If lcnt > 0 Or stype = 1 Or lrec > 0 Or ShowRefund Then

                ttaxamount = 0

                If ConTax = 1 Then
                    ' Gives one column per tax name used by sale lines in the range, ordered by
                    ' percent and then name. The header, the per-bill values and the totals all
                    ' walk Rs21 in this same order, so they must stay in step.
                    QSTR = "select distinct taxname,percent from(select distinct taxplan.taxname,percent,orderby from (taxplanstructure  LEFT JOIN taxplan ON  taxplanstructure.AccountNo=taxplan.account) where taxplan.taxname in (select distinct taxper from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#)  order by percent,orderby) order by percent,taxname"
                    If Rs21.State = 1 Then Rs21.Close()
                    Rs21.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
                    TaxInOtyH = 0

                    If Rs21.RecordCount > 0 Then
                        TaxInOtyH = Val(Rs21.RecordCount)
                    End If

                    ' The arrays are sized to the tax count and used from index 1, leaving index 0
                    ' empty.
                    ReDim salearray(TaxInOtyH)
                    ReDim taxarray(TaxInOtyH)
                    ReDim taxarray1(TaxInOtyH)

                    If Rs21.RecordCount > 0 Then
                        ttaxamount = Val(Rs21.RecordCount)
                    Else
                        ttaxamount = 0
                    End If

                    k1 = Val(Rs21.RecordCount)
                    tmp2 = Val(myform.MSHFlexGrid1.get_Cols)
                    ' Tax columns are appended after every query column, so from here on they are
                    ' found from the right edge, starting at Cols - ttaxamount.
                    myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols + Val(Rs21.RecordCount))
                    ttotdisc = tmp2
                    TaxRate = 1
                    Do Until TaxRate > k1
                        myform.MSHFlexGrid1.set_TextMatrix(0, ttotdisc, Rs21.Fields("taxname").Value)
                        ttotdisc = ttotdisc + 1

                        TaxRate = TaxRate + 1
                        If Not Rs21.EOF Then
                            Rs21.MoveNext()
                        End If
                    Loop
                    If Rs21.RecordCount > 0 Then
                        Rs21.MoveFirst()
                    End If
                Else
                    ttaxamount = 0
                End If

                While Not Rs.EOF

                    chrea = chrea + 1
                    chrea = Rs.AbsolutePosition

                    If letterformat = 0 Then
                        recn = chrea
                        msg1 = "Sale Report Bill Wise " & Format(cdt1, "dd/MM/yyyy") & " To " & Format(cdt2, "dd/MM/yyyy")
                        If Val(recn) = 1 Then
                            ' The progress window is created on the first record. A True result
                            ' from pmsProcessStatus leaves the sub at once, so the grid stays
                            ' partly filled and pmsCloseProcess is not called.
                            pid = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", msg1)
                        Else
                            If SK_ModGlobal.pmsProcessStatus(pid, msg1) = True Then
                                MyConn.Close()
                                Exit Sub
                            End If
                        End If

                    End If
                    chrea = l

                    ' Per-bill tax buckets start at zero. Indexes run from 1 to ttaxamount.
                    If ConTax = 1 Then
                        j = 1
                        While j <= Val(ttaxamount)
                            salearray(j) = 0
                            j = j + 1
                        End While
                    End If

                    l1 = 10
                    If lcnt > 0 Then

                        rtnv = ""
                        acname = ""
                        rtnv = Rs.Fields("invno").Value

                        acname = Rs.Fields("type").Value

                        Call Sk_AcValueInFooterdetail(rtnv, acname, 1, constring, arrOpt, Nothing, Nothing, Nothing, Nothing)
                        For i = LBound(arrOpt) To UBound(arrOpt)

                            TOTALQTY = arrOpt(i, 1)

                            l1 = l1 + 1
                            myform.MSHFlexGrid1.set_TextMatrix(l, l1, Format(TOTALQTY, "########0.00"))

                            ' Column 2 gathers this account's total across bills for the total
                            ' row.
                            arrOpt(i, 2) = Format(Val(arrOpt(i, 2)) + TOTALQTY, "########0.00")
                        Next i

                    End If

                    ' l1 is 10 + lcnt here (FREIGHT/ADJ plus the extra account columns), so + 9
                    ' lands on ADJ IN CDT and the next step on CDT AMT. Example: with 2 extra
                    ' accounts, l1 goes from 12 to 21 and then 22.
                    l1 = l1 + 9
                    vs = (Rs.Fields("TYPE").Value) & "-" & (Rs.Fields("invno").Value)

                    If (Rs.Fields("TYPE").Value) = "SALE" Then
                        ' RetInvno may be stored with or without the type prefix. The IIF adds
                        ' 'SALE-' when it is missing, so both forms match vs. Example: '0125' and
                        ' 'SALE-0125' both match 'SALE-0125'.
                        QSTR = "SELECT creditdetail.creditno,SUM(creditdetail.amount) AS AMT FROM creditdetail WHERE  IIF(LEFT(creditdetail.RetInvno,5)='SALE-',creditdetail.RetInvno,'SALE-'+creditdetail.RetInvno) ='" & Replace(vs, "'", "''") & "'  GROUP BY creditdetail.creditno ORDER BY CREDITNO "
                    Else
                        QSTR = "SELECT creditdetail.creditno,SUM(creditdetail.amount) AS AMT FROM creditdetail WHERE  IIF(LEFT(creditdetail.RetInvno,5)='TOUT-',creditdetail.RetInvno,'TOUT-'+creditdetail.RetInvno) ='" & Replace(vs, "'", "''") & "'  GROUP BY creditdetail.creditno ORDER BY CREDITNO "
                    End If

                    ' Rs20 is reused for every bill, and ADO will not open a recordset that is
                    ' already open. The Close after the credit count and the Close after the loop
                    ' below must stay paired with this Open.
                    Rs20.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                    taxblock = ""
                    taxblock1 = ""

                    If Rs20.RecordCount > 0 Then

                        Rs20.MoveFirst()

                        ' Credit note numbers and their amounts are joined in the same order, so
                        ' the nth entry of ADJ IN CDT pairs with the nth entry of CDT AMT.
                        ' Example: 'CN4, CN9' and '150, 40'.
                        While Not Rs20.EOF
                            If taxblock = "" Then
                                taxblock = Rs20.Fields("CREDITNO").Value
                            Else
                                taxblock = taxblock & ", " & Rs20.Fields("CREDITNO").Value
                            End If
                            If taxblock1 = "" Then
                                taxblock1 = Rs20.Fields("AMT").Value
                            Else
                                taxblock1 = taxblock1 & ", " & Rs20.Fields("AMT").Value
                            End If

                            Rs20.MoveNext()

                        End While
                    End If
                    Rs20.Close()

                    myform.MSHFlexGrid1.set_TextMatrix(l, l1, taxblock)
                    l1 = l1 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(l, l1, taxblock1)

                    If ShowRefund Then

                        SCreditAmt = 0

                        If Rs18.State = 1 Then Rs18.Close()

                        If (Rs.Fields("type").Value) = "SALE" Then
                            ' Return lines for this bill's number are valued as amount + tax -
                            ' discount. Example: 100 + 5 - 10 = 95.
                            queryval = "select sum (refund) as refund from (SELECT (salesreturndetail.amount+ salesreturndetail.taxamount- salesreturndetail.discount) as refund FROM salesreturndetail where creditno='" & Replace(Rs.Fields("invno").Value & "", "'", "''") & "')"
                            Rs18.Open(queryval, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
                        Else
                            queryval = "select sum (refund) as refund from (SELECT (toutreturndetail.amount+ toutreturndetail.taxamount- toutreturndetail.discount) as refund FROM toutreturndetail where creditno='" & Replace(Rs.Fields("invno").Value & "", "'", "''") & "')"

                            Rs18.Open(queryval, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
                        End If

                        If Rs18.RecordCount > 0 Then
                            If Not IsDBNull(Rs18.Fields("refund").Value) Then
                                l1 = l1 + 2

                                SCreditAmt = Rs18.Fields("refund").Value
                                TCreditAmt = TCreditAmt + SCreditAmt

                                myform.MSHFlexGrid1.set_TextMatrix(l, l1, Format(Val(SCreditAmt), "########0.00"))
                            Else
                                l1 = l1 + 2

                                myform.MSHFlexGrid1.set_TextMatrix(l, l1, "0.00")
                            End If
                        Else

                            l1 = l1 + 2

                            myform.MSHFlexGrid1.set_TextMatrix(l, l1, "0.00")
                        End If
                        l1 = l1 + 1

                        ' NET SALE is NET AMT less this bill's refund.
                        myform.MSHFlexGrid1.set_TextMatrix(l, l1, Format(Val(Rs.Fields("NET AMT").Value - SCreditAmt), "########0.00"))

                        taxableamt = taxableamt + Val(Rs.Fields("NET AMT").Value - SCreditAmt)
                    End If

                    If stype = 1 Then
                        QSTR = "SELECT DISTINCT (product.pname) AS PNAME FROM product RIGHT JOIN saledetail ON saledetail.pno1=product.pno1 WHERE saledetail.INVNO='" & Replace(Rs.Fields("INVNO").Value & "", "'", "''") & "' ORDER BY product.pname "

                        If Rs2.State = 1 Then Rs2.Close()
                        Rs2.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                        acountno = ""

                        If Rs2.RecordCount > 0 Then
                            Rs2.MoveFirst()
                            While Not Rs2.EOF

                                If acountno = "" Then
                                    acountno = Rs2.Fields("PNAME").Value
                                Else
                                    acountno = acountno + "," + Rs2.Fields("PNAME").Value
                                End If

                                Rs2.MoveNext()
                            End While
                        End If
                        Rs2.Close()

                        ' When the refund columns are absent, l1 is on CDT AMT, and + 9 skips NET
                        ' AMT and the eight party columns to land on PRODUCT INST. The query fills
                        ' that column with constant text, and it is replaced here by the bill's
                        ' product names.
                        l1 = l1 + 9
                        myform.MSHFlexGrid1.set_TextMatrix(l, l1, acountno)
                    End If

                    If ConTax = 1 Then

                        Dim inv0 As String

                        inv0 = Rs.Fields("invno").Value

                        If UCase(Rs.Fields("type").Value) = "SALE" Then
                            If Rs2.State = 1 Then Rs2.Close()

                            Rs2.Open("select saledetail.*, PRODUCT.PRODPACK from saledetail LEFT JOIN PRODUCT ON SALEDETAIL.PNO1=PRODUCT.PNO1 where invno ='" & Replace(LTrim(RTrim(inv0)), "'", "''") & "' ORDER BY SALEDETAIL.PNO1", MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                        ElseIf UCase(Rs.Fields("type").Value) = "TOUT" Then
                            If Rs2.State = 1 Then Rs2.Close()

                            Rs2.Open("select transferoutdetail.*,PRODUCT.PRODPACK from transferoutdetail LEFT JOIN PRODUCT ON TRANSFEROUTDETAIL.PNO1=PRODUCT.PNO1 where invno ='" & Replace(LTrim(RTrim(inv0)), "'", "''") & "' ORDER BY TRANSFEROUTDETAIL.PNO1", MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                        End If

                        If Rs2.RecordCount > 0 Then Rs2.MoveFirst()
                        tamt = 0
                        cstamt = 0
                        jamt = 0
                        misc = 0

                        prodpack = ""
                        While Not Rs2.EOF

                            prate = Rs2.Fields("amount").Value
                            xbdiscamt = Rs2.Fields("discount").Value
                            vss1 = 0
                            taxper = Rs2.Fields("taxper").Value
                            Qty1 = Rs2.Fields("quantity").Value
                            fre1 = Rs2.Fields("freequantity").Value
                            rate1 = Rs2.Fields("rate").Value
                            disp1 = Rs2.Fields("discountper").Value
                            net9 = Rs2.Fields("disfornet").Value + Rs2.Fields("discountrs").Value

                            free1 = 0
                            free1 = Rs2.Fields("orgmrp").Value
                            ' A non-zero orgmrp takes precedence over mrp for the component taxes.
                            ' The line totals below read mrp again.
                            If Not Val(free1) = 0 Then
                                vmrp1 = Val(free1)
                            Else
                                vmrp1 = Rs2.Fields("mrp").Value
                            End If

                            If Rs6.State = 1 Then Rs6.Close()

                            QSTR = "select distinct taxplan.*, taxplanstructure.GSTTYPE from (taxplanstructure  LEFT JOIN taxplan ON  taxplanstructure.AccountNo=taxplan.account) where taxname ='" & Replace(LTrim(RTrim(taxper)), "'", "''") & "' order by percent,orderby"
                            Rs6.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

                            Dim salevalue1 As Double
                            Dim salevalue2 As Double

                            salevalue1 = 0
                            salevalue2 = 0

                            salevalue1 = Rs2.Fields("orgrate").Value
                            salevalue2 = Rs2.Fields("rate").Value

                            ' Rs6 is rewound after this call so the component loop starts at the
                            ' first tax row, whatever position the call left it in.
                            rate1 = RG_GetSaleRate(salevalue1, salevalue2, Rs6)

                            If Rs6.RecordCount > 0 Then
                                Rs6.MoveFirst()
                            End If

                            discountvalue = 0
                            saleeffect = 0
                            ExpRate = 0
                            TaxAmount = 0
                            vex = 0
                            vex1 = 0
                            vss1 = 0
                            totktaxper = 0
                            omkv1 = 0
                            taxv = 0

                            If UseProfCur = -1 Then
                                TaxAmt = 0
                                TaxAmountFree = 0
                                TaxAmt = TaxCalFree(constring, rate1, vmrp1, Qty1, fre1, disp1, taxper, 0, 0, 0)
                                TaxAmountFree = TaxCalFreeOnAmount(constring, rate1, vmrp1, Qty1, fre1, disp1, taxper, 0, 0, 0)
                            End If

                            While Not Rs6.EOF

                                omkv1 = omkv1 + vex

                                OtherTaxRate = Rs6.Fields("taxsur").Value
                                aftbef = Rs6.Fields("afterbefore").Value
                                taxonrate = Rs6.Fields("taxonrate").Value
                                taxonfree = Rs6.Fields("taxonfree").Value
                                calculateon = Rs6.Fields("calculateon").Value
                                lessperonamt = Rs6.Fields("lessperonamt").Value

                                ' taxonrate 1 taxes the selling rate. Free quantity joins the
                                ' quantity only when taxonfree is set and UseProfCur is 0.
                                If taxonrate = 1 Then

                                    If taxonfree = 0 Then
                                        totktaxper = rate1 * (Qty1)
                                        grossamt = rate1 * (Qty1)
                                    Else
                                        If UseProfCur = 0 Then
                                            totktaxper = rate1 * (Qty1 + fre1)
                                            grossamt = rate1 * (Qty1 + fre1)
                                        Else
                                            totktaxper = rate1 * (Qty1)
                                            grossamt = rate1 * (Qty1)
                                        End If
                                    End If

                                    If exsamt > 0 Then
                                        xbdiscamt = exsamt
                                    Else
                                        ' The percentage discount is rounded to two decimals: a
                                        ' gross of 1000 at 5% gives 50.00. A positive net9
                                        ' (disfornet + discountrs) is added on top.
                                        xbdiscamt = Format(grossamt * disp1 / 100, "##########0.00")
                                    End If

                                    If net9 > 0 Then
                                        xbdiscamt = xbdiscamt + net9
                                    End If

                                Else

                                    ' taxonrate 2 taxes MRP times quantity and ignores the line
                                    ' discount.
                                    If taxonrate = 2 Then
                                        If taxonfree = 0 Then
                                            totktaxper = vmrp1 * (Qty1)
                                        Else
                                            If UseProfCur = -1 Then
                                                totktaxper = vmrp1 * (Qty1)
                                            Else
                                                totktaxper = vmrp1 * (Qty1 + fre1)
                                            End If
                                        End If
                                        xbdiscamt = 0

                                    Else
                                        If taxonrate = 3 Then
                                            If taxonfree = 0 Then
                                                ' This taxes MRP with the tax taken out: the base is
                                                ' MRP net of this row's percent. Example: MRP 118 at
                                                ' 18% with quantity 2 gives 100 / 118 * 118 * 2 =
                                                ' 200.
                                                totktaxper = 100 / (100 + Val(Rs6.Fields("percent").Value)) * vmrp1 * (Qty1)
                                            Else
                                                If UseProfCur = -1 Then
                                                    totktaxper = 100 / (100 + Val(Rs6.Fields("percent").Value)) * vmrp1 * (Qty1)
                                                Else
                                                    totktaxper = 100 / (100 + Val(Rs6.Fields("percent").Value)) * vmrp1 * (Qty1 + fre1)
                                                End If

                                            End If

                                            xbdiscamt = 0
                                        End If

                                    End If

                                End If

                                If calculateon = 2 Then
                                    totktaxper = totktaxper
                                Else
                                    ' Unless calculateon is 2, the tax of earlier components of
                                    ' this plan (vex) joins the base, so later rows are charged on
                                    ' tax as well. Example: a 1000 base at 5% gives 50, and a 2%
                                    ' second row is then taken on 1050.
                                    totktaxper = totktaxper + vex
                                End If

                                If Not lessperonamt = 0 Then
                                    ' lessperonamt reduces the base by that percent. Example: 1000
                                    ' with 30 becomes 700.
                                    totktaxper = totktaxper - ((totktaxper * lessperonamt) / 100)
                                End If

                                If Not DisRate1 = 0 Then
                                    totktaxper = totktaxper + DisRate1 * (Qty1)
                                End If

                                If oy > 0 Then
                                    xbdiscamt = xbdiscamt - ((xbdiscamt * oy) / 100)
                                End If

                                SSTaxAmt = 0
                                SRTaxableAmt = totktaxper
                                TaxAmount = SRTaxableAmt

                                If Val(Rs6.Fields("percent").Value) >= 0 Then

                                    ' taxsur 2 rows are charged on tax already computed rather
                                    ' than on the line amount: on vex1 when calculateon is 2,
                                    ' otherwise on vss1.
                                    If Rs6.Fields("taxsur").Value = 2 Then
                                        If calculateon = 2 Then
                                            TaxAmount = vex1
                                        Else
                                            TaxAmount = vss1
                                        End If
                                    End If
                                    ' With afterbefore 1, the percent applies after the line
                                    ' discount (TaxAmount - xbdiscamt). Otherwise it is taken on
                                    ' the undiscounted base.
                                    If Rs6.Fields("afterbefore").Value = 1 Then

                                        ' taxsur 3 rows lower SRTaxableAmt instead of adding tax,
                                        ' and they leave SSTaxAmt at 0, so they put nothing into
                                        ' the per-tax columns.
                                        If Rs6.Fields("taxsur").Value = 3 Then
                                            taxsur1 = (vss1 - taxsur1) + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            val1 = val1 + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            SRTaxableAmt = SRTaxableAmt - (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                        Else
                                            vss1 = (vss1 - taxsur1) + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            vex = vex + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            SSTaxAmt = ((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100
                                            SRTaxableAmt = SRTaxableAmt + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            discountvalue = TaxAmount - xbdiscamt
                                        End If
                                    Else

                                        If Rs6.Fields("taxsur").Value = 3 Then
                                            taxsur1 = (vss1 - taxsur1) + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            val1 = val1 + (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                            SRTaxableAmt = SRTaxableAmt - (((TaxAmount - xbdiscamt) * Rs6.Fields("percent").Value) / 100)
                                        Else
                                            vss1 = (vss1 - taxsur1) + ((TaxAmount * Rs6.Fields("percent").Value) / 100)
                                            vex = vex + ((TaxAmount * Rs6.Fields("percent").Value) / 100)
                                            SSTaxAmt = (TaxAmount * Rs6.Fields("percent").Value) / 100
                                            SRTaxableAmt = SRTaxableAmt + ((TaxAmount * Rs6.Fields("percent").Value) / 100)
                                            discountvalue = TaxAmount
                                        End If

                                    End If

                                    ' vex1 keeps the running tax as it stood after the first
                                    ' component that produced any tax. Later taxsur 2 rows with
                                    ' calculateon 2 use it as their base.
                                    If vex1 = 0 Then vex1 = vex
                                    If Rs6.Fields("taxsur").Value = 1 Then
                                        TaxAmount = SRTaxableAmt
                                    Else
                                        If Rs6.Fields("taxsur").Value = 3 Then
                                            TaxAmount = SRTaxableAmt
                                        End If
                                    End If

                                    taxinqty = 0
                                    taxinqty = IIf(IsDBNull(Rs6.Fields("TAXINQTY").Value), 0, Rs6.Fields("TAXINQTY").Value)

                                    ' A positive TAXINQTY replaces the percentage with a fixed
                                    ' amount per billed unit. Example: 10 units at 1.5 give 15.
                                    If taxinqty > 0 Then
                                        SSTaxAmt = 0
                                        SSTaxAmt = Qty1 * Rs6.Fields("TAXINQTY").Value
                                    End If
                                    k1 = 1

                                    GstPer = ""
                                    GstPercent = ""

                                    If Rs21.RecordCount > 0 Then
                                        Rs21.MoveFirst()
                                    End If

                                    ' Rs21 is walked in the order the tax columns were added, and
                                    ' k1 advances each time the tax name changes. So k1 matches
                                    ' the column of this component's tax name, and a name repeated
                                    ' on consecutive rows keeps the same index.
                                    While Not Rs21.EOF
                                        If Rs6.Fields("taxname").Value = Rs21.Fields("taxname").Value Then
                                            ' Each component amount is rounded to two decimals as
                                            ' text before it is added, so the column holds the sum
                                            ' of rounded parts. Example: 4.236 is added as 4.24.
                                            salearray(k1) = Val(salearray(k1)) + Format(Val(SSTaxAmt), "#########0.00")
                                        End If

                                        GstPer = Rs21.Fields("taxname").Value

                                        If Not GstPer = GstPercent Then
                                            k1 = k1 + 1
                                        End If

                                        GstPercent = Rs21.Fields("taxname").Value
                                        Rs21.MoveNext()
                                    End While

                                End If

                                Rs6.MoveNext()
                            End While

                            ' rate1 was replaced by RG_GetSaleRate and vmrp1 may hold orgmrp, so
                            ' the stored rate and mrp are read again before the line totals.
                            Qty1 = Rs2.Fields("quantity").Value
                            fre1 = Rs2.Fields("freequantity").Value
                            rate1 = Rs2.Fields("rate").Value
                            disp1 = Rs2.Fields("discountper").Value
                            vmrp1 = Rs2.Fields("mrp").Value

                            cstamt = cstamt + TaxCalFree(constring, rate1, vmrp1, Qty1, fre1, disp1, Rs2.Fields("taxper").Value, 0, 0, 0)

                            tamt = tamt + ((Val(Rs2.Fields("freequantity").Value)) * (Val(Rs2.Fields("rate").Value)))
                            jamt = jamt + ((Val(Rs2.Fields("freequantity").Value)) * (Val(Rs2.Fields("mrp").Value)))

                            misc = misc + (Qty1 * vmrp1)

                            taxv = taxv + TaxCalFreeOnAmount(constring, rate1, vmrp1, Qty1, fre1, disp1, Rs2.Fields("taxper").Value, 0, 0, 0)

                            vcess1 = 0
                            vcess2 = 0

                            Rs2.MoveNext()
                        End While
                        If Rs21.RecordCount > 0 Then
                            Rs21.MoveFirst()
                        End If
                        k1 = Val(Rs21.RecordCount)

                        tmp2 = Val(myform.MSHFlexGrid1.get_Cols) - Val(ttaxamount)
                        ttotdisc = tmp2

                        TaxRate = 1
                        Do Until TaxRate > k1
                            myform.MSHFlexGrid1.set_TextMatrix(l, ttotdisc, Val(salearray(TaxRate)))
                            taxarray(TaxRate) = Val(taxarray(TaxRate)) + Val(salearray(TaxRate))
                            ' taxarray1 accumulates each tax across bills for the total row.
                            taxarray1(TaxRate) = Val(taxarray1(TaxRate)) + Val(salearray(TaxRate))

                            ttotdisc = ttotdisc + 1
                            TaxRate = TaxRate + 1
                        Loop
                    End If

                    l = l + 1
                    Rs.MoveNext()
                End While
            End If
        End If

        ' Widths are in twips. In MSHFlexGrid, alignment 1 is left-centre and 7 is right-centre.
        myform.MSHFlexGrid1.set_ColWidth(0, 1500)
        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 3000)
        myform.MSHFlexGrid1.set_ColWidth(5, 3000)
        myform.MSHFlexGrid1.set_ColWidth(6, 2000)
        myform.MSHFlexGrid1.set_ColWidth(7, 2000)

        myform.MSHFlexGrid1.set_ColWidth(8, 2000)
        myform.MSHFlexGrid1.set_ColWidth(9, 2000)
        myform.MSHFlexGrid1.set_ColWidth(10, 2000)

        l1 = 10 + lcnt
        myform.MSHFlexGrid1.set_ColWidth(l1 + 1, 2000)

        myform.MSHFlexGrid1.set_ColWidth(l1 + 2, 2000)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 5, 1500)

        myform.MSHFlexGrid1.set_ColWidth(l1 + 6, 2000)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 7, 2000)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 10, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 10, 7)

        If stype = 1 Then
            myform.MSHFlexGrid1.set_ColWidth(l1 + 11, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 11, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 12, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 12, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 13, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 13, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 14, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 14, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 15, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 15, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 16, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 16, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 17, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 17, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 18, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 18, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 19, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 19, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 20, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 20, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 21, 3000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 21, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 22, 3000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 22, 1)
            myform.MSHFlexGrid1.set_ColWidth(l1 + 23, 3000)
            myform.MSHFlexGrid1.set_ColAlignment(l1 + 23, 1)
        End If

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)

        myform.MSHFlexGrid1.set_ColAlignment(1, 1)

        myform.MSHFlexGrid1.set_ColAlignment(2, 1)

        myform.MSHFlexGrid1.set_ColAlignment(3, 1)

        myform.MSHFlexGrid1.set_ColAlignment(5, 1)

        myform.MSHFlexGrid1.set_ColAlignment(6, 7)

        myform.MSHFlexGrid1.set_ColAlignment(7, 7)

        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)

        ' Relative to l1 = 10 + lcnt, the columns from + 1 ROUNDED OFF to + 6 PAID BY MR are
        ' amounts, while + 7 REMARKS and + 8 SALES EXE are text.
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 1, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 6, 7)

        myform.MSHFlexGrid1.set_ColAlignment(l1 + 7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(l1 + 13, 7)
        ' These widths replace the 2000 set for the same columns when stype is 1.
        myform.MSHFlexGrid1.set_ColWidth(l1 + 11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(l1 + 13, 1500)

        ' Rows are placed from totrec, so the total row lands one blank row below the last bill
        ' only when the count query matches the rows the main query returned.
        l = totrec + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        l = l + 1

        myform.MSHFlexGrid1.set_TextMatrix(l, 2, "Total-" & Val(totrec))
        Rs.Close()

        ' Column totals come from SQL sums over the whole range, not from the grid cells, so the
        ' per-bill CASH BILL and CARD BILL values do not flow into them.
        If qtype = 1 Then
            QSTR = "SELECT SUM(SALE.TOTAL) AS AMT, SUM(sale.prodwisediscount) AS DISC, SUM(sale.prodwisetax) AS TAX, SUM(sale.cashdiscount) AS CASHDISCT, SUM(sale.frieght) AS FREIGHT, SUM(SALE.roundedoff) AS ROUNDED, SUM(sale.gross) AS GROSS FROM sale WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
        ElseIf qtype = 2 Then
            QSTR = "SELECT SUM(TRANSFEROUT.TOTAL) AS AMT, SUM(TRANSFEROUT.prodwisediscount) AS DISC, SUM(TRANSFEROUT.prodwisetax) AS TAX, SUM(TRANSFEROUT.cashdiscount) AS CASHDISCT, SUM(TRANSFEROUT.frieght) AS FREIGHT, SUM(TRANSFEROUT.roundedoff) AS ROUNDED, SUM(TRANSFEROUT.gross) AS GROSS FROM TRANSFEROUT WHERE TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
        ElseIf qtype = 3 Then
            Str1 = "SELECT SUM(SALE.TOTAL) AS AMT1, SUM(sale.prodwisediscount) AS DISC1, SUM(sale.prodwisetax) AS TAX1, SUM(sale.cashdiscount) AS CASHDISCT1, SUM(sale.frieght) AS FREIGHT1, SUM(SALE.roundedoff) AS ROUNDED1, SUM(sale.gross) AS GROSS1 FROM sale WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            Str2 = "SELECT SUM(TRANSFEROUT.TOTAL) AS AMT1, SUM(TRANSFEROUT.prodwisediscount) AS DISC1, SUM(TRANSFEROUT.prodwisetax) AS TAX1, SUM(TRANSFEROUT.cashdiscount) AS CASHDISCT1, SUM(TRANSFEROUT.frieght) AS FREIGHT1, SUM(TRANSFEROUT.roundedoff) AS ROUNDED1, SUM(TRANSFEROUT.gross) AS GROSS1 FROM TRANSFEROUT WHERE TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  "
            QSTR = "SELECT SUM(AMT1) AS AMT, SUM(DISC1) AS DISC,SUM(TAX1) AS TAX,SUM(CASHDISCT1) AS CASHDISCT,SUM(FREIGHT1) AS FREIGHT,SUM(ROUNDED1) AS ROUNDED, SUM(GROSS1) AS GROSS FROM (" & Str1 & " UNION " & Str2 & ")"
        End If

        Rs.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        amt = Val(Rs.Fields("AMT").Value)
        disc = Val(Rs.Fields("DISC").Value)
        tax = Val(Rs.Fields("TAX").Value)

        myform.MSHFlexGrid1.set_TextMatrix(l, 6, Format(Val(Rs.Fields("AMT").Value), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(l, 7, Format(Val(Rs.Fields("DISC").Value), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(l, 8, Format(Val(Rs.Fields("TAX").Value), "########0.00"))

        If qtype = 3 Then
            RecCount = 1
        End If

        ' RecCount is the distance from the right edge back to NET AMT. NET AMT plus SeriesName,
        ' TYPE, INVNO and No1 make 5, and the two refund columns add 2. The fourteen party columns
        ' of stype 1 add 14, hence 19 and 21. Each tax column adds 1.
        If stype = 1 Then

            If ShowRefund Then
                RecCount = RecCount + 21 + Val(ttaxamount)
            Else
                RecCount = RecCount + 19 + Val(ttaxamount)
            End If

        Else
            If ShowRefund Then
                RecCount = RecCount + 7 + Val(ttaxamount)
            Else
                RecCount = RecCount + 5 + Val(ttaxamount)
            End If

        End If

        ' This uses the same formula as the per-bill NET AMT, AMT + TAX - DISC. Example: 1000 + 50
        ' - 20 = 1030.
        myform.MSHFlexGrid1.set_TextMatrix(l, Val(myform.MSHFlexGrid1.get_Cols - RecCount), Format(Val(Rs.Fields("AMT").Value + Rs.Fields("TAX").Value) - Rs.Fields("DISC").Value, "########0.00"))

        If ShowRefund Then
            myform.MSHFlexGrid1.set_TextMatrix(l, Val(myform.MSHFlexGrid1.get_Cols - RecCount + 1), Format(TCreditAmt, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, Val(myform.MSHFlexGrid1.get_Cols - RecCount + 2), Format(taxableamt, "########0.00"))
        End If

        myform.MSHFlexGrid1.set_TextMatrix(l, 9, Format(Val(Rs.Fields("CASHDISCT").Value), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(l, 10, Format(Val(Rs.Fields("FREIGHT").Value), "########0.00"))

        l1 = 10

        If lcnt > 0 Then

            For i = LBound(arrOpt) To UBound(arrOpt)

                l1 = l1 + 1

                myform.MSHFlexGrid1.set_TextMatrix(l, l1, Format(arrOpt(i, 2), "########0.00"))

            Next i

        End If
        ' chrno is the FREIGHT/ADJ index, so chrno + lcnt + 1 to + 6 are ROUNDED OFF, GROSS, CASH
        ' BILL, CREDIT BILL, CARD BILL and PAID BY MR.
        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 1, Format(Val(Rs.Fields("ROUNDED").Value), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 2, Format(Val(Rs.Fields("GROSS").Value), "########0.00"))
        LTotalNetAMt = Rs.Fields("GROSS").Value
        Rs.Close()

        If qtype = 1 Then
            ' The cash total for sales is the collection receipts not marked CARD plus the gross
            ' of cash bills that have no collection rows at all.
            QSTR = "SELECT SUM(rscollectiondetail.amtreceived)AS GROSS1,sale.PAID AS PAID1 FROM SALE left join rscollectiondetail on sale.invno=rscollectiondetail.invno WHERE (SALE.INVOICETYPE=1 AND IsNull(RsCollectionDetail.transdetail) or LEFT(RsCollectionDetail.transdetail,4) <> 'CARD' )  AND SALE.INVDATE between #" & p_Dt1 & "# and #" & p_Dt2 & "# GROUP BY SALE.PAID"
            cashqry = "select sum(IIF (SALE.INVOICETYPE=1 , SALE.GROSS,0.00)) AS GROSS1,0 as PAID1 from sale  where sale.invno not in(select invno from rscollectiondetail) and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            QSTR = "select sum(gross1) as GROSS,sum(paid1) as PAID from(" & QSTR & " union " & cashqry & ")"

            Str1 = "SELECT SUM(GROSS)AS GROSS,SUM(PAID) AS PAID FROM SALE WHERE SALE.INVOICETYPE=2 AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
        ElseIf qtype = 2 Then
            QSTR = "SELECT SUM(GROSS)AS GROSS,SUM(TRANSFEROUT.PAID) AS PAID FROM TRANSFEROUT WHERE TRANSFEROUT.INVOICETYPE=1 AND TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  "
            Str1 = "SELECT SUM(GROSS) AS GROSS,SUM(PAID) AS PAID FROM TRANSFEROUT WHERE TRANSFEROUT.INVOICETYPE=2 AND TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
        ElseIf qtype = 3 Then
            Str1 = "SELECT SUM(rscollectiondetail.amtreceived)AS GROSS2,sale.PAID AS PAID2 FROM SALE left join rscollectiondetail on sale.invno=rscollectiondetail.invno WHERE (SALE.INVOICETYPE=1 AND IsNull(RsCollectionDetail.transdetail) or LEFT(RsCollectionDetail.transdetail,4) <> 'CARD' )  AND SALE.INVDATE between #" & p_Dt1 & "# and #" & p_Dt2 & "# GROUP BY SALE.PAID"
            cashqry = "select sum(IIF (SALE.INVOICETYPE=1 , SALE.GROSS,0.00)) AS GROSS2,0 as PAID2 from sale  where sale.invno not in(select invno from rscollectiondetail) and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            Str1 = "select sum(gross2) as GROSS1,sum(paid2) as PAID1 from(" & Str1 & " union " & cashqry & ")"
            Str2 = "SELECT SUM(GROSS)AS GROSS1,SUM(PAID) AS PAID1 FROM SALE WHERE SALE.INVOICETYPE=2 AND SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            strdt = "SELECT SUM(GROSS)AS GROSS1,SUM(PAID) AS PAID1 FROM TRANSFEROUT WHERE TRANSFEROUT.INVOICETYPE=1 AND TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            sqty = "SELECT SUM(GROSS) AS GROSS1,SUM(PAID) AS PAID1 FROM TRANSFEROUT WHERE TRANSFEROUT.INVOICETYPE=2 AND TRANSFEROUT.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  "
            QSTR = "SELECT SUM(GROSS1)AS GROSS,SUM(PAID1) AS PAID FROM (" & Str1 & " UNION " & strdt & ")"
            Str1 = "SELECT SUM(GROSS1)AS GROSS,SUM(PAID1) AS PAID FROM (" & Str2 & " UNION " & sqty & ")"
        End If

        Rs.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 3, Format(IIf(IsDBNull(Rs.Fields("GROSS").Value), 0, Rs.Fields("GROSS").Value), "########0.00"))
        Rs.Close()
        Rs.Open(Str1, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 4, Format(IIf(IsDBNull(Rs.Fields("GROSS").Value), 0, Rs.Fields("GROSS").Value), "########0.00"))
        ' PAID comes from the credit-bill query, which Str1 holds at this point.
        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 6, Format(IIf(IsDBNull(Rs.Fields("PAID").Value), 0, Rs.Fields("PAID").Value), "########0.00"))
        Rs.Close()

        If (qtype = 1) Or (qtype = 3) Then
            ' Card totals come from sale collections only, so for qtype 2 the CARD BILL total cell
            ' stays empty.
            QSTR = "SELECT SUM(rscollectiondetail.amtreceived)AS GROSS1 FROM SALE left join rscollectiondetail on sale.invno=rscollectiondetail.invno WHERE LEFT(RsCollectionDetail.transdetail,4) = 'CARD' AND SALE.INVDATE between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            Rs.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

            myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 5, Format(IIf(IsDBNull(Rs.Fields("GROSS1").Value), 0, Rs.Fields("GROSS1").Value), "########0.00"))

        End If

        ' Rs21 is opened only in the per-bill pass with ConTax 1. Otherwise k1 = 0 keeps the tax
        ' total loop from writing.
        If Rs21.State = 1 Then
            k1 = Val(Rs21.RecordCount)
        Else
            k1 = 0
        End If

        If ConTax = 1 Then
            tmp2 = Val(myform.MSHFlexGrid1.get_Cols) - Val(ttaxamount)
            ttotdisc = tmp2
            TaxRate = 1
            Do Until TaxRate > k1
                myform.MSHFlexGrid1.set_TextMatrix(l, ttotdisc, Val(taxarray1(TaxRate)))
                ttotdisc = ttotdisc + 1
                TaxRate = TaxRate + 1
            Loop
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        l = l + 1
        ' 'Total Value:' sits in the CASH BILL column, with the gross total beside it in CREDIT
        ' BILL.
        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 3, "Total Value:")

        myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 4, Format(LTotalNetAMt, "########0.00"))

        qas = 0
        Totaltax = 0
        sumdis = 0
        qas1 = 0
        ttax = 0
        qas2 = 0
        Rs15 = New ADODB.Recordset
        ' Credit notes with status B or E form the 'Less Br./Exp. Amt.' row, and status F forms
        ' the 'Less Sales Return Amt.' row. Each net is amount - discount + tax. Example: 500 - 25
        ' + 45 = 520.
        QSTR = "select sum(creditdetail.amount) as qas,sum(discount) as qas1,sum(taxamount) as qas2 from creditdetail inner join credit on creditdetail.creditno = credit.creditno WHERE (credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and (status = 'B' or status='E')"
        Rs15.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)

        If Not IsDBNull(Rs15.Fields("qas").Value) Then
            qas = qas + Val(Rs15.Fields("qas").Value)
            sumdis = sumdis + Val(Rs15.Fields("qas1").Value)
            Totaltax = Totaltax + Val(Rs15.Fields("qas2").Value)
        End If
        Rs15.Close()
        Rs16 = New ADODB.Recordset
        QSTR = "select sum(creditdetail.amount) as qas,sum(discount) as qas1,sum(taxamount) as qas2 from creditdetail inner join credit on creditdetail.creditno = credit.creditno WHERE (creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and (status = 'F')"
        Rs16.Open(QSTR, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
        If Not IsDBNull(Rs16.Fields("qas").Value) Then
            qas1 = qas1 + Val(Rs16.Fields("qas").Value)
            qas2 = qas2 + Val(Rs16.Fields("qas1").Value)
            ttax = ttax + Val(Rs16.Fields("qas2").Value)
        End If
        Rs16.Close()

        ' The deduction rows appear only when either group has a positive amount.
        If qas > 0 Or qas1 > 0 Then
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            l = l + 1
            myform.MSHFlexGrid1.set_TextMatrix(l, 2, "Less Br./Exp. Amt.")
            myform.MSHFlexGrid1.set_TextMatrix(l, 6, Format(qas, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 7, Format(sumdis, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 8, Format(Totaltax, "########0.00"))
            NetAmt = qas - sumdis + Totaltax
            myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 2, Format(NetAmt, "########0.00"))
            l = l + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.set_TextMatrix(l, 2, "Less Sales Return Amt.")
            myform.MSHFlexGrid1.set_TextMatrix(l, 6, Format(qas1, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 7, Format(qas2, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 8, Format(ttax, "########0.00"))
            NetSaleAmt = qas1 - qas2 + ttax

            myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 2, Format(NetSaleAmt, "########0.00"))
            l = l + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.set_TextMatrix(l, 2, "Total Amount")
            myform.MSHFlexGrid1.set_TextMatrix(l, 6, Format(amt - qas - qas1, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 7, Format(disc - sumdis - qas2, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(l, 8, Format(tax - Totaltax - ttax, "########0.00"))
            ' This is gross net of both deductions. Example: 10000 - 520 - 300 = 9180.
            myform.MSHFlexGrid1.set_TextMatrix(l, chrno + lcnt + 2, Format(LTotalNetAMt - NetAmt - NetSaleAmt, "########0.00"))

        End If

        ' The extra account headers are restored with their names as stored, dots included.
        If lcnt > 0 Then
            l1 = 10

            For i = LBound(arrOpt) To UBound(arrOpt)

                l1 = l1 + 1
                Excep_flds1 = arrOpt(i, 0)
                myform.MSHFlexGrid1.set_TextMatrix(0, l1, Excep_flds1)

            Next i

        End If

        myform.Show()

        ' Width 0 hides the trailing key columns just left of the tax columns: SeriesName, TYPE,
        ' INVNO and No1, plus INVDATE for qtype 3. They stay in the grid, so the column offsets
        ' above remain valid.
        If qtype = 3 Then
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 1), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 2), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 3), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 4), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 5), 0)
        Else
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 1), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 2), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 3), 0)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - (Val(ttaxamount) + 4), 0)
        End If

        SK_ModGlobal.pmsCloseProcess(CInt(pid))
        MyConn.Close()

    End Sub

End Class
