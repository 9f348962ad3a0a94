Imports ADODB
Imports System.Collections.Specialized

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Runs the stock ledger flow: asks for the period, takes the selection from SK_FrmCusparty,
    ''' builds the report, then pushes a replay entry onto DispRecord. Every early exit, and a
    ''' checked cbCheckReject, returns Nothing instead of retval11.
    ''' </summary>
    Function StockLedgerProduct_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, _
                         ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, _
                         Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", _
                         Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = enmReportFormat.RepDefault) As Object
        On Error Resume Next
        Dim objError As New clsPmsErrorLog
        Dim Scn As New ADODB.Connection
        Scn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim ssql As String
        Dim proquery, bquery, squery, bsquery As String
        Dim selproduct, selbatch, selcom, bselcom As String
        Dim slhead, ss1, sf1, sf2, hcol, hcol1, bhcol, bcol, slLabel As String
        selproduct = ""
        selbatch = ""
        Dim slcust As String
        Dim RS_Acc As ADODB.Recordset
        Dim dtpGrFromDate As Date
        Dim k As Integer
        Dim i As Object
        Dim kk As Integer = 0
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            RS_Acc = New ADODB.Recordset

            ssql = "SELECT yearfrom, yearto,prefix From company"
            RS_Acc.Open(ssql, Scn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified, ADODB.CommandTypeEnum.adCmdUnspecified)

            ' An unset Date holds midnight of day one, so it equals CDate("12:00:00 AM"). If
            ' either bound is unset, the company's yearfrom and yearto become the period.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = RS_Acc.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = RS_Acc.Fields("yearto").Value
                cdt1.AddDays(1)
                dtpGrFromDate = RS_Acc.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RS_Acc.Close()
            ' A return of 5 from the date dialog ends the function with no report and no history
            ' entry.
            k = sk_CallDateDialog(constring, 0)
            If k = 5 Then Scn.Close() : Exit Function
        Else
            ' With the shared report date, the dialog is shown only when a bound is unset.
            ' Otherwise the passed period is used without asking.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                k = sk_CallDateDialog(constring, 0)
                If k = 5 Then Scn.Close() : Exit Function

            End If
        End If
        Dim cdt01, cdt02 As String


        ' The SQL below wraps these strings in # literals, which read month first whatever the
        ' locale. Day 5 of month 3 becomes "03/05/" followed by the year.
        cdt01 = Format(cdt1, "MM\/dd\/yyyy")
        cdt02 = Format(cdt2, "MM\/dd\/yyyy")
        ' These are ByRef, so the caller keeps the period that was actually used.
        cddt1 = cdt1
        cddt2 = cdt2

        squery = "SELECT pname,pcode from party where accounttype=2 order by pname"
        bsquery = "1,1"
        bcol = "4000,1000"
        bhcol = "SELECT COMPANY,CODE"
        ssql = "SELECT product.pname As Product,party.pname As Company,product.groupname As Grp,Product.pno1 As Pno1, product.pno As Pno FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
        slhead = "PRODUCT NAME,COMPANY,GROUP,NO,CODE"
        ss1 = "3500,3500,2000,1000,1000"
        sf1 = "1,1,1,1,1"

        bquery = "SELECT 'BLANK' AS PNAME,0 AS PCODE FROM PARTY UNION SELECT PARTY.PNAME,PARTY.PCODE FROM PARTY WHERE PARTY.ACCOUNTTYPE IN(1,2,30) ORDER BY PNAME"
        ' This lists every product code moved by any transaction table within the period. UNION
        ' drops duplicates, so a code used in several tables appears once.
        proquery = "select pcode from purchase where purchase.sdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                   " select pcode from credit where credit.creditdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                  "  select pcode from transferin where sdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                  " select pcode from hold where invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                  "select pcode from surplus where surplus.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                  "select pcode from transferout where transferout.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from sale where sale.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from [sample] where [sample].invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from debit  where debit.creditdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from breakage where breakage.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from shortage where shortage.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from replacein where replacein.creditdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from replaceout where replaceout.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from release where release.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from pack where pack.invdate between # " & cdt01 & "# and # " & cdt02 & "# union " & _
                 " select pcode from challan where challan.invdate between # " & cdt01 & "# and # " & cdt02 & "# "

        ' The right join keeps codes that have no party row. Their name comes back empty.
        slcust = " select  party.pname, pquery.pcode from party right join (" & proquery & ") as pquery on party.pcode=pquery.pcode order by party.pname"
        hcol1 = "3000,1000"
        hcol = "SELECT PARTY,PCODE"
        sf1 = "1,1"
        slLabel = "Select Product / Party / Company Wise"
        ' One dialog fills several grids: products from ssql, the in-period codes from slcust, and
        ' companies from squery. In each grid, column 1 carries the tick flag.
        sk_LoadCusparty(ssql, 0L, slhead, ss1, sf1, 1L, Scn, 0L, "", "SHOW BATCH SELECTION", slcust, 0L, hcol, hcol1, sf2, 1L, Scn, squery, 0L, bhcol, bcol, bsquery, 1L, Scn, "INCLUDE OP QTY IN [IN TOTAL]", 1L, "", "3000", CStr(1), 1L, Scn, "", 0L, 0L, 0L, 0L, 0L, 0L, 0L, False, slLabel, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Scn.Close()
        Else
            Dim proloop As Integer
            If SK_FrmCusparty.MSHFlexGrid4.Rows > 1 Then
                proloop = 0
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                    proloop = 1
                End If
            End If
            Dim a As Integer = 0

            ' A grid with only its header row means nothing is listed, so no report is built.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Scn.Close() : Exit Function
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If selproduct = "" Then
                        selproduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    Else
                        selproduct = selproduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    End If
                    kk = kk + 1


                    a = a + 1

                End If
            Next i
            ' No ticked product means every listed product is taken. An empty tick set therefore
            ' selects all.
            If a = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                    If selproduct = "" Then
                        selproduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)

                    Else
                        selproduct = selproduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    End If
                    kk = kk + 1

                Next i
            End If
            selcom = ""

            a = 0
            ' Unlike products, no tick here leaves selcom empty rather than taking every row.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then Scn.Close() : Exit Function
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If selcom = "" Then
                        selcom = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        selcom = selcom & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    kk = kk + 1

                    a = a + 1

                End If
            Next i
            Dim BatchEnabled As Integer
            If SK_FrmCusparty.Check1.Checked = True Then
                BatchEnabled = 1
            Else : BatchEnabled = 0
            End If
            If selproduct = "" Then
                Scn.Close()
                Exit Function
            End If
            Dim ComEnabled As Integer = 0
            bselcom = ""
            ' Ticking any company sets ComEnabled. The product list is then rebuilt from a second
            ' grid limited to those companies.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                    If bselcom = "" Then
                        bselcom = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        bselcom = bselcom & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                    ComEnabled = 1
                End If
            Next
            If BatchEnabled = 1 Then

                If ComEnabled = 1 Then
                    ssql = "SELECT DISTINCT product.pname, stock.batchno, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product LEFT JOIN stock ON product.pno1 = stock.pno1 where product.company in (" & bselcom & ") order by product.pname"

                    slhead = "SELECT PRODUCT,BATCH NO,PACKING,GROUP,CODE"

                    ss1 = "3500,2500,1500,2000,1000"
                    sf1 = "1,1,1,1,1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    slLabel = "Select Product Wise Report"
                    sk_LoadCusparty(ssql, 0L, slhead, ss1, sf1, 1L, Scn, 1L, "", "", "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, 0L, 0L, 0L, 0L, 0L, 0L, False, slLabel, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Scn.Close() : Exit Function
                    ' Only rows ticked in the second grid count from here. The first selection is
                    ' discarded.
                    selproduct = ""
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If selbatch = "" Then
                                ' Batch numbers are quoted for an IN list with embedded quotes
                                ' doubled, so O'1 becomes 'O''1'.
                                selbatch = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"
                            Else
                                selbatch = selbatch & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3), "'", "''") & "'"
                            End If
                            If selproduct = "" Then
                                selproduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                            Else
                                selproduct = selproduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                            End If
                        End If
                    Next i
                    If selproduct = "" Then
                        MsgBox("Please Select Product !", MsgBoxStyle.Information)
                        SK_FrmCusparty.Close()
                        Scn.Close()
                        Exit Function
                    End If
                Else 'If comenabled = 1 Then
                    ' Without companies, batches are gathered from stock and four detail tables
                    ' for the chosen products. UNION keeps each batch once.
                    ssql = "SELECT stock.batchno AS [BATCH]  FROM STOCK WHERE PNO1 IN(" & selproduct _
                    & ") UNION SELECT breakagedetail.batchno AS [BATCH] FROM breakagedetail WHERE PNO1 IN(" & selproduct _
                    & ") UNION SELECT creditdetail.batchno AS [BATCH] FROM creditdetail WHERE PNO1 IN(" & selproduct _
                    & ") UNION SELECT salesreturndetail.batchno AS [BATCH] FROM salesreturndetail WHERE PNO1 IN(" & selproduct _
                    & ") UNION SELECT toutreturndetail.batchno AS [BATCH] FROM  toutreturndetail WHERE PNO1 IN(" & selproduct _
                    & ") ORDER BY [BATCH]"

                    slhead = "SELECT BATCH"

                    ss1 = "3000"
                    sf1 = "1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    slLabel = "Select Batch Wise Report"
                    sk_LoadCusparty(ssql, 0L, slhead, ss1, sf1, 1L, Scn, 0L, "", "", "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, 0L, 0L, 0L, 0L, 0L, 0L, False, slLabel, "", "", False)

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Scn.Close() : Exit Function
                    a = 0
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If selbatch = "" Then
                                selbatch = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                selbatch = selbatch & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            kk = kk + 1
                            a = a + 1
                        End If
                    Next i
                End If
            Else 'If batchenabled=1 then
                If ComEnabled = 1 Then
                    ssql = "SELECT product.pname, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product  where product.company in (" & bselcom & ") order by product.pname"

                    slhead = "SELECT PRODUCT,PACKING,GROUP,CODE"

                    ss1 = "3500,1500,2000,1000"
                    sf1 = "1,1,1,1"

                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    slLabel = "Select Product Wise Report"
                    sk_LoadCusparty(ssql, 0L, slhead, ss1, sf1, 1L, Scn, 1L, "", "", "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, "", "", "", 0L, Nothing, "", 0L, 0L, 0L, 0L, 0L, 0L, 0L, False, slLabel, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Scn.Close() : Exit Function
                    ' Only rows ticked in the company-filtered grid count from here. The first
                    ' selection is discarded.
                    selproduct = ""
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If selproduct = "" Then
                                selproduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                            Else
                                selproduct = selproduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                            End If
                        End If
                    Next i
                End If
                ' This empty check runs only when batch selection is off.
                If selproduct = "" Then
                    MsgBox("Please Select Product !", MsgBoxStyle.Information)
                    SK_FrmCusparty.Close()
                    Scn.Close()
                    Exit Function
                End If
            End If 'If batchenabled=1 then
            ' The dialog and connection close before the report is built. The report receives
            ' constring rather than this connection.
            SK_FrmCusparty.Close()
            If Scn.State = 1 Then
                Scn.Close()
            End If

            'Create Report Result
            DispStack = DispStack + 1
            ' Slot 0 joins report title, module and action with "|". Slots 1 to 11 hold the
            ' arguments passed to StockLedgerProduct below, in the same order, so the entry can be
            ' replayed later.
            DispRecord(DispStack, 0) = "STOCK REPORT STOCK LEDGER|PMS|" & enmReportAction.RepAcDisplay
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt01
            DispRecord(DispStack, 4) = cdt02
            ' Both forms of the period are kept: slots 3 and 4 in month-first SQL form, slots 5
            ' and 6 in CStr form.
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = selproduct
            DispRecord(DispStack, 8) = selcom
            DispRecord(DispStack, 9) = selbatch
            DispRecord(DispStack, 10) = CStr(ComEnabled)
            DispRecord(DispStack, 11) = CStr(proloop)

            StockLedgerProduct_Original(myform, constring, cdt01, cdt02, cdt1, cdt2, selproduct, selcom, selbatch, ComEnabled, proloop, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' retval11 is a shared field that is cleared and refilled on each call. A later call
            ' therefore overwrites what an earlier caller received.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If

    End Function
End Class
