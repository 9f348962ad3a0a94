Imports ADODB
Imports Microsoft.Win32
Imports System.Math
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Asks for the date range, product, party, company and batch choices, then pushes the
    ''' request onto the display stack and runs the detail ledger query. The chosen range is
    ''' written back through cddt1 and cddt2. Returns retval11 with the stack depth under "1"
    ''' and the records under "2". Every early exit returns Nothing.
    ''' </summary>
    Function StockLedgerProduct_MAIN_QUERYTOOCOMPLEX10122020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs on whatever state is left.
        On Error Resume Next
        Dim sql As String
        Dim rcount As Integer = 0
        Dim SLedfdt As Date
        Dim objPmsErrorLog As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.Text = ""
        myform.text = ""
        Dim bparty As String
        Dim pstrDate As String
        Dim pstrDate1 As String
        Dim bpno As String = ""
        Dim bPnoBatchNo As String
        Dim bPnoBatchNo1 As String = ""
        Dim EppStrPartyCode As String
        Dim IncludeOpQty As Integer
        Dim MSfgPCnt As Integer
        Dim CkRate As Integer
        Dim i

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then 'feb16
            Dim rs As New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql, Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A Date that was never set equals midnight of day one, which is what comparing
            ' with "12:00:00 AM" detects. An unset start or end falls back to yearfrom and
            ' yearto of the first company row.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                SLedfdt = rs.Fields("yearfrom").Value 'added on 20 may 2017 for cash ledger.
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 'jan30cash
                cdt2 = cddt2 'jan30cash
            End If
            rs.Close()
            ' In this branch the date dialog is always shown, even when both dates were given.
            ' A result of 5 ends the function with no report.
            If Sk_CallDateDialog(constring, 0) = 5 Then Cn.Close() : Exit Function

        Else
            ' With the shared report dates, the dialog opens only when a date is unset.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then Cn.Close() : Exit Function
            End If
        End If


        ' Access date literals between # signs are read month first whatever the locale, so
        ' the fifth of March must be written 03/05 and not 05/03.
        pstrDate = Format(cdt1, "MM/dd/yyyy")
        pstrDate1 = Format(cdt2, "MM/dd/yyyy")
        ' Passes the final range back to the caller's variables.
        cddt1 = cdt1
        cddt2 = cdt2

        Dim aQ As String = "SELECT pname,pcode from party where accounttype=2 order by pname"
        Dim aWid As String = "1,1"
        Dim aFw As String = "4000,1000"
        Dim aFn As String = "SELECT COMPANY,CODE"

        sql = "SELECT product.pname As Product,party.pname As Company,product.groupname As Grp,Product.pno1 As Pno1, product.pno As Pno FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
        Dim aFn1 As String = "PRODUCT NAME,COMPANY,GROUP,NO,CODE"
        Dim aWid1 As String = "3500,3500,2000,1000,1000"
        Dim aAlt1 As String = "1,1,1,1,1"

        Dim bQ As String = "SELECT 'BLANK' AS PNAME,0 AS PCODE FROM PARTY UNION SELECT PARTY.PNAME,PARTY.PCODE FROM PARTY WHERE PARTY.ACCOUNTTYPE IN(1,2,30) ORDER BY PNAME"
        ' The UNION over every transaction table drops duplicates, so each party that had any
        ' movement between the two dates appears once. The party grid is limited to those
        ' parties.
        Dim sql2 As String = "select pcode from purchase where purchase.sdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from credit where credit.creditdate between # " & pstrDate & "# and # " & pstrDate1 & "# union   select pcode from transferin where sdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from hold where invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union select pcode from surplus where surplus.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union select pcode from transferout where transferout.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from sale where sale.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from [sample] where [sample].invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from debit  where debit.creditdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from breakage where breakage.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from shortage where shortage.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from replacein where replacein.creditdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from replaceout where replaceout.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from release where release.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from pack where pack.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# union  select pcode from challan where challan.invdate between # " & pstrDate & "# and # " & pstrDate1 & "# "
        ' The right join keeps codes that have no party row; their name comes back empty.
        bQ = " select  party.pname, pquery.pcode from party right join (" & sql2 & ") as pquery on party.pcode=pquery.pcode order by party.pname"

        Dim bfn1 As String = "3000,1000"
        Dim bfn2 As String = "SELECT PARTY,PCODE"
        aAlt1 = "1,1"

        Dim bFooter1 As String = "Select Product / Party / Company Wise"
        ' The dialog fills four grids: products, parties with movement in the range,
        ' companies, and the opening quantity option. Column 1 of each holds the tick (1 means
        ' selected) and the query columns start at column 2, so product column 5 is pno1 and
        ' party or company column 3 is the code.
        Sk_LoadCusparty(sql, 0, aFn1, aWid1, aAlt1, 1, Cn, 0, "", "SHOW BATCH SELECTION", bQ, 0, bfn2, bfn1, bparty, 1, Cn, aQ, 0, aFn, aFw, aWid, 1, Cn, "INCLUDE OP QTY IN [IN TOTAL]", 1, "", "3000", "1", 1, Cn, "", 0, 0, 0, 0, 0, 0, 0, False, bFooter1, "", "", False)

        ' When the reject box is ticked nothing is pushed or run, and the function returns
        ' Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else

            If SK_FrmCusparty.MSHFlexGrid4.Rows > 1 Then
                IncludeOpQty = 0
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then IncludeOpQty = 1
            End If

            MSfgPCnt = 0
            ' A single row is only the header, meaning no product was listed.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If bpno = "" Then
                        bpno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    Else
                        bpno = bpno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    End If
                    rcount = rcount + 1
                    MSfgPCnt = MSfgPCnt + 1
                End If
            Next

            ' When no product is ticked, every listed product is used.
            If MSfgPCnt = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If bpno = "" Then
                        bpno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    Else
                        bpno = bpno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    End If
                    rcount = rcount + 1
                Next
            End If

            EppStrPartyCode = ""
            MSfgPCnt = 0
            ' With no party listed the report stops. A listed but unticked party list is
            ' passed on as an empty string, not as all parties.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then GoTo Ext
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If EppStrPartyCode = "" Then
                        EppStrPartyCode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        EppStrPartyCode = EppStrPartyCode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    rcount = rcount + 1
                    MSfgPCnt = MSfgPCnt + 1
                End If
            Next

            ' A tick here switches the second stage to batch selection.
            If SK_FrmCusparty.Check1.Checked = True Then CkRate = 1 Else CkRate = 0

            If bpno = "" Then
                Cn.Close()
                Exit Function
            End If

            ' Set to 1 when at least one company is ticked. The product list is then queried
            ' again for those companies, and the earlier product pick is replaced.
            Dim Companyincludeget As Integer = 0
            bPnoBatchNo = ""
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                    If bPnoBatchNo = "" Then
                        bPnoBatchNo = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    Else
                        bPnoBatchNo = bPnoBatchNo & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                    End If
                    Companyincludeget = 1
                End If
            Next

            If CkRate = 1 Then
                If Companyincludeget = 1 Then
                    ' The left join gives one row per product and batch. Column 3 is the batch
                    ' number and column 6 is pno1, so a product ticked on several batches
                    ' repeats in bpno.
                    sql = "SELECT DISTINCT product.pname, stock.batchno, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product LEFT JOIN stock ON product.pno1 = stock.pno1 where product.company in (" & bPnoBatchNo & ") order by product.pname"
                    aFn1 = "SELECT PRODUCT,BATCH NO,PACKING,GROUP,CODE"
                    aWid1 = "3500,2500,1500,2000,1000"
                    aAlt1 = "1,1,1,1,1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    bFooter1 = "Select Product Wise Report"
                    Sk_LoadCusparty(sql, 0, aFn1, aWid1, aAlt1, 1, Cn, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, bFooter1, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    ' Only products ticked in this second grid are kept.
                    bpno = ""
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If bPnoBatchNo1 = "" Then
                                ' Batch numbers are quoted because they go into the query as
                                ' text literals, unlike the numeric product and company codes.
                                bPnoBatchNo1 = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3) & "'"
                            Else
                                bPnoBatchNo1 = bPnoBatchNo1 & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3) & "'"
                            End If
                            If bpno = "" Then
                                bpno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                            Else
                                bpno = bpno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                            End If
                        End If
                    Next
                    If bpno = "" Then
                        MsgBox("Please Select Product !", MsgBoxStyle.Information)
                        SK_FrmCusparty.Close()
                        GoTo Ext
                    End If
                Else
                    ' UNION removes repeated batch numbers found across stock and the detail
                    ' tables. Column 2 of the grid is the batch.
                    sql = "SELECT stock.batchno AS [BATCH]  FROM STOCK WHERE PNO1 IN(" & bpno & ") UNION SELECT breakagedetail.batchno AS [BATCH] FROM breakagedetail WHERE PNO1 IN(" & bpno & ") UNION SELECT creditdetail.batchno AS [BATCH] FROM creditdetail WHERE PNO1 IN(" & bpno & ") UNION SELECT salesreturndetail.batchno AS [BATCH] FROM salesreturndetail WHERE PNO1 IN(" & bpno & ") UNION SELECT toutreturndetail.batchno AS [BATCH] FROM  toutreturndetail WHERE PNO1 IN(" & bpno & ") ORDER BY [BATCH]"
                    aFn1 = "SELECT BATCH"
                    aWid1 = "3000"
                    aAlt1 = "1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    bFooter1 = "Select Batch Wise Report"
                    Sk_LoadCusparty(sql, 0, aFn1, aWid1, aAlt1, 1, Cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, bFooter1, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    MSfgPCnt = 0
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If bPnoBatchNo1 = "" Then
                                bPnoBatchNo1 = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                            Else
                                bPnoBatchNo1 = bPnoBatchNo1 & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                            End If
                            rcount = rcount + 1
                            MSfgPCnt = MSfgPCnt + 1
                        End If
                    Next
                End If

            Else
                If Companyincludeget = 1 Then
                    ' Here pno1 is column 5, because this query has no batch column.
                    sql = "SELECT product.pname, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product  where product.company in (" & bPnoBatchNo & ") order by product.pname"
                    aFn1 = "SELECT PRODUCT,PACKING,GROUP,CODE"
                    aWid1 = "3500,1500,2000,1000"
                    aAlt1 = "1,1,1,1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()
                    bFooter1 = "Select Product Wise Report"
                    Sk_LoadCusparty(sql, 0, aFn1, aWid1, aAlt1, 1, Cn, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, bFooter1, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    bpno = ""
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo Ext
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If bpno = "" Then
                                bpno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                            Else
                                bpno = bpno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                            End If
                        End If
                    Next
                End If

                ' This check runs only when batch selection is off.
                If bpno = "" Then
                    MsgBox("Please Select Product !", MsgBoxStyle.Information)
                    SK_FrmCusparty.Close()
                    Cn.Close()
                    Exit Function

                End If
            End If


            ' DispStack is passed ByVal, so the new depth reaches the caller only through key
            ' "1" of retval11.
            DispStack = DispStack + 1

            ' Slot 0 holds the title with the PMS tag and 5. Slots 1 to 11 hold the arguments
            ' of the detail query below, so the same report can be run again from the stack.
            DispRecord(DispStack, 0) = "STOCK REPORT STOCK LEDGER" & "|" & "PMS|" & 5

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = pstrDate
            DispRecord(DispStack, 4) = pstrDate1
            ' CStr uses the current culture, unlike the fixed MM/dd/yyyy strings in slots 3
            ' and 4.
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = bpno
            DispRecord(DispStack, 8) = EppStrPartyCode
            DispRecord(DispStack, 9) = bPnoBatchNo1
            DispRecord(DispStack, 10) = CStr(Companyincludeget)
            DispRecord(DispStack, 11) = CStr(IncludeOpQty)


            Call StockLedgerProduct_Original(myform, constring, pstrDate, pstrDate1, cdt1, cdt2, bpno, EppStrPartyCode, bPnoBatchNo1, Companyincludeget, IncludeOpQty, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' The same dictionary is reused on every call, so it is cleared first.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Cn.Close()
            Return retval11
        End If
Ext:
        Cn.Close()

    End Function

End Class
